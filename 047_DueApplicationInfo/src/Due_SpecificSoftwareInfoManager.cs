/*
 * Finds an installed product and its related folders, starting from an install directory read from
 * the registry, and reads license data from a database file searched for near that directory.
 * ProductExecutableFolderPath is the root that most members build on: it is read from the registry
 * and cached once found, and the executable, upgrade, backup, demo and core paths are derived from
 * it, so a null result there makes those derived getters throw. GetSoftwareInfo and IsLicensed
 * search the same candidate folders for the license database, and GetSoftwareInfo passes the found
 * path to GetSoftwareInfoFromLicenseDb, which decrypts a delimited record into a
 * Due_SoftwareInstanceInfo. Values under the current user's registry hive decide the
 * multiple-companies flag and the list of installed companies, and both are cached in fields after
 * the first read.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Diagnostics;
using System.IO;

using Microsoft.Win32;

using log4net;

using Due.Crypto;
using Due.Data;
using Due.Sys;
using Due.Utils;
using Due_Utils.Due.Environment;

namespace Due.ApplicationInfo
{
    /// <summary>
    /// A class summarizing common information across
    /// a specific software instance.
    /// </summary>
    /// <remarks>
    /// <para>
    /// Part of public API.
    /// </para>
    /// </remarks>
    public class Due_SpecificSoftwareInfoManager : Due_SoftwareInstanceInfoManager
    {

        #region public properties

        /// <summary>
        /// Returns the public name of the application
        /// </summary>
        public string PublicName { get; protected set; }
        /// <summary>
        /// Gets application id.
        /// </summary>
        public int ApplicationId { get; protected set; }
        /// <summary>
        /// Gets the sql server instance.
        /// </summary>
        public Due_SqlServerInfoManager SqlServerInfo
        {
            get
            {
                // Fetched from the shared manager pool on each read rather than stored in this
                // instance.
                return Due_ManagersPool.GetManager<Due_SqlServerInfoManager>();
            }
        }
        /// <summary>
        /// Returns the reseller name
        /// </summary>
        public string Reseller { get; protected set; }

        #endregion

        #region private properties

        private static readonly ILog _log
            = LogManager.GetLogger(typeof(Due_SpecificSoftwareInfoManager));
        /// <summary>
        /// Base name of the executable; ProductExecutableName appends ".exe" to it, and IsInstalled
        /// logs it.
        /// </summary>
        private string internalAppName = null;
        /// <summary>
        /// Cache for ProductExecutableFolderPath; null means it has not been read yet or the read
        /// found nothing, so the next access tries the registry again.
        /// </summary>
        private string productFolderPath = null;
        /// <summary>
        /// Cache for GetInstalledCompanies, filled on the first call and then returned as is on
        /// later calls.
        /// </summary>
        private IList<InstalledCompanyInfo> installedCompanies = null;
        /// <summary>
        /// Three-state cache: null means the registry has not been read yet;
        /// EnableMultipleCompaniesManagement resets it to null so that the next read sees the new
        /// value.
        /// </summary>
        private bool? isMultipleCompaniesManagementEnabled = null;

        #endregion

        #region contructors

        /// <summary>
        /// Initializes a software info manager for a specific
        /// application by providing its internal name.
        /// </summary>
        /// <param name="applicationId">Id of the application.</param>
        /// <param name="internalApplicationName">internal application name.</param>
        /// <param name="applicationName">Visible application name. Will be used in dialogs.</param>
        /// <remarks>
        /// <para>
        /// Part of public API, with additional constraints.
        /// </para>
        /// </remarks>
        public Due_SpecificSoftwareInfoManager(
                int applicationId,
                string internalApplicationName,
                string applicationName)
        {
            // Only stores values; no registry or file access happens until a member is used.
            ApplicationId = applicationId;
            internalAppName = internalApplicationName;
            PublicName = applicationName;
        }

        #endregion

        /// <summary>
        /// Reads the product installation folder from registry.
        /// </summary>
        public string ProductExecutableFolderPath
        {
            get
            {
                // Only a non-null path is cached, so each access re-reads the registry until a
                // value is found.
                if (productFolderPath != null)
                    return productFolderPath;

                try
                {
                    // Any exception from this lookup is swallowed by the empty catch below, so
                    // callers see null instead of an error.
                    productFolderPath = Due_SettingsUtils.GetNSISValueFromRegistry("DUE", "Install_Directory");

                    // TrimEnd removes every trailing separator, so C:\Progs\DUE\ is cached as
                    // C:\Progs\DUE before other paths are combined with it.
                    if (productFolderPath.HasContent()
                            && (productFolderPath.EndsWith(Path.DirectorySeparatorChar.ToString())))
                        productFolderPath = productFolderPath.TrimEnd(Path.DirectorySeparatorChar);
                }
                catch
                {
                }

                return productFolderPath;
            }
        }
        /// <summary>
        /// Gets the product name, as it's in the <code>Install_Directory</code>.
        /// <example>
        /// If <code>Install_Directory</code> is <code>C:\Progs\DUE</code>, returns <code>DUE</code>.
        /// </example>
        /// </summary>
        public string ProductExecutableFolderName
        {
            get
            {
                // Takes the last segment of the cached install folder, so C:\Progs\DUE gives DUE;
                // a null folder path makes the DirectoryInfo constructor throw.
                string currentFolderName = new DirectoryInfo(ProductExecutableFolderPath).Name;

                return currentFolderName;
            }
        }
        /// <summary>
        /// Gets the path to the location which should contain all upgrades.
        /// </summary>
        public string ProductUpgradesRootFolderPath
        {
            get
            {
                DirectoryInfo productPath = new DirectoryInfo(ProductExecutableFolderPath);

                // Builds a sibling of the install folder, so C:\Progs\DUE gives
                // C:\Progs\DUE_Upgrades; Parent is null for a drive root, and the call then
                // throws.
                return Path.Combine(productPath.Parent.FullName, productPath.Name + "_Upgrades");
            }
        }
        /// <summary>
        /// Gets the path to the directory which should contain setup
        /// runtime prerequisites, like .NET Framework or System Update Readiness Tool.
        /// </summary>
        public string PrerequisitesFolderPath
        {
            // Should be somewhere under CommonApplicationData

            get
            {
                DirectoryInfo sharedAppDataDirectory
                    = new DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData));

                // Nested Path.Combine calls append a fixed subfolder and then Prerequisites to
                // CommonApplicationData; the SQL Server setup, full setup and uninstallation
                // backup paths use the same base, so a change here must be repeated there. The
                // path is only computed and no directory is created.
                return Path.Combine(Path.Combine(sharedAppDataDirectory.FullName, "selvaRio"), "Prerequisites");
            }
        }
        /// <summary>
        /// Gets the path to the location which should contain SQL Server
        /// setup resources.
        /// </summary>
        public string SqlServerSetupFolderPath
        {
            get   // Should be somewhere under CommonApplicationData
            {
                DirectoryInfo sharedAppDataDirectory
                    = new DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData));

                return Path.Combine(Path.Combine(sharedAppDataDirectory.FullName, "selvaRio"), "SQLServer");
            }
        }
        /// <summary>
        /// Gets the path to the location which should contain product FULL setup
        /// resources.
        /// </summary>
        public string DueFullSetupFolderPath
        {
            get  // Should be somewhere under CommonApplicationData
            {
                DirectoryInfo sharedAppDataDirectory
                    = new DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData));

                return Path.Combine(Path.Combine(sharedAppDataDirectory.FullName, "selvaRio"), "FullSetup");
            }
        }
        /// <summary>
        /// Gets a generated file path for a manual product update package.
        /// </summary>
        public string GetNewTempFilePathForManualProductUpdatePackage()
        {
            // Path.GetTempFileName creates an empty file with a unique name in the temp folder, so
            // each call leaves a new existing file for the caller to use or delete.
            return Path.GetTempFileName();
        }
        /// <summary>
        /// Gets a generated folder path for a temporary location.
        /// </summary>
        public string GetNewTempFolderPath()
        {
            // Unlike the temp file methods, this only returns a random name under the temp folder;
            // no directory is created, so callers must create it themselves.
            return Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        }
        /// <summary>
        /// Gets the location which should contain SQL database backups
        /// for uninstallation.
        /// </summary>
        public string DatabaseBackupPathForSqlServerUninstallation
        {
            // Should be somewhere under CommonApplicationData

            get
            {
                DirectoryInfo sharedAppDataDirectory
                    = new DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData));

                // Three nested combines give CommonApplicationData, the shared subfolder, then
                // Database Backup, then SQL Server Uninstallation.
                return Path.Combine(Path.Combine(Path.Combine(sharedAppDataDirectory.FullName, "selvaRio"), "Database Backup"), "SQL Server Uninstallation");
            }
        }
        /// <summary>
        /// Gets the location which should contain product backups
        /// </summary>
        public string ProductBackupsRootFolderPath
        {
            get
            {
                DirectoryInfo productPath = new DirectoryInfo(ProductExecutableFolderPath);

                // Sibling of the install folder with a _Backups suffix, so C:\Progs\DUE gives
                // C:\Progs\DUE_Backups.
                return Path.Combine(productPath.Parent.FullName, productPath.Name + "_Backups");
            }
        }
        /// <summary>
        /// Gets a generated file path for a demo information package download
        /// </summary>
        public string GetNewTempFilePathForDemoDownload()
        {
            // Each call creates a new empty temp file, in the same way as
            // GetNewTempFilePathForManualProductUpdatePackage.
            return Path.GetTempFileName();
        }
        /// <summary>
        /// Gets the path to the location which should contain demo packages.
        /// </summary>
        public string ProductDemoPackagesLocalRepositoryPath
        {
            get
            {
                DirectoryInfo productPath = new DirectoryInfo(ProductExecutableFolderPath);

                // The suffix is separated by a space, unlike the upgrade and backup folders, so
                // C:\Progs\DUE gives C:\Progs\DUE Demo.
                return Path.Combine(productPath.Parent.FullName, productPath.Name + " Demo");
            }
        }
        /// <summary>
        /// Reads information from the license database, when found.
        /// </summary>
        public Due_SoftwareInstanceInfo GetSoftwareInfo()
        {
            // May be null when the registry read failed; the search is then skipped and the
            // empty-info branch below is taken.
            string productPath = ProductExecutableFolderPath;

            #region Check if a license is already installed

            _log.InfoFormat(
                "Searching license database '{0}' in root folder '{1}'",
                LicenseDatabaseFileName,
                productPath);
            string configDbPath = null;

            // Candidate folders run from the install folder and its DB subfolder to parent and
            // sibling folders; the .. segments are not normalised by Path.Combine and are resolved
            // by the file system.
            if (productPath != null)
                configDbPath = Due_FileSystemUtils.SearchFile(
                                LicenseDatabaseFileName,
                                new string[] {
                                productPath,
                                Path.Combine(productPath, @"DB"),
                                Path.Combine(productPath, @"..\DB"),
                                Path.Combine(productPath, @".."),
                                Path.Combine(productPath, @"..\DUE"),
                                Path.Combine(productPath, @"..\DUE\DB"),
                                Path.Combine(productPath, @"..\EASYPOS"),
                                Path.Combine(productPath, @"..\EASYPOS\DB") });


            // File.Exists returns false for a null path, so a failed registry read and a missing
            // database both end here. They yield an info object with null license fields, zero
            // version parts, the current platform data and the SQL Server info of
            // SQLServerInexistentInstance.
            if (! File.Exists(configDbPath))
            {
                return new Due_SoftwareInstanceInfo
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
                    PlatformInfo = new Due_PlatformInfo
                    {
                        CPUArchitecture = Due_EnvironmentInfos.GetWindowsPlatform(),
                        OSLanguageCode = System.Globalization.CultureInfo.InstalledUICulture.ThreeLetterWindowsLanguageName,
                        OSNativeLanguageCode = System.Globalization.CultureInfo.InstalledUICulture.ThreeLetterWindowsLanguageName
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
                    SqlServerInfo = new Due_SqlServerInfoManager.SQLServerInexistentInstance().GetInfo()
                };
            }

            #endregion

            // Reached only when the database file exists.
            return GetSoftwareInfoFromLicenseDb(configDbPath);
        }
        /// <summary>
        /// Returns a bool flag, which indicates if there is a valid data license.
        /// </summary>
        public bool IsLicensed()
        {
            // Starts as false, so a missing database or a null install folder reports "not
            // licensed" without an exception.
            bool isLicensed = false;

            #region Check if a license is already installed

            string productPath = ProductExecutableFolderPath;

            _log.InfoFormat(
               "Searching license database '{0}' in root folder '{1}'",
               LicenseDatabaseFileName,
               productPath);

            string configDbPath = null;

            // Same candidate list as in GetSoftwareInfo; both lists must be kept in step for the
            // two methods to find the same database.
            if (productPath != null)
                configDbPath = Due_FileSystemUtils.SearchFile(
                                LicenseDatabaseFileName,
                                new string[] {
                                productPath,
                                Path.Combine(productPath, @"DB"),
                                Path.Combine(productPath, @"..\DB"),
                                Path.Combine(productPath, @".."),
                                Path.Combine(productPath, @"..\DUE"),
                                Path.Combine(productPath, @"..\DUE\DB"),
                                Path.Combine(productPath, @"..\EASYPOS"),
                                Path.Combine(productPath, @"..\EASYPOS\DB") });

            if (File.Exists(configDbPath))
            {
                // OLE DB connection string whose Data Source is the database file that was found.
                string connectionString
                            = String.Format(
                                    "Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};Persist Security Info=True",
                                    configDbPath);
                var info = new Due_SoftwareInstanceInfo();

                IDbConnection connection
                    = Due_DbUtils.GetNewConnection(connectionString, Due_DbConnectionTypeAliases.OleDb);
                IDbCommand command = connection.CreateCommand();
                command.CommandText = "select * from Licenze";
                // CommandTimeout is in seconds, so 3600 allows the query one hour.
                command.CommandTimeout = 3600;
                try
                {
                    _log.Debug("Opening local license database...");
                    connection.Open();
                    IDataReader licenseInfoReader = command.ExecuteReader();
                    // One row in the license table is enough to count as licensed; its contents
                    // are not decrypted or checked here, unlike in GetSoftwareInfoFromLicenseDb.
                    if (licenseInfoReader.Read())
                    {
                        isLicensed = true;
                    }
                }
                catch (Exception ex)
                {
                    // Any failure while opening or reading is wrapped in an ApplicationException,
                    // and the original is kept as its InnerException.
                    throw new ApplicationException("Si è verificato un errore durante la verifica della licenza.", ex);
                }
            }

            #endregion

            return isLicensed;

        }
        /// <summary>
        /// Reads information from the license database.
        /// </summary>
        public Due_SoftwareInstanceInfo
                    GetSoftwareInfoFromLicenseDb(string configDbPath)
        {
            // Configuration database
            if (!File.Exists(configDbPath))
            {
                // A missing file is an error here, whereas GetSoftwareInfo returns an empty info
                // object in the same case.
                throw new InvalidOperationException(
                        "Settings database doesn't exist on path " + configDbPath);
            }

            _log.Debug("Getting software info from license database on file " + configDbPath);

            string customersConnectionString
                        = String.Format(
                                "Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};Persist Security Info=True",
                                configDbPath);

            // Filled field by field inside the try; if any step throws, the exception propagates
            // and this object is never returned.
            var info = new Due_SoftwareInstanceInfo();

            IDbConnection connection
                = Due_DbUtils.GetNewConnection(customersConnectionString, Due_DbConnectionTypeAliases.OleDb);
            IDbCommand command = connection.CreateCommand();
            command.CommandText = "select * from Licenze";
            command.CommandTimeout = 3600;
            try
            {
                _log.Debug("Opening local license database...");
                connection.Open();
                IDataReader licenseInfoReader = command.ExecuteReader();
                // An empty license table is treated as an error rather than as "not licensed".
                if (!licenseInfoReader.Read())
                    throw new InvalidOperationException("Cannot load settings from an empty database");

                _log.Debug("License info found");

                // Column c gives the license key directly, while column d holds encrypted content
                // that is decrypted with the fixed key from Due_CryptographyManager.
                info.LicenseKey = Due_StringUtils.ToString(licenseInfoReader["c"], null);

                string encryptedBase64EncodedContent
                        = Due_StringUtils.ToString(licenseInfoReader["d"], null);

                string decryptedText
                            = new Due_CryptographyManager().Decrypt(
                                    encryptedBase64EncodedContent,
                                    Due_CryptographyManager.CRYPTO_KEY);

                // The text is split on the literal %$% with empty entries kept, so positions stay
                // fixed; for a%$%b%$%Acme%$%…, split[2] is Acme. At least 17 parts are needed, or
                // reading split[16] throws IndexOutOfRangeException.
                string[] split = decryptedText.Split(new string[] { "%$%" }, StringSplitOptions.None);

                // The version comes from the executable's file version, not from the license
                // record.
                info.VersionString = GetProductVersion();
                info.CompanyName = split[2];
                info.LicenseActivationDate = split[3];
                info.MaintenanceExpiryDate = split[4];
                info.CompanyBusinessCode = split[5];
                info.AddressStreet = split[6];
                info.AddressZip = split[7];
                info.AddressCity = split[8];
                info.AddressProvince = split[9];
                info.ResellerCompanyName = split[10];
                info.ResellerInfo = split[11];
                info.ClientMachineName = split[12];
                info.TimeBombExpiryDate = split[13];
                info.DemoDays = split[14];
                info.ActivationsCount = split[15];
                info.TerminalLicensesCount = split[16];

                // Platform data describes the machine running this code, not anything stored in
                // the license record.
                info.PlatformInfo = new Due_PlatformInfo
                {
                    CPUArchitecture = Due_EnvironmentInfos.GetWindowsPlatform(),
                    OSLanguageCode = System.Globalization.CultureInfo.InstalledUICulture.ThreeLetterWindowsLanguageName,
                    OSNativeLanguageCode = System.Globalization.CultureInfo.InstalledUICulture.ThreeLetterWindowsLanguageName
                };
            }
            finally
            {
                // Runs whether reading succeeded or threw, so the connection is closed on both
                // paths.
                _log.Debug("Closing connection to license database...");
                connection.Close();
            }

            return info;
        }

        /// <summary>
        /// Product executable name (i.e.: <code>EasyPos.exe</code>).
        /// </summary>
        public string ProductExecutableName
        {
            get
            {
                // An internal name of App gives App.exe.
                string exeName = internalAppName + ".exe";

                return exeName;
            }
        }

        /// <summary>
        /// Product executable path (i.e.: <code>X:\...\EasyPos.exe</code>).
        /// </summary>
        public string ProductExecutablePath
        {
            get
            {
                // Throws when the folder path is null, because Path.Combine rejects null.
                return Path.Combine(ProductExecutableFolderPath, ProductExecutableName);
            }
        }

        /// <summary>
        /// Returns the main assembly file.
        /// </summary>
        public FileInfo ProductExecutableFile
        {
            get
            {
                // Returns null instead of throwing when the executable is missing, so callers must
                // check for null.
                if (File.Exists(ProductExecutablePath))
                {
                    return new FileInfo(ProductExecutablePath);
                }
                else
                {
                    return null;
                }
            }
        }

        public string GetProductVersion()
        {
            string prodVersion = "0.0.0.0";
            if (File.Exists(ProductExecutablePath))
            {
                FileVersionInfo fileVersion = FileVersionInfo.GetVersionInfo(ProductExecutablePath);
                prodVersion = string.Format("{0}.{1}.{2}.{3}",
                     fileVersion.FileMajorPart,
                     fileVersion.FileMinorPart,
                     fileVersion.FileBuildPart,
                     fileVersion.FilePrivatePart);
            }

            return prodVersion;
        }

        /// <summary>
        /// Returns true when the product is installed.
        /// </summary>
        public bool IsInstalled
        {
            get
            {
                _log.InfoFormat("Checking if {0} is installed...", internalAppName);

                // If the product folder name is null, then the product is not installed
                if (! ProductExecutableFolderPath.HasContent())
                    return false;

                // Built only after the folder check above, because Path.Combine throws on a null
                // folder.
                string exePath = ProductExecutablePath;

                if (exePath.HasContent())
                {
                    _log.InfoFormat("Found installation path in registry: '{0}'", exePath);
                    // Installed means the executable file exists, so a registry path pointing to a
                    // deleted folder gives false.
                    return File.Exists(exePath);
                }
                else
                {
                    _log.Info("No installation path has been found in registry.");
                    return false;
                }
            }
        }

        public bool IsMultipleCompaniesManagementEnabled
        {
            get
            {
                // The registry is read only when the cache is empty; later reads return the cached
                // value.
                if (!isMultipleCompaniesManagementEnabled.HasValue)
                {
                    try
                    {
                        // OpenSubKey returns null for a missing key, and a non-string value makes
                        // the as-cast null; either then throws into the catch, giving false. A
                        // missing value defaults to "0", which also maps to false.
                        using (RegistryKey optionsKey = Registry.CurrentUser.OpenSubKey(@"Software\SELVARIO\DUE\Options"))
                        {
                            string value
                                    = (optionsKey.GetValue("kPersonal_ChiaviRegistroMultiAzienda", "0") as string).ToLower();

                            // After lowering, only "1" or "true" enable the option, so "TRUE"
                            // counts and "yes" does not.
                            isMultipleCompaniesManagementEnabled
                                    = value.Equals("1") || value.Equals("true");
                        }
                    }
                    catch
                    {
                        // A failed read is cached as false and is not retried until
                        // EnableMultipleCompaniesManagement clears the cache.
                        isMultipleCompaniesManagementEnabled = false;
                    }
                }

                return isMultipleCompaniesManagementEnabled.Value;
            }
        }

        public void EnableMultipleCompaniesManagement()
        {
            // Writes only when the cached or freshly read value is false.
            if (!IsMultipleCompaniesManagementEnabled)
            {
                // Clearing the cache before the write makes the next read of
                // IsMultipleCompaniesManagementEnabled go back to the registry.
                isMultipleCompaniesManagementEnabled = null;
                // CreateSubKey opens the key for writing, creating it if needed, and the flag is
                // stored as the string "1".
                using (RegistryKey optionsKey = Registry.CurrentUser.CreateSubKey(@"Software\SELVARIO\DUE\Options"))
                    optionsKey.SetValue("kPersonal_ChiaviRegistroMultiAzienda", "1", RegistryValueKind.String);
            }
        }

        public IList<InstalledCompanyInfo> GetInstalledCompanies()
        {
            // Discovery runs once per instance, so registry or folder changes made later are not
            // seen by this instance.
            if (installedCompanies == null)
            {
                _log.Info("Discovering installed companies...");

                installedCompanies = new List<InstalledCompanyInfo>();

                string[] subKeyNames;
                // A missing options key gives an empty name list, so the result is an empty list
                // rather than an error.
                using (RegistryKey optionsKey = Registry.CurrentUser.OpenSubKey(@"Software\SELVARIO\DUE\Options"))
                    subKeyNames = optionsKey == null ? new string[0] : optionsKey.GetSubKeyNames();
                // Read once before the loop; each company folder is looked up directly under this
                // path.
                string installationAbsolutePath = ProductExecutableFolderPath;

                foreach (string subKeyName in subKeyNames)
                {
                    _log.InfoFormat("Found '{0}' company in registry", subKeyName);

                    string companyName = subKeyName;

                    // A DD_ prefix in any letter case is dropped, so a subkey DD_Acme is looked up
                    // as the folder Acme and reported as company Acme.
                    if (companyName.StartsWith("DD_", StringComparison.OrdinalIgnoreCase))
                        companyName = companyName.Substring(3);

                    string possibleCompanySubFolder = Path.Combine(installationAbsolutePath, companyName);

                    // Subkeys without a matching folder are only logged and are left out of the
                    // result.
                    if (Directory.Exists(possibleCompanySubFolder))
                    {
                        _log.InfoFormat("'{0}' company seems to be installed in '{1}'", subKeyName, possibleCompanySubFolder);

                        installedCompanies.Add(new InstalledCompanyInfo(companyName,
                                                                        possibleCompanySubFolder));
                    }
                    else
                    {
                        _log.InfoFormat("Can't find '{0}' company installation in path '{1}'", subKeyName, possibleCompanySubFolder);
                    }
                }
            }

            return installedCompanies;
        }

        #region DueCore

        /// <summary>
        /// The first calls only log; installed means the core executable file exists in the core
        /// folder beside the install folder.
        /// </summary>
        public bool IsDueCoreInstalled()
        {
            _log.Info("IsDueCoreInstalled ?");
            _log.InfoFormat("DueCoreExecutablePath -> {0}", DueCoreExecutablePath);
            _log.InfoFormat("ExistDueCoreExecutable (File.Exists(...)) -> {0}", File.Exists(DueCoreExecutablePath));

            return File.Exists(DueCoreExecutablePath);
        }

        public string DueCoreInstallationPath
        {
            get
            {
                // Goes up one level from the install folder, so C:\Progs\DUE gives
                // C:\Progs\DUE\..\DUE.CORE\ without normalising it; the trailing separator lets
                // later combines append names.
                return Path.Combine(ProductExecutableFolderPath, "..\\DUE.CORE\\");
            }
        }

        public string DueCoreExecutablePath
        {
            get
            {
                // With the example install folder this gives
                // C:\Progs\DUE\..\DUE.CORE\DueCoreWpf.exe.
                return Path.Combine(DueCoreInstallationPath, "DueCoreWpf.exe");
            }
        }

        public List<string> SyncToolScriptsFoldersPaths
        {
            get
            {
                // A new list is built on each read, so callers can change it without affecting
                // later reads; it holds five application folders followed by two plugin folders.
                List<string> paths = new List<string>();
                paths.Add(Path.Combine(DueCoreInstallationPath, @"Res\SqlScripts\Application\Install\"));
                paths.Add(Path.Combine(DueCoreInstallationPath, @"Res\SqlScripts\Application\PreInstall\"));
                paths.Add(Path.Combine(DueCoreInstallationPath, @"Res\SqlScripts\Application\Shutdown\"));
                paths.Add(Path.Combine(DueCoreInstallationPath, @"Res\SqlScripts\Application\SpecialOperations\"));
                paths.Add(Path.Combine(DueCoreInstallationPath, @"Res\SqlScripts\Application\Startup\"));

                paths.Add(Path.Combine(DueCoreInstallationPath, @"Res\SqlScripts\Plugins\Install\"));
                paths.Add(Path.Combine(DueCoreInstallationPath, @"Res\SqlScripts\Plugins\Startup\"));

                return paths;
            }
        }

        public string SyncToolScriptsFolderPathForApplicationInstallerScripts
        {
            get
            {
                // Same path as the first entry of SyncToolScriptsFoldersPaths; keep the two in
                // step.
                return Path.Combine(DueCoreInstallationPath, @"Res\SqlScripts\Application\Install\");
            }
        }

        #endregion

        #region other public methods

        /// <summary>
        /// Gets the Drive info referred to the Installation Folder Path.
        /// </summary>
        /// <returns>A DriveInfo object.</returns>
        public DriveInfo GetInstallationDrive()
        {
            DriveInfo driveInfo = null;
            // GetPathRoot gives C:\ for C:\Progs\DUE, which has the same form as the drive Name
            // values compared below.
            string rootPath = Path.GetPathRoot(ProductExecutableFolderPath);

            DriveInfo[] allDrives = System.IO.DriveInfo.GetDrives();
            // The loop stops at the first drive whose name matches, ignoring case; null is
            // returned when none matches, for example for a UNC path whose root is not a drive
            // name.
            for(int driveIdx = 0; driveInfo == null && driveIdx < allDrives.Length; driveIdx++)
            {
                if(allDrives[driveIdx].Name.Equals(rootPath, StringComparison.InvariantCultureIgnoreCase))
                {
                    driveInfo = allDrives[driveIdx];
                }
            }

            return driveInfo;
        }

        #endregion

    }
}
