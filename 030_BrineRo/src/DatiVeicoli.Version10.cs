/*
 * Two plain strings for vehicle data, not serialized while null.
 */
namespace BrineRo
{
    public class DatiVeicoli
    {
        public string Data;
        public string TotalePercorso;

        public DatiVeicoli()
        {
        }
    }
}
