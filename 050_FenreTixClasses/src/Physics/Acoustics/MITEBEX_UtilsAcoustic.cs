/*
 * Declares an empty class with a public parameterless constructor.
 */
namespace FenreTix.Classes.Physics.Acoustics
{
    public class MITEBEX_UtilsAcoustic
    {
        public MITEBEX_UtilsAcoustic()
        {
        }
    }
}
