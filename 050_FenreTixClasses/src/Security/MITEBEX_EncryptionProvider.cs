/*
 * Base for XML encryption back ends: derived classes build handler objects from a
 * MITEBEX_CryptoKey, and this class feeds them to System.Security.Cryptography.Xml.EncryptedXml.
 * Encrypt replaces the root element, or the element an XPath selects, with an EncryptedData
 * element. Decrypt decrypts every encrypted element in a document. Both register their handler
 * under the same key name, which is how DecryptDocument finds the handler for data written by
 * Encrypt. Static factories create a provider from a type chosen at run time.
 */
using System;
using System.Reflection;
using System.Xml;
using System.Security.Cryptography.Xml;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Xml;
using FenreTix.Classes.Utils;


namespace FenreTix.Classes.Security
{
    public abstract class MITEBEX_EncryptionProvider : MITEBEX_IHasCodeString
    {
        /// <summary>
        /// Key name shared by Encrypt and Decrypt. Documents encrypted under one value cannot be
        /// decrypted by code that registers a different one.
        /// </summary>
        private const string _keyNameMapping = "session";
        
        protected abstract object GetEncryptionHandler(MITEBEX_CryptoKey encryptionKey);
        protected abstract object GetDecryptionHandler(MITEBEX_CryptoKey decryptionKey);

        public abstract MITEBEX_EncryptionDecryptionKeyPair GetNewRandomKeyPair();
        public abstract string CodeString { get; set; }

        public MITEBEX_EncryptionProvider() {}
        
        #region methods-------------------------------------------------------
        public XmlDocument GetEncryptedDom(XmlNode srcDomToCloneAndEncrypt, string xpath, MITEBEX_CryptoKey encryptionKey)
        {
            // The result of MITEBEX_UtilsXml.WrapNodeIntoDom is what gets encrypted in place and
            // returned.
            XmlDocument dom = MITEBEX_UtilsXml.WrapNodeIntoDom(srcDomToCloneAndEncrypt);
            Encrypt(dom, xpath, encryptionKey);
            return dom;	
        }

        public void Encrypt(XmlDocument documentToEncrypt, string xpath, MITEBEX_CryptoKey encryptionKey)
        {
            XmlElement nodoDaCriptare;
            // An empty xpath means the whole document. Otherwise the first node the expression
            // matches is encrypted, and that node must be an element.
            if (xpath == string.Empty) //tutto il documento
            {
                nodoDaCriptare = documentToEncrypt.DocumentElement;
            }
            else
            {
                nodoDaCriptare = (documentToEncrypt.SelectSingleNode(xpath) as XmlElement);
            }

            EncryptedXml xml1 = new EncryptedXml(documentToEncrypt); //crea un oggetto xml di tipo EncryptedXml
            xml1.AddKeyNameMapping(_keyNameMapping, GetEncryptionHandler(encryptionKey));
            EncryptedData data1 = xml1.Encrypt(nodoDaCriptare, _keyNameMapping);
            // Passing false replaces the whole element rather than only its content, so for an
            // empty xpath the root itself becomes the EncryptedData element.
            EncryptedXml.ReplaceElement(nodoDaCriptare, data1, false);
        }

        public XmlDocument GetDecryptedDom(XmlNode sourceDocumentToCloneAndDecrypt, MITEBEX_CryptoKey decryptionKey)
        {
            XmlDocument dom = MITEBEX_UtilsXml.WrapNodeIntoDom(sourceDocumentToCloneAndDecrypt);
            Decrypt(dom, decryptionKey);
            return dom;	
        }
        
        public void Decrypt(XmlDocument documentToDecrypt, MITEBEX_CryptoKey decryptionKey)
        {
	        EncryptedXml enXml = new EncryptedXml(documentToDecrypt); //crea un oggetto EncryptedXml
	        enXml.AddKeyNameMapping(_keyNameMapping, GetDecryptionHandler(decryptionKey));
	        enXml.DecryptDocument(); //decripta tutto il documento
        }

        public MITEBEX_EncryptedXmlContainer GetNewContainer()
        {
            return new MITEBEX_EncryptedXmlContainer(this);
        }        

        /// <summary>
        /// The type must derive strictly from this class; IsSubclassOf rejects the base class
        /// itself. It is built through its public parameterless constructor.
        /// </summary>
        public static MITEBEX_EncryptionProvider GetNewProviderInstance(Type t)
        {
            if (t == null) throw new MITEBEX_ArgumentNullException(721, "t", "Cannot create a new encryption provider instance without a not-null and valid type");
            Type m = typeof(MITEBEX_EncryptionProvider);
            if (!(t.IsSubclassOf(m))) throw new MITEBEX_ArgumentException(722, "The requested encryption provider type " + t.FullName + " doesn't inherit from " + m, "t");
            ConstructorInfo cInfo = t.GetConstructor(new Type[] { });
            return ((MITEBEX_EncryptionProvider)(cInfo.Invoke(new object[] { })));
        }

        public static MITEBEX_EncryptionProvider GetNewProviderInstance<T>() where T : MITEBEX_EncryptionProvider, new()
        {
            return (MITEBEX_EncryptionProvider)Activator.CreateInstance<T>();
        } 
        #endregion
    }
}
