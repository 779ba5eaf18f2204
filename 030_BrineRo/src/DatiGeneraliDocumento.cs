using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.OleDb;
using System.Xml.Serialization;


namespace BrineRo
{
    public class DatiGeneraliDocumento
    {
        // financial data      tipo_documento
        // TD01, TD02, TD03, TD04, TD05, TD06
        private string TipoDocumento_;

        // financial data          tassonomia 1.1.2
        // circa 200 valute
        private string divisa_;
        private const int numeroLimit = 20;
        private const int importoTotaleDocucmentoLimit = 15;

        [XmlElement(Order = 1)]
        public string TipoDocumento
        {
            get { return TipoDocumento_; }
            set
            {
                try
                {
                    string tmp = value.ToString().ToUpper();
                    if (Codifiche.TipoDocumentoList.Contains(tmp))
                    {

                        TipoDocumento_ = tmp;
                    }
                    else
                    {
                        throw new Exception("Il codice del tipo documento inserito non è corretto \r\n verificare in 'Anagrafica->Dcoumenti->Causali documenti' che le causali delle fatture abbiano il codice corretto");
                    }
                }
                catch (System.Exception exc)
                {
                    Log.save_Log.saveErrorLog(exc.ToString());
                    throw new Exception("Il codice del tipo documento inserito non è corretto \r\n verificare in 'Anagrafica->Dcoumenti->Causali documenti' che le causali delle fatture abbiano il codice corretto");
                }
            }
        }

        /// <summary>
        /// financial data         
        /// </summary>
        [XmlElement(Order = 2)]
        public string Divisa
        {
            get { return divisa_; }
            set
            {
                try
                {
                    string tmp = value.ToString().ToUpper();
                    if (Codifiche.CodiciDivisa.Contains(tmp))
                    {
                        divisa_ = tmp;
                    }
                    else
                    {
                        throw new Exception("Il codice inserito non appartiene ai codici possibili di valuta \n\rVerificare in 'impostaizoni->Azienda->Valute' il codice ISO inserito");
                    }
                }
                catch (System.Exception exc)
                {
                    Log.save_Log.saveErrorLog(exc.ToString());
                    throw new Exception("Il codice inserito non appartiene ai codici possibili di valuta \n\rVerificare in 'impostaizoni->Azienda->Valute' il codice ISO inserito");
                }
            }
        }


        [XmlElement(Order = 3)]
        public string Data
        {
            get { return data_; }
            set
            {
                Log.save_Log.saveStartLog();
                string tmp = value.ToString().ToUpper();
                try
                {
                    if (!string.IsNullOrEmpty(utilityFatturaPa.convertDate(tmp)))
                    {
                        Log.save_Log.saveEndLog();
                        data_ = tmp;
                    }
                    else
                    {
                        Log.save_Log.saveEndLog();
                        throw new Exception("String data non convertibile: " + tmp);
                    }
                }
                catch (System.Exception exc)
                {
                    Log.save_Log.saveErrorLog(exc.ToString());
                    throw new Exception("Data non valida");
                }
            }
        }

        private string data_;


        [XmlElement(Order = 4)]
        public string Numero
        {
            get { return numero_; }
            set
            {
                Log.save_Log.saveStartLog();
                string tmp = value.ToString().ToUpper();
                try
                {
                    Log.save_Log.saveEndLog();
                    numero_ = utilityFatturaPa.TrimString(tmp, numeroLimit);
                }
                catch (System.Exception exc)
                {
                    Log.save_Log.saveErrorLog(exc.ToString());
                    throw new Exception("Errore nella creazionde del codice progressivo di invio");
                }
            }
        }

        private string numero_;

        // financial data       "1-15"  stringa alfanumerica
        [XmlElement(Order = 5)]
        public string ImportoTotaleDocumento
        {
            get { return ImportoTotaleDocumento_; }
            set
            {
                Log.save_Log.saveStartLog();
                try
                {
                    if (value.ToString().Length <= importoTotaleDocucmentoLimit)
                    {
                        Log.save_Log.saveEndLog();
                        ImportoTotaleDocumento_ = value.ToString();
                    }
                    else
                    {
                        Log.save_Log.saveEndLog();
                        throw new Exception("Errore nell'importo totale del documento troppo lungo");
                    }
                }
                catch (System.Exception exc)
                {
                    Log.save_Log.saveErrorLog(exc.ToString());
                    throw new Exception("Errore nell'importo totale del documento");
                }
            }
        }

        [XmlIgnore]
        public DatiRitenuta DatiRitenuta;               //   C

        private string ImportoTotaleDocumento_;  //   O

        [XmlIgnore]
        public DatiBollo DatiBollo;       //   C

        [XmlIgnore]
        public List<DatiCassaPrevidenziale> DatiCassaPrevidenziale;             // C

        [XmlIgnore]
        public List<ScontoMaggiorazione> ScontoMaggiorazione;       //  C

        [XmlIgnore]
        public string Arrotondamento;                       //   O
        [XmlIgnore]
        public string Causale;                              // C
        [XmlIgnore]
        public string Art73;                                //  C 

        public DatiGeneraliDocumento()
        {

        }

        public DatiGeneraliDocumento(string sqlConnection, int idFattura)
        {
            Log.save_Log.saveStartLog();
            try
            {

                using (OleDbConnection e = new OleDbConnection(sqlConnection))
                {
                    e.Open();
                    string query = utilityFatturaPa.sqlRcuperoDatiGeneraliFattura(idFattura);
                    OleDbDataReader dr = new OleDbCommand(query, e).ExecuteReader();
                    dr.Read();
                    this.TipoDocumento = dr["TipoDocuemnto"].ToString();
                    this.Divisa = dr["Divisa"].ToString();
                    this.Data = utilityFatturaPa.convertDate(dr["Data"].ToString());
                    this.Numero = DatiTrasmissione.getProgressivoInvio(sqlConnection, idFattura);
                    this.ImportoTotaleDocumento = utilityFatturaPa.convertNun(Convert.ToDouble(dr["TotaleIvatoScontato"].ToString()));
                }
                Log.save_Log.saveEndLog();
            }
            catch (System.Exception exc)
            {
                Log.save_Log.saveEndLog(exc.ToString());
                throw new Exception(exc.Message);
            }
        }
    }
}
