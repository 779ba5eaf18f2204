/*
 * Builds the identity block of an invoice party from an OLE DB database, either for the company
 * itself (connection string only) or for the customer of a given invoice (connection string plus
 * invoice id). Each path first checks whether the party's VAT number is blank. If it is, it fills
 * CodiceFiscale, otherwise it builds IdFiscaleIVA, and then it builds Anagrafica; only the company
 * path also reads and validates RegimeFiscale. Every helper opens its own connection and reads the
 * first column of a first row. On failure it logs the full exception and throws a new one whose
 * Italian message tells the user which screen to check.
 */
using System;
using System.Xml;
using System.Xml.Serialization;
using System.Linq;
using System.Data.OleDb;

namespace BrineRo
{
    /// <summary>
    /// Serialized by XmlSerializer with elements in Order 1 to 8; null members are left out of the
    /// output, so when built by a constructor only one of IdFiscaleIVA and CodiceFiscale is
    /// written.
    /// </summary>
    public class DatiAnagrafici
    {
        //occorre effettuare la compilazione delle sezioni 
        // in alternativa secondo le seguenti regole: a) è obbligatorio 
        // valorizzare il codice fiscale qualora il cedente/prestatore sia
        // un soggetto stabilito nel territorio dello Stato o
        // una stabile organizzazione in Italia di un soggetto non residente b) e' obbligatorio 
        // valorizzare la Partita IVA qualora il CedentePrestatore sia un soggetto stabilito nel 
        // territorio dello Stato ovvero di un soggetto diverso dalle 
        // persone fisiche in possesso della Partita IVA
        [XmlElement(Order = 1)]
        public IdFiscaleIVA IdFiscaleIVA;                   // solo per aziende (nessuna persona fisica) vedi S01.2005.01
        private string CodiceFiscale_;
        /// <summary>
        /// The setter upper-cases whatever it receives, so "abc" is stored and serialized as "ABC".
        /// </summary>
        [XmlElement(Order = 2)]
        public string CodiceFiscale { get { return CodiceFiscale_; } set { CodiceFiscale_ = value.ToString().ToUpper(); } }
        [XmlElement(Order = 3)]
        public Anagrafica Anagrafica;
        private string RegimeFiscale_;
        /// <summary>
        /// The setter upper-cases first and only then looks the value up in
        /// Codifiche.RegimeFiscaleList, so a lower-case value from the database passes if its
        /// upper-case form is listed; any other value throws before the field is assigned, leaving
        /// the previous value in place.
        /// </summary>
        [XmlElement(Order = 4)]
        public string RegimeFiscale { get { return RegimeFiscale_; } set { string tmp = value.ToString().ToUpper(); if (Codifiche.RegimeFiscaleList.Contains(tmp)) { RegimeFiscale_ = tmp; } else { throw new Exception("Controllare il regime fiscale inserito in Impostazioni->Azienda"); } } }
        [XmlElement(Order = 5)]
        public string AlboProfessionale;                    // solo per persone fisiche vedi S01.2005.01
        [XmlElement(Order = 6)]
        public string ProvinciaAlbo;                    // solo per persone fisiche vedi S01.2005.01
        [XmlElement(Order = 7)]
        public string NumeroIscrizioneAlbo;                 // solo per persone fisiche vedi S01.2005.01
        [XmlElement(Order = 8)]
        public string DataIscrizioneAlbo;                   // solo per persone fisiche vedi S01.2005.01

        /// <summary>
        /// Parameterless constructor required by XmlSerializer; it leaves every field null.
        /// </summary>
        public DatiAnagrafici()
        {

        }

