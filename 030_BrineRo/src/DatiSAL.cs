namespace BrineRo
{
    public class DatiSAL
    {
        public string RiferimentoFase;                    //OR    Numero intero positivo che indica il numero della fase di avanzamento alla quale la fattura fa riferimento

        public DatiSAL()
        {

        }
    }
}
