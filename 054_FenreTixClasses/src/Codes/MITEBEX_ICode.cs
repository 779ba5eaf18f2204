using System;

using FenreTix.Classes.Xml;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Codes {
    /// <summary>
    /// Interface that shows the methods to be implemented
    /// to represent a code.
    /// <br>The code is a unique identifier for a piece
    /// </br>
    /// </summary>
    public interface MITEBEX_ICode : MITEBEX_IXmlSerializableDeserializable, ICloneable, IComparable, IComparable<MITEBEX_ICode>
    {
        /// <summary>
        /// Gets or sets the string value of the code
        /// </summary>
        string Value {get;set;}
        /// <summary>
        /// Checks the supplied value of a candidate code for validity
        /// </summary>
        /// <param name="val">Candidate code string</param>
        /// <returns>A value that specifies if the candidate code is valid</returns>
        bool IsValueValid(string val);
    }

}
