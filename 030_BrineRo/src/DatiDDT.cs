/*
 * Plain holder for one DDT entry: its number, date and line reference.
 */
namespace BrineRo
{
    public class DatiDDT
    {
        public string NumeroDDT;
        public string DataDDT;
        public string RiferimentoNumeroLinea;               // OR

        public DatiDDT()
        {

        }
    }
}
