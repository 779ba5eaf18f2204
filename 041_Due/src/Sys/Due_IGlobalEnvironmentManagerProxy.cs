namespace Due.Sys
{
    /// <summary>
    /// Provider di una proprietà di nuovo tipo <typeparamref name="T"/>
    /// </summary>
    /// <typeparam name="T">Il nuovo tipo obbligatoriamente estensione del tipo <see cref="Due_IBaseManager"/></typeparam>
    public interface Due_IGlobalEnvironmentManagerProxy<T> : Due_IManagerProxy<T> where T : Due_IBaseManager
    {
        string DrivenManagerIdentificationKey { get; }
    }
}
