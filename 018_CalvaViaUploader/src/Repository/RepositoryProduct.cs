/*
 * Reads product data from a SQL Server database through stored procedures and inline queries, and
 * turns it into PrestaShop API product models and per-language value lists. GetBy is the main
 * builder. It can first read a conversion coefficient, then reads one getProductInfo row and maps
 * the stored default category to a remote id through RepositoryCategory. It then attaches category
 * and feature associations, which come from separate queries. The localization getters turn each
 * row's culture name into a PrestaShop language id through Program.Languages, falling back to the
 * two-letter prefix. The remaining methods read, insert and delete 'articoli' rows in
 * AssociationKey, and read stock and correlated-product ids. Every method opens and disposes its
 * own connection. Most use the instance connection string, while GestitoAVarianti and the two
 * association builders use Program.ConnectionString.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.SqlClient;
using PrestaSharp.Entities;
using CalvaViaUploader.Business;
using RalleTo;
using PrestaSharp.Factories;
using PrestaSharp.Entities.AuxEntities;
using language = PrestaSharp.Entities.AuxEntities.language;
using Prestashop.Net.Api.Model;
using CalvaViaUploader.Entities;
using AssociationKey = CalvaViaUploader.Entities.AssociationKey;
using CalvaViaUploader.Entities.Abstract;
using CalvaViaUploader.Helper;
using Prestashop.Net.Api.Dal;
using log4net;

namespace CalvaViaUploader.Repository
{
    /// <summary>
    /// Holds no open resources between calls, so an instance can be reused freely. The constructor
    /// only stores settings, and each method runs its own queries.
    /// </summary>
    public class RepositoryProduct
    {
        /// <summary>
        /// Connection string for most queries here; GetBy also passes it on to the
        /// RepositoryCategory it creates.
        /// </summary>
        private string connString;
        /// <summary>
        /// Together with apiKey, passed to ProductDal and RepositoryCategory inside GetBy.
        /// </summary>
        private string host;
        private string apiKey;
        /// <summary>
        /// Only forwarded to RepositoryCategory; GetBy's own home-category fallbacks read
        /// Program.HomeCategoryId instead of this field.
        /// </summary>
        private int homeCategoryId;

        public RepositoryProduct (string connString, string host, string apiKey,int homeCategoryId)
        {
            this.connString = connString;
            this.host = host;
            this.apiKey = apiKey;
            this.homeCategoryId = homeCategoryId;
        }


        /// <summary>
        /// Static, so it reads Program.ConnectionString rather than an instance string. The result
        /// is true only when a row exists for the article and its VariantiAttive is above zero.
        /// ISNULL turns a NULL flag into 0, so such articles report false, as do unknown ids.
        /// </summary>
        public static bool GestitoAVarianti(int idArticolo)
        {
            bool isVariante = false;
            using (SqlConnection connection = new SqlConnection(Program.ConnectionString))
            {
                connection.Open();
                using (SqlCommand cmd = connection.CreateCommand())
                {
                    cmd.CommandType = System.Data.CommandType.Text;
                    cmd.CommandText = "SELECT 1 FROM tabArticoli WHERE idArticolo = @IdProdotto AND ISNULL(VariantiAttive, 0) > 0";
                    cmd.Parameters.AddWithValue("@IdProdotto", idArticolo);
                    using(SqlDataReader reader = cmd.ExecuteReader())
                    {
                        // Read returns true as soon as the query yields any row, and "SELECT 1"
                        // yields a row only when the filter matches.
                        isVariante = reader.Read();
                    }
                }
            }
            return isVariante;
        }

        /// <summary>
        /// Builds the remote product for the article whose local id is the text in Agg.Codice2. The
        /// steps are: optional coefficient lookup, one getProductInfo row mapped into a new model,
        /// then category associations, the home category when shown in the showcase, and finally
        /// feature associations. If getProductInfo returns no row, the empty Product created at the
        /// start is returned, but it still gets its associations.
        /// </summary>
        public Prestashop.Net.Api.Model.Product GetBy (AggiornamentoWeb Agg, bool panificatori)
        {
            Prestashop.Net.Api.Model.Product p = new Prestashop.Net.Api.Model.Product();
            // Stays null when panificatori is false; in that case the Weight mapping below ignores
            // it and uses the row's weight column.
            double? coefficienteConversione = null;
            try
            {
                // The try around this block covers the coefficient lookup only. Any failure here,
                // including a non-numeric Codice2, a connection error or a cast error, ends in the
                // catch and sets the coefficient to 1.0.
                if(panificatori)
                {
                    using (SqlConnection connNominale = new SqlConnection(connString))
                    {
                        connNominale.Open();
                        using(SqlCommand cmdCoef = connNominale.CreateCommand())
                        {
                            cmdCoef.CommandType = System.Data.CommandType.Text;
                            cmdCoef.CommandText = "select CoeffConversione from dbo.tabArticoli where idArticolo=@IdArticolo";
                            cmdCoef.Parameters.AddWithValue("@IdArticolo", int.Parse(Agg.Codice2));
                            using(var reader = cmdCoef.ExecuteReader())
                            {
                                if(reader.Read())
                                {
                                    // A direct cast to double throws if the column is NULL or not
                                    // stored as a float. The catch below then turns that into 1.0.
                                    coefficienteConversione = (double)reader["CoeffConversione"];
                                }
                            }
                        }
                    }
                    // No matching article row leaves the value null, so it becomes 1.0.
                    if(!coefficienteConversione.HasValue)
                    {
                        coefficienteConversione = 1.0;
                    }
                    // Negative coefficients are replaced, for example -2.5 becomes 1.0. Zero and
                    // positive values such as 0.75 are kept as read.
                    if((coefficienteConversione < 0) && coefficienteConversione != null)
                    {
                        coefficienteConversione = 1.0;
                    }
                }
            }
            catch (Exception)
            {
                // Whatever went wrong above, the product is still built, using a coefficient of
                // 1.0.
                coefficienteConversione = 1.0;
            }

            using (SqlConnection connection = new SqlConnection(connString))
            {
                connection.Open();
                using (SqlCommand cmd = connection.CreateCommand())
                {
                    cmd.CommandType = System.Data.CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getProductInfo";
                    // This int.Parse sits outside the try above, so a non-numeric Codice2 throws
                    // here even after the coefficient fell back to 1.0.
                    cmd.Parameters.AddWithValue("@IdProdotto", int.Parse(Agg.Codice2));
                    
                    // ProductDal is needed below to turn the row's VAT rate into a tax rules group
                    // id. RepositoryCategory maps the local default category to its remote id.
                    ProductDal productDal = new ProductDal(host, apiKey);
                    RepositoryCategory repositoryCategory = new RepositoryCategory(connString, host, apiKey, homeCategoryId);
                    CategoryDal categoryDal = new CategoryDal(host, apiKey);
                    Prestashop.Net.Api.Model.Category category = new Prestashop.Net.Api.Model.Category();
                    Prestashop.Net.Api.Model.Category defaultCategory = new Prestashop.Net.Api.Model.Category();
                    int? defaultCategoryId = null; 
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        // Only the first row returned by getProductInfo is used; any further rows
                        // are ignored.
                        if (reader.Read())
                        {
                            bool isOnline = (bool)reader["IsOnline"];
                            // A NULL default category, or one whose mapping returns no value or 0,
                            // falls back to Program.HomeCategoryId. For example, local category 12
                            // with no AssociationKey row maps to 0 and so ends up in the home
                            // category.
                            if (!System.DBNull.Value.Equals(reader["id_category_default"]))
                            {
                                defaultCategoryId = repositoryCategory.GetAssociationKey(Convert.ToInt32(reader["id_category_default"]));
                                if(!defaultCategoryId.HasValue || defaultCategoryId.Value == 0)
                                {
                                    defaultCategoryId = Program.HomeCategoryId;
                                }
                            }
                            else
                            {
                                defaultCategoryId = Program.HomeCategoryId;
                            }
                            // Columns are read with direct casts, so a NULL in depth, height,
                            // width, weight, SalePrice, AliquotaIva, unity or any of the bool
                            // columns throws. Barcode and Riferimento use "as string" and become
                            // null instead.
                            Prestashop.Net.Api.Model.Product prodotto = 
                                new Prestashop.Net.Api.Model.Product()
                                {
                                    Id = Convert.ToInt32(reader["LocalKey"]),                                    
                                    IsActive = isOnline,
                                    CategoryId = defaultCategoryId,
                                    Depth = (double)reader["depth"],
                                    Height = (double)reader["height"],
                                    IsAvailableForOrder= true,
                                    TaxRulesGroupId = productDal.GetTaxIdByRate((double)reader["AliquotaIva"]),
                                    Unity = (string)reader["unity"],
                                    Weight = panificatori? coefficienteConversione : (double)reader["weight"],
                                    Width = (double)reader["width"],
                                    SalePrice = Math.Round((double)reader["SalePrice"],8),
                                    IsShowPrice = true,
                                    AdditionDate = DateTime.Now,
                                    IsOnSale = (bool)reader["isOnSale"],
                                    DefaultImageId = Convert.ToInt32(reader["DefaultImageId"]),      
                                    Ean13 = reader["barcode"] as string,       
                                    ManufacturerId = Convert.ToInt32(reader["ManufacturerId"]),                              
                                    IsOnline = isOnline,
                                    Reference = reader["Riferimento"] as string,
                                    ShowInShowcase = (bool)reader["ShowInShowcase"],
                                };
                            p = prodotto;
                        }
                    }
                }
            }
            // Replaces whatever category list the model had with the rows from
            // getAssociazioniCategorieWebProdotto. Codice2 is parsed again here.
            p.Associations.Categories = GetCategoriesAssociations(int.Parse(Agg.Codice2));
            // Adds the home category on top of the stored associations. Nothing checks whether it
            // is already in the list, so it can appear twice. Program.HomeCategoryId.Value throws
            // if no home category is configured.
            if (p.ShowInShowcase)
            {
                p.Associations.Categories.Items.Add
                    (new Prestashop.Net.Api.Model.CategoriesAssociations.CategoryAssociation()
                    {
                        CategoryRemoteId = Program.HomeCategoryId.Value
                    });
            }
            p.Associations.Features = GetFeaturesAssociations(int.Parse(Agg.Codice2));
            return p;
        }

        /// <summary>
        /// Returns one language entry per row whose culture name maps to a configured language. The
        /// full name is tried first, then its first two characters, so "it-IT" falls back to the
        /// "it" entry. Rows matching neither are skipped. Names are passed through
        /// StringHelper.ToProductName.
        /// </summary>
        public List<language> GetProductNameLocalizations(int idArticolo)
        {
            List<language> ret = new List<language>();
            using (SqlConnection connection = new SqlConnection(connString))
            {
                connection.Open();
                using (SqlCommand cmd = connection.CreateCommand())
                {
                    cmd.CommandType = System.Data.CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getLocalizzazioneNomeProdotto";

                    cmd.Parameters.AddWithValue("@idProdotto", idArticolo);
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            string cultureName = reader["CultureName"] as string;

                            // The Substring fallback runs only when the full name is missing. A
                            // culture name shorter than two characters then throws
                            // ArgumentOutOfRangeException and aborts the whole list.
                            if (Program.Languages.ContainsKey(cultureName) || Program.Languages.ContainsKey(cultureName.Substring(0, 2)))
                            {
                                language lang = new language();
                                if (Program.Languages.ContainsKey(cultureName))
                                {
                                    lang.id = Program.Languages[cultureName];
                                }
                                else
                                {
                                    lang.id = Program.Languages[cultureName.Substring(0, 2)];
                                }

                                lang.Value = StringHelper.ToProductName(reader["Nome"] as string);
                                ret.Add(lang);
                            }
                        }
                    }
                }
            }
            return ret;
        }

        /// <summary>
        /// Same culture-to-language mapping as the name localizations. Values come from the
        /// UrlRewriting column and are passed through StringHelper.toLinkRewrite.
        /// </summary>
        public List<language> GetProductLinkRewriteLocalizations(int idArticolo)
        {
            List<language> ret = new List<language>();
            using (SqlConnection connection = new SqlConnection(connString))
            {
                connection.Open();
                using (SqlCommand cmd = connection.CreateCommand())
                {
                    cmd.CommandType = System.Data.CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getLocalizzazioneUrlRewritingProdotto";

                    cmd.Parameters.AddWithValue("@idProdotto", idArticolo);
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            string cultureName = reader["CultureName"] as string;

                            if (Program.Languages.ContainsKey(cultureName) || Program.Languages.ContainsKey(cultureName.Substring(0,2)))
                            {
                                language lang = new language();
                                if (Program.Languages.ContainsKey(cultureName))
                                {
                                    lang.id = Program.Languages[cultureName];
                                }
                                else
                                {
                                    lang.id = Program.Languages[cultureName.Substring(0, 2)];
                                }
                                lang.Value = StringHelper.toLinkRewrite(reader["UrlRewriting"] as string);
                                ret.Add(lang);
                            }
                        }
                    }
                }
            }
            return ret;
        }

        /// <summary>
        /// Same culture-to-language mapping as the other getters. Values come from MetaKeywords and
        /// are shaped with StringHelper.toName.
        /// </summary>
        public List<language> GetProductMetaKeywordsLocalizations(int idArticolo)
        {
            List<language> ret = new List<language>();
            using (SqlConnection connection = new SqlConnection(connString))
            {
                connection.Open();
                using (SqlCommand cmd = connection.CreateCommand())
                {
                    cmd.CommandType = System.Data.CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getLocalizzazioneMetaKeywordsProdotto";

                    cmd.Parameters.AddWithValue("@idProdotto", idArticolo);
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            string cultureName = reader["CultureName"] as string;

                            if (Program.Languages.ContainsKey(cultureName) || Program.Languages.ContainsKey(cultureName.Substring(0, 2)))
                            {
                                language lang = new language();
                                if (Program.Languages.ContainsKey(cultureName))
                                {
                                    lang.id = Program.Languages[cultureName];
                                }
                                else
                                {
                                    lang.id = Program.Languages[cultureName.Substring(0, 2)];
                                }
                                lang.Value = StringHelper.toName(reader["MetaKeywords"] as string);
                                ret.Add(lang);
                            }
                        }
                    }
                }
            }
            return ret;
        }

        /// <summary>
        /// Same culture-to-language mapping as the other getters. MetaDescription values are shaped
        /// with StringHelper.toName, the same helper used for the keywords.
        /// </summary>
        public List<language> GetProductMetaDescriptionLocalizations(int idArticolo)
        {
            List<language> ret = new List<language>();
            using (SqlConnection connection = new SqlConnection(connString))
            {
                connection.Open();
                using (SqlCommand cmd = connection.CreateCommand())
                {
                    cmd.CommandType = System.Data.CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getLocalizzazioneMetaDescriptionProdotto";

                    cmd.Parameters.AddWithValue("@idProdotto", idArticolo);
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            string cultureName = reader["CultureName"] as string;

                            if (Program.Languages.ContainsKey(cultureName) || Program.Languages.ContainsKey(cultureName.Substring(0, 2)))
                            {
                                language lang = new language();
                                if (Program.Languages.ContainsKey(cultureName))
                                {
                                    lang.id = Program.Languages[cultureName];
                                }
                                else
                                {
                                    lang.id = Program.Languages[cultureName.Substring(0, 2)];
                                }
                                lang.Value = StringHelper.toName(reader["MetaDescription"] as string);
                                ret.Add(lang);
                            }
                        }
                    }
                }
            }
            return ret;
        }

        /// <summary>
        /// Same culture-to-language mapping as the other getters. MetaTitle values go through
        /// StringHelper.ToMetaTitle.
        /// </summary>
        public List<language> GetProductMetaTitleLocalizations(int idArticolo)
        {
            List<language> ret = new List<language>();
            using (SqlConnection connection = new SqlConnection(connString))
            {
                connection.Open();
                using (SqlCommand cmd = connection.CreateCommand())
                {
                    cmd.CommandType = System.Data.CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getLocalizzazioneMetaTitleProdotto";

                    cmd.Parameters.AddWithValue("@idProdotto", idArticolo);
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            string cultureName = reader["CultureName"] as string;

                            if (Program.Languages.ContainsKey(cultureName) || Program.Languages.ContainsKey(cultureName.Substring(0, 2)))
                            {
                                language lang = new language();
                                if (Program.Languages.ContainsKey(cultureName))
                                {
                                    lang.id = Program.Languages[cultureName];
                                }
                                else
                                {
                                    lang.id = Program.Languages[cultureName.Substring(0, 2)];
                                }
                                lang.Value = StringHelper.ToMetaTitle(reader["MetaTitle"] as string);
                                ret.Add(lang);
                            }
                        }
                    }
                }
            }
            return ret;
        }

        /// <summary>
        /// Unlike the short description, rows whose Descrizione is NULL, empty or whitespace are
        /// dropped here. A language without text therefore gets no entry at all.
        /// </summary>
        public List<language> GetProductLongDescriptionLocalizations(int idArticolo)
        {
            List<language> ret = new List<language>();
            using (SqlConnection connection = new SqlConnection(connString))
            {
                connection.Open();
                using (SqlCommand cmd = connection.CreateCommand())
                {
                    cmd.CommandType = System.Data.CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getLocalizzazioneDescrizioneLungaProdotto";                    

                    cmd.Parameters.AddWithValue("@idProdotto", idArticolo);
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            string cultureName = reader["CultureName"] as string;

                            if (Program.Languages.ContainsKey(cultureName) || Program.Languages.ContainsKey(cultureName.Substring(0, 2)))
                            {
                                if (!string.IsNullOrWhiteSpace(reader["Descrizione"] as string))
                                {
                                    language lang = new language();
                                    if (Program.Languages.ContainsKey(cultureName))
                                    {
                                        lang.id = Program.Languages[cultureName];
                                    }
                                    else
                                    {
                                        lang.id = Program.Languages[cultureName.Substring(0, 2)];
                                    }
                                    // Removes only CR-LF pairs. A lone "\n" or "\r" stays in the
                                    // text, so "a\r\nb\nc" becomes "ab\nc".
                                    lang.Value = (reader["Descrizione"] as string).Replace("\r\n", "");
                                    ret.Add(lang);
                                }
                            }
                        }
                    }
                }
            }
            return ret;
        }

        /// <summary>
        /// Every mapped culture gets an entry even when the text is missing. A NULL Descrizione
        /// becomes an empty string, and CR-LF pairs are removed as in the long description.
        /// </summary>
        public List<language> GetProductShortDescriptionLocalizations(int idArticolo)
        {
            List<language> ret = new List<language>();
            using (SqlConnection connection = new SqlConnection(connString))
            {
                connection.Open();
                using (SqlCommand cmd = connection.CreateCommand())
                {
                    cmd.CommandType = System.Data.CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getLocalizzazioneDescrizioneCortaProdotto";

                    cmd.Parameters.AddWithValue("@idProdotto", idArticolo);
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            string cultureName = reader["CultureName"] as string;

                            if (Program.Languages.ContainsKey(cultureName) || Program.Languages.ContainsKey(cultureName.Substring(0, 2)))
                            {
                                language lang = new language();
                                if (Program.Languages.ContainsKey(cultureName))
                                {
                                    lang.id = Program.Languages[cultureName];
                                    
                                }
                                else
                                {
                                    lang.id = Program.Languages[cultureName.Substring(0, 2)];
                                }
                                lang.Value = (reader["Descrizione"] as string ?? string.Empty).Replace("\r\n", "");
                                ret.Add(lang);
                            }
                        }
                    }
                }
            }
            return ret;
        }

        /// <summary>
        /// Each row gives one feature definition/value pair, already in remote ids. There is no
        /// per-row try, so a NULL id makes Convert.ToInt32 throw and the whole call fails. Uses
        /// Program.ConnectionString rather than the instance string.
        /// </summary>
        private FeaturesAssociations GetFeaturesAssociations(int idArticolo)
        {
            FeaturesAssociations ret = new FeaturesAssociations();
            using (SqlConnection connection = new SqlConnection(Program.ConnectionString))
            {
                connection.Open();
                using (SqlCommand cmd = connection.CreateCommand())
                {
                    cmd.CommandType = System.Data.CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getAssociazioniDatiAggiuntiviProdotto";
                    cmd.Parameters.AddWithValue("@IdProdotto", idArticolo);
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while(reader.Read())
                        {
                            FeaturesAssociations.FeatureAssociation assoc = new FeaturesAssociations.FeatureAssociation();
                            assoc.FeatureRemoteId = Convert.ToInt32(reader["idRemotoDefinizione"]);
                            assoc.FeatureValueRemoteId = Convert.ToInt32(reader["idRemotoValore"]);
                            ret.Items.Add(assoc);
                        }
                    }
                }
            }
            return ret;
        }

        /// <summary>
        /// Each row adds the remote id of a web category. Uses Program.ConnectionString rather than
        /// the instance string.
        /// </summary>
        private CategoriesAssociations GetCategoriesAssociations(int idArticolo)
        {
            CategoriesAssociations ret = new CategoriesAssociations();
            using (SqlConnection connection = new SqlConnection(Program.ConnectionString))
            {
                connection.Open();
                using (SqlCommand cmd = connection.CreateCommand())
                {
                    cmd.CommandType = System.Data.CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getAssociazioniCategorieWebProdotto";
                    cmd.Parameters.AddWithValue("@IdProdotto", idArticolo);
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            // A row whose id cannot be converted, such as a NULL, is logged and
                            // skipped. The remaining rows are still added.
                            try
                            {
                                CategoriesAssociations.CategoryAssociation assoc = new CategoriesAssociations.CategoryAssociation();
                                assoc.CategoryRemoteId = Convert.ToInt32(reader["idRemotoCategoriaWeb"]);
                                ret.Items.Add(assoc);
                            }
                            catch (Exception e)
                            {
                                logger.Error("GetCategoriesAssociations -> " + e.Message);
                            }
                        }
                    }
                }
            }
            return ret;
        }

        /// <summary>
        /// Maps a local article id to its remote id for entity 'articoli'. Returns 0 when there is
        /// no mapping. If several rows match, the loop keeps the last one read, and without ORDER
        /// BY that order is not fixed.
        /// </summary>
        public int GetAssociationKey(int idDB)
        {
            int local_id = 0;
            using (SqlConnection connection = new SqlConnection(connString))
            {
                connection.Open();
                using (SqlCommand cmd = connection.CreateCommand())
                {
                    // Unlike most queries here, this command keeps the default CommandType.Text
                    // and declares the parameter with an explicit Int type.
                    string imSQL = "SELECT [RemoteKey] FROM [dbo].[AssociationKey] where [Entity] = 'articoli' and [LocalKey] = @LocalKey";
                    cmd.CommandText = imSQL;
                    cmd.Parameters.Add("@LocalKey", System.Data.SqlDbType.Int);
                    cmd.Parameters["@LocalKey"].Value = idDB;
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while(reader.Read())
                        {
                            local_id = Convert.ToInt32 (reader["RemoteKey"]);
                        }
                    }
                }
            }
            return local_id;
        }

        /// <summary>
        /// Inserts a new row without checking for an existing mapping. Calling it twice for the
        /// same local id leaves two rows, and GetAssociationKey then returns whichever it reads
        /// last.
        /// </summary>
        public void SetAssociationKey (int idDB, int idWeb)
        {
            using (SqlConnection connection = new SqlConnection(connString))
            {
                connection.Open();
                using (SqlCommand cmd = connection.CreateCommand())
                {
                    string imSQL = "Insert into [dbo].[AssociationKey] ([Entity],[LocalKey],[RemoteKey]) Values ('articoli' , @LocalKey, @RemoteKey)";
                    cmd.CommandText = imSQL;
                    cmd.Parameters.Add("@LocalKey", System.Data.SqlDbType.Int);
                    cmd.Parameters["@LocalKey"].Value = idDB;
                    cmd.Parameters.Add("@RemoteKey", System.Data.SqlDbType.Int);
                    cmd.Parameters["@RemoteKey"].Value = idWeb;
                    cmd.ExecuteNonQuery();
                }
            }
        }

        /// <summary>
        /// Deletes every 'articoli' mapping row for the local id held in AggWeb.Codice2. No
        /// matching rows is not an error.
        /// </summary>
        public void RemoveAssociationKey(AggiornamentoWeb AggWeb)
        {
            using (SqlConnection connection = new SqlConnection(connString))
            {
                connection.Open();
                using (SqlCommand cmd = connection.CreateCommand())
                {
                    string imSQL = "delete [dbo].[AssociationKey] where [Entity] ='articoli' and [LocalKey] = @LocalKey";
                    cmd.CommandText = imSQL;                    
                    // Codice2 is a string here, so AddWithValue sends a string parameter and SQL
                    // Server converts it when comparing with LocalKey.
                    cmd.Parameters.AddWithValue("@LocalKey", AggWeb.Codice2);
                    cmd.ExecuteNonQuery();
                }
            }
        }

        /// <summary>
        /// Reads the stock of a single barcode, taken from Codice1. Returns 0 when the barcode has
        /// no row, and the last row read when there are several.
        /// </summary>
        public int getStockBy(AggiornamentoWeb Agg)
        {
            int local_id = 0;
            using (SqlConnection connection = new SqlConnection(connString))
            {
                connection.Open();
                using (SqlCommand cmd = connection.CreateCommand())
                {
                    string imSQL = "SELECT giacenza as AvailableQuantity from tabgiacenze where barcode = @id ";
                    cmd.CommandText = imSQL;
                    cmd.Parameters.AddWithValue("@id", Agg.Codice1);
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            // int.Parse of the text form accepts only whole-number text. A NULL
                            // giacenza gives empty text, and a value such as "3.5" is not a whole
                            // number; either one throws FormatException.
                            local_id = int.Parse(reader["AvailableQuantity"].ToString());
                        }
                    }
                }
            }
            return local_id;
        }

        /// <summary>
        /// Totals stock over every barcode linked to the local article. For example, barcodes
        /// holding 3 and 5 give 8.
        /// </summary>
        public int getStockBy(int LocalProductCode)
        {
            int local_id = 0;
            using (SqlConnection connection = new SqlConnection(connString))
            {
                connection.Open();
                using (SqlCommand cmd = connection.CreateCommand())
                {
                    string imSQL = "SELECT sum(tabgiacenze.giacenza) as AvailableQuantity from tabgiacenze inner join tabbarcode on tabgiacenze.barcode=tabbarcode.barcode  where tabbarcode.idarticolo = @id ";
                    cmd.CommandText = imSQL;
                    cmd.Parameters.AddWithValue("@id", LocalProductCode);
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            // SUM always returns one row, holding NULL when the article has no
                            // barcodes or stock rows. That case is reported as 0.
                            if(System.DBNull.Value.Equals(reader["AvailableQuantity"]))
                            {
                                local_id = 0;
                            }
                            else
                            {
                                local_id = int.Parse(reader["AvailableQuantity"].ToString());
                            }
                            
                        }
                    }
                }
            }
            return local_id;
        }

        /// <summary>
        /// Returns 0 when the product has no prestashop_webProduct row, 1 when dependsOnStock is
        /// true and 2 when it is false. With several rows the last one read decides. A NULL flag
        /// makes the bool cast throw.
        /// </summary>
        public int getOutOfStock(AggiornamentoWeb Agg)
        {
            int local_id = 0;
            using (SqlConnection connection = new SqlConnection(connString))
            {
                connection.Open();
                using (SqlCommand cmd = connection.CreateCommand())
                {
                    string imSQL = "SELECT dependsOnStock  FROM prestashop_webProduct where [LocalKey] = @id ";
                    cmd.CommandText = imSQL;
                    cmd.Parameters.AddWithValue("@id", Agg.Codice2);
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            if ((bool)reader["dependsOnStock"])
                            {
                                local_id = 1;
                            }
                            else
                                local_id = 2;
                        }
                    }
                }
            }
            return local_id;
        }

        /// <summary>
        /// Takes no parameters; the stored procedure decides which products belong to the last
        /// batch. Each result is tagged as entity 'articoli' with both its local and remote keys.
        /// </summary>
        public List<AssociationKey> GetIdOfProductsSynchedDuringLastBatch()
        {
            List<AssociationKey> ret = new List<AssociationKey>();
            using (SqlConnection connection = new SqlConnection(connString))
            {
                connection.Open();
                using (SqlCommand cmd = connection.CreateCommand())
                {
                    cmd.CommandType = System.Data.CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getIdOfProductsSynchronizedDuringLastBatch";
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            AssociationKey ak = new AssociationKey();
                            ak.Entity = "articoli";
                            ak.LocalKey = Convert.ToInt32(reader["LocalKey"]);
                            ak.RemoteKey = Convert.ToInt32(reader["RemoteKey"]);
                            ret.Add(ak);
                        }
                    }
                }
            }
            return ret;
        }

        /// <summary>
        /// Collects the remoteKey column, so the ids returned are remote product ids, not local
        /// article ids. Returns an empty list when nothing is correlated.
        /// </summary>
        public List<int> GetIdsOfCorrelatedProducts(int idArticolo)
        {

            List<int> ret = new List<int>();
            using (SqlConnection connection = new SqlConnection(connString))
            {
                connection.Open();
                using (SqlCommand cmd = connection.CreateCommand())
                {
                    cmd.CommandType = System.Data.CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getCorrelatedProducts";
                    cmd.Parameters.AddWithValue("@idArticolo",idArticolo);
                    using(SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while(reader.Read())
                        {
                            ret.Add(Convert.ToInt32(reader["remoteKey"]));
                        }
                    }
                }
            }
            return ret;
        }
        
        /// <summary>
        /// Named after the class's simple name. Written to only by GetCategoriesAssociations, when
        /// it skips a bad row.
        /// </summary>
        private static readonly ILog logger = LogManager.GetLogger(typeof(RepositoryProduct).Name);

	}
}
