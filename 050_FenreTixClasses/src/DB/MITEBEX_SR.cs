namespace FenreTix.Classes.DB
{
    /// <summary>
    /// Text of the messages of the DB classes.
    /// </summary>
    internal static class MITEBEX_SR
    {
        internal static string GetString(string text)
        {
            return text;
        }
    }
}
