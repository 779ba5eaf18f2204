/*
 * Number and date of a main invoice as plain strings, left out of the XML while null.
 */
namespace BrineRo
{
    public class FatturaPrincipale
    {
        public string NumeroFatturaPrincipale;
        public string DataFatturaPrincipale;

        public FatturaPrincipale()
        {
        }
    }
}
