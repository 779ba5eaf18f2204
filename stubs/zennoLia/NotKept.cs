// Stands in for the back office's COM server (zennoLia): the members of each class's interfaces that the
// table-service app does not call. Each refuses the call, as the stand-in keeps no data for it.
namespace zennoLia
{
    using System;

    public partial class PizzeriaClass
    {
        void global::zennoLia._Pizzeria.stampaComandeInSospeso(ref global::zennoLia.ListinoPietanze Listino) { throw BackOffice.NotKept("stampaComandeInSospeso"); }
        void global::zennoLia._Pizzeria.refresh() { throw BackOffice.NotKept("refresh"); }
        string global::zennoLia._Pizzeria.Versione() { throw BackOffice.NotKept("Versione"); }
        int global::zennoLia._Pizzeria.getNumeroMassimoTavoli() { throw BackOffice.NotKept("getNumeroMassimoTavoli"); }
        void global::zennoLia._Pizzeria.output_comandeInSospeso(ref string nomeStampante, ref global::PrinterDriverV10.tipoPrt tipoStampante) { throw BackOffice.NotKept("output_comandeInSospeso"); }
        void global::zennoLia._Pizzeria.RipristinaNomiTavoli() { throw BackOffice.NotKept("RipristinaNomiTavoli"); }
        void global::zennoLia._Pizzeria.NotificaAggiornamentoStatoTavoli() { throw BackOffice.NotKept("NotificaAggiornamentoStatoTavoli"); }
        bool global::zennoLia._Pizzeria.EsportaComandeInSospesoSuCSV(ref global::zennoLia.ListinoPietanze Listino, ref string returnStrErrors, string pathExport) { throw BackOffice.NotKept("EsportaComandeInSospesoSuCSV"); }
        bool global::zennoLia._Pizzeria.CheckIfExists_Preorders(ref string return_stringOf_ElencoComande, ref int return_NrOf_Comande, ref int filterBy_idSala) { throw BackOffice.NotKept("CheckIfExists_Preorders"); }
        string global::zennoLia._Pizzeria.GetDatoFromDb(ref string locNomeCampoGetValue, ref string locNomeTabella, ref string locCondizioneWhere) { throw BackOffice.NotKept("GetDatoFromDb"); }
        object global::zennoLia._Pizzeria.SegnalazioneModificaCameriere(ref global::zennoLia.k_ModificheCliente Modifica, ref short idUtente, ref global::zennoLia.Comanda ComandaRif, ref global::zennoLia.RigaComanda RigaRif) { throw BackOffice.NotKept("SegnalazioneModificaCameriere"); }
        object global::zennoLia._Pizzeria.SegnalazioneModificaCameriereExtended(ref global::zennoLia.k_ModificheCliente Modifica, ref short idUtente, ref global::zennoLia.Comanda ComandaRif, ref global::zennoLia.RigaComanda RigaRif, ref double Prezzo_Premodifica) { throw BackOffice.NotKept("SegnalazioneModificaCameriereExtended"); }
        global::VBA.Collection global::zennoLia._Pizzeria.getListOf_ComandeAperte(ref global::zennoLia.ListinoPietanze Listino) { throw BackOffice.NotKept("getListOf_ComandeAperte"); }
    }

    public partial class SalaClass
    {
        double global::zennoLia.Sala.percentualeServizio { get { throw BackOffice.NotKept("percentualeServizio"); } set { throw BackOffice.NotKept("percentualeServizio"); } }
        int global::zennoLia.Sala.idMagazzino { get { throw BackOffice.NotKept("idMagazzino"); } set { throw BackOffice.NotKept("idMagazzino"); } }
        string global::zennoLia.Sala.pathImmagineSfondo { get { throw BackOffice.NotKept("pathImmagineSfondo"); } set { throw BackOffice.NotKept("pathImmagineSfondo"); } }
        bool global::zennoLia.Sala.inserimentoCoperti { get { throw BackOffice.NotKept("inserimentoCoperti"); } set { throw BackOffice.NotKept("inserimentoCoperti"); } }
        void global::zennoLia._Sala.set_id(ref int p0) { throw BackOffice.NotKept("set_id"); }
        int global::zennoLia._Sala.get_id() { throw BackOffice.NotKept("get_id"); }
        object global::zennoLia._Sala.loadEx(ref int id, ref string LDdescrizione, ref int LDListino, ref bool LDInserimentoCoperti, ref double LDPercentualeServizio) { throw BackOffice.NotKept("loadEx"); }
        bool global::zennoLia._Sala.loadLight(ref int id) { throw BackOffice.NotKept("loadLight"); }
        string global::zennoLia._Sala.get_descrizione() { throw BackOffice.NotKept("get_descrizione"); }
        void global::zennoLia._Sala.set_descrizione(ref string p0) { throw BackOffice.NotKept("set_descrizione"); }
        double global::zennoLia._Sala.get_percentualeServizio() { throw BackOffice.NotKept("get_percentualeServizio"); }
        void global::zennoLia._Sala.set_percentualeServizio(ref double p0) { throw BackOffice.NotKept("set_percentualeServizio"); }
        int global::zennoLia._Sala.get_idMagazzino() { throw BackOffice.NotKept("get_idMagazzino"); }
        void global::zennoLia._Sala.set_idMagazzino(ref int p0) { throw BackOffice.NotKept("set_idMagazzino"); }
        bool global::zennoLia._Sala.eliminaSala() { throw BackOffice.NotKept("eliminaSala"); }
        int global::zennoLia._Sala.creaSala() { throw BackOffice.NotKept("creaSala"); }
        void global::zennoLia._Sala.refreshStatoSala_ForcePrenot(ref bool refreshStatoTavolo) { throw BackOffice.NotKept("refreshStatoSala_ForcePrenot"); }
        void global::zennoLia._Sala.refreshStatoSalaTavoliSpecificati(ref global::System.Array idTavoliDaAggiornare) { throw BackOffice.NotKept("refreshStatoSalaTavoliSpecificati"); }
        void global::zennoLia._Sala.set_pathImmagineSfondo(ref string p0) { throw BackOffice.NotKept("set_pathImmagineSfondo"); }
        string global::zennoLia._Sala.get_pathImmagineSfondo() { throw BackOffice.NotKept("get_pathImmagineSfondo"); }
        bool global::zennoLia._Sala.allineaTavoli(ref int dX, ref int dY, ref int maxX, ref int maxY) { throw BackOffice.NotKept("allineaTavoli"); }
        bool global::zennoLia._Sala.get_inserimentoCoperti() { throw BackOffice.NotKept("get_inserimentoCoperti"); }
        void global::zennoLia._Sala.set_inserimentoCoperti(ref bool p0) { throw BackOffice.NotKept("set_inserimentoCoperti"); }
    }

    public partial class TavoloClass
    {
        bool global::zennoLia.Tavolo.HasPrenotazione { get { throw BackOffice.NotKept("HasPrenotazione"); } set { throw BackOffice.NotKept("HasPrenotazione"); } }
        bool global::zennoLia.Tavolo.IsTavoloBanco { get { throw BackOffice.NotKept("IsTavoloBanco"); } set { throw BackOffice.NotKept("IsTavoloBanco"); } }
        bool global::zennoLia.Tavolo.ConsegnatoCaffeAlTavolo { get { throw BackOffice.NotKept("ConsegnatoCaffeAlTavolo"); } set { throw BackOffice.NotKept("ConsegnatoCaffeAlTavolo"); } }
        int global::zennoLia.Tavolo.idListinoAttivo { get { throw BackOffice.NotKept("idListinoAttivo"); } set { throw BackOffice.NotKept("idListinoAttivo"); } }
        int global::zennoLia.Tavolo.left { get { throw BackOffice.NotKept("left"); } set { throw BackOffice.NotKept("left"); } }
        int global::zennoLia.Tavolo.top { get { throw BackOffice.NotKept("top"); } set { throw BackOffice.NotKept("top"); } }
        int global::zennoLia.Tavolo.altezza { get { throw BackOffice.NotKept("altezza"); } set { throw BackOffice.NotKept("altezza"); } }
        int global::zennoLia.Tavolo.larghezza { get { throw BackOffice.NotKept("larghezza"); } set { throw BackOffice.NotKept("larghezza"); } }
        global::zennoLia.formaTavolo global::zennoLia.Tavolo.forma { get { throw BackOffice.NotKept("forma"); } set { throw BackOffice.NotKept("forma"); } }
        int global::zennoLia.Tavolo.idUtente { get { throw BackOffice.NotKept("idUtente"); } set { throw BackOffice.NotKept("idUtente"); } }
        double global::zennoLia.Tavolo.aliquotaIva { get { throw BackOffice.NotKept("aliquotaIva"); } set { throw BackOffice.NotKept("aliquotaIva"); } }
        global::Utilities2bit.kTipoTurno global::zennoLia.Tavolo.UltimoTurnoStampato { get { throw BackOffice.NotKept("UltimoTurnoStampato"); } set { throw BackOffice.NotKept("UltimoTurnoStampato"); } }
        bool global::zennoLia.Tavolo.portatoConto { get { throw BackOffice.NotKept("portatoConto"); } set { throw BackOffice.NotKept("portatoConto"); } }
        bool global::zennoLia.Tavolo.PortatoPreconto { get { throw BackOffice.NotKept("PortatoPreconto"); } set { throw BackOffice.NotKept("PortatoPreconto"); } }
        bool global::zennoLia.Tavolo.hasContoInAttesa { get { throw BackOffice.NotKept("hasContoInAttesa"); } set { throw BackOffice.NotKept("hasContoInAttesa"); } }
        bool global::zennoLia.Tavolo.HasSoloCoperti { get { throw BackOffice.NotKept("HasSoloCoperti"); } set { throw BackOffice.NotKept("HasSoloCoperti"); } }
        bool global::zennoLia.Tavolo.inserimentoCoperti { get { throw BackOffice.NotKept("inserimentoCoperti"); } set { throw BackOffice.NotKept("inserimentoCoperti"); } }
        int global::zennoLia.Tavolo.idCameriereAssociato { get { throw BackOffice.NotKept("idCameriereAssociato"); } set { throw BackOffice.NotKept("idCameriereAssociato"); } }
        double global::zennoLia.Tavolo.ImportoSpesaMinima { get { throw BackOffice.NotKept("ImportoSpesaMinima"); } set { throw BackOffice.NotKept("ImportoSpesaMinima"); } }
        double global::zennoLia.Tavolo.ImportoPagamenti { get { throw BackOffice.NotKept("ImportoPagamenti"); } set { throw BackOffice.NotKept("ImportoPagamenti"); } }
        double global::zennoLia.Tavolo.ImportoComandaAssociata { get { throw BackOffice.NotKept("ImportoComandaAssociata"); } set { throw BackOffice.NotKept("ImportoComandaAssociata"); } }
        void global::zennoLia._Tavolo.separaTavolo() { throw BackOffice.NotKept("separaTavolo"); }
        bool global::zennoLia._Tavolo.get_StatoPreOrdine() { throw BackOffice.NotKept("get_StatoPreOrdine"); }
        void global::zennoLia._Tavolo.set_StatoPreOrdine(ref bool p0) { throw BackOffice.NotKept("set_StatoPreOrdine"); }
        bool global::zennoLia._Tavolo.get_HasPrenotazione() { throw BackOffice.NotKept("get_HasPrenotazione"); }
        void global::zennoLia._Tavolo.set_HasPrenotazione(ref bool p0) { throw BackOffice.NotKept("set_HasPrenotazione"); }
        bool global::zennoLia._Tavolo.get_IsTavoloBanco() { throw BackOffice.NotKept("get_IsTavoloBanco"); }
        void global::zennoLia._Tavolo.set_IsTavoloBanco(ref bool p0) { throw BackOffice.NotKept("set_IsTavoloBanco"); }
        bool global::zennoLia._Tavolo.get_ConsegnatoCaffeAlTavolo() { throw BackOffice.NotKept("get_ConsegnatoCaffeAlTavolo"); }
        void global::zennoLia._Tavolo.set_ConsegnatoCaffeAlTavolo(ref bool p0) { throw BackOffice.NotKept("set_ConsegnatoCaffeAlTavolo"); }
        void global::zennoLia._Tavolo.unisciATavolo(ref int idTavoloDaUnire) { throw BackOffice.NotKept("unisciATavolo"); }
        int global::zennoLia._Tavolo.get_idListinoAttivo() { throw BackOffice.NotKept("get_idListinoAttivo"); }
        void global::zennoLia._Tavolo.set_idListinoAttivo(ref int p0) { throw BackOffice.NotKept("set_idListinoAttivo"); }
        void global::zennoLia._Tavolo.set_statoTavolo(ref global::zennoLia.statiTavolo p0) { throw BackOffice.NotKept("set_statoTavolo"); }
        global::zennoLia.statiTavolo global::zennoLia._Tavolo.get_statoTavolo() { throw BackOffice.NotKept("get_statoTavolo"); }
        bool global::zennoLia._Tavolo.get_SottoTavoli_Attivi() { throw BackOffice.NotKept("get_SottoTavoli_Attivi"); }
        void global::zennoLia._Tavolo.set_SottoTavoli_Attivi(ref bool p0) { throw BackOffice.NotKept("set_SottoTavoli_Attivi"); }
        bool global::zennoLia._Tavolo.loadEx(ref int id, ref string LDdescrizione, ref int LDIdSala, ref global::zennoLia.statiTavolo LDStato, ref int LDMaxCoperti, ref bool LDOnWorking, ref int LDIdUtente, ref int LDX, ref int LDY, ref bool LDUnitoAdAltro, ref int LDPostiOccupati, ref bool LDHasContoInAttesa, ref int LDIdListino, ref bool LDPortatoConto, ref int LDAltezza, ref int LDLarghezza, ref global::zennoLia.formaTavolo LDFormaTavolo, ref string LDStrTavoliUniti, ref global::System.DateTime LDTempoApertura, ref bool LDInserimentoCoperti, ref int LDidCameriere, ref bool LDHasSottoTavoli, ref bool LDSottoTavoliAttivi, ref int LDidTavoloMaster, ref double LDImportoSpesaMinima, ref double LDImportoComandaAssociata, ref double LDImportoPagamenti, ref bool LDHasSoloCoperti) { throw BackOffice.NotKept("loadEx"); }
        void global::zennoLia._Tavolo.refreshNumeroPostiOccupati(ref int ref_postiOccupati) { throw BackOffice.NotKept("refreshNumeroPostiOccupati"); }
        void global::zennoLia._Tavolo.set_left(ref int p0) { throw BackOffice.NotKept("set_left"); }
        int global::zennoLia._Tavolo.get_left() { throw BackOffice.NotKept("get_left"); }
        void global::zennoLia._Tavolo.set_top(ref int p0) { throw BackOffice.NotKept("set_top"); }
        int global::zennoLia._Tavolo.get_top() { throw BackOffice.NotKept("get_top"); }
        int global::zennoLia._Tavolo.get_altezza() { throw BackOffice.NotKept("get_altezza"); }
        int global::zennoLia._Tavolo.get_larghezza() { throw BackOffice.NotKept("get_larghezza"); }
        global::zennoLia.formaTavolo global::zennoLia._Tavolo.get_forma() { throw BackOffice.NotKept("get_forma"); }
        void global::zennoLia._Tavolo.set_altezza(ref int p0) { throw BackOffice.NotKept("set_altezza"); }
        void global::zennoLia._Tavolo.set_larghezza(ref int p0) { throw BackOffice.NotKept("set_larghezza"); }
        void global::zennoLia._Tavolo.set_forma(ref global::zennoLia.formaTavolo p0) { throw BackOffice.NotKept("set_forma"); }
        int global::zennoLia._Tavolo.get_idUtente() { throw BackOffice.NotKept("get_idUtente"); }
        void global::zennoLia._Tavolo.set_idUtente(ref int p0) { throw BackOffice.NotKept("set_idUtente"); }
        bool global::zennoLia._Tavolo.get_bloccato() { throw BackOffice.NotKept("get_bloccato"); }
        void global::zennoLia._Tavolo.set_bloccato(ref bool p0) { throw BackOffice.NotKept("set_bloccato"); }
        double global::zennoLia._Tavolo.get_aliquotaIva() { throw BackOffice.NotKept("get_aliquotaIva"); }
        void global::zennoLia._Tavolo.set_aliquotaIva(ref double p0) { throw BackOffice.NotKept("set_aliquotaIva"); }
        global::Utilities2bit.kTipoTurno global::zennoLia._Tavolo.get_UltimoTurnoStampato() { throw BackOffice.NotKept("get_UltimoTurnoStampato"); }
        void global::zennoLia._Tavolo.set_UltimoTurnoStampato(ref global::Utilities2bit.kTipoTurno p0) { throw BackOffice.NotKept("set_UltimoTurnoStampato"); }
        global::Utilities2bit.kGestioneMarcia global::zennoLia._Tavolo.getTurnoIsStampato(ref global::Utilities2bit.kTipoTurno value) { throw BackOffice.NotKept("getTurnoIsStampato"); }
        short global::zennoLia._Tavolo.get_IndiceUltimoTurnoStampato() { throw BackOffice.NotKept("get_IndiceUltimoTurnoStampato"); }
        void global::zennoLia._Tavolo.set_IndiceUltimoTurnoStampato(ref short p0) { throw BackOffice.NotKept("set_IndiceUltimoTurnoStampato"); }
        void global::zennoLia._Tavolo.setTurnoIsStampato(ref global::Utilities2bit.kTipoTurno idTurno, ref global::Utilities2bit.kGestioneMarcia Valore) { throw BackOffice.NotKept("setTurnoIsStampato"); }
        int global::zennoLia._Tavolo.get_id() { throw BackOffice.NotKept("get_id"); }
        void global::zennoLia._Tavolo.set_id(ref int p0) { throw BackOffice.NotKept("set_id"); }
        bool global::zennoLia._Tavolo.eliminaTavolo() { throw BackOffice.NotKept("eliminaTavolo"); }
        int global::zennoLia._Tavolo.creaTavolo() { throw BackOffice.NotKept("creaTavolo"); }
        void global::zennoLia._Tavolo.set_idSala(ref int p0) { throw BackOffice.NotKept("set_idSala"); }
        int global::zennoLia._Tavolo.get_idSala() { throw BackOffice.NotKept("get_idSala"); }
        void global::zennoLia._Tavolo.set_descrizione(ref string p0) { throw BackOffice.NotKept("set_descrizione"); }
        string global::zennoLia._Tavolo.get_descrizione() { throw BackOffice.NotKept("get_descrizione"); }
        void global::zennoLia._Tavolo.set_numeroCoperti(ref int p0) { throw BackOffice.NotKept("set_numeroCoperti"); }
        int global::zennoLia._Tavolo.get_numeroCoperti() { throw BackOffice.NotKept("get_numeroCoperti"); }
        void global::zennoLia._Tavolo.set_portatoConto(ref bool p0) { throw BackOffice.NotKept("set_portatoConto"); }
        bool global::zennoLia._Tavolo.get_portatoConto() { throw BackOffice.NotKept("get_portatoConto"); }
        void global::zennoLia._Tavolo.set_PortatoPreconto(ref bool p0) { throw BackOffice.NotKept("set_PortatoPreconto"); }
        bool global::zennoLia._Tavolo.get_PortatoPreconto() { throw BackOffice.NotKept("get_PortatoPreconto"); }
        void global::zennoLia._Tavolo.set_hasContoInAttesa(ref bool p0) { throw BackOffice.NotKept("set_hasContoInAttesa"); }
        bool global::zennoLia._Tavolo.get_hasContoInAttesa() { throw BackOffice.NotKept("get_hasContoInAttesa"); }
        void global::zennoLia._Tavolo.set_HasSoloCoperti(ref bool p0) { throw BackOffice.NotKept("set_HasSoloCoperti"); }
        bool global::zennoLia._Tavolo.get_HasSoloCoperti() { throw BackOffice.NotKept("get_HasSoloCoperti"); }
        bool global::zennoLia._Tavolo.accodaContoDaIncassare(ref global::PrinterDriverV10.TipoDoc TipoDocumento, ref double importoConto, ref string numeroDoc, ref string dataDoc, ref int idUtenteCreazioneConto) { throw BackOffice.NotKept("accodaContoDaIncassare"); }
        bool global::zennoLia._Tavolo.hasContiDaIncassare() { throw BackOffice.NotKept("hasContiDaIncassare"); }
        global::ADODB.Recordset global::zennoLia._Tavolo.getContiDaIncassare() { throw BackOffice.NotKept("getContiDaIncassare"); }
        void global::zennoLia._Tavolo.confermaIncassoConto(ref int idRiga, ref bool tutti) { throw BackOffice.NotKept("confermaIncassoConto"); }
        bool global::zennoLia._Tavolo.get_inserimentoCoperti() { throw BackOffice.NotKept("get_inserimentoCoperti"); }
        void global::zennoLia._Tavolo.set_inserimentoCoperti(ref bool p0) { throw BackOffice.NotKept("set_inserimentoCoperti"); }
        int global::zennoLia._Tavolo.get_idCameriereAssociato() { throw BackOffice.NotKept("get_idCameriereAssociato"); }
        void global::zennoLia._Tavolo.set_idCameriereAssociato(ref int p0) { throw BackOffice.NotKept("set_idCameriereAssociato"); }
        double global::zennoLia._Tavolo.get_ImportoSpesaMinima() { throw BackOffice.NotKept("get_ImportoSpesaMinima"); }
        double global::zennoLia._Tavolo.get_ImportoPagamenti() { throw BackOffice.NotKept("get_ImportoPagamenti"); }
        void global::zennoLia._Tavolo.set_ImportoPagamenti(ref double p0) { throw BackOffice.NotKept("set_ImportoPagamenti"); }
        void global::zennoLia._Tavolo.set_ImportoSpesaMinima(ref double p0) { throw BackOffice.NotKept("set_ImportoSpesaMinima"); }
        double global::zennoLia._Tavolo.get_ImportoComandaAssociata() { throw BackOffice.NotKept("get_ImportoComandaAssociata"); }
        void global::zennoLia._Tavolo.set_ImportoComandaAssociata(ref double p0) { throw BackOffice.NotKept("set_ImportoComandaAssociata"); }
    }

