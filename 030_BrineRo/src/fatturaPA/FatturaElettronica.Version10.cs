/*
 * COM-visible entry point that turns a semicolon-separated list of invoice ids into XML files. For
 * each id it first reads the book, year and number for use in error messages. It then rebuilds the
 * shared FatturaElettronicaHeader and FatturaElettronicaBody fields from the database, derives the
 * file name from the header and serializes this whole object with the fatturaPA namespaces. When a
 * key is given, it then calls XmlSign.FirmaXml on the written file. Header and body are fields
 * overwritten for each invoice, and the first error stops the whole run.
 */
using BrineRo;
using Log;
using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Xml.Serialization;
using Utility;

namespace fatturaPA
{
    /// <summary>
    /// Exposed to COM with no generated class interface, so clients reach it only through
    /// IFatturaElettronica; registered clients identify the class by the fixed Guid.
    /// </summary>
    [Serializable()]
    [ComVisible(true)]
    [ComSourceInterfaces(typeof(IFatturaElettronica))]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("F17CF464-811B-4268-928B-6FFAB0E89E4D")]
    public class FatturaElettronica : IFatturaElettronica
    {

        /// <summary>
        /// Public, so XmlSerializer treats it as an element; it stays null here and is therefore
        /// never written.
        /// </summary>
        public Codifiche codifiche;

        /// <summary>
        /// Written as the versione attribute on the root element.
        /// </summary>
        [XmlAttribute("versione")]
        public string versione = "1.0";

        /// <summary>
        /// Descrizione: Contiene il trasmittente, il progressivo di invio,
        /// il formato di trasmissione,il codice destinatario,i contatti del
        /// trasmittente e la PEC del destinatario
        /// </summary>
        public FatturaElettronicaHeader FatturaElettronicaHeader;
        /// <summary>
        /// Descrizione: Contiene tutti i dati relativi alla vendita,
        /// tra cui il totale documento, informazioni sul pagamento, 
        /// documenti collegati ed allegati, i dati sui veicoli, 
        /// trasporto, ecc.Tutti i paragrafi di quest'area possono 
        /// presentarsi più volte all'interno della fattura ad esclusione
        /// della sezione Dati Beni/Servizi
        /// </summary>
        public FatturaElettronicaBody FatturaElettronicaBody;

        #region Constructor
        /// <summary>
        /// XmlSerializer needs a public parameterless constructor to serialize this type, and COM
        /// creation uses it too.
        /// </summary>
        public FatturaElettronica()
        {
        }
        #endregion
        #region MyFunctions
        /// <summary>
        /// Returns true only after every id has been exported. It returns false when the connection
        /// test fails or any step throws, and shows the failure in a message box instead of
        /// throwing. An empty list string never reaches the loop, because getListIdByCsv fails on
        /// the empty entry.
        /// </summary>
        public bool EsportaFilesFatture(string sqlConnection, string idFattureCsvFormat, string pathFile, string rsaKEy)
        {
            save_Log.saveStartLog();
            bool esportato = false;
            // Holds the book, year and number of the current invoice for the error message. If a
            // failure comes before the query completes, it still holds the previous invoice's
            // values, or nulls for the first invoice.
            string[] infoFattura = new string[3];

            try
            {
                //Ottengo la lista dei Id Fattura
                List<int> listIdFatture = getListIdByCsv(idFattureCsvFormat);

                //Creo i documenit fatturaelettroncia per ogni fattura
                if (Connection.testConnection(sqlConnection))
                {
                    foreach (int idFattura in listIdFatture)
                    {
                        //recupero le informazioni sulla fattura appena fatta per avere i dati del file e delle fatture, in caso di errore
                        using (var cnt = new OleDbConnection(sqlConnection))
                        {

                            cnt.Open();
                            var sqlSelect = "select Bollettario as 'Bolelttario'," +
                                                 "CAST(YEAR(DataDocumento)as nvarchar(MAX)) as 'Anno'," +
                                                "CAST(NumeroDocumento as nvarchar(MAX)) as 'Numero'" +
                                                 "from tabtestatefatture where IdTestata = ?";

                            var cmd = new OleDbCommand(sqlSelect, cnt);
                            // OLE DB parameters are matched by position, so the name "?" only
                            // stands for the single placeholder.
                            cmd.Parameters.AddWithValue("?", idFattura);
                            OleDbDataReader dr = cmd.ExecuteReader();
                            if (!dr.Read())
                            {
                                infoFattura[0] = "";
                                infoFattura[1] = "";
                                infoFattura[2] = idFattura.ToString();
                                throw new Exception(string.Format("Fattura con Id {0} non trovata", idFattura));
                            }
                            infoFattura[0] = dr[0].ToString();
                            infoFattura[1] = dr[1].ToString();
                            infoFattura[2] = dr[2].ToString();
                        }

                        //Istranzionfo i campi
                        FatturaElettronicaHeader = new FatturaElettronicaHeader(sqlConnection, idFattura);
                        // The body is built after the header, and the previous invoice's objects
                        // are replaced outright.
                        FatturaElettronicaBody = new FatturaElettronicaBody(sqlConnection, idFattura);


                        // getNomeFile reads the header just built, so it must come after that
                        // header is built. An invoice with the same progressive as an earlier one
                        // overwrites that file.
                        string pathCompeleto = pathFile + "\\" + getNomeFile();
                        
                        SerializeToXML(this,pathCompeleto);

                        //sing xml file
                        if (!string.IsNullOrEmpty(rsaKEy))
                        {
                            // Signing works on the file already on disk, so it must come after
                            // SerializeToXML; a null or empty key skips it.
                            XmlSign.FirmaXml(pathCompeleto , rsaKEy);
                        }

                        //setto il valore di ritorno

                        esportato = true;

                    }

                    //restituisco il valore di successo
                    return esportato;
                }
                else
                {
                    //se fallisce la connessione ==> return false
                    esportato = false;
                    MessageBox.Show("Connessione fallita");
                    return esportato;
                }

            }
            catch (Exception ex)
            {
                save_Log.saveErrorLog(ex.ToString());
                
                string error;
                // Without a book the text is year/number, for example "Errore nella fattura: A/15"
                // for year A and number 15; with book B it becomes "B/A/15".
                if (string.IsNullOrEmpty(infoFattura[0]))
                {
                    error = string.Format("Errore nella fattura: {0}/{1}", infoFattura[1], infoFattura[2]);
                }else 
                {
                    error = string.Format("Errore nella fattura: {0}/{1}/{2}", infoFattura[0], infoFattura[1], infoFattura[2]);
                }
            

                // Shows the failing step's user message above the invoice reference, and returns
                // false instead of rethrowing.
                MessageBox.Show(String.Format("{0}\n\r{1}", ex.Message, error));
                return false;
            }
        }

        /// <returns> List<int></returns>
        /// <param> CSV List</param>
        /// Crea la lista avendo come paramtro una
        /// stringa con i codici separati da ';'
        private static List<int> getListIdByCsv(string csvList)
        {
            List<int> idFattureList = new List<int>();

            try
            {
                char c = ';';
                // A trailing semicolon or an empty string produces an empty entry, on which
                // Convert.ToInt32 throws. "12;15" gives [12, 15]; duplicates are kept and exported
                // twice.
                string[] splitString = csvList.Split(c);

                foreach (string str in splitString)
                {
                    idFattureList.Add(Convert.ToInt32(str));
                }

                return idFattureList;
            }
            catch (Exception ex)
            {
                save_Log.saveErrorLog(ex.ToString());
                throw new Exception("Errore nella creazione della lista fatture \n\rContattare l\'assistenza");

            }

        }

        /// <returns> void </returns>
        /// <param> passo la classe che contiene l'oggetto fatturaElettrronica,
        /// e passo il path completo del file , compreso il nome e l'estensione</param>
        private static void SerializeToXML(FatturaElettronica tmp, string nameFile)
        {
            save_Log.saveStartLog();

            try
            {
                string nameDir = Path.GetDirectoryName(nameFile);
                // Creates the target folder when it does not exist, so a new export path needs no
                // setup.
                if (!Directory.Exists(nameDir))
                {
                    Directory.CreateDirectory(nameDir);
                }
                //XmlNamespaceManagements

                XmlAttributeOverrides overrides = new XmlAttributeOverrides();

                //create alla struct for the class it self
                XmlAttributes attrs = new XmlAttributes();

                //creo i namespace standard per il documento fatturaPA
                attrs.XmlRoot = new XmlRootAttribute ();
                attrs.XmlRoot.Namespace = "http://www.fatturapa.gov.it/sdi/fatturapa/v1.0";
                overrides.Add(typeof(FatturaElettronica), attrs);

                //Creo i namespace dei campi interni
                attrs = new XmlAttributes();
                // The header and body elements are written with an empty namespace instead of the
                // root's; the same attributes object serves both overrides.
                attrs.XmlElements.Add(new XmlElementAttribute { Namespace = "" });
                overrides.Add(typeof(FatturaElettronica), "FatturaElettronicaHeader", attrs);
                overrides.Add(typeof(FatturaElettronica), "FatturaElettronicaBody", attrs);

               

                //XmlSerializer
                XmlSerializer ser = new XmlSerializer(typeof(FatturaElettronica), overrides);

                //NameSpacesOverrides
                XmlSerializerNamespaces ns = new XmlSerializerNamespaces();

                // The p prefix maps to the same URI as the root namespace, so the root is written
                // as p:FatturaElettronica; ds and xsi are declared on it as well.
                ns.Add("ds", "http://www.w3.org/2000/09/xmldsig#");
                ns.Add("p", "http://www.fatturapa.gov.it/sdi/fatturapa/v1.0");
                ns.Add("xsi", "http://www.w3.org/2001/XMLSchema-instance");



                // StreamWriter replaces any existing file with the same name and writes UTF-8; the
                // file is complete only after Close.
                using (TextWriter Writer = new StreamWriter(nameFile))
                {
                    ser.Serialize(Writer, tmp, ns);
                    Writer.Close();
                }

                save_Log.saveEndLog();
            }
            catch (Exception ex)
            {
                save_Log.saveErrorLog(ex.ToString());
                throw new Exception("Errore nella creazione del files");
            }
        }

        private string getNomeFile()
        {
            save_Log.saveStartLog();
            string nomeFile = "";
            try
            {
                // The name is IdPaese, IdCodice, an underscore and ProgressivoInvio. For example,
                // "IT", "01234567890" and "ABC-07-A" give "IT01234567890_ABC-07-A.xml".
                nomeFile = String.Format("{0}{1}_{2}.xml", FatturaElettronicaHeader.DatiTrasmissione.IdTrasmittente.IdPaese, FatturaElettronicaHeader.DatiTrasmissione.IdTrasmittente.IdCodice, FatturaElettronicaHeader.DatiTrasmissione.ProgressivoInvio);
                save_Log.saveEndLog();
                return nomeFile;
            }
            catch (Exception ex)
            {
                save_Log.saveErrorLog(ex.ToString());
                throw new Exception("Errore nella generazione del nome del file \n\rContattare l\'assistenza");
            }
        }
        #endregion
    }
}
