/*
 * Declares three creatable COM coclasses from the zennoLia type library, so managed code can
 * instantiate them with new and call into the COM objects. No method has a managed body: each is
 * an InternalCall with runtime code type, so the runtime forwards the call to the COM object
 * through the interfaces the class implements, and the DispId identifies the member.
 * CentroProduzioneClass carries most of the surface: paired property accessors, printer selection
 * and load-balancing calls, time-window queries, and create and delete calls. The two collection
 * classes expose only a parameterless load. Every [In][Out] ref argument is marshaled both ways,
 * so anything the COM side writes back is visible to the caller after return.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using VBA;

namespace zennoLia
{
	[ComImport]
	[ClassInterface(ClassInterfaceType.None)]
	[Guid("7142414a-ba9a-4d3a-8702-b7e518419046")]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public partial class CentroProduzioneClass : _CentroProduzione, CentroProduzione
	{
		/// <summary>
		/// id is taken by reference, so the caller must pass a variable rather than a literal, and
		/// any value the COM method writes back replaces the caller's copy.
		/// </summary>
		[DispId(1610809363)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern void load([In][Out] ref int id);

		/// <summary>
		/// A getter and setter that share a DispId, here 1745027089, are the get and put halves of
		/// one COM property; the same pairing holds for every get_/set_ pair in this class.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027089)]
		public virtual extern LinguaListino get_lingua();
		/// <summary>
		/// Setters receive the new value by ref as the interface declares, so a variable is needed
		/// at the call site even when assigning a constant.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027089)]
		public virtual extern void set_lingua([In][Out] ref LinguaListino p0);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027088)]
		public virtual extern LinguaListino get_linguaAggiuntiva();
		[DispId(1745027088)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern void set_linguaAggiuntiva([In][Out] ref LinguaListino p0);

		[DispId(1745027087)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern bool get_visibileAsporto();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027087)]
		public virtual extern void set_visibileAsporto([In][Out] ref bool p0);

		/// <summary>
		/// set_id appears before get_id, but both still belong to the same property because they
		/// share DispId 1745027086.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027086)]
		public virtual extern void set_id([In][Out] ref int p0);
		[DispId(1745027086)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern int get_id();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027085)]
		public virtual extern void set_attivo([In][Out] ref bool p0);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027085)]
		public virtual extern bool get_attivo();

		[DispId(1745027084)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern void set_ShowOnEco([In][Out] ref bool p0);
		[DispId(1745027084)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern bool get_ShowOnEco();

		[DispId(1745027083)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern bool get_predefinito();
		[DispId(1745027083)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern void set_predefinito([In][Out] ref bool p0);

		/// <summary>
		/// The returned BSTR is converted to a managed string by the interop marshaler.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027082)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string get_descrizione();
		/// <summary>
		/// The string goes in as a BSTR by ref, so the COM side may replace it, and any replacement
		/// is converted back into p0.
		/// </summary>
		[DispId(1745027082)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern void set_descrizione([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

		[DispId(1745027081)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern void set_indexStampante([In][Out] ref int p0);
		[DispId(1745027081)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern int get_indexStampante();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809366)]
		public virtual extern void RestoreStampanteDefault();

		/// <summary>
		/// Returns a VBA Collection through its interface pointer; SendFaxOrderman below takes a
		/// Collection of the same type as its Faxdata argument.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809367)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern Collection GetEmptyCollectionFaxOrderman();

		/// <summary>
		/// Both the order object and the collection are passed by ref, so the COM side may
		/// substitute either reference; the bool is whatever the COM method reports.
		/// </summary>
		[DispId(1610809368)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern bool SendFaxOrderman([In][Out][MarshalAs(UnmanagedType.Interface)] ref Comanda ComandaToPrint, [In][Out][MarshalAs(UnmanagedType.Interface)] ref Collection Faxdata);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027080)]
		public virtual extern prn_tipoStampante get_TipoStampante_Attiva();
		[DispId(1745027080)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern void set_TipoStampante_Attiva([In][Out] ref prn_tipoStampante p0);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027077)]
		public virtual extern void set_Stampante_attiva([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);
		[DispId(1745027077)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string get_Stampante_attiva();

		/// <summary>
		/// The accessors of portataMassima and NrMaxConsegneEffettuabili are interleaved; each is
		/// tied to its property by DispId, 1745027074 and 1745027073 respectively, not by its
		/// position in the file.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027074)]
		public virtual extern double get_portataMassima();
		[DispId(1745027073)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern double get_NrMaxConsegneEffettuabili();
		[DispId(1745027074)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern void set_portataMassima([In][Out] ref double p0);
		[DispId(1745027073)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern void set_NrMaxConsegneEffettuabili([In][Out] ref double p0);

		/// <summary>
		/// oraTarget and intervalloMinuti are [In][Out] refs, and the same shape recurs in
		/// comandeDaConsegnare and comandeDaRitirare; callers reusing the same variables across
		/// these three calls should allow for values changed by an earlier call.
		/// </summary>
		[DispId(1610809369)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern double occupazionePercentuale([In][Out] ref DateTime oraTarget, [In][Out] ref int intervalloMinuti);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809370)]
		public virtual extern double comandeDaConsegnare([In][Out] ref DateTime oraTarget, [In][Out] ref int intervalloMinuti);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809371)]
		public virtual extern double comandeDaRitirare([In][Out] ref DateTime oraTarget, [In][Out] ref int intervalloMinuti);

		/// <summary>
		/// vettoreComande is marshaled as a SAFEARRAY of comandaLight records; because it is a ref,
		/// the COM side can return a different array, so read the result from the variable after
		/// the call. The time bounds oraInizio and oraFine are likewise passed both ways.
		/// </summary>
		[DispId(1610809373)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern void getComandeAsportoGiornaliere([In][Out][MarshalAs(UnmanagedType.SafeArray, SafeArraySubType=VarEnum.VT_RECORD, SafeArrayUserDefinedSubType=typeof(comandaLight))] ref Array vettoreComande, [In][Out] ref DateTime oraInizio, [In][Out] ref DateTime oraFine);

		/// <summary>
		/// Index is a 16-bit short, matching getStampanteCopia, so only values from -32768 to 32767
		/// can be passed; idStampante is a 32-bit int.
		/// </summary>
		[DispId(1610809374)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern bool setStampanteCopia([In][Out] ref short Index, [In][Out] ref int idStampante);

		[DispId(1610809375)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern bool setStampanteBalance([In][Out] ref int idStampante);

		/// <summary>
		/// Uses the same short Index as setStampanteCopia and returns an int.
		/// </summary>
		[DispId(1610809376)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern int getStampanteCopia([In][Out] ref short Index);

		/// <summary>
		/// vettoreStampanti is a ref SAFEARRAY of stampanteCopiaComanda records that the COM side
		/// may replace; the int result is returned separately from the array.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809378)]
		public virtual extern int getVettoreStampantiCopie([In][Out][MarshalAs(UnmanagedType.SafeArray, SafeArraySubType=VarEnum.VT_RECORD, SafeArrayUserDefinedSubType=typeof(stampanteCopiaComanda))] ref Array vettoreStampanti);

		/// <summary>
		/// Besides the returned string, the four ref arguments can carry back a printer name, a
		/// prn_tipoStampante value, and IP and port as strings. GetStampanteBackup and
		/// LoadBalancing_GetStampanteBalancePrenotata use the same four-argument shape, so one set
		/// of variables can be passed to any of them.
		/// </summary>
		[DispId(1610809379)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string LoadBalancing_ProxStampanteDaUsare([In][Out][MarshalAs(UnmanagedType.BStr)] ref string ret_NomePrt, [In][Out] ref prn_tipoStampante ret_TipoPrt, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string ret_IpStampante, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string ret_PortStampante);

		/// <summary>
		/// The printer name goes in as a by-ref BSTR and the COM side reports success or failure as
		/// a bool.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809380)]
		public virtual extern bool LoadBalancing_ConfermaUsoStampante([In][Out][MarshalAs(UnmanagedType.BStr)] ref string nomeStampanteUsata);

		[DispId(1610809381)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string LoadBalancing_NomeUltimaStampanteUsata();

		/// <summary>
		/// Takes no arguments; the outcome is only the bool result.
		/// </summary>
		[DispId(1610809382)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern bool LoadBalancing_PrenotaStampante();

		/// <summary>
		/// Same out-argument layout as LoadBalancing_ProxStampanteDaUsare, so the same four
		/// variables can receive its result.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809383)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string LoadBalancing_GetStampanteBalancePrenotata([In][Out][MarshalAs(UnmanagedType.BStr)] ref string ret_NomePrt, [In][Out] ref prn_tipoStampante ret_TipoPrt, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string ret_IpStampante, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string ret_PortStampante);

		[DispId(1610809384)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetStampanteBackup([In][Out][MarshalAs(UnmanagedType.BStr)] ref string ret_NomePrt, [In][Out] ref prn_tipoStampante ret_TipoPrt, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string ret_IpStampante, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string ret_PortStampante);

		/// <summary>
		/// Like GetStampanteBackup, with an extra leading NameMainPrinter argument ahead of the
		/// same four ref outputs.
		/// </summary>
		[DispId(1610809385)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetStampanteBackup_ByMainPrinter([In][Out][MarshalAs(UnmanagedType.BStr)] ref string NameMainPrinter, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string ret_NomePrt, [In][Out] ref prn_tipoStampante ret_TipoPrt, [In][Out] [MarshalAs(UnmanagedType.BStr)] ref string ret_IpStampante, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string ret_PortStampante);

		/// <summary>
		/// Returns a VBA Collection for the named main printer; mainPrinterName is passed by ref,
		/// so it may come back changed.
		/// </summary>
		[DispId(1610809386)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern Collection GetListStampantiBackup_ByMainPrinter([In][Out][MarshalAs(UnmanagedType.BStr)] ref string mainPrinterName);

		/// <summary>
		/// Takes no arguments and returns an int from the COM side.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809388)]
		public virtual extern int creaCentroProduzione();

		/// <summary>
		/// Takes no arguments; the bool result is the only report of the outcome.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809389)]
		public virtual extern bool eliminaCentro();
	}
}
namespace zennoLia
{
	/// <summary>
	/// A separate creatable coclass with its own CLSID; creating it with new makes a new COM
	/// object, and calls go through _CollezioneBuoni and CollezioneBuoni.
	/// </summary>
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	[Guid("ed3f1b51-9d99-4d66-b0b9-0640eb5ab9bc")]
	[ClassInterface(ClassInterfaceType.None)]
	public class CollezioneBuoniClass : _CollezioneBuoni, CollezioneBuoni
	{
		/// <summary>
		/// CollezioneMenuFissiClass's load also uses DispId 1610809344; each is resolved against
		/// its own class's interfaces, so the shared number does not clash.
		/// </summary>
		[DispId(1610809344)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern void load();
	}
}
namespace zennoLia
{
	[ComImport]
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	[Guid("04c979b6-e056-42da-b028-0e68c9e5b207")]
	public class CollezioneMenuFissiClass : _CollezioneMenuFissi, CollezioneMenuFissi
	{
		/// <summary>
		/// Parameterless load with nothing passed by ref, so no caller variables are changed by the
		/// call.
		/// </summary>
		[DispId(1610809344)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		public virtual extern void load();
	}
}
