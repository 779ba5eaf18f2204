/*
 * Loads an invoice's goods-and-services section from the database: one detail line per invoice row
 * that has a barcode, and one summary entry per row returned by the totals query. Both queries run
 * on a single connection, and each list is serialized as repeated elements named DettaglioLinee
 * and DatiRiepilogo with no wrapping element.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using System.Data.OleDb;

namespace BrineRo
{
    public class DatiBeniServizi
    {

        [XmlElement(ElementName = "DettaglioLinee")]
        public List<DettaglioLinee> Linee;              // OR          blocco con informazioni relative al singolo bene/servizio
        [XmlElement(ElementName = "DatiRiepilogo")]
        public List<DatiRiepilogo> Riepilogo;          // OR          blocco con informazioni (imponibili imposte) sintetiche per aliquota IVA

        public DatiBeniServizi()
        {

        }

        public DatiBeniServizi(string sqlConnection, int idfattura)
        {
            Log.save_Log.saveStartLog();
            try
            {
                // Both lists are created before any query runs, so an invoice with no rows yields
                // empty lists rather than null.
                Linee = new List<DettaglioLinee>();
                Riepilogo = new List<DatiRiepilogo>();

                using (OleDbConnection e = new OleDbConnection(sqlConnection))
                {
                    e.Open();
                    string query = utilityFatturaPa.sqlRecuperoRigheFattura(idfattura);
                    int i = 1;
                    using (OleDbCommand cmd = new OleDbCommand(query, e))
                    using (OleDbDataReader dr = cmd.ExecuteReader())
                    {
                    while (dr.Read())
                    {
                        // Rows whose Barcode is empty or NULL are not turned into detail lines.
                        if (!string.IsNullOrEmpty(dr["Barcode"].ToString()))
                        {
                            Linee.Add(new DettaglioLinee(i.ToString(), dr["Descrizione"].ToString(), dr["PrezzoUnitario"].ToString(), dr["PrezzoTotale"].ToString(),
                             dr["AliquotaIVA"].ToString(), dr["quantita"].ToString(), dr["unitaMisura"].ToString()));
                        }
                        i++;
                    }
                    }
                    query = utilityFatturaPa.sqlTotaliRiepilogo(idfattura);
                    using (OleDbCommand cmd = new OleDbCommand(query, e))
                    using (OleDbDataReader dr = cmd.ExecuteReader())
                    {
                    while (dr.Read())
                    {
                        // Each totals row supplies the rate, taxable total, tax total and the
                        // Scissione column, all passed as strings.
                        Riepilogo.Add(new DatiRiepilogo(dr["aliquotaiva"].ToString(), dr["TotaleImponibile"].ToString(), dr["TotaleIva"].ToString(),
                            dr["Scissione"].ToString()));
                    }
                    }
                }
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
