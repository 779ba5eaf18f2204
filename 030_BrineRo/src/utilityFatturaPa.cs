/*
 * Static helpers for building electronic-invoice data. They cover length clamping of strings, date
 * and number formatting for the output, SQL text builders over the invoice, customer and
 * company-settings tables, and small readers. Each reader opens its own OleDb connection, runs a
 * single query and reads only the first row. Most methods log start and end through Log.save_Log.
 * On error they log and then, depending on the method, rethrow, wrap the error in a new message,
 * or return a default value. Ids are concatenated into the SQL text before string.Format, which
 * has no placeholders to fill, so the text passes through unchanged.
 */
using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.Linq;
using System.Windows.Forms;
using Log;
using System.Security.Cryptography;


namespace BrineRo
{
    public class utilityFatturaPa
    {

        /// <summary>
        /// Keeps at most limitMax characters and demands at least one. Examples with limitMax 5:
        /// "ABCDEFG" gives "ABCDE", "ABC" gives "ABC", "" throws. A null str throws on str.Length,
        /// is logged and rethrown.
        /// </summary>
        public static string TrimString(string str, int limitMax)
        {
            Log.save_Log.saveStartLog();

            string toReturn = "";
            int limitMin = 1;

            try
            {

                if (str.Length >= limitMin)
                {
                    if (str.Length > limitMax)
                    {
                        toReturn = str.Substring(0, limitMax);
                        Log.save_Log.saveEndLog();
                        return toReturn;
                    }
                    else
                    {
                        toReturn = str;
                        Log.save_Log.saveEndLog();
                        return toReturn;
                    }
                }
                else
                {
                    Log.save_Log.saveEndLog();
                    // This exception is caught by the catch below, which logs it and rethrows it
                    // unchanged.
                    throw new Exception("Stringa troppo corta: " + str + "\n\r" + "Contattare l'assistenza");
                }
            }

            catch (Exception e)
            {
                Log.save_Log.saveErrorLog(e.ToString());
                throw;
            }
        }



        /// <summary>
        /// Same as the two-argument overload, but the minimum is chosen by the caller: with
        /// limitMin 3, "AB" throws; with limitMin 0, an empty string is returned as is.
        /// </summary>
        public static string TrimString(string str, int limitMin, int limitMax)
        {
            Log.save_Log.saveStartLog();
            string toReturn = "";

            try
            {

                if (str.Length >= limitMin)
                {
                    if (str.Length > limitMax)
                    {
                        toReturn = str.Substring(0, limitMax);
                        Log.save_Log.saveEndLog();
                        return toReturn;
                    }
                    else
                    {
                        toReturn = str;
                        Log.save_Log.saveEndLog();
                        return toReturn;
                    }
                }
                else
                {
                    Log.save_Log.saveEndLog();
                    throw new Exception("Stringa troppo corta: " + str + "\n\r" + "Contattare l'assistenza");
                }
            }

            catch (Exception e)
            {
                Log.save_Log.saveErrorLog(e.ToString());
                throw;
            }
        }

        public static string convertDate(string data)
        {
            Log.save_Log.saveStartLog();

            try
            {
                string sData;
                // Parses with Convert.ToDateTime, which uses the current culture, and always
                // writes year-month-day with dashes. A null input parses to DateTime.MinValue,
                // giving "0001-01-01"; unparseable text ends in the catch and yields "".
                sData = Convert.ToDateTime(data).ToString("yyyy-MM-dd");
                Log.save_Log.saveEndLog();

                return sData;
            }

            catch (Exception e)
            {
                Log.save_Log.saveErrorLog(e.ToString());
                return "";
            }

        }

        public static string convertNun(double number)
        {
            Log.save_Log.saveStartLog();

            try
            {
                Log.save_Log.saveEndLog();
                string result;
                // The pattern forces at least one integer digit and two decimals, and allows up to
                // eight decimals, with no digit grouping. The en-US culture, created without user
                // overrides, fixes the dot as separator. Examples: 1234.5 gives "1234.50",
                // 0.123456789 gives "0.12345679", -3 gives "-3.00".
                result = number.ToString("###########0.00######", new System.Globalization.CultureInfo("en-US", false));
                return result;
            }

            catch (Exception e)
            {
                Log.save_Log.saveErrorLog(e.ToString());
                return null;
            }

        }


