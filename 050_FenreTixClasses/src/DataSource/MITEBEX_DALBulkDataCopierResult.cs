using System;
using FenreTix.Classes.Codes;

namespace FenreTix.Classes.DataSource
{
    public sealed class MITEBEX_DALBulkDataCopierResult
    {
        public MITEBEX_DALBulkDataCopierResult(MITEBEX_ICode code, Exception error)
        {
            Code = code;
            Error = error;
        }

        /// <summary>Gets the code of item whose try of copy produces this result</summary>
        /// <value>The code of the item whose copy produces this result.</value>
        public MITEBEX_ICode Code { get; private set; }

        /// <summary>Gets the eventual <see cref="Exception"/> that was thrown trying to copy the item.</summary>
        /// <value>The eventual <see cref="Exception"/> that was thrown trying to copy the item.</value>
        public Exception Error { get; private set; }

        /// <summary>Gets a value indicating whether the copy of the item identified by <see cref="Code"/> has been completed correctly.</summary>
        /// <value>Value indicating whether the copy of the item identified by <see cref="Code"/> has been completed correctly.</value>
        public Boolean IsCorrectlyCopied { get { return Error == null; } }
    }
}
