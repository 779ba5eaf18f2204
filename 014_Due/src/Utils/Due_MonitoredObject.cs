/*
 * Serializable base class that raises Changed with a property's name, its old value and its new
 * value.
 */
using System;
using Due.Events;
using System.Xml.Serialization;
namespace Due.Utils
{
    [Serializable]
    public abstract class Due_MonitoredObject : Due_XmlSerializable
    {
        #region Events
        /// <summary>
        /// The handler list is excluded from serialization by this field attribute.
        /// </summary>
        [field: NonSerialized]
        public event Due_PropertyChangedEvent Changed;
        protected virtual void OnChanged<K>(string propertyName, K propertyOldValue, K propertyNewValue)
        {
            if (Changed != null)
                Changed(this, new Due_PropertyChangedEventArgs(propertyName, propertyOldValue, propertyNewValue));
        }
        #endregion

    }
}
