namespace Due.Sys
{
    /// <summary>
    /// Indica che l'oggetto implementatore dispone di un nome di visualizzazione
    /// </summary>
    public interface Due_IHasDisplayName
    {
        string DisplayName
        {
            get;
        }
    }
}
