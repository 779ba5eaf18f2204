/*
 * Builds the name part of an invoice party. Denominazione, nome and cognome each store their value
 * upper-cased and passed through utilityFatturaPa.TrimString with a per-field length limit. The
 * constructors take an OleDb connection string and fill only Denominazione, by calling
 * getDenominazione: the one-argument form uses customer id 0, which selects the company's own
 * record, and the invoice form first resolves the customer id from the invoice id. Each step
 * writes start and end entries to Log.save_Log, and on failure an error entry.
 */
using System;
using System.Windows.Forms;
using System.Xml;
using System.Security.Cryptography.X509Certificates;
using System.Xml.Serialization;
using System.Data.OleDb;

namespace BrineRo
{
    public class Anagrafica
    {
        /// <summary>
        /// Length limits passed to TrimString by the setters: 80 for Denominazione and 60 each for
        /// nome and cognome.
        /// </summary>
        private const int denominazioneLimitMAx = 80;
        private const int nomeLimitMax = 60;
        private const int cognomeLimitMax = 60;
        private const int titoloLimitiMin = 2;
        private const int titoloLimitMax = 10;
        private const int codiceORILimitiMin = 13;
        private const int codiceORILimit = 17;

        private string Titolo;
        private string CodEORI;

        //1.2.1.1.1
        //Denominazione cliente ditta/societa’/organizzazione
        //<Denominazione>

        [System.Xml.Serialization.XmlElement]
        private string Denominazione_;
        /// <summary>
        /// Serialized property whose setter upper-cases and limits the value. For example, "Rossi
        /// srl" is stored as "ROSSI SRL" after TrimString with limit 80.
        /// </summary>
        [System.Xml.Serialization.XmlElement]
        public string Denominazione
        {
            get
            {
                return Denominazione_;
            }
            set
            {
                Log.save_Log.saveStartLog();
                // A null value throws here, before the try block, so that case skips the error log
                // and the wrapped message.
                String tempStr = value.ToString().ToUpper();
                try
                {
                    Log.save_Log.saveEndLog();
                    Denominazione_ = utilityFatturaPa.TrimString(tempStr, denominazioneLimitMAx);
                }
                catch (Exception e)
                {
                    Log.save_Log.saveErrorLog(e.ToString());
                    // Replaces any TrimString failure with a fixed message after logging the full
                    // exception text.
                    throw new Exception("errore nel recupero della ragione sociale");
                }
            }
        }

        //1.2.1.1.2
        //Nome anagrafico persona fisica
        //<Nome>

        [System.Xml.Serialization.XmlElement]
        private string Nome;
        /// <summary>
        /// Same upper-case-and-limit rule as Denominazione, with limit 60.
        /// </summary>
        public string nome
        {
            get
            {
                return Nome;
            }
            set
            {
                Log.save_Log.saveStartLog();
                String tempStr = value.ToString().ToUpper();
                try
                {
                    Log.save_Log.saveEndLog();
                    Nome = utilityFatturaPa.TrimString(tempStr, nomeLimitMax);
                }
                catch (Exception e)
                {
                    Log.save_Log.saveErrorLog(e.ToString());
                    throw new Exception("Errore nel recupero del nome");
                }
            }
        }

        //1.2.1.1.3
        //Cognome anagrafico persona fisica
        // <Cognome>
        [System.Xml.Serialization.XmlElement]
        private string Cognome;
        /// <summary>
        /// Same rule again, with limit 60.
        /// </summary>
        public string cognome
        {
            get
            {
                return Cognome;
            }
            set
            {
                Log.save_Log.saveStartLog();
                String tempStr = value.ToString().ToUpper();
                try
                {
                    Log.save_Log.saveEndLog();
                    Cognome = utilityFatturaPa.TrimString(tempStr, cognomeLimitMax);
                }
                catch (Exception e)
                {
                    Log.save_Log.saveErrorLog(e.ToString());
                    throw new Exception("Errore nel recupero del cognome");
                }
            }
        }

        /// <summary>
        /// Parameterless constructor, which XmlSerializer requires in order to create the type.
        /// </summary>
        public Anagrafica() { }
        public Anagrafica(string sqlConnection)
        {
            Log.save_Log.saveStartLog();
            try
            {
                // Id 0 makes getDenominazione read the company's own record rather than a
                // customer.
                this.Denominazione = getDenominazione(sqlConnection,0);
                Log.save_Log.saveEndLog();

            }
            catch (Exception e)
            {
                Log.save_Log.saveErrorLog(e.ToString());
                // Rethrows with only the original message, so the exception type and stack trace
                // are lost here.
                throw new Exception(e.Message);
            }
        }
        public Anagrafica(string sqlConnection, int idfattura)
        {
             Log.save_Log.saveStartLog();
             utilityFatturaPa.getInfoCliente(sqlConnection, idfattura);
             // This runs outside the try block, so its failures reach the caller without being
             // logged here.
             int idcliente = utilityFatturaPa.getIdClienteFromIdFattura(sqlConnection, idfattura);
            try
            {
                this.Denominazione = getDenominazione(sqlConnection, idcliente);
                Log.save_Log.saveEndLog();
            }
            catch (Exception e)
            {
                Log.save_Log.saveErrorLog(e.ToString());
                throw new Exception(e.Message);
            }
        }
        
        /// <summary>
        /// Opens a new connection for each call, runs the chosen query, and returns the first
        /// column of the first row as text; the connection is disposed when the using block ends.
        /// </summary>
        private static string getDenominazione(string sqlConnection, int idcliente)
        {
            Log.save_Log.saveStartLog();
            try
            {
                string value;
                using (OleDbConnection dbConnection = new OleDbConnection(sqlConnection))
                {
                    dbConnection.Open();
                    string sqlTemp;
                    // The value 0 picks the company query, and any other value picks the customer
                    // query for that id.
                    if (idcliente == 0)
                    {
                        sqlTemp = utilityFatturaPa.sqlAnagraficaAzienda();
                    }
                    else
                    {
                        sqlTemp = utilityFatturaPa.sqlAnagraficaCliente(idcliente);
                    }
                    OleDbDataReader sqlRead = new OleDbCommand(sqlTemp, dbConnection).ExecuteReader();
                    // If the query returns no rows, reading column 0 below throws, and the catch
                    // block reports it as the generic message.
                    sqlRead.Read();
                    value = (sqlRead[0]).ToString();

                }
                return value;
            }
            catch (Exception ex)
            {
                Log.save_Log.saveErrorLog(ex.ToString());
                throw new Exception("Problema acquisizione Ragione Sociale");
            }
        }
    }
}
