using System.Xml;
using System.Security.Cryptography;
using System.Security.Cryptography.Xml;
using System;
using Log;


namespace BrineRo
{
    class XmlSign
    {
        

        public static bool FirmaXml(string pathFile,string rsaKeyTmp)
        {
            bool success = false;

            try
            {
                Log.save_Log.saveStartLog();
                // Create a new CspParameters object to specify
                // a key container.
                CspParameters cspParams = new CspParameters();
               
                cspParams.KeyContainerName = rsaKeyTmp;

                // Create a new RSA signing key and save it in the container. 
                using (RSACryptoServiceProvider rsaKey = new RSACryptoServiceProvider(cspParams))
                {



                // Load an XML file into the XmlDocument object.
                XmlDocument xmlDoc = new XmlDocument();
                xmlDoc.XmlResolver = null;
                xmlDoc.PreserveWhitespace = true;
                xmlDoc.Load(pathFile);


                // Sign the XML document. 
                SignXml(xmlDoc, rsaKey);

                
                // Save the signed XML document to a file specified
                // using the passed string.
                xmlDoc.Save(pathFile);

                success = true;
                Log.save_Log.saveEndLog();
                return success;
                }
            }
            catch (Exception e)
            {
                Log.save_Log.saveErrorLog(e.ToString());

                return false;
            }
            
        }

        // Sign an XML file. 
        // This document cannot be verified unless the verifying 
        // code has the key with which it was signed.
        private static void SignXml(XmlDocument xmlDoc, RSA Key)
        {
            
            // Check arguments.
            try
            {
                Log.save_Log.saveStartLog();

                if (xmlDoc == null)
                    throw new ArgumentException("xmlDoc");
                if (Key == null)
                    throw new ArgumentException("Key");

                // Create a SignedXml object.
                SignedXml signedXml = new SignedXml(xmlDoc);
                

                // Add the key to the SignedXml document. 
                signedXml.SigningKey = Key;
                // Create a reference to be signed.
                Reference reference = new Reference();
                reference.Uri = "";

                // Add an enveloped transformation to the reference.
                XmlDsigEnvelopedSignatureTransform env = new XmlDsigEnvelopedSignatureTransform();
                reference.AddTransform(env);
                // Add the reference to the SignedXml object.
                signedXml.AddReference(reference);
                // Compute the signature.
                signedXml.ComputeSignature();

                // Get the XML representation of the signature and save
                // it to an XmlElement object.
                XmlElement xmlDigitalSignature = signedXml.GetXml();

                // Append the element to the XML document.
                xmlDoc.DocumentElement.AppendChild(xmlDoc.ImportNode(xmlDigitalSignature, true));

                Log.save_Log.saveEndLog();

                
            }
            catch(Exception e)
            {
                Log.save_Log.saveErrorLog(e.ToString());
                throw;
            }
        }
    }
}
