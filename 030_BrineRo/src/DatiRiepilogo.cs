using System;
using System.Xml.Serialization;

namespace BrineRo
{
    public class DatiRiepilogo
    {
        [XmlElement]
        private string aliquotaIVA_;
        private const int aliquotaIvaLimitMin = 4;
        private const int aliquotaIvaLimitMax = 6;
        [XmlElement]
        private string imponibileImporto_;
        private const int imponibileImportLimitMin = 1;
        private const int imponibileImportoLimitMax = 15;
        [XmlElement]
        private string imposta_;
        private const int impostaLimitMin = 1;
        private const int impostaLimitMax = 15;
        [XmlElement]
        private string EsigibilitaIVA_;
        private const int EsigibilitaIVALimit = 1;

        public string AliquotaIVA
        {
            //obbligatorio Aliquota IVA se l'operazione è imponibile ovvero, se l'operazione non è imponibile, si deve esporre un valore fittizio pari a 0.00
            get { return aliquotaIVA_; }
            set
            {
                Log.save_Log.saveStartLog();
                try
                {
                    if (value.ToString().Length >= aliquotaIvaLimitMin && value.ToString().Length <= aliquotaIvaLimitMax)
                    {
                        Log.save_Log.saveEndLog();
                        aliquotaIVA_ = utilityFatturaPa.convertNun(Convert.ToDouble(value.ToString()));
                    }
                    else
                    {
                        Log.save_Log.saveEndLog();
                        throw new System.Exception("Aliquota iva non corretta \n\rVerifivare l'aliquota iva usata in 'Anagrafiche->documenti->Aliquote Iva'");
                    }
                }
                catch (System.Exception exc)
                {
                    Log.save_Log.saveErrorLog(exc.ToString());
                    throw new System.Exception("Aliquota iva non corretta \n\rVerifivare l'aliquota iva usata in 'Anagrafiche->documenti->Aliquote Iva'");
                }
            }
        }
        public string Natura;
        public string SpeseAccessorie;     // C
        public string Arrotondamento;      // O
        public string ImponibileImporto    // OBBLIGATORIO Imponibile totale per aliquota IVA
        {
            get { return imponibileImporto_; }
            set
            {
                Log.save_Log.saveStartLog();
                try
                {
                    if (value.ToString().Length >= imponibileImportLimitMin && value.ToString().Length <= imponibileImportoLimitMax)
                    {
                        Log.save_Log.saveEndLog();
                        imponibileImporto_ = utilityFatturaPa.convertNun(Convert.ToDouble(value.ToString()));
                    }
                    else
                    {
                        Log.save_Log.saveEndLog();
                        throw new Exception("Errore nei totali \n\rContattare l'assistenza");
                    }
                }
                catch (System.Exception exc)
                {
                    Log.save_Log.saveErrorLog(exc.ToString());
                    throw new Exception("Errore nei totali \n\rContattare l'assistenza");
                }
            }
        }

        public string Imposta // OBBLIGATORIO in caso di operazioni non imponibili l’indicazione dell’imposta che deve essere rappresentata con un valore pari a 0.00
        {
            get { return imposta_; }
            set
            {
                Log.save_Log.saveStartLog();
                try
                {
                    if (value.ToString().Length >= impostaLimitMin && value.ToString().Length <= impostaLimitMax)
                    {
                        Log.save_Log.saveEndLog();
                        imposta_ = utilityFatturaPa.convertNun(Convert.ToDouble(value.ToString()));
                    }
                    else
                    {
                        Log.save_Log.saveEndLog();
                        throw new Exception(string.Format("Errore nei totali imposta \n\rContattare l'assistenza\n\r imposta: {0}", value.ToString()));
                    }
                }
                catch (System.Exception exc)
                {
                    Log.save_Log.saveErrorLog(exc.ToString());
                    throw new Exception(string.Format("Errore nei totali imposta \n\rContattare l'assistenza\n\r Imposta: {0}", value.ToString()));
                }
            }
        }
        public string RiferimentoNormativo;
        public string EsigibilitaIVA
        {
            get { return EsigibilitaIVA_; }
            set
            {
                Log.save_Log.saveStartLog();
                try
                {
                    EsigibilitaIVA_ = utilityFatturaPa.GetStringEsigibilita(value.ToString());
                    Log.save_Log.saveEndLog();
                }
                catch (System.Exception exc)
                {
                    Log.save_Log.saveErrorLog(exc.ToString());
                    throw new Exception(string.Format("Errore nerecupero del codice eigibilità iva: {0}",  value.ToString()));
                }
            }

        }

        public DatiRiepilogo()
        {

        }


        /// <param name="aliquotaTmp"></param>
        /// <param name="imponibileTmp"></param>
        /// <param name="impostaTmp"></param>
        /// <param name="scissione"></param>
        public DatiRiepilogo(string aliquotaTmp, string imponibileTmp, string impostaTmp, string scissione)
        {
            Log.save_Log.saveStartLog();
            try
            {
                this.AliquotaIVA = aliquotaTmp;
                this.ImponibileImporto = imponibileTmp;
                this.Imposta = impostaTmp;
                this.EsigibilitaIVA = scissione;
                Log.save_Log.saveEndLog();
            }
            catch (System.Exception exc)
            {
                Log.save_Log.saveErrorLog(exc.ToString());
                throw new Exception(exc.Message);
            }

        }

    }
}
