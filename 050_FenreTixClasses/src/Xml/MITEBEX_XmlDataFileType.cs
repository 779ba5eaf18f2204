namespace FenreTix.Classes.Xml
{
    /// <summary>
    /// How an xml data file is stored.
    /// </summary>
    public enum MITEBEX_XmlDataFileType
    {
        PlainText = 0,
        Compressed = 1,
        Encrypted = 2
    }
}
