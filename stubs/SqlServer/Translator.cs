// Stand-in for SQL Server (see Program.cs): rewrites one T-SQL statement (or expression) as SQLite SQL:
// schema prefixes, [names], N'..', TOP n, T-SQL functions, string '+', table hints, catalog views; and works
// out the T-SQL type and name of each column a SELECT returns.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;

namespace SqlServerStandIn
{
    internal sealed class Translator
    {
        readonly List<Token> _t;
        readonly Dictionary<int, string> _insertBefore = new Dictionary<int, string>();
        public readonly HashSet<string> Catalogs = new HashSet<string>();
        readonly Session _session;

        static readonly Dictionary<string, string> CatalogViews = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            { "sys.tables", "__sys_tables" }, { "sys.objects", "__sys_objects" }, { "sys.views", "__sys_views" },
            { "sys.procedures", "__sys_procedures" }, { "sys.schemas", "__sys_schemas" }, { "sys.columns", "__sys_columns" },
            { "sys.databases", "__sys_databases" }, { "sys.indexes", "__sys_indexes" }, { "sys.triggers", "__sys_triggers" },
            { "sys.sysobjects", "__sys_objects_old" }, { "sys.sysdatabases", "__sys_databases_old" },
            { "information_schema.tables", "__is_tables" }, { "information_schema.columns", "__is_columns" },
            { "information_schema.routines", "__is_routines" }, { "information_schema.key_column_usage", "__is_key_column_usage" }, { "information_schema.views", "__is_views" },
            { "sysobjects", "__sys_objects_old" }, { "sysdatabases", "__sys_databases_old" },
        };

