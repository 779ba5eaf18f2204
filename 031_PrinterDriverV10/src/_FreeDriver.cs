/*
 * Declares a COM interface that the runtime binds by its Guid to an existing component, so no
 * managed code implements it and each call goes to that component. Most methods return a VARIANT
 * as object and take every argument by reference, so the component can write back into what the
 * caller passed. Several methods share one argument pattern: a BSTR string followed by width,
 * height, type, alignment and underline values, and the Ex forms add a short.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PrinterDriverV10;

/// <summary>
/// The Guid must match the interface the component exposes. With no InterfaceType attribute the
/// interface is treated as dual, so members bind by vtable slot in declaration order, and
/// reordering or inserting members here would make calls land in the wrong slots.
/// </summary>
[Guid("F7275C87-7CA6-47B8-B405-6228ED5A51EE")]
[TypeLibType(4304)]
[ComImport]
public interface _FreeDriver
{
    [DispId(1610809348)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    object InitializeFreePrinter([In][Out][MarshalAs(UnmanagedType.BStr)] ref string Stampante);

    [DispId(1610809349)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    object AvviaFreePrinter();

    /// <summary>
    /// All arguments are ref, so callers must pass variables rather than literals, and enum and
    /// bool values may come back changed after the call. The bool crosses as a VARIANT_BOOL.
    /// </summary>
    [DispId(1610809350)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    object ScriviRigaFreePrinter([In][Out][MarshalAs(UnmanagedType.BStr)] ref string stringa, [In][Out] ref FontWidthPrt FontWidth, [In][Out] ref FontHeightPrt FontHeight, [In][Out] ref FontTypePrt fontType, [In][Out] ref FontAlignment FontAlign, [In][Out] ref bool FontUnderline);

    [DispId(1610809351)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    object ScriviRigaFreePrinterUnicode([In][Out][MarshalAs(UnmanagedType.BStr)] ref string stringa, [In][Out] ref FontWidthPrt FontWidth, [In][Out] ref FontHeightPrt FontHeight, [In][Out] ref FontTypePrt fontType, [In][Out] ref FontAlignment FontAlign, [In][Out] ref bool FontUnderline);

    /// <summary>
    /// Takes the same arguments as ScriviRigaFreePrinter plus InterLinea, a 16-bit value limited to
    /// -32768..32767.
    /// </summary>
    [DispId(1610809352)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    object ScriviRigaFreePrinterEx([In][Out][MarshalAs(UnmanagedType.BStr)] ref string stringa, [In][Out] ref FontWidthPrt FontWidth, [In][Out] ref FontHeightPrt FontHeight, [In][Out] ref FontTypePrt fontType, [In][Out] ref FontAlignment FontAlign, [In][Out] ref bool FontUnderline, [In][Out] ref short InterLinea);

    [DispId(1610809353)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    object ScriviRigaFreePrinterExUnicode([In][Out][MarshalAs(UnmanagedType.BStr)] ref string stringa, [In][Out] ref FontWidthPrt FontWidth, [In][Out] ref FontHeightPrt FontHeight, [In][Out] ref FontTypePrt fontType, [In][Out] ref FontAlignment FontAlign, [In][Out] ref bool FontUnderline, [In][Out] ref short InterLinea);

    /// <summary>
    /// The VBA.Collection is passed as a COM interface pointer by reference, so the component can
    /// replace the caller's reference.
    /// </summary>
    [DispId(1610809354)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    object StampaArray([In][Out][MarshalAs(UnmanagedType.Interface)] ref VBA.Collection dataFax, [In][Out] ref FontAlignment FontAlign);

    [DispId(1610809355)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    object StampaImmagine([In][Out][MarshalAs(UnmanagedType.BStr)] ref string PathFile, [In][Out] ref FontAlignment FontAlign);

    [DispId(1610809356)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    object StampaBarcode([In][Out] ref kBarcode BarcodeType, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string Barcode);

    [DispId(1610809357)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    object TagliaCarta();

    /// <summary>
    /// The getter and setter share one DispId and together form a single COM property. Because no
    /// C# property is declared, callers invoke both as ordinary methods, and the setter takes its
    /// value by reference.
    /// </summary>
    [DispId(1745027072)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    bool get_ReverseMode();

    [DispId(1745027072)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    void set_ReverseMode([In][Out] ref bool p0);

    /// <summary>
    /// Unlike its neighbours, this returns a plain bool. The job id comes back through the ref
    /// object as a VARIANT whose runtime type the caller must test.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809358)]
    bool InitializeFreePrinter_GetJobProp([In][Out][MarshalAs(UnmanagedType.BStr)] ref string Stampante, [In][Out][MarshalAs(UnmanagedType.Struct)] ref object returnJobId, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string returnJobName);

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809359)]
    [return: MarshalAs(UnmanagedType.Struct)]
    object ScriviRigaFreePrinterEx_Barrata([In][Out][MarshalAs(UnmanagedType.BStr)] ref string stringa, [In][Out] ref FontWidthPrt FontWidth, [In][Out] ref FontHeightPrt FontHeight, [In][Out] ref FontTypePrt fontType, [In][Out] ref FontAlignment FontAlign, [In][Out] ref bool FontUnderline, [In][Out] ref short InterLinea);
}
