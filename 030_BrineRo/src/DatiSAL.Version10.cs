/*
 * A single plain field for a work-progress phase reference, left out of the XML while it is null.
 */
namespace BrineRo
{
    public class DatiSAL
    {
        public string RiferimentoFase;
        public DatiSAL()
        {
        }
    }
}
