/*
 * Reads product image data from the local SQL Server database, opening and disposing a fresh
 * connection on every call with the connection string given at construction. Two methods read the
 * five image path columns of tabArticoli for one product and keep only paths that exist on disk,
 * returning either loaded bitmaps or the path strings. A third returns the first path column as
 * stored, without that filter. Three more call stored procedures that split a product's images
 * into deleted, not yet synced and already synced groups, pairing local paths with remote keys. No
 * state is shared between calls beyond the connection string, so the methods can be called in any
 * order.
 */
using CalvaViaUploader.Helper;
using log4net;
using PrestaSharp.Entities;
using PrestaSharp.Factories;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.IO;

namespace CalvaViaUploader.Repository
{
    class RepositoryImage
    {
        /// <summary>
        /// Used by every method; nothing else is kept between calls.
        /// </summary>
        string connString;
        public RepositoryImage(string connString)
        {
            this.connString = connString;
        }

        /// <summary>
        /// Loads the product's images in column order, Immagine through Immagine5, matching
        /// aggweb.Codice2 against idArticolo. A column that is NULL, blank or names a missing file
        /// is skipped, so a row with paths only in Immagine and Immagine4 yields two bitmaps. Each
        /// returned Bitmap is built from a file, keeps that file open until disposed, and is the
        /// caller's to dispose.
        /// </summary>
        public List<Image> getImageBy(AggiornamentoWeb aggweb)
        {
            List<Image> listToReturn = new List<Image>();
            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand cmd = conn.CreateCommand())
                {

                    string query = "SELECT [Immagine] ,[Immagine2] ,[Immagine3],[Immagine4],[Immagine5]  FROM [tabArticoli] where [idArticolo] = @id ";
                    cmd.CommandText = query;
                    cmd.Parameters.AddWithValue("@id", aggweb.Codice2);
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        // Every matching row is read, so if idArticolo is not unique the images of
                        // each row are appended in turn.
                        while (reader.Read())
                        {
                            // The as cast turns a DBNull column into null, which
                            // IsNullOrWhiteSpace rejects before File.Exists runs; the direct cast
                            // inside is reached only for a real string.
                            if (!String.IsNullOrWhiteSpace(reader["Immagine"] as String) && File.Exists(reader["Immagine"] as String))
                                listToReturn.Add(new Bitmap((String)reader["Immagine"]));
                            
                            if (!String.IsNullOrWhiteSpace(reader["Immagine2"] as String) && File.Exists(reader["Immagine2"] as String))
                               listToReturn.Add(new Bitmap((String)reader["Immagine2"]));
                            
                            if (!String.IsNullOrWhiteSpace(reader["Immagine3"] as String) && File.Exists(reader["Immagine3"] as String))
                                listToReturn.Add(new Bitmap((String)reader["Immagine3"]));
                            
                            if (!String.IsNullOrWhiteSpace(reader["Immagine4"] as String) && File.Exists(reader["Immagine4"] as String))
                                listToReturn.Add(new Bitmap((String)reader["Immagine4"]));
                            
                            if (!String.IsNullOrWhiteSpace(reader["Immagine5"] as String) && File.Exists(reader["Immagine5"] as String))
                                listToReturn.Add(new Bitmap((String)reader["Immagine5"]));
                        }
                        
                    }
                }
            }
            return listToReturn;
        }

        /// <summary>
        /// Same query, order and filtering as getImageBy, but returns the path strings instead of
        /// bitmaps, so nothing needs disposing.
        /// </summary>
        public List<String> getPathImageBy(AggiornamentoWeb aggweb)
        {
            List<String> listToReturn = new List<String>();
            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand cmd = conn.CreateCommand())
                {

                    string query = "SELECT [Immagine] ,[Immagine2] ,[Immagine3],[Immagine4],[Immagine5]  FROM [tabArticoli] where [idArticolo] = @id ";
                    cmd.CommandText = query;
                    cmd.Parameters.AddWithValue("@id", aggweb.Codice2);
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            if (!String.IsNullOrWhiteSpace(reader["Immagine"] as String) && File.Exists(reader["Immagine"] as String))
                                listToReturn.Add((String)reader["Immagine"]);

                            if (!String.IsNullOrWhiteSpace(reader["Immagine2"] as String) && File.Exists(reader["Immagine2"] as String))
                                listToReturn.Add((String)reader["Immagine2"]);

                            if (!String.IsNullOrWhiteSpace(reader["Immagine3"] as String) && File.Exists(reader["Immagine3"] as String))
                                listToReturn.Add((String)reader["Immagine3"]);

                            if (!String.IsNullOrWhiteSpace(reader["Immagine4"] as String) && File.Exists(reader["Immagine4"] as String))
                                listToReturn.Add((String)reader["Immagine4"]);

                            if (!String.IsNullOrWhiteSpace(reader["Immagine5"] as String) && File.Exists(reader["Immagine5"] as String))
                                listToReturn.Add((String)reader["Immagine5"]);
                        }

                    }
                }
            }
            return listToReturn;
        }

        /// <summary>
        /// Returns the Immagine path of the first row for productId, or null when no row matches or
        /// the column is NULL. It does not check that the path is non-blank or that the file
        /// exists.
        /// </summary>
        public String getCoverImagePathFor(int productId)
        {
            String imagePathToReturn = null;
            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand cmd = conn.CreateCommand())
                {
                    cmd.CommandType = CommandType.Text;
                    cmd.CommandText = "SELECT Immagine FROM tabArticoli WHERE idArticolo = @id";
                    cmd.Parameters.AddWithValue("@id", productId);
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        // Only one Read is done, so any further rows with the same id are ignored.
                        if (reader.Read() && !DBNull.Value.Equals(reader["Immagine"]))
                            
                            imagePathToReturn = reader["Immagine"] as String;
                        
                    }
                }
            }
            return imagePathToReturn;
        }

        /// <summary>
        /// Lists the images the stored procedure reports as removed for the product, each as a pair
        /// of remote image key and local path. RemoteKey must be non-NULL on every row, because
        /// Convert.ToInt32 throws on DBNull; a NULL PercorsoImmagine becomes a null Item2.
        /// </summary>
        public List<Tuple<int, String>> GetDeletedImagesInfo(int productLocalId)
        {
            List<Tuple<int, String>> listToReturn = new List<Tuple<int, string>>();
            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand cmd = conn.CreateCommand())
                {
                    cmd.CommandType = System.Data.CommandType.StoredProcedure;
                    cmd.CommandText = "dbo.ecommerce_getDeletedProductImages";
                    cmd.Parameters.AddWithValue("@IdProdotto", productLocalId);
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            int remoteId = Convert.ToInt32(reader["RemoteKey"]);
                            String reference = reader["PercorsoImmagine"] as String;
                            listToReturn.Add(new Tuple<int, string>(remoteId, reference));
                        }
                    }
                }
            }
            return listToReturn;
        }

        /// <summary>
        /// Returns the local paths the procedure reports as not yet synced; a NULL path is kept in
        /// the list as null, and nothing is checked on disk.
        /// </summary>
        public List<String> GetImagesPathNotYetSynced(int productLocalId)
        {
            List<String> listToReturn = new List<string>();
            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand cmd = conn.CreateCommand())
                {
                    cmd.CommandType = System.Data.CommandType.StoredProcedure;
                    cmd.CommandText = "dbo.ecommerce_getProductImagesNotYetSynced";
                    cmd.Parameters.AddWithValue("@IdProdotto", productLocalId);
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            listToReturn.Add(reader["PercorsoImmagine"] as String);
                        }
                    }
                }
            }
            return listToReturn;
        }

        public List<ImageInfo> GetAlreadySyncedImagesInfo(int productLocalId)
        {
            List<ImageInfo> listToReturn = new List<ImageInfo>();
            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand cmd = conn.CreateCommand())
                {
                    cmd.CommandType = System.Data.CommandType.StoredProcedure;
                    cmd.CommandText = "dbo.ecommerce_getProductImagesAlreadySynced";
                    cmd.Parameters.AddWithValue("@IdLocaleProdotto", productLocalId);
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            ImageInfo info = new ImageInfo();
                            info.productLocalId = Convert.ToInt64(reader["localKeyProdotto"]);
                            info.productRemoteId = Convert.ToInt64(reader["remoteKeyProdotto"]);
                            info.remoteId = Convert.ToInt64(reader["remoteKeyImmagine"]);
                            info.Percorso = reader["PercorsoImmagine"] as String;
                            listToReturn.Add(info);
                        }
                    }
                }
            }
            return listToReturn;
        }

        /// <summary>
        /// Pairs an image's local path with its own remote key and with its product's local and
        /// remote keys.
        /// </summary>
        public class ImageInfo
        {
            public Int64? remoteId;
            public Int64 productLocalId;
            public Int64? productRemoteId;
            public String Percorso;
        }




    }
}
