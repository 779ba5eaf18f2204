using Log;
using System;

namespace BrineRo
{
    public class DettaglioPagamento
    {
        public string ModalitaPagamento;
        public string ImportoPagamento;

        public string Beneficiario;
        public string DataRiferimentoTerminiPagamento;
        public string GiorniTerminiPagamento;
        public string DataScadenzaPagamento;

        public string CodUfficioPostale;
        public string CognomeQuietanzante;
        public string NomeQuietanzante;
        public string CFQuietanzante;
        public string TitoloQuietanzante;

        public string IstitutoFinanziario;
        public string IBAN;
        public string ABI;
        public string CAB;
        public string BIC;

        public string ScontoPagamentoAnticipato;
        public string DataLimitePagamentoAnticipato;
        public string PenalitaPagamentiRitardati;
        public string DataDecorrenzaPenale;
        public string CodicePagamento;

        public DettaglioPagamento()
        { }

        public DettaglioPagamento(string importoPagamentoTmp, string modalitaPagamentoTmp)
        {
            save_Log.saveStartLog();
            try
            {
                ModalitaPagamento = modalitaPagamentoTmp;
                ImportoPagamento = importoPagamentoTmp;
                save_Log.saveEndLog();
            }
            catch (Exception e)
            {
                save_Log.saveErrorLog(e.ToString());
                throw new Exception(e.Message);
            }
        }
    }
}