        static readonly HashSet<string> TableHints = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "NOLOCK", "ROWLOCK", "UPDLOCK", "HOLDLOCK", "READPAST", "TABLOCK", "TABLOCKX", "XLOCK", "PAGLOCK",
            "READUNCOMMITTED", "READCOMMITTED", "REPEATABLEREAD", "SERIALIZABLE", "NOWAIT", "INDEX", "FORCESEEK",
        };

        static readonly HashSet<string> StringFunctions = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "LTRIM", "RTRIM", "UPPER", "LOWER", "SUBSTRING", "LEFT", "RIGHT", "REPLACE", "SPACE", "REPLICATE", "STR", "CHAR", "NCHAR",
        };

        public Translator(List<Token> tokens, Session session)
        {
            _t = tokens;
            _session = session;
        }

        public static string Translate(List<Token> toks, Session s, HashSet<string> catalogs)
        {
            var tr = new Translator(toks, s);
            var sql = tr.Emit(0, toks.Count);
            if (catalogs != null) catalogs.UnionWith(tr.Catalogs);
            return sql;
        }

        int Match(int open)
        {
            int depth = 0;
            for (int j = open; j < _t.Count; j++)
            {
                if (_t[j].IsOp("(")) depth++;
                else if (_t[j].IsOp(")")) { depth--; if (depth == 0) return j; }
            }
            throw new TsqlError(102, 15, "Incorrect syntax near '('.");
        }

        List<int[]> Args(int open, int close)
        {
            var args = new List<int[]>();
            int depth = 0, s = open + 1;
            for (int j = open + 1; j < close; j++)
            {
                if (_t[j].IsOp("(")) depth++;
                else if (_t[j].IsOp(")")) depth--;
                else if (depth == 0 && _t[j].IsOp(",")) { args.Add(new[] { s, j }); s = j + 1; }
            }
            if (close > open + 1) args.Add(new[] { s, close });
            return args;
        }

        static string Quote(string name) { return "\"" + name.Replace("\"", "\"\"") + "\""; }
        static string Lit(string s) { return "'" + s.Replace("'", "''") + "'"; }

        bool NameAt(int i, string name) { return i < _t.Count && _t[i].IsName && string.Equals(_t[i].Text, name, StringComparison.OrdinalIgnoreCase); }

        /// <summary>Index after the schema prefix of a (multi-part) name at i, or i.</summary>
        int SkipPrefix(int i)
        {
            // db.dbo.x / db..x / dbo.x
            if (i + 3 < _t.Count && _t[i].IsName && _t[i + 1].IsOp(".") && _t[i + 2].IsName && _t[i + 3].IsOp(".") && (NameAt(i + 2, "dbo") || NameAt(i + 2, "sys")) && !NameAt(i, "dbo"))
                return NameAt(i + 2, "sys") ? i + 2 : i + 4;
            if (i + 2 < _t.Count && _t[i].IsName && _t[i + 1].IsOp(".") && _t[i + 2].IsOp(".")) return i + 3;
            if (i + 1 < _t.Count && NameAt(i, "dbo") && _t[i + 1].IsOp(".")) return i + 2;
            return i;
        }

        public string Emit(int from, int to)
        {
            var o = new StringBuilder();
            bool lastString = false;
            int prefixEnd = -1;
            Func<int, bool> afterDot = k => k > from && _t[k - 1].IsOp(".") && k != prefixEnd;
            for (int i = from; i < to; i++)
            {
                string ins;
                if (_insertBefore.TryGetValue(i, out ins)) { o.Append(ins); _insertBefore.Remove(i); }
                var t = _t[i];
                int skipped = SkipPrefix(i);
                if (skipped != i && !afterDot(i))
                {
                    i = skipped - 1;
                    prefixEnd = skipped;
                    continue;
                }
                // catalog views
                if (t.IsName && i + 2 < to && _t[i + 1].IsOp(".") && _t[i + 2].IsName && !afterDot(i))
                {
                    string cv;
                    if (CatalogViews.TryGetValue(t.Text + "." + _t[i + 2].Text, out cv))
                    {
                        Catalogs.Add(cv);
                        o.Append(' ').Append(Quote(cv));
                        i += 2;
                        lastString = false;
                        continue;
                    }
                }
                if (t.Kind == TokKind.Word && !afterDot(i) && (i + 1 >= to || !_t[i + 1].IsOp(".")) && !(i + 1 < to && _t[i + 1].IsOp("(")))
                {
                    string cv;
                    if (CatalogViews.TryGetValue(t.Text, out cv) && !t.Text.Contains("."))
                    {
                        Catalogs.Add(cv);
                        o.Append(' ').Append(Quote(cv));
                        continue;
                    }
                }
                switch (t.Kind)
                {
                    case TokKind.Str:
                        o.Append(' ').Append(Lit(t.Text));
                        lastString = true;
                        continue;
                    case TokKind.QIdent:
                        if (!afterDot(i)) o.Append(' ');
                        o.Append(Quote(t.Text));
                        lastString = false;
                        continue;
                    case TokKind.Num:
                        if (t.Text.StartsWith("0x", StringComparison.OrdinalIgnoreCase))
                        {
                            string hex = t.Text.Substring(2);
                            if (hex.Length % 2 == 1) hex = "0" + hex;
                            o.Append(" X'").Append(hex).Append('\'');
                        }
                        else o.Append(' ').Append(t.Text);
                        lastString = false;
                        continue;
                    case TokKind.Var:
                        o.Append(' ').Append(t.Text.ToLowerInvariant());
                        lastString = false;
                        continue;
                    case TokKind.SysVar:
                        o.Append(' ').Append(SysVar(t.Text));
                        lastString = false;
                        continue;
                    case TokKind.Op:
                        if (t.Text == "+" && (lastString || NextIsString(i + 1, to)))
                        {
                            o.Append(" ||");
                            lastString = false;
                            continue;
                        }
                        if (t.Text == "(" && i + 1 < to && _t[i + 1].Kind == TokKind.Word && TableHints.Contains(_t[i + 1].Text) && i > from && (_t[i - 1].IsName || _t[i - 1].IsOp(")")) && !(i > from && _t[i - 1].Kind == TokKind.Word && IsFunctionLike(_t[i - 1].Text)))
                        {
                            i = Match(i);
                            continue;
                        }
                        if (t.Text == "!<") { o.Append(" >="); continue; }
                        if (t.Text == "!>") { o.Append(" <="); continue; }
                        if (t.Text == "." || t.Text == "(" || t.Text == ")" || t.Text == ",") o.Append(t.Text == "." ? "." : " " + t.Text);
                        else o.Append(' ').Append(t.Text);
                        if (t.Text != ")") lastString = false;
                        continue;
                }
                // words
                string u = t.Upper;
                bool call = i + 1 < to && _t[i + 1].IsOp("(") && !afterDot(i);
                if (call)
                {
                    int close = Match(i + 1);
                    string f = Function(u, i + 1, close);
                    if (f != null)
                    {
                        o.Append(' ').Append(f);
                        lastString = StringFunctions.Contains(u) || ((u == "CAST" || u == "CONVERT") && f.Contains("AS TEXT"));
                        i = close;
                        continue;
                    }
                }
                lastString = false;
                if (u == "WITH" && i + 2 < to && _t[i + 1].IsOp("(") && _t[i + 2].Kind == TokKind.Word && TableHints.Contains(_t[i + 2].Text))
                {
                    i = Match(i + 1);
                    continue;
                }
                if (u == "SELECT") { o.Append(" SELECT"); i = Top(i, to, o); continue; }
                if (u == "CURRENT_TIMESTAMP") { o.Append(" tds_now()"); continue; }
                if (u == "SYSTEM_USER" || u == "CURRENT_USER" || u == "SESSION_USER") { o.Append(" 'dbo'"); continue; }
                if (u == "COLLATE" && i + 1 < to)
                {
                    o.Append(_t[i + 1].Text.IndexOf("_CS", StringComparison.OrdinalIgnoreCase) >= 0 ? " COLLATE BINARY" : " COLLATE NOCASE");
                    i++;
                    continue;
                }
                if (u == "DELETE" && i == from && i + 1 < to && !_t[i + 1].Is("FROM")) { o.Append(" DELETE FROM"); continue; }
                if (u == "INSERT" && i == from && i + 1 < to && !_t[i + 1].Is("INTO")) { o.Append(" INSERT INTO"); continue; }
                if (t.Text.StartsWith("#")) { o.Append(' ').Append(Quote(t.Text)); continue; }
                if (afterDot(i)) o.Append(t.Text);
                else o.Append(' ').Append(t.Text);
            }
            string tail;
            if (_insertBefore.TryGetValue(to, out tail)) { o.Append(tail); _insertBefore.Remove(to); }
            return o.ToString();
        }

        static bool IsFunctionLike(string w)
        {
            return !(w.Equals("FROM", StringComparison.OrdinalIgnoreCase) || w.Equals("JOIN", StringComparison.OrdinalIgnoreCase));
        }

        bool NextIsString(int i, int to)
        {
            if (i >= to) return false;
            var t = _t[i];
            if (t.Kind == TokKind.Str) return true;
            if (t.Kind == TokKind.Word && i + 1 < to && _t[i + 1].IsOp("("))
            {
                if (StringFunctions.Contains(t.Text)) return true;
                if (t.Is("CAST") || t.Is("CONVERT"))
                {
                    int close = Match(i + 1);
                    for (int k = i + 2; k < close; k++)
                        if (_t[k].IsName && (_t[k].Text.EndsWith("char", StringComparison.OrdinalIgnoreCase) || _t[k].Text.EndsWith("text", StringComparison.OrdinalIgnoreCase))) return true;
                }
            }
            return false;
        }

        string SysVar(string v)
        {
            switch (v.ToUpperInvariant())
            {
                case "@@IDENTITY": return "last_insert_rowid()";
                case "@@ROWCOUNT": return "@__rowcount";
                case "@@TRANCOUNT": return "@__trancount";
                case "@@ERROR": return "@__error";
                case "@@FETCH_STATUS": return "-1";
                case "@@SPID": return _session.Spid.ToString(CultureInfo.InvariantCulture);
                case "@@SERVERNAME": case "@@SERVICENAME": return "'localhost'";
                case "@@VERSION": return "'Microsoft SQL Server (SQLite stand-in) 15.0'";
                case "@@LANGUAGE": return "'us_english'";
                case "@@DATEFIRST": return "7";
                default: throw new TsqlError(137, 15, "Must declare the scalar variable \"" + v + "\".");
            }
        }

        /// <summary>After SELECT: drops [ALL|DISTINCT] TOP n and puts LIMIT n at the end of this SELECT.</summary>
        int Top(int i, int to, StringBuilder o)
        {
            int k = i + 1;
            if (k < to && (_t[k].Is("DISTINCT") || _t[k].Is("ALL"))) { o.Append(' ').Append(_t[k].Upper); k++; }
            if (k >= to || !_t[k].Is("TOP")) return k - 1;
            k++;
            string limit;
            if (_t[k].IsOp("("))
            {
                int c = Match(k);
                limit = new Translator(_t, _session).Emit(k + 1, c);
                k = c + 1;
            }
            else { limit = " " + Lexer.Render(_t[k]).ToLowerInvariant(); k++; }
            if (k < to && _t[k].Is("PERCENT")) k++;
            if (k + 1 < to && _t[k].Is("WITH") && _t[k + 1].Is("TIES")) k += 2;
            // end of this SELECT: the ')' that closes its level, a UNION at its level, or the end
            int depth = 0, end = to;
            for (int j = k; j < to; j++)
            {
                if (_t[j].IsOp("(")) depth++;
                else if (_t[j].IsOp(")")) { if (depth == 0) { end = j; break; } depth--; }
                else if (depth == 0 && (_t[j].Is("UNION") || _t[j].Is("EXCEPT") || _t[j].Is("INTERSECT") || _t[j].IsOp(";"))) { end = j; break; }
            }
            string prev;
            _insertBefore.TryGetValue(end, out prev);
            _insertBefore[end] = " LIMIT" + limit + (prev ?? "");
            return k - 1;
        }

        string Arg(List<int[]> args, int n) { return new TranslatorSlice(this).Emit(args[n][0], args[n][1]); }

        sealed class TranslatorSlice
        {
            readonly Translator _p;
            public TranslatorSlice(Translator p) { _p = p; }
            public string Emit(int a, int b) { return _p.Emit(a, b).Trim(); }
        }

        string RawWord(List<int[]> args, int n)
        {
            var a = args[n];
            var sb = new StringBuilder();
            for (int k = a[0]; k < a[1]; k++) sb.Append(_t[k].Kind == TokKind.Str ? _t[k].Text : _t[k].Text);
            return sb.ToString();
        }

        string TypeText(int a, int b)
        {
            var sb = new StringBuilder();
            for (int k = a; k < b; k++) sb.Append(_t[k].Text);
            return sb.ToString();
        }

        /// <summary>A T-SQL function call as SQLite, or null to leave it as written.</summary>
        string Function(string name, int open, int close)
        {
            var args = Args(open, close);
            switch (name)
            {
                case "ISNULL": return "ifnull(" + Arg(args, 0) + ", " + Arg(args, 1) + ")";
                case "LEN": return "length(rtrim(" + Arg(args, 0) + "))";
                case "DATALENGTH": return "length(" + Arg(args, 0) + ")";
                case "GETDATE": case "SYSDATETIME": case "CURRENT_TIMESTAMP": return "tds_now()";
                case "GETUTCDATE": case "SYSUTCDATETIME": return "tds_utcnow()";
                case "NEWID": case "NEWSEQUENTIALID": return "tds_newid()";
                case "SCOPE_IDENTITY": return "last_insert_rowid()";
                case "IDENT_CURRENT": return "(SELECT seq FROM sqlite_sequence WHERE name = tds_objname(" + Arg(args, 0) + ") COLLATE NOCASE)";
                case "CHARINDEX": return "tds_charindex(" + string.Join(", ", args.Select((a, k) => Arg(args, k))) + ")";
                case "SUBSTRING": return "substr(" + string.Join(", ", args.Select((a, k) => Arg(args, k))) + ")";
                case "LEFT": return "substr(" + Arg(args, 0) + ", 1, " + Arg(args, 1) + ")";
                case "RIGHT": return "tds_right(" + Arg(args, 0) + ", " + Arg(args, 1) + ")";
                case "SPACE": return "tds_space(" + Arg(args, 0) + ")";
                case "REPLICATE": return "tds_replicate(" + Arg(args, 0) + ", " + Arg(args, 1) + ")";
                case "STR": return "tds_str(" + string.Join(", ", args.Select((a, k) => Arg(args, k))) + ")";
                case "YEAR": case "MONTH": case "DAY": return "tds_datepart('" + name.ToLowerInvariant() + "', " + Arg(args, 0) + ")";
                case "DATEPART": case "DATENAME": return "tds_datepart(" + Lit(RawWord(args, 0)) + ", " + Arg(args, 1) + ")";
                case "DATEADD": return "tds_dateadd(" + Lit(RawWord(args, 0)) + ", " + Arg(args, 1) + ", " + Arg(args, 2) + ")";
                case "DATEDIFF": return "tds_datediff(" + Lit(RawWord(args, 0)) + ", " + Arg(args, 1) + ", " + Arg(args, 2) + ")";
                case "COUNT_BIG": return "count(" + Emit(open + 1, close) + ")";
                case "DB_ID": return "tds_db_id(" + (args.Count > 0 ? Arg(args, 0) : "NULL") + ")";
                case "DB_NAME": return args.Count == 0 ? Lit(_session.Database ?? "master") : "(SELECT name FROM \"__sys_databases\" WHERE database_id = " + Arg(args, 0) + ")" + Need("__sys_databases");
                case "OBJECT_ID": Catalogs.Add("__sys_objects"); return "(SELECT object_id FROM \"__sys_objects\" WHERE name = tds_objname(" + Arg(args, 0) + ") COLLATE NOCASE" + (args.Count > 1 ? " AND type = trim(" + Arg(args, 1) + ") COLLATE NOCASE" : "") + ")";
                case "OBJECTPROPERTY":
                    {
                        Catalogs.Add("__sys_objects");
                        string prop = RawWord(args, 1).ToLowerInvariant();
                        string type = prop == "istrigger" ? "TR" : prop == "isusertable" || prop == "istable" ? "U" : prop == "isview" ? "V" : prop == "isprocedure" ? "P" : prop == "isprimarykey" ? "PK" : null;
                        if (type == null) return "NULL";
                        return "(SELECT CASE WHEN type = '" + type + "' THEN 1 ELSE 0 END FROM \"__sys_objects\" WHERE object_id = (" + Arg(args, 0) + "))";
                    }
                case "COLUMNPROPERTY":
                    {
                        Catalogs.Add("__sys_columns");
                        string prop = RawWord(args, 2).ToLowerInvariant();
                        string col = prop == "isidentity" ? "is_identity" : prop == "allowsnull" ? "is_nullable" : prop == "precision" ? "precision" : prop == "scale" ? "scale" : null;
                        if (col == null) return "NULL";
                        return "(SELECT " + col + " FROM \"__sys_columns\" WHERE object_id = (" + Arg(args, 0) + ") AND name = " + Arg(args, 1) + " COLLATE NOCASE)";
                    }
                case "COL_LENGTH":
                    Catalogs.Add("__sys_columns"); Catalogs.Add("__sys_objects");
                    return "(SELECT c.max_length FROM \"__sys_columns\" c JOIN \"__sys_objects\" o ON o.object_id = c.object_id WHERE o.name = tds_objname(" + Arg(args, 0) + ") COLLATE NOCASE AND c.name = " + Arg(args, 1) + " COLLATE NOCASE)";
                case "ERROR_MESSAGE": case "ERROR_NUMBER": case "ERROR_SEVERITY": case "ERROR_STATE": case "ERROR_LINE": case "ERROR_PROCEDURE":
                    return "@__" + name.ToLowerInvariant();
                case "USER_NAME": case "SUSER_SNAME": case "SUSER_NAME": case "USER": return "'dbo'";
                case "HOST_NAME": return "'localhost'";
                case "APP_NAME": return "''";
                case "ISNUMERIC": return "(CASE WHEN trim(" + Arg(args, 0) + ") GLOB '*[0-9]*' AND trim(" + Arg(args, 0) + ") NOT GLOB '*[^0-9.+-]*' THEN 1 ELSE 0 END)";
                case "FLOOR": return "(CASE WHEN (" + Arg(args, 0) + ") < CAST((" + Arg(args, 0) + ") AS INTEGER) THEN CAST((" + Arg(args, 0) + ") AS INTEGER) - 1 ELSE CAST((" + Arg(args, 0) + ") AS INTEGER) END)";
                case "CEILING": return "(CASE WHEN (" + Arg(args, 0) + ") > CAST((" + Arg(args, 0) + ") AS INTEGER) THEN CAST((" + Arg(args, 0) + ") AS INTEGER) + 1 ELSE CAST((" + Arg(args, 0) + ") AS INTEGER) END)";
                case "CAST":
                case "TRY_CAST":
                    {
                        int depth = 0, asAt = -1;
                        for (int k = open + 1; k < close; k++)
                        {
                            if (_t[k].IsOp("(")) depth++;
                            else if (_t[k].IsOp(")")) depth--;
                            else if (depth == 0 && _t[k].Is("AS")) asAt = k;
                        }
                        if (asAt < 0) return null;
                        return Cast(Emit(open + 1, asAt), SqlType.Parse(TypeText(asAt + 1, close)));
                    }
                case "CONVERT":
                case "TRY_CONVERT":
                    {
                        var type = SqlType.Parse(TypeText(args[0][0], args[0][1]));
                        if (args.Count > 2) return "tds_convert(" + Lit(type.ToString()) + ", " + Arg(args, 1) + ", " + Arg(args, 2) + ")";
                        return Cast(Arg(args, 1), type);
                    }
            }
            return null;
        }

        string Need(string catalog) { Catalogs.Add(catalog); return ""; }

        static string Cast(string e, SqlType t)
        {
            if (t.Name == "bit") return "(CASE WHEN (" + e + ") IS NULL THEN NULL WHEN CAST((" + e + ") AS REAL) <> 0 THEN 1 ELSE 0 END)";
            if (t.IsInteger) return "CAST((" + e + ") AS INTEGER)";
            if (t.Name == "money" || t.Name == "smallmoney") return "round(CAST((" + e + ") AS REAL), 4)";
            if (t.IsExact) return "round(CAST((" + e + ") AS REAL), " + t.Scale + ")";
            if (t.IsFloat) return "CAST((" + e + ") AS REAL)";
            if (t.IsDate) return "tds_convert(" + Lit(t.Name) + ", " + e + ")";
            if (t.IsGuid) return "upper(CAST((" + e + ") AS TEXT))";
            if (t.IsBinary) return "CAST((" + e + ") AS BLOB)";
            if (t.Size > 0) return "substr(CAST((" + e + ") AS TEXT), 1, " + t.Size + ")";
            return "CAST((" + e + ") AS TEXT)";
        }

        // ---------------- result column types and names ----------------

        /// <summary>What the top-level select list of a query says about each column: T-SQL type (when the
        /// expression fixes it) and whether the column is unnamed in T-SQL. Index -1 items follow a '*'.</summary>
        internal sealed class ItemInfo { public SqlType Type; public bool Unnamed; public string Alias; }

        /// <summary>Select-list items of the SELECT starting at token s (after SELECT [DISTINCT] [TOP n]).</summary>
        public static List<int[]> SelectItems(List<Token> t, int s, out int listStart, out int listEnd)
        {
            int k = s + 1;
            if (k < t.Count && (t[k].Is("DISTINCT") || t[k].Is("ALL"))) k++;
            if (k < t.Count && t[k].Is("TOP"))
            {
                k++;
                if (k < t.Count && t[k].IsOp("("))
                {
                    int d = 0;
                    for (; k < t.Count; k++) { if (t[k].IsOp("(")) d++; else if (t[k].IsOp(")")) { d--; if (d == 0) break; } }
                }
                k++;
                if (k < t.Count && t[k].Is("PERCENT")) k++;
                if (k + 1 < t.Count && t[k].Is("WITH") && t[k + 1].Is("TIES")) k += 2;
            }
            listStart = k;
            var items = new List<int[]>();
            int depth = 0, st = k, caseDepth = 0;
            int j = k;
            for (; j < t.Count; j++)
            {
                var x = t[j];
                if (x.IsOp("(")) depth++;
                else if (x.IsOp(")")) { if (depth == 0) break; depth--; }
                else if (depth == 0 && x.Is("CASE")) caseDepth++;
                else if (depth == 0 && x.Is("END") && caseDepth > 0) caseDepth--;
                else if (depth == 0 && caseDepth == 0 && x.IsOp(",")) { items.Add(new[] { st, j }); st = j + 1; }
                else if (depth == 0 && caseDepth == 0 && (x.Is("FROM") || x.Is("INTO") || x.Is("WHERE") || x.Is("UNION") || x.Is("ORDER") || x.Is("GROUP") || x.Is("HAVING") || x.Is("EXCEPT") || x.Is("INTERSECT") || x.Is("OPTION") || x.Is("FOR") || x.IsOp(";"))) break;
            }
            if (j > st) items.Add(new[] { st, j });
            listEnd = j;
            return items;
        }

        /// <summary>Splits a select item into expression range and alias (AS x, trailing name, or x = expr).</summary>
        public static void SplitAlias(List<Token> t, int[] item, out int es, out int ee, out string alias)
        {
            es = item[0]; ee = item[1]; alias = null;
            if (ee - es >= 3 && t[es].IsName && t[es + 1].IsOp("=") ) { alias = t[es].Text; es += 2; return; }
            if (ee - es >= 3 && t[es].Kind == TokKind.Str && t[es + 1].IsOp("=")) { alias = t[es].Text; es += 2; return; }
            if (ee - es >= 3 && t[ee - 2].Is("AS") && (t[ee - 1].IsName || t[ee - 1].Kind == TokKind.Str)) { alias = t[ee - 1].Text; ee -= 2; return; }
            if (ee - es >= 2 && (t[ee - 1].IsName || t[ee - 1].Kind == TokKind.Str) && !t[ee - 2].IsOp(".") && !t[ee - 1].Is("END") && !IsKeywordEnd(t[ee - 2]))
            {
                alias = t[ee - 1].Text; ee -= 1;
            }
        }

        static bool IsKeywordEnd(Token prev)
        {
            // 'x.y' or a lone expression like 'NULL' - a trailing name after an operator is not an alias
            return prev.Kind == TokKind.Op && prev.Text != ")";
        }

        public static SqlType Hint(List<Token> t, int s, int e, Func<string, string, SqlType> column)
        {
            while (e - s >= 2 && t[s].IsOp("(") && MatchIn(t, s, e) == e - 1) { s++; e--; }
            if (e <= s) return null;
            var f = t[s];
            if (e - s == 1)
            {
                if (f.Kind == TokKind.Str) return SqlType.Of(f.Unicode ? "nvarchar" : "varchar", Math.Max(1, f.Text.Length));
                if (f.Kind == TokKind.Num)
                {
                    if (f.Text.StartsWith("0x", StringComparison.OrdinalIgnoreCase)) return SqlType.Of("varbinary", Math.Max(1, (f.Text.Length - 2) / 2));
                    if (f.Text.Contains("e") || f.Text.Contains("E")) return SqlType.Of("float");
                    int dot = f.Text.IndexOf('.');
                    if (dot >= 0) { int sc = f.Text.Length - dot - 1; return SqlType.Of("numeric", 0, Math.Max(sc + 1, f.Text.Length - 1), sc); }
                    long v;
                    return long.TryParse(f.Text, out v) && (v > int.MaxValue) ? SqlType.Of("numeric", 0, f.Text.Length, 0) : SqlType.Of("int");
                }
                if (f.IsName && !f.Is("NULL")) return column(null, f.Text);
                if (f.Kind == TokKind.Var) return column("@", f.Text);
                if (f.Kind == TokKind.SysVar)
                {
                    var u = f.Upper;
                    if (u == "@@IDENTITY") return SqlType.Of("numeric", 0, 38, 0);
                    if (u == "@@ROWCOUNT" || u == "@@TRANCOUNT" || u == "@@ERROR" || u == "@@SPID") return SqlType.Of("int");
                    return SqlType.Of("nvarchar", 128);
                }
                return null;
            }
            if (e - s == 3 && f.IsName && t[s + 1].IsOp(".") && t[s + 2].IsName) return column(f.Text, t[s + 2].Text);
            if (e - s == 5 && f.IsName && t[s + 1].IsOp(".") && t[s + 3].IsOp(".") && t[s + 4].IsName) return column(t[s + 2].Text, t[s + 4].Text);
            if (e - s == 2 && f.IsOp("-")) return Hint(t, s + 1, e, column);
            if (f.Kind == TokKind.Word && s + 1 < e && t[s + 1].IsOp("(") && MatchIn(t, s + 1, e) == e - 1)
            {
                string u = f.Upper;
                var args = new List<int[]>();
                int depth = 0, st = s + 2;
                for (int j = s + 2; j < e - 1; j++)
                {
                    if (t[j].IsOp("(")) depth++;
                    else if (t[j].IsOp(")")) depth--;
                    else if (depth == 0 && t[j].IsOp(",")) { args.Add(new[] { st, j }); st = j + 1; }
                }
                if (e - 1 > s + 2) args.Add(new[] { st, e - 1 });
                switch (u)
                {
                    case "CAST": case "TRY_CAST":
                        {
                            int depth2 = 0;
                            for (int j = s + 2; j < e - 1; j++)
                            {
                                if (t[j].IsOp("(")) depth2++;
                                else if (t[j].IsOp(")")) depth2--;
                                else if (depth2 == 0 && t[j].Is("AS")) return SqlType.Parse(string.Concat(t.GetRange(j + 1, e - 1 - (j + 1)).Select(x => x.Text)));
                            }
                            return null;
                        }
                    case "CONVERT": case "TRY_CONVERT":
                        return args.Count > 0 ? SqlType.Parse(string.Concat(t.GetRange(args[0][0], args[0][1] - args[0][0]).Select(x => x.Text))) : null;
                    case "ISNULL": case "COALESCE": case "IIF": case "NULLIF":
                        foreach (var a in u == "IIF" ? args.Skip(1) : args) { var h = Hint(t, a[0], a[1], column); if (h != null) return h; }
                        return null;
                    case "SUM":
                        {
                            var h = args.Count > 0 ? Hint(t, args[args.Count - 1][0], args[args.Count - 1][1], column) : null;
                            if (h != null && (h.Name == "tinyint" || h.Name == "smallint" || h.Name == "bit")) return SqlType.Of("int");
                            if (h != null && (h.Name == "decimal" || h.Name == "numeric")) return SqlType.Of("decimal", 0, 38, h.Scale);
                            return h;
                        }
                    case "AVG":
                        {
                            var h = args.Count > 0 ? Hint(t, args[args.Count - 1][0], args[args.Count - 1][1], column) : null;
                            if (h != null && (h.Name == "decimal" || h.Name == "numeric")) return SqlType.Of("decimal", 0, 38, Math.Max(6, h.Scale));
                            return h;
                        }
                    case "MIN": case "MAX": case "ABS": case "ROUND":
                        return args.Count > 0 ? Hint(t, args[0][0], args[0][1], column) : null;
                    case "COUNT": case "LEN": case "CHARINDEX": case "DATEDIFF": case "YEAR": case "MONTH": case "DAY": case "DATEPART":
                    case "DB_ID": case "OBJECT_ID": case "OBJECTPROPERTY": case "ISNUMERIC": case "DATALENGTH":
                        return SqlType.Of("int");
                    case "COUNT_BIG": return SqlType.Of("bigint");
                    case "SCOPE_IDENTITY": case "IDENT_CURRENT": return SqlType.Of("numeric", 0, 38, 0);
                    case "GETDATE": case "GETUTCDATE": case "SYSDATETIME": case "DATEADD": return SqlType.Of("datetime");
                    case "NEWID": return SqlType.Of("uniqueidentifier");
                    case "UPPER": case "LOWER": case "LTRIM": case "RTRIM": case "REPLACE": case "SUBSTRING": case "LEFT": case "RIGHT":
                        return SqlType.Of("nvarchar", 4000);
                    case "DB_NAME": case "USER_NAME": case "SUSER_SNAME": case "HOST_NAME": case "APP_NAME": case "DATENAME":
                        return SqlType.Of("nvarchar", 128);
                }
                return null;
            }
            // arithmetic at the top level: the widest type of the operands (T-SQL's type precedence)
            {
                var parts = new List<int[]>();
                int depth = 0, st = s;
                for (int j = s; j < e; j++)
                {
                    if (t[j].IsOp("(")) depth++;
                    else if (t[j].IsOp(")")) depth--;
                    else if (depth == 0 && j > st && (t[j].IsOp("+") || t[j].IsOp("-") || t[j].IsOp("*") || t[j].IsOp("/") || t[j].IsOp("%")) && !t[j - 1].Is("CASE") && !f.Is("CASE"))
                    { parts.Add(new[] { st, j }); st = j + 1; }
                }
                if (parts.Count > 0)
                {
                    parts.Add(new[] { st, e });
                    SqlType best = null;
                    foreach (var p in parts)
                    {
                        var h = Hint(t, p[0], p[1], column);
                        if (h == null) continue;
                        if (best == null || Rank(h) > Rank(best)) best = h;
                    }
                    if (best != null && (best.Name == "decimal" || best.Name == "numeric")) best = SqlType.Of("decimal", 0, 38, Math.Max(best.Scale, 6));
                    return best;
                }
            }
            if (f.Is("CASE"))
            {
                // type of the first THEN result
                int depth = 0;
                for (int j = s + 1; j < e; j++)
                {
                    if (t[j].IsOp("(")) depth++;
                    else if (t[j].IsOp(")")) depth--;
                    else if (depth == 0 && (t[j].Is("THEN") || t[j].Is("ELSE")))
                    {
                        int k = j + 1, d2 = 0;
                        for (; k < e; k++)
                        {
                            if (t[k].IsOp("(")) d2++;
                            else if (t[k].IsOp(")")) d2--;
                            else if (d2 == 0 && (t[k].Is("WHEN") || t[k].Is("ELSE") || t[k].Is("END"))) break;
                        }
                        var h = Hint(t, j + 1, k, column);
                        if (h != null) return h;
                    }
                }
                return null;
            }
            if (f.IsOp("(") && s + 1 < e && t[s + 1].Is("SELECT"))
            {
                int c = MatchIn(t, s, e);
                if (c == e - 1)
                {
                    int ls, le;
                    var items = SelectItems(t, s + 1, out ls, out le);
                    if (items.Count == 1) { int es, ee; string al; SplitAlias(t, items[0], out es, out ee, out al); return Hint(t, es, ee, column); }
                }
            }
            return null;
        }

        static int Rank(SqlType h)
        {
            if (h.IsDate) return 9;
            if (h.IsFloat) return 8;
            if (h.Name == "decimal" || h.Name == "numeric") return 7;
            if (h.Name == "money" || h.Name == "smallmoney") return 6;
            if (h.Name == "bigint") return 5;
            if (h.IsInteger) return 4;
            if (h.IsString) return 1;
            return 0;
        }

        static int MatchIn(List<Token> t, int open, int e)
        {
            int depth = 0;
            for (int j = open; j < e; j++)
            {
                if (t[j].IsOp("(")) depth++;
                else if (t[j].IsOp(")")) { depth--; if (depth == 0) return j; }
            }
            return -1;
        }
    }
}