    public partial class ComandaClass
    {
        global::zennoLia.LinguaListino global::zennoLia.Comanda.LinguaComanda { get { throw BackOffice.NotKept("LinguaComanda"); } set { throw BackOffice.NotKept("LinguaComanda"); } }
        global::OptionManager.tipoConsegnaAsporto global::zennoLia.Comanda.tipoConsegna_ComandaAsporto { get { throw BackOffice.NotKept("tipoConsegna_ComandaAsporto"); } set { throw BackOffice.NotKept("tipoConsegna_ComandaAsporto"); } }
        int global::zennoLia.Comanda.idTesseraFidelity { get { throw BackOffice.NotKept("idTesseraFidelity"); } set { throw BackOffice.NotKept("idTesseraFidelity"); } }
        int global::zennoLia.Comanda.idAcconto { get { throw BackOffice.NotKept("idAcconto"); } set { throw BackOffice.NotKept("idAcconto"); } }
        string global::zennoLia.Comanda.oraConsegnaAsporto { get { throw BackOffice.NotKept("oraConsegnaAsporto"); } set { throw BackOffice.NotKept("oraConsegnaAsporto"); } }
        string global::zennoLia.Comanda.noteAsporto { get { throw BackOffice.NotKept("noteAsporto"); } set { throw BackOffice.NotKept("noteAsporto"); } }
        global::zennoLia.LinguaListino global::zennoLia._Comanda.get_LinguaComanda() { throw BackOffice.NotKept("get_LinguaComanda"); }
        void global::zennoLia._Comanda.set_LinguaComanda(ref global::zennoLia.LinguaListino p0) { throw BackOffice.NotKept("set_LinguaComanda"); }
        global::OptionManager.tipoConsegnaAsporto global::zennoLia._Comanda.get_tipoConsegna_ComandaAsporto() { throw BackOffice.NotKept("get_tipoConsegna_ComandaAsporto"); }
        void global::zennoLia._Comanda.set_tipoConsegna_ComandaAsporto(ref global::OptionManager.tipoConsegnaAsporto p0) { throw BackOffice.NotKept("set_tipoConsegna_ComandaAsporto"); }
        int global::zennoLia._Comanda.get_id() { throw BackOffice.NotKept("get_id"); }
        void global::zennoLia._Comanda.set_id(ref int p0) { throw BackOffice.NotKept("set_id"); }
        void global::zennoLia._Comanda.set_numeroComanda(ref int p0) { throw BackOffice.NotKept("set_numeroComanda"); }
        int global::zennoLia._Comanda.get_idTesseraFidelity() { throw BackOffice.NotKept("get_idTesseraFidelity"); }
        void global::zennoLia._Comanda.set_idTesseraFidelity(ref int p0) { throw BackOffice.NotKept("set_idTesseraFidelity"); }
        int global::zennoLia._Comanda.get_idAcconto() { throw BackOffice.NotKept("get_idAcconto"); }
        void global::zennoLia._Comanda.set_idAcconto(ref int p0) { throw BackOffice.NotKept("set_idAcconto"); }
        int global::zennoLia._Comanda.get_numeroComanda() { throw BackOffice.NotKept("get_numeroComanda"); }
        void global::zennoLia._Comanda.loadExFromBackup(ref int id, ref bool aggiornaStato, ref global::zennoLia.ordinamentoComanda tipoOrdinamentoComanda, ref bool applicaCriteriOrdinamento, ref global::zennoLia.LinguaListino LinguaComanda) { throw BackOffice.NotKept("loadExFromBackup"); }
        void global::zennoLia._Comanda.loadExFromBackupAndConto(ref int id, ref int idConto, ref bool aggiornaStato, ref global::zennoLia.ordinamentoComanda tipoOrdinamentoComanda, ref bool applicaCriteriOrdinamento, ref global::zennoLia.LinguaListino LinguaComanda) { throw BackOffice.NotKept("loadExFromBackupAndConto"); }
        void global::zennoLia._Comanda.riabilitaRiga(ref int idRiga) { throw BackOffice.NotKept("riabilitaRiga"); }
        void global::zennoLia._Comanda.creaNuovaComandaAsporto(ref int idCliente, ref string oraConsegnaAsporto, ref global::OptionManager.tipoConsegnaAsporto tipoConsegnaAsporto) { throw BackOffice.NotKept("creaNuovaComandaAsporto"); }
        void global::zennoLia._Comanda.creaNuovaComandaAsportoByIdSala(ref int idCliente, ref string oraConsegnaAsporto, ref global::OptionManager.tipoConsegnaAsporto tipoConsegnaAsporto, ref int locIdSala) { throw BackOffice.NotKept("creaNuovaComandaAsportoByIdSala"); }
        void global::zennoLia._Comanda.creaNuovaComandaVeloce() { throw BackOffice.NotKept("creaNuovaComandaVeloce"); }
        void global::zennoLia._Comanda.creaNuovaComandaVeloceCameriere(ref int idUtente) { throw BackOffice.NotKept("creaNuovaComandaVeloceCameriere"); }
        global::zennoLia.RigaComanda global::zennoLia._Comanda.addRigaConChiaveCompositore(ref int idUtente, ref int idChiaveCompositore, ref bool isCompositore_RigaPadre, ref double qtaToAdd, ref global::zennoLia.Pietanza pietanzaToAdd, ref short idListino, ref bool CompattaComandaCorrente, ref int turno, ref bool rigaStampabile, ref bool refreshRiga, ref bool serverBusyError, ref short famiglia, ref int idMenuDelGiorno, ref int idFidelityCard) { throw BackOffice.NotKept("addRigaConChiaveCompositore"); }
        void global::zennoLia._Comanda.impostaCentriProduzione(ref global::VBA.Collection CollezioneCDP) { throw BackOffice.NotKept("impostaCentriProduzione"); }
        global::zennoLia.risultatoStampaComanda global::zennoLia._Comanda.stampa(ref global::zennoLia.centriProduzione collCentriProd, ref bool ordinaComanda, ref global::Utilities2bit.kTipoTurno turnoDaStampare) { throw BackOffice.NotKept("stampa"); }
        global::zennoLia.risultatoStampaComanda global::zennoLia._Comanda.StampaCompleta(ref global::zennoLia.centriProduzione collCentriProd, ref bool ordinaComanda, ref global::Utilities2bit.kTipoTurno turnoDaStampare) { throw BackOffice.NotKept("StampaCompleta"); }
        global::zennoLia.risultatoStampaComanda global::zennoLia._Comanda.Ristampa(ref global::zennoLia.centriProduzione collCentriProd, ref bool ordinaComanda) { throw BackOffice.NotKept("Ristampa"); }
        int global::zennoLia._Comanda.creaMenuFisso(ref int idUtente, ref int idTipoMenuFisso, ref double qta, ref string descrizione, ref double importo, ref double aIva, ref int idRigaCreata) { throw BackOffice.NotKept("creaMenuFisso"); }
        void global::zennoLia._Comanda.addToMenuFisso(ref int idRiga) { throw BackOffice.NotKept("addToMenuFisso"); }
        void global::zennoLia._Comanda.deleteMenuFisso(ref int idRiga) { throw BackOffice.NotKept("deleteMenuFisso"); }
        string global::zennoLia._Comanda.get_oraConsegnaAsporto() { throw BackOffice.NotKept("get_oraConsegnaAsporto"); }
        void global::zennoLia._Comanda.set_oraConsegnaAsporto(ref string p0) { throw BackOffice.NotKept("set_oraConsegnaAsporto"); }
        string global::zennoLia._Comanda.get_noteAsporto() { throw BackOffice.NotKept("get_noteAsporto"); }
        void global::zennoLia._Comanda.set_noteAsporto(ref string p0) { throw BackOffice.NotKept("set_noteAsporto"); }
        void global::zennoLia._Comanda.trasferisciATavolo(ref global::zennoLia.Tavolo Tavolo, ref int idConto) { throw BackOffice.NotKept("trasferisciATavolo"); }
        void global::zennoLia._Comanda.creaComposizione(ref global::zennoLia.rigaComanda_tipoComposizione tipo, ref global::System.Array vettoreIndiciRigheComposizione, ref int turnoComposta, ref int idUtenteCreazione, ref bool rigaStampabile, ref int idRigaMasterRet, ref short nrFamiglia, ref int idMenuDelGiorno) { throw BackOffice.NotKept("creaComposizione"); }
        void global::zennoLia._Comanda.salvaInformazioniConsegna_dopoCreazioneConto(ref global::zennoLia.Conto m_conto) { throw BackOffice.NotKept("salvaInformazioniConsegna_dopoCreazioneConto"); }
        int global::zennoLia._Comanda.numeroPietanze() { throw BackOffice.NotKept("numeroPietanze"); }
        int global::zennoLia._Comanda.numeroPietanzeAsporto() { throw BackOffice.NotKept("numeroPietanzeAsporto"); }
        int global::zennoLia._Comanda.numeroPietanzeAsportoPerFormato(ref double normale, ref double formato1, ref double formato2, ref double formato3, ref double formato4) { throw BackOffice.NotKept("numeroPietanzeAsportoPerFormato"); }
        double global::zennoLia._Comanda.numeroCoperti() { throw BackOffice.NotKept("numeroCoperti"); }
        object global::zennoLia._Comanda.inviaMessaggio_CDPComanda(ref string messaggio, ref global::VBA.Collection collCdp) { throw BackOffice.NotKept("inviaMessaggio_CDPComanda"); }
        object global::zennoLia._Comanda.inviaMessaggio_CDPComanda_IntestazionePersonalizzata(ref string intestazione, ref string messaggio, ref global::VBA.Collection collCdp, ref bool stampaLineeSeparatrici) { throw BackOffice.NotKept("inviaMessaggio_CDPComanda_IntestazionePersonalizzata"); }
        object global::zennoLia._Comanda.inviaMessaggio_CDPComanda_IntestazionePersonalizzataNoTaglioCarta(ref string intestazione, ref string messaggio, ref global::VBA.Collection collCdp, ref bool stampaLineeSeparatrici) { throw BackOffice.NotKept("inviaMessaggio_CDPComanda_IntestazionePersonalizzataNoTaglioCarta"); }
        void global::zennoLia._Comanda.compatta(ref bool mantieniOrdinamentoRighe) { throw BackOffice.NotKept("compatta"); }
        void global::zennoLia._Comanda.managerEventiStampa_Comanda_ErroreStampante(ref global::PrinterDriverV10.ErroreStampante codiceErrore) { throw BackOffice.NotKept("managerEventiStampa_Comanda_ErroreStampante"); }
        short global::zennoLia._Comanda.get_QtaPietanzeInseriteNonStampate(ref int idPietanza) { throw BackOffice.NotKept("get_QtaPietanzeInseriteNonStampate"); }
        void global::zennoLia._Comanda.AggiornaSpeseConsegnaDomicilio() { throw BackOffice.NotKept("AggiornaSpeseConsegnaDomicilio"); }
        void global::zennoLia._Comanda.AggiornaSpeseServizio() { throw BackOffice.NotKept("AggiornaSpeseServizio"); }
        bool global::zennoLia._Comanda.TestEliminaSpeseConsegnaDomicilio() { throw BackOffice.NotKept("TestEliminaSpeseConsegnaDomicilio"); }
        bool global::zennoLia._Comanda.TestEliminaServizio() { throw BackOffice.NotKept("TestEliminaServizio"); }
        bool global::zennoLia._Comanda.TestEsistenzaSpesaConsegnaDomicilio(ref int idUtente, ref short idListino, ref int turno) { throw BackOffice.NotKept("TestEsistenzaSpesaConsegnaDomicilio"); }
        bool global::zennoLia._Comanda.TestEsistenzaServizio(ref int idUtente, ref short idListino, ref int turno) { throw BackOffice.NotKept("TestEsistenzaServizio"); }
        int global::zennoLia._Comanda.getnumeroComandaById(ref int locIdComanda) { throw BackOffice.NotKept("getnumeroComandaById"); }
        global::System.DateTime global::zennoLia._Comanda.getOraProduzione() { throw BackOffice.NotKept("getOraProduzione"); }
        bool global::zennoLia._Comanda.GetApplicaServizio() { throw BackOffice.NotKept("GetApplicaServizio"); }
        void global::zennoLia._Comanda.setApplicaServizio(ref bool isApplica, ref int idUtente, ref int turnoAttivo) { throw BackOffice.NotKept("setApplicaServizio"); }
        bool global::zennoLia._Comanda.CreaContiSeparatiByFamiglia() { throw BackOffice.NotKept("CreaContiSeparatiByFamiglia"); }
        global::VBA.Collection global::zennoLia._Comanda.getListOfTallonToPrint() { throw BackOffice.NotKept("getListOfTallonToPrint"); }
        double global::zennoLia._Comanda.getQtaTotalePietanzeBy(ref short idFamiglia) { throw BackOffice.NotKept("getQtaTotalePietanzeBy"); }
        void global::zennoLia._Comanda.CheckEsistenzaNumeroComanda() { throw BackOffice.NotKept("CheckEsistenzaNumeroComanda"); }
        bool global::zennoLia._Comanda.CambiaTipoComandaInAsporto(ref global::OptionManager.tipoConsegnaAsporto tipoConsegna) { throw BackOffice.NotKept("CambiaTipoComandaInAsporto"); }
        bool global::zennoLia._Comanda.CambioVeloceTipoComandaIn(ref global::zennoLia.tipoComanda typComanda, ref global::OptionManager.tipoConsegnaAsporto tipoConsegna, ref int idTavolo, ref int idSala) { throw BackOffice.NotKept("CambioVeloceTipoComandaIn"); }
        bool global::zennoLia._Comanda.UpdateOraOrdinazioneIfNeeded() { throw BackOffice.NotKept("UpdateOraOrdinazioneIfNeeded"); }
        bool global::zennoLia._Comanda.EliminaComposizioneMenu(ref int chiaveComposizione) { throw BackOffice.NotKept("EliminaComposizioneMenu"); }
        bool global::zennoLia._Comanda.RimuoviChiaveComposizioneMenu(ref int chiaveComposizione) { throw BackOffice.NotKept("RimuoviChiaveComposizioneMenu"); }
        bool global::zennoLia._Comanda.TestaUltimaRigaInseritaSeOkPerStampaSuCDP(ref string retMessaggio) { throw BackOffice.NotKept("TestaUltimaRigaInseritaSeOkPerStampaSuCDP"); }
        void global::zennoLia._Comanda.CheckForPromo_Forced(ref bool retIsDone, ref bool retIsRowsModified) { throw BackOffice.NotKept("CheckForPromo_Forced"); }
        bool global::zennoLia._Comanda.CheckImportiComanda(ref bool isAttivoModuloDiscoteche) { throw BackOffice.NotKept("CheckImportiComanda"); }
    }

