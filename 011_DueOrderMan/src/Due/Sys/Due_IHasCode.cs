namespace Due.Sys
{
    /// <summary>
    /// An object identified by a text code
    /// </summary>
    public interface Due_IHasCode
    {
        string Code { get; set; }
    }
}
