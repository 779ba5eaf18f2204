/*
 * Base class that raises a Changed event carrying a property name with its old and new value;
 * subclasses call OnChanged to announce a change.
 */
using System;
using System.Runtime.CompilerServices;
using Due.Events;

namespace Due.Utils
{
    public abstract class Due_MonitoredObject : Due_XmlSerializable
    {
        /// <summary>
        /// NonSerialized keeps the subscribers out of binary serialization.
        /// </summary>
        [NonSerialized]
        private Due_PropertyChangedEvent _changed;

        public event Due_PropertyChangedEvent Changed
        {
            // The synchronized add and remove lock the instance, so concurrent subscriptions do
            // not lose handlers.
            [MethodImpl(MethodImplOptions.Synchronized)]
            add { _changed += value; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove { _changed -= value; }
        }

        protected virtual void OnChanged<K>(String propertyName, K propertyOldValue, K propertyNewValue)
        {
            // Copy to a temporary variable to be thread-safe.
            Due.Events.Due_PropertyChangedEvent handler = this._changed;

            if (handler != null)
                handler(this, new Due_PropertyChangedEventArgs(propertyName, propertyOldValue, propertyNewValue));
        }
    }
}
