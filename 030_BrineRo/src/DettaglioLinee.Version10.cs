using Log;
using System;
using System.Xml.Serialization;

namespace BrineRo
{
    public class DettaglioLinee
    {
        /// <summary>
        /// XmlSerializer skips private backing fields, so the line appears in the XML only through
        /// the public properties.
        /// </summary>
        [XmlElement]
        string numeroLinea_;
        const int numeroLineaLimit = 4;
        [XmlElement]
        string descrizione_;
        /// <summary>
        /// Public, so code outside the class can read the same limit.
        /// </summary>
        public const int descrizioneLimit = 100;
        [XmlElement]
        string prezzoUnitario_;
        /// <summary>
        /// The amount bounds count the characters of the incoming text: "0.00" (4) is the shortest
        /// accepted, and prices may be up to 21 characters long.
        /// </summary>
        const int prezzoUnitarioLimitMin = 4;
        const int prezzoUnitarioLimitMax = 21;
        [XmlElement]
        string prezzoTotale_;
        const int PrezzoTotaleLimitMin = 4;
        const int PrezzoTotaleLimitMax = 21;
        [XmlElement]
        string aliquotaIVA_;
        /// <summary>
        /// The rate accepts 4 to 6 characters, for example "22.00" or "100.00", so an integer form
        /// such as "22" is rejected before parsing.
        /// </summary>
        const int aliquotaIvaLimitMin = 4;
        const int aliquotaIvaLimitMax = 6;

        /// <summary>
        /// Optional line fields with no checks; a reference-type section left null, such as
        /// CodiceArticolo, is left out of the XML.
        /// </summary>
        public string TipoCessionePrestazione;
        public CodiceArticolo CodiceArticolo;
        public string Quantita;
        public string UnitaMisura;
        public string DataInizioPeriodo;
        public string DataFinePeriodo;
        public ScontoMaggiorazione ScontoMaggiorazione;
        public string Ritenuta;
        public string Natura;
        public string RiferimentoAmministrazione;
        public AltriDatiGestionali AltriDatiGestionali;

        public string NumeroLinea
        {
            get
            {
                return numeroLinea_;
            }

            set
            {
                save_Log.saveStartLog();
                // Upper-casing happens before the try, so a null number throws a
                // NullReferenceException without the setter's message; the constructor's catch
                // then rethrows that exception's own message.
                string num = value.ToString().ToUpper();

                try
                {
                    save_Log.saveEndLog();
                    // saveEndLog is written before TrimString runs, so a failure here logs an
                    // error after the end entry.
                    numeroLinea_ = utilityFatturaPa.TrimString(num, numeroLineaLimit);
                }
                catch (Exception ex)
                {
                    save_Log.saveErrorLog(ex.ToString());
                    throw new Exception("Errore in creazione numero linea \n\rConattare l\'assistenza");
                }
            }
        }

        public string Descrizione
        {
            get
            {
                return descrizione_;
            }

            set
            {
                save_Log.saveStartLog();
                // Same order as NumeroLinea: null fails before the try, and any other input is
                // upper-cased and limited to 100 through TrimString.
                string desc = value.ToString().ToUpper();

                try
                {
                    save_Log.saveEndLog();
                    descrizione_ = utilityFatturaPa.TrimString(desc, descrizioneLimit);
                }
                catch (Exception ex)
                {
                    save_Log.saveErrorLog(ex.ToString());
                    throw new Exception("Errore nella creazione della descrizione \n\rConattare l\'assistenza");
                }
            }
        }

        public string PrezzoUnitario
        {
            get
            {
                return prezzoUnitario_;
            }

            set
            {
                save_Log.saveStartLog();
                try
                {
                    // A value shorter than 4 or longer than 21 characters, a null, or text that
                    // does not parse as a number in the current culture all end in the same
                    // unit-price message.
                    if (value.ToString().Length >= prezzoUnitarioLimitMin && value.ToString().Length <= prezzoUnitarioLimitMax)
                    {
                        save_Log.saveEndLog();
                        prezzoUnitario_ = utilityFatturaPa.convertNun(System.Convert.ToDouble(value.ToString()));
                    }
                    else
                    {
                        save_Log.saveEndLog();
                        throw new Exception("Errore nel prezzo unitario \n\rContattare l\'assistenza");
                    }
                }
                catch (Exception ex)
                {
                    save_Log.saveErrorLog(ex.ToString());
                    throw new Exception("Errore nel prezzo unitario \n\rContattare l\'assistenza");
                }
            }
        }

        public string PrezzoTotale
        {
            get
            {
                return prezzoTotale_;
            }

            set
            {
                save_Log.saveStartLog();
                try
                {
                    if (value.ToString().Length >= PrezzoTotaleLimitMin && value.ToString().Length <= PrezzoTotaleLimitMax)
                    {
                        save_Log.saveEndLog();
                        prezzoTotale_ = utilityFatturaPa.convertNun(System.Convert.ToDouble(value.ToString()));
                    }
                    else
                    {
                        save_Log.saveEndLog();
                        throw new Exception("Errore nel prezzo totale di riga \n\rContattare l\'assistenza");
                    }
                }
                catch (Exception ex)
                {
                    save_Log.saveErrorLog(ex.ToString());
                    throw new Exception("Errore nel prezzo totale di riga \n\rContattare l\'assistenza");
                }

            }
        }

        public string AliquotaIVA
        {
            get
            {
                return aliquotaIVA_;
            }

            set
            {
                save_Log.saveStartLog();
                try
                {
                    if (value.ToString().Length >= aliquotaIvaLimitMin && value.ToString().Length <= aliquotaIvaLimitMax)
                    {
                        save_Log.saveEndLog();
                        aliquotaIVA_ = utilityFatturaPa.convertNun(System.Convert.ToDouble(value.ToString()));
                    }
                    else
                    {
                        save_Log.saveEndLog();
                        throw new Exception("Errore nell\'aliquota iva di riga \n\rContattare l\'assistenza");
                    }
                }
                catch (Exception ex)
                {
                    save_Log.saveErrorLog(ex.ToString());
                    throw new Exception("Errore nell\'aliquota iva di riga \n\rContattare l\'assistenza");
                }
            }
        }

        public DettaglioLinee()
        {
        }

        public DettaglioLinee(string numeroLineaTmp, string descrizioneTmp, string prezzoUnitarioTmp, string prezzoTotaleTmp, string ivaTmp)
        {
            save_Log.saveStartLog();
            try
            {
                // The assignment order decides which message appears when several values are bad:
                // NumeroLinea is checked first and AliquotaIVA last.
                NumeroLinea = numeroLineaTmp;
                Descrizione = descrizioneTmp;
                PrezzoUnitario = prezzoUnitarioTmp;
                PrezzoTotale = prezzoTotaleTmp;
                AliquotaIVA = ivaTmp;
                save_Log.saveEndLog();
            }
            catch (Exception ex)
            {
                save_Log.saveErrorLog(ex.ToString());
                // Only the message passes this point; the full exception was logged just above.
                throw new Exception(ex.Message);
            }
        }
    }
}
