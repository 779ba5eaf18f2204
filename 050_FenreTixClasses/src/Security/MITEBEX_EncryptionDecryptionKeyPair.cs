/*
 * Base for a provider-specific pair of encryption and decryption keys that can be written to XML
 * and read back. The constructor stores the provider and then calls the abstract Setup, so a
 * derived class fills the key fields before its own constructor body runs. MITEBEX_RijndaelKeys
 * uses this to generate a fresh random key. Derived classes also decide how SetEncryptionKey and
 * SetDecryptionKey relate the two fields, which stay null until Setup or a setter assigns them.
 */
using System.Xml;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;


namespace FenreTix.Classes.Security
{
    public abstract class MITEBEX_EncryptionDecryptionKeyPair : MITEBEX_XmlSerializableDeserializable, MITEBEX_ISetup
    {
        private const string _decryptionKeyTagName = "decryptionKey";
        private const string _encryptionKeyTagName = "encryptionKey";
        private readonly MITEBEX_EncryptionProvider _provider;
        protected MITEBEX_CryptoKey _decryptionKey;
        protected MITEBEX_CryptoKey _encryptionKey;

        public abstract void SetEncryptionKey(MITEBEX_CryptoKey val);
        public abstract void SetDecryptionKey(MITEBEX_CryptoKey val);
        public abstract void Setup();

        internal MITEBEX_EncryptionDecryptionKeyPair(MITEBEX_EncryptionProvider p)
        {
            if (p == null) throw new MITEBEX_ArgumentNullException(719, "p", "Cannot initialize an encryption key pair without a valid provider reference");
            // The provider must be stored before Setup runs, so a derived Setup can already reach
            // it through EncryptionDecryptionProvider.
            _provider = p;
            Setup();
        }
        
        public MITEBEX_CryptoKey GetEncryptionKey() { return _encryptionKey; }
        public bool HasEncryptionKey { get { return !(_encryptionKey == null); } }
        public MITEBEX_CryptoKey GetDecryptionKey() { return _decryptionKey; }
        public bool HasDecryptionKey { get { return !(_decryptionKey == null); } }

        protected MITEBEX_EncryptionProvider EncryptionDecryptionProvider { get { return _provider; } }
        public string EncryptionDecryptionProviderCodeString { get { return _provider.CodeString; } }

        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            base.SerializeIntoXmlNode(parentNode);
            
            SerializationProcessor.SerializeIntoXmlNode(parentNode, _encryptionKey, _encryptionKeyTagName, MITEBEX_TypeSerializationMode.XmlInjection);
            SerializationProcessor.SerializeIntoXmlNode(parentNode, _decryptionKey, _decryptionKeyTagName, MITEBEX_TypeSerializationMode.XmlInjection);
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, _provider.CodeString, "providerCodeString", MITEBEX_TypeSerializationMode.XmlInjection);
        }

        /// <summary>
        /// Only the two keys are read back. The provider code string written by
        /// SerializeIntoXmlNode is ignored here, so the provider remains the one given to the
        /// constructor, whatever the XML names.
        /// </summary>
        public override void FromXmlNode(XmlNode nodo)
        {
            if (nodo == null) throw new MITEBEX_ArgumentNullException(720, "nodo", "Cannot deserialize using a null parent node");
            _encryptionKey = SerializationProcessor.FromParentXmlNode<MITEBEX_CryptoKey>(nodo, _encryptionKey, _encryptionKeyTagName);
            _decryptionKey = SerializationProcessor.FromParentXmlNode<MITEBEX_CryptoKey>(nodo, _decryptionKey, _decryptionKeyTagName);
        }
    }
}
