/*
 * An exception that carries the object whose save failed, exposed through Value. Each constructor
 * passes the code, message and inner exception on to the base and keeps the object.
 */
#region Using Directives

#region .NET Usings

using System;

#endregion

#region Platform Usings

using FenreTix.Classes.Utils;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes;

#endregion

#endregion

namespace FenreTix.Classes.DataSource
{
    public class MITEBEX_SaveException : MITEBEX_Exception, MITEBEX_IHasValue<MITEBEX_ISave>
    {
        private readonly MITEBEX_ISave _obj;

        public MITEBEX_SaveException(long code, MITEBEX_ISave obj) : base(code)
        {
            this._obj = obj;
        }

        public MITEBEX_SaveException(long code, MITEBEX_ISave obj, string message) : base(code, message)
        {
            this._obj = obj;
        }

        public MITEBEX_SaveException(long code, MITEBEX_ISave obj, string message, Exception innerException) : base(code, message, innerException)
        {
            this._obj = obj;
        }

        public MITEBEX_ISave Value
        {
            get { return _obj; }
        }

        public override string ToString()
        {
            // Returns only this text followed by the object's string form, without the base
            // message, code or stack trace. A null object gives just "Can't save ".
            return "Can't save "+_obj;
        }
    }
}
