namespace Due.Sys
{
    /// <summary>
    /// Indica la presenza di un nome elemento
    /// </summary>
    public interface Due_IHasNameGetSet
    {
        string Name
        {
            get;
            set;
        }
    }
}