        /// <summary>
        /// Company-side constructor: the VAT check chooses between CodiceFiscale and IdFiscaleIVA,
        /// then Anagrafica and RegimeFiscale are loaded, each step on its own connection.
        /// </summary>
        public DatiAnagrafici(string sqlConnection)
        {
            try
            {
                if (IvaIsEmpty(sqlConnection))
                {
                    CodiceFiscale = GetCodiceFiscale(sqlConnection);
                }
                else
                {
                    this.IdFiscaleIVA = new IdFiscaleIVA(sqlConnection);
                }
                this.Anagrafica = new Anagrafica(sqlConnection);
                this.RegimeFiscale = recuperoRegimeFiscale(sqlConnection);
            }
            catch (System.Exception exc)
            {
                // The full exception text, stack trace included, goes only to the log; the
                // rethrown exception keeps just the message, such as the settings hint raised by a
                // helper or by the RegimeFiscale setter.
                Log.save_Log.saveErrorLog(exc.ToString());
                throw new Exception(exc.Message);
            }
        }

        /// <summary>
        /// costruttore per la creazione dei dati anagrafici cliente della fatturapa
        /// </summary>
        /// <param name="sqlConnection"></param>
        /// <param name="idfattura"></param>
        public DatiAnagrafici(string sqlConnection, int idfattura)
        {
            try
            {
                // idCliente feeds only IdFiscaleIVA; the VAT check and the codice fiscale lookup
                // resolve the customer from idfattura again with their own queries.
                int idCliente = utilityFatturaPa.getIdClienteFromIdFattura(sqlConnection, idfattura);
                if (IvaIsEmpty(sqlConnection, idfattura))
                {
                    CodiceFiscale = GetCodiceFiscale(sqlConnection, idfattura);
                }
                else
                {
                    this.IdFiscaleIVA = new IdFiscaleIVA(sqlConnection, idCliente);
                }
                // Unlike the company constructor, no RegimeFiscale is read on this path, so that
                // element stays null and is not serialized.
                this.Anagrafica = new Anagrafica(sqlConnection, idfattura);
            }
            catch (System.Exception exc)
            {
                Log.save_Log.saveErrorLog(exc.ToString());
                throw new Exception(exc.Message);
            }

        }

        /// <summary>
        /// Recupero regime fiscale
        /// </summary>
        /// <param name="sqlConnection"></param>
        /// <returns></returns>
        private string recuperoRegimeFiscale(string sqlConnection)
        {
            Log.save_Log.saveStartLog();
            try
            {
                using (OleDbConnection e = new OleDbConnection(sqlConnection))
                {
                    e.Open();
                    string query = utilityFatturaPa.sqlRecuperoRegimeFiscale();
                    OleDbDataReader dr = new OleDbCommand(query, e).ExecuteReader();
                    dr.Read();
                    Log.save_Log.saveEndLog();
                    // Only the first row is read; the returned text is validated afterwards by the
                    // RegimeFiscale setter, which throws if it is not a listed code.
                    return dr[0].ToString();

                }
            }
            catch (System.Exception exc)
            {
                Log.save_Log.saveErrorLog(exc.ToString());
                // Any failure here, including a query with no rows (reading a column after Read
                // returns false throws), is reported with the same settings hint.
                throw new Exception("Controllare il regime fiscale inserito in Impostazioni->Azienda");
            }
        }

        private bool IvaIsEmpty(string sqlConnection)
        {

            Log.save_Log.saveStartLog();
            try
            {
                using (OleDbConnection e = new OleDbConnection(sqlConnection))
                {
                    e.Open();
                    string query = utilityFatturaPa.sqlRecuperoPArtitaIva();
                    OleDbDataReader dr = new OleDbCommand(query, e).ExecuteReader();
                    dr.Read();
                    // A NULL column comes back as DBNull, whose ToString() is the empty string, so
                    // a NULL, empty or blank value such as "  " all count as no VAT number and
                    // return true.
                    if (string.IsNullOrWhiteSpace(dr.GetValue(0).ToString()))
                    {
                        Log.save_Log.saveEndLog();
                        return true; // partita iva nulla

                    }
                    else
                    {
                        Log.save_Log.saveEndLog();
                        return false; // partita iva presente
                    }
                }
            }
            catch (Exception exc)
            {
                Log.save_Log.saveErrorLog(exc.ToString());
                throw new Exception("Controllare la partita iva e il codice fiscale inseriti in Impostazioni->Azienda");
            }
        }

