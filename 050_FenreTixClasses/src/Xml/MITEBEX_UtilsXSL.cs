/*
 * Applies an XSLT stylesheet, loaded from a file path or URI, to an XML string and returns the
 * output decoded as UTF-8 text. Any failure in parsing, loading or transforming prints the message
 * and yields an empty string.
 */
using System;
using System.Text;
using System.Xml;
using log4net;
using System.IO;
using System.Windows.Forms;
using System.Xml.Xsl;
using System.Xml.XPath;

namespace FenreTix.Classes.Xml
{
    public class MITEBEX_UtilsXSL
    {
        #region XSLT
        public MITEBEX_UtilsXSL()
        {
        }

        /// <summary>
        /// Dato un XML di ingresso ed un file XSL dice quello di uscita
        /// </summary>
        /// <param name="xmlSorgente"></param>
        /// <param name="nomeFileFiltroXSL"></param>
        /// <returns></returns>
        public static String GetXslTransformation(String xmlSorgente, String nomeFileFiltroXSL)
        {

            try
            {
                XmlDocument inputDom = new XmlDocument();
                // A null resolver stops the parse from fetching external DTDs or entities.
                inputDom.XmlResolver = null;
                inputDom.LoadXml(xmlSorgente);

                // Prendo il documento element
                XmlElement xmlElement = inputDom.DocumentElement;

                MemoryStream ms = new MemoryStream();

                //nuovo .Net Framework 2.0
                XslCompiledTransform proc = new XslCompiledTransform();
                proc.Load(nomeFileFiltroXSL);
                // The null argument passes no XSLT parameters; output is buffered in memory.
                proc.Transform(xmlElement.CreateNavigator(), null, ms);
                return Encoding.UTF8.GetString(ms.ToArray());
            }
            catch (Exception _e)
            {
                Console.Write(_e.Message);
                // An empty result cannot be told apart from a transform that produced nothing.
                return String.Empty;
            }
        }
        #endregion
    }
}
