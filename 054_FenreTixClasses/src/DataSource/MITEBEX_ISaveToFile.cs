				
/*
 * Writes an object's contents to the file with the given name.
 */
namespace FenreTix.Classes.DataSource {    
	public interface MITEBEX_ISaveToFile
	{
		void SaveToFile(string fileName);
	}

}
