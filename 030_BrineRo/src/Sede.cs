/*
 * Builds an address (street, postal code, municipality, ISO country code) either for the company
 * itself or for the customer of a given invoice. getSedeCompleta opens an OleDb connection and
 * runs one of two queries: a settings-based query when the customer id is 0, or a customer-table
 * query otherwise. It returns the first row as a four-element array. The constructors assign that
 * array to the properties in index order. Each setter uppercases its value and then either clamps
 * its length or checks it against the known country codes. Failures are logged and rethrown with
 * an Italian message telling the user which data to correct.
 */
using System;
using System.Data.OleDb;
using System.Linq;
using System.Xml.Serialization;
using System.Windows.Forms;

namespace BrineRo
{
    public class Sede
    {
        /// <summary>
        /// Maximum lengths passed to TrimString; a longer value is cut, e.g. a 70-character street
        /// keeps only its first 60 characters.
        /// </summary>
        private const int IndirizzoLimit = 60;
        private const int capLimit = 5;
        private const int ComuneLimit = 60;

        [XmlElement]
        private string Indirizzo_;
        [XmlElement]
        private string CAP_;
        [XmlElement]
        private string Comune_;
        [XmlElement]
        private string Nazione_;
        public string NumeroCivico;
        public string Provincia_;
        private string sqlConnection;
        private int idcliente;

        public string Indirizzo
        {
            get
            {
                return Indirizzo_;
            }
            set
            {
                Log.save_Log.saveStartLog();
                // The value is uppercased before the try, so a null value fails here with a
                // NullReferenceException that this setter neither logs nor rewords.
                string indirizzo = value.ToString().ToUpper();
                try
                {
                    Log.save_Log.saveEndLog();
                    // TrimString throws on an empty string; the catch below turns that into a
                    // message pointing the user to the customer address.
                    Indirizzo_ = utilityFatturaPa.TrimString(indirizzo, IndirizzoLimit);
                }
                catch (Exception e)
                {
                    Log.save_Log.saveErrorLog(e.ToString());
                    throw new Exception("Errore nel recupero dell'indirizzo \n\rVerificare l'indirizzo del cliente");
                }
            }
        }


        public string CAP
        {
            get
            {
                return CAP_;
            }
            set
            {
                Log.save_Log.saveStartLog();
                string CAP = value.ToString().ToUpper();
                try
                {
                    Log.save_Log.saveEndLog();
                    // Example: "123456" is stored as "12345"; an empty string is rejected the same
                    // way as in Indirizzo.
                    CAP_ = utilityFatturaPa.TrimString(CAP, capLimit);
                }
                catch (Exception e)
                {
                    Log.save_Log.saveErrorLog(e.ToString());
                    throw new Exception("Errore nel recupero del CAP \n\rVerificare l'indirizzo del cliente");
                }


            }
        }

        public string Comune
        {
            get
            {
                return Comune_;
            }
            set
            {
                Log.save_Log.saveStartLog();
                string comune = value.ToString().ToUpper();
                try
                {
                    Log.save_Log.saveEndLog();
                    Comune_ = utilityFatturaPa.TrimString(comune, ComuneLimit);
                }
                catch (Exception e )
                {
                    Log.save_Log.saveErrorLog(e.ToString());
                    throw new Exception("Errore nel recupero del comune \n\rVerificare l'indirizzo del cliente");
                }
            }
        }
        public string Nazione
        {
            get
            {
                return Nazione_;
            }
            set
            {
                string nazione = value.ToString().ToUpper();
                // The lookup runs on the uppercased text, so the letter case stored in the
                // database does not matter; a code not in Codifiche.CodiciPaesi leaves the field
                // unchanged and throws.
                if(Codifiche.CodiciPaesi.Contains(nazione))
                {
                    Nazione_ = nazione;
                }
                else
                {
                    throw new Exception("Il codice paese inserito non corretto " + "\n\r" + "Verificare in 'Anagrafiche->Profili->Provincie' che la provincia sia associata allo stato correttamente");
                }
            }
        }

        /// <summary>
        /// Leaves every field null; no query is run.
        /// </summary>
        public Sede() { }
        /// <summary>
        /// Reads the company's own address by passing customer id 0 to getSedeCompleta. The catch
        /// keeps only the message, so the user sees the text from the failing setter or query.
        /// </summary>
        public Sede(string sqlConnection)
        {

            Log.save_Log.saveStartLog();

            try
            {
                string[] SedeCompleta = getSedeCompleta(sqlConnection,0);

                Indirizzo = SedeCompleta[0];
                CAP = SedeCompleta[1];
                Comune = SedeCompleta[2];
                Nazione = SedeCompleta[3]; 

                Log.save_Log.saveEndLog();

            }
            catch (Exception e)
            {
                Log.save_Log.saveErrorLog(e.ToString());
                throw new Exception(e.Message);
            }

        }

        public Sede(string sqlConnection, int idfattura)
        {
            Log.save_Log.saveStartLog();
            
            // Runs outside the try, so a failed invoice lookup reaches the caller directly with
            // its own exception. If this returns 0, getSedeCompleta reads the company settings
            // instead of a customer.
            idcliente = utilityFatturaPa.getIdClienteFromIdFattura(sqlConnection, idfattura);

            try
            {
                string[] SedeCompleta = getSedeCompleta(sqlConnection,idcliente);

                Indirizzo = SedeCompleta[0];
                CAP = SedeCompleta[1];
                Comune = SedeCompleta[2];
                Nazione = SedeCompleta[3];
                Log.save_Log.saveEndLog();

            }
            catch (Exception e)
            {
                Log.save_Log.saveErrorLog(e.ToString());
                throw new Exception(e.Message);
            }
        }


        /// <summary>
        /// Array layout is fixed: 0 street, 1 postal code, 2 municipality, 3 ISO country code,
        /// matching the column aliases of both sqlInfoSedeCliente overloads.
        /// </summary>
        private static string[] getSedeCompleta(string sqlConnection,int idCliente)
        {
            Log.save_Log.saveStartLog();
            try
            {

                string[] info = new string[4];
                using (OleDbConnection conn = new OleDbConnection(sqlConnection))
                {
                    conn.Open();
                    string sql = "";
                    if (idCliente == 0)
                    {
                        sql = utilityFatturaPa.sqlInfoSedeCliente();
                    }
                    else
                    {
                        sql = utilityFatturaPa.sqlInfoSedeCliente(idCliente);
                    }

                    OleDbDataReader dr = new OleDbCommand(sql, conn).ExecuteReader();
                    // Only the first row is used; with no row the indexer below throws and the
                    // catch picks its message from idCliente. Null columns become empty strings
                    // through ToString.
                    dr.Read();
                    info[0] = dr["Indirizzo"].ToString();
                    info[1] = dr["CAP"].ToString();
                    info[2] = dr["Comune"].ToString();
                    info[3] = dr["Nazione"].ToString();
                }

                Log.save_Log.saveEndLog();
                return info;
            }
            catch (Exception e)
            {
                Log.save_Log.saveErrorLog(e.ToString());
                if (idCliente == 0)
                {
                    throw new Exception("Errore recupero sede,verificare i dati inseriti in 'Impostazioni->Azienda'");
                }
                else
                {
                    throw new Exception("Errore recupero sede,verificare i dati inseriti nell'anagrafica del cliente");
                }

            }
        }
    }
}
