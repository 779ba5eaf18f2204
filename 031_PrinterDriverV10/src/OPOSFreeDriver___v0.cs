/*
 * Hidden dual COM interface whose method DispIds match the extern methods of OPOSFreeDriverClass,
 * plus two properties. The order of declaration sets the vtable slots. The NumCaratteriStampante
 * and tipoStampante properties sit between TagliaCarta and AvviaFreePrinter, so moving or removing
 * them would shift every later slot and send calls to the wrong member.
 */
namespace PrinterDriverV10
{

    using System.Runtime.InteropServices;

    [ComImport, TypeLibType(TypeLibTypeFlags.FHidden), Guid("444FE62E-5489-4075-BE60-4F2232FA19D2")]
    public interface OPOSFreeDriver___v0
    {
        [DispId(0x60030002)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object segnalaErrore([In, Out] ref PrinterDriverV10.ErroreStampante tipoErrore);
        [DispId(0x60030003)]
        PrinterDriverV10.ErroreStampante getStatoStampante();
        [DispId(0x60030004)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object InitializeFreePrinter([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Stampante);
        /// <summary>
        /// This method takes the OPOS_ font enums, while ScriviRigaFreePrinterEx below takes the
        /// FontWidthPrt family, so values from the two families need casting to cross over.
        /// </summary>
        [DispId(0x60030005)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ScriviRigaFreePrinter([In, Out, MarshalAs(UnmanagedType.BStr)] ref string stringa, [In, Out] ref PrinterDriverV10.OPOS_FontWidthPrt FontWidth, [In, Out] ref PrinterDriverV10.OPOS_FontHeightPrt FontHeight, [In, Out] ref PrinterDriverV10.OPOS_FontTypePrt fontType, [In, Out] ref PrinterDriverV10.OPOS_FontAlignment FontAlign, [In, Out] ref bool FontUnderline);
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0x60030006)]
        object ScriviRigaFreePrinterEx([In, Out, MarshalAs(UnmanagedType.BStr)] ref string stringa, [In, Out] ref PrinterDriverV10.FontWidthPrt FontWidth, [In, Out] ref PrinterDriverV10.FontHeightPrt FontHeight, [In, Out] ref PrinterDriverV10.FontTypePrt fontType, [In, Out] ref PrinterDriverV10.FontAlignment FontAlign, [In, Out] ref bool FontUnderline, [In, Out] ref short InterLinea);
        [DispId(0x60030007)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object TagliaCarta();
        /// <summary>
        /// Only a getter is declared, so the property cannot be assigned from C#.
        /// </summary>
        [DispId(0x68030001)]
        short NumCaratteriStampante
        {
            [DispId(0x68030001)]
            get;
        }
        /// <summary>
        /// Typed as OPOS_tipoPrt, whereas tipoStampante in FreeDriver___v1 uses tipoPrt, so values
        /// cannot move between the two without a cast.
        /// </summary>
        [DispId(0x68030000)]
        PrinterDriverV10.OPOS_tipoPrt tipoStampante
        {
            [DispId(0x68030000)]
            get;
            [DispId(0x68030000)]
            set;
        }
        [DispId(0x60030008)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object AvviaFreePrinter();
        [DispId(0x60030009)]
        void sconnetti();
        [DispId(0x6003000b)]
        void initTransactionPrint();
        /// <summary>
        /// Returns a plain int instead of a VARIANT.
        /// </summary>
        [DispId(0x6003000c)]
        int startPrintingTransaction();
        [DispId(0x6003000d)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object raiseEvent_StatoCoperchioAperto();
        [DispId(0x6003000e)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object raiseEvent_StatoCartaEsaurita();
        [DispId(0x6003000f)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object raiseEvent_StatoCartaInEsaurimento();
        /// <summary>
        /// Returns ErroreStampante directly, as getStatoStampante does.
        /// </summary>
        [DispId(0x60030010)]
        PrinterDriverV10.ErroreStampante getStatoInizialeStampante();
        [DispId(0x60030013)]
        void GlobalResetErroriStampantiFiscaliSuRegistri();
    }

}
