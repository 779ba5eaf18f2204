namespace Due.MEF
{
    /// <summary>
    /// A GUI that shows the information of one plugin.
    /// </summary>
    public interface Due_IPluginInfoGui
    {
        Due_IPlugin Plugin { get; set; }
    }
}
