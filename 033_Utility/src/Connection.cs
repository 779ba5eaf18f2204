using Log;
using System.Data.OleDb;

namespace Utility
{
    public class Connection
    {

        //Description: This method allows you to check the connection with the database
        //Pre:         None
        //Post:        Returns a logical value if the connection was successful or not
        public static bool testConnection (string connectionDB)
        {
            Log.save_Log.saveStartLog();

            using (OleDbConnection connessione = new OleDbConnection(connectionDB))
            {
                try
                {
                    // Prova a stabilire la connessione
                    connessione.Open();
                    Log.save_Log.saveEndLog();
                    return true;
                }
                catch (OleDbException)
                {
                    Log.save_Log.saveErrorLog("Errore di connessione");
                    return false;
                }
            }
        }//testConnect

    }//Connection
}
