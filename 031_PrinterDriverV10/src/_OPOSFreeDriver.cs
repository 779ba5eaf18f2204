/*
 * Declares a second COM interface, bound by its own Guid, whose methods write lines with font
 * settings, report status as ErroreStampante values, run transaction calls and raise events. Its
 * DispIds are numbered independently of _FreeDriver, so the same number names
 * InitializeFreePrinter in both interfaces but names different methods from 1610809349 on. As with
 * the other interfaces, members bind in declaration order, so their sequence must stay as it is.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PrinterDriverV10;

[Guid("3BED7A3C-BC80-4517-B325-D8D51E0B36F3")]
[TypeLibType(4304)]
[ComImport]
public interface _OPOSFreeDriver
{
    [DispId(1610809346)]
    [return: MarshalAs(UnmanagedType.Struct)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    object segnalaErrore([In][Out] ref ErroreStampante tipoErrore);

    /// <summary>
    /// Returns the ErroreStampante value directly rather than wrapped in a VARIANT.
    /// </summary>
    [DispId(1610809347)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    ErroreStampante getStatoStampante();

    [DispId(1610809348)]
    [return: MarshalAs(UnmanagedType.Struct)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    object InitializeFreePrinter([In][Out][MarshalAs(UnmanagedType.BStr)] ref string Stampante);

    /// <summary>
    /// The font arguments here use the OPOS_ enum types, while ScriviRigaFreePrinterEx below takes
    /// the FontWidthPrt family. Values from one set therefore need an explicit cast before they can
    /// be passed to the other.
    /// </summary>
    [DispId(1610809349)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    object ScriviRigaFreePrinter([In][Out][MarshalAs(UnmanagedType.BStr)] ref string stringa, [In][Out] ref OPOS_FontWidthPrt FontWidth, [In][Out] ref OPOS_FontHeightPrt FontHeight, [In][Out] ref OPOS_FontTypePrt fontType, [In][Out] ref OPOS_FontAlignment FontAlign, [In][Out] ref bool FontUnderline);

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809350)]
    [return: MarshalAs(UnmanagedType.Struct)]
    object ScriviRigaFreePrinterEx([In][Out][MarshalAs(UnmanagedType.BStr)] ref string stringa, [In][Out] ref FontWidthPrt FontWidth, [In][Out] ref FontHeightPrt FontHeight, [In][Out] ref FontTypePrt fontType, [In][Out] ref FontAlignment FontAlign, [In][Out] ref bool FontUnderline, [In][Out] ref short InterLinea);

    [DispId(1610809351)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    object TagliaCarta();

    [DispId(1610809352)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    object AvviaFreePrinter();

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809353)]
    void sconnetti();

    [DispId(1610809355)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void initTransactionPrint();

    /// <summary>
    /// This returns a 32-bit int, unlike the VARIANT results that the transaction-free output
    /// methods return.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809356)]
    int startPrintingTransaction();

    [DispId(1610809357)]
    [return: MarshalAs(UnmanagedType.Struct)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    object raiseEvent_StatoCoperchioAperto();

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809358)]
    [return: MarshalAs(UnmanagedType.Struct)]
    object raiseEvent_StatoCartaEsaurita();

    [DispId(1610809359)]
    [return: MarshalAs(UnmanagedType.Struct)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    object raiseEvent_StatoCartaInEsaurimento();

    [DispId(1610809360)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    ErroreStampante getStatoInizialeStampante();

    [DispId(1610809363)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void GlobalResetErroriStampantiFiscaliSuRegistri();
}
