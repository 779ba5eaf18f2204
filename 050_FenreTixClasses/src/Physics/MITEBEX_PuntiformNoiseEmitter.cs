/*
 * Declares an empty class with a public parameterless constructor.
 */
namespace FenreTix.Classes.Physics
{
	public class MITEBEX_PuntiformNoiseEmitter
	{
		public MITEBEX_PuntiformNoiseEmitter()
		{
		}
	}
}