    public partial class RigaComandaClass
    {
        string global::zennoLia.RigaComanda.oraOrdinazione { get { throw BackOffice.NotKept("oraOrdinazione"); } set { throw BackOffice.NotKept("oraOrdinazione"); } }
        bool global::zennoLia.RigaComanda.isRigaServizio { get { throw BackOffice.NotKept("isRigaServizio"); } set { throw BackOffice.NotKept("isRigaServizio"); } }
        int global::zennoLia.RigaComanda.idTesseraFidelity { get { throw BackOffice.NotKept("idTesseraFidelity"); } set { throw BackOffice.NotKept("idTesseraFidelity"); } }
        int global::zennoLia.RigaComanda.idAcconto { get { throw BackOffice.NotKept("idAcconto"); } set { throw BackOffice.NotKept("idAcconto"); } }
        int global::zennoLia.RigaComanda.numeroComanda { get { throw BackOffice.NotKept("numeroComanda"); } set { throw BackOffice.NotKept("numeroComanda"); } }
        int global::zennoLia.RigaComanda.idUtente { get { throw BackOffice.NotKept("idUtente"); } set { throw BackOffice.NotKept("idUtente"); } }
        double global::zennoLia.RigaComanda.quantitaPreModifica { get { throw BackOffice.NotKept("quantitaPreModifica"); } set { throw BackOffice.NotKept("quantitaPreModifica"); } }
        bool global::zennoLia.RigaComanda.segnalazione { get { throw BackOffice.NotKept("segnalazione"); } set { throw BackOffice.NotKept("segnalazione"); } }
        bool global::zennoLia.RigaComanda.isMenuFisso { get { throw BackOffice.NotKept("isMenuFisso"); } set { throw BackOffice.NotKept("isMenuFisso"); } }
        bool global::zennoLia.RigaComanda.isMenuFisso_Ex { get { throw BackOffice.NotKept("isMenuFisso_Ex"); } set { throw BackOffice.NotKept("isMenuFisso_Ex"); } }
        int global::zennoLia.RigaComanda.menuFissoAssociato { get { throw BackOffice.NotKept("menuFissoAssociato"); } set { throw BackOffice.NotKept("menuFissoAssociato"); } }
        int global::zennoLia.RigaComanda.idConto { get { throw BackOffice.NotKept("idConto"); } set { throw BackOffice.NotKept("idConto"); } }
        global::zennoLia.LinguaListino global::zennoLia.RigaComanda.lingua { get { throw BackOffice.NotKept("lingua"); } set { throw BackOffice.NotKept("lingua"); } }
        double global::zennoLia.RigaComanda.aliquotaIva { get { throw BackOffice.NotKept("aliquotaIva"); } set { throw BackOffice.NotKept("aliquotaIva"); } }
        bool global::zennoLia.RigaComanda.Stampata { get { throw BackOffice.NotKept("Stampata"); } set { throw BackOffice.NotKept("Stampata"); } }
        int global::zennoLia.RigaComanda.turnoPreModifica { get { throw BackOffice.NotKept("turnoPreModifica"); } set { throw BackOffice.NotKept("turnoPreModifica"); } }
        int global::zennoLia.RigaComanda.rigaMaster_mezzaPietanza { get { throw BackOffice.NotKept("rigaMaster_mezzaPietanza"); } set { throw BackOffice.NotKept("rigaMaster_mezzaPietanza"); } }
        double global::zennoLia.RigaComanda.qta_mezzaPietanza { get { throw BackOffice.NotKept("qta_mezzaPietanza"); } set { throw BackOffice.NotKept("qta_mezzaPietanza"); } }
        double global::zennoLia.RigaComanda.PrezzoMassimo { get { throw BackOffice.NotKept("PrezzoMassimo"); } set { throw BackOffice.NotKept("PrezzoMassimo"); } }
        int global::zennoLia.RigaComanda.idPietanzaAssociata { get { throw BackOffice.NotKept("idPietanzaAssociata"); } set { throw BackOffice.NotKept("idPietanzaAssociata"); } }
        double global::zennoLia.RigaComanda.prezzoComplessivo { get { throw BackOffice.NotKept("prezzoComplessivo"); } set { throw BackOffice.NotKept("prezzoComplessivo"); } }
        global::zennoLia.rigaComanda_tipoComposizione global::zennoLia.RigaComanda.tipoComposizione { get { throw BackOffice.NotKept("tipoComposizione"); } set { throw BackOffice.NotKept("tipoComposizione"); } }
        int global::zennoLia.RigaComanda.idListinoAttivo { get { throw BackOffice.NotKept("idListinoAttivo"); } set { throw BackOffice.NotKept("idListinoAttivo"); } }
        bool global::zennoLia.RigaComanda.omaggio { get { throw BackOffice.NotKept("omaggio"); } set { throw BackOffice.NotKept("omaggio"); } }
        bool global::zennoLia.RigaComanda.NonFiscale { get { throw BackOffice.NotKept("NonFiscale"); } set { throw BackOffice.NotKept("NonFiscale"); } }
        bool global::zennoLia.RigaComanda.rigaSconto { get { throw BackOffice.NotKept("rigaSconto"); } set { throw BackOffice.NotKept("rigaSconto"); } }
        global::zennoLia.tipoScontoRiga global::zennoLia.RigaComanda.TipoSconto { get { throw BackOffice.NotKept("TipoSconto"); } set { throw BackOffice.NotKept("TipoSconto"); } }
        global::zennoLia.TipoRigaComanda global::zennoLia.RigaComanda.idTipoRiga { get { throw BackOffice.NotKept("idTipoRiga"); } set { throw BackOffice.NotKept("idTipoRiga"); } }
        string global::zennoLia.RigaComanda.barcode { get { throw BackOffice.NotKept("barcode"); } set { throw BackOffice.NotKept("barcode"); } }
        global::System.DateTime global::zennoLia.RigaComanda.DataAgg { get { throw BackOffice.NotKept("DataAgg"); } set { throw BackOffice.NotKept("DataAgg"); } }
        string global::zennoLia.RigaComanda.CFPiva { get { throw BackOffice.NotKept("CFPiva"); } set { throw BackOffice.NotKept("CFPiva"); } }
        string global::zennoLia.RigaComanda.Valuta2 { get { throw BackOffice.NotKept("Valuta2"); } set { throw BackOffice.NotKept("Valuta2"); } }
        double global::zennoLia.RigaComanda.ImportoValuta2 { get { throw BackOffice.NotKept("ImportoValuta2"); } set { throw BackOffice.NotKept("ImportoValuta2"); } }
        double global::zennoLia.RigaComanda.CambioValuta2 { get { throw BackOffice.NotKept("CambioValuta2"); } set { throw BackOffice.NotKept("CambioValuta2"); } }
        int global::zennoLia.RigaComanda.chiaveComposizione { get { throw BackOffice.NotKept("chiaveComposizione"); } set { throw BackOffice.NotKept("chiaveComposizione"); } }
        string global::zennoLia._RigaComanda.get_oraOrdinazione() { throw BackOffice.NotKept("get_oraOrdinazione"); }
        void global::zennoLia._RigaComanda.set_oraOrdinazione(ref string p0) { throw BackOffice.NotKept("set_oraOrdinazione"); }
        void global::zennoLia._RigaComanda.set_isRigaServizio(ref bool p0) { throw BackOffice.NotKept("set_isRigaServizio"); }
        bool global::zennoLia._RigaComanda.get_isRigaServizio() { throw BackOffice.NotKept("get_isRigaServizio"); }
        int global::zennoLia._RigaComanda.get_idTesseraFidelity() { throw BackOffice.NotKept("get_idTesseraFidelity"); }
        void global::zennoLia._RigaComanda.set_idTesseraFidelity(ref int p0) { throw BackOffice.NotKept("set_idTesseraFidelity"); }
        int global::zennoLia._RigaComanda.get_idAcconto() { throw BackOffice.NotKept("get_idAcconto"); }
        void global::zennoLia._RigaComanda.set_idAcconto(ref int p0) { throw BackOffice.NotKept("set_idAcconto"); }
        int global::zennoLia._RigaComanda.get_numeroComanda() { throw BackOffice.NotKept("get_numeroComanda"); }
        void global::zennoLia._RigaComanda.set_numeroComanda(ref int p0) { throw BackOffice.NotKept("set_numeroComanda"); }
        void global::zennoLia._RigaComanda.forzaStatoStampa(ref bool value) { throw BackOffice.NotKept("forzaStatoStampa"); }
        void global::zennoLia._RigaComanda.set_idUtente(ref int p0) { throw BackOffice.NotKept("set_idUtente"); }
        int global::zennoLia._RigaComanda.get_idUtente() { throw BackOffice.NotKept("get_idUtente"); }
        double global::zennoLia._RigaComanda.get_quantitaPreModifica() { throw BackOffice.NotKept("get_quantitaPreModifica"); }
        void global::zennoLia._RigaComanda.set_quantitaPreModifica(ref double p0) { throw BackOffice.NotKept("set_quantitaPreModifica"); }
        bool global::zennoLia._RigaComanda.get_segnalazione() { throw BackOffice.NotKept("get_segnalazione"); }
        void global::zennoLia._RigaComanda.set_segnalazione(ref bool p0) { throw BackOffice.NotKept("set_segnalazione"); }
        void global::zennoLia._RigaComanda.set_isMenuFisso(ref bool p0) { throw BackOffice.NotKept("set_isMenuFisso"); }
        bool global::zennoLia._RigaComanda.get_isMenuFisso_Ex() { throw BackOffice.NotKept("get_isMenuFisso_Ex"); }
        void global::zennoLia._RigaComanda.set_isMenuFisso_Ex(ref bool p0) { throw BackOffice.NotKept("set_isMenuFisso_Ex"); }
        bool global::zennoLia._RigaComanda.get_isMenuFisso() { throw BackOffice.NotKept("get_isMenuFisso"); }
        void global::zennoLia._RigaComanda.set_menuFissoAssociato(ref int p0) { throw BackOffice.NotKept("set_menuFissoAssociato"); }
        int global::zennoLia._RigaComanda.get_menuFissoAssociato() { throw BackOffice.NotKept("get_menuFissoAssociato"); }
        global::VBA.Collection global::zennoLia._RigaComanda.GetEmptyCollectionVariazioneFaxOrderman() { throw BackOffice.NotKept("GetEmptyCollectionVariazioneFaxOrderman"); }
        string global::zennoLia._RigaComanda.get_descrizioneCompletaInConto_Lingua(ref global::zennoLia.LinguaListino linguaToGet) { throw BackOffice.NotKept("get_descrizioneCompletaInConto_Lingua"); }
        void global::zennoLia._RigaComanda.loadCdp() { throw BackOffice.NotKept("loadCdp"); }
        void global::zennoLia._RigaComanda.set_idConto(ref int p0) { throw BackOffice.NotKept("set_idConto"); }
        int global::zennoLia._RigaComanda.get_idConto() { throw BackOffice.NotKept("get_idConto"); }
        void global::zennoLia._RigaComanda.abilitaRiga() { throw BackOffice.NotKept("abilitaRiga"); }
        void global::zennoLia._RigaComanda.disabilitaRiga() { throw BackOffice.NotKept("disabilitaRiga"); }
        void global::zennoLia._RigaComanda.eliminaRigaComanda() { throw BackOffice.NotKept("eliminaRigaComanda"); }
        void global::zennoLia._RigaComanda.eliminaRiga_MantieniMenuGuidato() { throw BackOffice.NotKept("eliminaRiga_MantieniMenuGuidato"); }
        void global::zennoLia._RigaComanda.eliminaRigaComanda_Ext(ref bool bMantieniRigheLegatePerMenuGuidato, ref bool bIsRichiestaDuranteEliminazioneComanda) { throw BackOffice.NotKept("eliminaRigaComanda_Ext"); }
        global::zennoLia.formatiPietanza global::zennoLia._RigaComanda.get_formatoRiga() { throw BackOffice.NotKept("get_formatoRiga"); }
        void global::zennoLia._RigaComanda.set_formatoRiga(ref global::zennoLia.formatiPietanza p0) { throw BackOffice.NotKept("set_formatoRiga"); }
        global::zennoLia.VariazioneRigaComanda global::zennoLia._RigaComanda.nuovaVariazioneCustom(ref global::zennoLia.kTipoVariazione TipoVariazione, ref global::zennoLia.Variazione var, ref short idPrezzo, ref int turno, ref double quantitaCustom, ref string DescrizioneCustom, ref double PrezzoCustom) { throw BackOffice.NotKept("nuovaVariazioneCustom"); }
        bool global::zennoLia._RigaComanda.nuovaVariazioneFax(ref global::VBA.Collection Faxdata, ref global::zennoLia.kTipoVariazione TipoVariazione, ref global::zennoLia.Variazione var, ref short idPrezzo, ref int turno) { throw BackOffice.NotKept("nuovaVariazioneFax"); }
        void global::zennoLia._RigaComanda.LoadCdpAggiuntiviEx(ref int cdpProduzione1, ref int cdpProduzione2, ref int cdpProduzione3, ref int cdpProduzione4) { throw BackOffice.NotKept("LoadCdpAggiuntiviEx"); }
        global::zennoLia.LinguaListino global::zennoLia._RigaComanda.get_lingua() { throw BackOffice.NotKept("get_lingua"); }
        void global::zennoLia._RigaComanda.set_lingua(ref global::zennoLia.LinguaListino p0) { throw BackOffice.NotKept("set_lingua"); }
        void global::zennoLia._RigaComanda.load(ref int idRiga, ref int idComanda_load, ref global::zennoLia.LinguaListino lingua) { throw BackOffice.NotKept("load"); }
        void global::zennoLia._RigaComanda.set_stampabile(ref bool p0) { throw BackOffice.NotKept("set_stampabile"); }
        bool global::zennoLia._RigaComanda.get_stampabile() { throw BackOffice.NotKept("get_stampabile"); }
        void global::zennoLia._RigaComanda.set_prezzo(ref double p0) { throw BackOffice.NotKept("set_prezzo"); }
        double global::zennoLia._RigaComanda.get_prezzo() { throw BackOffice.NotKept("get_prezzo"); }
        void global::zennoLia._RigaComanda.set_aliquotaIva(ref double p0) { throw BackOffice.NotKept("set_aliquotaIva"); }
        double global::zennoLia._RigaComanda.get_aliquotaIva() { throw BackOffice.NotKept("get_aliquotaIva"); }
        void global::zennoLia._RigaComanda.UpdateDescrizioniLingue(ref string descrizione_Lingua1, ref string descrizione_Lingua2, ref string descrizione_Lingua3, ref string descrizione_Lingua4) { throw BackOffice.NotKept("UpdateDescrizioniLingue"); }
        string global::zennoLia._RigaComanda.get_descrizione() { throw BackOffice.NotKept("get_descrizione"); }
        string global::zennoLia._RigaComanda.descrizione_Lingua(ref global::zennoLia.LinguaListino linguaToGet) { throw BackOffice.NotKept("descrizione_Lingua"); }
        void global::zennoLia._RigaComanda.descrizione_Lingua_Set(ref global::zennoLia.LinguaListino linguaToSet, ref string value) { throw BackOffice.NotKept("descrizione_Lingua_Set"); }
        void global::zennoLia._RigaComanda.set_descrizione(ref string p0) { throw BackOffice.NotKept("set_descrizione"); }
        double global::zennoLia._RigaComanda.get_qta() { throw BackOffice.NotKept("get_qta"); }
        void global::zennoLia._RigaComanda.set_qta(ref double p0) { throw BackOffice.NotKept("set_qta"); }
        bool global::zennoLia._RigaComanda.get_Stampata() { throw BackOffice.NotKept("get_Stampata"); }
        void global::zennoLia._RigaComanda.set_Stampata(ref bool p0) { throw BackOffice.NotKept("set_Stampata"); }
        bool global::zennoLia._RigaComanda.get_modificata() { throw BackOffice.NotKept("get_modificata"); }
        void global::zennoLia._RigaComanda.set_modificata(ref bool p0) { throw BackOffice.NotKept("set_modificata"); }
        string global::zennoLia._RigaComanda.descrizione_preModifica_Lingua(ref global::zennoLia.LinguaListino linguaToGet) { throw BackOffice.NotKept("descrizione_preModifica_Lingua"); }
        string global::zennoLia._RigaComanda.descrizione_preModifica_Lingua_Set(ref global::zennoLia.LinguaListino linguaToGet, ref string value) { throw BackOffice.NotKept("descrizione_preModifica_Lingua_Set"); }
        void global::zennoLia._RigaComanda.set_turno(ref int p0) { throw BackOffice.NotKept("set_turno"); }
        int global::zennoLia._RigaComanda.get_turno() { throw BackOffice.NotKept("get_turno"); }
        int global::zennoLia._RigaComanda.get_turnoPreModifica() { throw BackOffice.NotKept("get_turnoPreModifica"); }
        void global::zennoLia._RigaComanda.set_turnoPreModifica(ref int p0) { throw BackOffice.NotKept("set_turnoPreModifica"); }
        int global::zennoLia._RigaComanda.get_rigaMaster_mezzaPietanza() { throw BackOffice.NotKept("get_rigaMaster_mezzaPietanza"); }
        void global::zennoLia._RigaComanda.set_rigaMaster_mezzaPietanza(ref int p0) { throw BackOffice.NotKept("set_rigaMaster_mezzaPietanza"); }
        double global::zennoLia._RigaComanda.get_qta_mezzaPietanza() { throw BackOffice.NotKept("get_qta_mezzaPietanza"); }
        void global::zennoLia._RigaComanda.set_qta_mezzaPietanza(ref double p0) { throw BackOffice.NotKept("set_qta_mezzaPietanza"); }
        void global::zennoLia._RigaComanda.set_PrezzoMassimo(ref double p0) { throw BackOffice.NotKept("set_PrezzoMassimo"); }
        double global::zennoLia._RigaComanda.get_PrezzoMassimo() { throw BackOffice.NotKept("get_PrezzoMassimo"); }
        void global::zennoLia._RigaComanda.set_idPietanzaAssociata(ref int p0) { throw BackOffice.NotKept("set_idPietanzaAssociata"); }
        int global::zennoLia._RigaComanda.get_idPietanzaAssociata() { throw BackOffice.NotKept("get_idPietanzaAssociata"); }
        void global::zennoLia._RigaComanda.set_prezzoComplessivo(ref double p0) { throw BackOffice.NotKept("set_prezzoComplessivo"); }
        void global::zennoLia._RigaComanda.unsetPrezzoComplessivo() { throw BackOffice.NotKept("unsetPrezzoComplessivo"); }
        double global::zennoLia._RigaComanda.get_prezzoComplessivo() { throw BackOffice.NotKept("get_prezzoComplessivo"); }
        global::zennoLia.rigaComanda_tipoComposizione global::zennoLia._RigaComanda.get_tipoComposizione() { throw BackOffice.NotKept("get_tipoComposizione"); }
        void global::zennoLia._RigaComanda.set_tipoComposizione(ref global::zennoLia.rigaComanda_tipoComposizione p0) { throw BackOffice.NotKept("set_tipoComposizione"); }
        int global::zennoLia._RigaComanda.get_idListinoAttivo() { throw BackOffice.NotKept("get_idListinoAttivo"); }
        void global::zennoLia._RigaComanda.set_idListinoAttivo(ref int p0) { throw BackOffice.NotKept("set_idListinoAttivo"); }
        object global::zennoLia._RigaComanda.AggiornaRigaComposta(ref global::zennoLia.rigaComanda_tipoComposizione tipoComposizione, ref double qta, ref int idUtente, ref int rigaMaster_mezzaPietanza, ref double qta_mezzaPietanza, ref int turno, ref short famiglia, ref int idMenuDelGiorno) { throw BackOffice.NotKept("AggiornaRigaComposta"); }
        object global::zennoLia._RigaComanda.InserisciPietanzaRigaComposta(ref double qta, ref global::zennoLia.Pietanza pietanzaTmp, ref int idListinoAttivo, ref global::zennoLia.Pietanza m_pietanzaAssociata) { throw BackOffice.NotKept("InserisciPietanzaRigaComposta"); }
        void global::zennoLia._RigaComanda.set_omaggio(ref bool p0) { throw BackOffice.NotKept("set_omaggio"); }
        bool global::zennoLia._RigaComanda.get_omaggio() { throw BackOffice.NotKept("get_omaggio"); }
        bool global::zennoLia._RigaComanda.get_bloccata() { throw BackOffice.NotKept("get_bloccata"); }
        void global::zennoLia._RigaComanda.set_bloccata(ref bool p0) { throw BackOffice.NotKept("set_bloccata"); }
        bool global::zennoLia._RigaComanda.updateCampiCompattazione() { throw BackOffice.NotKept("updateCampiCompattazione"); }
        void global::zennoLia._RigaComanda.updatePrezzoVariazioniRiga(ref double moltiplicatore) { throw BackOffice.NotKept("updatePrezzoVariazioniRiga"); }
        void global::zennoLia._RigaComanda.updateRiga_dopoStampa(ref double up_qtaPreModifica, ref bool up_stampata, ref bool up_segnalazione, ref bool up_modificato, ref short up_TurnoPreModifica) { throw BackOffice.NotKept("updateRiga_dopoStampa"); }
        global::VBA.Collection global::zennoLia._RigaComanda.getDettaglioMenuPrezzoFisso(ref global::zennoLia.ListinoPietanze LocListino) { throw BackOffice.NotKept("getDettaglioMenuPrezzoFisso"); }
        bool global::zennoLia._RigaComanda.get_NonFiscale() { throw BackOffice.NotKept("get_NonFiscale"); }
        void global::zennoLia._RigaComanda.set_NonFiscale(ref bool p0) { throw BackOffice.NotKept("set_NonFiscale"); }
        void global::zennoLia._RigaComanda.set_rigaSconto(ref bool p0) { throw BackOffice.NotKept("set_rigaSconto"); }
        bool global::zennoLia._RigaComanda.get_rigaSconto() { throw BackOffice.NotKept("get_rigaSconto"); }
        void global::zennoLia._RigaComanda.set_TipoSconto(ref global::zennoLia.tipoScontoRiga p0) { throw BackOffice.NotKept("set_TipoSconto"); }
        global::zennoLia.tipoScontoRiga global::zennoLia._RigaComanda.get_TipoSconto() { throw BackOffice.NotKept("get_TipoSconto"); }
        global::zennoLia.TipoRigaComanda global::zennoLia._RigaComanda.get_idTipoRiga() { throw BackOffice.NotKept("get_idTipoRiga"); }
        void global::zennoLia._RigaComanda.set_idTipoRiga(ref global::zennoLia.TipoRigaComanda p0) { throw BackOffice.NotKept("set_idTipoRiga"); }
        void global::zennoLia._RigaComanda.impostaIdConto(ref int value) { throw BackOffice.NotKept("impostaIdConto"); }
        void global::zennoLia._RigaComanda.addComposizione(ref global::zennoLia.rigaComanda_tipoComposizione tipo, ref double qtaMezza, ref int idUtente, ref short nrFamiglia, ref int idMenuDelGiorno) { throw BackOffice.NotKept("addComposizione"); }
        void global::zennoLia._RigaComanda.SalvaRigaEliminata(ref int idUtenteEliminazione) { throw BackOffice.NotKept("SalvaRigaEliminata"); }
        void global::zennoLia._RigaComanda.set_barcode(ref string p0) { throw BackOffice.NotKept("set_barcode"); }
        string global::zennoLia._RigaComanda.get_barcode() { throw BackOffice.NotKept("get_barcode"); }
        void global::zennoLia._RigaComanda.set_DataAgg(ref global::System.DateTime p0) { throw BackOffice.NotKept("set_DataAgg"); }
        global::System.DateTime global::zennoLia._RigaComanda.get_DataAgg() { throw BackOffice.NotKept("get_DataAgg"); }
        void global::zennoLia._RigaComanda.set_CFPiva(ref string p0) { throw BackOffice.NotKept("set_CFPiva"); }
        string global::zennoLia._RigaComanda.get_CFPiva() { throw BackOffice.NotKept("get_CFPiva"); }
        void global::zennoLia._RigaComanda.set_Valuta2(ref string p0) { throw BackOffice.NotKept("set_Valuta2"); }
        string global::zennoLia._RigaComanda.get_Valuta2() { throw BackOffice.NotKept("get_Valuta2"); }
        void global::zennoLia._RigaComanda.set_ImportoValuta2(ref double p0) { throw BackOffice.NotKept("set_ImportoValuta2"); }
        double global::zennoLia._RigaComanda.get_ImportoValuta2() { throw BackOffice.NotKept("get_ImportoValuta2"); }
        void global::zennoLia._RigaComanda.set_CambioValuta2(ref double p0) { throw BackOffice.NotKept("set_CambioValuta2"); }
        double global::zennoLia._RigaComanda.get_CambioValuta2() { throw BackOffice.NotKept("get_CambioValuta2"); }
        short global::zennoLia._RigaComanda.get_famiglia() { throw BackOffice.NotKept("get_famiglia"); }
        void global::zennoLia._RigaComanda.set_famiglia(ref short p0) { throw BackOffice.NotKept("set_famiglia"); }
        int global::zennoLia._RigaComanda.get_idMenuDelGiorno() { throw BackOffice.NotKept("get_idMenuDelGiorno"); }
        void global::zennoLia._RigaComanda.set_idMenuDelGiorno(ref int p0) { throw BackOffice.NotKept("set_idMenuDelGiorno"); }
        void global::zennoLia._RigaComanda.aggiornaCDPRigaComanda(ref int idCDP, ref int idCDP1, ref int idCDP2, ref int idCDP3, ref int idCDP4) { throw BackOffice.NotKept("aggiornaCDPRigaComanda"); }
        void global::zennoLia._RigaComanda.getCDPRigaComandaFromTable(ref int idCDP, ref int idCDP1, ref int idCDP2, ref int idCDP3, ref int idCDP4) { throw BackOffice.NotKept("getCDPRigaComandaFromTable"); }
        int global::zennoLia._RigaComanda.get_chiaveComposizione() { throw BackOffice.NotKept("get_chiaveComposizione"); }
        void global::zennoLia._RigaComanda.set_chiaveComposizione(ref int p0) { throw BackOffice.NotKept("set_chiaveComposizione"); }
        bool global::zennoLia._RigaComanda.DuplicaInNuovaRiga() { throw BackOffice.NotKept("DuplicaInNuovaRiga"); }
        bool global::zennoLia._RigaComanda.DuplicaInNuovaRiga_SetQtaUnitaria() { throw BackOffice.NotKept("DuplicaInNuovaRiga_SetQtaUnitaria"); }
    }

