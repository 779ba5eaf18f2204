namespace FenreTix.Classes.Plugins
{
    #region INTERFACE MITEBEX_IHasPluginsHost

    /// <summary>
    /// Plugins host reference. Inherited by plugins interface
    /// </summary>
    public interface MITEBEX_IHasPluginsHost
    {
        MITEBEX_IPluginsHost Host { get; }
    }

    #endregion

}
