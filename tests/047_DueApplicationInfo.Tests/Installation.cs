using System;
using System.IO;
using Microsoft.Win32;

namespace Due.ApplicationInfo.Tests
{
    // A product installation made by the test: a folder tree under the temp folder and the registry keys the setup
    // writes (HKCU\Software\SELVARIO\DUE\NSIS Install_Directory, ...\DUE\Options with one subkey per company; Mono keeps
    // its registry under ~/.mono/registry). Dispose removes the keys it made.
    public sealed class Installation : IDisposable
    {
        const string NsisKey = @"Software\SELVARIO\DUE\NSIS";
        const string OptionsKey = @"Software\SELVARIO\DUE\Options";

        public readonly string Root;
        public readonly string ProductFolder;

        public Installation(string productFolderName)
        {
            Root = Path.Combine(Path.GetTempPath(), "due047_" + Guid.NewGuid().ToString("N"));
            ProductFolder = Path.Combine(Root, productFolderName);
            Directory.CreateDirectory(ProductFolder);
        }

        /// <summary>An executable with a file version: a copy of an assembly that has one (log4net 2.0.17).</summary>
        public string AddExecutable(string fileName)
        {
            string path = Path.Combine(ProductFolder, fileName);
            File.Copy(typeof(log4net.LogManager).Assembly.Location, path);
            return path;
        }

        public void Register()
        {
            using (var key = Registry.CurrentUser.CreateSubKey(NsisKey))
                key.SetValue("Install_Directory", ProductFolder);
        }

        public void RegisterCompany(string subKeyName)
        {
            using (var key = Registry.CurrentUser.CreateSubKey(OptionsKey + "\\" + subKeyName)) { }
        }

        public static string MultiCompanyOption()
        {
            using (var key = Registry.CurrentUser.OpenSubKey(OptionsKey))
                return key == null ? null : key.GetValue("kPersonal_ChiaviRegistroMultiAzienda") as string;
        }

        public void Dispose()
        {
            Registry.CurrentUser.DeleteSubKeyTree(@"Software\SELVARIO\DUE", false);
            if (Directory.Exists(Root)) Directory.Delete(Root, true);
        }
    }
}
