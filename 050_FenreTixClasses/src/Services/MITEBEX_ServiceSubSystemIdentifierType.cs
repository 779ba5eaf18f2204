namespace FenreTix.Classes.Services
{
    /// <summary>
    /// How a service identifier names the service it finds.
    /// </summary>
    public enum MITEBEX_ServiceSubSystemIdentifierType
    {
        ClassAssemblyQualifiedName = 0,
        AssignableClassAssemblyQualifiedName = 1,
        CodeValue = 2
    }
}
