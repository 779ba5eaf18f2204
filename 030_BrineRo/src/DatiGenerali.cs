/*
 * Builds the general-data block of an invoice from the database: the document data, plus one
 * purchase-order entry that is kept only when it has both a CIG code and a document id. The other
 * members are left null by the constructor and are therefore omitted by XmlSerializer.
 */
using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.Xml.Serialization;

namespace BrineRo
{
    public class DatiGenerali
    {
        public DatiGeneraliDocumento DatiGeneraliDocumento;             //   O
        [XmlElement]
        public List<DatiOrdineAcquisto> DatiOrdineAcquisto;
        [XmlElement]
        public List<DatiContratto> DatiContratto;
        [XmlElement]
        public List<DatiConvenzione> DatiConvenzione;
        [XmlElement]
        public List<DatiRicezione> DatiRicezione;
        public List<DatiFattureCollegate> DatiFattureCollegate;
        public DatiSAL DatiSAL;
        [XmlElement]
        public List<DatiDDT> DatiDDT;
        public DatiTrasporto DatiTrasporto;                            //C
        public string NormaDiRiferimento;             // profC2670
        public FatturaPrincipale FatturaPrincipale; //profC1420

        public DatiGenerali()
        {

        }

        public DatiGenerali(string sqlConnection, int idFattura)
        {
            Log.save_Log.saveStartLog();
            // The list is created before the try so that the finally block can inspect it even
            // when a constructor inside the try throws.
            this.DatiOrdineAcquisto = new List<DatiOrdineAcquisto>();
            try
            {
                this.DatiGeneraliDocumento = new DatiGeneraliDocumento(sqlConnection, idFattura);
                this.DatiOrdineAcquisto.Add(new DatiOrdineAcquisto(sqlConnection, idFattura));
                // If either CodiceCIG or IdDocumento is blank, the whole list is dropped so that
                // no DatiOrdineAcquisto element is written; for example, a CIG with an empty id
                // still removes it.
                if(string.IsNullOrWhiteSpace(this.DatiOrdineAcquisto[0].CodiceCIG) || string.IsNullOrWhiteSpace( this.DatiOrdineAcquisto[0].IdDocumento))
                {
                    this.DatiOrdineAcquisto = null;
                }
                Log.save_Log.saveEndLog();
            }
            catch (Exception exc)
            {
                Log.save_Log.saveErrorLog(exc.ToString());
                throw new Exception(exc.Message);
            }
            finally
            {
                if(this.DatiOrdineAcquisto!=null && this.DatiOrdineAcquisto.Count == 0)
                {
                    this.DatiOrdineAcquisto = null;
                }
            }
            
        }
    }
}
