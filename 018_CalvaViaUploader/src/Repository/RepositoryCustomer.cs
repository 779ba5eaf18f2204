/*
 * Builds a Customer with one address from the single row that the stored procedure
 * prestashop_interface.getCustomer returns for a numeric id. It also reads and writes rows of
 * [dbo].[AssociationKey] whose Entity is fixed to 'customer'. As a side effect, GetBy stores the
 * row's Stato column in the public countryName field, so that field reflects the last customer
 * read. The connection string, host and API key come from the three-argument constructor and are
 * reused by every method.
 */
using System;
using log4net;
using System.Data.Linq;
using System.Collections.Generic;

using System.Data.SqlClient;
using Prestashop.Net.Api.Dal;
using Prestashop.Net.Api.Model;
using Prestashop.Net.Api.Factories;

namespace CalvaViaUploader.Repository
{
    class RepositoryCustomer
    {
        private static readonly ILog logger = LogManager.GetLogger(typeof(RepositoryCustomer).Name);
        private string connString;
        private string host;
        private string apiKey;
        public string countryName;
        public RepositoryCustomer(string connString, string host, string apiKey) {
            this.connString = connString;
            this.host = host;
            this.apiKey = apiKey;
        }
        /// <summary>
        /// Leaves connString, host and apiKey null, so the database methods need an instance built
        /// with the other constructor.
        /// </summary>
        public RepositoryCustomer() {

        }
        
        /// <summary>
        /// Ottiene l'oggetto da inviare a prestashop
        /// </summary>
        /// <param name="Codice1"></param>
        /// <returns></returns>
        public Customer GetBy(String Codice1)
        {
            Customer customer = null;
            
            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand()) {
                    comm.CommandType = System.Data.CommandType.StoredProcedure;
                    comm.CommandText = "prestashop_interface.getCustomer";
                    
                    // Codice1 must be a decimal integer string, because int.Parse throws
                    // FormatException on anything else; this happens after the connection is
                    // opened, and the using block still closes it.
                    comm.Parameters.AddWithValue("@IdCustomer", int.Parse(Codice1));
                    
                    CustomerDal dal = new CustomerDal(this.host, this.apiKey);
                    using (SqlDataReader reader = comm.ExecuteReader()) {
                        // Only the first row is used; if the procedure returns no row, customer
                        // stays null and GetBy returns null.
                        if (reader.Read())
                        {

                            String tmp = reader["Sesso"] as string;
                            int? sesso = null; // default in Prestashop
                            // Gender mapping: "M" gives 1, and any other non-empty value such as
                            // "F" gives 0. Null or empty leaves null, which GetValueOrDefault
                            // below turns into 0 as well.
                            if (tmp != null && !tmp.Equals(""))
                            {

                                if (tmp.Equals("M"))
                                    sesso = 1;
                                else
                                    sesso = 0;
                            }

                            customer = new Customer();
                            customer.GenderId = sesso.GetValueOrDefault();

                            // Optional columns are copied only when they are not DBNull; otherwise
                            // the property keeps the default of a new Customer or Address.
                            if (reader["DataNascita"] != null && !DBNull.Value.Equals(reader["DataNascita"]))
                            {
                                customer.Birthday = Convert.ToDateTime(reader["DataNascita"]);
                            }
                            
                            if (reader["Email"] != null && !DBNull.Value.Equals(reader["Email"]))
                                customer.Email = reader["Email"] as string;
                            
                            customer.Id = int.Parse(Codice1);

                            // StatoCliente here and RagioneSociale1 below are read without a
                            // DBNull check, so the procedure must return non-NULL values for them
                            // or the conversion throws.
                            customer.IsActive = Convert.ToBoolean(reader["StatoCliente"]);

                            customer.WebUsername = reader["WebUsername"] as string;

                            customer.FirstName = ((string)reader["RagioneSociale1"]);
                            if(reader["RagioneSociale2"] != null && !DBNull.Value.Equals(reader["RagioneSociale2"]))
                                customer.LastName = (reader["RagioneSociale2"] as string);
                            
                            
                            if (reader["NoteCliente"] != null && !DBNull.Value.Equals(reader["NoteCliente"]))
                                customer.Note = (reader["NoteCliente"] as string);
                            
                            CustomerAssociations associations = new CustomerAssociations();

                            Address address = new Address();

                            if (reader["Paese"] != null && !DBNull.Value.Equals(reader["Paese"]))
                                address.City = reader["Paese"] as string;

                            if (reader["Indirizzo"] != null && !DBNull.Value.Equals(reader["Indirizzo"]))
                                address.FirstLine = reader["Indirizzo"] as string;

                            if (reader["CAP"] != null && !DBNull.Value.Equals(reader["CAP"]))
                                address.ZipCode = reader["CAP"] as string;

                            if (reader["Telefono"] != null && !DBNull.Value.Equals(reader["Telefono"]))
                                address.Phone = reader["Telefono"] as string;

                            if (reader["Telefono2"] != null && !DBNull.Value.Equals(reader["Telefono2"]))
                                address.MobilePhone = reader["Telefono2"] as string;

                            // Convert.ToInt16 limits idCountry to the short range: 380 becomes
                            // 380, while any value over 32767 throws OverflowException.
                            if (reader["idCountry"] != null && !DBNull.Value.Equals(reader["idCountry"]))
                                address.CountryId = (int)Convert.ToInt16(reader["idCountry"]);

                            // Writes the shared countryName field; when Stato is NULL the previous
                            // value stays, possibly from an earlier customer.
                            if (reader["Stato"] != null && !DBNull.Value.Equals(reader["Stato"]))
                                this.countryName = (reader["Stato"] as string);

                            if (reader["Listino"] != null && !DBNull.Value.Equals(reader["Listino"]))
                                customer.DefaultGroupId = (Convert.ToInt32(reader["Listino"]));
                            
                            // The address reuses the customer's names, so LastName is null here
                            // when RagioneSociale2 was NULL. Id was assigned from Codice1 above,
                            // so Id.Value is present.
                            address.FirstName = customer.FirstName;
                            address.LastName = customer.LastName;
                            address.CustomerId = customer.Id.Value;
                            
                            associations.Addresses = new List<Address>();
                            associations.Addresses.Add(address);

                            customer.Associations = associations;
                        }
                    }
                }
            }


