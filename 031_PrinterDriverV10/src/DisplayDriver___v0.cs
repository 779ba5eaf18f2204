/*
 * Describes a hidden COM interface for a display driver. Its operations open, close and reset the
 * display, write a row, and set or force entertainment messages. It also takes COM-port, LAN-mode,
 * model and standard-display-type settings. Read-only state comes through the isOpened and
 * RowLength getters, while settings are written through explicit set_ methods whose arguments are
 * passed by reference. Operation methods return a VARIANT boxed as object, and every call goes to
 * the COM object behind the interface.
 */
using Scripting;
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Security;

namespace PrinterDriverV10
{
    /// <summary>
    /// With no InterfaceType attribute the interface is treated as dual, so the declaration order
    /// of its members fixes their vtable slots. Inserting, removing or reordering members shifts
    /// every later call onto the wrong native method.
    /// </summary>
    [ComImport]
    [Guid("FE7D9FF5-6D32-4D0D-8AC1-EA7B4C92FF97")]
    [ComConversionLoss]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface DisplayDriver___v0
    {
        /// <summary>
        /// The property is get-only and its accessor is extern, so each read calls into the COM
        /// object instead of returning a cached value.
        /// </summary>
        [DispId(1745027077)]
        bool isOpened
        {
            [DispId(1745027077)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1610809350)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ShowRowDisplay([In, Out] ref short riga, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string testo);

        [DispId(1610809351)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object UseFiscalDriver([In, Out] ref bool Value, [In, Out] ref tipoECR FiscalDriverType);

        /// <summary>
        /// Setters are declared as methods rather than property set accessors, and they take ref
        /// parameters. Callers must therefore pass a variable, not a literal or expression, and the
        /// callee may write a new value back into it.
        /// </summary>
        [DispId(1745027076)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_ComPORT([In, Out] ref short value);

        [DispId(1745027075)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_PortSettings([In, Out, MarshalAs(UnmanagedType.BStr)] ref string value);

        [DispId(1610809352)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object DisplayOpen();

        [DispId(1610809353)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object DisplayClose();

        /// <summary>
        /// Like isOpened, RowLength has no setter in this interface, so its value can only be read
        /// from the COM object.
        /// </summary>
        [DispId(1745027074)]
        int RowLength
        {
            [DispId(1745027074)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1610809354)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ResetDisplay();

        [DispId(1745027073)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_DelaySecondsResetDisplay([In, Out] ref int value);

        [DispId(1745027072)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_DelaySecondsEntertainmentDisplay([In, Out] ref int value);

        [DispId(1610809355)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ForceEntertainmentMessage();

        [DispId(1610809356)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object SetRowEntertainmentDisplay([In, Out] ref short riga, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string testo, [In, Out] ref kk_EntertainmentDisplayType Tipo, [In, Out] ref int speedMilliseconds);

        [DispId(1745027089)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_isLanMode([In, Out] ref bool value);

        [DispId(1745027088)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_lanMode_IP([In, Out, MarshalAs(UnmanagedType.BStr)] ref string value);

        [DispId(1745027087)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_modello([In, Out, MarshalAs(UnmanagedType.BStr)] ref string value);

        [DispId(1745027086)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_lanMode_Port([In, Out, MarshalAs(UnmanagedType.BStr)] ref string value);

        [DispId(1745027085)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_COMmode_BaudRate([In, Out, MarshalAs(UnmanagedType.BStr)] ref string value);

        /// <summary>
        /// The display type is passed by reference as a kk_StandardDisplayType value.
        /// getDictOf_StandardDisplayType below returns its result through the caller's Dictionary
        /// reference, not through a return value.
        /// </summary>
        [DispId(1745027090)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_StandarDisplayType([In, Out] ref kk_StandardDisplayType value);

        [DispId(1610809365)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void getDictOf_StandardDisplayType([In, Out, MarshalAs(UnmanagedType.Interface)] ref Dictionary dictOf_StandardDisplayType);
    }


}
