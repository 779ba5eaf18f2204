/*
 * Declares the managed view of a COM display driver, along with a record that pairs a model string
 * with a tipoECR value and a set of printer error codes. Callers reach the driver only through
 * DisplayDriver___v1, whose members are dispatched by DispId. ECR and ErroreStampante are plain
 * data types used alongside it.
 */
namespace PrinterDriverV10
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport with FDispatchable routes every call through IDispatch using each member's DispId,
    /// so those numbers must match the COM object's type library. ComConversionLoss marks that some
    /// type library signatures could not be represented exactly here.
    /// </summary>
    [ComImport, Guid("F7337239-99B2-4D29-B9A3-94A18B49C779"), TypeLibType(TypeLibTypeFlags.FDispatchable), ComConversionLoss]
    public interface DisplayDriver___v1
    {
        /// <summary>
        /// Read-only through this interface. DispIds in the 0x6803 range belong to property
        /// accessors, while the 0x6005 ones are methods.
        /// </summary>
        [DispId(0x68030005)]
        bool isOpened { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030005)] get; }
        /// <summary>
        /// Both arguments are passed in/out by reference, so the callee may overwrite the caller's
        /// variables, and values must be passed through locals rather than literals. The result
        /// comes back as a VARIANT boxed into object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60050006)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ShowRowDisplay([In, Out] ref short riga, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string testo);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60050007)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object UseFiscalDriver([In, Out] ref bool Value, [In, Out] ref tipoECR FiscalDriverType);

        /// <summary>
        /// Exposed as a setter method rather than a property, so the port can be written but not
        /// read back through this interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030004)]
        void set_ComPORT([In, Out] ref short value);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030003)]
        void set_PortSettings([In, Out, MarshalAs(UnmanagedType.BStr)] ref string value);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60050008)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object DisplayOpen();
        [DispId(0x60050009), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object DisplayClose();
        [DispId(0x68030002)]
        int RowLength { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030002)] get; }
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6005000a)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ResetDisplay();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030001)]
        void set_DelaySecondsResetDisplay([In, Out] ref int value);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030000)]
        void set_DelaySecondsEntertainmentDisplay([In, Out] ref int value);
        [DispId(0x6005000b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ForceEntertainmentMessage();
        /// <summary>
        /// Tipo and speedMilliseconds are passed by reference like the row and text, so all four
        /// locals may hold different values after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6005000c)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object SetRowEntertainmentDisplay([In, Out] ref short riga, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string testo, [In, Out] ref kk_EntertainmentDisplayType Tipo, [In, Out] ref int speedMilliseconds);

        /// <summary>
        /// The set_ methods from here through set_StandarDisplayType only write configuration.
        /// Connection values such as the port and the baud rate are passed as strings, not numbers.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030011)]
        void set_isLanMode([In, Out] ref bool value);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030010)]
        void set_lanMode_IP([In, Out, MarshalAs(UnmanagedType.BStr)] ref string value);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000f)]
        void set_modello([In, Out, MarshalAs(UnmanagedType.BStr)] ref string value);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000e)]
        void set_lanMode_Port([In, Out, MarshalAs(UnmanagedType.BStr)] ref string value);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000d)]
        void set_COMmode_BaudRate([In, Out, MarshalAs(UnmanagedType.BStr)] ref string value);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030012)]
        void set_StandarDisplayType([In, Out] ref kk_StandardDisplayType value);
        /// <summary>
        /// The dictionary is passed by reference as a COM interface pointer, so the driver can fill
        /// it or replace the caller's reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60050015)]
        void getDictOf_StandardDisplayType([In, Out, MarshalAs(UnmanagedType.Interface)] ref Scripting.Dictionary dictOf_StandardDisplayType);
    }

    /// <summary>
    /// Sequential layout with Pack=4 fixes the field offsets for native marshaling. The explicit
    /// BStr on the string field overrides CharSet.Ansi for that field.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, CharSet=CharSet.Ansi, Pack=4), Guid("86BB9237-DD7D-4ED7-B10C-CF00E3A97544")]
    public struct ECR
    {
        [MarshalAs(UnmanagedType.BStr)]
        public string ModelloEcr;
        public tipoECR TipoReg;
    }

    /// <summary>
    /// Codes 0 to 4 are distinct error conditions. err_NessunErrore uses -1, so it cannot collide
    /// with any of them.
    /// </summary>
    [Guid("CC72F7AD-DA8F-4C77-A75A-2ADDAC706F21")]
    public enum ErroreStampante
    {
        err_CoperchioAperto = 0,
        err_CartaEsaurita = 1,
        err_CartaQuasiTerminata = 2,
        err_StampanteNonRisponde = 3,
        err_ImpossibileEseguireOperazione = 4,
        err_NessunErrore = -1
    }
}
