using System;
using System.Collections.Generic;
using System.Text;
using System.Xml;
using log4net;
using System.Collections;
using System.IO;
using System.Windows.Forms;
using System.Text.RegularExpressions;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Xml
{
    public static class MITEBEX_UtilsXml
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_UtilsXml));

        #region Metodi per intestazione di un file XML
        private const String versioneDefaultXml = "1.0";

        #region Encoding delle stringhe
        public static String getEncoding_UTF8()
        {
            return "UTF-8";
        }
        public static String getEncoding_UTF16()
        {
            return "UTF-16";
        }
        public static String getEncoding_ISO88591()
        {
            return "ISO-8859-1";
        }
        #endregion

        #region Intestazione per differenti encoding (versione 1.0)
        public static String getIntestazione_UTF8()
        {
            return getIntestazione(versioneDefaultXml, getEncoding_UTF8());
        }
        public static String getIntestazione_UTF16()
        {
            return getIntestazione(versioneDefaultXml, getEncoding_UTF16());
        }
        public static String getIntestazione_ISO88591()
        {
            return getIntestazione(versioneDefaultXml, getEncoding_ISO88591());
        }
        #endregion

        /// <summary>
        /// Get the XML section to be set as prolog of an XML document
        /// </summary>
        public static String getIntestazione(String versione, String encoding)
        {
            return "<?xml version=\"" + versione + "\" encoding=\"" + encoding + "\"?>";
        }
        /// <summary>
        /// Prende l'intestazione con un oggetto di tipo MITEBEX_EncodingXml per definire l'encoding delle stringhe
        /// </summary>
        /// <param name="encoding"></param>
        /// <returns></returns>
        public static String getIntestazione(MITEBEX_EncodingXml encoding)
        {
            return getIntestazione(versioneDefaultXml, encoding);
        }
        /// <summary>
        /// Prende l'intestazione con un oggetto di tipo MITEBEX_EncodingXml per definire l'encoding delle stringhe
        /// </summary>
        /// <param name="encoding"></param>
        /// <returns></returns>
        public static String getIntestazione(String versione, MITEBEX_EncodingXml qualeEncoding)
        {
            String encoding;
            switch (qualeEncoding)
            {
                case MITEBEX_EncodingXml.UTF8:
                    encoding = getEncoding_UTF8();
                    break;
                case MITEBEX_EncodingXml.UTF16:
                    encoding = getEncoding_UTF16();
                    break;
                case MITEBEX_EncodingXml.ISO_8859_1:
                    encoding = getEncoding_ISO88591();
                    break;
                default:
                    encoding = getEncoding_ISO88591();
                    break;
            }
            return getIntestazione(versione, encoding);
        }
        #endregion


        public static XmlDocument getDomANodiCoerenti(XmlDocument domOrigine, String nomeNodi, String nomeAttributiNome)
        {
            if (domOrigine == null)
            {
                return null;
            }

            XmlDocument domReturns = new XmlDocument();
            domReturns.LoadXml(getIntestazione_ISO88591() + "<nodo/>");


            copiaRamoInStrutturaANodiCoerenti(domOrigine, domReturns, domOrigine.DocumentElement, domReturns.DocumentElement, nomeNodi, nomeAttributiNome);


            return domReturns;
        }

        /// <summary>
        /// Costruisce i nuovi XML con tutti i nodi con lo stesso nome e un attributo con il nome originale
        /// Questo per poter permettere alla trasformazione XSL di filtrare facilmente i nodi
        /// **********************************************************************************************
        /// 3 settembre - Facciamo notare come il sistema sia in grado di gestire correttamente XML a livelli innestati
        /// 
        /// </summary>
        /// <param name="nodoPadre"></param>
        private static void copiaRamoInStrutturaANodiCoerenti(XmlDocument domOrigine, XmlDocument domRitorno, XmlNode nodoPadreOrigine, XmlNode nodoPadreRitorno, String nomeNodi, String nomeAttributiNome)
        {
            if (domOrigine == null) { return; }
            if (domRitorno == null) { return; }
            if (nodoPadreOrigine == null) { return; }
            if (nodoPadreRitorno == null) { return; }
            if (String.IsNullOrEmpty(nomeNodi)) { return; }
            if (String.IsNullOrEmpty(nomeAttributiNome)) { return; }

            for (int i = 0; i < nodoPadreOrigine.ChildNodes.Count; i++)
            {
                XmlNode nodoDaCopiare = nodoPadreOrigine.ChildNodes.Item(i);

                if (nodoDaCopiare != null)
                {

                    XmlNode nodoRitornoCopiato = domRitorno.CreateElement(nomeNodi);
                    XmlAttribute nodoRitornoCopiatoAttributoNome = domRitorno.CreateAttribute(nomeAttributiNome);
                    nodoRitornoCopiatoAttributoNome.Value = nodoDaCopiare.Name;
                    nodoRitornoCopiato.Attributes.Append(nodoRitornoCopiatoAttributoNome);

                    nodoPadreRitorno.AppendChild(nodoRitornoCopiato);

                    copiaRamoInStrutturaANodiCoerenti(domOrigine, domRitorno, nodoDaCopiare, nodoRitornoCopiato, nomeNodi, nomeAttributiNome);
                }
            }

        }

        #region Utilita' per la preparazione del XML
        /// <summary>
        /// Prepara un valore in modo tale da poter essere utilizzato da attributo di un nodo
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public static String getStringaPerAttributo(String str)
        {
            return MITEBEX_Utils.SafeCastToString(str).Replace("\"", "'");
        }

        /// <summary>
        /// Pulisce la stringa eliminando i caratteri non previsti
        /// </summary>
        public static String getStringaPulita(String str)
        {
            return Regex.Replace(str, "[^\x20-\x7D\xE0\xE8\xE9\xF2\xF9\xCC\xCD\xA9\xAE]", " ");
        }

        /// <summary>
        /// Cleans and sanifyzes a string passed as argument to be embedded into a 
        /// </summary>
        /// <param name="src"></param>
        /// <returns></returns>
        public static String EscapeStringForCDATA(String src)
        {
            if (src == null)
                return null;
            StringBuilder result = new StringBuilder();
            foreach (char c in src)
            {
                switch (c)
                {
                    case '<': result.Append("&lt;"); break;
                    case '>': result.Append("&gt;"); break;
                    case '&': result.Append("&amp;"); break;
                    case '"': result.Append("&quot;"); break;
                    case '\'': result.Append("&apos;"); break;
                    default: result.Append(c); break;
                }
            }

            return result.ToString();

        }

        public static String UnescapeStringFromCDATA(String src)
        {
            if (src == null)
                return null;
            StringBuilder result = new StringBuilder();

            Int32 srcLen = src.Length;
            for (Int32 i = 0; i < srcLen; i++)
            {
                char c = src[i];
                if (c != '&' && i <= srcLen)
                {
                    result.Append(c);
                    continue;
                }


                Int32 indexStart = i + 1;
                Int32 indexEnd = i + 6;
                StringBuilder buff = new StringBuilder();
                Int32 j;
                for (j = indexStart; j < indexEnd && j < srcLen; j++)
                {
                    buff.Append(src[j]);
                    if (src[j] == ';')
                        break;

                }

                String code = buff.ToString();
                switch (code)
                {
                    case "lt;":
                        result.Append('<');
                        i += 3;
                        break;
                    case "gt;":
                        result.Append('>');
                        i += 3;
                        break;
                    case "amp;":
                        result.Append('&');
                        i += 4;
                        break;
                    case "quot;":
                        result.Append('\"');
                        i += 5;
                        break;
                    case "apos;":
                        result.Append('\'');
                        i += 5;
                        break;
                    default:
                        result.Append(c);
                        break;
                }
            }

            return result.ToString();

        }
        #endregion

        #region Utility per la preparazione dei valori nodo del XML
        /// <summary>
        /// Prepara una stringa per essere inserita come valore di un НОДО
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public static String getXmlPerNodoCDATA(String str)
        {
            String strTemp = MITEBEX_Utils.SafeCastToString(str);

            return "<![CDATA[" + strTemp + "]]>";
        }
        /// <summary>
        /// Prepara una stringa per essere inserita come valore di un НОДО
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public static String getXmlPerNodoCDATA(String nometag, String str, String elencoAttributi)
        {
            if (String.IsNullOrEmpty(nometag))
            {
                return String.Empty;
            }


            String strAttributoCData = getXmlPerNodoCDATA(str);

            if (!String.IsNullOrEmpty(elencoAttributi))
            {
                return "<" + nometag + " " + elencoAttributi + ">" + strAttributoCData + "</" + nometag + ">";
            }
            else
            {
                return "<" + nometag + ">" + strAttributoCData + "</" + nometag + ">";
            }

        }

        /// <summary>
        /// Prepara una stringa da inserire come valore di un НОДО
        /// </summary>
        /// <param name="nometag"></param>
        /// <param name="stringa"></param>
        /// <returns></returns>
        public static String getXmlPerNodoCDATA(String nometag, String str)
        {
            return getXmlPerNodoCDATA(nometag, str, String.Empty);
        }
        /// <summary>
        /// Prepara una stringa da inserire come valore di un НОДО
        /// </summary>
        /// <param name="nometag"></param>
        /// <param name="stringa"></param>
        /// <returns></returns>
        public static String getXmlPerNodoCDATA(String nometag, int numero, String elencoAttributi)
        {
            return getXmlPerNodoCDATA(nometag, numero.ToString(), elencoAttributi);
        }
        /// <summary>
        /// Prepara una stringa da inserire come valore di un НОДО
        /// </summary>
        /// <param name="nometag"></param>
        /// <param name="stringa"></param>
        /// <returns></returns>
        public static String getXmlPerNodoCDATA(String nometag, int numero)
        {
            return getXmlPerNodoCDATA(nometag, numero.ToString(), String.Empty);
        }
        /// <summary>
        /// Prepara una stringa da inserire come valore di un НОДО
        /// </summary>
        /// <param name="nometag"></param>
        /// <param name="stringa"></param>
        /// <returns></returns>
        public static String getXmlPerNodoCDATA(String nometag, DateTime data, String elencoAttributi)
        {
            return getXmlPerNodoCDATA(nometag, data.ToString(), elencoAttributi);
        }
        /// <summary>
        /// Prepara una stringa da inserire come valore di un НОДО
        /// </summary>
        /// <param name="nometag"></param>
        /// <param name="stringa"></param>
        /// <returns></returns>
        public static String getXmlPerNodoCDATA(String nometag, DateTime data)
        {
            return getXmlPerNodoCDATA(nometag, data.ToString(), String.Empty);
        }
        /// <summary>
        /// Prepara un numero da inserire come valore di un НОДО
        /// </summary>
        /// <param name="nometag"></param>
        /// <param name="numero"></param>
        /// <returns></returns>
        public static String getXmlPerNodoNumerico(String nometag, int numero, String elencoAttributi)
        {
            if (String.IsNullOrEmpty(nometag))
            {
                return String.Empty;
            }
            if (!String.IsNullOrEmpty(elencoAttributi))
            {
                return "<" + nometag + " " + elencoAttributi + ">" + numero + "</" + nometag + ">";
            }
            else
            {
                return "<" + nometag + ">" + numero + "</" + nometag + ">";
            }
        }
        /// <summary>
        /// Prepara un numero  da inserire come valore di un НОДО
        /// </summary>
        /// <param name="nometag"></param>
        /// <param name="numero"></param>
        /// <returns></returns>
        public static String getXmlPerNodoNumerico(String nometag, int numero)
        {
            return getXmlPerNodoNumerico(nometag, numero, String.Empty);
        }
        /// <summary>
        /// Prepara un numero da inserire come valore di un НОДО
        /// </summary>
        /// <param name="nometag"></param>
        /// <param name="numero"></param>
        /// <returns></returns>
        public static String getXmlPerNodoNumerico(String nometag, double numero, String elencoAttributi)
        {
            if (String.IsNullOrEmpty(nometag))
            {
                return String.Empty;
            }
            if (!String.IsNullOrEmpty(elencoAttributi))
            {
                return "<" + nometag + " " + elencoAttributi + ">" + numero + "</" + nometag + ">";
            }
            else
            {
                return "<" + nometag + ">" + numero + "</" + nometag + ">";
            }
        }
        /// <summary>
        /// Prepara un numero  da inserire come valore di un НОДО
        /// </summary>
        /// <param name="nometag"></param>
        /// <param name="numero"></param>
        /// <returns></returns>
        public static String getXmlPerNodoNumerico(String nometag, double numero)
        {
            return getXmlPerNodoNumerico(nometag, numero, String.Empty);
        }
        /// <summary>
        /// Prepara un numero da inserire come valore di un НОДО
        /// </summary>
        /// <param name="nometag"></param>
        /// <param name="numero"></param>
        /// <returns></returns>
        public static String getXmlPerNodoNumerico(String nometag, float numero, String elencoAttributi)
        {
            if (String.IsNullOrEmpty(nometag))
            {
                return String.Empty;
            }
            if (!String.IsNullOrEmpty(elencoAttributi))
            {
                return "<" + nometag + " " + elencoAttributi + ">" + numero + "</" + nometag + ">";
            }
            else
            {
                return "<" + nometag + ">" + numero + "</" + nometag + ">";
            }
        }
        /// <summary>
        /// Prepara un numero da inserire come valore di un НОДО
        /// </summary>
        /// <param name="nometag"></param>
        /// <param name="numero"></param>
        /// <returns></returns>
        public static String getXmlPerNodoNumerico(String nometag, float numero)
        {
            return getXmlPerNodoNumerico(nometag, numero, String.Empty);
        }
        /// <summary>
        /// Prepara una stringa da inserire come valore di un НОДО
        /// </summary>
        /// <param name="nometag"></param>
        /// <param name="stringa"></param>
        /// <returns></returns>
        public static String getXmlPerNodoPadre(String nometag, String str, String elencoAttributi)
        {
            if (String.IsNullOrEmpty(nometag))
            {
                return String.Empty;
            }
            if (!String.IsNullOrEmpty(elencoAttributi))
            {
                return "<" + nometag + " " + elencoAttributi + ">" + str + "</" + nometag + ">";
            }
            else
            {
                return "<" + nometag + ">" + str + "</" + nometag + ">";
            }
        }
        /// <summary>
        /// Prepara una stringa da inserire come valore di un НОДО
        /// </summary>
        /// <param name="nometag"></param>
        /// <param name="stringa"></param>
        /// <returns></returns>
        public static String getXmlPerNodoPadre(String nometag, String str)
        {
            return getXmlPerNodoPadre(nometag, str, String.Empty);
        }
        /// <summary>
        /// Prepara una stringa da inserire come valore di un НОДО
        /// </summary>
        /// <param name="nometag"></param>
        /// <param name="stringa"></param>
        /// <returns></returns>
        public static String getXmlPerNodoPadre(String nometag, char carattere, String elencoAttributi)
        {
            return getXmlPerNodoPadre(nometag, carattere.ToString(), elencoAttributi);
        }
        /// <summary>
        /// Prepara una stringa da inserire come valore di un НОДО
        /// </summary>
        /// <param name="nometag"></param>
        /// <param name="stringa"></param>
        /// <returns></returns>
        public static String getXmlPerNodoPadre(String nometag, char carattere)
        {
            return getXmlPerNodoPadre(nometag, carattere.ToString(), String.Empty);
        }
        #endregion
        #region Utility per la preparazione degli attributi del XML
        /// <summary>
        /// Prepara una stringa per essere inserita come valore di un ATTRIBUTO
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public static String getXmlPerAttributo(String nomeAttributo, String valore, Boolean spazio)
        {
            if (String.IsNullOrEmpty(nomeAttributo))
            {
                return String.Empty;
            }

            String stringaPulita = getStringaPerAttributo(valore);
            return nomeAttributo + "=\"" + stringaPulita + "\"" + (spazio ? " " : String.Empty);
        }
        /// <summary>
        /// Prepara una stringa per essere inserita come valore di un ATTRIBUTO
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public static String getXmlPerAttributo(String nomeAttributo, int valore, Boolean spazio)
        {
            if (String.IsNullOrEmpty(nomeAttributo))
            {
                return String.Empty;
            }

            String stringaPulita = getStringaPerAttributo(valore.ToString());
            return nomeAttributo + "=\"" + stringaPulita + "\"" + (spazio ? " " : String.Empty);
        }
        /// <summary>
        /// Prepara una stringa per essere inserita come valore di un ATTRIBUTO
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public static String getXmlPerAttributo(String nomeAttributo, double valore, Boolean spazio)
        {
            if (String.IsNullOrEmpty(nomeAttributo))
            {
                return String.Empty;
            }

            String stringaPulita = getStringaPerAttributo(valore.ToString());
            return nomeAttributo + "=\"" + stringaPulita + "\"" + (spazio ? " " : String.Empty);
        }
        /// <summary>
        /// Prepara una stringa per essere inserita come valore di un ATTRIBUTO
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public static String getXmlPerAttributo(String nomeAttributo, float valore, Boolean spazio)
        {
            if (String.IsNullOrEmpty(nomeAttributo))
            {
                return String.Empty;
            }

            String stringaPulita = getStringaPerAttributo(valore.ToString());
            return nomeAttributo + "=\"" + stringaPulita + "\"" + (spazio ? " " : String.Empty);
        }

        #endregion
    
        #region Manipolazioni di base del codice XML
        #region note
        /// <summary>
        /// converte la stringa in un documento DOM
        /// </summary>
        /// <param name="srcXml"></param>
        /// <returns></returns>
        public static XmlDocument GetDOMFromString(String srcXml)
        {
            XmlDocument retVal = new XmlDocument();
            retVal.XmlResolver = null;
            retVal.LoadXml(srcXml);
            return retVal;
        }

        /// <summary>
        /// Costruisce un oggetto di tipo XmlElement a partire da una stringa contenente dell'XML
        /// </summary>
        /// <param name="xmlString">Stringa contente dell'XML valido</param>
        /// <returns></returns>
        public static XmlElement GetDocumentElementFromXmlString(String srcXml)
        {

            XmlDocument xmlDoc = GetDOMFromString(srcXml);
            return xmlDoc.DocumentElement;
        }

        /// <summary>
        /// Get the document element under some criterease specified by the enum passed as argumet
        /// </summary>
        /// <param name="srcXml"></param>
        /// <param name="e"></param>
        /// <returns></returns>
        public static XmlNode GetDocumentElement(String srcXml, MITEBEX_EncodingXml e)
        {
            if (String.IsNullOrEmpty(srcXml))
            {
                throw new MITEBEX_ArgumentException(559L, "Cannot build a DOM, cause the given xml String is empy or null !");
            }


            String xmlString;


            // construct a valid string
            if (e == MITEBEX_EncodingXml.BASE64)
            {


                byte[] bytes = Convert.FromBase64String(srcXml);

                xmlString = Encoding.UTF8.GetString(bytes);

            }
            else
            {
                // default
                xmlString = srcXml;
            }

            XmlDocument xmlDoc = new XmlDocument();
            xmlDoc.XmlResolver = null;

            xmlDoc.LoadXml(xmlString);

            return xmlDoc.DocumentElement;

        }

        /// <summary>
        /// Get an xml dom encoded as base 64 and not
        /// </summary>
        /// <param name="outerXml"></param>
        /// <param name="intesta"></param>
        /// <param name="e"></param>
        /// <returns></returns>
        public static String GetEncodedXmlDom(String outerXml, Boolean intesta, MITEBEX_EncodingXml e)
        {
            // Concat the header if is needed
            String xmlString = intesta ? getIntestazione(e == MITEBEX_EncodingXml.BASE64 ? MITEBEX_EncodingXml.UTF8 : e) + outerXml : outerXml;

            // enncode if is needed
            String encodedETRANSDocStr;

            if (e == MITEBEX_EncodingXml.BASE64)
            {
                byte[] encodedXml;

                encodedXml = System.Text.Encoding.UTF8.GetBytes(xmlString);

                encodedETRANSDocStr = Convert.ToBase64String(encodedXml, Base64FormattingOptions.None);
            }
            else
            {
                encodedETRANSDocStr = xmlString;
            }

            return encodedETRANSDocStr;
        }

        /// <summary>
        /// Prende un XmlElement da un file specificato
        /// </summary>
        /// <param name="nomeFile">Puo' essere sia un file locale sempre un URI di rete con Http:// e ftp://</param>
        /// <returns></returns>
        public static XmlNode GetDocumentElementFromFile(String nomeFile)
        {
            if (String.IsNullOrEmpty(nomeFile))
            {
                throw new MITEBEX_ArgumentException(560L, "Cannot build a DOM Document Element, cause the given xml file name is empy or null !");
            }

            if (_log.IsDebugEnabled) { _log.Debug("Loading content from file " + nomeFile); }

            XmlDocument xmlDoc = GetDomFromFile(nomeFile);

            if (xmlDoc == null)
            {
                return null;
            }

            if (_log.IsDebugEnabled) { _log.Debug("Loaded content from file " + nomeFile); }


            return xmlDoc.DocumentElement;


        }

        /// <summary>
        /// Get a Dom object from a URL or filesystem path
        /// </summary>
        /// <param name="nomeFile"></param>
        /// <returns></returns>
        public static XmlDocument GetDomFromFile(String nomeFile)
        {
            if (String.IsNullOrEmpty(nomeFile))
            {
                throw new MITEBEX_ArgumentException(561L, "Cannot build a DOM, cause the given xml file name is empy or null !");

            }

            if (_log.IsDebugEnabled) { _log.Debug("Loading DOM from file " + nomeFile); }



            if (nomeFile.ToLower().StartsWith("http://"))
            {
                if (_log.IsDebugEnabled) { _log.Debug("The file name identify a remote resource: " + nomeFile); }

                XmlUrlResolver resolver = new XmlUrlResolver();
                Uri uri = new Uri(nomeFile);
                XmlDocument returnXmlDoc = new XmlDocument();
                using (Stream stream = (Stream)resolver.GetEntity(uri, null, typeof(Stream)))
                using (XmlTextReader tmpReader = new XmlTextReader(stream))
                {
                    tmpReader.XmlResolver = null;

                    returnXmlDoc.XmlResolver = null;
                    returnXmlDoc.Load(tmpReader);
                }


                if (_log.IsDebugEnabled) { _log.Debug("DOM loaded from remote file " + nomeFile); }

                return returnXmlDoc;
            }
            else
            {
                if (_log.IsDebugEnabled) { _log.Debug("The file name identify a local resource: " + nomeFile); }

                XmlDocument returnXmlDoc = new XmlDocument();
                returnXmlDoc.XmlResolver = null;
                returnXmlDoc.Load(nomeFile);

                if (_log.IsDebugEnabled) { _log.Debug("DOM loaded from local file " + nomeFile); }

                return returnXmlDoc;

            }
        }

        /// <summary>
        /// Save an XML node into a plain file in the local FS
        /// </summary>
        /// <param name="node"></param>
        /// <param name="nomeFile"></param>
        public static void ToXmlFile(XmlNode node, String nomeFile)
        {
            if (node == null)
            {
                throw new MITEBEX_ArgumentNullException(562L, "node", "Cannot save to file a null node");
            }

            XmlDocument doc = new XmlDocument();
            XmlNode newNode = doc.ImportNode(node, true);
            doc.AppendChild(newNode);

            XmlWriterSettings settings = new XmlWriterSettings();
            settings.Indent = false;
            XmlWriter writer = XmlWriter.Create(nomeFile, settings);

            doc.Save(writer);

            writer.Close();


        }
        #endregion
        #endregion

        #region Metodi Comuni di Utilita Per XML


        /// <summary>
        /// Encapsulates a node handled by a XmlDocument to xml and if is needed wraps the node child forward into its own XmlDocument
        /// (mostly used to represent well formed metadata as xml files)
        /// </summary>
        /// <param name="node"></param>
        /// <returns></returns>
        public static XmlDocument WrapNodeIntoDom(XmlNode node)
        {

            if (node == null)
            {
                throw new MITEBEX_ArgumentNullException(563L, "node", "Cannot wrap a null node");


            }

            XmlDocument requestedDom;

            // Test if the node is a root node (XmlDocument specilization) or not
            if (node is XmlDocument)
            {
                requestedDom = (XmlDocument)node.CloneNode(true);
            }
            else
            {
                requestedDom = new XmlDocument();
                requestedDom.AppendChild(requestedDom.ImportNode(node, true));

            }

            return requestedDom;
        }


        #region Extensions to XmlNode class
        public static String SafeAttributeGet(XmlNode node, String name, String defaultVal)
        {
            if (node == null)
            {
                throw new MITEBEX_ArgumentNullException(564L, "node", "Cannot get an attribute for a null node");
            }

            if (String.IsNullOrEmpty(name))
            {
                throw new MITEBEX_ArgumentException(565L, "Cannot get an attribute without a valid name", "name");
            }

            foreach (XmlAttribute current in node.Attributes)
            {
                if (current.Name.Equals(name))
                {
                    return MITEBEX_Utils.SafeCastToString(current.Value);
                }
            }

            return defaultVal;

        }
        public static void SafeAttributeSet(this XmlNode node, String name, Object val)
        {
            if (node == null)
            {
                throw new MITEBEX_ArgumentNullException(566L, "node", "Cannot add an attribute to a null node");
            }

            if (String.IsNullOrEmpty(name))
            {
                throw new MITEBEX_ArgumentException(567L, "Cannot add an attribute without a valid name", "name");
            }



            // Provo a recuperarlo
            foreach (XmlAttribute current in node.Attributes)
            {
                if (current.Name.Equals(name))
                {
                    // OK l'ho trovato aggiorno il valore
                    current.Value = MITEBEX_Utils.SafeCastToString(val);

                    return;
                }
            }

            // Se sono arrivato in fondo alla fiera vuol dire che non esisteva l'attributo allora ne creo un altro e lo aggiungo
            // ai nodi
            XmlAttribute attribute = node.OwnerDocument.CreateAttribute(name);
            attribute.Value = MITEBEX_Utils.SafeCastToString(val);

            node.Attributes.Append(attribute);

        }

        /// <summary>
        /// Removes the attributes with the given names from a given xml node
        /// </summary>
        /// <param name="node">The node where the attributes will be removed</param>
        /// <param name="names">The names of the attributes to be removed</param>
        public static void SafeRemoveAttributes(XmlNode node, IEnumerable<String> names)
        {
            if (node == null || node.Attributes == null || node.Attributes.Count == 0)
            {
                return;
            }

            if (names == null)
            {
                return;
            }

            foreach (String name in names)
            {


                // Provo a recuperarlo
                foreach (XmlAttribute current in node.Attributes)
                {
                    if (current.Name.Equals(name))
                    {
                        // removed it !
                        node.Attributes.Remove(current);
                        break;
                    }
                }
            }

        }

        /// <summary>
        /// Removes the attributes with the given names from a given xml node and, if requested, from all its descendants
        /// </summary>
        /// <param name="node">The node where the attributes will be removed</param>
        /// <param name="names">The names of the attributes to be removed</param>
        /// <param name="recurseChildren">set to true, if safe atts removal must be recursive to grand children of the passed node</param>
        public static void SafeRemoveAttributes(XmlNode node, IEnumerable<String> names, Boolean recurseChildren)
        {

            // removes attributes from the current node
            SafeRemoveAttributes(node, names);

            // recurse if needed
            if (recurseChildren)
            {
                foreach (XmlNode childNode in node.ChildNodes)
                {
                    SafeRemoveAttributes(childNode, names, true);
                }
            }
        }


        #endregion

        /// <summary>
        /// Applies an XPath to this node and moves the InnerXml of the child nodes to their InnerText
        /// </summary>
        /// <param name="node"></param>
        /// <param name="xPath"></param>
        public static void FlattenNodes(XmlNode node, String xPath)
        {
            XmlNodeList nodes = node.SelectNodes(xPath);
            foreach (XmlNode textNode in nodes)
            {
                String innerXml = textNode.InnerXml;
                textNode.InnerText = innerXml;
            }
        }

        /// <summary>
        /// Formats an xml string by indenting the entry and so on (line resets (?)
        /// </summary>
        /// <param name="xml"></param>
        /// <param name="indent"></param>
        /// <param name="indendChars"></param>
        /// <returns></returns>
        public static String FormatXml(String xml, Boolean indent, String indendChars)
        {
            StringBuilder sb = new StringBuilder();
            XmlWriterSettings settings = new XmlWriterSettings();

            settings.Indent = indent;
            settings.IndentChars = indendChars;

            XmlWriter writer = XmlWriter.Create(sb, settings);

            XmlDocument dom = GetDOMFromString(xml);
            dom.WriteTo(writer);

            writer.Close();

            return sb.ToString();
        }

        #region XPath Roots
        /// <summary>
        /// The value as a whole XPath string literal, quotes included: XPath reads no entity nor escape in a literal,
        /// so a value with an apostrophe goes between double quotes, or into concat() when it holds both quotes.
        /// </summary>
        public static String EscapeStringForXPathValue(String value)
        {
            String s = MITEBEX_Utils.SafeCastToString(value);
            if (!s.Contains("'")) return "'" + s + "'";
            if (!s.Contains("\"")) return "\"" + s + "\"";
            return "concat('" + s.Replace("'", "',\"'\",'") + "')";
        }
        /// <summary>
        /// Gets XPath of a specified node.
        /// </summary>
        /// <param name="node">Node to get XPath of.</param>
        /// <returns>XPath of <paramref name="node"/>.</returns>
        /// <exception cref="ArgumentNullException">Occurs when <paramref name="node"/> is
        /// <see langword="null"/>.</exception>
        /// <remarks>
        /// In returned XPath elements, only node name and index are specified without namespace.
        /// </remarks>
        public static string GetNodeXPath(XmlNode node)
        {
            if (node == null)
            {
                throw new ArgumentNullException("node", "Cannot find the XPath of a null node");
            }

            if (node.NodeType == XmlNodeType.Attribute)
            {
                return String.Format("{0}/@{1}", GetNodeXPath(((XmlAttribute)node).OwnerElement), node.Name);
            }

            if (node.ParentNode == null)
                return "";

            return String.Format("{0}/{1}[{2}]", GetNodeXPath(node.ParentNode), node.Name, GetNodePosition(node));
        }

        /// <summary>
        /// Gets the position of current node among its parent node's child nodes of the same name.
        /// </summary>
        /// <param name="child">Node to get position of.</param>
        /// <returns>
        /// 1-based position of current node among its parent node's child nodes of the same name.
        /// </returns>
        /// <exception cref="InvalidOperationException">Occurs when <paramref name="child"/> 
        /// is not present in its parent's ChildNodes.</exception>
        static int GetNodePosition(XmlNode child)
        {
            int position = 0;
            for (int i = 0; i < child.ParentNode.ChildNodes.Count; i++)
            {
                if (child.ParentNode.ChildNodes[i].Name == child.Name)
                    position++;
                if (child.ParentNode.ChildNodes[i] == child)
                {
                    return position;
                }
            }
            throw new InvalidOperationException("Child node somehow not found in its parent's ChildNodes property.");
        }


        #endregion



        public static XmlNode CreateXPath(XmlDocument doc, String xpath)
        {
            XmlNode cur = doc;
            String[] parts = xpath.Substring(1).Split(
                new char[] { '/' });
            foreach (String part in parts)
            {
                XmlNodeList nl = cur.SelectNodes(part);
                if (nl.Count > 1)
                    throw new MITEBEX_InvalidOperationException((long)SystemMessages.StandardMessages.EccezioneRiservata_NodoDuplicato_02, "Xpath '" + xpath + "' was not found multiple times!");
                else if (nl.Count == 1)
                    cur = nl[0];
                else if (part.StartsWith("@"))
                {
                    XmlAttribute att =
                       doc.CreateAttribute(part.Substring(1));
                    cur.Attributes.Append(att);
                    cur = att;
                }
                else
                {
                    String name = null;
                    String attrib = null;

                    if (part.Contains("["))
                    {
                        MITEBEX_Utils.SplitOnce(part, "[", ref name, ref attrib);
                        if (!attrib.EndsWith("]"))
                            throw new MITEBEX_InvalidOperationException((long)SystemMessages.StandardMessages.EccezioneRiservata_XPathNonSupportataMancaParentesi, "Unsupported XPath (missing ]): " + part);
                        attrib = attrib.Substring(0, attrib.Length - 1);
                    }
                    else
                    {
                        name = part;
                    }

                    XmlNode child = doc.CreateElement(name);
                    cur.AppendChild(child);
                    cur = child;
                    if (attrib != null)
                    {
                        if (!attrib.StartsWith("@"))
                            throw new MITEBEX_InvalidOperationException((long)SystemMessages.StandardMessages.EccezioneRiservata_XPathNonSupportataMancaApiceAttributo, "Unsupported XPath attrib (missing @): " + part);
                        String attName = null;
                        String attVal = null;

                        MITEBEX_Utils.SplitOnce(attrib.Substring(1), "='", ref attName, ref attVal);
                        if (String.IsNullOrEmpty(attVal) || !attVal.EndsWith("'"))
                            throw new MITEBEX_InvalidOperationException((long)SystemMessages.StandardMessages.EccezioneRiservata_XPathNonSupportataAttributo, "Unsupported XPath attrib: " + part);
                        attVal = attVal.Substring(0, attVal.Length - 1);
                        XmlAttribute att = doc.CreateAttribute(attName);
                        att.Value = attVal;
                        cur.Attributes.Append(att);
                    }
                }
            }
            return cur;
        }

        #endregion

    }
}
