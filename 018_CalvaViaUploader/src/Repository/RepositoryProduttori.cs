/*
 * Looks up the manufacturer of a local product through the getManufacturerInfo stored procedure
 * and returns it as a Produttore. The returned object holds the local key, the remote key if one
 * exists, and a name passed through StringHelper.ToMakerName.
 */
using CalvaViaUploader.Helper;
using PrestaSharp.Entities;
using System;
using System.Data.SqlClient;

namespace CalvaViaUploader.Repository
{
    public class RepositoryProduttori
    {
        public class Produttore
        {
            public Int32 ChiaveLocale { get; set; }
            /// <summary>
            /// Null when the procedure returns NULL for chiaveRemota.
            /// </summary>
            public Int32? ChiaveRemota { get; set; }
            public string Nome { get; set; }
        }

        /// <summary>
        /// Reads only the first row. It returns null when the procedure returns no row for the
        /// product.
        /// </summary>
        public Produttore GetProduttoreProdotto(Int32 idProdottoLocale)
        {

            Produttore result = null;

            using (SqlConnection connection = new SqlConnection(Program.ConnectionString))
            {
                connection.Open();
                using (SqlCommand command = connection.CreateCommand())
                {

                    command.CommandType = System.Data.CommandType.StoredProcedure;
                    command.CommandText = "prestashop_interface.getManufacturerInfo";
                    command.Parameters.AddWithValue("@IdProdotto", idProdottoLocale);

                    using (SqlDataReader reader = command.ExecuteReader())
                    {
                        if (reader.Read())
                        {
                            result = new Produttore();
                            result.ChiaveLocale = Convert.ToInt32(reader["chiaveLocale"]);
                            if (!DBNull.Value.Equals(reader["chiaveRemota"]))
                            {
                                result.ChiaveRemota = Convert.ToInt32(reader["chiaveRemota"]);
                            }
                            // The name is null when the column is NULL, and it is handed to
                            // ToMakerName in that state.
                            result.Nome = reader["Nome"] as string;

                            //adattamento
                            result.Nome = StringHelper.ToMakerName(result.Nome);
                        }

                    }


                }
                return result;

            }
        }
    }
}
