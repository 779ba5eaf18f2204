/*
 * Holds the general document data of an invoice and checks each value as it is set. The
 * constructor reads the document type, currency and date for one invoice id in a single query and
 * passes them through the checking properties. It then takes the number from
 * DatiTrasmissione.getProgressivoInvio, so the invoice number is the same code as the transmission
 * progressive. Every setter logs the underlying error and throws a new exception carrying only a
 * message for the user. The constructor rethrows that same text.
 */
using Log;
using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.Xml.Serialization;

namespace BrineRo
{
    public class DatiGeneraliDocumento
    {
        /// <summary>
        /// XmlSerializer writes only public members, so this private backing field is never
        /// emitted; the value appears in the XML through the public TipoDocumento property.
        /// </summary>
        [XmlElement]
        string TipoDocumento_;

        [XmlElement]
        string divisa_;

        /// <summary>
        /// Formato ISO 8601:2004 AAAA-MM-GG incluso il trattino
        /// </summary>
        [XmlElement]
        string data_;

        [XmlElement]
        string numero_;
        /// <summary>
        /// Limit passed to TrimString when Numero is set.
        /// </summary>
        const int numeroLimit = 20;

        /// <summary>
        /// Reference sections left null, like this one and DatiBollo, are left out of the XML by
        /// XmlSerializer; the constructor never fills them.
        /// </summary>
        public DatiRitenuta DatiRitenuta;

        public DatiBollo DatiBollo;

        /// <summary>
        /// With XmlElement on a list, each item is written as a repeated DatiCassaPrevidenziale
        /// element with no wrapping element; a null list writes nothing.
        /// </summary>
        [XmlElement]
        public List<DatiCassaPrevidenziale> DatiCassaPrevidenziale;

        [XmlElement]
        public List<ScontoMaggiorazione> ScontoMaggiorazione;

        /// <summary>
        /// Neither constructor sets these strings, so they stay out of the XML unless a caller
        /// assigns them.
        /// </summary>
        public string ImportoTotaleDocumento;
        public string Arrotondamento;
        public string Causale;
        public string Art73;

        public string TipoDocumento
        {
            get
            {
                return TipoDocumento_;
            }

            set
            {
                try
                {
                    // The code is upper-cased before the lookup, so lower-case codes from the
                    // database are accepted and stored upper-case. A null value throws inside the
                    // try and ends in the same message as an unknown code.
                    string tipoDoc = value.ToString().ToUpper();
                    if (Codifiche.TipoDocumentoList.Contains( tipoDoc))
                    {
                        TipoDocumento_ = tipoDoc;
                    }
                    else
                    {
                        throw new Exception("Il codice del tipo documento inserito non è corretto \r\n verificare in \'Anagrafica->Dcoumenti->Causali documenti\' che le causali delle fatture abbiano il codice corretto");
                    }
                }
                catch (Exception ex)
                {
                    Log.save_Log.saveErrorLog(ex.ToString());
                    throw new Exception("Il codice del tipo documento inserito non è corretto \r\n verificare in \'Anagrafica->Dcoumenti->Causali documenti\' che le causali delle fatture abbiano il codice corretto");
                }
            }
        }

        public string Divisa
        {
            get
            {
                return divisa_;
            }

            set
            {
                try
                {
                    string codDivisa = value.ToString().ToUpper();
                    if (Codifiche.CodiciDivisa.Contains(codDivisa))
                    {
                        divisa_ = codDivisa;
                    }
                    else
                    {
                        throw new Exception("Il codice inserito non appartiene ai codici possibili di valuta \n\rVerificare in \'impostaizoni->Azienda->Valute\' il codice ISO inserito");
                    }
                }
                catch (Exception ex)
                {
                    Log.save_Log.saveErrorLog(ex.ToString());
                    throw new Exception("Il codice inserito non appartiene ai codici possibili di valuta \n\rVerificare in \'impostaizoni->Azienda->Valute\' il codice ISO inserito");
                }
            }
        }

        /// <summary>
        /// Formato ISO 8601:2004 AAAA-MM-GG incluso il trattino
        /// </summary>
        public string Data
        {
            get
            {
                return data_;
            }

            set
            {
                save_Log.saveStartLog();
                // This runs outside the try, so a null value sends a NullReferenceException
                // straight to the caller instead of the "Data non valida" message.
                string data = value.ToString().ToUpper();
                try
                {
                    // This only checks that convertDate gives a non-empty result; the stored value
                    // is the upper-cased input, not the converted string. The constructor passes a
                    // date that is already converted, so the converted form must itself convert to
                    // a non-empty result.
                    if (!string.IsNullOrEmpty(utilityFatturaPa.convertDate(data)))
                    {
                        save_Log.saveEndLog();
                        data_ = data;
                    }
                    else
                    {
                        save_Log.saveEndLog();
                        throw new Exception("String data non convertibile: " + data);
                    }
                }
                catch (Exception ex)
                {
                    save_Log.saveErrorLog(ex.ToString());
                    throw new Exception("Data non valida");
                }
            }
        }

        /// <summary>
        /// Numero della fattura
        /// </summary>
        public string Numero
        {
            get
            {
                return numero_;
            }

            set
            {
                save_Log.saveStartLog();
                string num = value.ToString().ToUpper();

                try
                {
                    save_Log.saveEndLog();
                    // Stores the result of TrimString with a limit of 20; the number gets no other
                    // check.
                    numero_ = utilityFatturaPa.TrimString(num, numeroLimit);
                }
                catch (Exception ex)
                {
                    save_Log.saveErrorLog(ex.ToString());
                    throw new Exception("Errore nella creazionde del codice progressivo di invio");
                }
            }
        }

        public DatiGeneraliDocumento()
        {
        }

        public DatiGeneraliDocumento(string sqlConnection, int idFattura)
        {
            save_Log.saveStartLog();

            try
            {
                using (var cnt = new OleDbConnection(sqlConnection))
                {
                    cnt.Open();
                    var sqlSelect = utilityFatturaPa.sqlRcuperoDatiGeneraliFattura(idFattura);
                    // Only the first row is used; if the query returns no row, reading a column
                    // throws and control ends in the catch below. The column names, including
                    // TipoDocuemnto, must match the ones sqlRcuperoDatiGeneraliFattura returns.
                    var dr = new OleDbCommand(sqlSelect, cnt).ExecuteReader();

                    dr.Read();

                    this.TipoDocumento = (dr["TipoDocuemnto"]).ToString();

                    this.Divisa = (dr["Divisa"]).ToString();

                    this.Data = utilityFatturaPa.convertDate(dr["Data"].ToString());

                    // This opens a second connection while this one is still open.
                    this.Numero = DatiTrasmissione.getProgressivoInvio(sqlConnection, idFattura);
                }

                save_Log.saveEndLog();
            }
            catch (Exception ex)
            {
                // Only the message is rethrown, so the setters' texts reach the caller; the stack
                // trace survives only in the log.
                save_Log.saveEndLog(ex.ToString());
                throw new Exception(ex.Message);
            }
        }
    }
}