        /// <summary>
        /// Returns the customer id of the invoice header IdTestata = idfattura. With no matching
        /// row, dr[0] throws; a null IdCliente becomes "" and Convert.ToInt32 throws. Either way
        /// the new exception's message is the full text of the original, stack trace included.
        /// </summary>
        public static int getIdClienteFromIdFattura(string sqlConnection, int idfattura)
        {
            Log.save_Log.saveStartLog();

            try
            {
                int idcliente;

                using (OleDbConnection conn = new OleDbConnection(sqlConnection))
                {
                    conn.Open();
                    string sql = utilityFatturaPa.sqlRecuperoIdClienteFromIdFattura(idfattura);
                    OleDbDataReader dr = new OleDbCommand(sql, conn).ExecuteReader();
                    dr.Read();
                    idcliente = Convert.ToInt32(dr[0].ToString());
                }


                Log.save_Log.saveEndLog();
                return idcliente;
            }
            catch (Exception e)
            {
                Log.save_Log.saveErrorLog(e.ToString());
                throw new Exception(e.ToString());
            }

        }

        public static string sqlRecuperoIdClienteFromIdFattura(int idfattura)
        {
            // Shared by getIdClienteFromIdFattura and getInfoCliente; the first column of the
            // first row is read by position.
            return string.Format("select IdCliente from tabTestateFatture where IdTestata = " + idfattura + "", new object[0]);
        }

        public static string sqlAnagraficaAzienda()
        {
            return string.Format("select Valore from tabImpostazioni where descrizione = 'RagioneSociale'", new object[0]);
        }


        public static string sqlAnagraficaCliente(int idcliente)
        {
            return string.Format("select RagioneSociale1 from tabclienti where IdCLiente = " + idcliente + "", new object[0]);

        }

        public static string sqlRecuperoRegimeFiscale()
        {
            return string.Format("select Valore from tabImpostazioni where descrizione = 'CodiceRegimeFiscale'", new object[0]);
        }


        public static string sqlRecuperoRigheFattura(int idfattura)
        {
            // The unit price is derived as Imponibile divided by Quantita, and a quantity of 0
            // gives 0 instead of a division error. Example: Imponibile 30 and Quantita 4 give
            // PrezzoUnitario 7.5 and PrezzoTotale 30. Rows come in IdDettaglio order.
            return string.Format("select barcode as Barcode, " +
                                "    Descrizione as Descrizione, " +
                                "    case " +
                                " when Quantita = 0 " +
                                "     then 0 " +
                                "     else Imponibile/Quantita end as PrezzoUnitario, " +
                                "     Imponibile as PrezzoTotale, " +
                                "    cast(aliquotaiva as decimal(8,2)) as AliquotaIVA, " +
                                "     cast(quantita as decimal(8,2)) as quantita, " +
                                "  UM as unitaMisura " +
                                "  from tabDettaglioFatture where IdTestata = " + idfattura + " order by IdDettaglio", new object[0]);
        }


        public static string sqlTotaliRiepilogo(int idfattura)
        {
            // The inner query sums, per VAT rate and rate type, the taxable amount of lines that
            // have a BarCode and whose CodiceIva matches tabAliquoteIva. The outer query computes
            // the tax on that already rounded sum. Example: lines totalling 123.456 at 22 give
            // TotaleImponibile 123.46 and TotaleIva round(27.1612, 2) = 27.16. The same rate with
            // two rate types yields two rows. The Scissione column carries the rate type that
            // GetStringEsigibilita maps.
            return string.Format("select aliquotaiva,TotaleImponibile,  " +
                                "round(TotaleImponibile * aliquotaiva / 100,2) as TotaleIva, " +
                                "scissione " +
                                "from " +
                                "(select cast(tabDettaglioFatture.aliquotaiva as decimal(8,2)) as aliquotaiva, " +
                                "round(sum(Imponibile),2) as TotaleImponibile, " +
                                 "tabAliquoteIva.IdTipoAliquota as Scissione " +
                                 "from tabDettaglioFatture " +
                                 "inner join tabAliquoteIva on tabAliquoteIva.Codice = tabDettaglioFatture.CodiceIva " +
                                 "where IdTestata = " + idfattura + " " +
                                 "and BarCode is not null " +
                                 "group by tabDettaglioFatture.AliquotaIva,tabAliquoteIva.IdTipoAliquota) as TMP", new object[0]);
        }




