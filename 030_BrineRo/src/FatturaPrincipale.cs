namespace BrineRo
{
    public class FatturaPrincipale
    {
        public string NumeroFatturaPrincipale;
        public string DataFatturaPrincipale;

        public FatturaPrincipale()
        { }
    }
}
