using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace Due.Stats.Cubes.Tests
{
    // A sales table seeded in the SQL Server stand-in (stubs/SqlServer) that CI starts; DUE_SQLSERVER holds its
    // address. Each test gets its own table in the database DueStatsCubesTest.
    static class SalesTable
    {
        public const string Db = "DueStatsCubesTest";

        public static string Server
        {
            get
            {
                var s = Environment.GetEnvironmentVariable("DUE_SQLSERVER");
                if (string.IsNullOrEmpty(s)) throw new InvalidOperationException("DUE_SQLSERVER is not set: start stubs/SqlServer and set it (see README)");
                return s;
            }
        }

        public static string ConnectionString(string db = Db)
        {
            return "Data Source=" + Server + ";Initial Catalog=" + db + ";User ID=sa;Password=sa";
        }

        // Reparto, Cameriere (one unknown), Importo, Data.
        public static string Create()
        {
            string table = "Vendite_" + Guid.NewGuid().ToString("N").Substring(0, 8);
            using (var c = new SqlConnection(ConnectionString("master")))
            {
                c.Open();
                try { new SqlCommand("IF DB_ID('" + Db + "') IS NULL CREATE DATABASE " + Db, c).ExecuteNonQuery(); }
                catch (SqlException e) when (e.Number == 1801) { } // made meanwhile by the other test run
            }
            using (var c = new SqlConnection(ConnectionString()))
            {
                c.Open();
                new SqlCommand("CREATE TABLE " + table + " (Reparto nvarchar(50), Cameriere nvarchar(50) NULL, Importo decimal(10,2), Data datetime)", c).ExecuteNonQuery();
                var rows = new[]
                {
                    new object[] { "Bar", "Anna", 10.50m, new DateTime(2024, 1, 15, 12, 30, 0) },
                    new object[] { "Bar", "Marco", 4.00m, new DateTime(2024, 1, 15, 12, 45, 0) },
                    new object[] { "Bar", "Anna", 2.50m, new DateTime(2024, 3, 2, 20, 10, 0) },
                    new object[] { "Cucina", "Marco", 20.00m, new DateTime(2024, 3, 2, 20, 15, 0) },
                    new object[] { "Cucina", "Anna", 7.25m, new DateTime(2025, 1, 15, 12, 5, 0) },
                    new object[] { "Cucina", DBNull.Value, 3.00m, new DateTime(2025, 1, 15, 12, 50, 0) },
                };
                foreach (object[] r in rows)
                {
                    var cmd = new SqlCommand("INSERT INTO " + table + " (Reparto, Cameriere, Importo, Data) VALUES (@r, @c, @i, @d)", c);
                    cmd.Parameters.AddWithValue("@r", r[0]);
                    cmd.Parameters.AddWithValue("@c", r[1]);
                    cmd.Parameters.AddWithValue("@i", r[2]);
                    cmd.Parameters.AddWithValue("@d", r[3]);
                    cmd.ExecuteNonQuery();
                }
            }
            return table;
        }

        /// <summary>What the pivot grid shows: the header line, then each row, as formatted text.</summary>
        public static List<string> Read(DataGridView grid)
        {
            var lines = new List<string> { string.Join(" | ", grid.Columns.Cast<DataGridViewColumn>().Select(c => c.HeaderText)) };
            foreach (DataGridViewRow row in grid.Rows)
                lines.Add(string.Join(" | ", row.Cells.Cast<DataGridViewCell>().Select(c => Convert.ToString(c.FormattedValue))));
            return lines;
        }

        /// <summary>Deletes the layout files saved for a configuration beside the runner's assembly.</summary>
        public static void DeleteLayouts(int configurationHash)
        {
            string dir = Path.GetDirectoryName(typeof(Due_ConfigurableHostGuiRunner).Assembly.Location);
            foreach (string f in Directory.GetFiles(dir, configurationHash + "_*.DueStats*"))
                File.Delete(f);
        }
    }
}