        public static string sqlInfoSedeCliente(int idCliente)
        {
            // The left outer join keeps the customer row even when its state description has no
            // match in tabstati; Nazione is then null and is read as an empty string. The
            // customer's Paese column is returned under the alias Comune.
            return string.Format("select Indirizzo as 'Indirizzo', CAP as 'CAP', Paese as 'Comune' , tabstati.codiceiso as 'Nazione'  from tabclienti " +
                " left outer join tabstati " +
                " on tabclienti.stato = tabstati.descrizione " +
                "where IdCLiente = " + idCliente + "", new object[0]);

        }

        public static string sqlInfoSedeCliente()
        {
            // Every value is a scalar subquery on the key/value settings table. Nazione follows
            // the chain: 'Provincia' setting, then the province's CodiceStato, then that state's
            // codiceIso.
            return string.Format("select (select valore from tabimpostazioni where descrizione = 'Indirizzo') as 'Indirizzo', " +

                "(select valore from tabimpostazioni where descrizione = 'CAP') as 'CAP', " +

                "(select valore from tabimpostazioni where descrizione = 'Citta') as 'Comune', " +

                    "(select tabStati.codiceIso from tabStati where Codice = (select CodiceStato " +
                     "from tabprovince where codice in " +
                    "( select valore from tabimpostazioni where descrizione like 'Provincia' ))) as 'Nazione' ", new object[0]);

        }

        public static string sqlRecuperoPArtitaIva()
        {
            // Returns the company VAT number from the settings table, under key 'PartitaIva'.
            return string.Format("SELECT Valore FROM [dbo].[tabImpostazioni]where descrizione = 'PartitaIva'", new object[0]);
        }

        public static string sqlRecuperoPArtitaIvaCliente(int idcliente)
        {
            return string.Format("select PartitaIva from tabclienti where IdCLiente = " + idcliente + "", new object[0]);
        }

        public static string sqlRcuperoDatiGeneraliFattura(int idFattura)
        {
            // TotaleIvatoScontato adds the split-payment amount to the rounded invoice total, and
            // a null SplitPayment counts as 0. Example: TotIvato 122.004 and SplitPayment null
            // give 122.00. Divisa maps the 'ValutaAziendale' setting to its ISO code through
            // tabvalute.
            return string.Format("select tabCausali.TipoDocumentoPA as TipoDocuemnto, " +

                                 "( select CodiceISO " +

                                " from tabvalute where Valuta in " +

                                "( select valore from tabimpostazioni where descrizione = 'ValutaAziendale' ) " +
                                ") as Divisa, " +

                                "DataDocumento as Data, " +

                                " round(TotIvato,2) + ISNULL(SplitPayment,0) AS TotaleIvatoScontato " +

                                 "from tabtestatefatture " +
                                 " inner join tabCausali on tabCausali.IdCausale = tabtestatefatture.IdCausale " +
                                 "where IdTestata = " + idFattura, new object[0]);
        }


        public static string sqlRecuperoCodiciUfficiFE(int idDestinatario)
        {
            return string.Format("select CodiceUnivocoUfficio from tabClienti where IdCLiente = " + idDestinatario + "", new object[0]);

        }



        public static string sqlRecuperoProgressivoInvio(int idFattura)
        {
            // Only the first column has a name; the year and document number columns carry no
            // alias, so they can only be read by position.
            return string.Format("select Bollettario ,YEAR(DataDocumento), NumeroDocumento from tabTestateFatture where IdTestata = " + idFattura + "", new object[0]);
        }

        public static string sqlRecuperoInfoCliente(int idcliente)
        {
            return string.Format("select PersonaFisica from tabclienti where IdCLiente = " + idcliente + "", new object[0]);
        }

