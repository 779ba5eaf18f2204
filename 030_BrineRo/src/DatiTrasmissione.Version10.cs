/*
 * Builds the transmission block of an invoice. The constructor fills the sender from
 * IdTrasmittente and takes the progressive code from getProgressivoInvio. It then fixes the format
 * to SDI10 and reads the recipient office code for the invoice's customer, with each step opening
 * its own connection. DatiGeneraliDocumento also calls getProgressivoInvio, so one code serves as
 * the transmission progressive and the invoice number. Through FatturaElettronica the same code
 * also becomes part of the file name.
 */
using Log;
using System;
using System.Data.OleDb;
using System.Xml.Serialization;

namespace BrineRo
{
    public class DatiTrasmissione
    {
        [XmlElement]
        public IdTrasmittente IdTrasmittente;

        [XmlElement]
        string progressivoInvio_;

        [XmlElement]
        string FormatoTrasmissione_;

        [XmlElement]
        string CodiceDestinatario_;
        /// <summary>
        /// The recipient code must be 1 to 6 characters long; only the length is checked.
        /// </summary>
        const int CodiceDestinatariolLimit = 6;
        /// <summary>
        /// Private and never assigned here, so XmlSerializer never writes it.
        /// </summary>
        ContattiTrasmittente ContattiTrasmittente;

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
                catch (Exception ex)
                {
                    save_Log.saveErrorLog(ex.ToString());
                    throw new Exception("Errore nella creazione del progressivo di invio \n\rContattare l\'assistenza");
                }
            }
        }

        public string FormatoTrasmissione
        {
            get
            {
                try
                {
                    return FormatoTrasmissione_;
                }
                catch (System.Exception ex)
                {
                    save_Log.saveErrorLog(ex.ToString());
                    throw new Exception("Errore nella creazione del formato di trasmissione \r\n contattare l\'assistenza");
                }
            }
            set
            {
                FormatoTrasmissione_ = value;
            }
        }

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
                    string codiceDestinatario = value.ToString().ToUpper();
                    // The stored code keeps its original case. An empty or null value, or one
                    // longer than 6 characters such as "ABCDEFG", ends in the same message about
                    // the customer's office code.
                    if (value.ToString().Length <= CodiceDestinatariolLimit && !string.IsNullOrEmpty(value.ToString()))
                    {
                        CodiceDestinatario_ = value.ToString();
                    }
                    else
                    {
                        throw new Exception("Codice ufficio del destinatario non valido \n\rVerificare nella scheda cliente della fattura il codice Univoco ufficio nella sezione contabilità");
                    }
                }
                catch (Exception ex)
                {
                    save_Log.saveErrorLog(ex.ToString());
                    throw new Exception("Codice ufficio del destinatario non valido \n\rVerificare nella scheda cliente della fattura il codice Univoco ufficio nella sezione contabilità");
                }
            }
        }

        public DatiTrasmissione()
        {
        }

        public DatiTrasmissione(string sqlConnection, int idfattura)
        {
            save_Log.saveStartLog();
            try
            {
                //chiamare le altre classi
                this.IdTrasmittente = new IdTrasmittente(sqlConnection);

                //trovo il progressivo di invio
                this.ProgressivoInvio = getProgressivoInvio(sqlConnection, idfattura);

                //Attribuisco il formato
                this.FormatoTrasmissione = "SDI10";

                //recupero il codice destinatario
                int idCliente = utilityFatturaPa.getIdClienteFromIdFattura(sqlConnection, idfattura);
                // The customer id is looked up from the invoice id first; the office code is then
                // read from column 0 of the first row that sqlRecuperoCodiciUfficiFE returns.
                using (var cnt = new OleDbConnection(sqlConnection))
                {
                    cnt.Open();
                    var sqlSelect = utilityFatturaPa.sqlRecuperoCodiciUfficiFE(idCliente);
                    var dr = new OleDbCommand(sqlSelect, cnt).ExecuteReader();
                    dr.Read();

                    this.CodiceDestinatario = dr[0].ToString();
                }

                save_Log.saveEndLog();
            }
            catch (Exception ex)
            {
                save_Log.saveErrorLog(ex.ToString());
                // Only the message is rethrown, so the user text of whichever step failed is kept.
                throw new Exception(ex.Message);
            }
        }

        /// <returns>string</returns>
        /// Ritrona il codice progressivo dinvioi per l'id di fattura passato
        internal static string getProgressivoInvio(string sqlConnection, int idFattura)
        {
            save_Log.saveStartLog();
            // The dash serves as the separator between the parts of the code; every branch below
            // overwrites codice, so the dash is never returned on its own.
            string progressivoInvio = "-";
            try
            {
                string codice = "", bollettinoFattura, annoFattura;
                using (var cnt = new OleDbConnection(sqlConnection))
                {
                    cnt.Open();

                    var sqlSelect = utilityFatturaPa.sqlRecuperoProgressivoInvio(idFattura);
                    var dr = new OleDbCommand(sqlSelect, cnt).ExecuteReader();

                    dr.Read();

                    // Columns are read by position: 0 fills codice, 1 fills bollettinoFattura and
                    // 2 fills annoFattura.
                    codice = dr[0].ToString();
                    bollettinoFattura = dr[1].ToString();
                    annoFattura = dr[2].ToString();
                }

                // Worked cases with bollettinoFattura "XY07" and annoFattura "A": an empty codice
                // gives "XY07-A", codice "AB" gives "AB-07-A", and codice "ABCDE" is cut to three
                // characters, giving "ABC-07-A". The last two branches keep only the final two
                // characters of bollettinoFattura, so a value shorter than 2 characters makes
                // Substring throw.
                if (codice == "")
                {
                    codice = bollettinoFattura + progressivoInvio + annoFattura;
                }
                else if (codice.Length < 3)
                    codice = codice + progressivoInvio + bollettinoFattura.Substring(bollettinoFattura.Length - 2) + progressivoInvio + annoFattura;
                else
                    codice = codice.Substring(0, 3) + progressivoInvio + bollettinoFattura.Substring(bollettinoFattura.Length - 2) + progressivoInvio + annoFattura;

                save_Log.saveEndLog();
                return codice;
            }
            catch (Exception ex)
            {
                save_Log.saveErrorLog(ex.ToString());
                // Every failure, including a missing row or a short bollettinoFattura, ends in
                // this one message; the details stay in the log.
                throw new Exception("errore nel recupero del progressivo invio \n\rConattare l\'assistenza");
            }
        }


    }
}
