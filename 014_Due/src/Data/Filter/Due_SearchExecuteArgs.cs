using System;

namespace Due.Data.Filter
{
    /// <summary>
    /// Arguments of <see cref="Due_SearchExecuteDelegate"/>
    /// </summary>
    public class Due_SearchExecuteArgs : EventArgs
    {
    }
}
