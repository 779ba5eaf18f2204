/*
 * Declares a managed wrapper for a COM class. Constructing DisplayDriverClass creates the COM
 * object identified by the Guid attribute. Each extern method has no managed body, so the runtime
 * routes the call to that object. Return values arrive as VARIANTs boxed in object, and because
 * every argument is declared ref with In and Out, the callee may change any of them.
 */
using Scripting;
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Security;


namespace PrinterDriverV10
{
    /// <summary>
    /// ClassInterfaceType.None means no class interface is generated, so COM clients reach this
    /// object only through the interfaces it implements. The isOpened and RowLength getters and the
    /// set_ methods of DisplayDriver___v0 are not declared on this class.
    /// </summary>
    [ComImport]
    [Guid("8ACFD7D6-6611-47DE-9E68-ADB095993CBE")]
    [ComConversionLoss]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    public class DisplayDriverClass : _DisplayDriver,
                DisplayDriver

    {
        /// <summary>
        /// Each DispId here equals the one on the same method in DisplayDriver___v0. Late-bound
        /// calls are matched by these ids, so changing one makes calls reach a different member or
        /// none at all.
        /// </summary>
        [DispId(1610809350)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object ShowRowDisplay([In, Out] ref short riga, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string testo);

        [DispId(1610809351)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object UseFiscalDriver([In, Out] ref bool Value, [In, Out] ref tipoECR FiscalDriverType);

        [DispId(1610809352)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object DisplayOpen();

        [DispId(1610809353)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object DisplayClose();

        [DispId(1610809354)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object ResetDisplay();

        [DispId(1610809355)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object ForceEntertainmentMessage();

        [DispId(1610809356)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object SetRowEntertainmentDisplay([In, Out] ref short riga, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string testo, [In, Out] ref kk_EntertainmentDisplayType Tipo, [In, Out] ref int speedMilliseconds);

        /// <summary>
        /// The Scripting.Dictionary is passed by reference as an interface pointer. The callee can
        /// therefore fill the dictionary it is given or replace the caller's variable with another
        /// one.
        /// </summary>
        [DispId(1610809365)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void getDictOf_StandardDisplayType([In, Out, MarshalAs(UnmanagedType.Interface)] ref Dictionary dictOf_StandardDisplayType);
    }
}
