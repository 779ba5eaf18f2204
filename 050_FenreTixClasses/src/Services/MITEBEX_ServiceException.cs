/*
 * Defines the exceptions that services raise. The base class keeps the service that raised the
 * error and puts its text in front of the base exception text. The subclass also keeps the type
 * that was requested but not found, and adds that type's full name on a new line of the text.
 */
using System;
using FenreTix.Classes.Utils;
using FenreTix.Classes.DataSource;

namespace FenreTix.Classes.Services
{
    public class MITEBEX_ServiceException : MITEBEX_Exception
    {
        private readonly MITEBEX_IService _subSystem = null;

        /// <summary>
        /// The code and message go unchanged to the base exception. The service may be null, and
        /// ToString handles that through its fallback text.
        /// </summary>
        public MITEBEX_ServiceException( long code, MITEBEX_IService ss, string message )
            : base( code, message )
        {
            _subSystem = ss;
        }

        public MITEBEX_ServiceException( long code, MITEBEX_IService ss, string message, Exception innerException )
            : base( code, message, innerException )
        {
            _subSystem = ss;
        }

        public MITEBEX_IService SubSystem
        {
            get
            {
                return this._subSystem;
            }
        }

        public override string ToString()
        {
            // The result is the subsystem text, then a colon, then the base exception text. With a
            // null subsystem, the fallback text takes its place before the colon.
            return MITEBEX_Utils.SafeCastToString( this._subSystem, "UNKNOW SUBSYSTEM" ) + ":" + base.ToString();
        }
    }

    public class MITEBEX_NotFoundMandatorySubSystemException : MITEBEX_ServiceException
    {
        private Type _requestedType = null;
        public Type RequestedType
        {
            get
            {
                return this._requestedType;
            }
        }

        /// <summary>
        /// Without a message argument, the base receives an empty message and the requested type is
        /// the only detail.
        /// </summary>
        public MITEBEX_NotFoundMandatorySubSystemException( long code, MITEBEX_IService ss, Type t )
            : base( code, ss, string.Empty )
        {
            this._requestedType = t;
        }

        public MITEBEX_NotFoundMandatorySubSystemException( long code, MITEBEX_IService ss, Type t, string message )
            : base( code, ss, message )
        {
            this._requestedType = t;
        }

        public MITEBEX_NotFoundMandatorySubSystemException( long code, MITEBEX_IService ss, Type t, string message, Exception innerException )
            : base( code, ss, message, innerException )
        {
            this._requestedType = t;
        }


        /// <summary>
        /// The requested type's full name is added on its own line after the text from the service
        /// exception.
        /// </summary>
        public override string ToString()
        {
            string s = base.ToString();

            s += System.Environment.NewLine;

            s += "RequestedType = " + this._requestedType.FullName;

            return s;
        }
    }
}
