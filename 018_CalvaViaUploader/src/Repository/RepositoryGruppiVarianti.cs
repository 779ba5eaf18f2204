/*
 * Reads variant groups from the local database through two stored procedures and maps each row to
 * the nested GruppoVariante class. GetAll returns every group and is static. Get returns one group
 * by local id, or null when no row comes back; it is an instance method although it uses no
 * instance state. Both open their own connection from Program.ConnectionString.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;

namespace CalvaViaUploader.Repository
{
    public class RepositoryGruppiVarianti
    {
        public static List<GruppoVariante> GetAll()
        {
            var listaGrupppiVarianti = new List<GruppoVariante>();

            using (var conn = new SqlConnection(Program.ConnectionString))
            {
                conn.Open();

                // Costruisce la query.
                using (var cmd = conn.CreateCommand())
                {
                    cmd.CommandType = CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getGruppiVarianti";

                    using (var dr = cmd.ExecuteReader())
                        while (dr.Read())
                        {
                            // The as Int32? cast yields null for DBNull, and also for any boxed
                            // type other than Int32, so a remote id comes through only from an int
                            // column. Descrizione becomes name, which is null when DBNull.
                            var gruppoVariante = new GruppoVariante
                                                 {
                                                     localId = Convert.ToInt32(dr["localId"]),
                                                     remoteId = dr["remoteId"] as Int32?,
                                                     name = dr["Descrizione"] as String,
                                                 };

                            listaGrupppiVarianti.Add(gruppoVariante);
                        }
                }
            }

            return listaGrupppiVarianti;
        }

        public GruppoVariante Get(int idGruppoLocale)
        {
            GruppoVariante gruppoVariante = null;

            using (var conn = new SqlConnection(Program.ConnectionString))
            {
                conn.Open();

                // Costruisce la query.
                using (var cmd = conn.CreateCommand())
                {
                    cmd.CommandType = CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getGruppoVariante";

                    cmd.Parameters.AddWithValue("@IdGruppo", idGruppoLocale);

                    using (var dr = cmd.ExecuteReader())
                        if (dr.Read())
                        {
                            // Only the first row is read; any further rows are ignored.
                            gruppoVariante = new GruppoVariante
                                                 {
                                                     localId = Convert.ToInt32(dr["localId"]),
                                                     remoteId = dr["remoteId"] as Int32?,
                                                     name = dr["Descrizione"] as String,
                                                 };
                        }
                }
            }

            return gruppoVariante;
        }

        /// <summary>
        /// Plain holder: localId is the local key, remoteId the remote key or null, and name the
        /// group's Descrizione.
        /// </summary>
        public class GruppoVariante
        {
            public Int32 localId { get; set; }
            public Int32? remoteId { get; set; }
            public String name { get; set; }
        }
    }
}
