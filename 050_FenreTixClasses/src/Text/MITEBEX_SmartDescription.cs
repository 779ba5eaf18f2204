/*
 * Wraps a named value and exposes a description taken from whichever description interface the
 * value implements. ToString combines that description with the name.
 */
using FenreTix.Classes.GenericInterfaces;

namespace FenreTix.Classes.Text
{
    public partial class MITEBEX_SmartDescription<T> :
        MITEBEX_IHasName_Get, MITEBEX_IHasName_Get<string>, MITEBEX_IHasDescription_Get<string>, MITEBEX_IHasValue<T> where T : MITEBEX_IHasName_Get
    {
        private T _value;
        public MITEBEX_SmartDescription(T value)
        {
            _value = value;
        }

        public string Description
        {
            get
            {
                // A null value gives an empty string. Otherwise the interfaces are checked in this
                // order and the first one found wins; a value that implements none falls back to
                // ToString.
                if (_value == null) return string.Empty;

                if (_value is MITEBEX_IHasDescription_Get<string>)
                    return ((MITEBEX_IHasDescription_Get<string>)_value).Description;

                if(_value is MITEBEX_IHasDescription)
                    return ((MITEBEX_IHasDescription)_value).Description;

                if (_value is MITEBEX_IHasDescription<string>)
                    return ((MITEBEX_IHasDescription<string>)_value).Description;

                return _value.ToString();
            }
        }

        public T Value
        {
            get { return _value; }
        }

        public override string ToString()
        {
            // Name and Description are joined with one space.
            return Name + " " + Description;
        }
    }
}
