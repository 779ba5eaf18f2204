using Log;
using System;
using System.Data.OleDb;
using System.Xml.Serialization;

namespace BrineRo
{
    public class DatiTrasmissione
    {
        [XmlElement()]
        public IdTrasmittente IdTrasmittente;

        [XmlElement()]
        private string progressivoInvio_;
        public string ProgressivoInvio
        {
            get
            {
              
                return progressivoInvio_;
            }
            set
            {
                try
                {
                    progressivoInvio_ = value;
                }
                catch (Exception e)
                {
                    save_Log.saveErrorLog(e.ToString());
                    throw new Exception("Errore nella creazione del progressivo di invio "+"\n\r" + "Contattare l'assistenza");
                }
            }
        }

        [XmlElement()]
        private string FormatoTrasmissione_;
        public string FormatoTrasmissione
        {
            get
            {
                try
                {
                    return FormatoTrasmissione_;
                }
                catch (Exception e)
                {
                    save_Log.saveErrorLog(e.ToString());
                    throw new Exception("Errore nella creazione del formato di trasmissione "+"\r\n" + " contattare l'assistenza");
                }
            }
            set
            {
                FormatoTrasmissione_ = value;
            }
        }

        private const int CodiceDestinatariolLimit = 6;
        [XmlElement()]
        private string CodiceDestinatario_;
        public string CodiceDestinatario
        {
            get
            {
                return CodiceDestinatario_;
            }
            set
            {
                try
                {

                    value = value.ToString().ToUpper();
                    if (value.ToString().Length <= CodiceDestinatariolLimit && !String.IsNullOrEmpty(value.ToString()))
                    {
                        CodiceDestinatario_ = value.ToString();
                    }
                    else
                        throw new Exception("Codice ufficio del destinatario non valido"+"\n\r" + "Verificare nella scheda cliente della fattura il codice Univoco ufficio nella sezione contabilità");

                }
                catch (Exception e)
                {
                    save_Log.saveErrorLog(e.ToString());
                    throw new Exception("Codice ufficio del destinatario non valido "+"\n\r" + "Verificare nella scheda cliente della fattura il codice Univoco ufficio nella sezione contabilità");

                }
            }
        }
        ContattiTrasmittente ContattiTrasmittente;
        
        public DatiTrasmissione()
        { }

        public DatiTrasmissione(string sqlConnection, int idfattura)
        {
            save_Log.saveStartLog();
            try
            {

                IdTrasmittente = new IdTrasmittente(sqlConnection);
                ProgressivoInvio = getProgressivoInvio(sqlConnection, idfattura);
                FormatoTrasmissione = ("SDI11");

                int IdClienteFatturaElettro = utilityFatturaPa.getIdClienteFromIdFattura(sqlConnection, idfattura);

                using (OleDbConnection DbConnection = new OleDbConnection(sqlConnection))
                {

                    DbConnection.Open();
                    string SqlText = utilityFatturaPa.sqlRecuperoCodiciUfficiFE(IdClienteFatturaElettro);
                    OleDbDataReader cmd = new OleDbCommand(SqlText, DbConnection).ExecuteReader();
                    cmd.Read();
                    CodiceDestinatario = cmd[0].ToString();
                }

                save_Log.saveEndLog();
            }
            catch (Exception e)
            {
                save_Log.saveErrorLog(e.ToString());
                throw new Exception(e.Message);
            }
        }


        internal static string getProgressivoInvio(string sqlConnection, int idFattura)
        {
            Log.save_Log.saveStartLog();
            string progressivoInvio = "-";
            try
            {
                string CheckProgInvioAttuale;
                string Serie;
                string Numero;

                using (OleDbConnection DbConnection = new OleDbConnection(sqlConnection))
                {

                    DbConnection.Open();
                    string SqlText = utilityFatturaPa.sqlRecuperoProgressivoInvio(idFattura);
                    OleDbDataReader cmd = new OleDbCommand(SqlText, DbConnection).ExecuteReader();
                    cmd.Read();

                    CheckProgInvioAttuale = cmd[0].ToString();
                    Serie = cmd[1].ToString();
                    Numero = cmd[2].ToString();
                }


                if (CheckProgInvioAttuale == "")
                {
                    progressivoInvio = Serie + progressivoInvio + Numero;
                }
                else if (CheckProgInvioAttuale.Length < 3)
                {
                    progressivoInvio = CheckProgInvioAttuale + progressivoInvio + Serie.Substring(Serie.Length - 2) + progressivoInvio + Numero;
                }
                else
                {
                    progressivoInvio = CheckProgInvioAttuale.Substring(0, 3) + progressivoInvio + Serie.Substring(Serie.Length - 2) + progressivoInvio + Numero;
                }
                save_Log.saveEndLog();
                return progressivoInvio;
            }
            catch (Exception e)
            {
                save_Log.saveErrorLog(e.ToString());
                throw new Exception("errore nel recupero del progressivo invio "+"\n\r" + "Conattare l'assistenza");
            }
        }
}
}