    public partial class ListinoPietanzeClass
    {
        global::zennoLia.LinguaListino global::zennoLia.ListinoPietanze.lingua { get { throw BackOffice.NotKept("lingua"); } set { throw BackOffice.NotKept("lingua"); } }
        void global::zennoLia._ListinoPietanze.loadExCheckPietanzeComandeAperte() { throw BackOffice.NotKept("loadExCheckPietanzeComandeAperte"); }
        global::zennoLia.LinguaListino global::zennoLia._ListinoPietanze.get_lingua() { throw BackOffice.NotKept("get_lingua"); }
        void global::zennoLia._ListinoPietanze.set_lingua(ref global::zennoLia.LinguaListino p0) { throw BackOffice.NotKept("set_lingua"); }
        string global::zennoLia._ListinoPietanze.nomeListino(ref int indice) { throw BackOffice.NotKept("nomeListino"); }
        bool global::zennoLia._ListinoPietanze.ExportListino(ref string cartellaExport) { throw BackOffice.NotKept("ExportListino"); }
        bool global::zennoLia._ListinoPietanze.ImportListino(ref string cartellaImport) { throw BackOffice.NotKept("ImportListino"); }
        void global::zennoLia._ListinoPietanze.RipristinoCompletoFontPredefinito(ref string fontName, ref short fontSize) { throw BackOffice.NotKept("RipristinoCompletoFontPredefinito"); }
    }

    public partial class CategoriaClass
    {
        bool global::zennoLia.Categoria.isMaggiorazioneAsporto { get { throw BackOffice.NotKept("isMaggiorazioneAsporto"); } set { throw BackOffice.NotKept("isMaggiorazioneAsporto"); } }
        bool global::zennoLia.Categoria.isEscludiCalcoloScontoTotale { get { throw BackOffice.NotKept("isEscludiCalcoloScontoTotale"); } set { throw BackOffice.NotKept("isEscludiCalcoloScontoTotale"); } }
        int global::zennoLia.Categoria.idGruppoCategoria { get { throw BackOffice.NotKept("idGruppoCategoria"); } set { throw BackOffice.NotKept("idGruppoCategoria"); } }
        int global::zennoLia.Categoria.idCategoriaSuccessiva { get { throw BackOffice.NotKept("idCategoriaSuccessiva"); } set { throw BackOffice.NotKept("idCategoriaSuccessiva"); } }
        bool global::zennoLia.Categoria.isEscludiCalcoloMaggiorazioneTotale { get { throw BackOffice.NotKept("isEscludiCalcoloMaggiorazioneTotale"); } set { throw BackOffice.NotKept("isEscludiCalcoloMaggiorazioneTotale"); } }
        bool global::zennoLia.Categoria.isVisualizzaSuLista { get { throw BackOffice.NotKept("isVisualizzaSuLista"); } set { throw BackOffice.NotKept("isVisualizzaSuLista"); } }
        global::zennoLia.LinguaListino global::zennoLia.Categoria.lingua { get { throw BackOffice.NotKept("lingua"); } set { throw BackOffice.NotKept("lingua"); } }
        global::stdole.StdFont global::zennoLia.Categoria.FontUser { get { throw BackOffice.NotKept("FontUser"); } set { throw BackOffice.NotKept("FontUser"); } }
        bool global::zennoLia._Categoria.get_isMaggiorazioneAsporto() { throw BackOffice.NotKept("get_isMaggiorazioneAsporto"); }
        void global::zennoLia._Categoria.set_isMaggiorazioneAsporto(ref bool p0) { throw BackOffice.NotKept("set_isMaggiorazioneAsporto"); }
        bool global::zennoLia._Categoria.get_isEscludiCalcoloScontoTotale() { throw BackOffice.NotKept("get_isEscludiCalcoloScontoTotale"); }
        void global::zennoLia._Categoria.set_isEscludiCalcoloScontoTotale(ref bool p0) { throw BackOffice.NotKept("set_isEscludiCalcoloScontoTotale"); }
        int global::zennoLia._Categoria.get_idGruppoCategoria() { throw BackOffice.NotKept("get_idGruppoCategoria"); }
        void global::zennoLia._Categoria.set_idGruppoCategoria(ref int p0) { throw BackOffice.NotKept("set_idGruppoCategoria"); }
        int global::zennoLia._Categoria.get_idCategoriaSuccessiva() { throw BackOffice.NotKept("get_idCategoriaSuccessiva"); }
        void global::zennoLia._Categoria.set_idCategoriaSuccessiva(ref int p0) { throw BackOffice.NotKept("set_idCategoriaSuccessiva"); }
        bool global::zennoLia._Categoria.get_isEscludiCalcoloMaggiorazioneTotale() { throw BackOffice.NotKept("get_isEscludiCalcoloMaggiorazioneTotale"); }
        void global::zennoLia._Categoria.set_isEscludiCalcoloMaggiorazioneTotale(ref bool p0) { throw BackOffice.NotKept("set_isEscludiCalcoloMaggiorazioneTotale"); }
        bool global::zennoLia._Categoria.get_isVisualizzaSuLista() { throw BackOffice.NotKept("get_isVisualizzaSuLista"); }
        void global::zennoLia._Categoria.set_isVisualizzaSuLista(ref bool p0) { throw BackOffice.NotKept("set_isVisualizzaSuLista"); }
        void global::zennoLia._Categoria.load(ref int idCategoria, ref global::zennoLia.LinguaListino lingua) { throw BackOffice.NotKept("load"); }
        void global::zennoLia._Categoria.AggiornaPrezziFormatiMassimi(ref double PrezzoMassimo_Mezzo, ref double PrezzoMassimo_Terzo, ref double PrezzoMassimo_Quarto, ref double PrezzoMassimoFP1, ref double PrezzoMassimoFP2, ref double PrezzoMassimoFP3, ref double PrezzoMassimoFP4, ref double PrezzoMassimoFP1_mezzo, ref double PrezzoMassimoFP2_mezzo, ref double PrezzoMassimoFP3_mezzo, ref double PrezzoMassimoFP4_mezzo, ref double PrezzoMassimoFP1_Terzo, ref double PrezzoMassimoFP2_Terzo, ref double PrezzoMassimoFP3_Terzo, ref double PrezzoMassimoFP4_Terzo, ref double PrezzoMassimoFP1_quarto, ref double PrezzoMassimoFP2_quarto, ref double PrezzoMassimoFP3_quarto, ref double PrezzoMassimoFP4_quarto) { throw BackOffice.NotKept("AggiornaPrezziFormatiMassimi"); }
        void global::zennoLia._Categoria.eliminaCategoria() { throw BackOffice.NotKept("eliminaCategoria"); }
        int global::zennoLia._Categoria.get_idCategoria() { throw BackOffice.NotKept("get_idCategoria"); }
        void global::zennoLia._Categoria.set_idCategoria(ref int p0) { throw BackOffice.NotKept("set_idCategoria"); }
        global::zennoLia.LinguaListino global::zennoLia._Categoria.get_lingua() { throw BackOffice.NotKept("get_lingua"); }
        void global::zennoLia._Categoria.set_lingua(ref global::zennoLia.LinguaListino p0) { throw BackOffice.NotKept("set_lingua"); }
        object global::zennoLia._Categoria.FillHasVariazioniAssociate() { throw BackOffice.NotKept("FillHasVariazioniAssociate"); }
        global::stdole.StdFont global::zennoLia._Categoria.get_FontUser() { throw BackOffice.NotKept("get_FontUser"); }
        void global::zennoLia._Categoria.set_FontUser(ref global::stdole.StdFont p0) { throw BackOffice.NotKept("set_FontUser"); }
        bool global::zennoLia._Categoria.TestaSeCategoriaSuccessivaDiAltraCategoria() { throw BackOffice.NotKept("TestaSeCategoriaSuccessivaDiAltraCategoria"); }
        bool global::zennoLia._Categoria.TestaSeCategoriaSuccessivaDiAltraCategoriaByListinoCats(ref global::zennoLia.ListinoPietanze Listino) { throw BackOffice.NotKept("TestaSeCategoriaSuccessivaDiAltraCategoriaByListinoCats"); }
    }

