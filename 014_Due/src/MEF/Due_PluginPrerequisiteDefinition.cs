namespace Due.MEF
{
    /// <summary>
    /// Describes something a plugin needs before it can work
    /// </summary>
    public class Due_PluginPrerequisiteDefinition
    {
    }
}
