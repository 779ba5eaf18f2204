// Stand-in for SQL Server (see Program.cs): the catalog views code queries (sys.tables, sys.objects,
// sys.databases, INFORMATION_SCHEMA.COLUMNS, ...), kept as SQLite temp tables filled from SQLite's own
// catalog each time a statement names them.
using System;
using System.Collections.Generic;
using System.Linq;

namespace SqlServerStandIn
{
    internal static class Catalogs
    {
        static readonly Dictionary<string, string> Columns = new Dictionary<string, string>
        {
            { "__sys_tables", "name nvarchar(128) COLLATE NOCASE, object_id int, schema_id int, principal_id int, parent_object_id int, type char(2), type_desc nvarchar(60), create_date datetime, modify_date datetime, is_ms_shipped bit" },
            { "__sys_views", "name nvarchar(128) COLLATE NOCASE, object_id int, schema_id int, principal_id int, parent_object_id int, type char(2), type_desc nvarchar(60), create_date datetime, modify_date datetime, is_ms_shipped bit" },
            { "__sys_procedures", "name nvarchar(128) COLLATE NOCASE, object_id int, schema_id int, principal_id int, parent_object_id int, type char(2), type_desc nvarchar(60), create_date datetime, modify_date datetime, is_ms_shipped bit" },
            { "__sys_triggers", "name nvarchar(128) COLLATE NOCASE, object_id int, parent_id int, type char(2), type_desc nvarchar(60), is_disabled bit" },
            { "__sys_objects", "name nvarchar(128) COLLATE NOCASE, object_id int, schema_id int, principal_id int, parent_object_id int, type char(2) COLLATE NOCASE, type_desc nvarchar(60), create_date datetime, modify_date datetime, is_ms_shipped bit" },
            { "__sys_schemas", "name nvarchar(128) COLLATE NOCASE, schema_id int, principal_id int" },
            { "__sys_columns", "object_id int, name nvarchar(128) COLLATE NOCASE, column_id int, system_type_id tinyint, user_type_id int, max_length smallint, precision tinyint, scale tinyint, is_nullable bit, is_identity bit" },
            { "__sys_indexes", "object_id int, name nvarchar(128) COLLATE NOCASE, index_id int, type tinyint, is_unique bit, is_primary_key bit" },
            { "__sys_databases", "name nvarchar(128) COLLATE NOCASE, database_id int, create_date datetime, compatibility_level tinyint, state tinyint, state_desc nvarchar(60), recovery_model_desc nvarchar(60)" },
            { "__sys_objects_old", "name nvarchar(128) COLLATE NOCASE, id int, xtype char(2) COLLATE NOCASE, type char(2) COLLATE NOCASE, uid smallint, parent_obj int, crdate datetime" },
            { "__sys_databases_old", "name nvarchar(128) COLLATE NOCASE, dbid smallint, filename nvarchar(260), crdate datetime" },
            { "__is_tables", "TABLE_CATALOG nvarchar(128) COLLATE NOCASE, TABLE_SCHEMA nvarchar(128) COLLATE NOCASE, TABLE_NAME nvarchar(128) COLLATE NOCASE, TABLE_TYPE varchar(10) COLLATE NOCASE" },
            { "__is_views", "TABLE_CATALOG nvarchar(128) COLLATE NOCASE, TABLE_SCHEMA nvarchar(128) COLLATE NOCASE, TABLE_NAME nvarchar(128) COLLATE NOCASE, VIEW_DEFINITION nvarchar(4000)" },
            { "__is_columns", "TABLE_CATALOG nvarchar(128) COLLATE NOCASE, TABLE_SCHEMA nvarchar(128) COLLATE NOCASE, TABLE_NAME nvarchar(128) COLLATE NOCASE, COLUMN_NAME nvarchar(128) COLLATE NOCASE, ORDINAL_POSITION int, COLUMN_DEFAULT nvarchar(4000), IS_NULLABLE varchar(3), DATA_TYPE nvarchar(128) COLLATE NOCASE, CHARACTER_MAXIMUM_LENGTH int, NUMERIC_PRECISION tinyint, NUMERIC_SCALE int" },
            { "__is_key_column_usage", "CONSTRAINT_CATALOG nvarchar(128) COLLATE NOCASE, CONSTRAINT_SCHEMA nvarchar(128) COLLATE NOCASE, CONSTRAINT_NAME nvarchar(128) COLLATE NOCASE, TABLE_CATALOG nvarchar(128) COLLATE NOCASE, TABLE_SCHEMA nvarchar(128) COLLATE NOCASE, TABLE_NAME nvarchar(128) COLLATE NOCASE, COLUMN_NAME nvarchar(128) COLLATE NOCASE, ORDINAL_POSITION int" },
            { "__is_routines", "ROUTINE_CATALOG nvarchar(128) COLLATE NOCASE, ROUTINE_SCHEMA nvarchar(128) COLLATE NOCASE, ROUTINE_NAME nvarchar(128) COLLATE NOCASE, SPECIFIC_NAME nvarchar(128) COLLATE NOCASE, ROUTINE_TYPE nvarchar(20), ROUTINE_DEFINITION nvarchar(4000)" },
        };