    public partial class PietanzaClass
    {
        global::zennoLia.LinguaListino global::zennoLia.Pietanza.lingua { get { throw BackOffice.NotKept("lingua"); } set { throw BackOffice.NotKept("lingua"); } }
        bool global::zennoLia.Pietanza.SpesaTrasporto { get { throw BackOffice.NotKept("SpesaTrasporto"); } set { throw BackOffice.NotKept("SpesaTrasporto"); } }
        global::stdole.StdFont global::zennoLia.Pietanza.FontUser { get { throw BackOffice.NotKept("FontUser"); } set { throw BackOffice.NotKept("FontUser"); } }
        bool global::zennoLia.Pietanza.IsPietanzaServizio { get { throw BackOffice.NotKept("IsPietanzaServizio"); } set { throw BackOffice.NotKept("IsPietanzaServizio"); } }
        bool global::zennoLia.Pietanza.IsPietanzaSconto { get { throw BackOffice.NotKept("IsPietanzaSconto"); } set { throw BackOffice.NotKept("IsPietanzaSconto"); } }
        bool global::zennoLia.Pietanza.IsEmettiTallon { get { throw BackOffice.NotKept("IsEmettiTallon"); } set { throw BackOffice.NotKept("IsEmettiTallon"); } }
        bool global::zennoLia.Pietanza.PremioFid_IsContributo { get { throw BackOffice.NotKept("PremioFid_IsContributo"); } set { throw BackOffice.NotKept("PremioFid_IsContributo"); } }
        bool global::zennoLia.Pietanza.IsIgnoraPrezziVariazioni { get { throw BackOffice.NotKept("IsIgnoraPrezziVariazioni"); } set { throw BackOffice.NotKept("IsIgnoraPrezziVariazioni"); } }
        bool global::zennoLia.Pietanza.IsEmettiTallon_Riepilogativo { get { throw BackOffice.NotKept("IsEmettiTallon_Riepilogativo"); } set { throw BackOffice.NotKept("IsEmettiTallon_Riepilogativo"); } }
        string global::zennoLia.Pietanza.datoExtra_Testo1 { get { throw BackOffice.NotKept("datoExtra_Testo1"); } set { throw BackOffice.NotKept("datoExtra_Testo1"); } }
        string global::zennoLia.Pietanza.datoExtra_Testo2 { get { throw BackOffice.NotKept("datoExtra_Testo2"); } set { throw BackOffice.NotKept("datoExtra_Testo2"); } }
        string global::zennoLia.Pietanza.datoExtra_Testo3 { get { throw BackOffice.NotKept("datoExtra_Testo3"); } set { throw BackOffice.NotKept("datoExtra_Testo3"); } }
        string global::zennoLia.Pietanza.datoExtra_id1_Descrizione { get { throw BackOffice.NotKept("datoExtra_id1_Descrizione"); } set { throw BackOffice.NotKept("datoExtra_id1_Descrizione"); } }
        string global::zennoLia.Pietanza.datoExtra_id2_Descrizione { get { throw BackOffice.NotKept("datoExtra_id2_Descrizione"); } set { throw BackOffice.NotKept("datoExtra_id2_Descrizione"); } }
        string global::zennoLia.Pietanza.datoExtra_id3_Descrizione { get { throw BackOffice.NotKept("datoExtra_id3_Descrizione"); } set { throw BackOffice.NotKept("datoExtra_id3_Descrizione"); } }
        int global::zennoLia.Pietanza.datoExtra_id1 { get { throw BackOffice.NotKept("datoExtra_id1"); } set { throw BackOffice.NotKept("datoExtra_id1"); } }
        int global::zennoLia.Pietanza.datoExtra_id2 { get { throw BackOffice.NotKept("datoExtra_id2"); } set { throw BackOffice.NotKept("datoExtra_id2"); } }
        int global::zennoLia.Pietanza.datoExtra_id3 { get { throw BackOffice.NotKept("datoExtra_id3"); } set { throw BackOffice.NotKept("datoExtra_id3"); } }
        global::zennoLia.TipoPremioPietanza global::zennoLia.Pietanza.TipoPremio { get { throw BackOffice.NotKept("TipoPremio"); } set { throw BackOffice.NotKept("TipoPremio"); } }
        double global::zennoLia.Pietanza.ValorePremio { get { throw BackOffice.NotKept("ValorePremio"); } set { throw BackOffice.NotKept("ValorePremio"); } }
        bool global::zennoLia.Pietanza.HasGiacenzaLight { get { throw BackOffice.NotKept("HasGiacenzaLight"); } set { throw BackOffice.NotKept("HasGiacenzaLight"); } }
        double global::zennoLia.Pietanza.SogliaSegnalazioneGiacenzaLight { get { throw BackOffice.NotKept("SogliaSegnalazioneGiacenzaLight"); } set { throw BackOffice.NotKept("SogliaSegnalazioneGiacenzaLight"); } }
        double global::zennoLia.Pietanza.GiacenzaLight { get { throw BackOffice.NotKept("GiacenzaLight"); } set { throw BackOffice.NotKept("GiacenzaLight"); } }
        string global::zennoLia._Pietanza.DescrizioneLingua_Pietanza(ref global::zennoLia.LinguaListino lingua) { throw BackOffice.NotKept("DescrizioneLingua_Pietanza"); }
        global::zennoLia.LinguaListino global::zennoLia._Pietanza.get_lingua() { throw BackOffice.NotKept("get_lingua"); }
        void global::zennoLia._Pietanza.set_lingua(ref global::zennoLia.LinguaListino p0) { throw BackOffice.NotKept("set_lingua"); }
        void global::zennoLia._Pietanza.load(ref int id, ref global::zennoLia.LinguaListino lingua) { throw BackOffice.NotKept("load"); }
        object global::zennoLia._Pietanza.AttivaPietanza(ref double value, ref bool isPreload) { throw BackOffice.NotKept("AttivaPietanza"); }
        void global::zennoLia._Pietanza.set_SpesaTrasporto(ref bool p0) { throw BackOffice.NotKept("set_SpesaTrasporto"); }
        bool global::zennoLia._Pietanza.get_SpesaTrasporto() { throw BackOffice.NotKept("get_SpesaTrasporto"); }
        global::stdole.StdFont global::zennoLia._Pietanza.get_FontUser() { throw BackOffice.NotKept("get_FontUser"); }
        void global::zennoLia._Pietanza.set_FontUser(ref global::stdole.StdFont p0) { throw BackOffice.NotKept("set_FontUser"); }
        bool global::zennoLia._Pietanza.EliminaPietanza() { throw BackOffice.NotKept("EliminaPietanza"); }
        bool global::zennoLia._Pietanza.get_IsPietanzaServizio() { throw BackOffice.NotKept("get_IsPietanzaServizio"); }
        void global::zennoLia._Pietanza.set_IsPietanzaServizio(ref bool p0) { throw BackOffice.NotKept("set_IsPietanzaServizio"); }
        bool global::zennoLia._Pietanza.get_IsPietanzaSconto() { throw BackOffice.NotKept("get_IsPietanzaSconto"); }
        void global::zennoLia._Pietanza.set_IsPietanzaSconto(ref bool p0) { throw BackOffice.NotKept("set_IsPietanzaSconto"); }
        bool global::zennoLia._Pietanza.get_IsEmettiTallon() { throw BackOffice.NotKept("get_IsEmettiTallon"); }
        void global::zennoLia._Pietanza.set_IsEmettiTallon(ref bool p0) { throw BackOffice.NotKept("set_IsEmettiTallon"); }
        bool global::zennoLia._Pietanza.get_PremioFid_IsContributo() { throw BackOffice.NotKept("get_PremioFid_IsContributo"); }
        void global::zennoLia._Pietanza.set_PremioFid_IsContributo(ref bool p0) { throw BackOffice.NotKept("set_PremioFid_IsContributo"); }
        bool global::zennoLia._Pietanza.get_IsIgnoraPrezziVariazioni() { throw BackOffice.NotKept("get_IsIgnoraPrezziVariazioni"); }
        void global::zennoLia._Pietanza.set_IsIgnoraPrezziVariazioni(ref bool p0) { throw BackOffice.NotKept("set_IsIgnoraPrezziVariazioni"); }
        bool global::zennoLia._Pietanza.get_IsEmettiTallon_Riepilogativo() { throw BackOffice.NotKept("get_IsEmettiTallon_Riepilogativo"); }
        void global::zennoLia._Pietanza.set_IsEmettiTallon_Riepilogativo(ref bool p0) { throw BackOffice.NotKept("set_IsEmettiTallon_Riepilogativo"); }
        bool global::zennoLia._Pietanza.get_IsMenuGiorno() { throw BackOffice.NotKept("get_IsMenuGiorno"); }
        void global::zennoLia._Pietanza.set_IsMenuGiorno(ref bool p0) { throw BackOffice.NotKept("set_IsMenuGiorno"); }
        string global::zennoLia._Pietanza.get_datoExtra_Testo1() { throw BackOffice.NotKept("get_datoExtra_Testo1"); }
        void global::zennoLia._Pietanza.set_datoExtra_Testo1(ref string p0) { throw BackOffice.NotKept("set_datoExtra_Testo1"); }
        string global::zennoLia._Pietanza.get_datoExtra_Testo2() { throw BackOffice.NotKept("get_datoExtra_Testo2"); }
        void global::zennoLia._Pietanza.set_datoExtra_Testo2(ref string p0) { throw BackOffice.NotKept("set_datoExtra_Testo2"); }
        string global::zennoLia._Pietanza.get_datoExtra_Testo3() { throw BackOffice.NotKept("get_datoExtra_Testo3"); }
        void global::zennoLia._Pietanza.set_datoExtra_Testo3(ref string p0) { throw BackOffice.NotKept("set_datoExtra_Testo3"); }
        string global::zennoLia._Pietanza.get_datoExtra_id1_Descrizione() { throw BackOffice.NotKept("get_datoExtra_id1_Descrizione"); }
        void global::zennoLia._Pietanza.set_datoExtra_id1_Descrizione(ref string p0) { throw BackOffice.NotKept("set_datoExtra_id1_Descrizione"); }
        string global::zennoLia._Pietanza.get_datoExtra_id2_Descrizione() { throw BackOffice.NotKept("get_datoExtra_id2_Descrizione"); }
        void global::zennoLia._Pietanza.set_datoExtra_id2_Descrizione(ref string p0) { throw BackOffice.NotKept("set_datoExtra_id2_Descrizione"); }
        string global::zennoLia._Pietanza.get_datoExtra_id3_Descrizione() { throw BackOffice.NotKept("get_datoExtra_id3_Descrizione"); }
        void global::zennoLia._Pietanza.set_datoExtra_id3_Descrizione(ref string p0) { throw BackOffice.NotKept("set_datoExtra_id3_Descrizione"); }
        int global::zennoLia._Pietanza.get_datoExtra_id1() { throw BackOffice.NotKept("get_datoExtra_id1"); }
        void global::zennoLia._Pietanza.set_datoExtra_id1(ref int p0) { throw BackOffice.NotKept("set_datoExtra_id1"); }
        int global::zennoLia._Pietanza.get_datoExtra_id2() { throw BackOffice.NotKept("get_datoExtra_id2"); }
        void global::zennoLia._Pietanza.set_datoExtra_id2(ref int p0) { throw BackOffice.NotKept("set_datoExtra_id2"); }
        int global::zennoLia._Pietanza.get_datoExtra_id3() { throw BackOffice.NotKept("get_datoExtra_id3"); }
        void global::zennoLia._Pietanza.set_datoExtra_id3(ref int p0) { throw BackOffice.NotKept("set_datoExtra_id3"); }
        global::zennoLia.TipoPremioPietanza global::zennoLia._Pietanza.get_TipoPremio() { throw BackOffice.NotKept("get_TipoPremio"); }
        void global::zennoLia._Pietanza.set_TipoPremio(ref global::zennoLia.TipoPremioPietanza p0) { throw BackOffice.NotKept("set_TipoPremio"); }
        double global::zennoLia._Pietanza.get_ValorePremio() { throw BackOffice.NotKept("get_ValorePremio"); }
        void global::zennoLia._Pietanza.set_ValorePremio(ref double p0) { throw BackOffice.NotKept("set_ValorePremio"); }
        bool global::zennoLia._Pietanza.get_HasGiacenzaLight() { throw BackOffice.NotKept("get_HasGiacenzaLight"); }
        void global::zennoLia._Pietanza.set_HasGiacenzaLight(ref bool p0) { throw BackOffice.NotKept("set_HasGiacenzaLight"); }
        double global::zennoLia._Pietanza.get_SogliaSegnalazioneGiacenzaLight() { throw BackOffice.NotKept("get_SogliaSegnalazioneGiacenzaLight"); }
        void global::zennoLia._Pietanza.set_SogliaSegnalazioneGiacenzaLight(ref double p0) { throw BackOffice.NotKept("set_SogliaSegnalazioneGiacenzaLight"); }
        double global::zennoLia._Pietanza.get_GiacenzaLight() { throw BackOffice.NotKept("get_GiacenzaLight"); }
        void global::zennoLia._Pietanza.set_GiacenzaLight(ref double p0) { throw BackOffice.NotKept("set_GiacenzaLight"); }
    }

