namespace Due.Sys
{
    /// <summary>
    /// Indica la presenza di un valore in formato <typeparamref name="T"/>
    /// </summary>
    public interface Due_IHasValue<T>
    {
        T Value { get; set; }
    }
}
