/*
 * Reads sale price lists and product-specific prices for the non-default price lists from stored
 * procedures in the prestashop_interface schema. Every call uses Program.ConnectionString and
 * opens and disposes its own connection. Price lists come back as Listino objects holding a local
 * id, an optional remote id, a name and whether prices are synced with or without tax. Product
 * prices come back as PrezzoSpecifico rows that tie a list, a product and up to three variants by
 * local and remote id. Other methods return only the remote ids of lists or prices to remove. The
 * class holds no state, so calls can be made in any order.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;

namespace CalvaViaUploader.Repository
{
    public static class RepositoryPrezziVendita
    {
        /// <summary>
        /// Returns the remote ids of the price lists the procedure marks for removal.
        /// remoteIdListino must be non-NULL on every row, because Convert.ToInt32 throws on DBNull.
        /// </summary>
        public static List<int> GetListiniVenditaDaRimuovere()
        {
            var listOfRemoteIds = new List<int>();
            using (SqlConnection conn = new SqlConnection(Program.ConnectionString))
            {
                conn.Open();
                using (SqlCommand cmd = conn.CreateCommand())
                {
                    cmd.CommandType = CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getNonDefaultSalePriceListToRemove";
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while(reader.Read())
                        {
                            listOfRemoteIds.Add(Convert.ToInt32(reader["remoteIdListino"]));
                        }
                    }
                }
            }
            return listOfRemoteIds;
        }

        /// <summary>
        /// Lists the non-default price lists that apply to one product. remoteId stays null when
        /// the column is NULL.
        /// </summary>
        public static List<Listino> GetListiniVenditaProdotto(int idProdotto)
        {
            var listToReturn = new List<Listino>();
            using (SqlConnection conn = new SqlConnection(Program.ConnectionString))
            {
                conn.Open();
                using (SqlCommand cmd = conn.CreateCommand())
                {
                    cmd.CommandType = CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getNonDefaultSalePriceListForProduct";
                    cmd.Parameters.AddWithValue("@IdProdotto", idProdotto);
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            //localIdListino 	remoteIdListino 	NomeListino 	PrezzoDaSincronizzare
                            var toAdd = new Listino();
                            toAdd.localId = Convert.ToInt32(reader["localIdListino"]);
                            if (!DBNull.Value.Equals(reader["remoteIdListino"]))
                                toAdd.remoteId = Convert.ToInt32(reader["remoteIdListino"]);
                            toAdd.Name = reader["NomeListino"] as String;
                            // The integer is cast straight to the enum: 0 gives TasseIncluse and 1
                            // gives TasseEscluse. Any other value becomes an undeclared enum value
                            // without raising an error.
                            toAdd.TipoPrezzo = (Listino.TipoVisualizzazionePrezzo)Convert.ToInt32(reader["PrezzoDaSincronizzare"]);
                            listToReturn.Add(toAdd);
                        }
                    }
                }
            }
            return listToReturn;
        }

        /// <summary>
        /// Same mapping as GetListiniVenditaProdotto, but over all non-default price lists with no
        /// product filter.
        /// </summary>
        public static List<Listino> GetListiniVendita()
        {
            var listToReturn = new List<Listino>();
            using (SqlConnection conn = new SqlConnection(Program.ConnectionString))
            {
                conn.Open();
                using (SqlCommand cmd = conn.CreateCommand())
                {
                    cmd.CommandType = CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getNonDefaultSalePriceLists";
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            //localIdListino 	remoteIdListino 	NomeListino 	PrezzoDaSincronizzare
                            var toAdd = new Listino();
                            toAdd.localId = Convert.ToInt32(reader["localIdListino"]);
                            if (!DBNull.Value.Equals(reader["remoteIdListino"]))
                                toAdd.remoteId = Convert.ToInt32(reader["remoteIdListino"]);
                            toAdd.Name = reader["NomeListino"] as String;
                            toAdd.TipoPrezzo = (Listino.TipoVisualizzazionePrezzo)Convert.ToInt32(reader["PrezzoDaSincronizzare"]);
                            listToReturn.Add(toAdd);
                        }
                    }
                }
            }
            return listToReturn;
        }

        public static Listino GetListino(int idListino)
        {
            Listino listinoToReturn = null;
            using (SqlConnection conn = new SqlConnection(Program.ConnectionString))
            {
                conn.Open();
            }
            return listinoToReturn;
        }

        /// <summary>
        /// Builds one PrezzoSpecifico per row. Among the remote columns checked for DBNull,
        /// remoteIdPrezzo stays null when it is absent, while remoteIdCombinazione and the three
        /// remoteIdVariante values are plain ints and stay 0. The local ids, remoteIdListino and
        /// remoteIdArticolo are converted unchecked, so they must be non-NULL.
        /// </summary>
        public static List<PrezzoSpecifico> GetPrezziSpecificiProdottoValidi(int idProdotto)
        {
            List<PrezzoSpecifico> listToReturn = new List<PrezzoSpecifico>();
            using (SqlConnection conn = new SqlConnection(Program.ConnectionString))
            {
                conn.Open();
                using (SqlCommand cmd = conn.CreateCommand())
                {
                    cmd.CommandType = CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getValidProductSalePriceInNonDefaultPriceList";
                    cmd.Parameters.AddWithValue("@IdProdotto", idProdotto);
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            var toAdd = new PrezzoSpecifico();
                            toAdd.localIdListino = Convert.ToInt32(reader["localIdListino"]);
                            toAdd.remoteIdListino = Convert.ToInt32(reader["remoteIdListino"]);
                            if (!DBNull.Value.Equals(reader["remoteIdPrezzo"]))
                                toAdd.remoteIdPrezzo = Convert.ToInt32(reader["remoteIdPrezzo"]);
                            if (!DBNull.Value.Equals(reader["remoteIdCombinazione"]))
                                toAdd.remoteIdCombinazione = Convert.ToInt32(reader["remoteIdCombinazione"]);
                            toAdd.localIdProdotto = Convert.ToInt32(reader["localIdArticolo"]);
                            toAdd.remoteIdProdotto = Convert.ToInt32(reader["remoteIdArticolo"]);
                            toAdd.localIdVariante1 = Convert.ToInt32(reader["localIdVariante1"]);
                            if (!DBNull.Value.Equals(reader["remoteIdVariante1"]))
                                toAdd.remoteIdVariante1 = Convert.ToInt32(reader["remoteIdVariante1"]);
                            toAdd.localIdVariante2 = Convert.ToInt32(reader["localIdVariante2"]);
                            if (!DBNull.Value.Equals(reader["remoteIdVariante2"]))
                                toAdd.remoteIdVariante2 = Convert.ToInt32(reader["remoteIdVariante2"]);
                            toAdd.localIdVariante3 = Convert.ToInt32(reader["localIdVariante3"]);
                            if (!DBNull.Value.Equals(reader["remoteIdVariante3"]))
                                toAdd.remoteIdVariante3 = Convert.ToInt32(reader["remoteIdVariante3"]);
                            // The unboxing cast requires both columns to arrive as double, that is
                            // a SQL float; any other type throws InvalidCastException. The price
                            // is rounded to 8 decimals, so 12.3456789012 becomes 12.34567890,
                            // while Sconto is converted without rounding.
                            toAdd.Prezzo = Math.Round((decimal)(double)reader["PrezzoVendita"], 8);
                            toAdd.Sconto = (decimal)(double)reader["Sconto"];
                            listToReturn.Add(toAdd);

                        }
                    }
                }
            }
            return listToReturn;
        }
        /// <summary>
        /// Returns the remote ids of the product's specific prices that the procedure reports as
        /// deleted; idPrezzoRemoto must be non-NULL on every row.
        /// </summary>
        public static List<int> GetPrezziSpecificiProdottoDaEliminare(int idProdotto)
        {
            var listToReturn = new List<int>();
            using (SqlConnection conn = new SqlConnection(Program.ConnectionString))
            {
                conn.Open();
                using (SqlCommand cmd = conn.CreateCommand())
                {
                    cmd.CommandType = CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getDeletedProductSalePriceInNonDefaultPriceList";
                    cmd.Parameters.AddWithValue("@IdProdotto", idProdotto);
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            int remoteSaleId = Convert.ToInt32(reader["idPrezzoRemoto"]);
                            listToReturn.Add(remoteSaleId);
                        }
                    }
                }
            }
            return listToReturn;
        }

        #region Entity Definitions
        /// <summary>
        /// A price list: local id, optional remote id, display name and tax mode.
        /// </summary>
        public class Listino
        {
            public int localId { get; set; }
            public int? remoteId { get; set; }
            public String Name { get; set; }
            public TipoVisualizzazionePrezzo TipoPrezzo { get; set; }
            public bool VisualizzaPrezzi { get; set; }
            /// <summary>
            /// The declared order fixes the numbers read from PrezzoDaSincronizzare, with
            /// TasseIncluse as 0 and TasseEscluse as 1; reordering the members changes how stored
            /// values are read.
            /// </summary>
            public enum TipoVisualizzazionePrezzo { TasseIncluse, TasseEscluse }
        }

        /// <summary>
        /// One specific price: the list, product and up to three variants, each by local and remote
        /// id, plus the remote price and combination ids and the price and discount amounts.
        /// </summary>
        public class PrezzoSpecifico
        {
            public int localIdListino { get; set; }
            public int remoteIdListino { get; set; }
            public int? remoteIdPrezzo { get; set; }
            public int remoteIdCombinazione { get; set; }
            public int localIdProdotto { get; set; }
            public int remoteIdProdotto { get; set; }
            public int localIdVariante1 { get; set; }
            public int remoteIdVariante1 { get; set; }
            public int localIdVariante2 { get; set; }
            public int remoteIdVariante2 { get; set; }
            public int localIdVariante3 { get; set; }
            public int remoteIdVariante3 { get; set; }
            public Decimal Prezzo { get; set; }
            public Decimal Sconto { get; set; }
        } 
        #endregion
    }
}
