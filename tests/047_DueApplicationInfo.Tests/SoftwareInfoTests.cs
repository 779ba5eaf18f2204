using System;
using System.IO;
using System.Linq;
using Microsoft.Win32;
using Mono.Data.Sqlite;
using Xunit;

namespace Due.ApplicationInfo.Tests
{
    // The registry is one per user: the tests that seed it run one at a time.
    [Collection("Registry")]
    public class SoftwareInfoTests
    {
        [Fact]
        public void InstalledProductIsFoundThroughTheSeededRegistry()
        {
            using (var inst = new Installation("EasyPOS"))
            {
                inst.AddExecutable("easypos.exe");
                inst.Register();

                var info = new AutoDiscoveringSoftwareInfoManager("selvario");

                Assert.True(info.IsInstalled);
                Assert.Equal("easypos.exe", info.ProductExecutableName);
                Assert.Equal("2.0.17.0", info.GetProductVersion());
                // no licence database: the product is not licensed
                Assert.False(info.IsLicensed());
                Assert.Equal(-1, info.ApplicationId);
                Assert.Equal("Software non licenziato", info.PublicName);

                var instance = info.GetSoftwareInfo();
                Assert.Null(instance.LicenseKey);
                Assert.False(instance.SqlServerInfo.IsInstalled);
                Assert.Contains(instance.PlatformInfo.CPUArchitecture, new[] { "x86", "x64" });
            }
        }

        [Fact]
        public void NothingInstalledGivesTheResellersGenericName()
        {
            using (var inst = new Installation("Empty"))
            {
                var info = new AutoDiscoveringSoftwareInfoManager("Quanovel", inst.ProductFolder);
                Assert.False(info.IsInstalled);
                Assert.Equal(-1, info.ApplicationId);
                Assert.Equal("Software Quanovel", info.PublicName);
            }
        }

        [Fact]
        public void AnEmptyLicenceDatabaseLicensesNothing()
        {
            using (var inst = new Installation("EasyPOS"))
            {
                inst.AddExecutable("easypos.exe");
                inst.Register();
                // the licence database one folder up, as ..\DB\Manager.rdb, with its Licenze table and no licence in it
                string db = Path.Combine(inst.Root, "DB", "Manager.rdb");
                Directory.CreateDirectory(Path.GetDirectoryName(db));
                using (var conn = new SqliteConnection("Data Source=" + db))
                {
                    conn.Open();
                    new SqliteCommand("CREATE TABLE Licenze (c TEXT, d TEXT, m TEXT)", conn).ExecuteNonQuery();
                }

                var info = new AutoDiscoveringSoftwareInfoManager("selvario");
                Assert.False(info.IsLicensed());
                Assert.Equal(-1, info.ApplicationId);
                Assert.Contains("empty database", Assert.Throws<InvalidOperationException>(() => info.GetSoftwareInfo()).Message);

                var specific = new Due_SpecificSoftwareInfoManager(2, "easypos", "EasyPOS");
                Assert.False(specific.IsLicensed());
                Assert.Throws<InvalidOperationException>(() => specific.GetSoftwareInfoFromLicenseDb(Path.Combine(inst.Root, "none.rdb")));
            }
        }

        [Fact]
        public void CompaniesWithAnInstallationFolderAreListedAndMultiCompanyIsEnabled()
        {
            using (var inst = new Installation("Due"))
            {
                inst.AddExecutable("due.exe");
                inst.Register();
                // the setup's subkeys are DD_<company>; Mono's registry gives their names back in lower case
                inst.RegisterCompany("DD_Bar");
                inst.RegisterCompany("DD_Ristorante");
                Directory.CreateDirectory(Path.Combine(inst.ProductFolder, "bar"));

                Assert.Equal(new[] { "bar" }, new AutoDiscoveringSoftwareInfoManager().GetInstalledCompanies().Select(c => c.CompanyName.ToLowerInvariant()));
                var info = new Due_SpecificSoftwareInfoManager(1, "due", "Due");
                Assert.True(info.IsInstalled);
                Assert.Equal(new[] { "bar" }, info.GetInstalledCompanies().Select(c => c.CompanyName.ToLowerInvariant()));

                Assert.False(info.IsMultipleCompaniesManagementEnabled);
                info.EnableMultipleCompaniesManagement();
                Assert.Equal("1", Installation.MultiCompanyOption());
                Assert.True(new AutoDiscoveringSoftwareInfoManager().IsMultipleCompaniesManagementEnabled);
            }
        }

        [Fact]
        public void WithoutTheOptionsKeyNoCompanyIsListedAndEnablingMultiCompanyCreatesIt()
        {
            using (var inst = new Installation("Due"))
            {
                inst.AddExecutable("due.exe");
                inst.Register();
                // a new user: the setup never wrote ...\DUE\Options
                Registry.CurrentUser.DeleteSubKeyTree(@"Software\SELVARIO\DUE\Options", false);

                var auto = new AutoDiscoveringSoftwareInfoManager();
                var specific = new Due_SpecificSoftwareInfoManager(1, "due", "Due");
                Assert.Empty(auto.GetInstalledCompanies());
                Assert.Empty(specific.GetInstalledCompanies());

                auto.EnableMultipleCompaniesManagement();
                Assert.Equal("1", Installation.MultiCompanyOption());

                Registry.CurrentUser.DeleteSubKeyTree(@"Software\SELVARIO\DUE\Options", false);
                specific.EnableMultipleCompaniesManagement();
                Assert.Equal("1", Installation.MultiCompanyOption());
            }
        }

        [Fact]
        public void DueCoreIsFoundBesideTheProduct()
        {
            using (var inst = new Installation("EasyPOS"))
            {
                inst.AddExecutable("easypos.exe");
                inst.Register();
                var info = new AutoDiscoveringSoftwareInfoManager();
                Assert.False(info.IsDueCoreInstalled());

                Directory.CreateDirectory(Path.Combine(inst.Root, "DUE.CORE"));
                File.WriteAllText(Path.Combine(inst.Root, "DUE.CORE", "DueCoreWpf.exe"), "");
                Assert.True(info.IsDueCoreInstalled());
                Assert.True(new Due_SpecificSoftwareInfoManager(2, "easypos", "EasyPOS").IsDueCoreInstalled());
            }
        }
    }
}
