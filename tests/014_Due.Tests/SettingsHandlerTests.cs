using System.Configuration;
using System.IO;
using Due.Sys;
using Due.Windows.Forms;
using Xunit;

namespace Due.Tests
{
    public class TestAppSettings : ApplicationSettingsBase
    {
        [UserScopedSetting, DefaultSettingValue("7")]
        public int Copies { get { return (int)this["Copies"]; } set { this["Copies"] = value; } }

        [UserScopedSetting, DefaultSettingValue("")]
        public string SecurityMappings { get { return (string)this["SecurityMappings"]; } set { this["SecurityMappings"] = value; } }

        [UserScopedSetting, DefaultSettingValue("")]
        public string Due_Tests_PrinterManager_Port { get { return (string)this["Due_Tests_PrinterManager_Port"]; } set { this["Due_Tests_PrinterManager_Port"] = value; } }
    }

    public class PrinterManager : Due_BaseManager
    {
        public string Port { get { return GetAbsoluteSetting("Port", "none"); } }
    }

    public class SettingsHandlerTests
    {
        // the user's saved values of a previous run are dropped first
        private static TestAppSettings NewSettings()
        {
            var settings = new TestAppSettings();
            settings.Reset();
            return settings;
        }

        [Fact]
        public void ManagersReadTheApplicationSettingsTheHandlerWasGiven()
        {
            var settings = new TestAppSettings();
            settings.Due_Tests_PrinterManager_Port = "COM3";
            Due_SettingsHandler.Initialize(settings);

            Assert.Equal(settings.Copies.ToString(), Due_SettingsHandler.CurrentSettingsForManagers["Copies"]);
            Assert.Equal("COM3", new PrinterManager().Port);
        }

        [Fact]
        public void ImportFromFileLoadsKnownKeysAndDiscardsSkippedAndUnknownOnes()
        {
            var settings = new TestAppSettings();
            Due_SettingsHandler.Initialize(settings);
            Due_SettingsHandler.AddDefaultSkippedKey("SecurityMappings");

            string file = Path.Combine(Path.GetTempPath(), "due_settings_import.config");
            File.WriteAllText(file,
                "<configuration><userSettings><App.Properties.Settings>" +
                "<setting name=\"Copies\" serializeAs=\"String\"><value>3</value></setting>" +
                "<setting name=\"SecurityMappings\" serializeAs=\"String\"><value>admin</value></setting>" +
                "<setting name=\"NoSuchSetting\" serializeAs=\"String\"><value>x</value></setting>" +
                "</App.Properties.Settings></userSettings></configuration>");

            var result = Due_SettingsHandler.LoadSettingsFromFile(file, true, null);

            Assert.Equal(1, result.Loaded);
            Assert.Equal(2, result.Discarded);
            Assert.Equal(3, settings.Copies);
            Assert.Equal("", settings.SecurityMappings);
            Assert.Equal("3", Due_SettingsHandler.CurrentSettingsForManagers["Copies"]);
        }

        [Fact]
        public void ManagersChangesGoBackToTheApplicationSettingsOnSave()
        {
            var settings = new TestAppSettings();
            Due_SettingsHandler.Initialize(settings);

            Due_SettingsHandler.CurrentSettingsForManagers["Copies"] = "12";
            Due_SettingsHandler.CopySettingsFromManagersCollectionToApplicationSettings();
            Due_SettingsHandler.Save(false, true);

            Assert.Equal(12, settings.Copies);
            settings.Reload();
            Assert.Equal(12, settings.Copies);

            settings.Copies = 7;
            settings.Save();
        }
    }
}
