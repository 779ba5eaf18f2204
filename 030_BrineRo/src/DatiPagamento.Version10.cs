/*
 * Payment section: the terms and one payment detail, both null unless assigned.
 */
namespace BrineRo
{
    public class DatiPagamento
    {
        public string CondizioniPagamento;

        public DettaglioPagamento DettaglioPagamento;

        public DatiPagamento()
        {
        }
    }
}
