/*
 * Settings lookup in simple and absolute forms, each as a string or a generic T, plus an existence
 * check and config-key mapping.
 */
namespace Due.Utils
{
    public interface Due_ISettingsRetriever
    {
        T GetAbsoluteSetting<T>(string key);
        bool HasSetting(string key);
        string GetSimpleSetting(string key);
        T GetSimpleSetting<T>(string key);
        string GetAbsoluteSetting(string key);

        string GetAbsoluteSettingConfigKey(string simpleKy);
    }
}
