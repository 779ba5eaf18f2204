/*
 * Writes and reads the small XML files that the backup tool keeps. These are the Analysis.xml
 * summary under root CalteRel, single-node files, and path lists made of File elements with a Name
 * attribute and a Path child. The nine-value createXML writes Analysis.xml, and the two readXML
 * overloads read it back, either all fixed tags at once or one element by name. The dictionary
 * overload of createXML writes path lists, which IniXMLtoDictionary and createDictionaryFromXMLIni
 * turn back into name-to-path maps. Every method catches its own errors and returns what it has so
 * far instead of throwing.
 */
using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.Text;
using System.Windows.Forms;
using System.Xml;
using System.IO;

namespace CalteRel
{
    /// <summary>
    /// Only static helpers. No state is kept between calls.
    /// </summary>
    class DUE_ManageXml
    {
        /// <summary>
        /// Legge il contenuto del file xml di analisi
        /// </summary>
        /// <param name="_directoryXML">path del file xml</param>
        /// <returns>dictionary con il contenuto del file</returns>
        public static Dictionary<string, string> readXML(string _directoryXML)
        {
            // On success the dictionary holds all nine keys, with null for any missing element, so
            // callers can index every one of them. On a load or parse error it holds only the keys
            // added before the failure, possibly none.
            DUE_Log.savelog("Start readXML");
            Dictionary<String, String> insertData = new Dictionary<string, string>();
            try
            {
                string file1 = _directoryXML + @"\Analysis.xml";
                XmlDocument xmlDoc = new XmlDocument();        // Create an XML document object
                // With no resolver, any external DTD or entity named in the file is not fetched.
                xmlDoc.XmlResolver = null;
                xmlDoc.Load(file1);

                // The absolute /CalteRel/... path and the //CalteRel/... form used below find the
                // same element when CalteRel is the root, as createXML writes it. Each takes only
                // the first match.
                if (xmlDoc.DocumentElement.SelectSingleNode("/CalteRel/SWType") != null)
                    insertData.Add("TypeSW", xmlDoc.SelectSingleNode("//CalteRel/SWType").InnerText);
                else
                    insertData.Add("TypeSW", null);
                if (xmlDoc.SelectSingleNode("//CalteRel/WSType") != null)
                    insertData.Add("TypeWS", xmlDoc.SelectSingleNode("//CalteRel/WSType").InnerText);
                else
                    insertData.Add("TypeWS", null);

                if (xmlDoc.SelectSingleNode("//CalteRel/LicenseKey") != null)
                    insertData.Add("LicenseKey", xmlDoc.SelectSingleNode("//CalteRel/LicenseKey").InnerText);
                else
                    insertData.Add("LicenseKey", null);

                if (xmlDoc.SelectSingleNode("//CalteRel/Analysis") != null)
                    insertData.Add("Analysis", xmlDoc.SelectSingleNode("//CalteRel/Analysis").InnerText);
                else
                    insertData.Add("Analysis", null);

                if (xmlDoc.SelectSingleNode("//CalteRel/VersionExe") != null)
                    insertData.Add("VersionExe", xmlDoc.SelectSingleNode("//CalteRel/VersionExe").InnerText);
                else
                    insertData.Add("VersionExe", null);

                if (xmlDoc.SelectSingleNode("//CalteRel/Cliente") != null)
                    insertData.Add("Cliente", xmlDoc.SelectSingleNode("//CalteRel/Cliente").InnerText);
                else
                    insertData.Add("Cliente", null);

                if (xmlDoc.SelectSingleNode("//CalteRel/Date") != null)
                    insertData.Add("Date", xmlDoc.SelectSingleNode("//CalteRel/Date").InnerText);
                else
                    insertData.Add("Date", null);

                if (xmlDoc.SelectSingleNode("//CalteRel/Attach") != null)
                    insertData.Add("Attach", xmlDoc.SelectSingleNode("//CalteRel/Attach").InnerText);
                else
                    insertData.Add("Attach", null);

                if (xmlDoc.SelectSingleNode("//CalteRel/Rivenditore") != null)
                    insertData.Add("Rivenditore", xmlDoc.SelectSingleNode("//CalteRel/Rivenditore").InnerText);
                else
                    insertData.Add("Rivenditore", null);

                DUE_Log.savelog("End readXML");
                return insertData;
            }
            catch (System.Exception ex)
            {
                DUE_Log.savelog(String.Format("Errore readXML: \n\r{0}", ex));
                MessageBox.Show("Errore nella lettura del file xml", "Back Up", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                Console.WriteLine("{0} Exception caught.", ex);
                Console.WriteLine("Catch exception: {0}", ex);
                return insertData;

            }
        }

        /// <summary>
        /// Legge il valore in un nodo xml
        /// </summary>
        /// <param name="_directoryXML">path del file xml</param>
        /// <param name="_node">nodo da leggere</param>
        /// <returns>valore in stringa del nodo</returns>
        public static string readXML(string _directoryXML, string _node)
        {
            // Starts empty so that a failed read returns an empty string.
            String content ="";
            try
            {
                DUE_Log.savelog("Start readXML");
                using (XmlReader reader = XmlReader.Create(_directoryXML + @"\Analysis.xml"))
                {
                    // ReadToFollowing stops at the first element with this name anywhere in the
                    // file. If there is none, the reader is left at the end and the next read
                    // throws, so the catch returns an empty string. The element must hold only
                    // text, because ReadElementContentAsString fails on child elements.
                    reader.ReadToFollowing(_node);
                    content = reader.ReadElementContentAsString();
                }
                DUE_Log.savelog("End readXML");
                return content;
            }
            catch (System.Exception ex)
            {
                DUE_Log.savelog(String.Format("Errore readXML: \n\r{0}", ex));
                MessageBox.Show("Errore nella lettura del file xml", "Back Up", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                Console.WriteLine("{0} Exception caught.", ex);
                return content;

            }
        }

        /// <summary>
        /// crea il file xml di analisi
        /// </summary>
        /// <param name="_pathdirectory">path dove salvarlo</param>
        /// <param name="_typeSW">Retail o EasyPOS</param>
        /// <param name="_typeWS">Server o CLient</param>
        /// <param name="_licenseKey">key SO</param>
        /// <param name="_versioExe">version SO</param>
        /// <param name="_analysis">informazioni aggiuntive</param>
        /// <param name="_nameclient">nome del cliente</param>
        /// <param name="_namefileAttach">file attachment</param>
        public static void createXML(string _pathdirectory, string _typeSW, string _typeWS, string _licenseKey, string _versioExe, string _analysis, string _nameclient, string _namefileAttach, string _rivenditore)
        {
            // Overwrites Analysis.xml in _pathdirectory. The folder must already exist, since this
            // method creates none.
            try
            {
                DUE_Log.savelog("Start createXML");
                using (XmlTextWriter writer = new XmlTextWriter(_pathdirectory + @"\Analysis.xml", Encoding.UTF8))
                {

                    //utilizziamo l'indentazione per la struttura
                    writer.Formatting = Formatting.Indented;

                    // scriviamo la dichiarazione del documento
                    writer.WriteStartDocument();

                    //radice del documento
                    writer.WriteStartElement("CalteRel");

                    // These element names must stay in step with readXML, which looks them up by
                    // the same exact, case-sensitive names.
                    writer.WriteElementString("SWType", _typeSW);
                    writer.WriteElementString("WSType", _typeWS);
                    writer.WriteElementString("LicenseKey", _licenseKey);
                    writer.WriteElementString("Analysis", _analysis);
                    writer.WriteElementString("VersionExe", _versioExe);
                    writer.WriteElementString("Cliente", _nameclient);
                    writer.WriteElementString("Rivenditore", _rivenditore);
                    // In a custom format the slash is replaced by the current culture's date
                    // separator, so the stored text depends on the machine's locale. readXML
                    // returns it as written, without parsing it.
                    writer.WriteElementString("Date", DateTime.Now.ToString("dd/MM/yyyy"));
                    writer.WriteElementString("Attach", _namefileAttach);

                    //Chiudiamo il documento

                    writer.WriteEndElement();
                    writer.WriteEndDocument();
                    writer.Close();
                }
                DUE_Log.savelog("End createXML");
            }
            catch (System.Exception ex)
            {
                MessageBox.Show("Errore nella creazione del file di analisi", "Back Up", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                DUE_Log.savelog(String.Format("Errore readXML: \n\r{0}", ex));
                Console.WriteLine("{0} Exception caught.", ex);
            }

          
        }

        /// <summary>
        /// Crea un file xml con una struttura obbligatoria
        /// </summary>
        /// <param name="_pathdirectory">path file xml</param>
        /// <param name="_node">nome nodo</param>
        /// <param name="_root">nome root</param>
        /// <param name="_content">contenuto nodo</param>
        public static void createXML(string _pathdirectory, string _node, string _root, string _content)
        {
            try
            {
                DUE_Log.savelog("start createXML");
                // Here _pathdirectory is the full path of the file. Its parent folder is created
                // first, with any missing ancestors, and an existing file at that path is
                // overwritten.
                string pathdir = Path.GetDirectoryName(_pathdirectory);
                if (!Directory.Exists(pathdir))
                {
                    Directory.CreateDirectory(pathdir);
                }
                using (XmlTextWriter writer = new XmlTextWriter(_pathdirectory, Encoding.UTF8))
                {

                    //utilizziamo l'indentazione per la struttura
                    writer.Formatting = Formatting.Indented;

                    // scriviamo la dichiarazione del documento
                    writer.WriteStartDocument();
                    // Writes <root><node>content</node></root>. writeXML can later add sibling
                    // nodes to it.
                    writer.WriteStartElement(_root);
                    writer.WriteElementString(_node, _content);
                
                    //Chiudiamo il documento
                    writer.WriteEndElement();
                    writer.WriteEndDocument();
                    writer.Close();
                }
                DUE_Log.savelog("End createXML");
            }
            catch (System.Exception ex)
            {
                MessageBox.Show("Errore nella creazione del file di analisi", "Back Up", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                DUE_Log.savelog(String.Format("Errore createXML: \n\r{0}", ex));
                Console.WriteLine("{0} Exception caught.", ex);
            }
          
        }

        /// <summary>
        /// Scrive un nodo in un  innerText al xml esistente
        /// </summary>
        /// <param name="_pathfile">path file pml</param>
        /// <param name="_root">nome root</param>
        /// <param name="_node">nome nodo</param>
        /// <param name="_content">contenuto nodo</param>
        public static void writeXML(string _pathfile, string _root, string _node, string _content)
        {

            try
            {
                DUE_Log.savelog("start writeXML");
                 XmlDocument doc = new XmlDocument();
                doc.XmlResolver = null;
                doc.Load(_pathfile);
                // If /root/node is missing, a new element is appended to the document element,
                // whatever that element is called. If it exists, the text of the first match is
                // replaced. For example, root cfg and node Mode with content B turn
                // <cfg><Mode>A</Mode></cfg> into <cfg><Mode>B</Mode></cfg>, and turn <cfg/> into
                // <cfg><Mode>B</Mode></cfg>.
                if (doc.SelectSingleNode(@"/" + _root + @"/" + _node) == null)
                {

                    XmlElement element1 = doc.CreateElement(_node);
                    element1.InnerText = _content;

                    doc.DocumentElement.AppendChild(element1);
                }
                else
                {
                    doc.SelectSingleNode(@"/" + _root + @"/" + _node).InnerText = _content;
                }

                // Save writes the whole document back over the same file.
                doc.Save(_pathfile);
                DUE_Log.savelog("end writeXML");
            }
            catch (System.Exception ex)
            {
                MessageBox.Show("Errore nella scrittura del file di analisi", "Back Up", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                DUE_Log.savelog(String.Format("Errore writeXML: \n\r{0}", ex));
                Console.WriteLine("{0} Exception caught.", ex);
            }

        }
   
        /// <summary>
        /// Crea un file xml con i path dei file
        /// </summary>
        /// <param name="_pathfile">path del file</param>
        /// <param name="_nameFile">nome del file</param>
        /// <param name="_root">nome della root</param>
        /// <param name="_dictionary">dictionary con il contenuto</param>
        public static void createXML(string _pathfile,string _nameFile, string _root, Dictionary<string, string> _dictionary)
        {
            try
            {
                DUE_Log.savelog("Start createXML");
                // The two parts are joined without a separator, so _pathfile must end with one.
                using (XmlTextWriter writer = new XmlTextWriter(_pathfile + _nameFile, Encoding.UTF8))
                {

                    //utilizziamo l'indentazione per la struttura
                    writer.Formatting = Formatting.Indented;

                    // scriviamo la dichiarazione del documento
                    writer.WriteStartDocument();
                    writer.WriteStartElement(_root);
                
                    // Each pair becomes <File Name="key"><Path>value</Path></File>, written in the
                    // dictionary's enumeration order.
                    foreach (KeyValuePair<string, string> pair in _dictionary)
                    {
                        writer.WriteStartElement("File");
                        writer.WriteAttributeString("Name", pair.Key);
                        writer.WriteElementString("Path",pair.Value);
                        writer.WriteEndElement();
                }

                //Chiudiamo il documento
                writer.WriteEndElement();
                writer.WriteEndDocument();
                writer.Close();
                }
                DUE_Log.savelog("End createXML");
            }
            catch (System.Exception ex)
            {
                MessageBox.Show("Errore nella creazione del file di analisi", "Back Up", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                DUE_Log.savelog(String.Format("Errore readXML: \n\r{0}", ex));
                Console.WriteLine("{0} Exception caught.", ex);
            }
        }

        /// <summary>
        /// Reads the File children of the document element, whatever the root is called. InnerText
        /// joins the text of all descendants, so for the layout written above it yields the Path
        /// value. Errors are written only to the console, and the pairs read so far are returned.
        /// </summary>
        public static Dictionary<string, string> IniXMLtoDictionary(string _fileXML)
        {

            DUE_Log.savelog("Start IniXMLtoDictionary");
            Dictionary<String, String> replacementToIni = new Dictionary<string, string>();

            try
            {
                XmlDocument doc = new XmlDocument();
                doc.XmlResolver = null;
                doc.Load(_fileXML);

                XmlElement root = doc.DocumentElement;

                XmlNodeList childnodes = root.SelectNodes("File");

                foreach (XmlNode node in childnodes)
                {
                    string filename = node.Attributes["Name"].Value;
                    string path = node.InnerText;
                    // A repeated Name makes Add throw, and a File with no Name attribute gives a
                    // null reference. Both end in the catch with a partial dictionary.
                    replacementToIni.Add(filename, path);

                }

                DUE_Log.savelog("Fine IniXMLtoDictionary");

                return replacementToIni;

            }
            catch (Exception e)
            {
                Console.WriteLine("{0} Exception caught.", e);
                return replacementToIni;
            }
        }

        /// <summary>
        /// Ritorna un dictionary con il contenuto di un file xml di pathfile
        /// </summary>
        /// <param name="pathXMLIni">pathfile file XML</param>
        /// <returns>dictionary con i path di file</returns>
        public static Dictionary<string, string> createDictionaryFromXMLIni(string pathXMLIni)
        {
            Dictionary<String, String> replacementFiles = new Dictionary<string, string>();
            try
            {
                XmlDocument doc = new XmlDocument();
                doc.XmlResolver = null;
                doc.Load(pathXMLIni);
                // Unlike IniXMLtoDictionary, this requires the root to be named pathFile, and it
                // reads the Path child directly. A File with no Path child therefore throws.
                XmlNodeList childnodes = doc.SelectNodes("/pathFile/File");

                foreach (XmlNode node in childnodes)
                {

                    string filename = node.Attributes["Name"].Value;
                    string path = node["Path"].InnerText;
                    // A repeated Name makes Add throw. The catch shows a message and returns the
                    // entries added before it.
                    replacementFiles.Add(filename, path);
                }
                return replacementFiles;
            }
            catch (System.Exception ex)
            {
                MessageBox.Show("Errore nell salvataggio ini", "Back Up", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                Console.WriteLine("Catch Exception {0}", ex);
                DUE_Log.savelog(String.Format("Errore  salvataggio ini: \n\r{0}", ex));
                return replacementFiles;
            }
        }
  
    }
}
