namespace Due.Globalization
{
    /// <summary>
    /// Possiede membri pubblici che rendono disponibile la semplice fornitura di stringhe localizzate
    /// </summary>
    public interface Due_ILocalizedStringProvider
    {
        string GetLocalizedString(string key, string defaultValue);

        string GetLocalizedString(string key);
    }
}
