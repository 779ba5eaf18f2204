using Log;
using System;
using System.Xml.Serialization;

namespace BrineRo
{
    public class DettaglioLinee
    {
        private const int numeroLineaLimit = 4;
        [XmlElement()]
        private string numeroLinea_;
        public string NumeroLinea
        {
            get 
            { 
                return numeroLinea_;
            }
            set 
            {
                save_Log.saveStartLog();
                string uppString = value.ToString().ToUpper();
                try 
                {
                    save_Log.saveEndLog();
                    numeroLinea_ = utilityFatturaPa.TrimString( uppString,numeroLineaLimit); 
                }
                catch (Exception e)
                {
                    save_Log.saveErrorLog(e.ToString());
                    throw new Exception("Errore in creazione numero linea "+"\n\r" + "Conattare l'assistenza");
                }
            } 
       }

        public const int descrizioneLimit = 100;
        [XmlElement()]
        private string descrizione_;
        public string Descrizione
        {
            get
            {
                return descrizione_;
            }
            set
            {
                save_Log.saveStartLog();
                string uppString = value.ToString().ToUpper();
                try 
                {
                    save_Log.saveEndLog();
                    descrizione_ = utilityFatturaPa.TrimString(uppString, descrizioneLimit);
                
                }
                catch (Exception e)
                {
                    save_Log.saveErrorLog(e.ToString());
                    throw new Exception("Errore nella creazione della descrizione "+"\n\r" + "Conattare l'assistenza");
                }
            }
        }

        private const int QuantitaLimitMin = 4;
        private const int QuantitaLimitMax = 21;

        [XmlElement()]
        private string quantita_;
        public string Quantita
        {
            get
            {
                return quantita_;
            }
            set
            {
                save_Log.saveStartLog();
                try 
                {
                    string trimValue = utilityFatturaPa.convertNun(Convert.ToDouble(value.ToString()));

                    if (trimValue.Length >= QuantitaLimitMin && trimValue.Length <= QuantitaLimitMax)
                    {
                        quantita_ = trimValue;
                        save_Log.saveEndLog();
                    }
                    else
                    {
                        save_Log.saveEndLog();
                        throw new Exception("Errore nella quantita in riga"+"\n\r" + "Contattare l'assistenza");
                    }
                }
                catch (Exception e)
                {
                    save_Log.saveErrorLog(e.ToString());
                    throw new Exception("Errore nella quantita in riga "+"\n\r" + "Contattare l'assistenza");
                }
            }
        } 

        private const int UnitaMisuraLimitMin = 1;
        private const int UnitaMisuraLimitMax = 10;
        [XmlElement()]
        private string UnitaMisura_;
        public string UnitaMisura
        {
            get
            {
                return UnitaMisura_;
            }
            set
            {
                save_Log.saveStartLog();
                try
                {
                    if (value.ToString().Length >= 1 && value.ToString().Length <= UnitaMisuraLimitMax)
                    {
                        UnitaMisura_ = value.ToString();
                        save_Log.saveEndLog();
                    }
                    else
                    {
                        save_Log.saveEndLog();
                        throw new Exception ("Errore nell'unità di misura in riga"+"\n\r" + "Contattare l'assistenza");
                    }
                }
                catch (Exception e)
                {
                    save_Log.saveErrorLog(e.ToString());
                    throw new Exception("Errore nell'unità di misura in riga "+"\n\r" + "Contattare l'assistenza");
                }
            }
        } 

        private const int prezzoUnitarioLimitMin = 4;
        private const int prezzoUnitarioLimitMax = 21;
        [XmlElement()]
        private string prezzoUnitario_;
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
                    if (value.ToString().Length <=21)
                    {
                        save_Log.saveEndLog();
                        prezzoUnitario_ = utilityFatturaPa.convertNun(Convert.ToDouble(value.ToString()));
                    }
                    else 
                    {
                        save_Log.saveEndLog();
                        throw new Exception("Errore nel prezzo unitario: "+value.ToString()+"\n\r" + "Contattare l'assistenza");
                    }
                    
                }
                catch (Exception e)
                {
                    save_Log.saveErrorLog(e.ToString());
                    throw new Exception("Errore nel prezzo unitario"+value.ToString()+" "+"\n\r" + "Contattare l'assistenza");
                }
            }
        } 

        private const int PrezzoTotaleLimitMin = 4;
        private const int PrezzoTotaleLimitMax = 21;
        [XmlElement()]
        private string prezzoTotale_;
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
                    if (value.ToString().Length <= 21)
                    {
                        save_Log.saveEndLog();
                        prezzoTotale_ = utilityFatturaPa.convertNun(Convert.ToDouble(value.ToString()));
                    }
                    else 
                    {
                        save_Log.saveEndLog();
                        throw new Exception("Errore nel prezzo totale di riga"+"\n\r" + "Contattare l'assistenza");
                    
                    }
                }
                catch (Exception e)
                {
                    save_Log.saveErrorLog(e.ToString());
                    throw new Exception("Errore nel prezzo totale di riga "+"\n\r" + "Contattare l'assistenza");
                }
            }
        } 

        private const int aliquotaIvaLimitMin = 4;
        private const int aliquotaIvaLimitMax = 6;
        [XmlElement()]
        private string aliquotaIVA_;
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
                    if (value.ToString().Length >= 4 && value.ToString().Length <= 6)
                    {
                        save_Log.saveEndLog();
                        aliquotaIVA_ = utilityFatturaPa.convertNun(Convert.ToDouble(value.ToString()));
                    }
                    else
                    {
                        save_Log.saveEndLog();
                        throw new Exception("Errore nell'aliquota iva di riga"+"\n\r" + "Contattare l'assistenza");
                    }
                }
                catch (Exception e)
                {
                    save_Log.saveErrorLog(e.ToString());
                    throw new Exception("Errore nell'aliquota iva di riga "+"\n\r" + "Contattare l'assistenza");
                }
            }
        } 

        public string TipoCessionePrestazione;
        public CodiceArticolo CodiceArticolo;
        public string DataInizioPeriodo;
        public string DataFinePeriodo;
        public ScontoMaggiorazione ScontoMaggiorazione;
        public string Ritenuta;
        public string Natura;
        public string RiferimentoAmministrazione;
        public AltriDatiGestionali AltriDatiGestionali;


        public DettaglioLinee()
        { }

        public DettaglioLinee(string numeroLineaTmp, string descrizioneTmp, string prezzoUnitarioTmp
                                , string prezzoTotaleTmp, string ivaTmp,string qtaTmp,string umTmp)
        {
            save_Log.saveStartLog();
            try
            {
                NumeroLinea = numeroLineaTmp;
                Descrizione = descrizioneTmp;
                PrezzoUnitario = prezzoUnitarioTmp; 
                PrezzoTotale = prezzoTotaleTmp;
                AliquotaIVA = ivaTmp;
                Quantita = qtaTmp;
                UnitaMisura = umTmp;
                save_Log.saveEndLog();
            }
            catch (Exception e)
            {
                save_Log.saveErrorLog(e.ToString());
                throw new Exception(e.Message);
            }
        }
    }
}
