/*
 * Holds one XML document in encrypted form and hands out decrypted copies of it, using the
 * encryption provider it was created with. A plain document passed to SetDom is cloned and its
 * whole root element is encrypted. SetEncryptedDom instead stores a clone of a document that is
 * already encrypted. Decryption works on a further clone, so the stored document stays encrypted
 * across any number of reads. Passing a null document clears the stored state, after which every
 * getter returns null.
 */
using System.Xml;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Security
{
    public sealed class MITEBEX_EncryptedXmlContainer
    {
        private readonly MITEBEX_EncryptionProvider _provider;
        private XmlDocument _dataDocument;
        
        /// <summary>
        /// Internal, so code outside this assembly obtains a container through
        /// MITEBEX_EncryptionProvider.GetNewContainer.
        /// </summary>
        internal MITEBEX_EncryptedXmlContainer(MITEBEX_EncryptionProvider p)
        {
            if (p == null) throw new MITEBEX_ArgumentNullException(714, "p", "Cannot initialize an encryption key pair without a valid provider reference");
            _provider = p;
        }

        public void SetEncryptedDom(XmlDocument srcDom)
        {
            if (srcDom == null) { _dataDocument = null; return; }
            _dataDocument = (XmlDocument)srcDom.Clone();
        }

        public void SetDom(XmlDocument srcDom, MITEBEX_IHasEncryptionKey key)
        {
            if (key == null) throw new MITEBEX_ArgumentNullException(715, "key");
            SetDom(srcDom, key.GetEncryptionKey());
        }

        public void SetDom(XmlDocument srcDom, MITEBEX_CryptoKey encryptionKey)
        {
            if (srcDom == null) { _dataDocument = null; return; }
            if (encryptionKey == null) throw new MITEBEX_ArgumentNullException(716, "encryptionKey");
            _dataDocument = (XmlDocument)srcDom.Clone();
            _provider.Encrypt(_dataDocument, string.Empty, encryptionKey);
        }

        public XmlDocument GetDecryptedDom(MITEBEX_IHasDecryptionKey key)
        {
            if (_dataDocument == null) return null;
            if (key == null) throw new MITEBEX_ArgumentNullException(717, "key");
            return GetDecryptedDom(key.GetDecryptionKey());
        }
        
        /// <summary>
        /// When nothing is stored, this returns null before the key is checked, so a null key only
        /// throws once a document has been set.
        /// </summary>
        public XmlDocument GetDecryptedDom(MITEBEX_CryptoKey privateKeysDom)
        {
            if (_dataDocument == null) return null;
            if (privateKeysDom == null) throw new MITEBEX_ArgumentNullException(718, "privateKeysDom");
            return _provider.GetDecryptedDom(GetEncryptedValue(), privateKeysDom);
        }

        public XmlDocument GetEncryptedValue()
        {
            if (_dataDocument == null) return null;
            return (XmlDocument)_dataDocument.Clone();
        }
    }
}
