namespace FenreTix.Classes.DesignPatterns.Provider
{
    /// <summary>
    /// What to do when the dynamic reference of an item can't be loaded from its metadata.
    /// </summary>
    public enum MITEBEX_DynamicMetadataFailedLoadBehaviour
    {
        NullifyContainerReference = 0,
        RecreateItemUsingMetadata = 1
    }
}
