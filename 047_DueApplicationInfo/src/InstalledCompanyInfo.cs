/*
 * Holds a company name and the folder where it was found, set through the constructor and
 * read-only to outside callers.
 */
namespace Due.ApplicationInfo
{
    public class InstalledCompanyInfo
    {
        public string CompanyName { get; protected set; }
        public string CompanyInstallationPath { get; protected set; }

        public InstalledCompanyInfo(string companyName, string companyInstallationPath)
        {
            CompanyName = companyName;
            CompanyInstallationPath = companyInstallationPath;
        }
    }
}
