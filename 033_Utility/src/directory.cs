using System;
using Log;

namespace Utility
{
    internal class directory
    {

        //Description: This method checks if the directory exists and, if not, creates it
        //Pre:         Path
        //Post:        True if the directory exists or has been created
        public static bool findCreateDirectory(string Path)
        {
            Log.save_Log.saveStartLog();
            try
            {
                if (!System.IO.Directory.Exists(Path))
                {
                    //Crea una directory
                    System.IO.Directory.CreateDirectory(Path);
                }
                Log.save_Log.saveEndLog();

                return true;
            }
            catch (Exception e)
            {
                Log.save_Log.saveErrorLog(e.ToString());
                return false;
            }
        }//findDirectory
    }

}
