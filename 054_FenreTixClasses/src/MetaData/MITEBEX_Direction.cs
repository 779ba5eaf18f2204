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
        InputOutput = 2,

        // names the files use for the same directions
        In = Input,
        Read = Input,
        Pull = Input,
        Out = Output,
        OutOnly = Output,
        InOut = InputOutput,
        OutIn = InputOutput,
        Bidirectional = InputOutput
    }

    #endregion
}