            return customer;
        }

        /// <summary>
        /// Returns -1 when no 'customer' row has this LocalKey, and the first row's RemoteKey when
        /// several do.
        /// </summary>
        public int GetAssociationKey(int idDB) {
            int remoteKey = -1;
            using (SqlConnection conn = new SqlConnection(connString)) {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand()) {
                    string query = "SELECT [RemoteKey] FROM [dbo].[AssociationKey] where [Entity] = 'customer' and [LocalKey] = @LocalKey";
                    comm.CommandText = query;
                    // The parameter type is declared explicitly as SqlDbType.Int rather than
                    // inferred through AddWithValue.
                    comm.Parameters.Add("@LocalKey", System.Data.SqlDbType.Int);
                    comm.Parameters["@LocalKey"].Value = idDB;
                    using (SqlDataReader read = comm.ExecuteReader()) {
                        if (read.Read())
                        {
                            remoteKey = Convert.ToInt32(read["RemoteKey"]);
                        }

                    }

                }
            }
            return remoteKey;

        }
        /// <summary>
        /// Returns every RemoteKey mapped to this local customer, or an empty list when there are
        /// none.
        /// </summary>
        public List<int> GetAssociationKeys(int idDB)
        {
            List <int> lista = new List<int>();

            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand())
                {
                    string query = "SELECT [RemoteKey] FROM [dbo].[AssociationKey] where [Entity] = 'customer' and [LocalKey] = @LocalKey";
                    comm.CommandText = query;
                    comm.Parameters.Add("@LocalKey", System.Data.SqlDbType.Int);
                    comm.Parameters["@LocalKey"].Value = idDB;
                    using (SqlDataReader read = comm.ExecuteReader())
                    {
                        while (read.Read())
                        {
                            lista.Add(Convert.ToInt32(read["RemoteKey"]));
                        }

                    }

                }
            }
            return lista;

        }
        /// <summary>
        /// Inserts a 'customer' pair without checking for an existing one, so repeated calls can
        /// leave GetAssociationKeys returning several keys for the same LocalKey.
        /// </summary>
        public void SetAssociationKey(int idDB, int idWeb)
        {
            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand())
                {
                    string query = "Insert into [dbo].[AssociationKey] ([Entity],[LocalKey],[RemoteKey]) Values ('customer' , @LocalKey, @RemoteKey)";
                    comm.CommandText = query;
                    comm.Parameters.Add("@LocalKey", System.Data.SqlDbType.Int);
                    comm.Parameters["@LocalKey"].Value = idDB;
                    comm.Parameters.Add("@RemoteKey", System.Data.SqlDbType.Int);
                    comm.Parameters["@RemoteKey"].Value = idWeb;
                    comm.ExecuteNonQuery();
                }
            }

        }

        /// <summary>
        /// Plain holder with the same three properties as Destinazione: a local key, an optional
        /// remote key and a name.
        /// </summary>
        public class Cliente
        {
            public int ChiaveLocale { get; set; }
            public int? ChiaveRemota { get; set; }
            public string Nome { get; set; }
        }
    }
}
