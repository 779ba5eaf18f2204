/*
 * Reads variant values from the getValoriVariante stored procedure, either one value by its local
 * id or all values of a local group. Both methods call the same procedure with only one of its two
 * parameters, and they map the columns the same way into ValoreVariante, which pairs local ids
 * with remote ids.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;

namespace CalvaViaUploader.Repository
{
    public class RepositoryValoriVarianti
    {
        public class ValoreVariante
        {
            public int localId { get; set; }
            /// <summary>
            /// Nullable, because a value may not yet have a remote counterpart.
            /// </summary>
            public Int32? remoteId { get; set; }
            public Int32 localGruppoVarianteId { get; set; }
            public Int32 remoteGruppoVarianteId { get; set; }
            public string name { get; set; }
        }

        /// <summary>
        /// Returns the first row for the value id, or null if the procedure returns none.
        /// </summary>
        public ValoreVariante Get(Int32 idValoreLocale)
        {
            ValoreVariante result = null;

            using (SqlConnection connection = new SqlConnection(Program.ConnectionString))
            {
                connection.Open();
                using (SqlCommand command = connection.CreateCommand())
                {


                    command.CommandType = System.Data.CommandType.StoredProcedure;
                    command.CommandText = "prestashop_interface.getValoriVariante";
                    command.Parameters.AddWithValue("@IdValore", idValoreLocale);


                    using (SqlDataReader reader = command.ExecuteReader())
                    {

                        if (reader.Read())
                        {
                            result = new ValoreVariante();
                            result.localId = Convert.ToInt32(reader["localId"]);
                            // "as Int32?" gives null when the column is NULL, and also when the
                            // value is not boxed as an Int32, for example a bigint.
                            result.remoteId = reader["remoteId"] as Int32?;
                            result.localGruppoVarianteId = Convert.ToInt32(reader["localGruppoId"]);
                            // Convert.ToInt32 throws InvalidCastException on NULL, so the group
                            // must already have a remote id.
                            result.remoteGruppoVarianteId = Convert.ToInt32(reader["remoteGruppoId"]);
                            result.name = reader["Descrizione"] as string;
                        }

                    }


                }
                return result;

            }
        }

        /// <summary>
        /// Returns every value of the local group in reader order. The list is created up front, so
        /// a group with no values gives an empty list, never null.
        /// </summary>
        public List<ValoreVariante> GetValoriOfGruppo(Int32 idGruppoLocale)
        {
            List<ValoreVariante> result = new List<ValoreVariante>();

            using (SqlConnection connection = new SqlConnection(Program.ConnectionString))
            {
                connection.Open();
                using (SqlCommand command = connection.CreateCommand())
                {


                    command.CommandType = System.Data.CommandType.StoredProcedure;
                    command.CommandText = "prestashop_interface.getValoriVariante";
                    // Only @IdGruppo is passed here, while Get passes only @IdValore.
                    command.Parameters.AddWithValue("@IdGruppo", idGruppoLocale);
                    

                    using (SqlDataReader reader = command.ExecuteReader())
                    {

                        while (reader.Read())
                        {
                            ValoreVariante valoreCorrente = new ValoreVariante();
                            valoreCorrente.localId = Convert.ToInt32(reader["localId"]);
                            valoreCorrente.remoteId = reader["remoteId"] as Int32?;
                            valoreCorrente.localGruppoVarianteId = Convert.ToInt32(reader["localGruppoId"]);
                            valoreCorrente.remoteGruppoVarianteId = Convert.ToInt32(reader["remoteGruppoId"]);
                            valoreCorrente.name = reader["Descrizione"] as string;

                            result.Add(valoreCorrente);
                        }

                    }


                }
                return result;

            }
        }
    }

   
}
