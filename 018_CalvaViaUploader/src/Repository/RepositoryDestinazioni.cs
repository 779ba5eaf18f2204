/*
 * Moves customer destinations (shipping addresses) between the local SQL Server database and
 * PrestaShop addresses read through the web service. Rows come from stored procedures in the
 * prestashop_interface schema, or from tabDestinazioni directly, and are mapped column by column
 * onto PrestaSharp address entities. The country is resolved in two steps: the local country name
 * becomes an ISO code through tabStati, and that code is then looked up among the remote
 * countries. The AssociationKey table records pairs of local and remote ids under the entity name
 * 'addresses'. Each method opens and closes its own connection, so nothing is held open between
 * calls.
 */
using CalvaViaUploader.Helper;
using PrestaSharp.Entities;
using PrestaSharp.Factories;
using log4net;
using Prestashop.Net.Api.Builders;
using Prestashop.Net.Api.Model;
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;

namespace CalvaViaUploader.Repository
{
    class RepositoryDestinazioni
    {
        private static readonly ILog logger = LogManager.GetLogger(typeof(RepositoryDestinazioni).Name);

        /// <summary>
        /// Connection string used only by GetIsoCode, SetAssociationKey and GetAssociationKey. The
        /// other methods read Program.ConnectionString directly, so with the three-argument
        /// constructor the two groups of methods can reach different databases.
        /// </summary>
        string connString;
        string host;
        string apiKey;

        public RepositoryDestinazioni(string connString, string host, string apiKey)
        {

            this.connString = connString;
            this.host = host;
            this.apiKey = apiKey;
        }

        /// <summary>
        /// Only connString is assigned here, taken from Program.ConnectionString, so every method
        /// of an instance built this way uses the same database; host and apiKey stay null.
        /// </summary>
        public RepositoryDestinazioni()
        {
            connString = Program.ConnectionString;
        }

        /// <summary>
        /// Returns the local key of each destination of the given local customer, with its remote
        /// key when it has one, in the order the stored procedure returns the rows.
        /// </summary>
        public List<Destinazione> GetDestinazioniCliente(int idClienteLocale)
        {
            List<Destinazione> destinazioni = null;

            using (SqlConnection connection = new SqlConnection(Program.ConnectionString))
            {
                connection.Open();
                using (SqlCommand command = connection.CreateCommand())
                {


                    command.CommandType = System.Data.CommandType.StoredProcedure;
                    command.CommandText = "prestashop_interface.getDestinazioniCliente";
                    command.Parameters.AddWithValue("@idCliente", idClienteLocale);

                    using (SqlDataReader reader = command.ExecuteReader())
                    {
                        // The list is created as soon as the reader opens, so a customer with no
                        // destinations gets an empty list rather than null.
                        destinazioni = new List<Destinazione>();
                        while (reader.Read())
                        {
                            Destinazione dest = new Destinazione();
                            dest.ChiaveLocale = Convert.ToInt32(reader["chiaveLocale"]);
                            // When chiaveRemota is NULL, ChiaveRemota is left unset.
                            // GetDestinazioneCliente reads it with .Value, so it needs a
                            // destination whose remote key is set.
                            if (!DBNull.Value.Equals(reader["chiaveRemota"]))
                            {
                                dest.ChiaveRemota = Convert.ToInt32(reader["chiaveRemota"]);
                            }
                            destinazioni.Add(dest);
                        }

                    }


                }
                return destinazioni;

            }
        }

