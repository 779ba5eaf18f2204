namespace FenreTix.Classes.MetaData
{
    #region ENUM MITEBEX_Direction

    /// <summary>
    /// Direction of a data field
    /// </summary>
    public enum MITEBEX_Direction
    {
        Input = 0,
        Output = 1,
        InputOutput = 2
    }

    #endregion
}
