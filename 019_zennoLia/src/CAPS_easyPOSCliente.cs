/*
 * Declares a managed proxy for a COM coclass in which every member is an extern InternalCall stub,
 * so the runtime forwards each call to the registered COM object and marshals arguments in both
 * directions. Properties appear as get_/set_ accessor pairs that share one DispId, strings cross
 * as BSTRs and bools as VARIANT_BOOL. Setters take their value by reference, so the callee can
 * write a value back into the caller's variable. Besides the scalar properties, the class exposes
 * record operations (load, create, delete) and two lookups that return a destination interface or
 * a VBA Collection. No state is held on the managed side, and every read goes to the COM object.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using VBA;

namespace zennoLia
{
    /// <summary>
    /// The Guid is the CLSID used when this class is instantiated with new. The COM server must be
    /// registered, or activation throws a COMException. ClassInterfaceType.None generates no class
    /// interface, so late-bound and COM callers reach these members through the implemented
    /// interfaces _easyPOSCliente and easyPOSCliente.
    /// </summary>
    [ComImport]
    [Guid("5E48A05E-EDE1-4FC5-8913-793667021A71")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(2)]
    public partial class easyPOSClienteClass : _easyPOSCliente, easyPOSCliente
    {
        /// <summary>
        /// Both arguments are marshaled [In, Out], so the caller passes variables and the COM side
        /// may overwrite id as well as refreshConnection on return. The Optional attribute with a
        /// default of false lets late-bound callers omit the flag. The result is converted from
        /// VARIANT_BOOL, and its meaning is set by the COM object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809388)]
        public virtual extern bool load([In, Out] ref int id, [In][Out][Optional][DefaultParameterValue(false)] ref bool refreshConnection);

        /// <summary>
        /// Shares DispId 1745027110 with get_id. The two SpecialName methods together form a single
        /// COM property, and dispatch pairs them by that id.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027110)]
        public virtual extern void set_id([In, Out] ref int p0);


        /// <summary>
        /// A failing HRESULT from any of these stubs is raised as a COMException, because none of
        /// them uses PreserveSig. A value is returned only on success.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027110)]
        public virtual extern int get_id();

        /// <summary>
        /// The marshaler copies the returned BSTR into a managed string and then frees it. A null
        /// BSTR arrives as null, so check for it before using the result.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027108)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_ragioneSociale();

        /// <summary>
        /// Because the parameter is [In, Out], the managed string is converted to a BSTR for the
        /// call and converted back afterwards. The caller's variable can therefore be replaced by
        /// whatever the server leaves in it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027108)]
        public virtual extern void set_ragioneSociale([In, Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        /// <summary>
        /// A ref argument must be an assignable variable, not a literal or a property, so copy
        /// values into a local before calling any of these setters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027107)]
        public virtual extern void set_indirizzo([In, Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027107)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_indirizzo();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027106)]
        public virtual extern void set_Citta([In, Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027106)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_Citta();

        /// <summary>
        /// Held as a string, so leading zeros in the code survive the round trip unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027105)]
        public virtual extern void set_CAP([In, Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027105)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_CAP();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027103)]
        public virtual extern void set_telefono([In, Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027103)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_telefono();

        /// <summary>
        /// This property setter uses DispId 1745027102. SetTelefono2 further down is a separate
        /// method with its own DispId, so the two are dispatched independently.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027102)]
        public virtual extern void set_telefono2([In, Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027102)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_telefono2();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027101)]
        public virtual extern void set_Provincia([In, Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027101)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_Provincia();

        /// <summary>
        /// The proxy performs no format check, and whatever string is passed reaches the COM object
        /// unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027100)]
        public virtual extern void set_partitaIva([In, Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027100)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_partitaIva();

        /// <summary>
        /// Like partitaIva, this value is passed through as an opaque BSTR in both directions.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027099)]
        public virtual extern void set_codiceFiscale([In, Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027099)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_codiceFiscale();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027098)]
        public virtual extern void set_referente([In, Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027098)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_referente();

        /// <summary>
        /// Marshaled the same way as the other BSTR properties: it is copied in, may be rewritten
        /// by the callee, and is copied back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027097)]
        public virtual extern void set_coordinata([In, Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027097)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_coordinata();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027096)]
        public virtual extern void set_Civico([In, Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027096)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_Civico();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027095)]
        public virtual extern void set_Interno([In, Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027095)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_Interno();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027094)]
        public virtual extern void set_Piano([In, Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027094)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_Piano();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027093)]
        public virtual extern void set_Scala([In, Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027093)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_Scala();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027092)]
        public virtual extern void set_fax([In, Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027092)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_fax();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027091)]
        public virtual extern void set_email([In, Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027091)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_email();

        /// <summary>
        /// The string length is limited only by BSTR capacity on this side, so any length rule
        /// belongs to the COM object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027090)]
        public virtual extern void set_NoteCliente([In, Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027090)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_NoteCliente();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027089)]
        public virtual extern void set_sitoInternet([In, Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027089)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_sitoInternet();

        /// <summary>
        /// cliente, fornitore and fornitoreBuoni are three separate boolean properties with
        /// distinct DispIds. As far as this proxy is concerned, any combination of them can be set.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027088)]
        public virtual extern void set_cliente([In, Out] ref bool p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027088)]
        public virtual extern bool get_cliente();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027087)]
        public virtual extern void set_fornitore([In, Out] ref bool p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027087)]
        public virtual extern bool get_fornitore();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027086)]
        public virtual extern void set_fornitoreBuoni([In, Out] ref bool p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027086)]
        public virtual extern bool get_fornitoreBuoni();

        /// <summary>
        /// stato is a free-form string here, with no enumeration enforced by the proxy.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027085)]
        public virtual extern void set_stato([In, Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027085)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_stato();

        /// <summary>
        /// The discount values are doubles passed by reference, and no range check happens here.
        /// The unit and limits of these values are whatever the COM object applies.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027084)]
        public virtual extern void set_scontoBuoni([In, Out] ref double p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027084)]
        public virtual extern double get_scontoBuoni();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027083)]
        public virtual extern void set_scontoDocumenti([In, Out] ref double p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027083)]
        public virtual extern double get_scontoDocumenti();

        /// <summary>
        /// scontoScorporoIva has its own DispId and is independent of scontoBuoni and
        /// scontoDocumenti.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027082)]
        public virtual extern void set_scontoScorporoIva([In, Out] ref double p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027082)]
        public virtual extern double get_scontoScorporoIva();

        /// <summary>
        /// Takes no arguments, so the record it removes is determined by the COM object's own
        /// state, not by anything passed in this call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809390)]
        public virtual extern void eliminaCliente();

        /// <summary>
        /// Returns an int produced by the server. Errors surface as COMException rather than
        /// through a special return value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809391)]
        public virtual extern int creaCliente();

        /// <summary>
        /// creaContatto returns an int in the same way as creaCliente, and its value comes entirely
        /// from the COM object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809392)]
        public virtual extern int creaContatto();

        /// <summary>
        /// The getter is declared before its setter here. Both share DispId 1745027081, and that
        /// shared id is what pairs them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027081)]
        public virtual extern bool get_isAttivo();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027081)]
        public virtual extern void set_isAttivo([In, Out] ref bool p0);

        /// <summary>
        /// A plain boolean flag, marshaled as VARIANT_BOOL in both directions.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027080)]
        public virtual extern bool get_Fido_ControlloMassimale();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027080)]
        public virtual extern void set_Fido_ControlloMassimale([In, Out] ref bool p0);

        /// <summary>
        /// The Fido_Nr counters are 32-bit ints, while the Fido_Importo amounts further down are
        /// doubles.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027079)]
        public virtual extern int get_Fido_NrColazioni();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027079)]
        public virtual extern void set_Fido_NrColazioni([In, Out] ref int p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027078)]
        public virtual extern int get_Fido_NrPranzi();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027078)]
        public virtual extern void set_Fido_NrPranzi([In, Out] ref int p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027077)]
        public virtual extern int get_Fido_NrCene();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027077)]
        public virtual extern void set_Fido_NrCene([In, Out] ref int p0);

        /// <summary>
        /// Doubles carry binary floating-point rounding, so compare these amounts with a tolerance
        /// rather than with exact equality.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027076)]
        public virtual extern double get_Fido_ImportoColazioni();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027076)]
        public virtual extern void set_Fido_ImportoColazioni([In, Out] ref double p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027075)]
        public virtual extern double get_Fido_ImportoPranzi();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027075)]
        public virtual extern void set_Fido_ImportoPranzi([In, Out] ref double p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027074)]
        public virtual extern double get_Fido_ImportoCene();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027074)]
        public virtual extern void set_Fido_ImportoCene([In, Out] ref double p0);

        /// <summary>
        /// This is an int identifier passed by reference. Nothing on the managed side checks that
        /// it refers to an existing entry.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027073)]
        public virtual extern int get_idPagamentoAttivo();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027073)]
        public virtual extern void set_idPagamentoAttivo([In, Out] ref int p0);

        /// <summary>
        /// Same int-by-reference pattern as idPagamentoAttivo, with its own DispId.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027072)]
        public virtual extern int get_idBancaAttiva();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027072)]
        public virtual extern void set_idBancaAttiva([In, Out] ref int p0);

        /// <summary>
        /// A method, not a property accessor. strTel2 is [In, Out], so the variable passed may hold
        /// a different string after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809394)]
        public virtual extern void SetTelefono2([In, Out][MarshalAs(UnmanagedType.BStr)] ref string strTel2);

        /// <summary>
        /// The returned interface pointer is wrapped in a runtime callable wrapper.
        /// locIdDestinazione is passed by reference, so its value can change as a result of the
        /// call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809396)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern easyposDestinazioniCliente GetDestinazione([In, Out] ref int locIdDestinazione);

        /// <summary>
        /// Returns a VBA Collection, whose Item index starts at 1. Its elements arrive as object
        /// and must be cast before use. The parameter is named locIdCliente and is passed by
        /// reference like the others.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809397)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Collection GetDestinazioni([In, Out] ref int locIdCliente);
    }
}
