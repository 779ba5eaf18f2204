namespace RalleTo {
	using System.Data.Linq;
	using System.Data.Linq.Mapping;
	using System.Data;
	using System.Reflection;
	using System.Linq.Expressions;
	using System;

	[global::System.Data.Linq.Mapping.DatabaseAttribute(Name="DD_DUE_SHOP3")]
	public partial class DataClassesCalvaViaDataContext : System.Data.Linq.DataContext
	{
		
		private static System.Data.Linq.Mapping.MappingSource mappingSource = new AttributeMappingSource();
    #region Extensibility Method Definitions
		partial void OnCreated();
    #endregion
    #region Construttori
		public DataClassesCalvaViaDataContext() : 
				base(global::RalleTo.Properties.Settings.Default.DD_DUE_SHOP3ConnectionString, mappingSource)
		{
			OnCreated();
		}
		
		public DataClassesCalvaViaDataContext(string connection) : 
				base(connection, mappingSource)
		{
			OnCreated();
		}
		
		public DataClassesCalvaViaDataContext(System.Data.IDbConnection connection) : 
				base(connection, mappingSource)
		{
			OnCreated();
		}
		
		public DataClassesCalvaViaDataContext(string connection, System.Data.Linq.Mapping.MappingSource mappingSource) : 
				base(connection, mappingSource)
		{
			OnCreated();
		}
		
		public DataClassesCalvaViaDataContext(System.Data.IDbConnection connection, System.Data.Linq.Mapping.MappingSource mappingSource) : 
				base(connection, mappingSource)
		{
			OnCreated();
		}
    #endregion
    #region Tables
		public System.Data.Linq.Table<AssociationKey> AssociationKeys
		{
			get
			{
				return this.GetTable<AssociationKey>();
			}
		}
		
		public System.Data.Linq.Table<tabOrdini_Periodicita> tabOrdini_Periodicita
		{
			get
			{
				return this.GetTable<tabOrdini_Periodicita>();
			}
		}
		
		public System.Data.Linq.Table<tabDettaglioOrdini_Periodicita> tabDettaglioOrdini_Periodicita
		{
			get
			{
				return this.GetTable<tabDettaglioOrdini_Periodicita>();
			}
		}
    #endregion Tables
    #region Stored Procedures
		[global::System.Data.Linq.Mapping.FunctionAttribute(Name="prestashop_interface.delDettaglioOrdineCliente")]
		public int delDettaglioOrdineCliente([global::System.Data.Linq.Mapping.ParameterAttribute(Name="IdRiga", DbType="Int")] System.Nullable<int> idRiga)
		{
			IExecuteResult result = this.ExecuteMethodCall(this, ((MethodInfo)(MethodInfo.GetCurrentMethod())), idRiga);
			return ((int)(result.ReturnValue));
		}
		
		[global::System.Data.Linq.Mapping.FunctionAttribute(Name="prestashop_interface.setTipologiaPagamento")]
		public int setTipologiaPagamento([global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Int")] ref System.Nullable<int> idTipologiaPagamento, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Descrizione", DbType="NVarChar(50)")] string descrizione)
		{
			IExecuteResult result = this.ExecuteMethodCall(this, ((MethodInfo)(MethodInfo.GetCurrentMethod())), idTipologiaPagamento, descrizione);
			idTipologiaPagamento = ((System.Nullable<int>)(result.GetParameterValue(0)));
			return ((int)(result.ReturnValue));
		}
		
		[global::System.Data.Linq.Mapping.FunctionAttribute(Name="prestashop_interface.getCorriere")]
		public ISingleResult<getCorriereResult> getCorriere([global::System.Data.Linq.Mapping.ParameterAttribute(Name="FiltroNome", DbType="NVarChar(100)")] string filtroNome)
		{
			IExecuteResult result = this.ExecuteMethodCall(this, ((MethodInfo)(MethodInfo.GetCurrentMethod())), filtroNome);
			return ((ISingleResult<getCorriereResult>)(result.ReturnValue));
		}
		
		[global::System.Data.Linq.Mapping.FunctionAttribute(Name="prestashop_interface.getTipologiaPagamento")]
		public ISingleResult<getTipologiaPagamentoResult> getTipologiaPagamento([global::System.Data.Linq.Mapping.ParameterAttribute(Name="FiltroDescrizione", DbType="NVarChar(50)")] string filtroDescrizione)
		{
			IExecuteResult result = this.ExecuteMethodCall(this, ((MethodInfo)(MethodInfo.GetCurrentMethod())), filtroDescrizione);
			return ((ISingleResult<getTipologiaPagamentoResult>)(result.ReturnValue));
		}
		
		[global::System.Data.Linq.Mapping.FunctionAttribute(Name="prestashop_interface.setCorriere")]
		public int setCorriere([global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Int")] ref System.Nullable<int> idCorriere, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Nome", DbType="NVarChar(100)")] string nome)
		{
			IExecuteResult result = this.ExecuteMethodCall(this, ((MethodInfo)(MethodInfo.GetCurrentMethod())), idCorriere, nome);
			idCorriere = ((System.Nullable<int>)(result.GetParameterValue(0)));
			return ((int)(result.ReturnValue));
		}
		
		[global::System.Data.Linq.Mapping.FunctionAttribute(Name="prestashop_interface.setIndirizzo")]
		public int setIndirizzo([global::System.Data.Linq.Mapping.ParameterAttribute(Name="IdIndirizzo", DbType="Int")] ref System.Nullable<int> idIndirizzo, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Int")] System.Nullable<int> idCliente, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="RagioneSociale", DbType="NVarChar(50)")] string ragioneSociale, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Indirizzo", DbType="NVarChar(150)")] string indirizzo, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="CAP", DbType="NVarChar(50)")] string cAP, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Citta", DbType="NVarChar(50)")] string citta, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Provincia", DbType="NVarChar(50)")] string provincia, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Stato", DbType="NVarChar(50)")] string stato, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="PartitaIVAoCodiceFiscale", DbType="NVarChar(50)")] string partitaIVAoCodiceFiscale, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Telefono", DbType="NVarChar(50)")] string telefono)
		{
			IExecuteResult result = this.ExecuteMethodCall(this, ((MethodInfo)(MethodInfo.GetCurrentMethod())), idIndirizzo, idCliente, ragioneSociale, indirizzo, cAP, citta, provincia, stato, partitaIVAoCodiceFiscale, telefono);
			idIndirizzo = ((System.Nullable<int>)(result.GetParameterValue(0)));
			return ((int)(result.ReturnValue));
		}
		
		[global::System.Data.Linq.Mapping.FunctionAttribute(Name="prestashop_interface.setDettaglioSpeseTrasportoOrdineCliente")]
		public int setDettaglioSpeseTrasportoOrdineCliente([global::System.Data.Linq.Mapping.ParameterAttribute(Name="IdRiga", DbType="Int")] ref System.Nullable<int> idRiga, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="IdOrdine", DbType="Int")] System.Nullable<int> idOrdine, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Descrizione", DbType="NVarChar(4000)")] string descrizione, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="AliquotaIVA", DbType="Float")] System.Nullable<double> aliquotaIVA, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="PrezzoNettoIVA", DbType="Float")] System.Nullable<double> prezzoNettoIVA, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Prezzo", DbType="Float")] System.Nullable<double> prezzo, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="PrezzoUnitario", DbType="Float")] System.Nullable<double> prezzoUnitario, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="NumeroRiga", DbType="Int")] System.Nullable<int> numeroRiga, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="TotaleNettoSconto", DbType="Float")] System.Nullable<double> totaleNettoSconto, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="AmmontareImponibile", DbType="Float")] System.Nullable<double> ammontareImponibile, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="AmmontareIVA", DbType="Float")] System.Nullable<double> ammontareIVA)
		{
			IExecuteResult result = this.ExecuteMethodCall(this, ((MethodInfo)(MethodInfo.GetCurrentMethod())), idRiga, idOrdine, descrizione, aliquotaIVA, prezzoNettoIVA, prezzo, prezzoUnitario, numeroRiga, totaleNettoSconto, ammontareImponibile, ammontareIVA);
			idRiga = ((System.Nullable<int>)(result.GetParameterValue(0)));
			return ((int)(result.ReturnValue));
		}
		
		[global::System.Data.Linq.Mapping.FunctionAttribute(Name="prestashop_interface.getDettaglioSpeseTrasportoOrdineCliente")]
		public ISingleResult<getDettaglioSpeseTrasportoOrdineClienteResult> getDettaglioSpeseTrasportoOrdineCliente([global::System.Data.Linq.Mapping.ParameterAttribute(Name="IdOrdine", DbType="Int")] System.Nullable<int> idOrdine)
		{
			IExecuteResult result = this.ExecuteMethodCall(this, ((MethodInfo)(MethodInfo.GetCurrentMethod())), idOrdine);
			return ((ISingleResult<getDettaglioSpeseTrasportoOrdineClienteResult>)(result.ReturnValue));
		}
		
		[global::System.Data.Linq.Mapping.FunctionAttribute(Name="prestashop_interface.setDettaglioScontoSulTotaleOrdineCliente")]
		public int setDettaglioScontoSulTotaleOrdineCliente([global::System.Data.Linq.Mapping.ParameterAttribute(Name="IdRiga", DbType="Int")] ref System.Nullable<int> idRiga, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="IdOrdine", DbType="Int")] System.Nullable<int> idOrdine, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Descrizione", DbType="NVarChar(4000)")] string descrizione, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Sconto", DbType="Float")] System.Nullable<double> sconto)
		{
			IExecuteResult result = this.ExecuteMethodCall(this, ((MethodInfo)(MethodInfo.GetCurrentMethod())), idRiga, idOrdine, descrizione, sconto);
			idRiga = ((System.Nullable<int>)(result.GetParameterValue(0)));
			return ((int)(result.ReturnValue));
		}
		
		[global::System.Data.Linq.Mapping.FunctionAttribute(Name="prestashop_interface.setDettaglioOrdineCliente")]
		public int setDettaglioOrdineCliente([global::System.Data.Linq.Mapping.ParameterAttribute(Name="IdRiga", DbType="Int")] ref System.Nullable<int> idRiga, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="IdOrdine", DbType="Int")] System.Nullable<int> idOrdine, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Int")] System.Nullable<int> idArticolo, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Barcode", DbType="NVarChar(30)")] string barcode, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Quantita", DbType="Float")] System.Nullable<double> quantita, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="PrezzoNettoIVA", DbType="Float")] System.Nullable<double> prezzoNettoIVA, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Prezzo", DbType="Float")] System.Nullable<double> prezzo, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="PrezzoUnitario", DbType="Float")] System.Nullable<double> prezzoUnitario, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="NumeroRiga", DbType="Int")] System.Nullable<int> numeroRiga, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="TotaleNettoSconto", DbType="Float")] System.Nullable<double> totaleNettoSconto, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="AmmontareImponibile", DbType="Float")] System.Nullable<double> ammontareImponibile, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="AmmontareIVA", DbType="Float")] System.Nullable<double> ammontareIVA, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="DatiProdotto", DbType="NVarChar(MAX)")] string datiProdotto)
		{
			IExecuteResult result = this.ExecuteMethodCall(this, ((MethodInfo)(MethodInfo.GetCurrentMethod())), idRiga, idOrdine, idArticolo, barcode, quantita, prezzoNettoIVA, prezzo, prezzoUnitario, numeroRiga, totaleNettoSconto, ammontareImponibile, ammontareIVA, datiProdotto);
			idRiga = ((System.Nullable<int>)(result.GetParameterValue(0)));
			return ((int)(result.ReturnValue));
		}
		
		[global::System.Data.Linq.Mapping.FunctionAttribute(Name="prestashop_interface.setTestataOrdineCliente")]
		public int setTestataOrdineCliente([global::System.Data.Linq.Mapping.ParameterAttribute(Name="IdOrdine", DbType="Int")] ref System.Nullable<int> idOrdine, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="IdCliente", DbType="Int")] System.Nullable<int> idCliente, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="IdPagamento", DbType="Int")] System.Nullable<int> idPagamento, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="NumeroOrdine", DbType="Int")] System.Nullable<int> numeroOrdine, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Data", DbType="DateTime")] System.Nullable<System.DateTime> data, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="AmmontareImponibile", DbType="Float")] System.Nullable<double> ammontareImponibile, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="AmmontareIVA", DbType="Float")] System.Nullable<double> ammontareIVA, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Importo", DbType="Float")] System.Nullable<double> importo, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="NomeCorriere", DbType="NVarChar(50)")] string nomeCorriere, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Int")] System.Nullable<int> idIndirizzoDestinazione, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="TassoDiCambio", DbType="Float")] System.Nullable<double> tassoDiCambio, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Int")] System.Nullable<int> idCorriere, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Int")] System.Nullable<int> idIndirizzoFatturazione, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="DataConsegnaRichiesta", DbType="DateTime")] System.Nullable<System.DateTime> dataConsegnaRichiesta, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Note", DbType="NVarChar(3000)")] string note, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Stato", DbType="NVarChar(1)")] string stato)
		{
			IExecuteResult result = this.ExecuteMethodCall(this, ((MethodInfo)(MethodInfo.GetCurrentMethod())), idOrdine, idCliente, idPagamento, numeroOrdine, data, ammontareImponibile, ammontareIVA, importo, nomeCorriere, idIndirizzoDestinazione, tassoDiCambio, idCorriere, idIndirizzoFatturazione, dataConsegnaRichiesta, note, stato);
			idOrdine = ((System.Nullable<int>)(result.GetParameterValue(0)));
			return ((int)(result.ReturnValue));
		}
		
		[global::System.Data.Linq.Mapping.FunctionAttribute(Name="prestashop_interface.setTestataOrdineClientePanifici")]
		public int setTestataOrdineClientePanifici([global::System.Data.Linq.Mapping.ParameterAttribute(Name="IdOrdine", DbType="Int")] ref System.Nullable<int> idOrdine, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="IdCliente", DbType="Int")] System.Nullable<int> idCliente, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="IdPagamento", DbType="Int")] System.Nullable<int> idPagamento, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="NumeroOrdine", DbType="Int")] System.Nullable<int> numeroOrdine, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Data", DbType="DateTime")] System.Nullable<System.DateTime> data, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="AmmontareImponibile", DbType="Float")] System.Nullable<double> ammontareImponibile, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="AmmontareIVA", DbType="Float")] System.Nullable<double> ammontareIVA, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Importo", DbType="Float")] System.Nullable<double> importo, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="NomeCorriere", DbType="NVarChar(50)")] string nomeCorriere, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Int")] System.Nullable<int> idIndirizzoDestinazione, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="TassoDiCambio", DbType="Float")] System.Nullable<double> tassoDiCambio, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Int")] System.Nullable<int> idCorriere, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Int")] System.Nullable<int> idIndirizzoFatturazione, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="DataConsegnaRichiesta", DbType="DateTime")] System.Nullable<System.DateTime> dataConsegnaRichiesta, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Note", DbType="NVarChar(3000)")] string note, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Stato", DbType="NVarChar(1)")] string stato, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="RifDocCliente", DbType="NVarChar(100)")] string RifDocCliente)
		{
			IExecuteResult result = this.ExecuteMethodCall(this, ((MethodInfo)(MethodInfo.GetCurrentMethod())), idOrdine, idCliente, idPagamento, numeroOrdine, data, ammontareImponibile, ammontareIVA, importo, nomeCorriere, idIndirizzoDestinazione, tassoDiCambio, idCorriere, idIndirizzoFatturazione, dataConsegnaRichiesta, note, stato, RifDocCliente);
			idOrdine = ((System.Nullable<int>)(result.GetParameterValue(0)));
			return ((int)(result.ReturnValue));
		}
		
		[global::System.Data.Linq.Mapping.FunctionAttribute(Name="prestashop_interface.setOrdiniPeriodicita")]
		public int setOrdiniPeriodicita([global::System.Data.Linq.Mapping.ParameterAttribute(Name="ID", DbType="BigInt")] ref System.Nullable<long> iD, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="IdTestataOrdine", DbType="Int")] System.Nullable<int> idTestataOrdine, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Bit")] System.Nullable<bool> isFestivo, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Bit")] System.Nullable<bool> isLunedi, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Bit")] System.Nullable<bool> isMartedi, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Bit")] System.Nullable<bool> isMercoledi, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Bit")] System.Nullable<bool> isGiovedi, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Bit")] System.Nullable<bool> isVenerdi, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Bit")] System.Nullable<bool> isSabato, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="UtenteUltimoAccesso", DbType="NVarChar(255)")] string utenteUltimoAccesso, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Int")] System.Nullable<int> idGiroPertinenza, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Int")] System.Nullable<int> idTipoDocumentoStampa, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Int")] System.Nullable<int> idFasciaInfornata, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Bit")] System.Nullable<bool> isDomenica)
		{
			IExecuteResult result = this.ExecuteMethodCall(this, ((MethodInfo)(MethodInfo.GetCurrentMethod())), iD, idTestataOrdine, isFestivo, isLunedi, isMartedi, isMercoledi, isGiovedi, isVenerdi, isSabato, utenteUltimoAccesso, idGiroPertinenza, idTipoDocumentoStampa, idFasciaInfornata, isDomenica);
			iD = ((System.Nullable<long>)(result.GetParameterValue(0)));
			return ((int)(result.ReturnValue));
		}
		
		[global::System.Data.Linq.Mapping.FunctionAttribute(Name="prestashop_interface.setDettaglioOrdiniPeriodicita")]
		public int setDettaglioOrdiniPeriodicita([global::System.Data.Linq.Mapping.ParameterAttribute(Name="ID", DbType="BigInt")] ref System.Nullable<long> iD, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="IdTestataOrdine", DbType="Int")] System.Nullable<int> idTestataOrdine, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Int")] System.Nullable<int> idDettaglioOrdine, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Bit")] System.Nullable<bool> isFestivo, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Bit")] System.Nullable<bool> isLunedi, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Bit")] System.Nullable<bool> isMartedi, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Bit")] System.Nullable<bool> isMercoledi, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Bit")] System.Nullable<bool> isGiovedi, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Bit")] System.Nullable<bool> isVenerdi, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Bit")] System.Nullable<bool> isSabato, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Bit")] System.Nullable<bool> isDomenica, [global::System.Data.Linq.Mapping.ParameterAttribute(DbType="Int")] System.Nullable<int> idFasciaInfornata, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="UtenteUltimoAccesso", DbType="NVarChar(255)")] string utenteUltimoAccesso)
		{
			IExecuteResult result = this.ExecuteMethodCall(this, ((MethodInfo)(MethodInfo.GetCurrentMethod())), iD, idTestataOrdine, idDettaglioOrdine, isFestivo, isLunedi, isMartedi, isMercoledi, isGiovedi, isVenerdi, isSabato, isDomenica, idFasciaInfornata, utenteUltimoAccesso);
			iD = ((System.Nullable<long>)(result.GetParameterValue(0)));
			return ((int)(result.ReturnValue));
		}
		
		[global::System.Data.Linq.Mapping.FunctionAttribute(Name="prestashop_interface.setCliente")]
		public int setCliente([global::System.Data.Linq.Mapping.ParameterAttribute(Name="IdCliente", DbType="Int")] ref System.Nullable<int> idCliente, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="RagioneSociale1", DbType="NVarChar(80)")] string ragioneSociale1, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="RagioneSociale2", DbType="NVarChar(80)")] string ragioneSociale2, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Indirizzo", DbType="NVarChar(150)")] string indirizzo, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="CAP", DbType="NVarChar(50)")] string cAP, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Paese", DbType="NVarChar(50)")] string paese, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Provincia", DbType="NVarChar(4)")] string provincia, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Stato", DbType="NVarChar(50)")] string stato, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="PartitaIVA", DbType="NVarChar(50)")] string partitaIVA, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="CodiceFiscale", DbType="NVarChar(50)")] string codiceFiscale, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Riferimento", DbType="NVarChar(50)")] string riferimento, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Telefono", DbType="NVarChar(50)")] string telefono, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Telefono2", DbType="NVarChar(50)")] string telefono2, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Email", DbType="NVarChar(255)")] string email, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="SitoInternet", DbType="NVarChar(50)")] string sitoInternet, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Note", DbType="NVarChar(3000)")] string note, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="Sesso", DbType="NVarChar(1)")] string sesso, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="DataDiNascita", DbType="DateTime")] System.Nullable<System.DateTime> dataDiNascita, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="BloccaInvioNewsletter", DbType="Bit")] System.Nullable<bool> bloccaInvioNewsletter, [global::System.Data.Linq.Mapping.ParameterAttribute(Name="CodiceCliente", DbType="NVarChar(50)")] string codiceCliente)
		{
			IExecuteResult result = this.ExecuteMethodCall(this, ((MethodInfo)(MethodInfo.GetCurrentMethod())), idCliente, ragioneSociale1, ragioneSociale2, indirizzo, cAP, paese, provincia, stato, partitaIVA, codiceFiscale, riferimento, telefono, telefono2, email, sitoInternet, note, sesso, dataDiNascita, bloccaInvioNewsletter, codiceCliente);
			idCliente = ((System.Nullable<int>)(result.GetParameterValue(0)));
			return ((int)(result.ReturnValue));
		}
    #endregion Stored Procedures
	}
}
#pragma warning restore 1591