    public partial class VariazioneClass
    {
        global::zennoLia.LinguaListino global::zennoLia.Variazione.lingua { get { throw BackOffice.NotKept("lingua"); } set { throw BackOffice.NotKept("lingua"); } }
        double global::zennoLia.Variazione.aliquotaIva { get { throw BackOffice.NotKept("aliquotaIva"); } set { throw BackOffice.NotKept("aliquotaIva"); } }
        string global::zennoLia.Variazione.um { get { throw BackOffice.NotKept("um"); } set { throw BackOffice.NotKept("um"); } }
        double global::zennoLia.Variazione.prezzoADim { get { throw BackOffice.NotKept("prezzoADim"); } set { throw BackOffice.NotKept("prezzoADim"); } }
        double global::zennoLia.Variazione.prezzoBDim { get { throw BackOffice.NotKept("prezzoBDim"); } set { throw BackOffice.NotKept("prezzoBDim"); } }
        double global::zennoLia.Variazione.prezzoCDim { get { throw BackOffice.NotKept("prezzoCDim"); } set { throw BackOffice.NotKept("prezzoCDim"); } }
        string global::zennoLia.Variazione.DescrizioneAggiunta { get { throw BackOffice.NotKept("DescrizioneAggiunta"); } set { throw BackOffice.NotKept("DescrizioneAggiunta"); } }
        string global::zennoLia.Variazione.DescrizioneDiminuzione { get { throw BackOffice.NotKept("DescrizioneDiminuzione"); } set { throw BackOffice.NotKept("DescrizioneDiminuzione"); } }
        double global::zennoLia.Variazione.prezzoADim_Mezza { get { throw BackOffice.NotKept("prezzoADim_Mezza"); } set { throw BackOffice.NotKept("prezzoADim_Mezza"); } }
        double global::zennoLia.Variazione.prezzoBDim_Mezza { get { throw BackOffice.NotKept("prezzoBDim_Mezza"); } set { throw BackOffice.NotKept("prezzoBDim_Mezza"); } }
        double global::zennoLia.Variazione.prezzoCDim_Mezza { get { throw BackOffice.NotKept("prezzoCDim_Mezza"); } set { throw BackOffice.NotKept("prezzoCDim_Mezza"); } }
        double global::zennoLia.Variazione.prezzoADim_Terzo { get { throw BackOffice.NotKept("prezzoADim_Terzo"); } set { throw BackOffice.NotKept("prezzoADim_Terzo"); } }
        double global::zennoLia.Variazione.prezzoBDim_Terzo { get { throw BackOffice.NotKept("prezzoBDim_Terzo"); } set { throw BackOffice.NotKept("prezzoBDim_Terzo"); } }
        double global::zennoLia.Variazione.prezzoCDim_Terzo { get { throw BackOffice.NotKept("prezzoCDim_Terzo"); } set { throw BackOffice.NotKept("prezzoCDim_Terzo"); } }
        double global::zennoLia.Variazione.prezzoADim_quarto { get { throw BackOffice.NotKept("prezzoADim_quarto"); } set { throw BackOffice.NotKept("prezzoADim_quarto"); } }
        double global::zennoLia.Variazione.prezzoBDim_quarto { get { throw BackOffice.NotKept("prezzoBDim_quarto"); } set { throw BackOffice.NotKept("prezzoBDim_quarto"); } }
        double global::zennoLia.Variazione.prezzoCDim_quarto { get { throw BackOffice.NotKept("prezzoCDim_quarto"); } set { throw BackOffice.NotKept("prezzoCDim_quarto"); } }
        double global::zennoLia.Variazione.prezzoA_Terzo { get { throw BackOffice.NotKept("prezzoA_Terzo"); } set { throw BackOffice.NotKept("prezzoA_Terzo"); } }
        double global::zennoLia.Variazione.prezzoB_Terzo { get { throw BackOffice.NotKept("prezzoB_Terzo"); } set { throw BackOffice.NotKept("prezzoB_Terzo"); } }
        double global::zennoLia.Variazione.prezzoC_Terzo { get { throw BackOffice.NotKept("prezzoC_Terzo"); } set { throw BackOffice.NotKept("prezzoC_Terzo"); } }
        double global::zennoLia.Variazione.prezzoA_Libero1 { get { throw BackOffice.NotKept("prezzoA_Libero1"); } set { throw BackOffice.NotKept("prezzoA_Libero1"); } }
        double global::zennoLia.Variazione.prezzoB_Libero1 { get { throw BackOffice.NotKept("prezzoB_Libero1"); } set { throw BackOffice.NotKept("prezzoB_Libero1"); } }
        double global::zennoLia.Variazione.prezzoC_Libero1 { get { throw BackOffice.NotKept("prezzoC_Libero1"); } set { throw BackOffice.NotKept("prezzoC_Libero1"); } }
        double global::zennoLia.Variazione.prezzoA_Libero2 { get { throw BackOffice.NotKept("prezzoA_Libero2"); } set { throw BackOffice.NotKept("prezzoA_Libero2"); } }
        double global::zennoLia.Variazione.prezzoB_Libero2 { get { throw BackOffice.NotKept("prezzoB_Libero2"); } set { throw BackOffice.NotKept("prezzoB_Libero2"); } }
        double global::zennoLia.Variazione.prezzoC_Libero2 { get { throw BackOffice.NotKept("prezzoC_Libero2"); } set { throw BackOffice.NotKept("prezzoC_Libero2"); } }
        double global::zennoLia.Variazione.prezzoA_Libero3 { get { throw BackOffice.NotKept("prezzoA_Libero3"); } set { throw BackOffice.NotKept("prezzoA_Libero3"); } }
        double global::zennoLia.Variazione.prezzoB_Libero3 { get { throw BackOffice.NotKept("prezzoB_Libero3"); } set { throw BackOffice.NotKept("prezzoB_Libero3"); } }
        double global::zennoLia.Variazione.prezzoC_Libero3 { get { throw BackOffice.NotKept("prezzoC_Libero3"); } set { throw BackOffice.NotKept("prezzoC_Libero3"); } }
        double global::zennoLia.Variazione.prezzoA_Libero4 { get { throw BackOffice.NotKept("prezzoA_Libero4"); } set { throw BackOffice.NotKept("prezzoA_Libero4"); } }
        double global::zennoLia.Variazione.prezzoB_Libero4 { get { throw BackOffice.NotKept("prezzoB_Libero4"); } set { throw BackOffice.NotKept("prezzoB_Libero4"); } }
        double global::zennoLia.Variazione.prezzoC_Libero4 { get { throw BackOffice.NotKept("prezzoC_Libero4"); } set { throw BackOffice.NotKept("prezzoC_Libero4"); } }
        bool global::zennoLia.Variazione.isVariazioneVeloce { get { throw BackOffice.NotKept("isVariazioneVeloce"); } set { throw BackOffice.NotKept("isVariazioneVeloce"); } }
        bool global::zennoLia.Variazione.IsHidePlusOrMinusIcon { get { throw BackOffice.NotKept("IsHidePlusOrMinusIcon"); } set { throw BackOffice.NotKept("IsHidePlusOrMinusIcon"); } }
        global::stdole.StdFont global::zennoLia.Variazione.FontUser { get { throw BackOffice.NotKept("FontUser"); } set { throw BackOffice.NotKept("FontUser"); } }
        double global::zennoLia._Variazione.GetPrezzoVariazioneFormatoPorzione(ref short formato, ref double porzione, ref short idListino, ref bool isDiminuzione) { throw BackOffice.NotKept("GetPrezzoVariazioneFormatoPorzione"); }
        object global::zennoLia._Variazione.SetPrezzoVariazioneFormatoPorzione(ref short formato, ref double porzione, ref short idListino, ref bool isDiminuzione, ref double prezzo) { throw BackOffice.NotKept("SetPrezzoVariazioneFormatoPorzione"); }
        string global::zennoLia._Variazione.DescrizioneLingua_Variazione(ref global::zennoLia.LinguaListino lingua) { throw BackOffice.NotKept("DescrizioneLingua_Variazione"); }
        string global::zennoLia._Variazione.DescrizioneLingua_Diminuzione_Variazione(ref global::zennoLia.LinguaListino lingua) { throw BackOffice.NotKept("DescrizioneLingua_Diminuzione_Variazione"); }
        string global::zennoLia._Variazione.DescrizioneLingua_Aggiunta_Variazione(ref global::zennoLia.LinguaListino lingua) { throw BackOffice.NotKept("DescrizioneLingua_Aggiunta_Variazione"); }
        void global::zennoLia._Variazione.eliminaVariazione() { throw BackOffice.NotKept("eliminaVariazione"); }
        int global::zennoLia._Variazione.creaVariazione() { throw BackOffice.NotKept("creaVariazione"); }
        global::zennoLia.LinguaListino global::zennoLia._Variazione.get_lingua() { throw BackOffice.NotKept("get_lingua"); }
        void global::zennoLia._Variazione.set_lingua(ref global::zennoLia.LinguaListino p0) { throw BackOffice.NotKept("set_lingua"); }
        void global::zennoLia._Variazione.load(ref int id, ref global::zennoLia.LinguaListino lingua) { throw BackOffice.NotKept("load"); }
        string global::zennoLia._Variazione.get_descrizione() { throw BackOffice.NotKept("get_descrizione"); }
        void global::zennoLia._Variazione.set_descrizione(ref string p0) { throw BackOffice.NotKept("set_descrizione"); }
        double global::zennoLia._Variazione.get_aliquotaIva() { throw BackOffice.NotKept("get_aliquotaIva"); }
        void global::zennoLia._Variazione.set_aliquotaIva(ref double p0) { throw BackOffice.NotKept("set_aliquotaIva"); }
        string global::zennoLia._Variazione.get_um() { throw BackOffice.NotKept("get_um"); }
        void global::zennoLia._Variazione.set_um(ref string p0) { throw BackOffice.NotKept("set_um"); }
        double global::zennoLia._Variazione.get_prezzoA() { throw BackOffice.NotKept("get_prezzoA"); }
        double global::zennoLia._Variazione.get_prezzoB() { throw BackOffice.NotKept("get_prezzoB"); }
        double global::zennoLia._Variazione.get_prezzoC() { throw BackOffice.NotKept("get_prezzoC"); }
        void global::zennoLia._Variazione.set_prezzoA(ref double p0) { throw BackOffice.NotKept("set_prezzoA"); }
        double global::zennoLia._Variazione.get_prezzoADim() { throw BackOffice.NotKept("get_prezzoADim"); }
        double global::zennoLia._Variazione.get_prezzoBDim() { throw BackOffice.NotKept("get_prezzoBDim"); }
        double global::zennoLia._Variazione.get_prezzoCDim() { throw BackOffice.NotKept("get_prezzoCDim"); }
        string global::zennoLia._Variazione.get_DescrizioneAggiunta() { throw BackOffice.NotKept("get_DescrizioneAggiunta"); }
        void global::zennoLia._Variazione.set_DescrizioneAggiunta(ref string p0) { throw BackOffice.NotKept("set_DescrizioneAggiunta"); }
        string global::zennoLia._Variazione.get_DescrizioneDiminuzione() { throw BackOffice.NotKept("get_DescrizioneDiminuzione"); }
        void global::zennoLia._Variazione.set_DescrizioneDiminuzione(ref string p0) { throw BackOffice.NotKept("set_DescrizioneDiminuzione"); }
        bool global::zennoLia._Variazione.get_AttivaAggiunta() { throw BackOffice.NotKept("get_AttivaAggiunta"); }
        void global::zennoLia._Variazione.set_AttivaAggiunta(ref bool p0) { throw BackOffice.NotKept("set_AttivaAggiunta"); }
        bool global::zennoLia._Variazione.get_AttivaDiminuzione() { throw BackOffice.NotKept("get_AttivaDiminuzione"); }
        void global::zennoLia._Variazione.set_AttivaDiminuzione(ref bool p0) { throw BackOffice.NotKept("set_AttivaDiminuzione"); }
        void global::zennoLia._Variazione.set_prezzoB(ref double p0) { throw BackOffice.NotKept("set_prezzoB"); }
        void global::zennoLia._Variazione.set_prezzoC(ref double p0) { throw BackOffice.NotKept("set_prezzoC"); }
        void global::zennoLia._Variazione.set_prezzoADim(ref double p0) { throw BackOffice.NotKept("set_prezzoADim"); }
        void global::zennoLia._Variazione.set_prezzoBDim(ref double p0) { throw BackOffice.NotKept("set_prezzoBDim"); }
        void global::zennoLia._Variazione.set_prezzoCDim(ref double p0) { throw BackOffice.NotKept("set_prezzoCDim"); }
        double global::zennoLia._Variazione.get_prezzoA_Mezza() { throw BackOffice.NotKept("get_prezzoA_Mezza"); }
        double global::zennoLia._Variazione.get_prezzoB_Mezza() { throw BackOffice.NotKept("get_prezzoB_Mezza"); }
        double global::zennoLia._Variazione.get_prezzoC_Mezza() { throw BackOffice.NotKept("get_prezzoC_Mezza"); }
        void global::zennoLia._Variazione.set_prezzoA_Mezza(ref double p0) { throw BackOffice.NotKept("set_prezzoA_Mezza"); }
        void global::zennoLia._Variazione.set_prezzoB_Mezza(ref double p0) { throw BackOffice.NotKept("set_prezzoB_Mezza"); }
        void global::zennoLia._Variazione.set_prezzoC_Mezza(ref double p0) { throw BackOffice.NotKept("set_prezzoC_Mezza"); }
        void global::zennoLia._Variazione.set_prezzoADim_Mezza(ref double p0) { throw BackOffice.NotKept("set_prezzoADim_Mezza"); }
        void global::zennoLia._Variazione.set_prezzoBDim_Mezza(ref double p0) { throw BackOffice.NotKept("set_prezzoBDim_Mezza"); }
        void global::zennoLia._Variazione.set_prezzoCDim_Mezza(ref double p0) { throw BackOffice.NotKept("set_prezzoCDim_Mezza"); }
        double global::zennoLia._Variazione.get_prezzoADim_Mezza() { throw BackOffice.NotKept("get_prezzoADim_Mezza"); }
        double global::zennoLia._Variazione.get_prezzoBDim_Mezza() { throw BackOffice.NotKept("get_prezzoBDim_Mezza"); }
        double global::zennoLia._Variazione.get_prezzoCDim_Mezza() { throw BackOffice.NotKept("get_prezzoCDim_Mezza"); }
        double global::zennoLia._Variazione.get_prezzoADim_Terzo() { throw BackOffice.NotKept("get_prezzoADim_Terzo"); }
        double global::zennoLia._Variazione.get_prezzoBDim_Terzo() { throw BackOffice.NotKept("get_prezzoBDim_Terzo"); }
        double global::zennoLia._Variazione.get_prezzoCDim_Terzo() { throw BackOffice.NotKept("get_prezzoCDim_Terzo"); }
        double global::zennoLia._Variazione.get_prezzoADim_quarto() { throw BackOffice.NotKept("get_prezzoADim_quarto"); }
        double global::zennoLia._Variazione.get_prezzoBDim_quarto() { throw BackOffice.NotKept("get_prezzoBDim_quarto"); }
        double global::zennoLia._Variazione.get_prezzoCDim_quarto() { throw BackOffice.NotKept("get_prezzoCDim_quarto"); }
        double global::zennoLia._Variazione.get_prezzoA_Quarto() { throw BackOffice.NotKept("get_prezzoA_Quarto"); }
        double global::zennoLia._Variazione.get_prezzoB_Quarto() { throw BackOffice.NotKept("get_prezzoB_Quarto"); }
        double global::zennoLia._Variazione.get_prezzoC_Quarto() { throw BackOffice.NotKept("get_prezzoC_Quarto"); }
        void global::zennoLia._Variazione.set_prezzoA_Quarto(ref double p0) { throw BackOffice.NotKept("set_prezzoA_Quarto"); }
        void global::zennoLia._Variazione.set_prezzoB_Quarto(ref double p0) { throw BackOffice.NotKept("set_prezzoB_Quarto"); }
        void global::zennoLia._Variazione.set_prezzoC_Quarto(ref double p0) { throw BackOffice.NotKept("set_prezzoC_Quarto"); }
        void global::zennoLia._Variazione.set_prezzoADim_quarto(ref double p0) { throw BackOffice.NotKept("set_prezzoADim_quarto"); }
        void global::zennoLia._Variazione.set_prezzoBDim_quarto(ref double p0) { throw BackOffice.NotKept("set_prezzoBDim_quarto"); }
        void global::zennoLia._Variazione.set_prezzoCDim_quarto(ref double p0) { throw BackOffice.NotKept("set_prezzoCDim_quarto"); }
        double global::zennoLia._Variazione.get_prezzoA_Terzo() { throw BackOffice.NotKept("get_prezzoA_Terzo"); }
        double global::zennoLia._Variazione.get_prezzoB_Terzo() { throw BackOffice.NotKept("get_prezzoB_Terzo"); }
        double global::zennoLia._Variazione.get_prezzoC_Terzo() { throw BackOffice.NotKept("get_prezzoC_Terzo"); }
        void global::zennoLia._Variazione.set_prezzoA_Terzo(ref double p0) { throw BackOffice.NotKept("set_prezzoA_Terzo"); }
        void global::zennoLia._Variazione.set_prezzoB_Terzo(ref double p0) { throw BackOffice.NotKept("set_prezzoB_Terzo"); }
        void global::zennoLia._Variazione.set_prezzoC_Terzo(ref double p0) { throw BackOffice.NotKept("set_prezzoC_Terzo"); }
        void global::zennoLia._Variazione.set_prezzoADim_Terzo(ref double p0) { throw BackOffice.NotKept("set_prezzoADim_Terzo"); }
        void global::zennoLia._Variazione.set_prezzoBDim_Terzo(ref double p0) { throw BackOffice.NotKept("set_prezzoBDim_Terzo"); }
        void global::zennoLia._Variazione.set_prezzoCDim_Terzo(ref double p0) { throw BackOffice.NotKept("set_prezzoCDim_Terzo"); }
        double global::zennoLia._Variazione.get_prezzoA_Libero1() { throw BackOffice.NotKept("get_prezzoA_Libero1"); }
        double global::zennoLia._Variazione.get_prezzoB_Libero1() { throw BackOffice.NotKept("get_prezzoB_Libero1"); }
        double global::zennoLia._Variazione.get_prezzoC_Libero1() { throw BackOffice.NotKept("get_prezzoC_Libero1"); }
        void global::zennoLia._Variazione.set_prezzoA_Libero1(ref double p0) { throw BackOffice.NotKept("set_prezzoA_Libero1"); }
        void global::zennoLia._Variazione.set_prezzoB_Libero1(ref double p0) { throw BackOffice.NotKept("set_prezzoB_Libero1"); }
        void global::zennoLia._Variazione.set_prezzoC_Libero1(ref double p0) { throw BackOffice.NotKept("set_prezzoC_Libero1"); }
        double global::zennoLia._Variazione.get_prezzoA_Libero2() { throw BackOffice.NotKept("get_prezzoA_Libero2"); }
        double global::zennoLia._Variazione.get_prezzoB_Libero2() { throw BackOffice.NotKept("get_prezzoB_Libero2"); }
        double global::zennoLia._Variazione.get_prezzoC_Libero2() { throw BackOffice.NotKept("get_prezzoC_Libero2"); }
        void global::zennoLia._Variazione.set_prezzoA_Libero2(ref double p0) { throw BackOffice.NotKept("set_prezzoA_Libero2"); }
        void global::zennoLia._Variazione.set_prezzoB_Libero2(ref double p0) { throw BackOffice.NotKept("set_prezzoB_Libero2"); }
        void global::zennoLia._Variazione.set_prezzoC_Libero2(ref double p0) { throw BackOffice.NotKept("set_prezzoC_Libero2"); }
        double global::zennoLia._Variazione.get_prezzoA_Libero3() { throw BackOffice.NotKept("get_prezzoA_Libero3"); }
        double global::zennoLia._Variazione.get_prezzoB_Libero3() { throw BackOffice.NotKept("get_prezzoB_Libero3"); }
        double global::zennoLia._Variazione.get_prezzoC_Libero3() { throw BackOffice.NotKept("get_prezzoC_Libero3"); }
        void global::zennoLia._Variazione.set_prezzoA_Libero3(ref double p0) { throw BackOffice.NotKept("set_prezzoA_Libero3"); }
        void global::zennoLia._Variazione.set_prezzoB_Libero3(ref double p0) { throw BackOffice.NotKept("set_prezzoB_Libero3"); }
        void global::zennoLia._Variazione.set_prezzoC_Libero3(ref double p0) { throw BackOffice.NotKept("set_prezzoC_Libero3"); }
        double global::zennoLia._Variazione.get_prezzoA_Libero4() { throw BackOffice.NotKept("get_prezzoA_Libero4"); }
        double global::zennoLia._Variazione.get_prezzoB_Libero4() { throw BackOffice.NotKept("get_prezzoB_Libero4"); }
        double global::zennoLia._Variazione.get_prezzoC_Libero4() { throw BackOffice.NotKept("get_prezzoC_Libero4"); }
        void global::zennoLia._Variazione.set_prezzoA_Libero4(ref double p0) { throw BackOffice.NotKept("set_prezzoA_Libero4"); }
        void global::zennoLia._Variazione.set_prezzoB_Libero4(ref double p0) { throw BackOffice.NotKept("set_prezzoB_Libero4"); }
        void global::zennoLia._Variazione.set_prezzoC_Libero4(ref double p0) { throw BackOffice.NotKept("set_prezzoC_Libero4"); }
        bool global::zennoLia._Variazione.get_isVariazioneVeloce() { throw BackOffice.NotKept("get_isVariazioneVeloce"); }
        void global::zennoLia._Variazione.set_isVariazioneVeloce(ref bool p0) { throw BackOffice.NotKept("set_isVariazioneVeloce"); }
        bool global::zennoLia._Variazione.get_IsHidePlusOrMinusIcon() { throw BackOffice.NotKept("get_IsHidePlusOrMinusIcon"); }
        void global::zennoLia._Variazione.set_IsHidePlusOrMinusIcon(ref bool p0) { throw BackOffice.NotKept("set_IsHidePlusOrMinusIcon"); }
        global::stdole.StdFont global::zennoLia._Variazione.get_FontUser() { throw BackOffice.NotKept("get_FontUser"); }
        void global::zennoLia._Variazione.set_FontUser(ref global::stdole.StdFont p0) { throw BackOffice.NotKept("set_FontUser"); }
    }

    public partial class categoriaVariazioniClass
    {
        global::zennoLia.LinguaListino global::zennoLia.categoriaVariazioni.lingua { get { throw BackOffice.NotKept("lingua"); } set { throw BackOffice.NotKept("lingua"); } }
        int global::zennoLia.categoriaVariazioni.idIcona { get { throw BackOffice.NotKept("idIcona"); } set { throw BackOffice.NotKept("idIcona"); } }
        int global::zennoLia.categoriaVariazioni.idIcon { get { throw BackOffice.NotKept("idIcon"); } set { throw BackOffice.NotKept("idIcon"); } }
        global::stdole.StdFont global::zennoLia.categoriaVariazioni.FontUser { get { throw BackOffice.NotKept("FontUser"); } set { throw BackOffice.NotKept("FontUser"); } }
        global::zennoLia.LinguaListino global::zennoLia._categoriaVariazioni.get_lingua() { throw BackOffice.NotKept("get_lingua"); }
        void global::zennoLia._categoriaVariazioni.set_lingua(ref global::zennoLia.LinguaListino p0) { throw BackOffice.NotKept("set_lingua"); }
        void global::zennoLia._categoriaVariazioni.loadEx_1(ref int id, ref string LDdescrizione, ref string LDDescrizionePulsante, ref int LDColoreTesto, ref int LDColorePulsante, ref short LDFiltroPietanza, ref global::System.Array LDVettoreDescrizioni) { throw BackOffice.NotKept("loadEx_1"); }
        void global::zennoLia._categoriaVariazioni.load(ref int id) { throw BackOffice.NotKept("load"); }
        int global::zennoLia._categoriaVariazioni.get_idIcona() { throw BackOffice.NotKept("get_idIcona"); }
        void global::zennoLia._categoriaVariazioni.set_idIcona(ref int p0) { throw BackOffice.NotKept("set_idIcona"); }
        void global::zennoLia._categoriaVariazioni.set_id(ref int p0) { throw BackOffice.NotKept("set_id"); }
        int global::zennoLia._categoriaVariazioni.get_id() { throw BackOffice.NotKept("get_id"); }
        int global::zennoLia._categoriaVariazioni.get_idIcon() { throw BackOffice.NotKept("get_idIcon"); }
        bool global::zennoLia._categoriaVariazioni.eliminaCategoriaVariazioni() { throw BackOffice.NotKept("eliminaCategoriaVariazioni"); }
        int global::zennoLia._categoriaVariazioni.creaCategoriaVariazioni() { throw BackOffice.NotKept("creaCategoriaVariazioni"); }
        string global::zennoLia._categoriaVariazioni.get_descrizione() { throw BackOffice.NotKept("get_descrizione"); }
        void global::zennoLia._categoriaVariazioni.set_descrizione(ref string p0) { throw BackOffice.NotKept("set_descrizione"); }
        void global::zennoLia._categoriaVariazioni.set_idIcon(ref int p0) { throw BackOffice.NotKept("set_idIcon"); }
        global::VBA.Collection global::zennoLia._categoriaVariazioni.filtraVariazioni_IngredientiPietanza(ref global::zennoLia.Pietanza pietanzaFiltro) { throw BackOffice.NotKept("filtraVariazioni_IngredientiPietanza"); }
        global::stdole.StdFont global::zennoLia._categoriaVariazioni.get_FontUser() { throw BackOffice.NotKept("get_FontUser"); }
        void global::zennoLia._categoriaVariazioni.set_FontUser(ref global::stdole.StdFont p0) { throw BackOffice.NotKept("set_FontUser"); }
    }

    public partial class VariazioneRigaComandaClass
    {
        global::zennoLia.LinguaListino global::zennoLia.VariazioneRigaComanda.lingua { get { throw BackOffice.NotKept("lingua"); } set { throw BackOffice.NotKept("lingua"); } }
        global::VBA.Collection global::zennoLia.VariazioneRigaComanda.Faxdata { get { throw BackOffice.NotKept("Faxdata"); } set { throw BackOffice.NotKept("Faxdata"); } }
        global::zennoLia.kTipoVariazione global::zennoLia.VariazioneRigaComanda.TipoVariazione { get { throw BackOffice.NotKept("TipoVariazione"); } set { throw BackOffice.NotKept("TipoVariazione"); } }
        double global::zennoLia.VariazioneRigaComanda.aliquotaIva { get { throw BackOffice.NotKept("aliquotaIva"); } set { throw BackOffice.NotKept("aliquotaIva"); } }
        int global::zennoLia.VariazioneRigaComanda.idListinoAttivo { get { throw BackOffice.NotKept("idListinoAttivo"); } set { throw BackOffice.NotKept("idListinoAttivo"); } }
        global::zennoLia.LinguaListino global::zennoLia._VariazioneRigaComanda.get_lingua() { throw BackOffice.NotKept("get_lingua"); }
        void global::zennoLia._VariazioneRigaComanda.set_lingua(ref global::zennoLia.LinguaListino p0) { throw BackOffice.NotKept("set_lingua"); }
        global::VBA.Collection global::zennoLia._VariazioneRigaComanda.get_Faxdata() { throw BackOffice.NotKept("get_Faxdata"); }
        void global::zennoLia._VariazioneRigaComanda.set_Faxdata(ref global::VBA.Collection p0) { throw BackOffice.NotKept("set_Faxdata"); }
        void global::zennoLia._VariazioneRigaComanda.loadCdp() { throw BackOffice.NotKept("loadCdp"); }
        void global::zennoLia._VariazioneRigaComanda.nuovaVariazioneRigaComanda_bis(ref global::zennoLia.LinguaListino lingua, ref int idRiga, ref int idTavolo, ref int idSala, ref int idComandaAdd, ref global::zennoLia.tipoComanda typeComanda, ref global::zennoLia.kTipoVariazione tipoVar, ref global::zennoLia.formatiPietanza formatoRigaMaster, ref global::zennoLia.Variazione var, ref short idPrezzo, ref int turno, ref int idRigaMaster_Composta, ref double qta, ref short nrFamiglia, ref int m_idMenuDelGiorno, ref int countVariazioniGiaEsistentiPerRigaComanda, ref int m_ChiaveComposizione) { throw BackOffice.NotKept("nuovaVariazioneRigaComanda_bis"); }
        void global::zennoLia._VariazioneRigaComanda.nuovaVariazioneRigaComanda(ref global::zennoLia.LinguaListino lingua, ref int idRiga, ref int idTavolo, ref int idSala, ref int idComandaAdd, ref global::zennoLia.tipoComanda typeComanda, ref global::zennoLia.kTipoVariazione tipoVar, ref global::zennoLia.formatiPietanza formatoRigaMaster, ref global::zennoLia.Variazione var, ref short idPrezzo, ref int turno, ref int idRigaMaster_Composta, ref double qta, ref short nrFamiglia, ref int m_idMenuDelGiorno) { throw BackOffice.NotKept("nuovaVariazioneRigaComanda"); }
        void global::zennoLia._VariazioneRigaComanda.load(ref int idRiga, ref int idComanda_load, ref global::zennoLia.LinguaListino lingua) { throw BackOffice.NotKept("load"); }
        void global::zennoLia._VariazioneRigaComanda.set_prezzo(ref double p0) { throw BackOffice.NotKept("set_prezzo"); }
        double global::zennoLia._VariazioneRigaComanda.get_prezzo() { throw BackOffice.NotKept("get_prezzo"); }
        void global::zennoLia._VariazioneRigaComanda.set_TipoVariazione(ref global::zennoLia.kTipoVariazione p0) { throw BackOffice.NotKept("set_TipoVariazione"); }
        global::zennoLia.kTipoVariazione global::zennoLia._VariazioneRigaComanda.get_TipoVariazione() { throw BackOffice.NotKept("get_TipoVariazione"); }
        void global::zennoLia._VariazioneRigaComanda.set_aliquotaIva(ref double p0) { throw BackOffice.NotKept("set_aliquotaIva"); }
        double global::zennoLia._VariazioneRigaComanda.get_aliquotaIva() { throw BackOffice.NotKept("get_aliquotaIva"); }
        string global::zennoLia._VariazioneRigaComanda.get_descrizione() { throw BackOffice.NotKept("get_descrizione"); }
        string global::zennoLia._VariazioneRigaComanda.descrizione_Lingua(ref global::zennoLia.LinguaListino linguaToGet) { throw BackOffice.NotKept("descrizione_Lingua"); }
        void global::zennoLia._VariazioneRigaComanda.descrizione_Lingua_Set(ref global::zennoLia.LinguaListino linguaToSet, ref string value) { throw BackOffice.NotKept("descrizione_Lingua_Set"); }
        void global::zennoLia._VariazioneRigaComanda.set_descrizione(ref string p0) { throw BackOffice.NotKept("set_descrizione"); }
        double global::zennoLia._VariazioneRigaComanda.get_qta() { throw BackOffice.NotKept("get_qta"); }
        void global::zennoLia._VariazioneRigaComanda.set_qta(ref double p0) { throw BackOffice.NotKept("set_qta"); }
        int global::zennoLia._VariazioneRigaComanda.get_idListinoAttivo() { throw BackOffice.NotKept("get_idListinoAttivo"); }
        void global::zennoLia._VariazioneRigaComanda.set_idListinoAttivo(ref int p0) { throw BackOffice.NotKept("set_idListinoAttivo"); }
        void global::zennoLia._VariazioneRigaComanda.UpdateDescrizioniLingue(ref string descrizione_Lingua1, ref string descrizione_Lingua2, ref string descrizione_Lingua3, ref string descrizione_Lingua4) { throw BackOffice.NotKept("UpdateDescrizioniLingue"); }
    }

