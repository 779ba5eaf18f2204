/*
 * Exposes a COM object to managed code as an interface with no logic of its own: every member is
 * an InternalCall stub that the runtime forwards to the COM object. Strings cross as BSTR, object
 * references as interface pointers, and every ref argument travels in both directions. The members
 * load records by id, create and delete records, read and write customer, address, printing,
 * payment and SMS fields, and move data in and out through string export and import. All state,
 * validation and persistence sit behind the COM object.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using OptionManager;
namespace zennoLia
{
	/// <summary>
	/// The Guid is the interface IID that the runtime sends to QueryInterface when a COM object is
	/// cast to this type, so changing it makes that cast throw InvalidCastException. No
	/// InterfaceType attribute is given, so the interface is treated as dual. Its vtable slots
	/// follow declaration order, so members must not be reordered, inserted or removed.
	/// </summary>
	[TypeLibType(16), Guid("67F954C5-9501-4444-8B92-A27DF62CEE21")]
	[ComImport]
	[ComConversionLoss]
	public interface consegnaAsporto___v0
	{
		/// <summary>
		/// This is the setter half of a COM property, declared as a plain SpecialName method, so
		/// callers invoke it as a method. No matching get_Listino is declared, so through this
		/// interface the value can only be written.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027123)]
		[SpecialName]
		void set_Listino([In][Out][MarshalAs(UnmanagedType.Interface)] ref ListinoPietanze p0);

		/// <summary>
		/// This is a separate dispatch member from set_Listino, with its own DispId, and it takes
		/// the same ListinoPietanze reference by ref.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809397)]
		void SetListino([In][Out][MarshalAs(UnmanagedType.Interface)] ref ListinoPietanze Listino);

		/// <summary>
		/// The id is passed [In][Out], so the COM side may write a different value back into the
		/// caller's variable.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809399)]
		void loadByIdComanda([In][Out] ref int idComandaToLoad);

		/// <summary>
		/// refreshAccessConnection is optional with a default of false. Because this is a ComImport
		/// interface, C# lets callers omit both the argument and the ref keyword, and false is then
		/// passed.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809400)]
		void load([In][Out] ref int id, [In][Out][Optional][DefaultParameterValue(false)] ref bool refreshAccessConnection);

		/// <summary>
		/// Members declared as C# properties with only a get accessor can only be read through this
		/// interface, unlike the get_/set_ method pairs further down.
		/// </summary>
		[DispId(1745027122)]
		int idComandaTrasferita
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027122)]
			get;
		}

		[DispId(1745027121)]
		int numeroComanda
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027121)]
			get;
		}

		[DispId(1745027120)]
		double nComandeAsporto
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027120)]
			get;
		}

		[DispId(1745027119)]
		double importoComanda
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027119)]
			get;
		}

		[DispId(1745027118)]
		string ragioneSocialeCliente
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027118)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// A getter and setter of one COM property share a DispId and are distinguished by invoke
		/// kind, so the two ids of a pair must stay equal. The setter takes its string by ref, so
		/// the COM side may write back into the caller's variable.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027117)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_indirizzoCliente();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027117)]
		[SpecialName]
		void set_indirizzoCliente([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

		/// <summary>
		/// The enum value crosses as its underlying integer, so a value the COM side does not
		/// define is not rejected here.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027116)]
		[SpecialName]
		OptionManager.tipoConsegnaAsporto get_tipoConsegna();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027116)]
		[SpecialName]
		void set_tipoConsegna([In][Out] ref OptionManager.tipoConsegnaAsporto p0);

		[DispId(1745027115)]
		int id
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027115)]
			get;
		}

		/// <summary>
		/// All three inputs are [In][Out] and may be changed on return. durataSfornata is 16-bit,
		/// so an int value outside -32768..32767 must be range-checked before it is narrowed. The
		/// returned interface pointer is wrapped in a runtime-callable wrapper.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809403)]
		[return: MarshalAs(UnmanagedType.Interface)]
		consegnaAsporto creaNuovaConsegna([In][Out] ref DateTime oraConsegna, [In][Out] ref int idCliente, [In][Out] ref short durataSfornata);

		/// <summary>
		/// The COM boolean result is converted to a managed bool. A failing HRESULT is thrown as an
		/// exception, never returned as false.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809404)]
		bool eliminaConsegna();

		/// <summary>
		/// locIdComanda is passed by ref, so a literal cannot be used unless ref is omitted, which
		/// C# allows for ComImport interfaces.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809405)]
		bool eliminaTestataConsegnaByIdComanda([In][Out] ref int locIdComanda);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027114)]
		[SpecialName]
		bool get_Stampata();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027114)]
		[SpecialName]
		void set_Stampata([In][Out] ref bool p0);

		/// <summary>
		/// The returned Pony is a runtime-callable wrapper, and the COM object behind it stays
		/// alive while the wrapper is reachable.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027113)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.Interface)]
		Pony get_ponyAssociato();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027113)]
		[SpecialName]
		void set_ponyAssociato([In][Out][MarshalAs(UnmanagedType.Interface)] ref Pony p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027112)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_codiceFidelity();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027112)]
		[SpecialName]
		void set_codiceFidelity([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027111)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.Interface)]
		Comanda get_comandaAssociata();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027111)]
		[SpecialName]
		void set_comandaAssociata([In][Out][MarshalAs(UnmanagedType.Interface)] ref Comanda p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027110)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_note();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027110)]
		[SpecialName]
		void set_note([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027109)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_telefonoCliente();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027109)]
		[SpecialName]
		void set_telefonoCliente([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027108)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_telefonoCliente2();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027108)]
		[SpecialName]
		void set_telefonoCliente2([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

		/// <summary>
		/// DateTime values cross as OLE Automation DATE values, a double counting days and day
		/// fractions. The same conversion applies to every DateTime accessor below.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027107)]
		[SpecialName]
		DateTime get_durata();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027107)]
		[SpecialName]
		void set_durata([In][Out] ref DateTime p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027106)]
		[SpecialName]
		DateTime get_oraConsegna();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027106)]
		[SpecialName]
		void set_oraConsegna([In][Out] ref DateTime p0);

		/// <summary>
		/// Only a double is exchanged here; its unit is not fixed by this declaration.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027105)]
		[SpecialName]
		double get_preavvisoPreparazione();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027105)]
		[SpecialName]
		void set_preavvisoPreparazione([In][Out] ref double p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027104)]
		[SpecialName]
		int get_idCliente();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027104)]
		[SpecialName]
		void set_idCliente([In][Out] ref int p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027103)]
		[SpecialName]
		bool get_stampatoConto();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027103)]
		[SpecialName]
		void set_stampatoConto([In][Out] ref bool p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027102)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.Interface)]
		ZonaConsegna get_zonaAssociata();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027102)]
		[SpecialName]
		void set_zonaAssociata([In][Out][MarshalAs(UnmanagedType.Interface)] ref ZonaConsegna p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027101)]
		[SpecialName]
		bool get_consegnata();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027101)]
		[SpecialName]
		void set_consegnata([In][Out] ref bool p0);

		/// <summary>
		/// comandaAssociata_update is passed by ref, so the COM side may replace the caller's
		/// Comanda reference. nonAggiornareComanda defaults to false when omitted.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809406)]
		void updateConsegna([In][Out][MarshalAs(UnmanagedType.Interface)] ref Comanda comandaAssociata_update, [In][Out][Optional][DefaultParameterValue(false)] ref bool nonAggiornareComanda);

		[DispId(1745027100)]
		int idComanda
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027100)]
			get;
		}

		/// <summary>
		/// The result is a BSTR converted to a managed string. ImportConsegna is the member that
		/// accepts a string back.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809407)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string ExportConsegna();

		/// <summary>
		/// Only a setter is declared for this DispId, so the value is write-only through this
		/// interface.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027099)]
		[SpecialName]
		void set_IdDestinatarioConsegna([In][Out] ref int p0);

		/// <summary>
		/// Besides the StatoImportConsegna result, a failing HRESULT surfaces as an exception, with
		/// COMException used for unmapped codes. idConsegnaCreata and the three 16-bit values are
		/// [In][Out], so pass variables and read them after the call.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809408)]
		StatoImportConsegna ImportConsegna([In][Out][MarshalAs(UnmanagedType.BStr)] ref string XMLConsegna, [In][Out] ref int idConsegnaCreata, [In][Out] ref short ref_oraConsegna, [In][Out] ref short ref_minutiConsegna, [In][Out] ref short ref_durataConsegna);

		/// <summary>
		/// All four ids are [In][Out]. The int return value is separate from any value the COM side
		/// writes back into them.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809409)]
		int TrasferisciConsegnaTemporanea([In][Out] ref int idConsegnaTrasferita, [In][Out] ref int idPonyTrasferimento, [In][Out] ref int idMittente, [In][Out] ref int idComandaMittente);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027098)]
		[SpecialName]
		bool get_trasferita();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027098)]
		[SpecialName]
		void set_trasferita([In][Out] ref bool p0);

		/// <summary>
		/// The boolean flag pairs below (IsPagata, isDocumentoEmesso, ricevuta) each have a getter
		/// and setter sharing one DispId. Setting one takes effect only through the COM object, so
		/// nothing here ties it to forceIsDocumentoEmessoByIdComanda.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027097)]
		[SpecialName]
		bool get_IsPagata();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027097)]
		[SpecialName]
		void set_IsPagata([In][Out] ref bool p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027096)]
		[SpecialName]
		bool get_isDocumentoEmesso();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027096)]
		[SpecialName]
		void set_isDocumentoEmesso([In][Out] ref bool p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027095)]
		[SpecialName]
		bool get_ricevuta();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027095)]
		[SpecialName]
		void set_ricevuta([In][Out] ref bool p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027094)]
		[SpecialName]
		DateTime get_oraInvio();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027094)]
		[SpecialName]
		void set_oraInvio([In][Out] ref DateTime p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027093)]
		[SpecialName]
		DateTime get_oraCreaz();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027093)]
		[SpecialName]
		void set_oraCreaz([In][Out] ref DateTime p0);

		/// <summary>
		/// This is read-only, like the other get-only properties, and cannot be assigned from
		/// managed code through this interface.
		/// </summary>
		[DispId(1745027092)]
		string ragioneSocialeCliente_ConsegnaImportata
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027092)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// This is returned as an int, not a bool, so compare it to the specific values the COM
		/// side produces rather than treating it as true or false.
		/// </summary>
		[DispId(1745027091)]
		int esisteClienteConsegna_inAnagrafica
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027091)]
			get;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027090)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_CAPCliente();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027090)]
		[SpecialName]
		void set_CAPCliente([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027089)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_CittaCliente();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027089)]
		[SpecialName]
		void set_CittaCliente([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027088)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_CoordinataCliente();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027088)]
		[SpecialName]
		void set_CoordinataCliente([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027087)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_CivicoCliente();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027087)]
		[SpecialName]
		void set_CivicoCliente([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027086)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_InternoCliente();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027086)]
		[SpecialName]
		void set_InternoCliente([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027085)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_PianoCliente();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027085)]
		[SpecialName]
		void set_PianoCliente([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027084)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_ScalaCliente();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027084)]
		[SpecialName]
		void set_ScalaCliente([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027083)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_ProvinciaCliente();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027083)]
		[SpecialName]
		void set_ProvinciaCliente([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

		/// <summary>
		/// NazioneCliente is get-only, unlike the other address fields around it, which all have
		/// setters.
		/// </summary>
		[DispId(1745027082)]
		string NazioneCliente
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027082)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// kOrigineComanda crosses as its underlying integer, in both directions.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027081)]
		[SpecialName]
		kOrigineComanda get_OrigineComanda();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027081)]
		[SpecialName]
		void set_OrigineComanda([In][Out] ref kOrigineComanda p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027080)]
		[SpecialName]
		bool get_SMSNotifica_IsRichiesto();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027080)]
		[SpecialName]
		void set_SMSNotifica_IsRichiesto([In][Out] ref bool p0);

		/// <summary>
		/// The sent flag and sent time are read-only here, while the other SMSNotifica values have
		/// setters.
		/// </summary>
		[DispId(1745027079)]
		bool SMSNotifica_isInviato
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027079)]
			get;
		}

		[DispId(1745027078)]
		DateTime SMSNotifica_SpeditoIl
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027078)]
			get;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027077)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_SMSNotifica_Testo();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027077)]
		[SpecialName]
		void set_SMSNotifica_Testo([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027076)]
		[SpecialName]
		DateTime get_SMSNotifica_CreatoIl();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027076)]
		[SpecialName]
		void set_SMSNotifica_CreatoIl([In][Out] ref DateTime p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027075)]
		[SpecialName]
		DateTime get_SMSNotifica_RichiestoIl();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027075)]
		[SpecialName]
		void set_SMSNotifica_RichiestoIl([In][Out] ref DateTime p0);

		/// <summary>
		/// The message id is a 32-bit int in both directions.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027074)]
		[SpecialName]
		int get_SMSNotifica_IdMessaggio();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027074)]
		[SpecialName]
		void set_SMSNotifica_IdMessaggio([In][Out] ref int p0);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027073)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_SMSNotifica_NumeroDestinatario();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027073)]
		[SpecialName]
		void set_SMSNotifica_NumeroDestinatario([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

		/// <summary>
		/// Peso is exchanged as a double with no unit fixed by this declaration.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027072)]
		[SpecialName]
		double get_Peso();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027072)]
		[SpecialName]
		void set_Peso([In][Out] ref double p0);

		/// <summary>
		/// The return value is marshaled as a VARIANT. It arrives as a boxed managed value, or as
		/// null for an empty VARIANT, so cast it only after checking its type.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809410)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object forceIsDocumentoEmessoByIdComanda([In][Out] ref int locIdComanda, [In][Out] ref bool value);

		/// <summary>
		/// The id is passed by ref and may be rewritten by the COM side. No result is returned;
		/// failures surface only as exceptions.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809411)]
		void KeepAlive([In][Out] ref int locIdComanda);

		/// <summary>
		/// The enum is passed by ref, so the caller's variable may hold a different value after the
		/// call.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809412)]
		int getOffSetProduzione([In][Out] ref OptionManager.tipoConsegnaAsporto m_tipoConsegna);

		/// <summary>
		/// The result is a COM boolean converted to bool. No arguments are taken, so it works only
		/// on the state already loaded into the COM object.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809417)]
		bool updateOraPreparazioneDaOpzioni();
	}
}
