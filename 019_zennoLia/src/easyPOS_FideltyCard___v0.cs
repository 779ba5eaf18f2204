/*
 * Declares a hidden, COM-imported interface through which managed code reads and updates a prepaid
 * card object held on the COM side. Numeric fields are exposed as get_/set_ method pairs that
 * share one DispId, and text fields as read-only properties. The interface keeps no state of its
 * own; every call is forwarded to the COM object.
 */
namespace zennoLia
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport with this Guid tells the runtime that the COM object implements the interface, so
    /// the Guid must match it exactly.
    /// </summary>
    [ComImport]
    [Guid("F2619E1A-70EB-4F0C-B791-E19B2F672497")]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface easyPOS_FideltyCard___v0
    {
        /// <summary>
        /// The getter and setter carry the same DispId, which is how COM pairs them into one
        /// property.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(1745027077)]
        int get_idTessera();

        /// <summary>
        /// Setters take the value by reference, so callers must pass a variable rather than a
        /// literal.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(1745027077)]
        void set_idTessera([In, Out] ref int value);

        /// <summary>
        /// No setter is declared, so these three strings can only be read, and BStr marshalling
        /// returns each one as a managed string.
        /// </summary>
        [DispId(1745027076)]
        string clienteTesseraPrepagata { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1745027076)] get; }

        [DispId(1745027075)]
        string codiceTesseraPrepagata { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1745027075)] get; }

        [DispId(1745027074)]
        string descrizioneTesseraPrepagata { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1745027074)] get; }

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(1745027073)]
        double get_creditoInizialeTesseraPrepagata();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(1745027073)]
        void set_creditoInizialeTesseraPrepagata([In, Out] ref double value);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(1745027072)]
        double get_creditoTesseraPrepagata();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(1745027072)]
        void set_creditoTesseraPrepagata([In, Out] ref double value);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(1745027078)]
        int get_idTransazione();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(1745027078)]
        void set_idTransazione([In, Out] ref int value);
    }
}
