namespace zennoLia
{
 using System;
 using System.Runtime.CompilerServices;
 using System.Runtime.InteropServices;

	// Summary:
	//     The CoClass consegnaAsportoClass is a wrapper class for the interface consegnaAsporto.
	[ComImport]
	[Guid("124B2864-4611-4380-9162-9AEF7B2321BF")]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	[ClassInterface(ClassInterfaceType.None)]
	[ComConversionLoss]
	public partial class consegnaAsportoClass : _consegnaAsporto, consegnaAsporto
	{
		//
		// Summary:
		//     Sets the value of the property Listino. This method sets the property Listino
		//     using an Object.
		//
		// Parameters:
		//   Listino:
		//     Object to set the property Listino to.
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809397)]
		public virtual extern void SetListino([In][Out][MarshalAs(UnmanagedType.Interface)] ref ListinoPietanze Listino);
		//
		// Summary:
		//     Calls the member loadByIdComanda as defined by the interface consegnaAsporto.
		//
		// Parameters:
		//   idComandaToLoad:
		//     idComandaToLoad member parameter of consegnaAsporto.
		[DispId(1610809399)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void loadByIdComanda([In][Out] ref int idComandaToLoad);
		//
		// Summary:
		//     Calls the member load as defined by the interface consegnaAsporto.
		//
		// Parameters:
		//   id:
		//     id member parameter of consegnaAsporto.
		//
		//   refreshAccessConnection:
		//     refreshAccessConnection member parameter of consegnaAsporto.
		[DispId(1610809400)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void load([In][Out] ref int id, [Optional][DefaultParameterValue(false)][In][Out] ref bool refreshAccessConnection);
		//
		// Summary:
		//     Gets or sets the value of the property indirizzoCliente.
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027117)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string get_indirizzoCliente();
		[DispId(1745027117)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void set_indirizzoCliente([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);
		//
		// Summary:
		//     Gets or sets the value of the property tipoConsegna.
		[SpecialName]
		[DispId(1745027116)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern OptionManager.tipoConsegnaAsporto get_tipoConsegna();
		[SpecialName]
		[DispId(1745027116)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void set_tipoConsegna([In][Out] ref OptionManager.tipoConsegnaAsporto p0);
		//
		// Summary:
		//     Calls the member creaNuovaConsegna as defined by the interface consegnaAsporto.
		//
		// Parameters:
		//   oraConsegna:
		//     oraConsegna member parameter of consegnaAsporto.
		//
		//   idCliente:
		//     idCliente member parameter of consegnaAsporto.
		//
		//   durataSfornata:
		//     durataSfornata member parameter of consegnaAsporto.
		//
		// Returns:
		//     A consegnaAsporto interface that represents the returned value of the member
		//     creaNuovaConsegna.
		[DispId(1610809403)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern consegnaAsporto creaNuovaConsegna([In][Out] ref DateTime oraConsegna, [In][Out] ref int idCliente, [In][Out] ref short durataSfornata);
		//
		// Summary:
		//     Calls the member eliminaConsegna as defined by the interface consegnaAsporto.
		//
		// Returns:
		//     A Boolean that represents the returned value of the member eliminaConsegna.
		[DispId(1610809404)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern bool eliminaConsegna();
		//
		// Summary:
		//     Calls the member eliminaTestataConsegnaByIdComanda as defined by the interface
		//     consegnaAsporto.
		//
		// Parameters:
		//   locIdComanda:
		//     locIdComanda member parameter of consegnaAsporto.
		//
		// Returns:
		//     A Boolean that represents the returned value of the member eliminaTestataConsegnaByIdComanda.
		[DispId(1610809405)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern bool eliminaTestataConsegnaByIdComanda([In][Out] ref int locIdComanda);
		//
		// Summary:
		//     Gets or sets the value of the property Stampata.
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027114)]
		public virtual extern bool get_Stampata();
		[DispId(1745027114)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void set_Stampata([In][Out] ref bool p0);
		//
		// Summary:
		//     Gets or sets the value of the property ponyAssociato.
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027113)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern Pony get_ponyAssociato();
		[DispId(1745027113)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern void set_ponyAssociato([In][Out][MarshalAs(UnmanagedType.Interface)] ref Pony p0);
		//
		// Summary:
		//     Gets or sets the value of the property codiceFidelity.
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027112)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string get_codiceFidelity();
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027112)]
		public virtual extern void set_codiceFidelity([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);
		//
		// Summary:
		//     Gets or sets the value of the property comandaAssociata.
		[DispId(1745027111)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern Comanda get_comandaAssociata();
		[DispId(1745027111)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern void set_comandaAssociata([In][Out][MarshalAs(UnmanagedType.Interface)] ref Comanda p0);
		//
		// Summary:
		//     Gets or sets the value of the property note.
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027110)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string get_note();
		[SpecialName]
		[DispId(1745027110)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void set_note([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);
		//
		// Summary:
		//     Gets or sets the value of the property telefonoCliente.
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027109)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string get_telefonoCliente();
		[SpecialName]
		[DispId(1745027109)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void set_telefonoCliente([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);
		//
		// Summary:
		//     Gets or sets the value of the property telefonoCliente2.
		[DispId(1745027108)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string get_telefonoCliente2();
		[DispId(1745027108)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void set_telefonoCliente2([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);
		//
		// Summary:
		//     Gets or sets the value of the property durata.
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027107)]
		public virtual extern DateTime get_durata();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027107)]
		[SpecialName]
		public virtual extern void set_durata([In][Out] ref DateTime p0);
		//
		// Summary:
		//     Gets or sets the value of the property oraConsegna.
		[SpecialName]
		[DispId(1745027106)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern DateTime get_oraConsegna();
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027106)]
		public virtual extern void set_oraConsegna([In][Out] ref DateTime p0);
		//
		// Summary:
		//     Gets or sets the value of the property preavvisoPreparazione.
		[SpecialName]
		[DispId(1745027105)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern double get_preavvisoPreparazione();
		[SpecialName]
		[DispId(1745027105)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void set_preavvisoPreparazione([In][Out] ref double p0);
		//
		// Summary:
		//     Gets or sets the value of the property idCliente.
		[SpecialName]
		[DispId(1745027104)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern int get_idCliente();
		[SpecialName]
		[DispId(1745027104)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void set_idCliente([In][Out] ref int p0);
		//
		// Summary:
		//     Gets or sets the value of the property stampatoConto.
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027103)]
		[SpecialName]
		public virtual extern bool get_stampatoConto();
		[DispId(1745027103)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void set_stampatoConto([In][Out] ref bool p0);
		//
		// Summary:
		//     Gets or sets the value of the property zonaAssociata.
		[SpecialName]
		[DispId(1745027102)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern ZonaConsegna get_zonaAssociata();
		[DispId(1745027102)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void set_zonaAssociata([In][Out][MarshalAs(UnmanagedType.Interface)] ref ZonaConsegna p0);
		//
		// Summary:
		//     Gets or sets the value of the property consegnata.
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027101)]
		[SpecialName]
		public virtual extern bool get_consegnata();
		[SpecialName]
		[DispId(1745027101)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void set_consegnata([In][Out] ref bool p0);
		//
		// Summary:
		//     Calls the member updateConsegna as defined by the interface consegnaAsporto.
		//
		// Parameters:
		//   comandaAssociata_update:
		//     comandaAssociata_update member parameter of consegnaAsporto.
		//
		//   nonAggiornareComanda:
		//     nonAggiornareComanda member parameter of consegnaAsporto.
		[DispId(1610809406)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void updateConsegna([In][Out][MarshalAs(UnmanagedType.Interface)] ref Comanda comandaAssociata_update, [Optional][DefaultParameterValue(false)][In][Out] ref bool nonAggiornareComanda);
		//
		// Summary:
		//     Calls the member ExportConsegna as defined by the interface consegnaAsporto.
		//
		// Returns:
		//     A String that represents the returned value of the member ExportConsegna.
		[DispId(1610809407)]
		[return: MarshalAs(UnmanagedType.BStr)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern string ExportConsegna();
		//
		// Summary:
		//     Calls the member ImportConsegna as defined by the interface consegnaAsporto.
		//
		// Parameters:
		//   XMLConsegna:
		//     XMLConsegna member parameter of consegnaAsporto.
		//
		//   idConsegnaCreata:
		//     idConsegnaCreata member parameter of consegnaAsporto.
		//
		//   ref_oraConsegna:
		//     ref_oraConsegna member parameter of consegnaAsporto.
		//
		//   ref_minutiConsegna:
		//     ref_minutiConsegna member parameter of consegnaAsporto.
		//
		//   ref_durataConsegna:
		//     ref_durataConsegna member parameter of consegnaAsporto.
		//
		// Returns:
		//     A StatoImportConsegna that represents the returned value of
		//     the member ImportConsegna.
		[DispId(1610809408)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern StatoImportConsegna ImportConsegna([In][Out][MarshalAs(UnmanagedType.BStr)] ref string XMLConsegna, [In][Out] ref int idConsegnaCreata, [In][Out] ref short ref_oraConsegna, [In][Out] ref short ref_minutiConsegna, [In][Out] ref short ref_durataConsegna);
		//
		// Summary:
		//     Calls the member TrasferisciConsegnaTemporanea as defined by the interface
		//     consegnaAsporto.
		//
		// Parameters:
		//   idConsegnaTrasferita:
		//     idConsegnaTrasferita member parameter of consegnaAsporto.
		//
		//   idPonyTrasferimento:
		//     idPonyTrasferimento member parameter of consegnaAsporto.
		//
		//   idMittente:
		//     idMittente member parameter of consegnaAsporto.
		//
		//   idComandaMittente:
		//     idComandaMittente member parameter of consegnaAsporto.
		//
		// Returns:
		//     A Integer that represents the returned value of the member TrasferisciConsegnaTemporanea.
		[DispId(1610809409)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern int TrasferisciConsegnaTemporanea([In][Out] ref int idConsegnaTrasferita, [In][Out] ref int idPonyTrasferimento, [In][Out] ref int idMittente, [In][Out] ref int idComandaMittente);
		//
		// Summary:
		//     Gets or sets the value of the property trasferita.
		[DispId(1745027098)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern bool get_trasferita();
		[DispId(1745027098)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern void set_trasferita([In][Out] ref bool p0);
		//
		// Summary:
		//     Gets or sets the value of the property IsPagata.
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027097)]
		[SpecialName]
		public virtual extern bool get_IsPagata();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027097)]
		[SpecialName]
		public virtual extern void set_IsPagata([In][Out] ref bool p0);
		//
		// Summary:
		//     Gets or sets the value of the property isDocumentoEmesso.
		[SpecialName]
		[DispId(1745027096)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern bool get_isDocumentoEmesso();
		[SpecialName]
		[DispId(1745027096)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void set_isDocumentoEmesso([In][Out] ref bool p0);
		//
		// Summary:
		//     Gets or sets the value of the property ricevuta.
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027095)]
		[SpecialName]
		public virtual extern bool get_ricevuta();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027095)]
		[SpecialName]
		public virtual extern void set_ricevuta([In][Out] ref bool p0);
		//
		// Summary:
		//     Gets or sets the value of the property oraInvio.
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027094)]
		[SpecialName]
		public virtual extern DateTime get_oraInvio();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027094)]
		[SpecialName]
		public virtual extern void set_oraInvio([In][Out] ref DateTime p0);
		//
		// Summary:
		//     Gets or sets the value of the property oraCreaz.
		[DispId(1745027093)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern DateTime get_oraCreaz();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027093)]
		public virtual extern void set_oraCreaz([In][Out] ref DateTime p0);
		//
		// Summary:
		//     Gets or sets the value of the property CAPCliente.
		[SpecialName]
		[DispId(1745027090)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string get_CAPCliente();
		[DispId(1745027090)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern void set_CAPCliente([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);
		//
		// Summary:
		//     Gets or sets the value of the property CittaCliente.
		[DispId(1745027089)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		[SpecialName]
		public virtual extern string get_CittaCliente();
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027089)]
		public virtual extern void set_CittaCliente([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);
		//
		// Summary:
		//     Gets or sets the value of the property CoordinataCliente.
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027088)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string get_CoordinataCliente();
		[DispId(1745027088)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void set_CoordinataCliente([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);
		//
		// Summary:
		//     Gets or sets the value of the property CivicoCliente.
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027087)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string get_CivicoCliente();
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027087)]
		public virtual extern void set_CivicoCliente([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);
		//
		// Summary:
		//     Gets or sets the value of the property InternoCliente.
		[DispId(1745027086)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		[SpecialName]
		public virtual extern string get_InternoCliente();
		[DispId(1745027086)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void set_InternoCliente([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);
		//
		// Summary:
		//     Gets or sets the value of the property PianoCliente.
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027085)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string get_PianoCliente();
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027085)]
		public virtual extern void set_PianoCliente([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);
		//
		// Summary:
		//     Gets or sets the value of the property ScalaCliente.
		[DispId(1745027084)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string get_ScalaCliente();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027084)]
		[SpecialName]
		public virtual extern void set_ScalaCliente([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);
		//
		// Summary:
		//     Gets or sets the value of the property ProvinciaCliente.
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027083)]
		[return: MarshalAs(UnmanagedType.BStr)]
		[SpecialName]
		public virtual extern string get_ProvinciaCliente();
		[DispId(1745027083)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern void set_ProvinciaCliente([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);
		//
		// Summary:
		//     Gets or sets the value of the property OrigineComanda.
		[DispId(1745027081)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern kOrigineComanda get_OrigineComanda();
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027081)]
		public virtual extern void set_OrigineComanda([In][Out] ref kOrigineComanda p0);
		//
		// Summary:
		//     Gets or sets the value of the property SMSNotifica_IsRichiesto.
		[SpecialName]
		[DispId(1745027080)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern bool get_SMSNotifica_IsRichiesto();
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027080)]
		public virtual extern void set_SMSNotifica_IsRichiesto([In][Out] ref bool p0);
		//
		// Summary:
		//     Gets or sets the value of the property SMSNotifica_Testo.
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027077)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string get_SMSNotifica_Testo();
		[DispId(1745027077)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern void set_SMSNotifica_Testo([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);
		//
		// Summary:
		//     Gets or sets the value of the property SMSNotifica_CreatoIl.
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027076)]
		[SpecialName]
		public virtual extern DateTime get_SMSNotifica_CreatoIl();
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027076)]
		public virtual extern void set_SMSNotifica_CreatoIl([In][Out] ref DateTime p0);
		//
		// Summary:
		//     Gets or sets the value of the property SMSNotifica_RichiestoIl.
		[DispId(1745027075)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern DateTime get_SMSNotifica_RichiestoIl();
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027075)]
		public virtual extern void set_SMSNotifica_RichiestoIl([In][Out] ref DateTime p0);
		//
		// Summary:
		//     Gets or sets the value of the property SMSNotifica_IdMessaggio.
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027074)]
		[SpecialName]
		public virtual extern int get_SMSNotifica_IdMessaggio();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027074)]
		[SpecialName]
		public virtual extern void set_SMSNotifica_IdMessaggio([In][Out] ref int p0);
		//
		// Summary:
		//     Gets or sets the value of the property SMSNotifica_NumeroDestinatario.
		[DispId(1745027073)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string get_SMSNotifica_NumeroDestinatario();
		[DispId(1745027073)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void set_SMSNotifica_NumeroDestinatario([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);
		//
		// Summary:
		//     Gets or sets the value of the property Peso.
		[DispId(1745027072)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern double get_Peso();
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027072)]
		[SpecialName]
		public virtual extern void set_Peso([In][Out] ref double p0);
		//
		// Summary:
		//     Calls the member forceIsDocumentoEmessoByIdComanda as defined by the interface
		//     consegnaAsporto.
		//
		// Parameters:
		//   locIdComanda:
		//     locIdComanda member parameter of consegnaAsporto.
		//
		//   value:
		//     value member parameter of consegnaAsporto.
		//
		// Returns:
		//     A Variant that represents the returned value of the member forceIsDocumentoEmessoByIdComanda.
		[DispId(1610809410)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		public virtual extern object forceIsDocumentoEmessoByIdComanda([In][Out] ref int locIdComanda, [In][Out] ref bool value);
		//
		// Summary:
		//     Calls the member KeepAlive as defined by the interface consegnaAsporto.
		//
		// Parameters:
		//   locIdComanda:
		//     locIdComanda member parameter of consegnaAsporto.
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809411)]
		public virtual extern void KeepAlive([In][Out] ref int locIdComanda);
		//
		// Summary:
		//     Calls the member getOffSetProduzione as defined by the interface consegnaAsporto.
		//
		// Parameters:
		//   m_tipoConsegna:
		//     m_tipoConsegna member parameter of consegnaAsporto.
		//
		// Returns:
		//     A Integer that represents the returned value of the member getOffSetProduzione.
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809412)]
		public virtual extern int getOffSetProduzione([In][Out] ref OptionManager.tipoConsegnaAsporto m_tipoConsegna);
		//
		// Summary:
		//     Calls the member updateOraPreparazioneDaOpzioni as defined by the interface consegnaAsporto.
		//
		// Returns:
		//     A Boolean that represents the returned value of the member updateOraPreparazioneDaOpzioni.
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809417)]
		public virtual extern bool updateOraPreparazioneDaOpzioni();
	}
}
