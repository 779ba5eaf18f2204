/*
 * Payment detail section made entirely of optional plain strings: beneficiary, method, terms and
 * due dates, amount, the person who gives the receipt, bank identifiers, early-payment discount
 * and late-payment penalty. The code shown never sets or checks them, and each field left null is
 * not written to the XML.
 */
namespace BrineRo
{
    public class DettaglioPagamento
    {
        public string Beneficiario;
        public string ModalitaPagamento;
        public string DataRiferimentoTerminiPagamento;
        public string GiorniTerminiPagamento;
        public string DataScadenzaPagamento;
        public string ImportoPagamento;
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
        {
        }
    }
}