    public partial class MenuDelGiornoClass
    {
        global::zennoLia.kTipoAperturaMenu global::zennoLia.MenuDelGiorno.tipoMenu { get { throw BackOffice.NotKept("tipoMenu"); } set { throw BackOffice.NotKept("tipoMenu"); } }
        bool global::zennoLia.MenuDelGiorno.isUsaPrezziMenu { get { throw BackOffice.NotKept("isUsaPrezziMenu"); } set { throw BackOffice.NotKept("isUsaPrezziMenu"); } }
        bool global::zennoLia.MenuDelGiorno.isAttivoControllo { get { throw BackOffice.NotKept("isAttivoControllo"); } set { throw BackOffice.NotKept("isAttivoControllo"); } }
        bool global::zennoLia.MenuDelGiorno.isApplicaPrezzoVariazioneAggiunta { get { throw BackOffice.NotKept("isApplicaPrezzoVariazioneAggiunta"); } set { throw BackOffice.NotKept("isApplicaPrezzoVariazioneAggiunta"); } }
        bool global::zennoLia.MenuDelGiorno.isApplicaPrezzoVariazioneDiminuzione { get { throw BackOffice.NotKept("isApplicaPrezzoVariazioneDiminuzione"); } set { throw BackOffice.NotKept("isApplicaPrezzoVariazioneDiminuzione"); } }
        bool global::zennoLia.MenuDelGiorno.isUsaComposizioni { get { throw BackOffice.NotKept("isUsaComposizioni"); } set { throw BackOffice.NotKept("isUsaComposizioni"); } }
        bool global::zennoLia.MenuDelGiorno.isUsaFormati { get { throw BackOffice.NotKept("isUsaFormati"); } set { throw BackOffice.NotKept("isUsaFormati"); } }
        global::zennoLia.kTipoGestioneMenu global::zennoLia.MenuDelGiorno.TipoGestioneMenu { get { throw BackOffice.NotKept("TipoGestioneMenu"); } set { throw BackOffice.NotKept("TipoGestioneMenu"); } }
        string global::zennoLia.MenuDelGiorno.TipoInserimentoPrezzi { get { throw BackOffice.NotKept("TipoInserimentoPrezzi"); } set { throw BackOffice.NotKept("TipoInserimentoPrezzi"); } }
        int global::zennoLia._MenuDelGiorno.get_IdMenu() { throw BackOffice.NotKept("get_IdMenu"); }
        void global::zennoLia._MenuDelGiorno.set_IdMenu(ref int p0) { throw BackOffice.NotKept("set_IdMenu"); }
        bool global::zennoLia._MenuDelGiorno.DisattivaMenu() { throw BackOffice.NotKept("DisattivaMenu"); }
        bool global::zennoLia._MenuDelGiorno.EliminaMenu() { throw BackOffice.NotKept("EliminaMenu"); }
        double global::zennoLia._MenuDelGiorno.PrezzoPietanzaMenu(ref int locIdPietanza) { throw BackOffice.NotKept("PrezzoPietanzaMenu"); }
        global::zennoLia.formatiPietanza global::zennoLia._MenuDelGiorno.FormatoPietanzaMenu(ref int locIdPietanza) { throw BackOffice.NotKept("FormatoPietanzaMenu"); }
        global::zennoLia.kTipoAperturaMenu global::zennoLia._MenuDelGiorno.get_tipoMenu() { throw BackOffice.NotKept("get_tipoMenu"); }
        void global::zennoLia._MenuDelGiorno.set_tipoMenu(ref global::zennoLia.kTipoAperturaMenu p0) { throw BackOffice.NotKept("set_tipoMenu"); }
        bool global::zennoLia._MenuDelGiorno.get_isUsaPrezziMenu() { throw BackOffice.NotKept("get_isUsaPrezziMenu"); }
        void global::zennoLia._MenuDelGiorno.set_isUsaPrezziMenu(ref bool p0) { throw BackOffice.NotKept("set_isUsaPrezziMenu"); }
        bool global::zennoLia._MenuDelGiorno.get_isAttivoControllo() { throw BackOffice.NotKept("get_isAttivoControllo"); }
        void global::zennoLia._MenuDelGiorno.set_isAttivoControllo(ref bool p0) { throw BackOffice.NotKept("set_isAttivoControllo"); }
        bool global::zennoLia._MenuDelGiorno.get_isApplicaPrezzoVariazioneAggiunta() { throw BackOffice.NotKept("get_isApplicaPrezzoVariazioneAggiunta"); }
        void global::zennoLia._MenuDelGiorno.set_isApplicaPrezzoVariazioneAggiunta(ref bool p0) { throw BackOffice.NotKept("set_isApplicaPrezzoVariazioneAggiunta"); }
        bool global::zennoLia._MenuDelGiorno.get_isApplicaPrezzoVariazioneDiminuzione() { throw BackOffice.NotKept("get_isApplicaPrezzoVariazioneDiminuzione"); }
        void global::zennoLia._MenuDelGiorno.set_isApplicaPrezzoVariazioneDiminuzione(ref bool p0) { throw BackOffice.NotKept("set_isApplicaPrezzoVariazioneDiminuzione"); }
        bool global::zennoLia._MenuDelGiorno.get_isUsaComposizioni() { throw BackOffice.NotKept("get_isUsaComposizioni"); }
        void global::zennoLia._MenuDelGiorno.set_isUsaComposizioni(ref bool p0) { throw BackOffice.NotKept("set_isUsaComposizioni"); }
        bool global::zennoLia._MenuDelGiorno.get_isUsaFormati() { throw BackOffice.NotKept("get_isUsaFormati"); }
        void global::zennoLia._MenuDelGiorno.set_isUsaFormati(ref bool p0) { throw BackOffice.NotKept("set_isUsaFormati"); }
        global::zennoLia.kTipoGestioneMenu global::zennoLia._MenuDelGiorno.get_TipoGestioneMenu() { throw BackOffice.NotKept("get_TipoGestioneMenu"); }
        void global::zennoLia._MenuDelGiorno.set_TipoGestioneMenu(ref global::zennoLia.kTipoGestioneMenu p0) { throw BackOffice.NotKept("set_TipoGestioneMenu"); }
        string global::zennoLia._MenuDelGiorno.get_TipoInserimentoPrezzi() { throw BackOffice.NotKept("get_TipoInserimentoPrezzi"); }
        void global::zennoLia._MenuDelGiorno.set_TipoInserimentoPrezzi(ref string p0) { throw BackOffice.NotKept("set_TipoInserimentoPrezzi"); }
    }

    public partial class centriProduzioneClass
    {
        bool global::zennoLia._centriProduzione.TotaleConsegneInCarico(ref global::System.DateTime oraTarget, ref int retTotConsegne_RitCli, ref int retTotConsegne_ConsDom, ref int retTotConsegne_Banco) { throw BackOffice.NotKept("TotaleConsegneInCarico"); }
        int global::zennoLia._centriProduzione.MaxConsegnePossibili_TuttiCDPAsporto() { throw BackOffice.NotKept("MaxConsegnePossibili_TuttiCDPAsporto"); }
    }

    public partial class CentroProduzioneClass
    {
        global::zennoLia.LinguaListino global::zennoLia.CentroProduzione.lingua { get { throw BackOffice.NotKept("lingua"); } set { throw BackOffice.NotKept("lingua"); } }
        global::zennoLia.LinguaListino global::zennoLia.CentroProduzione.linguaAggiuntiva { get { throw BackOffice.NotKept("linguaAggiuntiva"); } set { throw BackOffice.NotKept("linguaAggiuntiva"); } }
        bool global::zennoLia.CentroProduzione.visibileAsporto { get { throw BackOffice.NotKept("visibileAsporto"); } set { throw BackOffice.NotKept("visibileAsporto"); } }
        bool global::zennoLia.CentroProduzione.attivo { get { throw BackOffice.NotKept("attivo"); } set { throw BackOffice.NotKept("attivo"); } }
        bool global::zennoLia.CentroProduzione.ShowOnEco { get { throw BackOffice.NotKept("ShowOnEco"); } set { throw BackOffice.NotKept("ShowOnEco"); } }
        bool global::zennoLia.CentroProduzione.predefinito { get { throw BackOffice.NotKept("predefinito"); } set { throw BackOffice.NotKept("predefinito"); } }
        int global::zennoLia.CentroProduzione.indexStampante { get { throw BackOffice.NotKept("indexStampante"); } set { throw BackOffice.NotKept("indexStampante"); } }
        global::zennoLia.prn_tipoStampante global::zennoLia.CentroProduzione.TipoStampante_Attiva { get { throw BackOffice.NotKept("TipoStampante_Attiva"); } set { throw BackOffice.NotKept("TipoStampante_Attiva"); } }
        string global::zennoLia.CentroProduzione.Stampante_attiva { get { throw BackOffice.NotKept("Stampante_attiva"); } set { throw BackOffice.NotKept("Stampante_attiva"); } }
        double global::zennoLia.CentroProduzione.portataMassima { get { throw BackOffice.NotKept("portataMassima"); } set { throw BackOffice.NotKept("portataMassima"); } }
        double global::zennoLia.CentroProduzione.NrMaxConsegneEffettuabili { get { throw BackOffice.NotKept("NrMaxConsegneEffettuabili"); } set { throw BackOffice.NotKept("NrMaxConsegneEffettuabili"); } }
        void global::zennoLia._CentroProduzione.load(ref int id) { throw BackOffice.NotKept("load"); }
        global::zennoLia.LinguaListino global::zennoLia._CentroProduzione.get_lingua() { throw BackOffice.NotKept("get_lingua"); }
        void global::zennoLia._CentroProduzione.set_lingua(ref global::zennoLia.LinguaListino p0) { throw BackOffice.NotKept("set_lingua"); }
        global::zennoLia.LinguaListino global::zennoLia._CentroProduzione.get_linguaAggiuntiva() { throw BackOffice.NotKept("get_linguaAggiuntiva"); }
        void global::zennoLia._CentroProduzione.set_linguaAggiuntiva(ref global::zennoLia.LinguaListino p0) { throw BackOffice.NotKept("set_linguaAggiuntiva"); }
        bool global::zennoLia._CentroProduzione.get_visibileAsporto() { throw BackOffice.NotKept("get_visibileAsporto"); }
        void global::zennoLia._CentroProduzione.set_visibileAsporto(ref bool p0) { throw BackOffice.NotKept("set_visibileAsporto"); }
        void global::zennoLia._CentroProduzione.set_id(ref int p0) { throw BackOffice.NotKept("set_id"); }
        int global::zennoLia._CentroProduzione.get_id() { throw BackOffice.NotKept("get_id"); }
        void global::zennoLia._CentroProduzione.set_attivo(ref bool p0) { throw BackOffice.NotKept("set_attivo"); }
        bool global::zennoLia._CentroProduzione.get_attivo() { throw BackOffice.NotKept("get_attivo"); }
        void global::zennoLia._CentroProduzione.set_ShowOnEco(ref bool p0) { throw BackOffice.NotKept("set_ShowOnEco"); }
        bool global::zennoLia._CentroProduzione.get_ShowOnEco() { throw BackOffice.NotKept("get_ShowOnEco"); }
        bool global::zennoLia._CentroProduzione.get_predefinito() { throw BackOffice.NotKept("get_predefinito"); }
        void global::zennoLia._CentroProduzione.set_predefinito(ref bool p0) { throw BackOffice.NotKept("set_predefinito"); }
        string global::zennoLia._CentroProduzione.get_descrizione() { throw BackOffice.NotKept("get_descrizione"); }
        void global::zennoLia._CentroProduzione.set_descrizione(ref string p0) { throw BackOffice.NotKept("set_descrizione"); }
        void global::zennoLia._CentroProduzione.set_indexStampante(ref int p0) { throw BackOffice.NotKept("set_indexStampante"); }
        int global::zennoLia._CentroProduzione.get_indexStampante() { throw BackOffice.NotKept("get_indexStampante"); }
        void global::zennoLia._CentroProduzione.RestoreStampanteDefault() { throw BackOffice.NotKept("RestoreStampanteDefault"); }
        global::zennoLia.prn_tipoStampante global::zennoLia._CentroProduzione.get_TipoStampante_Attiva() { throw BackOffice.NotKept("get_TipoStampante_Attiva"); }
        void global::zennoLia._CentroProduzione.set_TipoStampante_Attiva(ref global::zennoLia.prn_tipoStampante p0) { throw BackOffice.NotKept("set_TipoStampante_Attiva"); }
        void global::zennoLia._CentroProduzione.set_Stampante_attiva(ref string p0) { throw BackOffice.NotKept("set_Stampante_attiva"); }
        string global::zennoLia._CentroProduzione.get_Stampante_attiva() { throw BackOffice.NotKept("get_Stampante_attiva"); }
        double global::zennoLia._CentroProduzione.get_portataMassima() { throw BackOffice.NotKept("get_portataMassima"); }
        double global::zennoLia._CentroProduzione.get_NrMaxConsegneEffettuabili() { throw BackOffice.NotKept("get_NrMaxConsegneEffettuabili"); }
        void global::zennoLia._CentroProduzione.set_portataMassima(ref double p0) { throw BackOffice.NotKept("set_portataMassima"); }
        void global::zennoLia._CentroProduzione.set_NrMaxConsegneEffettuabili(ref double p0) { throw BackOffice.NotKept("set_NrMaxConsegneEffettuabili"); }
        double global::zennoLia._CentroProduzione.occupazionePercentuale(ref global::System.DateTime oraTarget, ref int intervalloMinuti) { throw BackOffice.NotKept("occupazionePercentuale"); }
        double global::zennoLia._CentroProduzione.comandeDaConsegnare(ref global::System.DateTime oraTarget, ref int intervalloMinuti) { throw BackOffice.NotKept("comandeDaConsegnare"); }
        double global::zennoLia._CentroProduzione.comandeDaRitirare(ref global::System.DateTime oraTarget, ref int intervalloMinuti) { throw BackOffice.NotKept("comandeDaRitirare"); }
        void global::zennoLia._CentroProduzione.getComandeAsportoGiornaliere(ref global::System.Array vettoreComande, ref global::System.DateTime oraInizio, ref global::System.DateTime oraFine) { throw BackOffice.NotKept("getComandeAsportoGiornaliere"); }
        bool global::zennoLia._CentroProduzione.setStampanteCopia(ref short Index, ref int idStampante) { throw BackOffice.NotKept("setStampanteCopia"); }
        bool global::zennoLia._CentroProduzione.setStampanteBalance(ref int idStampante) { throw BackOffice.NotKept("setStampanteBalance"); }
        int global::zennoLia._CentroProduzione.getStampanteCopia(ref short Index) { throw BackOffice.NotKept("getStampanteCopia"); }
        int global::zennoLia._CentroProduzione.getVettoreStampantiCopie(ref global::System.Array vettoreStampanti) { throw BackOffice.NotKept("getVettoreStampantiCopie"); }
        string global::zennoLia._CentroProduzione.LoadBalancing_ProxStampanteDaUsare(ref string ret_NomePrt, ref global::zennoLia.prn_tipoStampante ret_TipoPrt, ref string ret_IpStampante, ref string ret_PortStampante) { throw BackOffice.NotKept("LoadBalancing_ProxStampanteDaUsare"); }
        bool global::zennoLia._CentroProduzione.LoadBalancing_ConfermaUsoStampante(ref string nomeStampanteUsata) { throw BackOffice.NotKept("LoadBalancing_ConfermaUsoStampante"); }
        string global::zennoLia._CentroProduzione.LoadBalancing_NomeUltimaStampanteUsata() { throw BackOffice.NotKept("LoadBalancing_NomeUltimaStampanteUsata"); }
        bool global::zennoLia._CentroProduzione.LoadBalancing_PrenotaStampante() { throw BackOffice.NotKept("LoadBalancing_PrenotaStampante"); }
        string global::zennoLia._CentroProduzione.LoadBalancing_GetStampanteBalancePrenotata(ref string ret_NomePrt, ref global::zennoLia.prn_tipoStampante ret_TipoPrt, ref string ret_IpStampante, ref string ret_PortStampante) { throw BackOffice.NotKept("LoadBalancing_GetStampanteBalancePrenotata"); }
        string global::zennoLia._CentroProduzione.GetStampanteBackup(ref string ret_NomePrt, ref global::zennoLia.prn_tipoStampante ret_TipoPrt, ref string ret_IpStampante, ref string ret_PortStampante) { throw BackOffice.NotKept("GetStampanteBackup"); }
        string global::zennoLia._CentroProduzione.GetStampanteBackup_ByMainPrinter(ref string NameMainPrinter, ref string ret_NomePrt, ref global::zennoLia.prn_tipoStampante ret_TipoPrt, ref string ret_IpStampante, ref string ret_PortStampante) { throw BackOffice.NotKept("GetStampanteBackup_ByMainPrinter"); }
        global::VBA.Collection global::zennoLia._CentroProduzione.GetListStampantiBackup_ByMainPrinter(ref string mainPrinterName) { throw BackOffice.NotKept("GetListStampantiBackup_ByMainPrinter"); }
        int global::zennoLia._CentroProduzione.creaCentroProduzione() { throw BackOffice.NotKept("creaCentroProduzione"); }
        bool global::zennoLia._CentroProduzione.eliminaCentro() { throw BackOffice.NotKept("eliminaCentro"); }
    }

