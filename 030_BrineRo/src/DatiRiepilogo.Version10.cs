using Log;
using System;
using System.Xml.Serialization;
namespace BrineRo
{
    public class DatiRiepilogo
    {
        [XmlElement]
        string aliquotaIVA_;
        /// <summary>
        /// The bounds count the characters of the incoming text, not the numeric value: "22.00" (5
        /// characters) passes, while "22" (2 characters) fails even though it parses.
        /// </summary>
        const int aliquotaIvaLimitMin = 4;
        const int aliquotaIvaLimitMax = 6;
        [XmlElement]
        string imponibileImporto_;
        const int imponibileImportLimitMin = 4;
        const int imponibileImportoLimitMax = 15;
        /// <summary>
        /// Unlike the other two backing fields it has no XmlElement attribute; this changes
        /// nothing, since XmlSerializer skips private fields either way.
        /// </summary>
        string imposta_;
        const int impostaLimitMin = 4;
        const int impostaLimitMax = 15;

        public string Natura;
        public string SpeseAccessorie;
        public string Arrotondamento;
        public string EsigibilitaIVA;
        public string RiferimentoNormativo;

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
                    // value.ToString() on null throws a NullReferenceException inside the try,
                    // which lands in the catch and gives the same message as a length out of
                    // range.
                    if (value.ToString().Length >= aliquotaIvaLimitMin && value.ToString().Length <= aliquotaIvaLimitMax)
                    {
                        save_Log.saveEndLog();
                        // The conversion runs after saveEndLog, so a parse failure is logged as an
                        // error after the end entry has already been written.
                        aliquotaIVA_ = utilityFatturaPa.convertNun(System.Convert.ToDouble(value.ToString()));
                    }
                    else
                    {
                        save_Log.saveEndLog();
                        throw new Exception("Aliquota iva non corretta \n\rVerifivare l\'aliquota iva usata in \'Anagrafiche->documenti->Aliquote Iva\'");
                    }
                }
                catch (Exception ex)
                {
                    save_Log.saveErrorLog(ex.ToString());
                    throw new Exception("Aliquota iva non corretta \n\rVerifivare l\'aliquota iva usata in \'Anagrafiche->documenti->Aliquote Iva\'");
                }
            }
        }

        public string ImponibileImporto
        {
            get
            {
                return imponibileImporto_;
            }

            set
            {
                save_Log.saveStartLog();
                try
                {
                    // Accepts 4 to 15 characters, so "1000.00" (7) passes and "5.5" (3) is
                    // rejected before parsing.
                    if (value.ToString().Length >= imponibileImportLimitMin && value.ToString().Length <= imponibileImportoLimitMax)
                    {
                        save_Log.saveEndLog();
                        imponibileImporto_ = utilityFatturaPa.convertNun(System.Convert.ToDouble(value.ToString()));
                    }
                    else
                    {
                        save_Log.saveEndLog();
                        throw new Exception("Errore nei totali \n\rContattare l\'assistenza");
                    }
                }
                catch (Exception ex)
                {
                    save_Log.saveErrorLog(ex.ToString());
                    throw new Exception("Errore nei totali \n\rContattare l\'assistenza");
                }
            }
        }

        public string Imposta
        {
            get
            {
                return imposta_;
            }

            set
            {
                save_Log.saveStartLog();
                try
                {
                    if (value.ToString().Length >= impostaLimitMin && value.ToString().Length <= impostaLimitMax)
                    {
                        save_Log.saveEndLog();
                        imposta_ = utilityFatturaPa.convertNun(System.Convert.ToDouble(value.ToString()));
                    }
                    else
                    {
                        save_Log.saveEndLog();
                        throw new Exception("Errore nei totali imposta \n\rContattare l\'assistenza");
                    }
                }
                catch (Exception ex)
                {
                    save_Log.saveErrorLog(ex.ToString());
                    throw new Exception("Errore nei totali imposta \n\rContattare l\'assistenza");
                }
            }
        }

        public DatiRiepilogo()
        {
        }

        public DatiRiepilogo(string aliquotaTmp, string imponibileTmp, string impostaTmp)
        {
            save_Log.saveStartLog();
            try
            {
                // The order decides which message appears: the first invalid value stops
                // construction, and its setter's message is the one rethrown.
                AliquotaIVA = aliquotaTmp;
                ImponibileImporto = imponibileTmp;
                Imposta = impostaTmp;
                save_Log.saveEndLog();
            }
            catch (Exception ex)
            {
                save_Log.saveErrorLog(ex.ToString());
                throw new Exception(ex.Message);
            }
        }
    }
}
