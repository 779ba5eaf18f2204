/*
 * Counts the settings loaded and discarded by one import; Total is derived from them.
 */
namespace Due.Windows.Forms
{
    public sealed class Due_SettingsImportResult
    {
        public Due_SettingsImportResult()
        {
            Loaded = 0;
            Discarded = 0;
        }

        public int Loaded { get; set; }
        public int Discarded { get; set; }
        public int Total { get { return Loaded + Discarded; } }
    }
}
