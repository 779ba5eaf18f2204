/*
 * Identifies the invoice transmitter by country code and code, filled from the company fiscal code
 * read through OLE DB. The constructor reads the first column of the first row and rejects an
 * empty value. It splits off a known two-letter country prefix only when the value is shorter than
 * 16 characters; otherwise it keeps the whole value and gets the country for id 0 from
 * utilityFatturaPa. Both parts go through the upper-casing, checking setters, and any failure is
 * logged and rethrown with just its message.
 */
using System;
using System.Linq;
using System.Xml.Serialization;
using System.Data.OleDb;
using Log;

namespace BrineRo
{
    public class IdTrasmittente
    {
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
                string paeseid = value.ToString().ToUpper();
                // Upper-cased before the lookup; an unknown code throws and keeps the previous
                // value.
                if (Codifiche.CodiciPaesi.Contains(paeseid))
                {
                    IdPaese_ = paeseid;
                    return;
                }
                else
                    throw new Exception("Il codice paese inserito non appartiene ai codici possibili"+"\n\r" + "Contattare l'assistenza");
            }
        }
        private const int IdCodiceLimit = 28;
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
                save_Log.saveStartLog();

                string uppIdcodice = value.ToString().ToUpper();
                try
                {
                    // Any exception from TrimString is logged and replaced by a generic message.
                    IdCodice_ = utilityFatturaPa.TrimString(uppIdcodice, IdCodiceLimit);
                    save_Log.saveEndLog();
                }
                catch (Exception e)
                {
                    save_Log.saveErrorLog(e.ToString());

                    throw new Exception("l'id del codice non è corretto"+"\n\r" + "Contattare l'assistenza");
                }
            }

        }

        public IdTrasmittente()
        { }
        public IdTrasmittente(string SqlConnection)
        {
            save_Log.saveStartLog();

            try
            {
                using (OleDbConnection DbConnection = new OleDbConnection(SqlConnection))
                {

                    DbConnection.Open();

                    string SqlText = utilityFatturaPa.sqlRecuperoCodiceFiscaleAzienda();
                    OleDbDataReader cmd = new OleDbCommand(SqlText, DbConnection).ExecuteReader();
                    cmd.Read();
                    string codiceFiscaleAzienda = cmd[0].ToString();

                    if (String.IsNullOrEmpty(codiceFiscaleAzienda))
                    {
                        throw new Exception("Partita iva aziendale non valida, verificare le impostazioni azienda del gestionale");
                    }

                    string paeseCodice = codiceFiscaleAzienda.Substring(0, 2);
                    string Codice;
                    // Example: "IT01234567890" (13 characters, known prefix) gives IdPaese "IT"
                    // and IdCodice "01234567890". A 16-character value is kept whole even if it
                    // starts with a country code.
                    if (codiceFiscaleAzienda.Length < 16 && Codifiche.CodiciPaesi.Contains(paeseCodice))
                    {
                        Codice = codiceFiscaleAzienda.Substring(2, codiceFiscaleAzienda.Length - paeseCodice.Length);
                    }
                    else
                    {
                        // Uses id 0, the same value IdFiscaleIVA uses for the company's own
                        // record.
                        paeseCodice = utilityFatturaPa.getCodicePaeseIsoFromIdCliente(SqlConnection, 0);
                        Codice = codiceFiscaleAzienda;
                    }
                    IdPaese = paeseCodice;
                    IdCodice = Codice;

                }
            }
            catch (Exception e)
            {
                save_Log.saveErrorLog(e.ToString());

                // The empty-value exception above also lands here, so its message is what callers
                // see.
                throw new Exception(e.Message);
            }
        }
    }
}