        sealed class Obj { public string Name, Type, Sql; public long Id, Parent; }

        static List<Obj> Objects(Session s)
        {
            var list = new List<Obj>();
            foreach (var r in s.Db.Run("SELECT rowid, name, type, tbl_name, sql FROM sqlite_master WHERE type IN ('table','view','trigger','index')", null).Rows)
            {
                var name = (string)r[1];
                if (name.StartsWith("__") || name.StartsWith("sqlite_")) continue;
                string type = (string)r[2];
                list.Add(new Obj { Id = (long)r[0], Name = name, Type = type == "table" ? "U" : type == "view" ? "V" : type == "trigger" ? "TR" : "IX", Sql = r[4] as string, Parent = 0 });
            }
            foreach (var o in list.Where(x => x.Type == "TR" || x.Type == "IX").ToList())
            {
                var r = s.Db.Run("SELECT tbl_name FROM sqlite_master WHERE rowid = @i", n => o.Id).Rows;
                if (r.Count > 0) o.Parent = list.Where(x => x.Type == "U" && x.Name.Equals((string)r[0][0], StringComparison.OrdinalIgnoreCase)).Select(x => x.Id).FirstOrDefault();
            }
            foreach (var t in list.Where(x => x.Type == "U").ToList())
                if (PrimaryKey(s, t.Name).Count > 0)
                    list.Add(new Obj { Id = 2000000 + t.Id, Name = "PK_" + t.Name, Type = "PK", Parent = t.Id });
            s.Db.Run("CREATE TABLE IF NOT EXISTS \"__procs\" (name TEXT PRIMARY KEY COLLATE NOCASE, definition TEXT)", null);
            foreach (var r in s.Db.Run("SELECT rowid, name, definition FROM \"__procs\"", null).Rows)
                list.Add(new Obj { Id = 1000000 + (long)r[0], Name = (string)r[1], Type = "P", Sql = (string)r[2] });
            return list;
        }

        /// <summary>The primary key columns of a table, in key order.</summary>
        static List<string> PrimaryKey(Session s, string table)
        {
            return s.Db.Run("PRAGMA table_info(\"" + table.Replace("\"", "\"\"") + "\")", null).Rows
                .Where(r => Convert.ToInt64(r[5]) > 0).OrderBy(r => Convert.ToInt64(r[5])).Select(r => (string)r[1]).ToList();
        }

        static string TypeDesc(string t)
        {
            switch (t) { case "PK": return "PRIMARY_KEY_CONSTRAINT"; case "U": return "USER_TABLE"; case "V": return "VIEW"; case "TR": return "SQL_TRIGGER"; case "P": return "SQL_STORED_PROCEDURE"; default: return "INDEX"; }
        }

        public static void Refresh(Session s, IEnumerable<string> names)
        {
            foreach (var name in names.Distinct().ToList())
            {
                string cols;
                if (!Columns.TryGetValue(name, out cols)) continue;
                s.Db.Run("DROP TABLE IF EXISTS temp.\"" + name + "\"", null);
                s.Db.Run("CREATE TEMP TABLE \"" + name + "\" (" + cols + ")", null);
                int n = cols.Split(',').Length;
                string insert = "INSERT INTO temp.\"" + name + "\" VALUES (" + string.Join(", ", Enumerable.Range(0, n).Select(i => "@p" + i)) + ")";
                foreach (var row in Rows(s, name))
                    s.Db.Run(insert, p => row[int.Parse(p.Substring(2))]);
            }
            s.Tables = null;
        }