        /// <summary>
        /// Builds one PrestaSharp address per row of getDestinazioni for the local customer.
        /// toRemote decides whether the local destination id is kept and which customer id is
        /// written into id_customer. Rows with no country are dropped, so the result can be shorter
        /// than the row count.
        /// </summary>
        public List<PrestaSharp.Entities.address> GetDestinazioni(Prestashop.Net.Api.Model.Customer customerLocale, int idClienteRemota, bool toRemote)
        {
            //nel caso di toRemote l'id NON deve essere valorizzato
            List<PrestaSharp.Entities.address> addresses = null;
            using (SqlConnection connection = new SqlConnection(Program.ConnectionString))
            {
                connection.Open();
                using (SqlCommand command = connection.CreateCommand())
                {


                    command.CommandType = System.Data.CommandType.StoredProcedure;
                    command.CommandText = "prestashop_interface.getDestinazioni";
                    command.Parameters.AddWithValue("@idCustomer", customerLocale.Id);

                    using (SqlDataReader reader = command.ExecuteReader())
                    {
                        addresses = new List<PrestaSharp.Entities.address>();
                        while (reader.Read())
                        {
                            address address = new address();

                            Int32 idDestinazione = Convert.ToInt32(reader["idDestinazione"]);

                            // When the address is not going to the remote side, the local
                            // idDestinazione goes into id, and id_customer takes the local
                            // customer id instead of idClienteRemota.
                            if (!toRemote)
                                address.id = (long)idDestinazione;

                            if (toRemote)
                                address.id_customer = (long)idClienteRemota;
                            else
                                address.id_customer = (long?)customerLocale.Id;

                            // Indirizzo fills both address1 and alias, so the alias is the street
                            // text itself.
                            if (!DBNull.Value.Equals(reader["Indirizzo"]))
                                address.address1 = reader["Indirizzo"] as string;

                            if (!DBNull.Value.Equals(reader["Indirizzo"]))
                                address.alias = reader["Indirizzo"] as string;

                            // The city is set only when both Citta and Provincia are present. For
                            // example, Citta "Milano" and Provincia "MI" give "Milano (MI)". If
                            // either one is NULL, city stays unset.
                            if (!DBNull.Value.Equals(reader["Citta"])
                                && !DBNull.Value.Equals(reader["Provincia"]))
                                address.city = (reader["Citta"] as string) + " (" + reader["Provincia"] + ")";

                            if (!DBNull.Value.Equals(reader["Telefono"]))
                                address.phone = reader["Telefono"] as string;

                            if (!DBNull.Value.Equals(reader["PartitaIva"]))
                                address.vat_number = reader["PartitaIva"] as string;

                            // dni comes from the customer and not from the row, so every address
                            // of the customer gets the same value.
                            if (customerLocale.Siret != null)
                                address.dni = customerLocale.Siret;

                            if (!DBNull.Value.Equals(reader["CAP"]))
                                address.postcode = reader["CAP"] as string;

                            if (!DBNull.Value.Equals(reader["RagioneSociale"]))
                                address.company = reader["RagioneSociale"] as string; //[company]

                            if (!DBNull.Value.Equals(reader["WebUserName"]))
                                address.webUserName = reader["WebUserName"] as string;

                            string stato = null;
                            if (!DBNull.Value.Equals(reader["Stato"]))
                            { stato = reader["Stato"] as string; }

                            //Nazione
                            if (stato == null)
                            {
                                // The row is skipped and not added to the list. When toRemote is
                                // true, id was never assigned, so the id in this message is not
                                // the local destination id.
                                logger.Warn("Non ho reperito la nazione per la destinazione con id <" + address.id + ">");
                                continue;
                            }
                            long idLanguage = (long)Program.LanguageId.Value;
                            string isoCodeNazione = null;
                            // Each row costs one extra database query and one web service call for
                            // the country. Nothing is cached between rows.
                            isoCodeNazione = GetIsoCode(stato);
                            CountryFactory countryFactory = new CountryFactory(Program.Host, Program.APIKey);
                            Dictionary<string, string> filtriN = new Dictionary<string, string>();
                            filtriN.Add("iso_code", isoCodeNazione);
                            // Only the first country returned is used. If none is found,
                            // id_country stays unset, but the address is still added.
                            var countries = countryFactory.GetByFilter(filtriN, null, "1");

                            if (countries != null && countries.Count > 0)
                            {
                                address.id_country = countries[0].id;
                            }

                            address.firstname = customerLocale.FirstName;
                            // Last name falls back to the first name when it is null or blank. For
                            // example, FirstName "Rossi" with LastName "  " gives "Rossi" for
                            // both.
                            address.lastname = (customerLocale.LastName == null || customerLocale.LastName.Trim() == "") ? customerLocale.FirstName : customerLocale.LastName;

                            addresses.Add(address);

                        }

                    }


                }
                return addresses;

            }
        }

