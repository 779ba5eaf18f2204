/*
 * Wraps a COM coclass that both accepts calls and raises events. Using new activates the component
 * registered under the GUID. The extern methods forward to that component, and the extern events
 * are connected through COM connection points on the __OPOSFreeDriver source interface. The status
 * queries return ErroreStampante directly, while most commands return a VARIANT as object. No
 * member has a managed body, so all behaviour lives in the component.
 */
namespace PrinterDriverV10
{

    using System.Runtime.InteropServices;

    /// <summary>
    /// ComSourceInterfaces names the event source interface in a string ended by two null
    /// characters. Renaming that interface without also editing the string stops the events from
    /// being connected.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FAppObject | TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FPreDeclId)]
    [Guid("1BBED5EF-4773-4F4F-9738-0A4F4EF57FA5")]
    [ComSourceInterfaces("PrinterDriverV10.__OPOSFreeDriver\0\0")]
    [ClassInterface(ClassInterfaceType.None)]
    public class OPOSFreeDriverClass : _OPOSFreeDriver, PrinterDriverV10.OPOSFreeDriver, __OPOSFreeDriver_Event
    {
        // Methods

        [DispId(0x60030002)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object segnalaErrore([In, Out] ref ErroreStampante tipoErrore);
        [DispId(0x60030003)]
        public virtual extern ErroreStampante getStatoStampante();
        [DispId(0x60030004)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object InitializeFreePrinter([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Stampante);
        /// <summary>
        /// This method takes the OPOS_ font enums, while ScriviRigaFreePrinterEx below takes
        /// FontWidthPrt and its siblings. A value from one enum family therefore needs a cast
        /// before it can be passed to the other method.
        /// </summary>
        [DispId(0x60030005)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object ScriviRigaFreePrinter([In, Out, MarshalAs(UnmanagedType.BStr)] ref string stringa, [In, Out] ref OPOS_FontWidthPrt FontWidth, [In, Out] ref OPOS_FontHeightPrt FontHeight, [In, Out] ref OPOS_FontTypePrt fontType, [In, Out] ref OPOS_FontAlignment FontAlign, [In, Out] ref bool FontUnderline);
        [DispId(0x60030006)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object ScriviRigaFreePrinterEx([In, Out, MarshalAs(UnmanagedType.BStr)] ref string stringa, [In, Out] ref FontWidthPrt FontWidth, [In, Out] ref FontHeightPrt FontHeight, [In, Out] ref FontTypePrt fontType, [In, Out] ref FontAlignment FontAlign, [In, Out] ref bool FontUnderline, [In, Out] ref short InterLinea);
        [DispId(0x60030007)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object TagliaCarta();
        [DispId(0x60030008)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object AvviaFreePrinter();
        /// <summary>
        /// A failing HRESULT from the component is thrown here as an exception, as for every member
        /// of the class, since no call returns an error code of its own.
        /// </summary>
        [DispId(0x60030009)]
        public virtual extern void sconnetti();
        [DispId(0x6003000b)]
        public virtual extern void initTransactionPrint();
        /// <summary>
        /// Returns a plain 32-bit int rather than a VARIANT, so no unboxing is needed.
        /// </summary>
        [DispId(0x6003000c)]
        public virtual extern int startPrintingTransaction();
        [DispId(0x6003000d)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object raiseEvent_StatoCoperchioAperto();
        [DispId(0x6003000e)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object raiseEvent_StatoCartaEsaurita();
        [DispId(0x6003000f)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object raiseEvent_StatoCartaInEsaurimento();
        /// <summary>
        /// Like getStatoStampante, this returns an ErroreStampante value directly with no VARIANT
        /// wrapper.
        /// </summary>
        [DispId(0x60030010)]
        public virtual extern ErroreStampante getStatoInizialeStampante();
        [DispId(0x60030013)]
        public virtual extern void GlobalResetErroriStampantiFiscaliSuRegistri();

        // Events
        public virtual extern event __OPOSFreeDriver_ErroreStampanteEventHandler ErroreStampante;
        /// <summary>
        /// Each event uses a delegate type from the __OPOSFreeDriver_ event set. Handlers added
        /// with += are attached through the COM connection point named in ComSourceInterfaces.
        /// </summary>
        public virtual extern event __OPOSFreeDriver_stampaCompletataEventHandler stampaCompletata;
        public virtual extern event __OPOSFreeDriver_coperchioAlzatoEventHandler coperchioAlzato;
        public virtual extern event __OPOSFreeDriver_cartaEsauritaEventHandler cartaEsaurita;
        public virtual extern event __OPOSFreeDriver_cartaInEsaurimentoEventHandler cartaInEsaurimento;
    }

}
