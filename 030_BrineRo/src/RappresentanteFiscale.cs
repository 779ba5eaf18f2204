/*
 * Wraps a single DatiAnagrafici value in a public field, with no logic.
 */
namespace BrineRo
{
    public class RappresentanteFiscale
    {
        public DatiAnagrafici DatiAnagrafici;

        public RappresentanteFiscale()
        { }
    }
}
