/*
 * Wraps a numeric code, a message and, optionally, an inner exception, a parameter name and a
 * parameter value. Each of the six constructors hands these straight to MITEBEX_ParameterException
 * and adds no state or logic of its own.
 */
using System;
using System.Windows.Forms;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Xml
{
    /// <summary>
    /// The attribute lets the runtime serializer handle instances; this class declares no extra
    /// fields to save.
    /// </summary>
    [Serializable()]
    public sealed class MITEBEX_SerializationException : MITEBEX_ParameterException 
    {

        #region Ctors
        public MITEBEX_SerializationException(long code, String message) : base(code, message) {    }
    
        public MITEBEX_SerializationException(long code, String message, String parameterName) : base(code, message, parameterName) {    }

        public MITEBEX_SerializationException(long code, String message, String parameterName, Object parameterValue) : base(code, message, parameterName, parameterValue) {    }

        public MITEBEX_SerializationException(long code, String message, Exception innerException):base(code,message,innerException)
        {
        
        }

        public MITEBEX_SerializationException(long code, String message, Exception innerException, String parameterName)
            : base(code, message, innerException, parameterName)
        {

        }

        public MITEBEX_SerializationException(long code, String message, Exception innerException, String parameterName, Object parameterValue)
            : base(code, message, innerException, parameterName, parameterValue)
        {

        }
        #endregion Ctors
    }
}
