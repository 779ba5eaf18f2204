/*
 * Plain string fields for REA registration data, set directly after the parameterless constructor,
 * without checks.
 */
namespace BrineRo
{
    public class IscrizioneREA
    {
        public string Ufficio;
        public string NumeroREA;
        public string CapitaleSociale;
        public string SocioUnico;
        public string StatoLiquidazione;

        public IscrizioneREA()
        { }


    }
}
