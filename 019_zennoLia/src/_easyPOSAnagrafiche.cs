/*
 * Declares the managed view of a COM dual interface so .NET code can call an object implemented
 * outside the runtime, through either its vtable or IDispatch. Read-only properties expose
 * connection strings, TipoDatabase, IdPostazione, DemoMode and isOFFLINE, and each has a companion
 * set_ method that takes the new value by reference under the same DispId. The other methods take
 * ADODB connections, start a synchronisation, read or write a kRicalcoloImportiCambioIva value and
 * test a server connection, mostly with in/out ref arguments the callee may change.
 */
namespace zennoLia
{

    /// <summary>
    /// ComImport with this Guid binds the interface to an existing COM interface identity, and
    /// because it is dual, early-bound calls use vtable slots laid out in declaration order, so
    /// reordering, adding or removing members here shifts slots and calls the wrong native method.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.Guid("EC186BAE-F0EF-4D77-8E52-9D415AAB5280")]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden | System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    public interface _easyPOSAnagrafiche
    {

        /// <summary>
        /// The getter and set_connectionStringPrinters share this DispId, so late-bound callers see
        /// a single property; the value crosses as a BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027081)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string connectionStringPrinters { [System.Runtime.InteropServices.DispId(1745027081)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

        /// <summary>
        /// ConnDbSett is marshaled as an interface pointer in both directions, so the callee can
        /// replace the caller's reference; the object result arrives as a VARIANT.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809355)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object SetConnDbSettings([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref ADODB.Connection ConnDbSett);

        /// <summary>
        /// Marshals like SetConnDbSettings, but with the connection passed as ConnDbPrt.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809356)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object SetconnPrinters([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref ADODB.Connection ConnDbPrt);

        [System.Runtime.InteropServices.DispId(1745027078)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string connectionStringSettings { [System.Runtime.InteropServices.DispId(1745027078)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

        [System.Runtime.InteropServices.DispId(1745027077)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string connectionString { [System.Runtime.InteropServices.DispId(1745027077)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] get; }

        /// <summary>
        /// The new value is taken by ref, so callers must pass a variable rather than a literal,
        /// and whatever the callee leaves in it is copied back after the call.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027078)]
        void set_connectionStringSettings([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p0);

        /// <summary>
        /// Shares its DispId with the TipoDatabase getter below; the enum value goes in and out by
        /// ref.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027076)]
        void set_TipoDatabase([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref Utilities2bit.tipoDb p0);

        [System.Runtime.InteropServices.DispId(1745027076)]
        Utilities2bit.tipoDb TipoDatabase { [System.Runtime.InteropServices.DispId(1745027076)] get; }

        /// <summary>
        /// Pairs with the connectionString getter through DispId 1745027077.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027077)]
        void set_connectionString([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p0);

        [System.Runtime.InteropServices.DispId(1745027081)]
        void set_connectionStringPrinters([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p0);

        /// <summary>
        /// Read side of the DispId that set_IdPostazione also uses.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027074)]
        int IdPostazione { [System.Runtime.InteropServices.DispId(1745027074)] get; }

        [System.Runtime.InteropServices.DispId(1745027074)]
        void set_IdPostazione([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref int p0);

        /// <summary>
        /// The bool crosses as a COM boolean and may be changed by the callee on return.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027073)]
        void set_DemoMode([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool p0);

        [System.Runtime.InteropServices.DispId(1745027073)]
        bool DemoMode { [System.Runtime.InteropServices.DispId(1745027073)] get; }

        /// <summary>
        /// Takes and returns nothing, so failure can only surface as a COM exception.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809357)]
        void refreshKitchenMonitorManager();

        /// <summary>
        /// The bool result and logErr are separate outputs; logErr is in/out, so it can carry text
        /// back even when the call returns normally.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809358)]
        bool AvviaSincronizzazioneAnagraficheConServer([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string logErr);

        /// <summary>
        /// Returns the kRicalcoloImportiCambioIva value that Easypos_SetRicalcoloImportiCambioIva
        /// writes.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809359)]
        kRicalcoloImportiCambioIva Easypos_GetRicalcoloImportiCambioIva();

        [System.Runtime.InteropServices.DispId(1610809360)]
        void Easypos_SetRicalcoloImportiCambioIva([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref kRicalcoloImportiCambioIva dato);

        /// <summary>
        /// Every argument, including tipoDb, isTrustedConnection and the 16-bit SecondiTimeout, is
        /// an in/out ref, so callers need variables for each, and the outcome comes back as a
        /// VARIANT object.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809361)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object TestConnessioneServerByConnettore(
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref kConnettoreSvr_TipoTest TipoTestConn,
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref DUE_DOCS.kdbType tipoDb,
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sessioneSql,
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string databaseName,
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string userName,
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string password,
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool isTrustedConnection,
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref short SecondiTimeout);

        [System.Runtime.InteropServices.DispId(1745027072)]
        bool isOFFLINE { [System.Runtime.InteropServices.DispId(1745027072)] get; }

        /// <summary>
        /// Shares DispId 1745027072 with the isOFFLINE getter above, completing the read and write
        /// pair.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027072)]
        void set_isOFFLINE([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool p0);
    }
}