        internal static string sqlRecuperoCodiceFiscaleAzienda()
        {
            return string.Format("select Valore from tabImpostazioni where descrizione = 'CodiceFiscale'", new object[0]);
        }

        internal static string sqlRecuperoCodiceFiscaleCliente(int idcliente)
        {
            return string.Format("select CodiceFiscale from tabClienti where IdCLiente = " + idcliente + "", new object[0]);
        }

        /// <summary>
        /// Returns the pair (customer id, PersonaFisica flag) for an invoice. Both queries run on
        /// the same open connection, one after the other, and only the first row of each is read.
        /// Any failure, including a missing row or an unconvertible value, surfaces only as the
        /// generic message thrown in the catch.
        /// </summary>
        internal static KeyValuePair<int,bool> getInfoCliente(string sqlConnection, int idfattura)
        {
            Log.save_Log.saveStartLog();

            try
            {
                KeyValuePair<int, bool> toReturn;

                using (OleDbConnection conn = new OleDbConnection(sqlConnection))
                {
                    conn.Open();
                    string sql = utilityFatturaPa.sqlRecuperoIdClienteFromIdFattura(idfattura);
                    OleDbDataReader dr = new OleDbCommand(sql, conn).ExecuteReader();
                    dr.Read();
                    int idcliente = Convert.ToInt32(dr[0].ToString());

                    sql = utilityFatturaPa.sqlRecuperoInfoCliente(idcliente);
                    dr = new OleDbCommand(sql, conn).ExecuteReader();
                    dr.Read();

                   // Convert.ToBoolean on text accepts only "True" or "False" (any case), which is
                   // what a bit column gives through ToString; other text throws FormatException.
                   bool persona_fisica = Convert.ToBoolean(dr[0].ToString());

                    toReturn = new KeyValuePair<int, bool>(idcliente, persona_fisica);
                    
                }

                Log.save_Log.saveEndLog();
                return toReturn;
            }
            catch (Exception e)
            {
                Log.save_Log.saveErrorLog(e.ToString());
                throw new Exception("Errore nel recupero delle informazioni del cliente");
            }

        }

        /// <summary>
        /// Returns the ISO code of the state linked to a province: the company's 'Provincia'
        /// setting when idcliente is 0, otherwise the customer's Provincia. The joins are inner, so
        /// a missing province or state gives no row. dr[0] then throws, and the catch raises a
        /// NotImplementedException whose message names the settings to fix. A null CodiceISO
        /// returns "".
        /// </summary>
        internal static string getCodicePaeseIsoFromIdCliente(string sqlconnection, int idcliente)
        {
            Log.save_Log.saveStartLog();

            string paese = "";
            try
            {

                using (OleDbConnection conn = new OleDbConnection(sqlconnection))
                {
                    conn.Open();
                    string sql = "";
                    if(idcliente == 0)
                    {
                        sql = "select dbo.tabStati.CodiceISO from tabImpostazioni "+ 
	                        "inner join dbo.tabProvince "+
			                "    on tabImpostazioni.Valore = dbo.tabProvince.Codice "+
	                        "inner join dbo.tabStati "+
			                "    on dbo.tabProvince.CodiceStato = dbo.tabStati.Codice "+
                             "where tabImpostazioni.descrizione = 'Provincia' ";
                    }
                    else
                    {
                        sql = "select dbo.tabStati.CodiceISO from tabClienti "+
	                        "inner join dbo.tabProvince "+
		                    "\ton tabClienti.Provincia = dbo.tabProvince.Codice "+
	                        "inner join dbo.tabStati "+
		                    "\ton dbo.tabProvince.CodiceStato = dbo.tabStati.Codice "+
                             "where IdCLiente =  " + idcliente + "";
                    }

                    
                    OleDbDataReader dr = new OleDbCommand(sql, conn).ExecuteReader();
                    dr.Read();
                    paese = dr[0].ToString();
                }

                return paese;
            }
            catch(Exception e)
            {
                Log.save_Log.saveErrorLog(e.ToString());

                if(idcliente == 0)
                {
                    throw new NotImplementedException("Errore nel recupero del paese, configurare correttamente il paese della provincia nell'impostazioni azienda del gestionale");

                }
                else
                {
                    throw new NotImplementedException("Errore nel recupero del paese, configurare correttamente il paese della provincia del cliente");
                }
            }

        }

