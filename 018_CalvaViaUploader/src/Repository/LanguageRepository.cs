using System;
using System.Collections.Generic;
using System.Data.SqlClient;

namespace CalvaViaUploader.Repository
{
    public static class LanguageRepository
    {
        /// <summary>
        /// Ottiene la lista delle lingue attive all'interno di Due Starter.
        /// Per trasformare la lingua in formato Prestshop è possibile utilizzare la funzione ConvertToCultureCode.
        /// </summary>
        /// <returns></returns>
        public static List<string> GetActiveLanguagesCode() {
            var items = new List<string>();
            using (var conn = new SqlConnection(Program.ConnectionString)) {
                conn.Open();
                using (var cmd = conn.CreateCommand()) {
                    cmd.CommandText = "SELECT CultureName" +
                                        Environment.NewLine + "FROM due_core.CultureInfoContextsUsages" +
                                        Environment.NewLine + "WHERE ContextID = 1";

                    using (var reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                            items.Add(reader["CultureName"] as string);
                    }
                    
                }
            }

                return items;
        }
        
    }
}