    public partial class easyPOSClienteClass
    {
        string global::zennoLia.easyPOSCliente.indirizzo { get { throw BackOffice.NotKept("indirizzo"); } set { throw BackOffice.NotKept("indirizzo"); } }
        string global::zennoLia.easyPOSCliente.Citta { get { throw BackOffice.NotKept("Citta"); } set { throw BackOffice.NotKept("Citta"); } }
        string global::zennoLia.easyPOSCliente.CAP { get { throw BackOffice.NotKept("CAP"); } set { throw BackOffice.NotKept("CAP"); } }
        string global::zennoLia.easyPOSCliente.telefono { get { throw BackOffice.NotKept("telefono"); } set { throw BackOffice.NotKept("telefono"); } }
        string global::zennoLia.easyPOSCliente.telefono2 { get { throw BackOffice.NotKept("telefono2"); } set { throw BackOffice.NotKept("telefono2"); } }
        string global::zennoLia.easyPOSCliente.Provincia { get { throw BackOffice.NotKept("Provincia"); } set { throw BackOffice.NotKept("Provincia"); } }
        string global::zennoLia.easyPOSCliente.partitaIva { get { throw BackOffice.NotKept("partitaIva"); } set { throw BackOffice.NotKept("partitaIva"); } }
        string global::zennoLia.easyPOSCliente.codiceFiscale { get { throw BackOffice.NotKept("codiceFiscale"); } set { throw BackOffice.NotKept("codiceFiscale"); } }
        string global::zennoLia.easyPOSCliente.referente { get { throw BackOffice.NotKept("referente"); } set { throw BackOffice.NotKept("referente"); } }
        string global::zennoLia.easyPOSCliente.coordinata { get { throw BackOffice.NotKept("coordinata"); } set { throw BackOffice.NotKept("coordinata"); } }
        string global::zennoLia.easyPOSCliente.Civico { get { throw BackOffice.NotKept("Civico"); } set { throw BackOffice.NotKept("Civico"); } }
        string global::zennoLia.easyPOSCliente.Interno { get { throw BackOffice.NotKept("Interno"); } set { throw BackOffice.NotKept("Interno"); } }
        string global::zennoLia.easyPOSCliente.Piano { get { throw BackOffice.NotKept("Piano"); } set { throw BackOffice.NotKept("Piano"); } }
        string global::zennoLia.easyPOSCliente.Scala { get { throw BackOffice.NotKept("Scala"); } set { throw BackOffice.NotKept("Scala"); } }
        string global::zennoLia.easyPOSCliente.fax { get { throw BackOffice.NotKept("fax"); } set { throw BackOffice.NotKept("fax"); } }
        string global::zennoLia.easyPOSCliente.email { get { throw BackOffice.NotKept("email"); } set { throw BackOffice.NotKept("email"); } }
        string global::zennoLia.easyPOSCliente.NoteCliente { get { throw BackOffice.NotKept("NoteCliente"); } set { throw BackOffice.NotKept("NoteCliente"); } }
        string global::zennoLia.easyPOSCliente.sitoInternet { get { throw BackOffice.NotKept("sitoInternet"); } set { throw BackOffice.NotKept("sitoInternet"); } }
        bool global::zennoLia.easyPOSCliente.cliente { get { throw BackOffice.NotKept("cliente"); } set { throw BackOffice.NotKept("cliente"); } }
        bool global::zennoLia.easyPOSCliente.fornitore { get { throw BackOffice.NotKept("fornitore"); } set { throw BackOffice.NotKept("fornitore"); } }
        bool global::zennoLia.easyPOSCliente.fornitoreBuoni { get { throw BackOffice.NotKept("fornitoreBuoni"); } set { throw BackOffice.NotKept("fornitoreBuoni"); } }
        string global::zennoLia.easyPOSCliente.stato { get { throw BackOffice.NotKept("stato"); } set { throw BackOffice.NotKept("stato"); } }
        double global::zennoLia.easyPOSCliente.scontoBuoni { get { throw BackOffice.NotKept("scontoBuoni"); } set { throw BackOffice.NotKept("scontoBuoni"); } }
        double global::zennoLia.easyPOSCliente.scontoDocumenti { get { throw BackOffice.NotKept("scontoDocumenti"); } set { throw BackOffice.NotKept("scontoDocumenti"); } }
        double global::zennoLia.easyPOSCliente.scontoScorporoIva { get { throw BackOffice.NotKept("scontoScorporoIva"); } set { throw BackOffice.NotKept("scontoScorporoIva"); } }
        bool global::zennoLia.easyPOSCliente.isAttivo { get { throw BackOffice.NotKept("isAttivo"); } set { throw BackOffice.NotKept("isAttivo"); } }
        bool global::zennoLia.easyPOSCliente.Fido_ControlloMassimale { get { throw BackOffice.NotKept("Fido_ControlloMassimale"); } set { throw BackOffice.NotKept("Fido_ControlloMassimale"); } }
        int global::zennoLia.easyPOSCliente.Fido_NrColazioni { get { throw BackOffice.NotKept("Fido_NrColazioni"); } set { throw BackOffice.NotKept("Fido_NrColazioni"); } }
        int global::zennoLia.easyPOSCliente.Fido_NrPranzi { get { throw BackOffice.NotKept("Fido_NrPranzi"); } set { throw BackOffice.NotKept("Fido_NrPranzi"); } }
        int global::zennoLia.easyPOSCliente.Fido_NrCene { get { throw BackOffice.NotKept("Fido_NrCene"); } set { throw BackOffice.NotKept("Fido_NrCene"); } }
        double global::zennoLia.easyPOSCliente.Fido_ImportoColazioni { get { throw BackOffice.NotKept("Fido_ImportoColazioni"); } set { throw BackOffice.NotKept("Fido_ImportoColazioni"); } }
        double global::zennoLia.easyPOSCliente.Fido_ImportoPranzi { get { throw BackOffice.NotKept("Fido_ImportoPranzi"); } set { throw BackOffice.NotKept("Fido_ImportoPranzi"); } }
        double global::zennoLia.easyPOSCliente.Fido_ImportoCene { get { throw BackOffice.NotKept("Fido_ImportoCene"); } set { throw BackOffice.NotKept("Fido_ImportoCene"); } }
        int global::zennoLia.easyPOSCliente.idPagamentoAttivo { get { throw BackOffice.NotKept("idPagamentoAttivo"); } set { throw BackOffice.NotKept("idPagamentoAttivo"); } }
        int global::zennoLia.easyPOSCliente.idBancaAttiva { get { throw BackOffice.NotKept("idBancaAttiva"); } set { throw BackOffice.NotKept("idBancaAttiva"); } }
        bool global::zennoLia._easyPOSCliente.load(ref int id, ref bool refreshConnection) { throw BackOffice.NotKept("load"); }
        void global::zennoLia._easyPOSCliente.set_id(ref int value) { throw BackOffice.NotKept("set_id"); }
        int global::zennoLia._easyPOSCliente.get_id() { throw BackOffice.NotKept("get_id"); }
        string global::zennoLia._easyPOSCliente.get_ragioneSociale() { throw BackOffice.NotKept("get_ragioneSociale"); }
        void global::zennoLia._easyPOSCliente.set_ragioneSociale(ref string value) { throw BackOffice.NotKept("set_ragioneSociale"); }
        void global::zennoLia._easyPOSCliente.set_indirizzo(ref string value) { throw BackOffice.NotKept("set_indirizzo"); }
        string global::zennoLia._easyPOSCliente.get_indirizzo() { throw BackOffice.NotKept("get_indirizzo"); }
        void global::zennoLia._easyPOSCliente.set_Citta(ref string value) { throw BackOffice.NotKept("set_Citta"); }
        string global::zennoLia._easyPOSCliente.get_Citta() { throw BackOffice.NotKept("get_Citta"); }
        void global::zennoLia._easyPOSCliente.set_CAP(ref string value) { throw BackOffice.NotKept("set_CAP"); }
        string global::zennoLia._easyPOSCliente.get_CAP() { throw BackOffice.NotKept("get_CAP"); }
        void global::zennoLia._easyPOSCliente.set_telefono(ref string value) { throw BackOffice.NotKept("set_telefono"); }
        string global::zennoLia._easyPOSCliente.get_telefono() { throw BackOffice.NotKept("get_telefono"); }
        void global::zennoLia._easyPOSCliente.set_telefono2(ref string value) { throw BackOffice.NotKept("set_telefono2"); }
        string global::zennoLia._easyPOSCliente.get_telefono2() { throw BackOffice.NotKept("get_telefono2"); }
        void global::zennoLia._easyPOSCliente.set_Provincia(ref string value) { throw BackOffice.NotKept("set_Provincia"); }
        string global::zennoLia._easyPOSCliente.get_Provincia() { throw BackOffice.NotKept("get_Provincia"); }
        void global::zennoLia._easyPOSCliente.set_partitaIva(ref string value) { throw BackOffice.NotKept("set_partitaIva"); }
        string global::zennoLia._easyPOSCliente.get_partitaIva() { throw BackOffice.NotKept("get_partitaIva"); }
        void global::zennoLia._easyPOSCliente.set_codiceFiscale(ref string value) { throw BackOffice.NotKept("set_codiceFiscale"); }
        string global::zennoLia._easyPOSCliente.get_codiceFiscale() { throw BackOffice.NotKept("get_codiceFiscale"); }
        void global::zennoLia._easyPOSCliente.set_referente(ref string value) { throw BackOffice.NotKept("set_referente"); }
        string global::zennoLia._easyPOSCliente.get_referente() { throw BackOffice.NotKept("get_referente"); }
        void global::zennoLia._easyPOSCliente.set_coordinata(ref string value) { throw BackOffice.NotKept("set_coordinata"); }
        string global::zennoLia._easyPOSCliente.get_coordinata() { throw BackOffice.NotKept("get_coordinata"); }
        void global::zennoLia._easyPOSCliente.set_Civico(ref string value) { throw BackOffice.NotKept("set_Civico"); }
        string global::zennoLia._easyPOSCliente.get_Civico() { throw BackOffice.NotKept("get_Civico"); }
        void global::zennoLia._easyPOSCliente.set_Interno(ref string value) { throw BackOffice.NotKept("set_Interno"); }
        string global::zennoLia._easyPOSCliente.get_Interno() { throw BackOffice.NotKept("get_Interno"); }
        void global::zennoLia._easyPOSCliente.set_Piano(ref string value) { throw BackOffice.NotKept("set_Piano"); }
        string global::zennoLia._easyPOSCliente.get_Piano() { throw BackOffice.NotKept("get_Piano"); }
        void global::zennoLia._easyPOSCliente.set_Scala(ref string value) { throw BackOffice.NotKept("set_Scala"); }
        string global::zennoLia._easyPOSCliente.get_Scala() { throw BackOffice.NotKept("get_Scala"); }
        void global::zennoLia._easyPOSCliente.set_fax(ref string value) { throw BackOffice.NotKept("set_fax"); }
        string global::zennoLia._easyPOSCliente.get_fax() { throw BackOffice.NotKept("get_fax"); }
        void global::zennoLia._easyPOSCliente.set_email(ref string value) { throw BackOffice.NotKept("set_email"); }
        string global::zennoLia._easyPOSCliente.get_email() { throw BackOffice.NotKept("get_email"); }
        void global::zennoLia._easyPOSCliente.set_NoteCliente(ref string value) { throw BackOffice.NotKept("set_NoteCliente"); }
        string global::zennoLia._easyPOSCliente.get_NoteCliente() { throw BackOffice.NotKept("get_NoteCliente"); }
        void global::zennoLia._easyPOSCliente.set_sitoInternet(ref string value) { throw BackOffice.NotKept("set_sitoInternet"); }
        string global::zennoLia._easyPOSCliente.get_sitoInternet() { throw BackOffice.NotKept("get_sitoInternet"); }
        void global::zennoLia._easyPOSCliente.set_cliente(ref bool value) { throw BackOffice.NotKept("set_cliente"); }
        bool global::zennoLia._easyPOSCliente.get_cliente() { throw BackOffice.NotKept("get_cliente"); }
        void global::zennoLia._easyPOSCliente.set_fornitore(ref bool value) { throw BackOffice.NotKept("set_fornitore"); }
        bool global::zennoLia._easyPOSCliente.get_fornitore() { throw BackOffice.NotKept("get_fornitore"); }
        void global::zennoLia._easyPOSCliente.set_fornitoreBuoni(ref bool value) { throw BackOffice.NotKept("set_fornitoreBuoni"); }
        bool global::zennoLia._easyPOSCliente.get_fornitoreBuoni() { throw BackOffice.NotKept("get_fornitoreBuoni"); }
        void global::zennoLia._easyPOSCliente.set_stato(ref string value) { throw BackOffice.NotKept("set_stato"); }
        string global::zennoLia._easyPOSCliente.get_stato() { throw BackOffice.NotKept("get_stato"); }
        void global::zennoLia._easyPOSCliente.set_scontoBuoni(ref double value) { throw BackOffice.NotKept("set_scontoBuoni"); }
        double global::zennoLia._easyPOSCliente.get_scontoBuoni() { throw BackOffice.NotKept("get_scontoBuoni"); }
        void global::zennoLia._easyPOSCliente.set_scontoDocumenti(ref double value) { throw BackOffice.NotKept("set_scontoDocumenti"); }
        double global::zennoLia._easyPOSCliente.get_scontoDocumenti() { throw BackOffice.NotKept("get_scontoDocumenti"); }
        void global::zennoLia._easyPOSCliente.set_scontoScorporoIva(ref double value) { throw BackOffice.NotKept("set_scontoScorporoIva"); }
        double global::zennoLia._easyPOSCliente.get_scontoScorporoIva() { throw BackOffice.NotKept("get_scontoScorporoIva"); }
        void global::zennoLia._easyPOSCliente.eliminaCliente() { throw BackOffice.NotKept("eliminaCliente"); }
        int global::zennoLia._easyPOSCliente.creaCliente() { throw BackOffice.NotKept("creaCliente"); }
        int global::zennoLia._easyPOSCliente.creaContatto() { throw BackOffice.NotKept("creaContatto"); }
        bool global::zennoLia._easyPOSCliente.get_isAttivo() { throw BackOffice.NotKept("get_isAttivo"); }
        void global::zennoLia._easyPOSCliente.set_isAttivo(ref bool value) { throw BackOffice.NotKept("set_isAttivo"); }
        bool global::zennoLia._easyPOSCliente.get_Fido_ControlloMassimale() { throw BackOffice.NotKept("get_Fido_ControlloMassimale"); }
        void global::zennoLia._easyPOSCliente.set_Fido_ControlloMassimale(ref bool value) { throw BackOffice.NotKept("set_Fido_ControlloMassimale"); }
        int global::zennoLia._easyPOSCliente.get_Fido_NrColazioni() { throw BackOffice.NotKept("get_Fido_NrColazioni"); }
        void global::zennoLia._easyPOSCliente.set_Fido_NrColazioni(ref int value) { throw BackOffice.NotKept("set_Fido_NrColazioni"); }
        int global::zennoLia._easyPOSCliente.get_Fido_NrPranzi() { throw BackOffice.NotKept("get_Fido_NrPranzi"); }
        void global::zennoLia._easyPOSCliente.set_Fido_NrPranzi(ref int value) { throw BackOffice.NotKept("set_Fido_NrPranzi"); }
        int global::zennoLia._easyPOSCliente.get_Fido_NrCene() { throw BackOffice.NotKept("get_Fido_NrCene"); }
        void global::zennoLia._easyPOSCliente.set_Fido_NrCene(ref int value) { throw BackOffice.NotKept("set_Fido_NrCene"); }
        double global::zennoLia._easyPOSCliente.get_Fido_ImportoColazioni() { throw BackOffice.NotKept("get_Fido_ImportoColazioni"); }
        void global::zennoLia._easyPOSCliente.set_Fido_ImportoColazioni(ref double value) { throw BackOffice.NotKept("set_Fido_ImportoColazioni"); }
        double global::zennoLia._easyPOSCliente.get_Fido_ImportoPranzi() { throw BackOffice.NotKept("get_Fido_ImportoPranzi"); }
        void global::zennoLia._easyPOSCliente.set_Fido_ImportoPranzi(ref double value) { throw BackOffice.NotKept("set_Fido_ImportoPranzi"); }
        double global::zennoLia._easyPOSCliente.get_Fido_ImportoCene() { throw BackOffice.NotKept("get_Fido_ImportoCene"); }
        void global::zennoLia._easyPOSCliente.set_Fido_ImportoCene(ref double value) { throw BackOffice.NotKept("set_Fido_ImportoCene"); }
        int global::zennoLia._easyPOSCliente.get_idPagamentoAttivo() { throw BackOffice.NotKept("get_idPagamentoAttivo"); }
        void global::zennoLia._easyPOSCliente.set_idPagamentoAttivo(ref int value) { throw BackOffice.NotKept("set_idPagamentoAttivo"); }
        int global::zennoLia._easyPOSCliente.get_idBancaAttiva() { throw BackOffice.NotKept("get_idBancaAttiva"); }
        void global::zennoLia._easyPOSCliente.set_idBancaAttiva(ref int value) { throw BackOffice.NotKept("set_idBancaAttiva"); }
        void global::zennoLia._easyPOSCliente.SetTelefono2(ref string strTel2) { throw BackOffice.NotKept("SetTelefono2"); }
        global::zennoLia.easyposDestinazioniCliente global::zennoLia._easyPOSCliente.GetDestinazione(ref int locIdDestinazione) { throw BackOffice.NotKept("GetDestinazione"); }
        global::VBA.Collection global::zennoLia._easyPOSCliente.GetDestinazioni(ref int locIdCliente) { throw BackOffice.NotKept("GetDestinazioni"); }
    }

}
