/*
 * Round-trip self-test served as an HTTP handler, with a derived class choosing the provider. Each
 * request encrypts a fixed small XML document with a key pair from the provider's
 * GetNewRandomKeyPair, checks that the result differs, then decrypts it and checks that it matches
 * exactly. The response is plain text: either OK, or an ERROR line naming the failed check or
 * carrying the exception message.
 */
using System;
using System.Web;
using System.Xml;


namespace FenreTix.Classes.Security
{
    public abstract class MITEBEX_EncryptionTestHandler : IHttpHandler
    {
        protected abstract MITEBEX_EncryptionProvider GetEncryptionProvider();
        
        public void ProcessRequest(HttpContext context)
        {
            context.Response.ContentType = "text/plain";
            try
            {
                string sourceXml = "<xmlTest xmlns=\"\"><xmlNode>Textual test node</xmlNode></xmlTest>";
                XmlDocument sourceDom = new XmlDocument();
                sourceDom.LoadXml(sourceXml);
                
                MITEBEX_EncryptionProvider provider = GetEncryptionProvider();
                MITEBEX_EncryptionDecryptionKeyPair pair = provider.GetNewRandomKeyPair();
                
                XmlDocument encryptedDom = provider.GetEncryptedDom(sourceDom, string.Empty, pair.GetEncryptionKey());
                if (encryptedDom == null) { context.Response.Write("ERROR. The decryptedNode must not be null"); return; }
                
                if (sourceXml == encryptedDom.OuterXml) { context.Response.Write("ERROR. The encrypted DOM equals the original DOM"); return; }

                XmlDocument reDecryptedDom = provider.GetDecryptedDom(encryptedDom, pair.GetDecryptionKey());
                // This is an exact string comparison, so sourceXml must already be in the form
                // OuterXml writes, including the empty xmlns attribute.
                if (sourceXml != reDecryptedDom.OuterXml) { context.Response.Write("ERROR. The decrypted xml is different from the input xml"); return; }

                context.Response.Write("OK");
            }
            catch (Exception e)
            {
                context.Response.Write("ERROR. The test failed: " + e.Message);
            }
        }

        public bool IsReusable
        {
            get { return false; }
        }
    }
}