        static IEnumerable<object[]> Rows(Session s, string name)
        {
            string db = s.Database;
            string now = DateTime.Now.ToString(SqliteFunctions.DateFormat);
            switch (name)
            {
                case "__sys_databases":
                case "__sys_databases_old":
                    {
                        var names = Catalog.Instance.Names();
                        for (int i = 0; i < names.Count; i++)
                            yield return name == "__sys_databases"
                                ? new object[] { names[i], (long)(i + 1), now, 150L, 0L, "ONLINE", "SIMPLE" }
                                : new object[] { names[i], (long)(i + 1), System.IO.Path.Combine(Catalog.Instance.DataDir, names[i] + ".sqlite"), now };
                        yield break;
                    }
                case "__sys_schemas":
                    yield return new object[] { "dbo", 1L, 1L };
                    yield return new object[] { "sys", 4L, 4L };
                    yield return new object[] { "INFORMATION_SCHEMA", 3L, 4L };
                    yield break;
            }
            var objs = Objects(s);
            switch (name)
            {
                case "__sys_tables":
                case "__sys_views":
                case "__sys_procedures":
                case "__sys_objects":
                    {
                        string only = name == "__sys_tables" ? "U" : name == "__sys_views" ? "V" : name == "__sys_procedures" ? "P" : null;
                        foreach (var o in objs.Where(x => x.Type != "IX" && (only == null || x.Type == only)))
                            yield return new object[] { o.Name, o.Id, 1L, null, o.Parent, o.Type, TypeDesc(o.Type), now, now, 0L };
                        yield break;
                    }
                case "__sys_triggers":
                    foreach (var o in objs.Where(x => x.Type == "TR"))
                        yield return new object[] { o.Name, o.Id, o.Parent, "TR", "SQL_TRIGGER", 0L };
                    yield break;
                case "__sys_objects_old":
                    foreach (var o in objs.Where(x => x.Type != "IX"))
                        yield return new object[] { o.Name, o.Id, o.Type, o.Type, 1L, o.Parent, now };
                    yield break;
                case "__sys_indexes":
                    foreach (var o in objs.Where(x => x.Type == "IX"))
                        yield return new object[] { o.Parent, o.Name, o.Id, 2L, 0L, 0L };
                    yield break;
                case "__is_tables":
                    foreach (var o in objs.Where(x => x.Type == "U" || x.Type == "V"))
                        yield return new object[] { db, "dbo", o.Name, o.Type == "U" ? "BASE TABLE" : "VIEW" };
                    yield break;
                case "__is_key_column_usage":
                    foreach (var o in objs.Where(x => x.Type == "U"))
                    {
                        var pk = PrimaryKey(s, o.Name);
                        for (int i = 0; i < pk.Count; i++)
                            yield return new object[] { db, "dbo", "PK_" + o.Name, db, "dbo", o.Name, pk[i], (long)(i + 1) };
                    }
                    yield break;
                case "__is_views":
                    foreach (var o in objs.Where(x => x.Type == "V"))
                        yield return new object[] { db, "dbo", o.Name, o.Sql };
                    yield break;
                case "__is_routines":
                    foreach (var o in objs.Where(x => x.Type == "P"))
                        yield return new object[] { db, "dbo", o.Name, o.Name, "PROCEDURE", o.Sql };
                    yield break;
                case "__is_columns":
                case "__sys_columns":
                    foreach (var o in objs.Where(x => x.Type == "U" || x.Type == "V"))
                    {
                        var info = s.Db.Run("PRAGMA table_info(\"" + o.Name.Replace("\"", "\"\"") + "\")", null).Rows;
                        foreach (var c in info)
                        {
                            var decl = c[2] as string;
                            bool identity = decl == "INTEGER" && Convert.ToInt64(c[5]) == 1;
                            var t = identity ? Engine.IdentityType(s, o.Name, (string)c[1]) : SqlType.Parse(decl) ?? SqlType.Of("sql_variant");
                            bool nullable = Convert.ToInt64(c[3]) == 0 && !identity;
                            int? maxLen = t.IsString || t.IsBinary ? (int?)t.Size : null;
                            if (name == "__is_columns")
                                yield return new object[] { db, "dbo", o.Name, c[1], Convert.ToInt64(c[0]) + 1, c[4], nullable ? "YES" : "NO", t.Name, maxLen, t.IsExact ? (object)(long)t.Precision : null, t.IsExact ? (object)(long)t.Scale : null };
                            else
                                yield return new object[] { o.Id, c[1], Convert.ToInt64(c[0]) + 1, 0L, 0L, (long)(maxLen.HasValue ? (t.Name.StartsWith("n") && maxLen > 0 ? maxLen * 2 : maxLen) : 4), (long)t.Precision, (long)t.Scale, nullable ? 1L : 0L, identity ? 1L : 0L };
                        }
                    }
                    yield break;
            }
        }
    }
}
