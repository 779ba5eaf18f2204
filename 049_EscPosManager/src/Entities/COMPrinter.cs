/*
 * Declares an empty class with only a parameterless constructor.
 */
namespace EscPosManager.Entities
{
    public class COMPrinter
    {
        public COMPrinter()
        {

        }
    }
}
