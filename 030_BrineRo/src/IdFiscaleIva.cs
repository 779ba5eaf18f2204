/*
 * Holds the two parts of a VAT number, country code and identifier, either set directly or loaded
 * through OLE DB for the company (id 0) or for a given client. The constructors call
 * getPivaCompleta, which reads the first column of the first row. If its two-letter prefix is a
 * known country code, it splits the prefix off; otherwise it asks utilityFatturaPa for the
 * country. Both parts then pass through the property setters, which upper-case and check them.
 * Every failure is logged and rethrown as an Exception carrying only an Italian message.
 */
using System;
using System.Linq;
using System.Xml.Serialization;
using System.Data.OleDb;

namespace BrineRo
{
    public class IdFiscaleIVA
    {
        /// <summary>
        /// Upper bound passed to utilityFatturaPa.TrimString for IdCodice.
        /// </summary>
        private const int idCodiceLimitMax = 28;
        [XmlElement()]
        private string IdPaese_;
        public string IdPaese
        {
            get
            {
                return IdPaese_;
            }
            set
            {
                // Upper-cases before the lookup, so "it" is stored as "IT". A code not in
                // Codifiche.CodiciPaesi keeps the previous value and throws, and a null value
                // throws before the check.
                string paeseid = value.ToString().ToUpper();
                if (Codifiche.CodiciPaesi.Contains(paeseid))
                {
                    IdPaese_ = paeseid;
                    return;
                }
                else
                    throw new Exception("Errore nel codice paese inserito "+"\n\r" + "Verificare in 'Anagrafiche->Profili->Provincie' che la provincia sia associata allo stato correttamente");
            }
        }

        [XmlElement()]
        private string IdCodice_;
        public string IdCodice
        {
            get
            {
                return IdCodice_;
            }
            set
            {
                Log.save_Log.saveStartLog();
                // This runs outside the try, so a null value throws a NullReferenceException
                // instead of the message below.
                string IdCodiceUp = value.ToString().ToUpper();
                try
                {
                    Log.save_Log.saveEndLog();

                    IdCodice_ = utilityFatturaPa.TrimString(IdCodiceUp, idCodiceLimitMax);

                }
                catch (Exception e)
                {
                    Log.save_Log.saveErrorLog(e.ToString());
                    throw new Exception("Verificare la partita iva");
                }
            }
        }

        public IdFiscaleIVA()
        { }

        public IdFiscaleIVA (string sqlConnection)
        {
            Log.save_Log.saveStartLog();
            try
            {
                // Passing 0 selects the company's own VAT number in getPivaCompleta.
                string[] pivaCompleta = getPivaCompleta(sqlConnection, 0);
                IdPaese = pivaCompleta[0];
                IdCodice = pivaCompleta[1];
            }
            catch (Exception e)
            {
                Log.save_Log.saveErrorLog(e.ToString());
                // Only the message is passed on; the full exception text stays in the log.
                throw new Exception(e.Message);
            }
        }

        public IdFiscaleIVA(string sqlConnection,int idCliente)
        {
            Log.save_Log.saveStartLog();
            try
            {
                string[] pivaCompleta = getPivaCompleta(sqlConnection,idCliente);
                IdPaese = pivaCompleta[0];
                IdCodice = pivaCompleta[1];
            }
            catch (Exception e)
            {
                Log.save_Log.saveErrorLog(e.ToString());
                throw new Exception(e.Message);
            }
        }

        private static string[] getPivaCompleta(string sqlConnection,int idcliente)
        {
            Log.save_Log.saveStartLog();
            try
            {
                string[] pIvaCompleta = new string[2];

                using (OleDbConnection DbConnection = new OleDbConnection(sqlConnection))
                {

                    DbConnection.Open();
                    string SqlText;

                    if (idcliente == 0)
                        SqlText = utilityFatturaPa.sqlRecuperoPArtitaIva();
                    else
                        SqlText = utilityFatturaPa.sqlRecuperoPArtitaIvaCliente(idcliente);

                    OleDbDataReader cmd = new OleDbCommand(SqlText, DbConnection).ExecuteReader();
                    // With no row returned, reading cmd[0] throws, and that surfaces as the error
                    // message below.
                    cmd.Read();

                    string pIvaTotale = cmd[0].ToString();
                    // Example: "IT01234567890" gives prefix "IT" and, when IT is a known country,
                    // code "01234567890". A value shorter than two characters throws here and ends
                    // in the catch.
                    string pIvaCodicePaese = pIvaTotale.Substring(0, 2);
                    string pIvaCodice;

                    if (Codifiche.CodiciPaesi.Contains(pIvaCodicePaese))
                    {
                        pIvaCodice = pIvaTotale.Substring(2, pIvaTotale.Length - pIvaCodicePaese.Length);
                    }
                    else
                    {
                        // Without a recognised prefix, the whole string becomes the code and the
                        // country is fetched through getCodicePaeseIsoFromIdCliente for the same
                        // id.
                        pIvaCodicePaese = utilityFatturaPa.getCodicePaeseIsoFromIdCliente(sqlConnection,idcliente);
                        pIvaCodice = pIvaTotale;
                    }

                    pIvaCompleta[0] = pIvaCodicePaese;
                    pIvaCompleta[1] = pIvaCodice;

                }

                Log.save_Log.saveEndLog();
                return pIvaCompleta;
            }
            catch (Exception e)
            {
                Log.save_Log.saveErrorLog(e.ToString());
                if (idcliente == 0)
                {
                    throw new Exception("Errore nella partita iva delle impostazioni azienda");
                }
                else
                {
                    throw new Exception("Errore nella partita iva del cliente");
                }
            }
        }


    }
}
