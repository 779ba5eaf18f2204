namespace BrineRo
{
    public class DatiVeicoli
    {
        public string Data;
        public string TotalePercorso;

        public DatiVeicoli()
        { }

    }
}
