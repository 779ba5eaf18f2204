/*
 * Declares a dual COM interface for an existing COM class with six int property pairs (idMonitor,
 * then idCDP through idCDP4), followed by Carica, Clear, Salva and Elimina. Getters and setters
 * are separate methods sharing a DispId. Every int argument is passed by reference, so the COM
 * side can change the caller's copy.
 */
namespace zennoLia {
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Runtime.CompilerServices;
    
    
    [ComImportAttribute()]
    [GuidAttribute("51D5F31E-3C26-4CBC-907B-2F28408A9A5B")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [TypeLibTypeAttribute(((short)(4304)))]
    public interface _KM_RegolaMonitor {

        /// <summary>
        /// The bool is the COM call's result; since PreserveSig is not set, COM failures are raised
        /// as exceptions rather than returned.
        /// </summary>
        [DispId(1610809353)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        bool Carica([In()] [Out()] ref int idRegola);

        [DispId(1745027078)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        int get_idMonitor();

        [DispId(1745027078)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_idMonitor([In()] [Out()] ref int p0);

        [DispId(1745027077)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        int get_idCDP();

        [DispId(1745027077)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_idCDP([In()] [Out()] ref int p0);

        /// <summary>
        /// The idCDP pairs differ only in name and DispId, and the ids descend in declaration order
        /// from idMonitor's; each pair needs its own id.
        /// </summary>
        [DispId(1745027076)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        int get_idCDP1();

        [DispId(1745027076)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_idCDP1([In()] [Out()] ref int p0);

        [DispId(1745027075)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        int get_idCDP2();

        [DispId(1745027075)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_idCDP2([In()] [Out()] ref int p0);

        [DispId(1745027074)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        int get_idCDP3();

        [DispId(1745027074)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_idCDP3([In()] [Out()] ref int p0);

        [DispId(1745027073)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        int get_idCDP4();

        [DispId(1745027073)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_idCDP4([In()] [Out()] ref int p0);

        [DispId(1610809355)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void Clear();

        [DispId(1610809356)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        bool Salva();

        [DispId(1610809357)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        bool Elimina();
    }
}