        /// <summary>
        /// Returns the CodiceISO of the first tabStati row whose Descrizione matches, or null if no
        /// row matches, the value is NULL, or the query fails.
        /// </summary>
        public string GetIsoCode(string descr)
        {
            try
            {
                using (SqlConnection connection = new SqlConnection(connString))
                {
                    connection.Open();
                    using (SqlCommand command = connection.CreateCommand())
                    {
                        // UPPER is applied only to the parameter, so a match requires Descrizione
                        // to be stored in upper case, unless the column collation ignores case.
                        string sql = "select CodiceISO from tabStati where Descrizione=UPPER(@Descrizione)";
                        command.CommandText = sql;
                        // A null description is sent as an empty string instead of a null
                        // parameter.
                        command.Parameters.AddWithValue("@Descrizione", (object)descr ?? string.Empty);


                        using (SqlDataReader rdr = command.ExecuteReader())
                        {
                            if (rdr.Read())
                            {
                                return rdr["CodiceISO"] as String;
                            }
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                // The exception is only logged, and the method falls through to return null, so
                // callers cannot tell a failure from a missing country.
                logger.Error(" -> Error: " + ex.Message);
            }

            return null;
        }

        /// <summary>
        /// Inserts one AssociationKey row linking a local destination id to a remote address id.
        /// The method does not check whether a row for that local id already exists, so a repeated
        /// call inserts another row.
        /// </summary>
        public void SetAssociationKey(Int32 idDB, Int32 idWeb)
        {


            using (SqlConnection connection = new SqlConnection(connString))
            {
                connection.Open();
                using (SqlCommand command = connection.CreateCommand())
                {

                    string sql = "Insert into [dbo].[AssociationKey] ([Entity],[LocalKey],[RemoteKey]) Values ('addresses' , @LocalKey, @RemoteKey)";
                    command.CommandText = sql;

                    command.Parameters.Add("@LocalKey", System.Data.SqlDbType.Int);
                    command.Parameters["@LocalKey"].Value = idDB;

                    command.Parameters.Add("@RemoteKey", System.Data.SqlDbType.Int);
                    command.Parameters["@RemoteKey"].Value = idWeb;

                    command.ExecuteNonQuery();

                }
            }
        }

        /// <summary>
        /// Returns the remote address id recorded for a local destination id, or 0 when no row
        /// exists, so 0 has to be read as "not associated".
        /// </summary>
        public int GetAssociationKey(Int32 idDB)
        {
            int associationKey = 0;
            using (SqlConnection connection = new SqlConnection(connString))
            {
                connection.Open();
                using (SqlCommand command = connection.CreateCommand())
                {

                    string sql = "SELECT [RemoteKey] FROM [dbo].[AssociationKey] where [Entity] = 'addresses' and [LocalKey] = @LocalKey";
                    command.CommandText = sql;

                    command.Parameters.Add("@LocalKey", System.Data.SqlDbType.Int);
                    command.Parameters["@LocalKey"].Value = idDB;


                    using (SqlDataReader rdr = command.ExecuteReader())
                    {
                        // If several rows match, each one overwrites the last, and the query has
                        // no ORDER BY, so which remote key is returned is not defined.
                        while (rdr.Read())
                        {
                            associationKey = Convert.ToInt32(rdr["RemoteKey"]);
                        }

                    }

                }
                return associationKey;

            }
        }


        /// <summary>
        /// Rebuilds an existing remote address from the current local data. The identity comes from
        /// the remote record, and the content comes from the tabDestinazioni row of
        /// destKeys.ChiaveLocale.
        /// </summary>
        public address GetDestinazioneCliente(
            Destinazione destKeys,
            Prestashop.Net.Api.Model.Customer customerLocale)
        {

            Int32 idDB = destKeys.ChiaveLocale;
            // .Value throws InvalidOperationException when the destination has no remote key.
            Int32 idWebDest = destKeys.ChiaveRemota.Value;

            address address = new address();



            AddressFactory address_factory = new AddressFactory(Program.Host, Program.APIKey);
            // The remote address is fetched before the local query, so the web service call
            // happens even when the local row turns out to be missing.
            address addressWebsite = address_factory.Get(idWebDest);

            using (SqlConnection conn_main = new SqlConnection(Program.ConnectionString))
            {

                conn_main.Open();
                using (SqlCommand cmd = conn_main.CreateCommand())
                {

                    cmd.CommandType = System.Data.CommandType.Text;
                    cmd.CommandText = "select idDestinazione,idCliente,RagioneSociale,Indirizzo,CAP,Citta,Provincia ,Stato,Predefinita,Locked,dataAgg,UtenteUltimoAccesso,isFatturazione,coloreDestinazione,idZona,CodiceDestinazione,PartitaIva,Telefono,WebUserName from tabDestinazioni where idDestinazione = " + idDB;

                    using (SqlDataReader rdr = cmd.ExecuteReader())
                    {


                        // If no local row exists, the newly created address is returned with no
                        // field set, not null.
                        if (rdr.Read())
                        {


                            // id and id_customer are copied from the remote record, so the result
                            // carries the remote address's identity and not the local
                            // idDestinazione.
                            address.id = addressWebsite.id;
                            address.id_customer = addressWebsite.id_customer;

                            if (!DBNull.Value.Equals(rdr["Indirizzo"]))
                                address.address1 = rdr["Indirizzo"] as string;

                            if (!DBNull.Value.Equals(rdr["Indirizzo"]))
                                address.alias = rdr["Indirizzo"] as string;

                            if (!DBNull.Value.Equals(rdr["Citta"])
                                && !DBNull.Value.Equals(rdr["Provincia"]))
                                address.city = (rdr["Citta"] as string) + " (" + rdr["Provincia"] + ")";

                            if (!DBNull.Value.Equals(rdr["Telefono"]))
                                address.phone = rdr["Telefono"] as string;

                            if (!DBNull.Value.Equals(rdr["PartitaIva"]))
                                address.vat_number = rdr["PartitaIva"] as string;

                            if (customerLocale.Siret != null)
                                address.dni = customerLocale.Siret;

                            if (!DBNull.Value.Equals(rdr["CAP"]))
                                address.postcode = rdr["CAP"] as string;

                            if (!DBNull.Value.Equals(rdr["RagioneSociale"]))
                                address.company = rdr["RagioneSociale"] as string; //[company]

                            if (!DBNull.Value.Equals(rdr["WebUserName"]))
                                address.webUserName = rdr["WebUserName"] as string;

                            string stato = null;
                            if (!DBNull.Value.Equals(rdr["Stato"]))
                            { stato = rdr["Stato"] as string; }

                            //Nazione
                            if (stato == null)
                            {
                                logger.Warn("Non ho reperito la nazione per la destinazione con id <" + address.id + ">");
                                // Unlike GetDestinazioni, which skips such a row, a missing
                                // country here makes the whole call return null.
                                return null;
                            }
                            long idLanguage = (long)Program.LanguageId.Value;
                            string isoCodeNazione = null;
                            isoCodeNazione = GetIsoCode(stato);
                            CountryFactory countryFactory = new CountryFactory(Program.Host, Program.APIKey);
                            Dictionary<string, string> filtriN = new Dictionary<string, string>();
                            filtriN.Add("iso_code", isoCodeNazione);
                            var countries = countryFactory.GetByFilter(filtriN, null, "1");

                            if (countries != null && countries.Count > 0)
                            {
                                address.id_country = countries[0].id;
                            }

                            address.firstname = customerLocale.FirstName;
                            address.lastname = (customerLocale.LastName == null || customerLocale.LastName.Trim() == "") ? customerLocale.FirstName : customerLocale.LastName;
                        }
                    }
                }
            }

            return address;
        }



        /// <summary>
        /// Counts the rows returned by the same stored procedure that GetDestinazioniCliente uses,
        /// without building any objects. It returns 0 when there are none.
        /// </summary>
        public int GetNumeroDestinazioniCliente(int idClienteLocale)
        {
            int numeroDestinazioni = 0;

            using (SqlConnection connection = new SqlConnection(Program.ConnectionString))
            {
                connection.Open();
                using (SqlCommand command = connection.CreateCommand())
                {

                    command.CommandType = System.Data.CommandType.StoredProcedure;
                    command.CommandText = "prestashop_interface.getDestinazioniCliente";
                    command.Parameters.AddWithValue("@idCliente", idClienteLocale);

                    using (SqlDataReader reader = command.ExecuteReader())
                    {

                        while (reader.Read())
                        {
                            numeroDestinazioni++;
                        }



                    }


                }
                return numeroDestinazioni;

            }
        }
    }
}
