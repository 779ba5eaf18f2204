/*
 * Loads an object's contents from the file with the given name.
 */
namespace FenreTix.Classes.DataSource {
    public interface MITEBEX_ILoadFromFile
	{
	   void LoadFromFile(string fileName);
	}
}
