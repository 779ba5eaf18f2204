namespace FenreTix.Classes.MetaData
{
    #region ENUM MITEBEX_KeyType

    /// <summary>
    /// Key type of a data field
    /// </summary>
    public enum MITEBEX_KeyType
    {
        PrimaryKey = 0,
        ForeignKey = 1,
        DataField = 2,

        // names the files use for the same key types
        Primary = PrimaryKey,
        Secondary = ForeignKey,
        None = DataField,
        Unchecked = DataField,
        Unknown = DataField
    }

    #endregion
}