        /// <summary>
        /// Returns the invoice header's RifNumeroDocumento as text, or "" when it is null. A
        /// missing header row throws from dr[0] and is reported with the reference-field message.
        /// </summary>
        internal static string GetIdDocumentoOrdineAcquisto(string sqlConnection, int idFattura)
        {
            Log.save_Log.saveStartLog();
            try
            {
                string ordineAcquisto = "";
                using (OleDbConnection conn = new OleDbConnection(sqlConnection))
                {
                    conn.Open();
                    string sql = string.Format("select tabtestatefatture.RifNumeroDocumento from tabtestatefatture where IdTestata = " + idFattura + "", new object[0]);
                    OleDbDataReader dr = new OleDbCommand(sql, conn).ExecuteReader();
                    dr.Read();
                    ordineAcquisto = dr[0].ToString();
                }

                Log.save_Log.saveEndLog();
                return ordineAcquisto;
            }
            catch (Exception e)
            {
                Log.save_Log.saveErrorLog(e.ToString());
                throw new Exception("Errore nel recupero dell'IdDocumento" + "\n\r" + " verificare il campo Rirefimento documento nella testata della fattura");
            }
        }

        /// <summary>
        /// Pulls a code out of the header's Note field. The note is split on ';' and the first
        /// piece containing "CIG=" in any case is taken. Every "CIG=" in that piece is removed and
        /// the result is trimmed. If no piece matches, "" is returned.
        /// </summary>
        internal static string GetCigOrdineAcquisto(string sqlConnection, int idFattura)
        {
            Log.save_Log.saveStartLog();
            try
            {
                string CIG = "";
                string TestoNote = "";
                using (OleDbConnection conn = new OleDbConnection(sqlConnection))
                {
                    conn.Open();
                    string sql = string.Format("select tabtestatefatture.Note from tabtestatefatture where IdTestata = " + idFattura + "", new object[0]);
                    OleDbDataReader dr = new OleDbCommand(sql, conn).ExecuteReader();
                    dr.Read();
                    TestoNote = dr[0].ToString();
                }

                string[] words = TestoNote.Split(';');

                foreach (string word in words)
                {
                    if (word.ToUpper().Contains("CIG="))
                    {
                        // The result is uppercase, and text before the marker stays in it.
                        // Example: "consegna; cig= ab12 ;x" gives "AB12", while "rif CIG=X" gives
                        // "RIF X".
                        CIG = word.ToUpper().Replace("CIG=", string.Empty).TrimStart().TrimEnd();
                        break;
                    }
                }
                Log.save_Log.saveEndLog();
                return CIG;
            }
            catch (Exception e)
            {
                Log.save_Log.saveErrorLog(e.ToString());
                throw new Exception("Errore nel recupero del CIG/n/r verificare il campo note nella testata della fattura");
            }
        }

        internal static string GetStringEsigibilita(string idtipoAliquota)
        {
            Log.save_Log.saveStartLog();
            string toReturn = "";
            try
            {
                // The comparison is exact and ordinal, so only the string "5" yields "S"; any
                // other value, null included, yields "I".
                if (idtipoAliquota == "5")//Split payment
                {
                    toReturn = "S";
                }
                else
                {
                    toReturn = "I";
                }
                Log.save_Log.saveEndLog();
                return toReturn;
            }
            catch (Exception e)
            {
                Log.save_Log.saveErrorLog(e.ToString());
                return toReturn;
            }
        }

        internal static string sqlRecuperoModalitàPagamento(int idfattura)
        {
            // Returns one row per record in tabScadenzePagamenti for the invoice, each row giving
            // the payment type id and the amount; an invoice with no records gives no rows.
            return string.Format("select tabScadenzePagamenti.idTipologiaPagamento, tabScadenzePagamenti.ImportoPagamento " +
                                  "from tabScadenzePagamenti where IdTestata = " + idfattura + "", new object[0]);
        }
    }

}
