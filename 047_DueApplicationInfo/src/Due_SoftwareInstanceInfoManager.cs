/*
 * Works out folder paths around the running executable's folder and loads license details from a
 * local database file. The Upgrades, Prerequisites, SQLServer, DUE and Backups folder paths are
 * built the same way from ProductExecutableFolderPath: the folder name plus a suffix, placed in
 * the same parent folder. GetSoftwareInfoFromExecutingAssembly looks for the database file in
 * several folders near the executable and passes the path it finds to
 * GetSoftwareInfoFromLicenseDb. That method reads the first table row, decrypts one column and
 * splits the result into the fields of a Due_SoftwareInstanceInfo.
 */
using System;
using System.IO;
using System.Reflection;
using Due.Crypto;
using Due.Data;
using Due.Sys;
using Due.Utils;
using log4net;

namespace Due.ApplicationInfo
{
    public class Due_SoftwareInstanceInfoManager:Due_BaseManager
    {
        public String ProductUpgradesRootFolderPath
        {
            get {
                DirectoryInfo productDir = new DirectoryInfo(ProductExecutableFolderPath);
                // For an executable folder C:\Apps\Prod this gives C:\Apps\Prod_Upgrades. Parent
                // must not be null, so the executable folder cannot be a drive root.
                return Path.Combine(productDir.Parent.FullName, productDir.Name + "_Upgrades");
            }
        }

        public String PrerequisitesFolderPath { 
            get {
                DirectoryInfo productDir = new DirectoryInfo(ProductExecutableFolderPath);
                return Path.Combine(productDir.Parent.FullName, productDir.Name + "_Prerequisites");
            } 
        }
        public String SqlServerSetupFolderPath { 
            get {
                DirectoryInfo productDir = new DirectoryInfo(ProductExecutableFolderPath);
                return Path.Combine(productDir.Parent.FullName, productDir.Name + "_SQLServer");
            } 
        }
        public String DueFullSetupFolderPath { 
            get {
                DirectoryInfo productDir = new DirectoryInfo(ProductExecutableFolderPath);
                return Path.Combine(productDir.Parent.FullName, productDir.Name + "_DUE");
            } 
        }
        public String CurrentProductName
        {
            get {
                // Reads the executing assembly's location directly and returns only the last
                // folder name, such as Prod, not the full path.
                return new FileInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).Directory.Name;
            }
        }
        public String ProductBackupsRootFolderPath { 
            get {
                DirectoryInfo productDir = new DirectoryInfo(ProductExecutableFolderPath);
                return Path.Combine(productDir.Parent.FullName, productDir.Name + "_Backups");
            } 
        }
        public String ProductExecutableFolderPath { 
            get {
                String folder = Due_ReflectionUtils.GetExecutingAssemblyLocation().Directory.FullName;
                return folder;
            } 
        }
        public String ProductExecutableFolderName { 
            get {
                String folderName = Due_ReflectionUtils.GetExecutingAssemblyLocation().Directory.Name;
                return folderName;
            }
        }

        /// <summary>
        /// The registry lookup is grouped under the executable folder's name, so two copies
        /// installed in differently named folders read separate settings.
        /// </summary>
        public String GetConfigInfoFromExecutingAssembly(String key)
        {
            String productName = ProductExecutableFolderName;
            return Due_SettingsUtils.GetConfigurationValueFromRegistry(productName, key);
        }

        protected String LicenseDatabaseFileName
        {
            get {
                return "Manager.rdb";
            }
        }

