using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using System.Data.OleDb;
namespace BrineRo
{
    public class DatiPagamento
    {
        [XmlElement(ElementName = "CondizioniPagamento")]
        public string CondizioniPagamento;
        [XmlElement(ElementName = "DettaglioPagamento")]
        public List<DettaglioPagamento> dettaglioPagamento;        // OM  Informazioni di info relative alle modalità con cui si richiede il pagamento


        public DatiPagamento()
        {

        }

        public DatiPagamento(string sqlConnection, int idfattura)
        {
            Log.save_Log.saveStartLog();
            dettaglioPagamento = new List<DettaglioPagamento>();
            CondizioniPagamento = "TP02";
            try
            {
                using (OleDbConnection e = new OleDbConnection(sqlConnection))
                {
                    e.Open();
                    string query = utilityFatturaPa.sqlRecuperoModalitàPagamento(idfattura);
                    using (OleDbCommand cmd = new OleDbCommand(query, e))
                    using (OleDbDataReader dr = cmd.ExecuteReader())
                    {
                        int i = 1;
                        while (dr.Read())
                        {
                            if (i > 1 && CondizioniPagamento != "TP01")
                            {
                                CondizioniPagamento = "TP01";
                            }
                            string modalità = Codifiche.getCodiceModalitaPagamentoPAFromIdgestionale(int.Parse(dr["idTipologiaPagamento"].ToString()));
                            string importy = utilityFatturaPa.convertNun(Convert.ToDouble(dr["ImportoPagamento"].ToString()));
                            dettaglioPagamento.Add(new DettaglioPagamento(importy, modalità));
                            i++;
                        }
                    }
                }
                Log.save_Log.saveEndLog();
            }
            catch (Exception exc)
            {
                Log.save_Log.saveErrorLog(exc.ToString());
                throw new Exception(string.Format("Errore nell'inserimento del dei dati pagamento: {0}", exc.Message));
            }
        }
    }
}
