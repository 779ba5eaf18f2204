namespace Due.Globalization
{
    /// <summary>
    /// Provider delle risorse relative a una certa lingua
    /// Per applicare delle risorse relative ad una certa lingua occorre dapprima specificare il CurrentCulture
    /// </summary>
    public interface Due_ILocalizedResourceProvider
    {
        System.Object GetValue(string key);

        string GetString(string key
            , string defaultValue // ritorna defaultValue se non è presente una corrispondenza con la stringa chiave nell'insieme di chiavi gestite
            );

        string BaseName { get; }
    }
}
