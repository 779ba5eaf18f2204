/*
 * Reads from the local SQL Server database the product combinations to delete, add or update, plus
 * barcode rows, and turns them into Prestashop.Net API model objects. Each public method opens its
 * own connection from the connection string given at construction, runs one query for the product
 * and walks the reader row by row. The add and update paths map each row the same way: stock,
 * price, barcode, up to three variant option values, and an image association. The images come
 * from GetCombinationImagesAssociations, which opens a separate connection for each row. The
 * connection string is the only state shared between calls.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using Prestashop.Net.Api.Model;

namespace CalvaViaUploader.Repository
{
    class RepositoryCombinations
    {
        /// <summary>
        /// Set once in the constructor. Each method creates, opens and disposes its own
        /// SqlConnection from it, so an instance holds no open connection between calls.
        /// </summary>
        String connString;

        public RepositoryCombinations(String connString)
        {
            this.connString = connString;
        }

        /// <summary>
        /// Returns the remote combination ids that the stored procedure reports for the local
        /// product, in reader order. An empty list means there is nothing to delete, and duplicate
        /// rows are kept as they come.
        /// </summary>
        public List<int> getRemoteKeyOfCombinationThatNeedToBeDeleted(
            int localIdProduct)
        {
            List<int> list = new List<int>();

            using (SqlConnection conn = new SqlConnection(this.connString))
            {
                conn.Open();

                // Costruisce la query.
                using (SqlCommand cmd = conn.CreateCommand())
                {
                    cmd.CommandType = CommandType.StoredProcedure;
                    cmd.CommandText =
                        "prestashop_interface.getRemoteKeyOfProductCombinationsToDelete";
                    
                    cmd.Parameters.AddWithValue(
                        "@IdProdotto",
                        localIdProduct);
                    
                    // Lancia la query.
                    using (SqlDataReader dr = cmd.ExecuteReader())
                    {
                        // Legge i valori ottenuti.
                        while (dr.Read())
                        {
                            // Convert.ToInt32 throws on DBNull, so the procedure must return a
                            // non-null RemoteCombinationId for every row.
                            int intValue = Convert.ToInt32(dr["RemoteCombinationId"]);
                            list.Add(intValue);
                        }
                    }
                }
            }

            return list;
        }

        /// <summary>
        /// Builds one CombinationDetail per row returned for the local product. Id stays unset,
        /// idProdotto holds the local product key and ProductId the remote one. idVariante1..3
        /// carry the local variant ids, or 0 where a variant is absent.
        /// </summary>
        public List<CombinationDetail> getDetailsOfCombinationsThatNeedToBeAdded(
            int localIdProduct)
        {
            List<CombinationDetail> list = new List<CombinationDetail>();

            using (SqlConnection conn = new SqlConnection(this.connString))
            {
                conn.Open();

                // Costruisce la query.
                using (SqlCommand cmd = conn.CreateCommand())
                {
                    cmd.CommandType = CommandType.StoredProcedure;
                    cmd.CommandText =
                        "prestashop_interface.getProductCombinationsToAdd";

                    cmd.Parameters.AddWithValue(
                        "@IdProdotto",
                        localIdProduct);

                    using (SqlDataReader dr = cmd.ExecuteReader())
                    {
                        while (dr.Read())
                        {
                            CombinationDetail combinationDetail =
                                new CombinationDetail();

                            // first the key for internal managing (not prestashop related.
                            combinationDetail.idProdotto = Convert.ToInt32(dr["LocalIdProdotto"]);
                            
                            // ProductId is the remote product key, separate from the local
                            // idProdotto set just above. Convert.ToInt32 throws if
                            // RemoteIdProdotto is DBNull.
                            combinationDetail.ProductId =
                                Convert.ToInt32(dr["RemoteIdProdotto"]);
                            //Barcode
                            if (dr["barcode"] != null &&
                                !DBNull.Value.Equals(dr["barcode"]))
                            {
                                // Ean13 is assigned only for a non-null barcode, so a missing
                                // barcode leaves the property at its default. The as cast turns a
                                // non-string column value into null.
                                combinationDetail.Ean13 = dr["Barcode"] as string;

                            }

                            // Availability
                            int availability = 0;
                            // A null stock count becomes 0 rather than leaving AvailableQuantity
                            // unset, so every combination carries an explicit quantity.
                            if (dr["giacenza"] != null &&
                                (!DBNull.Value.Equals(dr["giacenza"])))
                            {
                                availability = Convert.ToInt32(dr["giacenza"]);
                            }
                            combinationDetail.AvailableQuantity = availability;

                            //Prezzi
                            if (dr["prezzoVendita"] != null &&
                                !DBNull.Value.Equals(dr["prezzoVendita"]))
                            {
                                // The unboxing cast to Double succeeds only if the column comes
                                // back as a SQL float, otherwise it throws InvalidCastException.
                                // The value is then rounded to 8 decimals, so 12.3456789012
                                // becomes 12.3456789. A null price leaves SalePrice at its
                                // default.
                                combinationDetail.SalePrice = 
                                    Math.Round(
                                        (Double)dr["prezzoVendita"], 
                                        8);
                            }

                            // Tabelle filtri prestashop related.
                            int? idVariante1 = null;
                            int? idVariante2 = null;
                            int? idVariante3 = null;

                            // One associations object per row holds the option values and, when
                            // any exist, the images.
                            CombinationAssociations combinationAssociations = 
                                new CombinationAssociations();

                            CombinationOptionValues combinationOptionValues =
                                new CombinationOptionValues();

                            // Ricava le opzioni e prepara l'oggetto da sottomettere a prestashop
                            // per far inserire la combinazione.
                            if (dr["RemoteIdVariante1"] != null &&
                                !DBNull.Value.Equals(dr["RemoteIdVariante1"]))
                            {
                                // Salva gli id relativi agli oggetti prestashop per 
                                // verificare dopo se esistono immagini che devonop comparire
                                // relative a quella variante.
                                idVariante1 = Convert.ToInt32(dr["LocalIdVariante1"]);

                                // A variant counts only when its remote id is present. Its local
                                // id, read just above, is then kept for the image lookup, and its
                                // remote id becomes an option value. Convert.ToInt32 throws if the
                                // local id is DBNull while the remote one is not. Example:
                                // RemoteIdVariante1 = 12, LocalIdVariante1 = 3, with variants 2
                                // and 3 null, gives one option value with Id 12, idVariante1 = 3,
                                // and idVariante2 and idVariante3 left null.
                                CombinationOptionValue combinationOptionValue =
                                    new CombinationOptionValue();

                                combinationOptionValue.Id =
                                    Convert.ToInt32(dr["RemoteIdVariante1"]);

                                combinationOptionValues.Items.Add(combinationOptionValue);
                            }
                            // Variants 2 and 3 repeat the same test. Option values are appended in
                            // variant order 1, 2, 3, and absent variants are skipped rather than
                            // padded.
                            if (dr["RemoteIdVariante2"] != null &&
                                !DBNull.Value.Equals(dr["RemoteIdVariante2"]))
                            {
                                // Salva gli id relativi agli oggetti prestashop per 
                                // verificare dopo se esistono immagini che devonop comparire
                                // relative a quella variante.
                                idVariante2 = Convert.ToInt32(dr["LocalIdVariante2"]);

                                CombinationOptionValue combinationOptionValue =
                                    new CombinationOptionValue();

                                combinationOptionValue.Id =
                                    Convert.ToInt32(dr["RemoteIdVariante2"]);

                                combinationOptionValues.Items.Add(combinationOptionValue);
                            }
                            if (dr["RemoteIdVariante3"] != null &&
                                !DBNull.Value.Equals(dr["RemoteIdVariante3"]))
                            {
                                // Salva gli id relativi agli oggetti prestashop per 
                                // verificare dopo se esistono immagini che devonop comparire
                                // relative a quella variante.
                                idVariante3 = Convert.ToInt32(dr["LocalIdVariante3"]);

                                CombinationOptionValue combinationOptionValue =
                                    new CombinationOptionValue();

                                combinationOptionValue.Id =
                                    Convert.ToInt32(dr["RemoteIdVariante3"]);

                                combinationOptionValues.Items.Add(combinationOptionValue);
                            }
                            // OptionValues is assigned even when no variant matched, so it holds
                            // an empty collection rather than null.
                            combinationAssociations.OptionValues = combinationOptionValues;

                            // Ricava le immagini e crea una associazione per la variante.
                            CombinationImages combinationImages =
                                GetCombinationImagesAssociations(
                                    localIdProduct,
                                    idVariante1,
                                    idVariante2,
                                    idVariante3);

                            // An empty image result becomes null, so Associations carries no image
                            // collection when the lookup found no image with a remote key.
                            if ((combinationImages != null) &&
                                (combinationImages.Items.Count > 0))
                            {
                                combinationAssociations.Images = combinationImages;
                            }
                            else
                            {
                                combinationAssociations.Images = null;
                            }

                            combinationDetail.Associations = combinationAssociations;
                            // Setting id e idpart -->Non si sa se è inserita o no
                            if (idVariante1.HasValue)
                            {
                                // The nullable local variant ids are flattened to int, with 0
                                // standing for an absent variant. In the example above this gives
                                // idVariante1 = 3, idVariante2 = 0 and idVariante3 = 0.
                                combinationDetail.idVariante1 = idVariante1.Value;
                            }
                            else
                            {
                                combinationDetail.idVariante1 = 0;
                            }
                            if (idVariante2.HasValue)
                            {
                                combinationDetail.idVariante2 = idVariante2.Value;
                            }
                            else
                            {
                                combinationDetail.idVariante2 = 0;
                            }
                            if (idVariante3.HasValue)
                            {
                                combinationDetail.idVariante3 = idVariante3.Value;
                            }
                            else
                            {
                                combinationDetail.idVariante3 = 0;
                            }


                            list.Add(combinationDetail);
                        }
                    }
                }
            }

            return list;
        }


        /// <summary>
        /// Returns the tabBarcode rows that match the product and all three variant ids exactly,
        /// newest first by dataCreaz. Rows whose annullato is any non-zero value are excluded. Each
        /// row yields a CombinationDetail holding only the local keys and Ean13; remote ids, price
        /// and stock stay unset.
        /// </summary>
        public List<CombinationDetail> getBarcodeListForProduct(
            int localIdProduct,
            int idVariante1,
            int idVariante2,
            int idVariante3)
        {
            List<CombinationDetail> list = new List<CombinationDetail>();

            using (SqlConnection conn = new SqlConnection(this.connString))
            {
                conn.Open();

                // Costruisce la query.
                using (SqlCommand cmd = conn.CreateCommand())
                {
                    cmd.CommandType = CommandType.Text;
                   // This is a plain parameterized text command, not a stored procedure. The
                   // variant filters use =, so passing 0 matches only rows storing 0, and a NULL
                   // column never matches. Every variant id therefore has to be supplied, even for
                   // an unused variant.
                   cmd.CommandText =
                        "select barcode, idVariante1, idVariante2, idVariante3 from tabBarcode where idArticolo = @IdProdotto "+
                        " and (annullato is null or annullato = 0) and idVariante1=@idVariante1 and idVariante2=@idVariante2 and idVariante3=@idVariante3 order by dataCreaz desc";

                    cmd.Parameters.AddWithValue(
                        "@IdProdotto",
                        localIdProduct);
                    
                    cmd.Parameters.AddWithValue(
                        "@idVariante1",
                        idVariante1);
                    cmd.Parameters.AddWithValue(
                        "@idVariante2",
                        idVariante2);
                    cmd.Parameters.AddWithValue(
                        "@idVariante3",
                        idVariante3);

                    using (SqlDataReader dr = cmd.ExecuteReader())
                    {
                        while (dr.Read())
                        {
                            CombinationDetail combinationDetail =
                                new CombinationDetail();

                            // first the key for internal managing (not prestashop related.
                            combinationDetail.idProdotto = localIdProduct;
                            // Direct (int) unboxing requires these columns to be int and non-null.
                            // Any other SQL type, or NULL, throws InvalidCastException.
                            combinationDetail.idVariante1 = (int)dr["idVariante1"];
                            combinationDetail.idVariante2 = (int)dr["idVariante2"];
                            combinationDetail.idVariante3 = (int)dr["idVariante3"];
                            //Barcode
                            if (dr["barcode"] != null &&
                                !DBNull.Value.Equals(dr["barcode"]))
                            {
                                // As in the other paths, Ean13 is set only for a non-null barcode.
                                combinationDetail.Ean13 = dr["barcode"] as string;

                            }

       
                            // Rows are added in query order, so list[0], when present, is the most
                            // recently created barcode.
                            list.Add(combinationDetail);
                        }
                    }
                }
            }

            return list;
        }


        /// <summary>
        /// Uses the same mapping as the add path, except that Id is filled from RemoteCombinationId
        /// so the result names an existing remote combination. idProdotto is not set here.
        /// </summary>
        public List<CombinationDetail> getDetailsOfCombinationsThatNeedToBeUpdated(
            int localIdProduct)
        {
            List<CombinationDetail> list = new List<CombinationDetail>();

            using (SqlConnection conn = new SqlConnection(this.connString))
            {
                conn.Open();

                // Costruisce la query.
                using (SqlCommand cmd = conn.CreateCommand())
                {
                    cmd.CommandType = CommandType.StoredProcedure;
                    cmd.CommandText =
                        "prestashop_interface.getProductCombinationsToUpdate";

                    cmd.Parameters.AddWithValue(
                        "@IdProdotto",
                        localIdProduct);

                    using (SqlDataReader dr = cmd.ExecuteReader())
                    {
                        while (dr.Read())
                        {
                            CombinationDetail combinationDetail =
                                new CombinationDetail();

                            // first the key for prestashop.
                            combinationDetail.Id =
                                Convert.ToInt32(dr["RemoteCombinationId"]);

                            // then the key for internal managing (not prestashop related.
                            combinationDetail.ProductId =
                                Convert.ToInt32(dr["RemoteIdProdotto"]);

                            //Barcode
                            if (dr["barcode"] != null &&
                                !DBNull.Value.Equals(dr["barcode"]))
                            {
                                combinationDetail.Ean13 = dr["Barcode"] as string;

                            }

                            // Availability
                            int availability = 0;
                            if (dr["giacenza"] != null &&
                                (!DBNull.Value.Equals(dr["giacenza"])))
                            {
                                availability = Convert.ToInt32(dr["giacenza"]);
                            }
                            combinationDetail.AvailableQuantity = availability;

                            //Prezzi
                            if (dr["prezzoVendita"] != null &&
                                !DBNull.Value.Equals(dr["prezzoVendita"]))
                            {
                                // Uses the same Double unboxing and 8-decimal rounding as the add
                                // path; a null price leaves SalePrice at its default.
                                combinationDetail.SalePrice = Math.Round((Double)dr["prezzoVendita"], 8);
                            }


                            // Tabelle filtri prestashop related.
                            int? idVariante1 = null;
                            int? idVariante2 = null;
                            int? idVariante3 = null;

                            CombinationAssociations combinationAssociations =
                                new CombinationAssociations();

                            CombinationOptionValues combinationOptionValues =
                                new CombinationOptionValues();

                            // Ricava le opzioni e prepara l'oggetto da sottomettere a prestashop
                            // per far inserire la combinazione.
                            if (dr["RemoteIdVariante1"] != null &&
                                !DBNull.Value.Equals(dr["RemoteIdVariante1"]))
                            {
                                // Salva gli id relativi agli oggetti prestashop per 
                                // verificare dopo se esistono immagini che devonop comparire
                                // relative a quella variante.
                                idVariante1 = Convert.ToInt32(dr["LocalIdVariante1"]);

                                CombinationOptionValue combinationOptionValue =
                                    new CombinationOptionValue();

                                combinationOptionValue.Id =
                                    Convert.ToInt32(dr["RemoteIdVariante1"]);

                                combinationOptionValues.Items.Add(combinationOptionValue);
                            }
                            if (dr["RemoteIdVariante2"] != null &&
                                !DBNull.Value.Equals(dr["RemoteIdVariante2"]))
                            {
                                // Salva gli id relativi agli oggetti prestashop per 
                                // verificare dopo se esistono immagini che devonop comparire
                                // relative a quella variante.
                                idVariante2 = Convert.ToInt32(dr["LocalIdVariante2"]);

                                CombinationOptionValue combinationOptionValue =
                                    new CombinationOptionValue();

                                combinationOptionValue.Id =
                                    Convert.ToInt32(dr["RemoteIdVariante2"]);

                                combinationOptionValues.Items.Add(combinationOptionValue);
                            }
                            if (dr["RemoteIdVariante3"] != null &&
                                !DBNull.Value.Equals(dr["RemoteIdVariante3"]))
                            {
                                // Salva gli id relativi agli oggetti prestashop per 
                                // verificare dopo se esistono immagini che devonop comparire
                                // relative a quella variante.
                                idVariante3 = Convert.ToInt32(dr["LocalIdVariante3"]);

                                CombinationOptionValue combinationOptionValue =
                                    new CombinationOptionValue();

                                combinationOptionValue.Id =
                                    Convert.ToInt32(dr["RemoteIdVariante3"]);

                                combinationOptionValues.Items.Add(combinationOptionValue);
                            }
                            combinationAssociations.OptionValues = combinationOptionValues;
                            
                            // Ricava le immagini e crea una associazione per la variante.
                            CombinationImages combinationImages =
                                GetCombinationImagesAssociations(
                                    localIdProduct,
                                    idVariante1,
                                    idVariante2,
                                    idVariante3);
                            
                            // As in the add path, an empty image result becomes null.
                            if ((combinationImages != null) &&
                                (combinationImages.Items.Count > 0))
                            {
                                combinationAssociations.Images = combinationImages;
                            }
                            else
                            {
                                combinationAssociations.Images = null;
                            }


                            combinationDetail.Associations = combinationAssociations;

                            // Setting id e idpart
                            if (idVariante1.HasValue)
                            {
                                // Absent variants again become 0, matching the add path.
                                combinationDetail.idVariante1 = idVariante1.Value;
                            }
                            else
                            {
                                combinationDetail.idVariante1 = 0;
                            }
                            if (idVariante2.HasValue)
                            {
                                combinationDetail.idVariante2 = idVariante2.Value;
                            }
                            else
                            {
                                combinationDetail.idVariante2 = 0;
                            }
                            if (idVariante3.HasValue)
                            {
                                combinationDetail.idVariante3 = idVariante3.Value;
                            }
                            else
                            {
                                combinationDetail.idVariante3 = 0;
                            }
                            

                            list.Add(combinationDetail);
                        }
                    }
                }
            }

            return list;
        }

        /// <summary>
        /// Asks the stored procedure for the remote image ids tied to the local product and its
        /// variants. It returns a CombinationImages that is never null but may be empty. It needs
        /// its own connection because the caller's connection still has its reader open, and a
        /// second command on that connection fails unless MARS is enabled.
        /// </summary>
        private CombinationImages GetCombinationImagesAssociations(
            int productId,
            int? idVariante1,
            int? idVariante2,
            int? idVariante3)
        {
            CombinationImages combinationImages =
                new CombinationImages();

            using (SqlConnection conn = new SqlConnection(this.connString))
            {
                conn.Open();

                // Costruisce la query.
                using (SqlCommand cmd = conn.CreateCommand())
                {
                    cmd.CommandType = CommandType.StoredProcedure;
                    cmd.CommandText =
                        "dbo.ecommerce_getCombinationImagesAssociations";

                    cmd.Parameters.AddWithValue(
                        "@IdProdotto",
                        productId);
                    // A variant parameter is added only when it has a value, so the procedure must
                    // declare defaults for the variant parameters it may not receive. Example:
                    // with idVariante1 = 3 and the others null, only @IdProdotto and @IdVariante1
                    // are passed.
                    if (idVariante1.HasValue)
                    {
                        cmd.Parameters.AddWithValue(
                        "@IdVariante1",
                        idVariante1.Value);
                    }
                    if (idVariante2.HasValue)
                    {
                        cmd.Parameters.AddWithValue(
                        "@IdVariante2",
                        idVariante2.Value);
                    }
                    if (idVariante3.HasValue)
                    {
                        cmd.Parameters.AddWithValue(
                        "@IdVariante3",
                        idVariante3.Value);
                    }

                    using (SqlDataReader dr = cmd.ExecuteReader())
                    {
                        while (dr.Read())
                        {
                            // Rows with a null ImageRemoteKey are skipped, so only rows carrying a
                            // remote image key produce an entry.
                            if (!DBNull.Value.Equals(dr["ImageRemoteKey"]))
                            {
                                CombinationImage combinationImage =
                                    new CombinationImage();

                                combinationImage.Id = Convert.ToInt32(dr["ImageRemoteKey"]);

                                combinationImages.Items.Add(combinationImage);
                            }
                        }
                    }
                }
            }

            return combinationImages;
        }
    }
}