        public Due_SoftwareInstanceInfo GetSoftwareInfoFromExecutingAssembly()
        {
            String location = new FileInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).Directory.FullName;
            _log.InfoFormat("Searching license database '{0}' in root folder '{1}'", LicenseDatabaseFileName, location);
            // The candidates are the executable folder, its DB subfolder, a sibling DB folder, the
            // parent folder, a sibling DUE folder and that folder's DB subfolder.
            String path = Due_FileSystemUtils.SearchFile(LicenseDatabaseFileName, new String[] { 
                location, 
                Path.Combine(location,"DB"), 
                Path.Combine(location,@"..\DB"), 
                Path.Combine(location,@"..") 
                ,Path.Combine(location,@"..\DUE") 
                ,Path.Combine(location,@"..\DUE\DB") 
            });
            // Whatever path SearchFile returns is passed on as is, so when no file was found the
            // check at the start of GetSoftwareInfoFromLicenseDb decides the outcome.
            return GetSoftwareInfoFromLicenseDb(path);
        }

        public Due_SoftwareInstanceInfo GetSoftwareInfoFromLicenseDb(string configDbPath)
        {
            // File.Exists returns false for a null or empty path, so a failed search also ends
            // here with InvalidOperationException.
            if(!File.Exists(configDbPath)){
                throw new InvalidOperationException("Settings database doesn't exist on path " + configDbPath);
            }

            _log.Debug("Getting software info from license database on file " + configDbPath);
            // The Jet OLE DB 4.0 provider opens Access-format database files.
            String connectionString = String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};Persist Security Info=True",configDbPath);
            Due_SoftwareInstanceInfo result = new Due_SoftwareInstanceInfo();
            System.Data.IDbConnection cnn = Due_DbUtils.GetNewConnection(connectionString, Due_DbConnectionTypeAliases.OleDb);
            System.Data.IDbCommand cmd = cnn.CreateCommand();
            cmd.CommandText = "select * from Licenze";
            // The timeout is in seconds, so 3600 allows one hour.
            cmd.CommandTimeout = 3600;
            try
            {
                _log.Debug("Opening local license database...");
                cnn.Open();
                System.Data.IDataReader rdr = cmd.ExecuteReader();
                // Only the first row is used. An empty table throws instead of returning an empty
                // result.
                if (!rdr.Read())
                {
                    throw new InvalidOperationException("Cannot load settings from an empty database");
                }
                _log.Debug("License info found");
                // Column c is stored as plain text, while column d is decrypted with the shared
                // CRYPTO_KEY before its fields can be read.
                result.LicenseKey = Due_StringUtils.ToString(rdr["c"],null);
                String cryptoKeyInfo = Due_StringUtils.ToString(rdr["d"], null); 
                Due_CryptographyManager man = new Due_CryptographyManager();
                String info = man.Decrypt(cryptoKeyInfo, Due_CryptographyManager.CRYPTO_KEY);
                // StringSplitOptions.None keeps empty fields, so each value stays at a fixed
                // position. Index 0 is skipped, and fewer than 17 parts causes an
                // IndexOutOfRangeException below.
                String[] parsedInfo = info.Split(new String[]{"%$%"},StringSplitOptions.None);
                result.VersionString = parsedInfo[1];
                result.CompanyName = parsedInfo[2];
                result.LicenseActivationDate = parsedInfo[3];
                result.MaintenanceExpiryDate = parsedInfo[4];
                result.CompanyBusinessCode = parsedInfo[5];
                result.AddressStreet = parsedInfo[6];
                result.AddressZip = parsedInfo[7];
                result.AddressCity = parsedInfo[8];
                result.AddressProvince = parsedInfo[9];
                result.ResellerCompanyName = parsedInfo[10];
                result.ResellerInfo = parsedInfo[11];
                result.ClientMachineName = parsedInfo[12];
                result.TimeBombExpiryDate = parsedInfo[13];
                result.DemoDays =  parsedInfo[14];
                result.ActivationsCount = parsedInfo[15];
                result.TerminalLicensesCount = parsedInfo[16];
            }
            finally
            {
                _log.Debug("Closing connection to license database...");
                // Runs in finally, so the connection is closed even when reading, decrypting or
                // parsing throws.
                cnn.Close();
            }
            
            return result;
        }

        /// <summary>
        /// One static logger is shared by all instances of this manager.
        /// </summary>
        private static ILog _log = LogManager.GetLogger(typeof(Due_SoftwareInstanceInfoManager));

    }
}
