namespace Due.Sys
{
    /// <summary>
    /// Indica la presenza di un id elemento
    /// </summary>
    public interface Due_IHasIdGet<T>
    {
        T Id { get; }
    }
}
