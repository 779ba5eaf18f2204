/*
 * Holds crypto key settings in the inherited XML-serializable property bag and reports itself
 * valid without checking any content.
 */
using System.Xml.Serialization;
using System.Security.Cryptography;

using FenreTix.Classes.Xml;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Security
{
    public class MITEBEX_CryptoKey : FenreTix.Classes.MetaData.MITEBEX_XmlSerializablePropertyBag, MITEBEX_IValid
    {
        #region Instance protocol
        public MITEBEX_CryptoKey()
            : base()
        {
        }

        public MITEBEX_CryptoKey(bool sM, string dV)
            : base(sM, dV)
        {
        }
        #endregion

        #region MITEBEX_IValid interface
        /// <summary>
        /// Always returns true, whatever the bag contains.
        /// </summary>
        public bool IsValid
        {
            get
            {
                return true;
            }
        }
        #endregion
    }
}
