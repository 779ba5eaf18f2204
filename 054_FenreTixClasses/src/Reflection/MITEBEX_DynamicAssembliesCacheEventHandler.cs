namespace FenreTix.Classes.Reflection
{
    #region DELEGATE MITEBEX_DynamicAssembliesCacheEventHandler

    /// <summary>
    /// Handler of the events raised by the dynamic assemblies cache
    /// </summary>
    public delegate void MITEBEX_DynamicAssembliesCacheEventHandler(object sender, MITEBEX_DynamicAssembliesCacheEventArgs e);

    #endregion
}
