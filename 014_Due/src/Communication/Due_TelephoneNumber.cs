using System;
using Due.Sys;
using Due.Utils;

namespace Due.Communication
{
    /// <summary>
    /// represents a telephone number.
    /// </summary>
    public sealed class Due_TelephoneNumber : Due_IHasValue<string>
    {
        private string _value;

        /// <summary>
        /// Gets and sets the actual value of the telephone number. When setting the new valus, it'll be cleaned and validated.
        /// </summary>
        /// <exception cref="ArgumentException">The specified phone number has an invalid format</exception>
        public string Value
        {
            get { return _value; }
            set
            {
                if (!Due_StringUtils.HasContent(value))
                {
                    throw new ArgumentException("Impossibile impostare un numero di telefono nullo", "value");
                }
                //clean...
                value = Due_CommunicationUtils.CleanPhoneNumber(value);

                //validate...
                if (!Due_CommunicationUtils.IsValidPhoneNumber(value))
                {
                    throw new ArgumentException("Il numero di telefono non è valido", "value");
                }


                _value = value;
            }
        }
        /// <summary>
        /// Returns the actual number as string
        /// </summary>
        public override string ToString()
        {
            return _value;
        }
        /// <summary>
        /// Returns the actual number as string plus the supplied prefix
        /// </summary>
        public string ToString(string prefix)
        {
            return prefix + ToString();
        }



    }
}
