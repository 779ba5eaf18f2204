/*
 * Plain container of string address fields (street, number, CAP, municipality, province, nation),
 * set directly by callers.
 */
namespace BrineRo
{
    public class IndirizzoResa
    {
        public string Indirizzo;
        public string NumeroCivico;
        public string CAP;
        public string Comune_;
        public string Provincia_;
        public string Nazione_;

        public IndirizzoResa()
        { }


    }
}
