/*
 * Declares the COM interface through which managed code reads, writes and drives a row object held
 * by an external COM server. Each member is runtime-implemented, so each call is forwarded to that
 * object, and a failing HRESULT surfaces as an exception instead of a return value. Getter and
 * setter methods that share a DispId form a single COM property. Every argument is passed by
 * reference in both directions, strings travel as BSTR, and Collection comes from the VBA type
 * library. No order of calls is enforced at this layer; any such rules live in the COM object.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Security;
using VBA;

namespace zennoLia
{
	/// <summary>
	/// The Guid must match the interface ID the COM object answers to, or casting a
	/// runtime-callable wrapper to this type throws InvalidCastException. No InterfaceType
	/// attribute is given, so the interface is treated as dual. Early-bound calls then use slots in
	/// the order the members are declared here. That is why setters sometimes come before getters,
	/// and why members must not be reordered, inserted or removed. ComConversionLoss records that
	/// some type library detail could not be expressed in this metadata.
	/// </summary>
	[ComImport]
	[TypeLibType(4304)]
	[Guid("0016743A-9045-4D70-BDA6-6D5A876D0041")]
	[ComConversionLoss]
	public interface _RigaComanda
	{
		/// <summary>
		/// SpecialName plus a DispId shared with set_oraOrdinazione makes these two methods one COM
		/// property. The BSTR returned by the object is copied into a managed string by the
		/// marshaler.
		/// </summary>
		[SpecialName]
		[DispId(1745027141)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_oraOrdinazione();

		/// <summary>
		/// The value is passed by reference with In and Out, so the callee may write a changed
		/// string back into the caller's variable. For COM interfaces, C# lets callers omit ref; a
		/// temporary then receives any write-back and the change is lost.
		/// </summary>
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027141)]
		void set_oraOrdinazione([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

		/// <summary>
		/// Here the setter is declared before its getter. The declared order, not the alphabetical
		/// or logical order, fixes the slots used by early-bound calls.
		/// </summary>
		[SpecialName]
		[DispId(1745027139)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void set_isRigaServizio([In][Out] ref bool p0);

		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027139)]
		bool get_isRigaServizio();

		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027137)]
		int get_idTesseraFidelity();

		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027137)]
		void set_idTesseraFidelity([In][Out] ref int p0);

		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027136)]
		int get_idAcconto();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		[DispId(1745027136)]
		void set_idAcconto([In][Out] ref int p0);

		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027135)]
		int get_numeroComanda();

		[DispId(1745027135)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		void set_numeroComanda([In][Out] ref int p0);

		/// <summary>
		/// This member has no SpecialName and its DispId lies outside the range used by the
		/// accessors, so COM sees it as a plain method rather than a property.
		/// </summary>
		[DispId(1610809415)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void forzaStatoStampa([In][Out] ref bool value);

		[DispId(1745027134)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		void set_idUtente([In][Out] ref int p0);

		[DispId(1745027134)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		int get_idUtente();

		[DispId(1745027132)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		double get_quantitaPreModifica();

		[SpecialName]
		[DispId(1745027132)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void set_quantitaPreModifica([In][Out] ref double p0);

		[DispId(1745027131)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		bool get_segnalazione();

		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027131)]
		void set_segnalazione([In][Out] ref bool p0);

		/// <summary>
		/// isMenuFisso uses DispId 1745027130 and isMenuFisso_Ex uses 1745027129. They are separate
		/// properties, and setting one does not route through the other at this layer.
		/// </summary>
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027130)]
		void set_isMenuFisso([In][Out] ref bool p0);

		/// <summary>
		/// This is the getter of the separate isMenuFisso_Ex property; its setter follows directly
		/// below.
		/// </summary>
		[DispId(1745027129)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		bool get_isMenuFisso_Ex();

		[DispId(1745027129)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void set_isMenuFisso_Ex([In][Out] ref bool p0);

		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027130)]
		bool get_isMenuFisso();

		[SpecialName]
		[DispId(1745027128)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void set_menuFissoAssociato([In][Out] ref int p0);

		[DispId(1745027128)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		int get_menuFissoAssociato();

		/// <summary>
		/// The method takes no input and hands back a VBA Collection interface pointer. That is the
		/// same type nuovaVariazioneFax expects for its Faxdata argument.
		/// </summary>
		[DispId(1610809417)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		Collection GetEmptyCollectionVariazioneFaxOrderman();

		/// <summary>
		/// This is a getter that takes an argument, so COM sees a parameterized property indexed by
		/// language. No matching setter is declared, so the property is read-only through this
		/// interface.
		/// </summary>
		[SpecialName]
		[DispId(1745027124)]
		[return: MarshalAs(UnmanagedType.BStr)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		string get_descrizioneCompletaInConto_Lingua(
			[In][Out] ref LinguaListino linguaToGet);

		/// <summary>
		/// The method takes no arguments and returns nothing, so its effect can be observed only
		/// through other members or an exception.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809419)]
		void loadCdp();

		/// <summary>
		/// The set_idConto and get_idConto pair shares DispId 1745027123. impostaIdConto further
		/// down has its own DispId, so it is a separate entry point rather than an alias.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027123)]
		[SpecialName]
		void set_idConto([In][Out] ref int p0);

		[DispId(1745027123)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		int get_idConto();

		[DispId(1610809420)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void abilitaRiga();

		[DispId(1610809421)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void disabilitaRiga();

		/// <summary>
		/// eliminaRigaComanda, eliminaRiga_MantieniMenuGuidato and eliminaRigaComanda_Ext each have
		/// distinct DispIds. Calling one does not invoke the others at the interface level.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809422)]
		void eliminaRigaComanda();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809423)]
		void eliminaRiga_MantieniMenuGuidato();

		/// <summary>
		/// This variant takes two bool flags by reference; the other two deletion methods take
		/// none.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809424)]
		void eliminaRigaComanda_Ext(
			[In][Out] ref bool bMantieniRigheLegatePerMenuGuidato,
			[In][Out] ref bool bIsRichiestaDuranteEliminazioneComanda);

		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027122)]
		formatiPietanza get_formatoRiga();

		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027122)]
		void set_formatoRiga([In][Out] ref formatiPietanza p0);

		/// <summary>
		/// The last three parameters are optional. An omitted Variazione is passed as a null
		/// dispatch constant, and an omitted idPrezzo (short) or turno (int) is passed as -1.
		/// Callers that pass explicit values override these defaults.
		/// </summary>
		[DispId(1610809427)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void nuovaVariazione([In][Out] ref kTipoVariazione TipoVariazione,
			[Optional][MarshalAs(UnmanagedType.Interface)][IDispatchConstant][In][Out] ref Variazione var,
			[Optional][DefaultParameterValue((short) -1)][In][Out] ref short idPrezzo,
			[Optional][DefaultParameterValue(-1)][In][Out] ref int turno);

		/// <summary>
		/// Unlike nuovaVariazione, this method has no optional parameters, so all seven arguments
		/// must be supplied. It returns a VariazioneRigaComanda interface pointer wrapped by the
		/// runtime, not a status value.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809428)]
		[return: MarshalAs(UnmanagedType.Interface)]
		VariazioneRigaComanda nuovaVariazioneCustom(
			[In][Out] ref kTipoVariazione TipoVariazione,
			[In][Out][MarshalAs(UnmanagedType.Interface)] ref Variazione var, 
			[In][Out] ref short idPrezzo,
			[In][Out] ref int turno, 
			[In][Out] ref double quantitaCustom,
			[In][Out][MarshalAs(UnmanagedType.BStr)] ref string DescrizioneCustom, 
			[In][Out] ref double PrezzoCustom);

		/// <summary>
		/// The method shares the optional defaults of nuovaVariazione: a null Variazione and -1 for
		/// both idPrezzo and turno. It also takes a VBA Collection first and reports its outcome as
		/// a bool.
		/// </summary>
		[DispId(1610809429)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		bool nuovaVariazioneFax(
			[In][Out][MarshalAs(UnmanagedType.Interface)] ref Collection Faxdata,
			[In][Out] ref kTipoVariazione TipoVariazione,
			[Optional][MarshalAs(UnmanagedType.Interface)][IDispatchConstant][In][Out] ref Variazione var,
			[Optional][DefaultParameterValue((short) -1)][In][Out] ref short idPrezzo,
			[Optional][DefaultParameterValue(-1)][In][Out] ref int turno);

		/// <summary>
		/// The four production ids are passed as separate int references rather than as an array.
		/// The callee can therefore read or overwrite each of them individually.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809433)]
		void LoadCdpAggiuntiviEx(
			[In][Out] ref int cdpProduzione1, [In][Out] ref int cdpProduzione2, 
			[In][Out] ref int cdpProduzione3, [In][Out] ref int cdpProduzione4);

		[DispId(1745027119)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		LinguaListino get_lingua();

		[DispId(1745027119)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		void set_lingua([In][Out] ref LinguaListino p0);

		/// <summary>
		/// All three arguments are passed by reference, so after the call the caller's idRiga,
		/// idComanda_load and lingua variables may hold values written back by the object.
		/// </summary>
		[DispId(1610809436)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void load(
			[In][Out] ref int idRiga, 
			[In][Out] ref int idComanda_load,
			[In][Out] ref LinguaListino lingua);

		[DispId(1745027118)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		void set_stampabile([In][Out] ref bool p0);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		[DispId(1745027118)]
		bool get_stampabile();

		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027117)]
		void set_prezzo([In][Out] ref double p0);

		[DispId(1745027117)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		double get_prezzo();

		[SpecialName]
		[DispId(1745027116)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void set_aliquotaIva([In][Out] ref double p0);

		[DispId(1745027116)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		double get_aliquotaIva();

		/// <summary>
		/// Four separate BSTR references are passed, one per numbered language slot. Callers must
		/// supply a string variable for each one, even if they change only one.
		/// </summary>
		[DispId(1610809437)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void UpdateDescrizioniLingue(
			[In][Out][MarshalAs(UnmanagedType.BStr)] ref string descrizione_Lingua1,
			[In][Out][MarshalAs(UnmanagedType.BStr)] ref string descrizione_Lingua2,
			[In][Out][MarshalAs(UnmanagedType.BStr)] ref string descrizione_Lingua3,
			[In][Out][MarshalAs(UnmanagedType.BStr)] ref string descrizione_Lingua4);

		/// <summary>
		/// A single BSTR reference is passed. The callee may write a modified prefix back into it.
		/// </summary>
		[DispId(1610809438)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void UpdateDescrizioniRiga_Formato([In][Out][MarshalAs(UnmanagedType.BStr)] ref string prefisso);

		/// <summary>
		/// descrizione uses DispId 1745027115 for both get and set. descrizione_Lingua and
		/// descrizione_Lingua_Set sit between the accessors but are separate methods keyed by
		/// LinguaListino.
		/// </summary>
		[DispId(1745027115)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_descrizione();

		[DispId(1610809439)]
		[return: MarshalAs(UnmanagedType.BStr)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		string descrizione_Lingua([In][Out] ref LinguaListino linguaToGet);

		/// <summary>
		/// The target language is given first and the new text second, both by reference. The
		/// method returns nothing.
		/// </summary>
		[DispId(1610809440)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void descrizione_Lingua_Set(
			[In][Out] ref LinguaListino linguaToSet,
			[In][Out][MarshalAs(UnmanagedType.BStr)] ref string value);

		[DispId(1745027115)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void set_descrizione([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

		[DispId(1745027114)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		double get_qta();

		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027114)]
		void set_qta([In][Out] ref double p0);

		[DispId(1745027107)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		bool get_Stampata();

		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027107)]
		void set_Stampata([In][Out] ref bool p0);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		[DispId(1745027105)]
		bool get_modificata();

		[SpecialName]
		[DispId(1745027105)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void set_modificata([In][Out] ref bool p0);

		[DispId(1610809444)]
		[return: MarshalAs(UnmanagedType.BStr)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		string descrizione_preModifica_Lingua([In][Out] ref LinguaListino linguaToGet);

		/// <summary>
		/// Despite the _Set suffix, this method returns a BSTR as well as taking the new value.
		/// Callers that ignore the return value still see any write-back through the ref arguments.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809445)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string descrizione_preModifica_Lingua_Set(
			[In][Out] ref LinguaListino linguaToGet, 
			[In][Out][MarshalAs(UnmanagedType.BStr)] ref string value);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		[DispId(1745027103)]
		void set_turno([In][Out] ref int p0);

		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027103)]
		int get_turno();

		/// <summary>
		/// turnoPreModifica is an int property here. updateRiga_dopoStampa accepts the same kind of
		/// value as a 16-bit short, so values outside -32768..32767 must be narrowed before being
		/// passed there.
		/// </summary>
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027102)]
		int get_turnoPreModifica();

		[SpecialName]
		[DispId(1745027102)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void set_turnoPreModifica([In][Out] ref int p0);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027101)]
		[SpecialName]
		int get_rigaMaster_mezzaPietanza();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027101)]
		[SpecialName]
		void set_rigaMaster_mezzaPietanza([In][Out] ref int p0);

		[SpecialName]
		[DispId(1745027099)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		double get_qta_mezzaPietanza();

		[SpecialName]
		[DispId(1745027099)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void set_qta_mezzaPietanza([In][Out] ref double p0);

		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027098)]
		void set_PrezzoMassimo([In][Out] ref double p0);

		[DispId(1745027098)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		double get_PrezzoMassimo();

		[SpecialName]
		[DispId(1745027097)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void set_idPietanzaAssociata([In][Out] ref int p0);

		[DispId(1745027097)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		int get_idPietanzaAssociata();

		/// <summary>
		/// The prezzoComplessivo setter and getter share DispId 1745027096. unsetPrezzoComplessivo
		/// between them is a separate method with its own DispId, and it takes no value.
		/// </summary>
		[SpecialName]
		[DispId(1745027096)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void set_prezzoComplessivo([In][Out] ref double p0);

		[DispId(1610809446)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void unsetPrezzoComplessivo();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		[DispId(1745027096)]
		double get_prezzoComplessivo();

		/// <summary>
		/// The composition type travels as the rigaComanda_tipoComposizione enum, marshaled by its
		/// underlying integer value.
		/// </summary>
		[DispId(1745027093)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		rigaComanda_tipoComposizione get_tipoComposizione();

		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027093)]
		void set_tipoComposizione([In][Out] ref rigaComanda_tipoComposizione p0);

		[DispId(1745027092)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		int get_idListinoAttivo();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		[DispId(1745027092)]
		void set_idListinoAttivo([In][Out] ref int p0);

		/// <summary>
		/// The object return is marshaled as a VARIANT, so its managed type depends on what the COM
		/// object stores. Callers must check the runtime type before casting. famiglia is passed as
		/// a short, matching the famiglia property.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809447)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object AggiornaRigaComposta([In][Out] ref rigaComanda_tipoComposizione tipoComposizione, 
			[In][Out] ref double qta, 
			[In][Out] ref int idUtente, 
			[In][Out] ref int rigaMaster_mezzaPietanza,
			[In][Out] ref double qta_mezzaPietanza, 
			[In][Out] ref int turno, 
			[In][Out] ref short famiglia, 
			[In][Out] ref int idMenuDelGiorno);

		/// <summary>
		/// Two Pietanza interface references are passed by reference, so the callee may replace
		/// either of the caller's references with another object.
		/// </summary>
		[DispId(1610809448)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object InserisciPietanzaRigaComposta([In][Out] ref double qta,
			[In][Out][MarshalAs(UnmanagedType.Interface)] ref Pietanza pietanzaTmp, 
			[In][Out] ref int idListinoAttivo,
			[In][Out][MarshalAs(UnmanagedType.Interface)] ref Pietanza m_pietanzaAssociata);

		[SpecialName]
		[DispId(1745027091)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void set_omaggio([In][Out] ref bool p0);

		[DispId(1745027091)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		bool get_omaggio();

		[DispId(1745027087)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		bool get_bloccata();

		[SpecialName]
		[DispId(1745027087)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void set_bloccata([In][Out] ref bool p0);

		/// <summary>
		/// The method takes no arguments and returns its outcome as a bool.
		/// </summary>
		[DispId(1610809449)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		bool updateCampiCompattazione();

		/// <summary>
		/// A single double multiplier is passed by reference. The callee may overwrite the caller's
		/// variable.
		/// </summary>
		[DispId(1610809450)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void updatePrezzoVariazioniRiga([In][Out] ref double moltiplicatore);

		/// <summary>
		/// The five values are passed together in one call, with the shift as a short. For example,
		/// an int turnoPreModifica of 3 must be cast to (short)3 before the call.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809452)]
		void updateRiga_dopoStampa([In][Out] ref double up_qtaPreModifica, [In][Out] ref bool up_stampata, 
			[In][Out] ref bool up_segnalazione, [In][Out] ref bool up_modificato, [In][Out] ref short up_TurnoPreModifica);

		/// <summary>
		/// The method takes a ListinoPietanze interface reference by reference and returns a VBA
		/// Collection. The items in the collection are untyped at this layer.
		/// </summary>
		[DispId(1610809453)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		Collection getDettaglioMenuPrezzoFisso(
			[In][Out][MarshalAs(UnmanagedType.Interface)] ref ListinoPietanze LocListino);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027086)]
		[SpecialName]
		bool get_NonFiscale();

		[SpecialName]
		[DispId(1745027086)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void set_NonFiscale([In][Out] ref bool p0);

		[SpecialName]
		[DispId(1745027085)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void set_rigaSconto([In][Out] ref bool p0);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027085)]
		[SpecialName]
		bool get_rigaSconto();

		[SpecialName]
		[DispId(1745027084)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void set_TipoSconto([In][Out] ref tipoScontoRiga p0);

		[DispId(1745027084)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		tipoScontoRiga get_TipoSconto();

		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027083)]
		TipoRigaComanda get_idTipoRiga();

		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027083)]
		void set_idTipoRiga([In][Out] ref TipoRigaComanda p0);

		/// <summary>
		/// impostaIdConto has DispId 1610809455, distinct from the idConto property's 1745027123,
		/// so both paths exist side by side.
		/// </summary>
		[DispId(1610809455)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void impostaIdConto([In][Out] ref int value);

		/// <summary>
		/// The method takes five of the values that AggiornaRigaComposta accepts: composition type,
		/// half quantity, user id, famiglia as a short, and the menu-of-the-day id. Unlike that
		/// method, it returns nothing.
		/// </summary>
		[DispId(1610809456)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void addComposizione([In][Out] ref rigaComanda_tipoComposizione tipo, [In][Out] ref double qtaMezza, 
			[In][Out] ref int idUtente, [In][Out] ref short nrFamiglia, [In][Out] ref int idMenuDelGiorno);

		/// <summary>
		/// The deleting user's id is passed by reference. No result is returned.
		/// </summary>
		[DispId(1610809457)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void SalvaRigaEliminata([In][Out] ref int idUtenteEliminazione);

		[SpecialName]
		[DispId(1745027082)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void set_barcode([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

		[SpecialName]
		[DispId(1745027082)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_barcode();

		/// <summary>
		/// DateTime is marshaled as an OLE Automation date. DateTimeKind is not carried across, and
		/// values outside the OLE date range cannot be represented.
		/// </summary>
		[DispId(1745027081)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		void set_DataAgg([In][Out] ref DateTime p0);

		[DispId(1745027081)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		DateTime get_DataAgg();

		[DispId(1745027080)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		void set_CFPiva([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

		[DispId(1745027080)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_CFPiva();

		/// <summary>
		/// The Valuta2 string, ImportoValuta2 and CambioValuta2 properties each have their own
		/// DispId. Setting one does not update the others at this layer.
		/// </summary>
		[SpecialName]
		[DispId(1745027079)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void set_Valuta2([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

		[SpecialName]
		[DispId(1745027079)]
		[return: MarshalAs(UnmanagedType.BStr)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		string get_Valuta2();

		[SpecialName]
		[DispId(1745027078)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void set_ImportoValuta2([In][Out] ref double p0);

		[DispId(1745027078)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		double get_ImportoValuta2();

		[DispId(1745027077)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[SpecialName]
		void set_CambioValuta2([In][Out] ref double p0);

		[SpecialName]
		[DispId(1745027077)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		double get_CambioValuta2();

		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027076)]
		short get_famiglia();

		[SpecialName]
		[DispId(1745027076)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void set_famiglia([In][Out] ref short p0);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1745027075)]
		[SpecialName]
		int get_idMenuDelGiorno();

		[DispId(1745027075)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void set_idMenuDelGiorno([In][Out] ref int p0);

		/// <summary>
		/// The five CDP ids are passed as separate int references. Because the method returns void,
		/// any result can come back only through these references.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809458)]
		void aggiornaCDPRigaComanda([In][Out] ref int idCDP, [In][Out] ref int idCDP1,
			[In][Out] ref int idCDP2, [In][Out] ref int idCDP3, [In][Out] ref int idCDP4);

		/// <summary>
		/// This method has the same five-int shape as aggiornaCDPRigaComanda. Since it returns
		/// void, any ids it produces can reach the caller only through the ref arguments.
		/// </summary>
		[DispId(1610809459)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void getCDPRigaComandaFromTable([In][Out] ref int idCDP, [In][Out] ref int idCDP1,
			[In][Out] ref int idCDP2, [In][Out] ref int idCDP3, [In][Out] ref int idCDP4);

		/// <summary>
		/// The chiaveComposizione property is an int with a getter and setter sharing DispId
		/// 1745027073.
		/// </summary>
		[SpecialName]
		[DispId(1745027073)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		int get_chiaveComposizione();

		[SpecialName]
		[DispId(1745027073)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void set_chiaveComposizione([In][Out] ref int p0);

		/// <summary>
		/// The method returns a bool, and the new row is not handed back. Callers receive only a
		/// flag.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809462)]
		bool DuplicaInNuovaRiga();

		/// <summary>
		/// This method has the same shape as DuplicaInNuovaRiga but its own DispId, so the two
		/// calls are independent at the interface level.
		/// </summary>
		[DispId(1610809463)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		bool DuplicaInNuovaRiga_SetQtaUnitaria();
	}
}
