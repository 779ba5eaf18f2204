using System;
using FenreTix.Classes.MetaData;

namespace FenreTix.Classes.DesignPatterns.Adapter
{
    /// <summary>
    /// Marks a property as a field of the object's data interface, with its direction and key type.
    /// </summary>
    [AttributeUsage(AttributeTargets.Property | AttributeTargets.Field, AllowMultiple = false, Inherited = true)]
    public class MITEBEX_DataInterfaceField : Attribute
    {
        public MITEBEX_DataInterfaceField(MITEBEX_Direction direction)
            : this(direction, MITEBEX_KeyType.DataField) { }

        public MITEBEX_DataInterfaceField(MITEBEX_Direction direction, MITEBEX_KeyType keyType)
        {
            Direction = direction;
            KeyType = keyType;
        }

        public MITEBEX_Direction Direction { get; private set; }
        public MITEBEX_KeyType KeyType { get; private set; }
    }
}
