/*
 * Declares a managed face for a COM class that is implemented outside .NET. ComImport, together
 * with the extern InternalCall members, makes the runtime create the registered COM object by its
 * GUID and forward each call through the COM interfaces listed on the class. A getter and a setter
 * that share a DispId are the two halves of one COM property; for example, get_connectionString
 * and set_connectionString both use 0x68030005. ComSourceInterfaces exposes __easyPOSAnagrafiche
 * as the event source that subscribers hook into.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.CustomMarshalers;


    using ADODB;
    using Utilities2bit;
    using VBA;
    using DUE_DOCS;
    using OptionManager;


    /// <summary>
    /// The CoClass easyPOSAnagraficheClass.
    /// </summary>
    [ComSourceInterfaces(typeof(__easyPOSAnagrafiche))]
    [Guid("4A9CC639-8300-40B1-AD81-ACDDCC8095A7")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComImport]
    public partial class easyPOSAnagraficheClass : _easyPOSAnagrafiche, easyPOSAnagrafiche, __easyPOSAnagrafiche_Event
    {
        // Methods
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030009)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_connectionStringPrinters();
        /// <summary>
        /// The result comes back as a VARIANT unwrapped into object. The ADODB Connection travels
        /// by ref as a COM interface, so the callee can replace the caller's reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003000B)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object SetConnDbSettings([In, Out, MarshalAs(UnmanagedType.Interface)] ref Connection ConnDbSett);
        /// <summary>
        /// Follows the same marshaling as SetConnDbSettings: an in/out interface argument and a
        /// VARIANT result.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003000C)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object SetconnPrinters([In, Out, MarshalAs(UnmanagedType.Interface)] ref Connection ConnDbPrt);
        /// <summary>
        /// Reads the property that set_connectionStringSettings writes under DispId 0x68030006. The
        /// BSTR is converted to a managed string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030006)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_connectionStringSettings();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030005)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_connectionString();
        /// <summary>
        /// p0 is a ref In/Out BSTR, so callers must pass a variable, not a literal, and may see it
        /// changed after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030006)]
        public virtual extern void set_connectionStringSettings([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// Shares DispId 0x68030004 with get_TipoDatabase, and passes the value by ref in both
        /// directions.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030004)]
        public virtual extern void set_TipoDatabase([In, Out] ref tipoDb p0);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030004)]
        public virtual extern tipoDb get_TipoDatabase();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030005)]
        public virtual extern void set_connectionString([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030009)]
        public virtual extern void set_connectionStringPrinters([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// Reads the property that set_IdPostazione writes, as a 32-bit integer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030002)]
        public virtual extern int get_IdPostazione();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030002)]
        public virtual extern void set_IdPostazione([In, Out] ref int p0);
        /// <summary>
        /// Shares DispId 0x68030001 with get_DemoMode. The bool is passed by ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030001)]
        public virtual extern void set_DemoMode([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030001)]
        public virtual extern bool get_DemoMode();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003000D)]
        public virtual extern void refreshKitchenMonitorManager();
        /// <summary>
        /// logErr is marshaled both ways as a BSTR, so the callee can return text through it
        /// alongside the bool result.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003000E)]
        public virtual extern bool AvviaSincronizzazioneAnagraficheConServer([In, Out, MarshalAs(UnmanagedType.BStr)] ref string logErr);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003000F)]
        public virtual extern kRicalcoloImportiCambioIva Easypos_GetRicalcoloImportiCambioIva();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030010)]
        public virtual extern void Easypos_SetRicalcoloImportiCambioIva([In, Out] ref kRicalcoloImportiCambioIva dato);
        /// <summary>
        /// All eight arguments are ref and marshaled in both directions. SecondiTimeout is a 16-bit
        /// short, so the largest value it can carry is 32767. The result is a VARIANT returned as
        /// object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030011)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object TestConnessioneServerByConnettore([In, Out] ref kConnettoreSvr_TipoTest TipoTestConn, [In, Out] ref kdbType tipoDb, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sessioneSql, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string databaseName, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string userName, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string password, [In, Out] ref bool isTrustedConnection, [In, Out] ref short SecondiTimeout);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030000)]
        public virtual extern bool get_isOFFLINE();
        /// <summary>
        /// Writes the property that get_isOFFLINE reads under DispId 0x68030000.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030000)]
        public virtual extern void set_isOFFLINE([In, Out] ref bool p0);
    }

}
