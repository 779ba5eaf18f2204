namespace Due.Sys
{
    /// <summary>
    /// Indica la presenza di un nome abbreviato
    /// </summary>
    public interface Due_IHasShortName
    {
        string ShortName
        {
            get;
        }
    }
}