        private bool IvaIsEmpty(string sqlConnection, int idfattura)
        {
            Log.save_Log.saveStartLog();
            try
            {
                using (OleDbConnection e = new OleDbConnection(sqlConnection))
                {
                    e.Open();
                    string query = utilityFatturaPa.sqlRecuperoIdClienteFromIdFattura(idfattura);
                    OleDbDataReader dr = new OleDbCommand(query, e).ExecuteReader();
                    dr.Read();
                    // The first query's first column is the customer id, converted through its
                    // string form ("42" becomes 42) and used to build the customer VAT query on
                    // the same open connection.
                    query = utilityFatturaPa.sqlRecuperoPArtitaIvaCliente(Convert.ToInt32(dr.GetValue(0).ToString()));
                    OleDbDataReader drPi = new OleDbCommand(query, e).ExecuteReader();
                    drPi.Read();
                    if (string.IsNullOrWhiteSpace(drPi.GetValue(0).ToString()))
                    {
                        Log.save_Log.saveEndLog();
                        return true; // partita iva nulla

                    }
                    else
                    {
                        Log.save_Log.saveEndLog();
                        return false; // partita iva presente
                    }
                }
            }
            catch (Exception exc)
            {
                Log.save_Log.saveErrorLog(exc.ToString());
                // The message points to the customer record instead of the company settings,
                // because this overload reads customer data.
                throw new Exception("Controllare la partita iva e il codice fiscale inseriti nella scheda cliente");
            }
        }

        /// <summary>
        /// Recupero codice fiscale azienda
        /// </summary>
        /// <param name="sqlConnection"></param>
        /// <returns></returns>
        private string GetCodiceFiscale(string sqlConnection)
        {
            Log.save_Log.saveStartLog();
            try
            {
                using (OleDbConnection e = new OleDbConnection(sqlConnection))
                {
                    e.Open();
                    string query = utilityFatturaPa.sqlRecuperoCodiceFiscaleAzienda();
                    OleDbDataReader dr = new OleDbCommand(query, e).ExecuteReader();
                    dr.Read();
                    // Returns the first column of the first row as text; a NULL value becomes an
                    // empty string.
                    return dr[0].ToString();
                }
            }
            catch (Exception exc)
            {
                Log.save_Log.saveErrorLog(exc.ToString());
                throw new Exception("Controllare la partita iva e il codice fiscale inseriti in Impostazioni->Azienda");
            }
        }

        /// <summary>
        /// Recupero Codice fiscale cliente
        /// </summary>
        /// <param name="sqlConnection"></param>
        /// <param name="idfattura"></param>
        /// <returns></returns>
        private string GetCodiceFiscale(string sqlConnection, int idfattura)
        {
            Log.save_Log.saveStartLog();
            try
            {
                using (OleDbConnection e = new OleDbConnection(sqlConnection))
                {
                    e.Open();
                    string query = utilityFatturaPa.sqlRecuperoIdClienteFromIdFattura(idfattura);
                    OleDbDataReader dr = new OleDbCommand(query, e).ExecuteReader();
                    dr.Read();
                    // Same two-step lookup as the customer IvaIsEmpty: invoice id to customer id,
                    // then that customer's codice fiscale, with the reader variable reused for the
                    // second query.
                    query = utilityFatturaPa.sqlRecuperoCodiceFiscaleCliente(Convert.ToInt32(dr.GetValue(0).ToString()));
                    dr = new OleDbCommand(query, e).ExecuteReader();
                    dr.Read();
                    return dr.GetValue(0).ToString();
                }
            }
            catch (Exception exc)
            {
                Log.save_Log.saveErrorLog(exc.ToString());
                throw new Exception("Controllare la partita iva e il codice fiscale inseriti nella scheda cliente");
            }
        }
    }
}
