using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Serialization;

using System.Security.Cryptography.Xml;
using System.Xml;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Log;

namespace fatturaPA
{
    [ComVisible(true)]
    [Guid("F17CF464-811B-4268-928B-6FFAB0E89E4D")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces(typeof(fatturaPA.IFatturaElettronica))]
    [Serializable()]

    public class FatturaElettronica:fatturaPA.IFatturaElettronica
    {
        [XmlAttribute("versione")]
        public string versione = "1.1";

        public BrineRo.Codifiche codifiche;

        [System.Xml.Serialization.XmlIgnore()]
        public string numeroFatturaFile;
        
        public BrineRo.FatturaElettronicaHeader FatturaElettronicaHeader;

        public BrineRo.FatturaElettronicaBody FatturaElettronicaBody;

        public FatturaElettronica()
        { }

        public bool EsportaFilesFatture(string sqlConnection,string idFattureCsvFormat,string pathFile,string rsaKEy)
        {
            save_Log.saveStartLog();
            bool ExportEseguito = false;
            string[] dataFatt=new string[3];
            try
            {
                List<int> lstIdFatture = getListIdByCsv(idFattureCsvFormat);

                if (Utility.Connection.testConnection(sqlConnection))
                {

                    foreach (int idFatt in lstIdFatture)
                    {
                        using (System.Data.OleDb.OleDbConnection DbConnection = new System.Data.OleDb.OleDbConnection(sqlConnection))
                        {
                            DbConnection.Open();
                            string SqlText = "select Bollettario as 'Bolelttario',CAST(YEAR(DataDocumento)as nvarchar(MAX)) as 'Anno',CAST(NumeroDocumento as nvarchar(MAX)) as 'Numero'" +
                            "from tabtestatefatture where IdTestata = " + idFatt;
                            System.Data.OleDb.OleDbDataReader cmd = new System.Data.OleDb.OleDbCommand(SqlText, DbConnection).ExecuteReader();
                            if (!cmd.Read())
                            {
                                dataFatt = new string[] { "", "", idFatt.ToString() };
                                throw new Exception(string.Format("Fattura con Id {0} non trovata", idFatt));
                            }
                            dataFatt[0] = cmd[0].ToString();
                            dataFatt[1] = cmd[1].ToString();
                            dataFatt[2] = cmd[2].ToString();
                            numeroFatturaFile = cmd[2].ToString();
                        }

                        #region effettuo il serializzazione
                        FatturaElettronicaHeader = new BrineRo.FatturaElettronicaHeader(sqlConnection, idFatt);
                        FatturaElettronicaBody = new BrineRo.FatturaElettronicaBody(sqlConnection, idFatt);

                        string sNomeFile = pathFile + "\\" + getNomeFile();
                        SerializeToXML(this, sNomeFile);

                        #endregion

                        #region firmo il file xml
                        if (!string.IsNullOrEmpty(rsaKEy) && !BrineRo.XmlSign.FirmaXml(sNomeFile, rsaKEy))
                            throw new Exception("Errore nella firma del file");
                        #endregion
                        ExportEseguito = true;
                    }
                    return ExportEseguito;
                }
                else
                {
                    ExportEseguito = false;
                    MessageBox.Show("Connessione fallita");
                    return ExportEseguito;
                }

            }
            catch (Exception e)
            {

                save_Log.saveErrorLog(e.ToString());
                string fatt = string.Empty;
                if (string.IsNullOrEmpty(dataFatt[0]))
                {
                    fatt = string.Format("Errore nella fattura: {0}/{1}", dataFatt[1], dataFatt[2]);
                }
                else
                {
                    fatt = string.Format("Errore nella fattura: {0}/{1}/{2}", dataFatt[0],dataFatt[1], dataFatt[2]);
                }
                MessageBox.Show(string.Format("{0}\n\r{1}",e.Message,fatt));
                return false;
            }
        }

        private static List<int> getListIdByCsv(string csvList)
        {
            try
            {
                List<int> idFatture = new List<int>();

                char delimiter = ';';

                string[] substrings = csvList.Split(delimiter);

                foreach (string substring in substrings)
                    idFatture.Add(Convert.ToInt32(substring));

                return idFatture;
            }
            catch (Exception e)
            {

                save_Log.saveErrorLog(e.ToString());
                throw new Exception("Errore nella creazione della lista fatture "+"\n\r"+"Contattare l'assistenza");
            }
        }

        private static void SerializeToXML(FatturaElettronica fattura,string nameFile)
        {

            save_Log.saveStartLog();

            try
            {
                string fullPath = Path.GetDirectoryName(nameFile);
                if (!Directory.Exists(fullPath))
                {
                    Directory.CreateDirectory(fullPath);
                }
                XmlAttributeOverrides xOver = new XmlAttributeOverrides();
                xOver.Add(typeof(FatturaElettronica), new XmlAttributes()
                { XmlRoot = new XmlRootAttribute() { Namespace = "http://www.fatturapa.gov.it/sdi/fatturapa/v1.1" } });

                XmlAttributes attrs = new XmlAttributes();
                attrs.XmlElements.Add(new XmlElementAttribute() { Namespace = "" });
                xOver.Add(typeof(FatturaElettronica), "FatturaElettronicaHeader", attrs);
                xOver.Add(typeof(FatturaElettronica), "FatturaElettronicaBody", attrs);

                XmlSerializer serializer = new XmlSerializer(typeof(FatturaElettronica),xOver);

                // Add the three namespaces to have prefixes for all the xml elements
                XmlSerializerNamespaces ns = new XmlSerializerNamespaces();
                ns.Add("ds", "http://www.w3.org/2000/09/xmldsig#");
                ns.Add("p", "http://www.fatturapa.gov.it/sdi/fatturapa/v1.1");
                ns.Add("xsi", "http://www.w3.org/2001/XMLSchema-instance");

                using (TextWriter textWriter = new StreamWriter(nameFile))
                {
                    serializer.Serialize(textWriter, fattura,ns);
                }
                save_Log.saveEndLog();
            }
            catch (Exception e)
            {
                save_Log.saveErrorLog(e.ToString());
                throw new Exception("Errore nella creazione del files");
            }
        }

        private string getNomeFile()
        {
            Log.save_Log.saveStartLog();
            string nameFile = "";
            try
            {

                string numeroFile;
                if (this.numeroFatturaFile.Length < 5)
                {
                    numeroFile = String.Empty.PadRight(5 - numeroFatturaFile.Length, '0') + numeroFatturaFile;
                }
                else
                {
                    numeroFile = numeroFatturaFile;
                }
                nameFile = string.Format("{0}{1}_{2}.xml", FatturaElettronicaHeader.DatiTrasmissione.IdTrasmittente.IdPaese, FatturaElettronicaHeader.DatiTrasmissione.IdTrasmittente.IdCodice,numeroFile);
                save_Log.saveEndLog();
                return nameFile;
            }
            catch (Exception e)
            {
                save_Log.saveErrorLog(e.ToString());
                throw new Exception("Errore nella generazione del nome del file "+"\n\r" + "Contattare l'assistenza");
            }
        }

    
    }
}
