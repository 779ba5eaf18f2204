/*
 * Keeps the table [dbo].[AssociationKey], which pairs a local database key (LocalKey) with a
 * remote key (RemoteKey) for a given Entity string. Optional columns hold an image path, three
 * variant ids, a barcode, an idListino and a boolean value. The SetAssociationKey overloads insert
 * rows, and the remove methods delete rows matched on different combinations of columns.
 * UpdateAssociationKey rewrites the variant and path columns of an existing pair, and the Get
 * methods look keys up in either direction. Every method opens its own SqlConnection from the
 * stored connection string and closes it on return, so consecutive calls run as separate
 * statements with no shared transaction.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Prestashop.Net.Api.Dal;
using System.Data.SqlClient;

namespace CalvaViaUploader.Repository
{
    class AssociationKeyRepository
    {
        /// <summary>
        /// Connection string handed to every SqlConnection created below; it is set once in the
        /// constructor and never changed, and it is the only state kept between calls.
        /// </summary>
        private string connString;
        public AssociationKeyRepository(string connString) {
            this.connString = connString;
        }

        /// <summary>
        /// Inserts a pair with an image path; the variant, barcode, idListino and boolean columns
        /// are not listed, so they get whatever the table gives unlisted columns. percorsoImmagine
        /// must be non-null, because SqlClient treats a parameter whose value is null as not
        /// supplied and ExecuteNonQuery then throws.
        /// </summary>
        public void SetAssociationKey(int idDB, int idWeb, string Entity, string percorsoImmagine) {
            using (SqlConnection conn = new SqlConnection(connString)) {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand()) {
                    string query = "Insert into [dbo].[AssociationKey] ([Entity],[LocalKey],[RemoteKey],[PercorsoImmagine]) Values (@Entity , @LocalKey, @RemoteKey, @PercorsoImmagine)";
                    comm.CommandText = query;
                    comm.Parameters.AddWithValue("@Entity", Entity);
                    comm.Parameters.AddWithValue("@LocalKey", idDB);
                    comm.Parameters.AddWithValue("@RemoteKey", idWeb);
                    comm.Parameters.AddWithValue("@PercorsoImmagine", percorsoImmagine);
                    // No check for an existing row is made, so calling twice with the same Entity
                    // and keys attempts two inserts; whether the second succeeds depends on the
                    // table's constraints.
                    comm.ExecuteNonQuery();
                }
            }

        }
        
            /// <summary>
            /// Plain pair insert with only Entity, LocalKey and RemoteKey, for when there is no
            /// extra data to record.
            /// </summary>
            public void SetAssociationKey(int idDB, int idWeb, string Entity)
        {
            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand())
                {
                    string query = "Insert into [dbo].[AssociationKey] ([Entity],[LocalKey],[RemoteKey]) Values (@Entity , @LocalKey, @RemoteKey)";
                    comm.CommandText = query;
                    comm.Parameters.AddWithValue("@Entity", Entity);
                    comm.Parameters.AddWithValue("@LocalKey", idDB);
                    comm.Parameters.AddWithValue("@RemoteKey", idWeb);
                    comm.ExecuteNonQuery();
                }
            }
        }

            /// <summary>
            /// The bool sits between idWeb and Entity in the signature and is written to
            /// ValoreDatoUlterioreBooleano; RemoveAssociationKey(string, bool, int) deletes by that
            /// same column.
            /// </summary>
            public void SetAssociationKey(int idDB, int idWeb, bool value, string Entity)
            {
                using (SqlConnection conn = new SqlConnection(connString))
                {
                    conn.Open();
                    using (SqlCommand comm = conn.CreateCommand())
                    {
                        string query = "Insert into [dbo].[AssociationKey] ([Entity],[LocalKey],[ValoreDatoUlterioreBooleano],[RemoteKey]) Values (@Entity , @LocalKey, @valoreBool, @RemoteKey)";
                        comm.CommandText = query;
                        comm.Parameters.AddWithValue("@Entity", Entity);
                        comm.Parameters.AddWithValue("@LocalKey", idDB);
                        comm.Parameters.AddWithValue("@valoreBool", value);
                        comm.Parameters.AddWithValue("@RemoteKey", idWeb);
                        comm.ExecuteNonQuery();
                    }
                }
            

        }
        /// <summary>
        /// Inserts a pair together with three variant ids and a barcode but no image path; barcode
        /// must be non-null for the same AddWithValue reason as the path in the first overload.
        /// </summary>
        public void SetAssociationKey(int idDB, int idWeb, string Entity, int idVariante1, int idVariante2, int idVariante3, string barcode) {
            using (SqlConnection conn = new SqlConnection(connString)) {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand()) {
                    string query = "Insert into [dbo].[AssociationKey] ([Entity],[LocalKey],[RemoteKey],[idVariante1],[idVariante2],[idVariante3],[Barcode]) Values (@Entity, @LocalKey, @RemoteKey, @idVariante1, @idVariante2, @idVariante3, @Barcode)";
                    comm.CommandText = query;
                    comm.Parameters.AddWithValue("@Entity", Entity);
                    comm.Parameters.AddWithValue("@LocalKey", idDB);
                    comm.Parameters.AddWithValue("@RemoteKey", idWeb);
                    comm.Parameters.AddWithValue("@idVariante1", idVariante1);
                    comm.Parameters.AddWithValue("@idVariante2", idVariante2);
                    comm.Parameters.AddWithValue("@idVariante3", idVariante3);
                    comm.Parameters.AddWithValue("@Barcode", barcode);
                    comm.ExecuteNonQuery();
                }
            }
        }

        /// <summary>
        /// Same columns as the barcode overload plus PercorsoImmagine. SQL parameters bind by name,
        /// so the column order in the statement differing from the order of the Add calls has no
        /// effect.
        /// </summary>
        public void SetAssociationKey(int idDB, int idWeb, string Entity, int idVariante1, int idVariante2, int idVariante3, string barcode, string percorso)
        {
            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand())
                {
                    string query = "Insert into [dbo].[AssociationKey] ([Entity],[LocalKey],[PercorsoImmagine],[RemoteKey],[idVariante1],[idVariante2],[idVariante3],[Barcode]) Values (@Entity, @LocalKey, @PercorsoImmagine, @RemoteKey, @idVariante1, @idVariante2, @idVariante3, @Barcode)";
                    comm.CommandText = query;
                    comm.Parameters.AddWithValue("@Entity", Entity);
                    comm.Parameters.AddWithValue("@LocalKey", idDB);
                    comm.Parameters.AddWithValue("@RemoteKey", idWeb);
                    comm.Parameters.AddWithValue("@PercorsoImmagine", percorso);
                    comm.Parameters.AddWithValue("@idVariante1", idVariante1);
                    comm.Parameters.AddWithValue("@idVariante2", idVariante2);
                    comm.Parameters.AddWithValue("@idVariante3", idVariante3);
                    comm.Parameters.AddWithValue("@Barcode", barcode);
                    comm.ExecuteNonQuery();
                }
            }
        }

        /// <summary>
        /// The seventh argument here is an int written to idListino, while in the barcode overload
        /// it is a string, so the argument's type alone picks which column gets filled.
        /// </summary>
        public void SetAssociationKey(int idDB, int idWeb, string Entity, int idVariante1, int idVariante2, int idVariante3, int idListino)
        {
            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand())
                {
                    string query = "Insert into [dbo].[AssociationKey] ([Entity],[LocalKey],[RemoteKey],[idVariante1],[idVariante2],[idVariante3],[idListino]) Values (@Entity, @LocalKey, @RemoteKey, @idVariante1, @idVariante2, @idVariante3, @idListino)";
                    comm.CommandText = query;
                    comm.Parameters.AddWithValue("@Entity", Entity);
                    comm.Parameters.AddWithValue("@LocalKey", idDB);
                    comm.Parameters.AddWithValue("@RemoteKey", idWeb);
                    comm.Parameters.AddWithValue("@idVariante1", idVariante1);
                    comm.Parameters.AddWithValue("@idVariante2", idVariante2);
                    comm.Parameters.AddWithValue("@idVariante3", idVariante3);
                    comm.Parameters.AddWithValue("@idListino", idListino);
                    comm.ExecuteNonQuery();
                }
            }
        }
        /// <summary>
        /// Takes the image path as the first argument, while the barcode overload has the same
        /// parameter types with the string last, so argument position decides the column. For
        /// example SetAssociationKey("a.jpg", 5, 9, e, 1, 2, 3) stores "a.jpg" as PercorsoImmagine,
        /// but SetAssociationKey(5, 9, e, 1, 2, 3, "a.jpg") stores it as Barcode.
        /// </summary>
        public void SetAssociationKey(string percorsoImmagine, int idDB, int idWeb, string Entity, int idVariante1, int idVariante2, int idVariante3)
        {
            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand())
                {
                    string query = "Insert into [dbo].[AssociationKey] ([Entity],[LocalKey],[RemoteKey],[PercorsoImmagine],[idVariante1],[idVariante2],[idVariante3]) Values (@Entity, @LocalKey, @RemoteKey, @percorsoImmagine, @idVariante1, @idVariante2, @idVariante3)";
                    comm.CommandText = query;
                    comm.Parameters.AddWithValue("@Entity", Entity);
                    comm.Parameters.AddWithValue("@LocalKey", idDB);
                    comm.Parameters.AddWithValue("@RemoteKey", idWeb);
                    comm.Parameters.AddWithValue("@idVariante1", idVariante1);
                    comm.Parameters.AddWithValue("@idVariante2", idVariante2);
                    comm.Parameters.AddWithValue("@idVariante3", idVariante3);
                    comm.Parameters.AddWithValue("@percorsoImmagine", percorsoImmagine);
                    comm.ExecuteNonQuery();
                }
            }
        }

        /// <summary>
        /// Deletes every row for this Entity and LocalKey, whatever their RemoteKey, path or
        /// variants, so a local key mapped to several remote rows loses all of them. Deleting no
        /// rows raises no error.
        /// </summary>
        public void removeAssociationKey(int idDB, string Entity)
        {
            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand())
                {
                    string query = "delete [dbo].[AssociationKey] where [Entity] = @Entity and [LocalKey]=  @LocalKey";
                    comm.CommandText = query;
                    comm.Parameters.AddWithValue("@Entity", Entity);
                    comm.Parameters.AddWithValue("@LocalKey", idDB);
                    comm.ExecuteNonQuery();
                }
            }

           
        }
        /// <summary>
        /// Narrows the delete to one image path; because SQL equality never matches NULL, rows
        /// stored without a path are not removed by this overload.
        /// </summary>
        public void removeAssociationKey(int idDB, string Entity, string percorsoImmagine)
        {
            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand())
                {
                    string query = "delete [dbo].[AssociationKey] where [Entity] = @Entity and [LocalKey]=  @LocalKey and [PercorsoImmagine] = @PercorsoImmagine";
                    comm.CommandText = query;
                    comm.Parameters.AddWithValue("@Entity", Entity);
                    comm.Parameters.AddWithValue("@LocalKey", idDB);
                    comm.Parameters.AddWithValue("@PercorsoImmagine", percorsoImmagine);
                    comm.ExecuteNonQuery();
                }
            }


        }
        
        /// <summary>
        /// Deletes only the exact pair, leaving any other remote keys mapped to the same LocalKey
        /// in place.
        /// </summary>
        public void RemoveAssociationKey(int idDB, string Entity, int idWeb)
        {
            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand())
                {
                    string query = "delete [dbo].[AssociationKey] where [Entity] = @Entity and [LocalKey]=  @LocalKey and [RemoteKey] = @RemoteKey";
                    comm.CommandText = query;
                    comm.Parameters.AddWithValue("@Entity", Entity);
                    comm.Parameters.AddWithValue("@LocalKey", idDB);
                    comm.Parameters.AddWithValue("@RemoteKey", idWeb);
                    comm.ExecuteNonQuery();
                }
            }


        }
        /// <summary>
        /// Matches on RemoteKey alone, so every local key mapped to that remote id for the Entity
        /// is removed.
        /// </summary>
        public void RemoveAssociationKey(string Entity, int idWeb)
        {
            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand())
                {
                    string query = "delete [dbo].[AssociationKey] where [Entity] = @Entity and [RemoteKey] = @RemoteKey";
                    comm.CommandText = query;
                    comm.Parameters.AddWithValue("@Entity", Entity);
                    comm.Parameters.AddWithValue("@RemoteKey", idWeb);
                    comm.ExecuteNonQuery();
                }
            }


        }
        /// <summary>
        /// Adds the boolean column to the match; rows whose ValoreDatoUlterioreBooleano is NULL
        /// never compare equal and are kept.
        /// </summary>
        public void RemoveAssociationKey(string Entity,bool value,  int idWeb)
        {
            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand())
                {
                    string query = "delete [dbo].[AssociationKey] where [Entity] = @Entity and [RemoteKey] = @RemoteKey and ValoreDatoUlterioreBooleano = @ValoreBool";
                    comm.CommandText = query;
                    comm.Parameters.AddWithValue("@Entity", Entity);
                    comm.Parameters.AddWithValue("@RemoteKey", idWeb);
                    comm.Parameters.AddWithValue("@ValoreBool", value);
                    comm.ExecuteNonQuery();
                }
            }


        }

        /// <summary>
        /// Finds the row by the full Entity, RemoteKey and LocalKey triple and overwrites the three
        /// variant ids and the path, leaving Barcode, idListino and the boolean as they were. If no
        /// row matches, nothing is updated or inserted and no error is raised.
        /// </summary>
        public void UpdateAssociationKey(int idDB, int idWeb, string Entity, int idVariante1, int idVariante2, int idVariante3, string percorso)
        {
            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand())
                {
                    string query = "UPDATE [dbo].[AssociationKey] set [idVariante1]=@idVariante1, [idVariante2]=@idVariante2, [idVariante3]=@idVariante3, [PercorsoImmagine]=@PercorsoImmagine where [Entity] = @Entity and [RemoteKey] = @RemoteKey and [LocalKey] = @LocalKey";
                    comm.CommandText = query;
                    comm.Parameters.AddWithValue("@idVariante1", idVariante1);
                    comm.Parameters.AddWithValue("@idVariante2", idVariante2);
                    comm.Parameters.AddWithValue("@idVariante3", idVariante3);
                    comm.Parameters.AddWithValue("@PercorsoImmagine", percorso);
                    comm.Parameters.AddWithValue("@Entity", Entity);
                    comm.Parameters.AddWithValue("@RemoteKey", idWeb);
                    comm.Parameters.AddWithValue("@LocalKey", idDB);
                    comm.ExecuteNonQuery();
                }
            }

        }

        /// <summary>
        /// Returns 0 when no row matches, which reads the same as a stored LocalKey of 0.
        /// </summary>
        public int GetLocalIdBy(int idWeb, String Entity) {
            int localKey = 0;
            using (SqlConnection conn = new SqlConnection(connString)) {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand()) {
                    string query = "select LocalKey from [dbo].[AssociationKey] where [Entity] = @Entity and [RemoteKey]=  @RemoteKey";
                    comm.CommandText = query;
                    comm.Parameters.AddWithValue("@Entity", Entity);
                    comm.Parameters.AddWithValue("@RemoteKey", idWeb);
                    using (SqlDataReader read = comm.ExecuteReader()) {
                        // The loop keeps overwriting localKey, so when several rows share the
                        // Entity and RemoteKey, the last row the reader returns wins; the query
                        // sets no order.
                        while (read.Read()) {
                            localKey = Convert.ToInt32(read["LocalKey"]);
                        }
                    }

                }
            }
            return localKey;

        }
        public int? GetRemoteIdBy(int idLocal, String Entity)
        {
            // Unlike GetLocalIdBy, a missing row yields null rather than 0.
            int? localKey = null;
            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand())
                {
                    string query = "select RemoteKey from [dbo].[AssociationKey] where [Entity] = @Entity and [LocalKey] = @LocalKey";
                    comm.CommandText = query;
                    comm.Parameters.AddWithValue("@Entity", Entity);
                    comm.Parameters.AddWithValue("@LocalKey", idLocal);
                    using (SqlDataReader read = comm.ExecuteReader())
                    {
                        // Only the first row is read; if the LocalKey maps to several remote keys,
                        // the result is whichever row the server returns first.
                        if (read.Read())
                            localKey = Convert.ToInt32(read["RemoteKey"]);
                    }

                }
            }
            return localKey;

        }

        /// <summary>
        /// Collects PercorsoImmagine from every row with this Entity and LocalKey, one entry per
        /// row, and returns an empty list when none match.
        /// </summary>
        public List<string> GetPercorsoImmagine(int idProdotto, String Entity) {
            List<string> percorsi = new List<string>();
            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand())
                {
                    string query = "select PercorsoImmagine from [dbo].[AssociationKey] where [Entity] = @Entity and [LocalKey] = @LocalKey";
                    comm.CommandText = query;
                    comm.Parameters.AddWithValue("@Entity", Entity);
                    comm.Parameters.AddWithValue("@LocalKey", idProdotto);
                    using (SqlDataReader read = comm.ExecuteReader())
                    {
                        while (read.Read())
                        {
                                // Each matching row must have a non-NULL path, since casting a
                                // DBNull value to string throws InvalidCastException.
                                percorsi.Add((string) read["PercorsoImmagine"]);
                        }
                    }

                }
            }
            return percorsi;
        }



        }
    }
