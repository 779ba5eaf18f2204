/*
 * Saves the point-of-sale databases into a db subfolder of a backup folder, tests SQL logins, and
 * restores a database from a .bak file. The two backup methods choose what to save from the
 * workstation type. A Server runs T-SQL BACKUP DATABASE over OLE DB, using connection strings read
 * by DUE_ReadRegitry, while other stations save less. Every method catches its own exceptions,
 * logs them through DUE_Log and shows a message box. As a result, a caller such as the BackUpBgW
 * worker never receives an exception from here, and testConnection reports failure as false.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.Windows.Forms;
using System.IO;
using System.Security.Cryptography;
using System.Text;


namespace CalteRel
{
    /// <summary>
    /// All members are static. Each one opens and disposes its own connections and commands.
    /// </summary>
    class DUE_DBbackup
        {
        /// <summary>
        /// Esegue il backup del database
        /// </summary>
        /// <param name="_pathToSave">path dove salvare il file db</param>
        /// <param name="_WStype">tipo della WS Client o Server</param>
        public static void DBbackUp_EasyPos(DUE_ReadRegitry _registryRead, String _pathToSave, String _WStype)
        {
            // A single try covers every step, so one failure (for example a missing
            // posprinters.mdb) skips all the steps after it and still logs and shows the error.
            try
            {
                DUE_Log.savelog("Start datasbe backup");

                // Creates the db subfolder so that File.Copy has a target. CreateDirectory also
                // creates any missing parent folders.
                if (!Directory.Exists(_pathToSave + "\\db"))
                {
                    Directory.CreateDirectory(_pathToSave + "\\db");

                }

                // The comparison is case-sensitive: only exactly Server adds the SQL backup, and
                // every other value only copies the Access file.
                if (_WStype == "Server")
                {
                    // The true argument overwrites a copy left by an earlier backup in the same
                    // folder.
                    File.Copy(_registryRead.InstallDirectory + "DB\\posprinters.mdb", _pathToSave + "\\db\\posprinters.mdb", true);
                    string connectionString = _registryRead.ConnectionDB;
                    using (OleDbConnection DBconnection = new OleDbConnection(connectionString))
                    {
                        DBconnection.Open();

                        // {0} is the database named by the open connection, {1} is the db folder
                        // with single quotes doubled for the T-SQL literal, and {2} is the date as
                        // ddMMyyyy. For example, database Pos and folder C:\bk give
                        // 'C:\bk\db\Pos-ddMMyyyy.bak'. The database server writes this file, so
                        // the path must be reachable from the server's machine.
                        string sqlCmd = "BACKUP DATABASE [{0}] TO DISK = '{1}{0}-{2}.bak'";

                        sqlCmd = String.Format(sqlCmd, DBconnection.Database, (_pathToSave + "\\db\\").Replace("'", "''"), DateTime.Now.ToString("ddMMyyyy"));

                        using (OleDbCommand Dbcmd = new OleDbCommand(sqlCmd, DBconnection))
                        {

                            // CommandTimeout is in seconds. 30000 is about 8 hours 20 minutes, so
                            // a long backup is not cut off by the 30-second default.
                            Dbcmd.CommandTimeout = 30000;

                            Dbcmd.ExecuteNonQuery();
                        }

                    }
                }
                else
                {

                    File.Copy(_registryRead.InstallDirectory + "DB\\posprinters.mdb", _pathToSave + "\\db\\posprinters.mdb", true);

                }

                DUE_Log.savelog("End database backup");

            }
            catch (System.Exception ex)
            {
                DUE_Log.savelog(String.Format("Errore database backup: \n\r{0}", ex));
                MessageBox.Show("Errore nella copia del backup", "Back Up", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                Console.WriteLine("{0} Exception caught.", ex);
            }

        }

        /// <summary>
        /// Esegue il backup dei database
        /// </summary>
        /// <param name="_pathToSave">path dove salvare il file db</param>
        /// <param name="_WStype">tipo della WS Client o Server</param>
        public static void DBbackUp_Due(DUE_ReadRegitry _registryRead, String _pathToSave, String _WStype)
        {
            // On a Server, backs up two SQL databases, the one from ConnectionDB and the one from
            // connectionPOS. On other stations it backs up only the POS database. No Access file
            // is copied in this method.
            try
            {
                DUE_Log.savelog("Start datasbe backup");

                if (!Directory.Exists(_pathToSave + "\\db"))
                {
                    Directory.CreateDirectory(_pathToSave + "\\db");
                }

                if (_WStype == "Server")
                {
                    //backup due
                    string connectionString = _registryRead.ConnectionDB;
                    // This backup must succeed before the POS backup is tried, because any
                    // exception jumps straight to the catch.
                    using (OleDbConnection con = new OleDbConnection(connectionString))
                    {
                        con.Open();

                        string sqlCmd = "BACKUP DATABASE [{0}] TO DISK = '{1}{0}-{2}.bak'";

                        sqlCmd = String.Format(sqlCmd, con.Database, (_pathToSave + "\\db\\").Replace("'", "''"), DateTime.Now.ToString("ddMMyyyy"));

                        using (OleDbCommand cmd = new OleDbCommand(sqlCmd, con))
                        {

                            cmd.CommandTimeout = 30000;

                            cmd.ExecuteNonQuery();
                        }

                    }

                    //backup pos
                    string connectionString2 = _registryRead.connectionPOS;
                    // The second backup goes into the same db folder. The database name is part of
                    // the file name, so the two files differ unless both connections name the same
                    // database.
                    using (OleDbConnection con = new OleDbConnection(connectionString2))
                    {
                        con.Open();

                        string sqlCmd = "BACKUP DATABASE [{0}] TO DISK = '{1}{0}-{2}.bak'";

                        sqlCmd = String.Format(sqlCmd, con.Database, (_pathToSave + "\\db\\").Replace("'", "''"), DateTime.Now.ToString("ddMMyyyy"));

                        using (OleDbCommand cmd = new OleDbCommand(sqlCmd, con))
                        {

                            cmd.CommandTimeout = 30000;

                            cmd.ExecuteNonQuery();
                        }

                    }

                }
                else
                {
                    //backup pos
                    string connectionString = _registryRead.connectionPOS;
                    using (OleDbConnection con = new OleDbConnection(connectionString))
                    {
                        con.Open();

                        string sqlCmd = "BACKUP DATABASE [{0}] TO DISK = '{1}{0}-{2}.bak'";

                        sqlCmd = String.Format(sqlCmd, con.Database, (_pathToSave + "\\db\\").Replace("'", "''"), DateTime.Now.ToString("ddMMyyyy"));

                        using (OleDbCommand cmd = new OleDbCommand(sqlCmd, con))
                        {

                            cmd.CommandTimeout = 30000;

                            cmd.ExecuteNonQuery();
                        }

                    }
                }

                DUE_Log.savelog("End database backup");

            }
            catch (System.Exception ex)
            {
                DUE_Log.savelog(String.Format("Errore database backup: \n\r{0}", ex));
                MessageBox.Show("Errore nella copia del backup", "Back Up", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                Console.WriteLine("{0} Exception caught.", ex);
            }

        }

        /// <summary>
        /// Returns true only if a SQLOLEDB connection with this SQL login opens. Timeout=1 makes an
        /// unreachable server fail after about one second. The finally block still runs after
        /// either return, and Close does nothing harmful on a connection that never opened.
        /// </summary>
        public static Boolean testConnection(String _server, String _userName, String _PSW)
        {

            DUE_Log.savelog("Start test SQL connection");

            // Values are inserted as they are, so a semicolon in the server, user or password
            // would change the meaning of the connection string.
            string connectionString = string.Format("Provider=SQLOLEDB;Data Source={0};Uid={1};Pwd={2};Timeout=1; Persist Security Info=True ", _server, _userName, _PSW);


            using (OleDbConnection connection = new OleDbConnection(connectionString))
            {
                try
                {
                    connection.Open();
                    return true;
                }
                catch (System.Exception ex)
                {
                    MessageBox.Show("Errore nel test connessione SQL", "Back Up", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                    DUE_Log.savelog(String.Format("Errore nel test connessione SQL: \n\r{0}", ex));
                    Console.WriteLine("{0} Exception caught.", ex);
                    return false;
                }
                finally
                {
                    DUE_Log.savelog("Fine test SQL connection");
                    connection.Close();
                }


            }


        }

        /// <summary>
        /// Takes the database and file names from the backup's file name. For example,
        /// C:\bk\Pos.bak with pathInstall C:\App\ restores database Pos into C:\App\DB\Pos.mdf and
        /// C:\App\DB\Pos.ldf, replacing any existing database with that name. pathInstall must end
        /// with a backslash, since it is joined directly with DB\.
        /// </summary>
        public static void restoreDB(string pathInstall, string pathBackup, string connectionString)
        {
            try
            {
                string nameDB = Path.GetFileNameWithoutExtension(pathBackup);
                string mdfFile = pathInstall + @"DB\" + Path.GetFileNameWithoutExtension(pathBackup) + ".mdf";
                string ldfFile = pathInstall + @"DB\" + Path.GetFileNameWithoutExtension(pathBackup) + ".ldf";

                if (!Directory.Exists(pathInstall + "\\DB"))
                {
                    Directory.CreateDirectory(pathInstall + "\\DB");
                }

                using (OleDbConnection DBconnection = new OleDbConnection(connectionString))
                {
                    DBconnection.Open();

                    //leggiamo i dati nel file di bakup
                    string sqlCmd = String.Format("RESTORE FILELISTONLY FROM  DISK = N'{0}'", pathBackup.Replace("'", "''"));

                    string nameBackup;
                    string ldfBackup;
                    // RESTORE FILELISTONLY returns one row per file in the backup, with the
                    // logical file name in the first column.
                    using (OleDbCommand Dbcmd = new OleDbCommand(sqlCmd, DBconnection))
                    {
                        Dbcmd.CommandTimeout = 30000;
                        using (OleDbDataReader rdr = Dbcmd.ExecuteReader())
                        {
                            // The first row is taken as the data file and the second as the log
                            // file. With fewer than two rows, Read returns false and GetString
                            // throws, which ends in the catch with nothing restored.
                            rdr.Read();

                            nameBackup = rdr.GetString(0);

                            rdr.Read();
                            ldfBackup = rdr.GetString(0);
                        }
                    }

                    //Ripristiniamo a partire dal file di backup
                    sqlCmd = String.Format("RESTORE DATABASE [{0}] FROM  DISK = N'{1}' WITH  FILE = 1,  MOVE N'{4}' TO N'{2}',  MOVE N'{5}' TO N'{3}',  NOUNLOAD, REPLACE,  STATS = 10", nameDB.Replace("]", "]]"), pathBackup.Replace("'", "''"), mdfFile.Replace("'", "''"), ldfFile.Replace("'", "''"), nameBackup.Replace("'", "''"), ldfBackup.Replace("'", "''"));

                    // MOVE places each logical file at the new paths, REPLACE overwrites an
                    // existing database, and STATS = 10 reports progress every 10 percent. Any ]
                    // in the database name is doubled so the name stays inside its brackets.
                    using (OleDbCommand Dbcmd = new OleDbCommand(sqlCmd, DBconnection))
                    {
                        Dbcmd.CommandTimeout = 30000;

                        Dbcmd.ExecuteNonQuery();
                    }
                }
                        
            }
            catch (System.Exception ex)
            {
                DUE_Log.savelog(String.Format("Errore restoreDB: \n\r{0}", ex));
                MessageBox.Show("Errore nel restoreDB", "Back Up", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                Console.WriteLine("{0} Exception caught.", ex);
            }
        }
        
    }
}
