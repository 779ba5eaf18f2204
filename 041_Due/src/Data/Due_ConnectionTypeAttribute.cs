/*
 * Attribute that carries a connection type and checks it on every assignment: the type must be
 * non-null and must implement IDbConnection. The constructor goes through the same setter, so an
 * invalid type throws as soon as the attribute is instantiated.
 */
using System;
using System.Data;
using Due.Utils;

namespace Due.Data
{
    public sealed class Due_ConnectionTypeAttribute : Attribute
    {
        private Type _connectionType;
        public Type ConnectionType
        {
            get { return _connectionType; }
            set
            {
                if (value == null)
                    throw new ArgumentNullException("value", "Cannot set a null connection type");

                // IsAssignableFrom accepts IDbConnection itself, any interface deriving from it
                // and any class implementing it.
                if (!typeof(IDbConnection).IsAssignableFrom(value))
                    throw new ArgumentException(String.Format("'{0}' doesn't inherit from '{1}'", value.AssemblyQualifiedName, typeof(IDbConnection).AssemblyQualifiedName), "value");

                this._connectionType = value;
            }
        }

        public Due_ConnectionTypeAttribute(Type connectionType)
        {
            this.ConnectionType = connectionType;
        }
    }
}
