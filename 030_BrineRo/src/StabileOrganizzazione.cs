/*
 * Plain address holder with public fields and no validation, unlike Sede.
 */
namespace BrineRo
{
    public class StabileOrganizzazione
    {
        public string Indirizzo;
        public string NumeroCivico;
        public string CAP;
        public string Comune_;
        public string Provincia_;
        public string Nazione_;
    }
}
