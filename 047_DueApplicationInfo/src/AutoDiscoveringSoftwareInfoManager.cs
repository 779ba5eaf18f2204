/*
 * Locates an installed product on this machine, works out which product variant and reseller it
 * is, and exposes the folders, executable, version and license details derived from that. The
 * constructors and Refresh run discovery. The install folder comes from a caller-supplied path or
 * a registry value, and a known executable must be present there. If the license table holds a
 * row, its encrypted columns decide the application id and reseller, and these in turn pick the
 * public name and the executable. Most path properties are then computed on demand from the
 * install folder, while the company list and the multi-company option are read from the current
 * user's registry and cached on first use.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Odbc;
using System.Data.OleDb;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using Due.Crypto;
using Due.Data;
using Due.Sys;
using Due.Utils;
using Due_Utils.Due.Environment;
using log4net;
using Microsoft.Win32;

namespace Due.ApplicationInfo
{
    /// <summary>
    /// Discovery runs in every constructor, so a new instance already carries ApplicationId,
    /// PublicName and the executable name; call Refresh after the installation changes.
    /// </summary>
    public class AutoDiscoveringSoftwareInfoManager : Due_SoftwareInstanceInfoManager
    {
        /// <summary>
        /// Result of reading the license: id -1 means no license row was decoded, otherwise 1, 2 or
        /// 12 as decided by GetSoftwareInfoFromLicenseDatabase; reseller starts as the current
        /// Reseller and is replaced only when a row is decoded.
        /// </summary>
        public class SoftwareInfo
        {
            public int id;
            public string reseller;
        }

        #region public properties
        /// <summary>
        /// Set only when something is installed: the upper-case variant token for the update-setup
        /// packages, or empty when the id is -1; left at its previous value (null at first) when
        /// nothing is installed.
        /// </summary>
        public string ArgumentValueForUpdateSetupPackages { get; protected set; }
        public string PublicName { get; protected set; }
        /// <summary>
        /// -1 when nothing is installed or no license row was decoded; otherwise 1, 2 or 12.
        /// </summary>
        public int ApplicationId { get; protected set; }
        /// <summary>
        /// Fetched from the shared managers pool on every read rather than stored in this instance.
        /// </summary>
        public Due_SqlServerInfoManager SqlServerInfo { get { return Due_ManagersPool.GetManager<Due_SqlServerInfoManager>(); } }
        /// <summary>
        /// Starts as the reseller passed to the constructor and is replaced by the decoded reseller
        /// only when a license row is read.
        /// </summary>
        public string Reseller { get; protected set; }
        #endregion

        #region private fileds
        /// <summary>
        /// Optional install folder from the caller; when it has content it wins over the registry
        /// value in SetupDirectoryPath and also counts as evidence of an installation in
        /// IsSomethingInstalled.
        /// </summary>
        private string providedInstallationPath;
        /// <summary>
        /// Null before discovery picks an executable, empty when nothing is installed, otherwise a
        /// lower-case base name without extension; ProductExecutableName appends .exe to it.
        /// </summary>
        private string productExecutableFileNameWithoutExtension = null;
        /// <summary>
        /// Written as a side effect of reading ProductExecutableFolderPath; GetInstallationDrive
        /// reads this field directly, so it stays null until that property has been read at least
        /// once.
        /// </summary>
        private string productFolderPath = null;
        /// <summary>
        /// Filled lazily by GetInstalledCompanies and reused afterwards; Refresh does not clear it.
        /// </summary>
        private IList<InstalledCompanyInfo> installedCompanies = null;
        #endregion

        #region constructors
        /// <summary>
        /// Uses an empty nominal reseller, so when nothing is installed PublicName becomes
        /// "Software " with nothing after the space.
        /// </summary>
        public AutoDiscoveringSoftwareInfoManager() : this(string.Empty) { }

        /// <summary>
        /// Without an explicit path, the install folder can only come from the registry value.
        /// </summary>
        public AutoDiscoveringSoftwareInfoManager(string nominalUpgraderReseller)
        {
            Reseller = nominalUpgraderReseller;
            DiscoverInstalledApplication();
        }

        /// <summary>
        /// The explicit path is stored before discovery runs, because discovery reads it through
        /// SetupDirectoryPath.
        /// </summary>
        public AutoDiscoveringSoftwareInfoManager(string nominalUpgraderReseller, string installationPath)
        {
            Reseller = nominalUpgraderReseller;
            providedInstallationPath = installationPath;
            DiscoverInstalledApplication();
        } 
        #endregion

        /// <summary>
        /// Re-runs discovery against the current file system, registry and license database; the
        /// cached company list and the cached multi-company flag are kept.
        /// </summary>
        public void Refresh()
        {
            DiscoverInstalledApplication();
        }

        #region discovering
        /// <summary>
        /// Decides ApplicationId, Reseller, PublicName, the update argument and the executable
        /// name. When something is installed, the license (if any) chooses the id and reseller, the
        /// id and reseller together choose the name, and the name helps choose among several
        /// executables; otherwise the else branch sets the unlicensed defaults.
        /// </summary>
        private void DiscoverInstalledApplication()
        {
            if (IsSomethingInstalled())
            {
                // Returns id -1 and the current reseller unless the license table has a row, in
                // which case the row is decoded.
                var res = GetInstalledSoftwareInfo();
                Reseller = res.reseller;
                ApplicationId = res.id;

                // Each licensed id maps to two names: one for the reseller string tested below and
                // one for any other reseller.
                if (ApplicationId == -1)
                {
                    PublicName = "Software non licenziato";
                    ArgumentValueForUpdateSetupPackages = string.Empty;
                }
                else if (ApplicationId == 1)
                {
                    // Exact, case-sensitive comparison with the string the license decoder
                    // produces when the reseller flag is 0.
                    if (Reseller == "selvario")
                    {
                        PublicName = "Due";
                        ArgumentValueForUpdateSetupPackages = "DUE";
                    }
                    else
                    {
                        PublicName = "Genio";
                        ArgumentValueForUpdateSetupPackages = "GENIO";
                    }
                }
                else if (ApplicationId == 2)
                {
                    if (Reseller == "selvario")
                    {
                        PublicName = "EasyPOS";
                        ArgumentValueForUpdateSetupPackages = "EASYPOS";
                    }
                    else
                    {
                        PublicName = "Gusto";
                        ArgumentValueForUpdateSetupPackages = "GUSTO";
                    }
                }
                else if (ApplicationId == 12)
                {
                    if (Reseller == "selvario")
                    {
                        PublicName = "Speedy";
                        ArgumentValueForUpdateSetupPackages = "SPEEDY";
                    }
                    else
                    {
                        PublicName = "Pronto";
                        ArgumentValueForUpdateSetupPackages = "PRONTO";
                    }
                }

                // The install folder is known to exist and to hold at least one known executable
                // here, because IsSomethingInstalled returned true.
                List<string> exeFileNames = SoftwareExecutableFilesNameInSetupDirectory();

                // A single known executable is used whatever PublicName says.
                if (exeFileNames.Count == 1)
                {
                    productExecutableFileNameWithoutExtension =
                        Path.GetFileNameWithoutExtension(exeFileNames[0]);
                }
                else if (exeFileNames.Contains("selvario.main.exe"))
                {
                    // With several executables, this shared entry point takes precedence over the
                    // per-product ones.
                    productExecutableFileNameWithoutExtension = "selvario.main";
                }
                else if (PublicName == "Due" && exeFileNames.Contains("due.exe"))
                {
                    // Otherwise the executable paired with PublicName is chosen when present. If
                    // no branch matches, the field keeps whatever value it held before.
                    productExecutableFileNameWithoutExtension = "due";
                }
                else if (PublicName == "EasyPOS" && exeFileNames.Contains("easypos.exe"))
                {
                    productExecutableFileNameWithoutExtension = "easypos";
                }
                else if (PublicName == "Speedy" && exeFileNames.Contains("speedy.exe"))
                {
                    productExecutableFileNameWithoutExtension = "speedy";
                }
                else if (PublicName == "Genio" && exeFileNames.Contains("genio.exe"))
                {
                    productExecutableFileNameWithoutExtension = "genio";
                }
                else if (PublicName == "Gusto" && exeFileNames.Contains("gusto.exe"))
                {
                    productExecutableFileNameWithoutExtension = "gusto";
                }
                else if (PublicName == "Pronto" && exeFileNames.Contains("pronto.exe"))
                {
                    productExecutableFileNameWithoutExtension = "pronto";
                }
            }
            else
            {
                // Nothing installed: Reseller stays as passed in and
                // ArgumentValueForUpdateSetupPackages is not changed.
                ApplicationId = -1;
                // A reseller of "X", for example, gives "Software X".
                PublicName = string.Format("Software {0}", Reseller);
                // Empty rather than null, so ProductExecutableName becomes just ".exe".
                productExecutableFileNameWithoutExtension = string.Empty;
            }
        }

        /// <summary>
        /// True only when an install folder is known (registry value or caller path), that folder
        /// exists, and it holds one of the known executables; the &amp;&amp; order matters because
        /// the executable check lists the folder's files and needs the folder to exist.
        /// </summary>
        private bool IsSomethingInstalled()
        {
            var res = (IsThereTheSetupDirectoryRegistryKey() || providedInstallationPath.HasContent())
                      && DoesSetupDirectoryExists()
                      && DoesSoftwareExecutableFileExistsInSetupDirectory();
            return res;
        }

        private bool IsThereTheSetupDirectoryRegistryKey()
        {
            // A null return means no folder was recorded; any non-null value counts here, even one
            // pointing at a missing folder, which DoesSetupDirectoryExists then rejects.
            var installDirectory = Due_SettingsUtils.GetNSISValueFromRegistry("DUE", "Install_Directory");
            return installDirectory != null;
        }

        /// <summary>
        /// Read fresh on every access: the caller path when it has content, otherwise the registry
        /// value, which may be null.
        /// </summary>
        private string SetupDirectoryPath
        {
            get
            {
                string installDirectory;
                if (providedInstallationPath.HasContent())
                {
                    installDirectory = providedInstallationPath;
                }
                else
                {
                    installDirectory = Due_SettingsUtils.GetNSISValueFromRegistry("DUE", "Install_Directory");
                }
                return installDirectory;
            }
        }

        private bool DoesSetupDirectoryExists()
        {
            var installDirectory = SetupDirectoryPath;

            // Null means no folder is known and yields false.
            return installDirectory != null && Directory.Exists(installDirectory);
        }

        /// <summary>
        /// Compares every .exe in the folder, lower-cased, against the fixed list of product
        /// executables and stops after the first match.
        /// </summary>
        private bool DoesSoftwareExecutableFileExistsInSetupDirectory()
        {
            var installDirectory = SetupDirectoryPath;

            var exeFilesPaths = Directory.GetFiles(installDirectory, "*.exe");
            var found = false;
            foreach (string path in exeFilesPaths)
            {
                if (found) break;
                var fileName = Path.GetFileName(path as string).ToLower();
                found = fileName.HasContent()
                        && (fileName.Equals("due.exe") || fileName.Equals("easypos.exe") || fileName.Equals("speedy.exe")
                            || fileName.Equals("genio.exe")|| fileName.Equals("gusto.exe")  || fileName.Equals("pronto.exe")

                            || fileName.Equals("selvario.main.exe"));
            }
            return found;
        }

        /// <summary>
        /// Lists, in lower case and in the order Directory.GetFiles returns them, which known
        /// product executables are present; other .exe files are ignored.
        /// </summary>
        private List<string> SoftwareExecutableFilesNameInSetupDirectory()
        {
            var installDirectory = SetupDirectoryPath;

            var exeFilesPaths = Directory.GetFiles(installDirectory, "*.exe");
            var res = new List<string>();
            foreach (string path in exeFilesPaths)
            {
                var fileName = Path.GetFileName(path as string).ToLower();
                if (fileName.Equals("due.exe"))
                {
                    res.Add("due.exe");
                }
                else if (fileName.Equals("easypos.exe"))
                {
                    res.Add("easypos.exe");
                }
                else if (fileName.Equals("speedy.exe"))
                {
                    res.Add("speedy.exe");
                }
                else if (fileName.Equals("genio.exe"))
                {
                    res.Add("genio.exe");
                }
                else if (fileName.Equals("gusto.exe"))
                {
                    res.Add("gusto.exe");
                }
                else if (fileName.Equals("pronto.exe"))
                {
                    res.Add("pronto.exe");
                }
                else if (fileName.Equals("selvario.main.exe"))
                {
                    res.Add("selvario.main.exe");
                }
            }
            return res;
        }

        /// <summary>
        /// Defaults to id -1 with the current reseller; only when IsLicensed finds a row is the
        /// license database decoded instead.
        /// </summary>
        private SoftwareInfo GetInstalledSoftwareInfo()
        {
            var res = new SoftwareInfo();
            res.id = -1;
            res.reseller = Reseller;

            if (IsLicensed())
            {
                res = GetSoftwareInfoFromLicenseDatabase();
            }

            return res;
        }

        /// <summary>
        /// Fixed location DB\manager.rdb under the install folder, so C:\App gives
        /// C:\App\DB\manager.rdb; no other folders are searched.
        /// </summary>
        public string LicenseDatabasePath()
        {
            string installDirectory = SetupDirectoryPath;
            string dbDirectory = Path.Combine(installDirectory, "DB");
            string licenseDbPath = Path.Combine(dbDirectory, "manager.rdb");
            return licenseDbPath;
        }

        /// <summary>
        /// Only checks that the file exists; it does not open it.
        /// </summary>
        public bool DoesLicenseDatabaseExists()
        {
            string licenseDbPath = LicenseDatabasePath();

            return File.Exists(licenseDbPath);

        }

        /// <summary>
        /// Opens the license file through the Jet OLE DB provider and reads the first row of
        /// Licenze. The decrypted c value only supplies a length: that many leading characters are
        /// dropped from the decrypted m value, and fixed positions in the remainder give the
        /// product id and reseller. With no row, id -1 and the current reseller are returned.
        /// </summary>
        public SoftwareInfo GetSoftwareInfoFromLicenseDatabase()
        {
            var res = new SoftwareInfo();
            res.id = -1;
            res.reseller = Reseller;
            string licenseDbPath = LicenseDatabasePath();
            string connectionString =
                string.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};Persist Security Info=True",
                              licenseDbPath);
            using (var conn = new OleDbConnection(connectionString))
            {

                conn.Open();

                using (var cmd = conn.CreateCommand())
                {
                    cmd.CommandType = CommandType.Text;
                    // Only the first row is read; any further rows are ignored.
                    cmd.CommandText = "SELECT c, m FROM Licenze";
                    using (var rdr = cmd.ExecuteReader())
                    {
                        if (rdr.Read())
                        {

                            var crypto = new Due_CryptographyManager();

                            string sCrypted = rdr["c"] as string;
                            string sBase =
                                crypto.Decrypt(sCrypted,
                                               Due_CryptographyManager.CRYPTO_KEY);


                            string mCrypted = rdr["m"] as string;
                            string mMachine =
                                crypto.Decrypt(mCrypted,
                                               Due_CryptographyManager.CRYPTO_KEY);
                            // If the decrypted c is 10 characters long, for example, characters 0
                            // to 9 of the decrypted m are discarded and the positions below count
                            // from character 10.
                            mMachine = mMachine.Substring(sBase.Length);
                            // A code of "01" gives id 1; any other code is split into 2 or 12 by
                            // the flag at position 56.
                            string prod = mMachine.Substring(0, 2);


                            if (prod == "01")
                            {
                                res.id = 1;
                            }
                            else
                            {
                                // Position 56 of the remainder, so this branch needs a remainder
                                // of at least 57 characters.
                                var easypos = mMachine.Substring(56, 1);
                                if (easypos == "0")
                                {
                                    res.id = 2;
                                }
                                else
                                {
                                    res.id = 12;
                                }
                            }

                            // Position 121 of the remainder, read for every product code, so the
                            // remainder needs at least 122 characters; "0" selects the first
                            // reseller string and anything else the other.
                            var reseller = mMachine.Substring(121, 1);
                            if (reseller == "0")
                            {
                                res.reseller = "selvario";
                            }
                            else
                            {
                                res.reseller = "Quanovel";
                            }
                        }
                    }
                }
            }
            return res;
        }
        #endregion

        /// <summary>
        /// Returns SetupDirectoryPath with trailing separators trimmed, so C:\App\ becomes C:\App
        /// and paths built from it have none. Any exception is swallowed and the last stored value
        /// is returned. The read also updates productFolderPath, which GetInstallationDrive uses.
        /// </summary>
        public string ProductExecutableFolderPath
        {
            get
            {
                try
                {
                    productFolderPath = SetupDirectoryPath;
                    if (productFolderPath.HasContent())
                    {
                        if (productFolderPath.EndsWith(Path.DirectorySeparatorChar.ToString()))
                        {
                            this.productFolderPath = productFolderPath.TrimEnd(Path.DirectorySeparatorChar);
                        }
                    }
                }
                catch
                {
                }
                return productFolderPath;
            }
        }

        public string ProductExecutableFolderName
        {
            get
            {
                // Last segment of the install folder, so C:\Programs\App gives App.
                string res = new DirectoryInfo(ProductExecutableFolderPath).Name;
                return res;
            }
        }

        /// <summary>
        /// Sibling folder named after the install folder, so C:\Programs\App gives
        /// C:\Programs\App_Upgrades.
        /// </summary>
        public string ProductUpgradesRootFolderPath
        {
            get
            {
                var da = new DirectoryInfo(ProductExecutableFolderPath);
                return Path.Combine(da.Parent.FullName, da.Name + "_Upgrades");
            }
        }
        
        public string ProductVersionSqlScriptFolder
        {
            get
            {
                var relativeDirPath = string.Format("{0}\\update\\scripts", GetProductVersion());
                return Path.Combine(ProductUpgradesRootFolderPath, relativeDirPath);
            }
        }

        /// <summary>
        /// One folder shared by all versions, unlike ProductVersionSqlScriptFolder.
        /// </summary>
        public string IncrementalUpdateScriptsFolder
        {
            get
            {
                return Path.Combine(ProductUpgradesRootFolderPath, "incremental_scripts");
            }
        }

        /// <summary>
        /// Machine-wide folder under the common application data directory, independent of where
        /// the product is installed; the SQL Server setup, full setup and database backup paths
        /// follow the same pattern.
        /// </summary>
        public string PrerequisitesFolderPath
        {
            get
            {
                DirectoryInfo CommonProgramData = new DirectoryInfo(
                    Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
                    );
                return Path.Combine(
                    Path.Combine(CommonProgramData.FullName, "selvaRio"),
                    "Prerequisites"
                );
            }
        }

        public string SqlServerSetupFolderPath
        {
            get
            {
                DirectoryInfo CommonProgramData = new DirectoryInfo(
                    Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
                    );
                return Path.Combine(
                    Path.Combine(CommonProgramData.FullName, "selvaRio"),
                    "SQLServer"
                );
            }
        }

        public string DueFullSetupFolderPath
        {
            get
            {
                DirectoryInfo CommonProgramData = new DirectoryInfo(
                    Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
                    );
                return Path.Combine(
                    Path.Combine(CommonProgramData.FullName, "selvaRio"),
                    "FullSetup"
                );
            }
        }

        /// <summary>
        /// Path.GetTempFileName creates an empty file and returns its path, so each call leaves a
        /// new file in the temp folder for the caller to fill or delete.
        /// </summary>
        public string GetNewTempFilePathForManualProductUpdatePackage()
        {
            return Path.GetTempFileName();
        }

        /// <summary>
        /// Only builds a random name under the temp folder; the folder itself is not created.
        /// </summary>
        public string GetNewTempFolderPath()
        {
            return Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        }

        /// <summary>
        /// Two levels below the same machine-wide vendor folder: Database Backup, then SQL Server
        /// Uninstallation.
        /// </summary>
        public string DatabaseBackupPathForSqlServerUninstallation
        {
            get
            {
                DirectoryInfo CommonProgramData = new DirectoryInfo(
                    Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
                    );
                return Path.Combine(
                    Path.Combine(
                        Path.Combine(CommonProgramData.FullName, "selvaRio"),
                        "Database Backup"
                    ),
                    "SQL Server Uninstallation"
                );
            }
        }

        /// <summary>
        /// Sibling of the install folder with a _Backups suffix, built the same way as the upgrades
        /// root.
        /// </summary>
        public string ProductBackupsRootFolderPath
        {
            get
            {
                var da = new DirectoryInfo(ProductExecutableFolderPath);
                return Path.Combine(da.Parent.FullName, da.Name + "_Backups");
            }
        }

        /// <summary>
        /// Like the manual update package path, this creates a new empty temp file on each call.
        /// </summary>
        public string GetNewTempFilePathForDemoDownload()
        {
            return Path.GetTempFileName();
        }

        /// <summary>
        /// Sibling folder with a space and Demo appended, so C:\Programs\App gives C:\Programs\App
        /// Demo.
        /// </summary>
        public string ProductDemoPackagesLocalRepositoryPath
        {
            get
            {
                var dInfo = new DirectoryInfo(ProductExecutableFolderPath);
                return Path.Combine(dInfo.Parent.FullName, dInfo.Name + " Demo");
            }
        }

        #region methods (from old Due_SoftwareInstanceInfoManager)
        /// <summary>
        /// Searches for the license file by name in the install folder, its DB subfolder, its
        /// parent and several sibling folders, and decodes the file with
        /// GetSoftwareInfoFromLicenseDb when found. Otherwise it returns an info object with every
        /// license field null, zero version numbers, the current platform details and the info of a
        /// non-existent SQL Server instance.
        /// </summary>
        public Due_SoftwareInstanceInfo GetSoftwareInfo()
        {

            string productRootFolder = ProductExecutableFolderPath;
            _log.InfoFormat("Searching license database '{0}' in root folder '{1}'", LicenseDatabaseFileName, productRootFolder);
            string path = null;
            if (productRootFolder != null)
                path = Due_FileSystemUtils.SearchFile(LicenseDatabaseFileName,
                        new[]
                            {
                                productRootFolder, 
                                Path.Combine(productRootFolder, "DB"),
                                Path.Combine(productRootFolder, "..\\DB"),
                                Path.Combine(productRootFolder, ".."),
                                Path.Combine(productRootFolder, "..\\DUE"),
                                Path.Combine(productRootFolder, "..\\DUE\\DB"),
                                Path.Combine(productRootFolder, "..\\EASYPOS"),
                                Path.Combine(productRootFolder, "..\\EASYPOS\\DB")
                            });
            
            // File.Exists returns false for a null path, which covers the case of no known install
            // folder.
            if (File.Exists(path))
                return GetSoftwareInfoFromLicenseDb(path);
            return new Due_SoftwareInstanceInfo()
                {
                    ActivationsCount = null,
                    AddressCity = null,
                    AddressProvince = null,
                    AddressStreet = null,
                    AddressZip = null,
                    ClientMachineName = null,
                    CompanyBusinessCode = null,
                    CompanyContactEmail = null,
                    CompanyContactPhone = null,
                    CompanyName = null,
                    DemoDays = null,
                    Description = null,
                    LicenseActivationDate = null,
                    LicenseKey = null,
                    MaintenanceExpiryDate = null,
                    Name = null,
                    PlatformInfo = new Due_PlatformInfo()
                        {
                            CPUArchitecture = Due_EnvironmentInfos.GetWindowsPlatform(),
                            OSLanguageCode = CultureInfo.InstalledUICulture.ThreeLetterWindowsLanguageName,
                            OSNativeLanguageCode =
                                CultureInfo.InstalledUICulture.ThreeLetterWindowsLanguageName
                        },
                    ResellerCompanyName = null,
                    ResellerInfo = null,
                    TerminalLicensesCount = null,
                    TimeBombExpiryDate = null,
                    Version = null,
                    VersionBuild = 0,
                    VersionMajor = 0,
                    VersionMinor = 0,
                    VersionRevision = 0,
                    VersionString = null,
                    SqlServerInfo =
                        new Due_SqlServerInfoManager.SQLServerInexistentInstance().GetInfo(),
                };
        }

        /// <summary>
        /// Static, so one logger is shared by all instances.
        /// </summary>
        private static ILog _log = LogManager.GetLogger(typeof(AutoDiscoveringSoftwareInfoManager));

        /// <summary>
        /// Searches the same folders as GetSoftwareInfo and returns true only if the found file's
        /// Licenze table has at least one row. A missing file gives false; any failure while
        /// opening or querying it is rethrown as ApplicationException with the original exception
        /// as inner exception.
        /// </summary>
        public bool IsLicensed()
        {
            bool result = false;
            string productRootFolder = ProductExecutableFolderPath;
            _log.InfoFormat("Searching license database '{0}' in root folder '{1}'", LicenseDatabaseFileName, productRootFolder);
            string path = null;
            if (productRootFolder != null)
                path = Due_FileSystemUtils.SearchFile(LicenseDatabaseFileName, new[]
                {
                    productRootFolder, 
                    Path.Combine(productRootFolder, "DB"),
                    Path.Combine(productRootFolder, "..\\DB"),
                    Path.Combine(productRootFolder, ".."),
                    Path.Combine(productRootFolder, "..\\DUE"),
                    Path.Combine(productRootFolder, "..\\DUE\\DB"),
                    Path.Combine(productRootFolder, "..\\EASYPOS"),
                    Path.Combine(productRootFolder, "..\\EASYPOS\\DB")
                });

            if (File.Exists(path))
            {
                string cnnString = string.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};Persist Security Info=True", path);
                Due_SoftwareInstanceInfo result2 = new Due_SoftwareInstanceInfo();
                IDbConnection cnn = Due_DbUtils.GetNewConnection(cnnString, Due_DbConnectionTypeAliases.UnknownDbConnection);
                IDbCommand cmd = cnn.CreateCommand();
                using (cmd)
                {
                    cmd.CommandText = "select * from Licenze";
                    // One hour, in seconds.
                    cmd.CommandTimeout = 3600;
                    try
                    {
                        _log.Debug("Opening local license database...");
                        cnn.Open();
                        using (IDataReader dr = cmd.ExecuteReader())
                        {
                            // Only the presence of a first row matters; its contents are not
                            // checked.
                            result = dr.Read();
                        }
                    }
                    catch (Exception ex)
                    {
                        throw new ApplicationException("Si è verificato un errore durante la verifica della licenza.", ex);
                    }
                }
            }

            return result;
        }

        /// <summary>
        /// Throws if the file is missing or its Licenze table is empty. Column c is copied as the
        /// license key; column d is decrypted and split on the %$% separator, and items 2 to 16
        /// fill the company, date, address, reseller and count fields in order, so the decrypted
        /// text must split into at least 17 items. Items 0 and 1 are not used, and the connection
        /// is closed in finally whatever happens.
        /// </summary>
        public Due_SoftwareInstanceInfo GetSoftwareInfoFromLicenseDb(string configDbPath)
        {
            if (!File.Exists(configDbPath))
                throw new InvalidOperationException("Settings database doesn't exist on path " + configDbPath);
            _log.Debug("Getting software info from license database on file " + configDbPath);
            
            
            string cnnString = string.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};Persist Security Info=True", configDbPath);

            Due_SoftwareInstanceInfo cnfInfoMgr = new Due_SoftwareInstanceInfo();

            IDbConnection cnn = Due_DbUtils.GetNewConnection(cnnString, Due_DbConnectionTypeAliases.UnknownDbConnection);
            IDbCommand cmd = cnn.CreateCommand();
            cmd.CommandText = "select * from Licenze";
            cmd.CommandTimeout = 3600;
            try
            {
                _log.Debug("Opening local license database...");
                cnn.Open();
                IDataReader dr = cmd.ExecuteReader();
                {
                    if (!dr.Read())
                        throw new InvalidOperationException("Cannot load settings from an empty database");

                    _log.Debug("License info found");
                    cnfInfoMgr.LicenseKey = Due_StringUtils.ToString(dr["c"]);
                    string sMachine = Due_StringUtils.ToString(dr["d"]);
                    Due_CryptographyManager crypto = new Due_CryptographyManager();
                    string readBuffer = crypto.Decrypt(sMachine, Due_CryptographyManager.CRYPTO_KEY);
                    // StringSplitOptions.None keeps empty items, so an empty field between two
                    // separators still occupies its index.
                    string[] items = readBuffer.Split(new string[] { "%$%" }, StringSplitOptions.None);

                    // Taken from the product executable's file version, not from the license.
                    cnfInfoMgr.VersionString = GetProductVersion();

                    cnfInfoMgr.CompanyName = items[2];
                    cnfInfoMgr.LicenseActivationDate = items[3];
                    cnfInfoMgr.MaintenanceExpiryDate = items[4];
                    cnfInfoMgr.CompanyBusinessCode = items[5];
                    cnfInfoMgr.AddressStreet = items[6];
                    cnfInfoMgr.AddressZip = items[7];
                    cnfInfoMgr.AddressCity = items[8];
                    cnfInfoMgr.AddressProvince = items[9];
                    cnfInfoMgr.ResellerCompanyName = items[10];
                    cnfInfoMgr.ResellerInfo = items[11];
                    cnfInfoMgr.ClientMachineName = items[12];
                    cnfInfoMgr.TimeBombExpiryDate = items[13];
                    cnfInfoMgr.DemoDays = items[14];
                    cnfInfoMgr.ActivationsCount = items[15];
                    cnfInfoMgr.TerminalLicensesCount = items[16];
                    // These platform details describe the machine running this code, not values
                    // stored in the license.
                    cnfInfoMgr.PlatformInfo = new Due_PlatformInfo()
                    {
                        CPUArchitecture = Due_EnvironmentInfos.GetWindowsPlatform(),
                        OSLanguageCode = CultureInfo.InstalledUICulture.ThreeLetterWindowsLanguageName,
                        OSNativeLanguageCode = CultureInfo.InstalledUICulture.ThreeLetterWindowsLanguageName
                    };

                }
            }
            finally
            {
                _log.Debug("Closing connection to license database...");
                cnn.Close();
            }
            return cnfInfoMgr;
        }

        public string ProductExecutableNameWithoutExtension
        {
            get { return productExecutableFileNameWithoutExtension; }
        }

        public string ProductExecutableName
        {
            // Appends the extension even when the base name is null or empty, giving ".exe".
            get { return productExecutableFileNameWithoutExtension + ".exe"; }
        }

        public string ProductExecutablePath
        {
            get { return Path.Combine(ProductExecutableFolderPath, ProductExecutableName); }
        }

        /// <summary>
        /// Null when the executable file does not exist.
        /// </summary>
        public FileInfo ProductExecutableFile
        {
            get
            {
                if (File.Exists(ProductExecutablePath))
                    return new FileInfo(ProductExecutablePath);
                return null;
            }
        }

        public string GetProductVersion()
        {
            string retVal = "0.0.0.0";
            if (File.Exists(ProductExecutablePath))
            {
                FileVersionInfo fileVersionInfo = FileVersionInfo.GetVersionInfo(ProductExecutablePath);
                retVal = string.Format("{0}.{1}.{2}.{3}", fileVersionInfo.FileMajorPart, fileVersionInfo.FileMinorPart, fileVersionInfo.FileBuildPart, fileVersionInfo.FilePrivatePart);
            }
            return retVal;
        }

        /// <summary>
        /// Re-evaluated on every read against the registry and file system instead of reusing the
        /// discovery result.
        /// </summary>
        public bool IsInstalled
        {
            get { return IsSomethingInstalled(); }
        }

        #region multi-company management
        /// <summary>
        /// Null means not read yet; EnableMultipleCompaniesManagement clears it so the next read
        /// goes back to the registry.
        /// </summary>
        private bool? isMultipleCompaniesManagementEnabled = null;
        /// <summary>
        /// Read once from the current user's Options key: a value of 1 or true, in any case,
        /// enables it, and a missing value defaults to "0". Any exception while reading, for
        /// example when the key does not exist, caches false.
        /// </summary>
        public bool IsMultipleCompaniesManagementEnabled
        {
            get
            {
                if (!isMultipleCompaniesManagementEnabled.HasValue)
                {
                    
                    try
                    {
                        using (var registryKeyForOption = Registry.CurrentUser.OpenSubKey("Software\\SELVARIO\\DUE\\Options"))
                        {
                            var registryValue = (registryKeyForOption.GetValue(
                                @"kPersonal_ChiaviRegistroMultiAzienda", "0") as string).ToLower();
                            isMultipleCompaniesManagementEnabled
                                = registryValue.Equals("1") || registryValue.Equals("true");
                        }

                    }
                    catch
                    {
                        isMultipleCompaniesManagementEnabled = false;
                    }
                }
                return isMultipleCompaniesManagementEnabled.Value;

            }
        }

        /// <summary>
        /// Does nothing when already enabled. Otherwise it clears the cache and writes "1" as a
        /// string value, creating the key if needed, so the next read picks up the new state.
        /// </summary>
        public void EnableMultipleCompaniesManagement()
        {
            if (!IsMultipleCompaniesManagementEnabled)
            {
                isMultipleCompaniesManagementEnabled = null;
                using (var registryKeyForOption = Registry.CurrentUser.CreateSubKey("Software\\SELVARIO\\DUE\\Options"))
                {
                    registryKeyForOption.SetValue(@"kPersonal_ChiaviRegistroMultiAzienda", "1", RegistryValueKind.String);
                }
            }
        }

        /// <summary>
        /// Built once per instance, then the same list is returned. Each subkey under the Options
        /// key is taken as a company name, and a DD_ prefix in any case is dropped, so DD_Shop
        /// becomes Shop. A company is listed only if a folder of that name exists inside the
        /// install folder, and a missing Options key gives an empty list.
        /// </summary>
        public IList<InstalledCompanyInfo> GetInstalledCompanies()
        {
            if (installedCompanies == null)
            {
                _log.Info("Discovering installed companies...");
                installedCompanies = new List<InstalledCompanyInfo>();

                string[] subKeyNames;
                using (var registryKeyForOption = Registry.CurrentUser.OpenSubKey("Software\\SELVARIO\\DUE\\Options"))
                    subKeyNames = registryKeyForOption != null ? registryKeyForOption.GetSubKeyNames() : new string[0];

                // Read once before the loop; each company folder is looked for directly inside it.
                var softwareMainDirectoryPath = ProductExecutableFolderPath;
                foreach (var subKeyName in subKeyNames)
                {
                    _log.InfoFormat("Found '{0}' company in registry", subKeyName);
                    var expectedCompanyDirectoryName = subKeyName;
                    if (expectedCompanyDirectoryName.StartsWith("DD_", StringComparison.OrdinalIgnoreCase))
                    {
                        expectedCompanyDirectoryName = expectedCompanyDirectoryName.Substring(3);
                    }
                    var expectedInstalledCompanyPath = Path.Combine(softwareMainDirectoryPath, expectedCompanyDirectoryName);
                    if (Directory.Exists(expectedInstalledCompanyPath))
                    {
                        _log.InfoFormat("'{0}' company seems to be installed in '{1}'", subKeyName, expectedInstalledCompanyPath);
                        installedCompanies.Add(new InstalledCompanyInfo(expectedCompanyDirectoryName, expectedInstalledCompanyPath));
                    }
                    else
                    {
                        _log.InfoFormat("Can't find '{0}' company installation in path '{1}'", subKeyName, expectedInstalledCompanyPath);
                    }
                    
                }
            }
            return installedCompanies;
        }
        #endregion

        #region Due.Core
        /// <summary>
        /// Checks only that the executable file exists in the folder beside the install folder.
        /// </summary>
        public bool IsDueCoreInstalled()
        {
            _log.Info("IsDueCoreInstalled ?");
            _log.InfoFormat("DueCoreExecutablePath -> {0}", DueCoreExecutablePath);
            _log.InfoFormat("ExistDueCoreExecutable (File.Exists(...)) -> {0}", File.Exists(DueCoreExecutablePath));

            return File.Exists(DueCoreExecutablePath);
        }
        /// <summary>
        /// Relative path beside the install folder, so C:\Programs\App gives
        /// C:\Programs\App\..\DUE.CORE\, which Path.Combine leaves unnormalised.
        /// </summary>
        public string DueCoreInstallationPath { get { return Path.Combine(ProductExecutableFolderPath, @"..\DUE.CORE\"); } }
        public string DueCoreExecutablePath { get { return Path.Combine(DueCoreInstallationPath, "DueCoreWpf.exe"); } }
        /// <summary>
        /// Builds a new list of seven script folders on each read, application folders first, then
        /// plugin folders.
        /// </summary>
        public List<string> SyncToolScriptsFoldersPaths
        {
            get
            {
                List<string> folders = new List<string>();
                folders.Add(Path.Combine(DueCoreInstallationPath, @"Res\SqlScripts\Application\Install\"));
                folders.Add(Path.Combine(DueCoreInstallationPath, @"Res\SqlScripts\Application\PreInstall\"));
                folders.Add(Path.Combine(DueCoreInstallationPath, @"Res\SqlScripts\Application\Shutdown\"));
                folders.Add(Path.Combine(DueCoreInstallationPath, @"Res\SqlScripts\Application\SpecialOperations\"));
                folders.Add(Path.Combine(DueCoreInstallationPath, @"Res\SqlScripts\Application\Startup\"));
                folders.Add(Path.Combine(DueCoreInstallationPath, @"Res\SqlScripts\Plugins\Install\"));
                folders.Add(Path.Combine(DueCoreInstallationPath, @"Res\SqlScripts\Plugins\Startup\"));
                return folders;
            }
        }
        /// <summary>
        /// Same path as the first entry of SyncToolScriptsFoldersPaths.
        /// </summary>
        public string SyncToolScriptsFolderPathForApplicationInstallerScripts
        {
            get
            {
                return Path.Combine(DueCoreInstallationPath, @"Res\SqlScripts\Application\Install\");
            }
        }

        #endregion
        #endregion

        #region Get InstallationDriveInfo
        /// <summary>
        /// Returns the drive whose name matches the root of productFolderPath, compared
        /// case-insensitively, so C:\Programs\App matches the drive named C:\. Returns null when no
        /// drive matches, including when productFolderPath has not yet been set by a read of
        /// ProductExecutableFolderPath.
        /// </summary>
        public DriveInfo GetInstallationDrive()
        {
            DriveInfo result = null;
            string drivePath = Path.GetPathRoot(productFolderPath);

            DriveInfo[] sysDrivesId = DriveInfo.GetDrives();
            int iSysDriveIdx = 0;
            bool iSysDriveIdxExceedsLength = iSysDriveIdx >= sysDrivesId.Length;
            // Stops at the first match or after the last drive.
            while (result == null && !iSysDriveIdxExceedsLength)
            {
                if (sysDrivesId[iSysDriveIdx].Name.Equals(drivePath, System.StringComparison.InvariantCultureIgnoreCase))
                {
                    result = sysDrivesId[iSysDriveIdx];
                }
                iSysDriveIdx++;
                iSysDriveIdxExceedsLength = iSysDriveIdx >= sysDrivesId.Length;
            }
            return result;
        }
        #endregion
    }
}
