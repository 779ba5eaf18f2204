// Stand-in for SQL Server (see Program.cs): runs T-SQL batches and stored procedures over a session's SQLite
// database: variables, IF/WHILE/TRY, SELECT/DML (translated), DDL, procedures, EXEC, transactions, USE,
// BACKUP/RESTORE, catalog views; sends results, counts and errors to the session's token sink.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace SqlServerStandIn
{
    /// <summary>A T-SQL error as SQL Server reports it (number, severity class, message).</summary>
    internal sealed class TsqlError : Exception
    {
        public readonly int Number;
        public readonly byte Class;
        public byte State = 1;
        public int Line;
        public string Proc = "";
        public TsqlError(int number, int cls, string message) : base(message) { Number = number; Class = (byte)cls; }
    }

    internal sealed class ResultColumn
    {
        public string Name;
        public SqlType Type;
        public bool Identity;
    }

    /// <summary>Where results go (the TDS token stream of the request being answered).</summary>
    internal interface ISink
    {
        void Rows(List<ResultColumn> cols, List<object[]> rows, bool countRows);
        void Count(int curCmd, long count, bool hasCount);
        void Tran(int envType, long oldId, long newId);
        void DatabaseChanged(string oldDb, string newDb);
        void Print(string message);
    }

    internal sealed class NullSink : ISink
    {
        public static readonly NullSink Instance = new NullSink();
        public void Rows(List<ResultColumn> cols, List<object[]> rows, bool countRows) { }
        public void Count(int curCmd, long count, bool hasCount) { }
        public void Tran(int envType, long oldId, long newId) { }
        public void DatabaseChanged(string oldDb, string newDb) { }
        public void Print(string message) { }
    }

    internal sealed class Var
    {
        public SqlType Type;
        public object Value;
        public bool Output;
    }

    internal sealed class Scope
    {
        public readonly Dictionary<string, Var> Vars = new Dictionary<string, Var>(StringComparer.OrdinalIgnoreCase);
        public long RowCount;
        public int Error;
        public TsqlError Caught;

        public Var Declare(string name, SqlType type, object value = null)
        {
            var v = new Var { Type = type, Value = value == null ? null : Engine.Coerce(value, type) };
            Vars[name] = v;
            return v;
        }
    }

    /// <summary>The state of one client connection.</summary>
    internal sealed class Session
    {
        static long _tranSeq;
        public string Database = "master";
        public string LoginDatabase = "master";
        public SqliteDb Db;
        public int Generation;
        public int TranCount;
        public long TranId;
        public bool NoCount, FmtOnly;
        public int Spid = 51;
        public readonly List<string> SavePoints = new List<string>();
        public readonly Dictionary<string, Dictionary<string, SqlType>> ColumnCache = new Dictionary<string, Dictionary<string, SqlType>>(StringComparer.OrdinalIgnoreCase);
        public HashSet<string> Tables;
        public Dictionary<string, SqlType> IdentityTypes;

        public void Use(string name, ISink sink)
        {
            var canonical = Catalog.Instance.CanonicalName(name);
            if (canonical == null)
                throw new TsqlError(911, 16, "Database '" + name + "' does not exist. Make sure that the name is entered correctly.");
            if (TranCount > 0 && !canonical.Equals(Database, StringComparison.OrdinalIgnoreCase))
                throw new TsqlError(3906, 16, "USE cannot switch databases inside an open transaction in this stand-in.");
            var db = Catalog.Instance.Open(canonical);
            if (Db != null) Db.Dispose();
            Db = db;
            Generation = Catalog.Instance.GenerationOf(canonical);
            string old = Database;
            Database = canonical;
            ColumnCache.Clear();
            Tables = null;
            sink.DatabaseChanged(old, canonical);
        }

        /// <summary>Reopens the database file when it was restored or dropped since it was opened.</summary>
        public void EnsureCurrent()
        {
            if (Db == null || Catalog.Instance.GenerationOf(Database) != Generation)
            {
                if (TranCount > 0) return;
                if (Db != null) Db.Dispose();
                Db = null;
                Db = Catalog.Instance.Open(Database);
                Generation = Catalog.Instance.GenerationOf(Database);
            }
            ColumnCache.Clear();
            Tables = null;
            IdentityTypes = null;
        }

        public void BeginTran(ISink sink)
        {
            if (TranCount == 0)
            {
                Db.Run("BEGIN IMMEDIATE", null);
                TranId = System.Threading.Interlocked.Increment(ref _tranSeq);
                SavePoints.Clear();
                sink.Tran(8, 0, TranId);
            }
            TranCount++;
        }

        public void CommitTran(ISink sink)
        {
            if (TranCount == 0) throw new TsqlError(3902, 16, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.");
            TranCount--;
            if (TranCount == 0)
            {
                Db.Run("COMMIT", null);
                sink.Tran(9, TranId, 0);
                TranId = 0;
            }
        }

        public void RollbackTran(ISink sink, string savePoint)
        {
            if (TranCount == 0) throw new TsqlError(3903, 16, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.");
            if (!string.IsNullOrEmpty(savePoint) && SavePoints.Contains(savePoint, StringComparer.OrdinalIgnoreCase))
            {
                Db.Run("ROLLBACK TO \"" + savePoint.Replace("\"", "") + "\"", null);
                return;
            }
            Db.Run("ROLLBACK", null);
            TranCount = 0;
            sink.Tran(10, TranId, 0);
            TranId = 0;
        }

        public void SaveTran(string name)
        {
            if (TranCount == 0) throw new TsqlError(628, 16, "Cannot issue SAVE TRANSACTION when there is no active transaction.");
            Db.Run("SAVEPOINT \"" + name.Replace("\"", "") + "\"", null);
            SavePoints.Add(name);
        }

        /// <summary>Ends what a connection left open (pool reset, close).</summary>
        public void Reset(ISink sink)
        {
            if (TranCount > 0)
            {
                try { Db.Run("ROLLBACK", null); } catch (SqliteError) { }
                TranCount = 0;
                sink.Tran(10, TranId, 0);
            }
            NoCount = false;
            FmtOnly = false;
            if (!Database.Equals(LoginDatabase, StringComparison.OrdinalIgnoreCase)) Use(LoginDatabase, sink);
        }
    }

    internal sealed class ProcParam
    {
        public string Name;
        public SqlType Type;
        public List<Token> Default;
        public bool Output;
    }

    internal sealed class ProcDef
    {
        public string Name;
        public List<ProcParam> Params = new List<ProcParam>();
        public List<Stmt> Body;
    }

    /// <summary>An argument of a procedure call (RPC or EXEC).</summary>
    internal sealed class CallArg
    {
        public string Name;     // '@x' or null (by position)
        public object Value;
        public bool Output;
        public bool IsDefault;
        public SqlType Type;
    }

    internal static partial class Engine
    {
        public const int CmdSelect = 0xC1, CmdInsert = 0xC3, CmdDelete = 0xC4, CmdUpdate = 0xC5, CmdNone = 0;
        public static bool Log;

        [ThreadStatic] public static string CurrentDatabase;

        enum Flow { Next, Return, Break, Continue }

        sealed class Ctx
        {
            public Session S;
            public Scope V;
            public ISink Out;
            public int? Return;
            public string Proc = "";
        }

        /// <summary>Runs a batch; returns the RETURN value, if any.</summary>
        public static int? ExecuteBatch(Session s, string sql, Scope scope, ISink sink, string proc = "")
        {
            CurrentDatabase = s.Database;
            var stmts = Parser.Parse(Lexer.Tokenize(sql));
            var ctx = new Ctx { S = s, V = scope, Out = sink, Proc = proc };
            foreach (var st in stmts)
                if (Exec(ctx, st) == Flow.Return) break;
            return ctx.Return;
        }

        static Flow ExecList(Ctx c, List<Stmt> list)
        {
            foreach (var st in list)
            {
                var f = Exec(c, st);
                if (f != Flow.Next) return f;
            }
            return Flow.Next;
        }

        static Flow Exec(Ctx c, Stmt st)
        {
            try
            {
                return ExecInner(c, st);
            }
            catch (TsqlError e)
            {
                if (e.Line == 0) e.Line = st.Line;
                if (e.Proc == "") e.Proc = c.Proc;
                c.V.Error = e.Number;
                throw;
            }
            catch (SqliteError e)
            {
                var err = MapError(e.Message);
                err.Line = st.Line;
                err.Proc = c.Proc;
                c.V.Error = err.Number;
                throw err;
            }
            catch (FormatException e) { throw new TsqlError(241, 16, e.Message) { Line = st.Line, Proc = c.Proc }; }
            catch (OverflowException e) { throw new TsqlError(8115, 16, "Arithmetic overflow error: " + e.Message) { Line = st.Line, Proc = c.Proc }; }
            catch (InvalidCastException e) { throw new TsqlError(245, 16, "Conversion failed: " + e.Message) { Line = st.Line, Proc = c.Proc }; }
        }

        static Flow ExecInner(Ctx c, Stmt st)
        {
            if (st is BlockStmt) return ExecList(c, ((BlockStmt)st).Body);
            if (st is IfStmt)
            {
                var i = (IfStmt)st;
                if (Condition(c, i.Cond)) return Exec(c, i.Then);
                return i.Else != null ? Exec(c, i.Else) : Flow.Next;
            }
            if (st is WhileStmt)
            {
                var w = (WhileStmt)st;
                while (Condition(c, w.Cond))
                {
                    var f = Exec(c, w.Body);
                    if (f == Flow.Break) break;
                    if (f == Flow.Return) return f;
                }
                return Flow.Next;
            }
            if (st is TryStmt)
            {
                var t = (TryStmt)st;
                try { return ExecList(c, t.Body.Body); }
                catch (TsqlError e)
                {
                    c.V.Caught = e;
                    return ExecList(c, t.Catch.Body);
                }
            }
            var s = (SimpleStmt)st;
            var k = s.Toks;
            if (Log) Console.WriteLine("[" + c.S.Spid + "] " + Lexer.Render(k, 0, k.Count));
            switch (s.Kind)
            {
                case "SELECT": case "WITH": Select(c, k); return Flow.Next;
                case "INSERT": Dml(c, k, CmdInsert); return Flow.Next;
                case "UPDATE": Dml(c, k, CmdUpdate); return Flow.Next;
                case "DELETE": Dml(c, k, CmdDelete); return Flow.Next;
                case "MERGE": Dml(c, k, CmdUpdate); return Flow.Next;
                case "DECLARE": Declare(c, k); return Flow.Next;
                case "SET": Set(c, k); return Flow.Next;
                case "RETURN":
                    c.Return = k.Count > 1 ? Convert.ToInt32(Coerce(Scalar(c, k, 1, k.Count), SqlType.Of("int")) ?? 0L) : 0;
                    return Flow.Return;
                case "BREAK": return Flow.Break;
                case "CONTINUE": return Flow.Continue;
                case "EXEC": case "EXECUTE": ExecStatement(c, k); return Flow.Next;
                case "CREATE": Create(c, k); return Flow.Next;
                case "ALTER": Alter(c, k); return Flow.Next;
                case "DROP": Drop(c, k); return Flow.Next;
                case "TRUNCATE":
                    {
                        var name = Translator.Translate(k, c.S, null);
                        var tbl = LastName(k, 2);
                        c.S.Db.Run("DELETE FROM \"" + tbl + "\"", null);
                        c.S.Db.Run("DELETE FROM sqlite_sequence WHERE name = @n", n => tbl);
                        return Flow.Next;
                    }
                case "USE": c.S.Use(NameText(k[1]), c.Out); CurrentDatabase = c.S.Database; return Flow.Next;
                case "BEGIN":
                    if (k.Count > 1 && k[1].Is("DISTRIBUTED")) { }
                    c.S.BeginTran(c.Out);
                    return Flow.Next;
                case "COMMIT": c.S.CommitTran(c.Out); return Flow.Next;
                case "ROLLBACK":
                    {
                        string sp = null;
                        int at = 1;
                        if (at < k.Count && (k[at].Is("TRAN") || k[at].Is("TRANSACTION") || k[at].Is("WORK"))) at++;
                        if (at < k.Count) sp = k[at].Kind == TokKind.Var ? SqliteFunctions.Str(Lookup(c, k[at].Text)) : k[at].Text;
                        c.S.RollbackTran(c.Out, sp);
                        return Flow.Next;
                    }
                case "SAVE":
                    {
                        int at = 1;
                        if (at < k.Count && (k[at].Is("TRAN") || k[at].Is("TRANSACTION"))) at++;
                        c.S.SaveTran(k[at].Kind == TokKind.Var ? SqliteFunctions.Str(Lookup(c, k[at].Text)) : k[at].Text);
                        return Flow.Next;
                    }
                case "PRINT": c.Out.Print(SqliteFunctions.Str(Scalar(c, k, 1, k.Count)) ?? ""); return Flow.Next;
                case "RAISERROR": RaisError(c, k); return Flow.Next;
                case "THROW":
                    if (k.Count == 1)
                    {
                        if (c.V.Caught != null) throw c.V.Caught;
                        throw new TsqlError(10704, 16, "To rethrow an error, a THROW statement must be used inside a CATCH block.");
                    }
                    else
                    {
                        var parts = SplitTop(k, 1, k.Count);
                        var num = Convert.ToInt32(Coerce(Scalar(c, k, parts[0][0], parts[0][1]), SqlType.Of("int")));
                        var msg = SqliteFunctions.Str(Scalar(c, k, parts[1][0], parts[1][1]));
                        throw new TsqlError(num, 16, msg);
                    }
                case "BACKUP": Backup(c, k); return Flow.Next;
                case "RESTORE": Restore(c, k); return Flow.Next;
                case "WAITFOR": case "GRANT": case "DENY": case "REVOKE": case "DBCC": case "CHECKPOINT":
                    return Flow.Next;
            }
            throw new TsqlError(102, 15, "Incorrect syntax near '" + k[0].Text + "'.");
        }

        // ---------------- expressions ----------------

        static object Lookup(Ctx c, string name)
        {
            string n = name.StartsWith("@") ? name : "@" + name;
            switch (n.ToLowerInvariant())
            {
                case "@__rowcount": return c.V.RowCount;
                case "@__trancount": return (long)c.S.TranCount;
                case "@__error": return (long)c.V.Error;
                case "@__error_message": return c.V.Caught != null ? c.V.Caught.Message : null;
                case "@__error_number": return c.V.Caught != null ? (object)(long)c.V.Caught.Number : null;
                case "@__error_severity": return c.V.Caught != null ? (object)(long)c.V.Caught.Class : null;
                case "@__error_state": return c.V.Caught != null ? (object)(long)c.V.Caught.State : null;
                case "@__error_line": return c.V.Caught != null ? (object)(long)c.V.Caught.Line : null;
                case "@__error_procedure": return c.V.Caught != null ? c.V.Caught.Proc : null;
            }
            Var v;
            if (c.V.Vars.TryGetValue(n, out v)) return v.Value;
            throw new TsqlError(137, 15, "Must declare the scalar variable \"" + name + "\".");
        }

        static SqliteResult Run(Ctx c, string sql, HashSet<string> catalogs)
        {
            if (catalogs != null && catalogs.Count > 0) Catalogs.Refresh(c.S, catalogs);
            if (Log) Console.WriteLine("   -> " + sql);
            return c.S.Db.Run(sql, n => Lookup(c, n));
        }

        static object Scalar(Ctx c, List<Token> k, int from, int to)
        {
            if (to - from == 1 && k[from].Kind == TokKind.Var) return Lookup(c, k[from].Text);
            var cats = new HashSet<string>();
            var sql = "SELECT " + Translator.Translate(k.GetRange(from, to - from), c.S, cats);
            var r = Run(c, sql, cats);
            return r.Rows.Count > 0 ? r.Rows[0][0] : null;
        }

        static SqlType ScalarType(Ctx c, List<Token> k, int from, int to)
        {
            if (to - from == 1 && k[from].Kind == TokKind.Var)
            {
                Var v;
                if (c.V.Vars.TryGetValue(k[from].Text, out v)) return v.Type;
            }
            return Translator.Hint(k, from, to, (q, col) => q == "@" ? VarType(c, col) : ColumnType(c.S, k, q, col));
        }

        static SqlType VarType(Ctx c, string name)
        {
            Var v;
            return c.V.Vars.TryGetValue(name, out v) ? v.Type : null;
        }

        /// <summary>The declared type of an IDENTITY column (SQLite keeps it as INTEGER).</summary>
        public static SqlType IdentityType(Session s, string table, string column)
        {
            if (s.IdentityTypes == null)
            {
                s.IdentityTypes = new Dictionary<string, SqlType>(StringComparer.OrdinalIgnoreCase);
                if (s.Db.Run("SELECT 1 FROM sqlite_master WHERE name = '__identity_types'", null).Rows.Count > 0)
                    foreach (var r in s.Db.Run("SELECT tbl, col, type FROM \"__identity_types\"", null).Rows)
                        s.IdentityTypes[r[0] + "." + r[1]] = SqlType.Parse((string)r[2]);
            }
            SqlType t;
            return s.IdentityTypes.TryGetValue(table + "." + column, out t) ? t : SqlType.Of("int");
        }

        static bool Condition(Ctx c, List<Token> cond)
        {
            var cats = new HashSet<string>();
            var sql = "SELECT CASE WHEN (" + Translator.Translate(cond, c.S, cats) + ") THEN 1 ELSE 0 END";
            var r = Run(c, sql, cats);
            return r.Rows.Count > 0 && Convert.ToInt64(r.Rows[0][0]) == 1;
        }

        /// <summary>Splits tokens [from,to) at top-level commas.</summary>
        static List<int[]> SplitTop(List<Token> k, int from, int to)
        {
            var res = new List<int[]>();
            int depth = 0, s = from, caseDepth = 0;
            for (int j = from; j < to; j++)
            {
                if (k[j].IsOp("(")) depth++;
                else if (k[j].IsOp(")")) depth--;
                else if (depth == 0 && k[j].Is("CASE")) caseDepth++;
                else if (depth == 0 && k[j].Is("END") && caseDepth > 0) caseDepth--;
                else if (depth == 0 && caseDepth == 0 && k[j].IsOp(",")) { res.Add(new[] { s, j }); s = j + 1; }
            }
            if (to > s) res.Add(new[] { s, to });
            return res;
        }

        static string NameText(Token t)
        {
            return t.Kind == TokKind.Str ? t.Text : t.Text;
        }

        /// <summary>The last part of a multi-part name starting at k[i] ([db].[dbo].[x] -> x).</summary>
        static string LastName(List<Token> k, int i)
        {
            string name = k[i].Text;
            while (i + 2 < k.Count && k[i + 1].IsOp(".") && (k[i + 2].IsName || k[i + 2].IsOp(".")))
            {
                if (k[i + 2].IsOp(".")) { i += 1; continue; }
                name = k[i + 2].Text; i += 2;
            }
            return name;
        }

        static int AfterName(List<Token> k, int i)
        {
            i++;
            while (i + 1 < k.Count && k[i].IsOp(".") && (k[i + 1].IsName || k[i + 1].IsOp("."))) i += k[i + 1].IsOp(".") ? 1 : 2;
            return i;
        }

        // ---------------- column types ----------------

        static HashSet<string> TablesOf(Session s)
        {
            if (s.Tables == null)
            {
                s.Tables = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
                foreach (var r in s.Db.Run("SELECT name FROM sqlite_master WHERE type IN ('table','view') UNION ALL SELECT name FROM sqlite_temp_master WHERE type IN ('table','view')", null).Rows)
                    s.Tables.Add((string)r[0]);
            }
            return s.Tables;
        }

        static Dictionary<string, SqlType> ColumnsOf(Session s, string table)
        {
            Dictionary<string, SqlType> cols;
            if (s.ColumnCache.TryGetValue(table, out cols)) return cols;
            cols = new Dictionary<string, SqlType>(StringComparer.OrdinalIgnoreCase);
            foreach (var r in s.Db.Run("PRAGMA table_info(\"" + table.Replace("\"", "\"\"") + "\")", null).Rows)
            {
                var t = (r[2] as string) == "INTEGER" && Convert.ToInt64(r[5]) == 1 ? IdentityType(s, table, (string)r[1]) : SqlType.Parse(r[2] as string);
                if (t != null) cols[(string)r[1]] = t;
            }
            s.ColumnCache[table] = cols;
            return cols;
        }

        /// <summary>The declared T-SQL type of a column named in a statement (found in the tables it names).</summary>
        static SqlType ColumnType(Session s, List<Token> stmt, string qualifier, string column)
        {
            if (qualifier == "@") return null;
            var tables = TablesOf(s);
            var named = new List<string>();
            if (qualifier != null && tables.Contains(qualifier)) named.Add(qualifier);
            foreach (var t in stmt)
                if (t.IsName && tables.Contains(t.Text) && !named.Contains(t.Text, StringComparer.OrdinalIgnoreCase)) named.Add(t.Text);
            foreach (var t in named)
            {
                SqlType type;
                if (ColumnsOf(s, t).TryGetValue(column, out type)) return type;
            }
            // a column of a derived table or CTE: the type of the inner select item of that name
            if (_derivedDepth > 3) return null;
            _derivedDepth++;
            try
            {
                for (int j = 0; j < stmt.Count; j++)
                {
                    if (!stmt[j].Is("SELECT") || j == 0 && stmt.Count > 0 && false) continue;
                    int ls, le;
                    foreach (var it in Translator.SelectItems(stmt, j, out ls, out le))
                    {
                        int es, ee;
                        string alias;
                        Translator.SplitAlias(stmt, it, out es, out ee, out alias);
                        if (alias == null || !alias.Equals(column, StringComparison.OrdinalIgnoreCase)) continue;
                        if (ee - es == 1 && stmt[es].IsName && stmt[es].Text.Equals(column, StringComparison.OrdinalIgnoreCase)) continue;
                        var h = Translator.Hint(stmt, es, ee, (q, col) => ColumnType(s, stmt, q, col));
                        if (h != null) return h;
                    }
                }
            }
            finally { _derivedDepth--; }
            return null;
        }

        [ThreadStatic] static int _derivedDepth;

        // ---------------- SELECT ----------------

        static void Select(Ctx c, List<Token> k)
        {
            // the main SELECT: the first at paren depth 0
            int sel = -1, depth = 0;
            for (int j = 0; j < k.Count; j++)
            {
                if (k[j].IsOp("(")) depth++;
                else if (k[j].IsOp(")")) depth--;
                else if (depth == 0 && k[j].Is("SELECT")) { sel = j; break; }
            }
            if (sel < 0) throw new TsqlError(102, 15, "Incorrect syntax near '" + k[0].Text + "'.");
            int ls, le;
            var items = Translator.SelectItems(k, sel, out ls, out le);
            var rewritten = new List<Token>(k.GetRange(0, ls));
            var infos = new List<Translator.ItemInfo>();
            var assign = new List<string>();
            int star = -1;
            for (int n = 0; n < items.Count; n++)
            {
                var it = items[n];
                if (n > 0) rewritten.Add(new Token { Kind = TokKind.Op, Text = "," });
                if (k[it[0]].Kind == TokKind.Var && it[1] - it[0] >= 3 && (k[it[0] + 1].IsOp("=") || k[it[0] + 1].IsOp("+=")))
                {
                    assign.Add(k[it[0]].Text);
                    if (k[it[0] + 1].IsOp("+="))
                    {
                        rewritten.Add(k[it[0]]);
                        rewritten.Add(new Token { Kind = TokKind.Op, Text = "+" });
                    }
                    rewritten.AddRange(k.GetRange(it[0] + 2, it[1] - it[0] - 2));
                    continue;
                }
                int es, ee;
                string alias;
                Translator.SplitAlias(k, it, out es, out ee, out alias);
                bool isStar = (ee - es == 1 && k[es].IsOp("*")) || (ee - es >= 3 && k[ee - 1].IsOp("*") && k[ee - 2].IsOp("."));
                if (isStar && star < 0) star = n;
                rewritten.AddRange(k.GetRange(es, ee - es));
                if (alias != null)
                {
                    rewritten.Add(new Token { Kind = TokKind.Word, Text = "AS" });
                    rewritten.Add(new Token { Kind = TokKind.QIdent, Text = alias });
                }
                bool columnRef = (ee - es == 1 && k[es].IsName) || (ee - es >= 3 && k[ee - 1].IsName && k[ee - 2].IsOp("."));
                infos.Add(isStar ? null : new Translator.ItemInfo
                {
                    Alias = alias,
                    Unnamed = alias == null && !columnRef,
                    Type = Translator.Hint(k, es, ee, (q, col) => q == "@" ? VarType(c, col) : ColumnType(c.S, k, q, col)),
                });
            }
            rewritten.AddRange(k.GetRange(le, k.Count - le));
            // SELECT ... INTO table: create the table from the query
            int into = -1;
            if (assign.Count == 0 && le < k.Count && k[le].Is("INTO")) into = le;
            var cats = new HashSet<string>();
            if (into >= 0)
            {
                string target = LastName(k, into + 1);
                int after = AfterName(k, into + 1);
                var q = new List<Token>(k.GetRange(0, into));
                q.AddRange(k.GetRange(after, k.Count - after));
                var sqlInto = "CREATE " + (target.StartsWith("#") ? "TEMP " : "") + "TABLE \"" + target + "\" AS " + Translator.Translate(q, c.S, cats);
                var ri = Run(c, sqlInto, cats);
                c.S.Tables = null;
                long n = Convert.ToInt64(Run(c, "SELECT count(*) FROM \"" + target + "\"", null).Rows[0][0]);
                c.V.RowCount = n;
                c.Out.Count(CmdSelect, n, !c.S.NoCount);
                return;
            }
            var sql = Translator.Translate(rewritten, c.S, cats);
            var r = Run(c, sql, cats);
            if (assign.Count > 0)
            {
                if (r.Rows.Count > 0)
                {
                    var last = r.Rows[r.Rows.Count - 1];
                    for (int n = 0; n < assign.Count; n++) SetVar(c, assign[n], last[n]);
                }
                c.V.RowCount = r.Rows.Count;
                return;
            }
            var cols = new List<ResultColumn>();
            for (int n = 0; n < r.Columns.Count; n++)
            {
                Translator.ItemInfo info = null;
                if (star < 0) { if (n < infos.Count) info = infos[n]; }
                else if (n < star) info = infos[n];
                else
                {
                    int fromEnd = r.Columns.Count - n;
                    int idx = infos.Count - fromEnd;
                    if (idx > star) info = infos[idx];
                }
                var col = r.Columns[n];
                var rc = new ResultColumn
                {
                    Name = info != null ? (info.Alias ?? (info.Unnamed ? "" : col.Name)) : col.Name,
                    Type = (info != null ? info.Type : null)
                        ?? (col.DeclType == "INTEGER" && col.Table != null ? IdentityType(c.S, col.Table, col.Origin) : SqlType.Parse(col.DeclType))
                        ?? Infer(r.Rows, n),
                    Identity = col.DeclType == "INTEGER" && col.Table != null,
                };
                if (rc.Type.IsString && rc.Type.Size > 0)
                {
                    int max = r.Rows.Max(row => row[n] is string ? ((string)row[n]).Length : 0, 0);
                    if (max > rc.Type.Size) rc.Type = SqlType.Of(rc.Type.Name, max > 4000 ? -1 : max);
                }
                cols.Add(rc);
            }
            c.V.RowCount = r.Rows.Count;
            c.Out.Rows(cols, c.S.FmtOnly ? new List<object[]>() : r.Rows, !c.S.NoCount);
        }

        static int Max<T>(this List<T> list, Func<T, int> f, int seed)
        {
            int m = seed;
            foreach (var x in list) m = Math.Max(m, f(x));
            return m;
        }

        static SqlType Infer(List<object[]> rows, int n)
        {
            bool anyLong = false, anyDouble = false, anyString = false, anyBlob = false, big = false;
            int maxLen = 1;
            foreach (var row in rows)
            {
                var v = row[n];
                if (v is long) { anyLong = true; long l = (long)v; if (l > int.MaxValue || l < int.MinValue) big = true; }
                else if (v is double) anyDouble = true;
                else if (v is string) { anyString = true; maxLen = Math.Max(maxLen, ((string)v).Length); }
                else if (v is byte[]) { anyBlob = true; maxLen = Math.Max(maxLen, ((byte[])v).Length); }
            }
            if (anyString) return SqlType.Of("nvarchar", maxLen > 4000 ? -1 : Math.Max(maxLen, 1));
            if (anyBlob) return SqlType.Of("varbinary", maxLen > 8000 ? -1 : maxLen);
            if (anyDouble) return SqlType.Of("float");
            if (anyLong) return SqlType.Of(big ? "bigint" : "int");
            return SqlType.Of("int");
        }

        // ---------------- DML ----------------

        static void Dml(Ctx c, List<Token> k, int cmd)
        {
            if (c.S.FmtOnly) return;
            // OUTPUT clauses are not kept (the stand-in returns no OUTPUT rows)
            var toks = k;
            int outAt = toks.FindIndex(t => t.Is("OUTPUT"));
            if (outAt > 0)
            {
                int end = outAt + 1, depth = 0;
                for (; end < toks.Count; end++)
                {
                    if (toks[end].IsOp("(")) depth++;
                    else if (toks[end].IsOp(")")) depth--;
                    else if (depth == 0 && (toks[end].Is("VALUES") || toks[end].Is("SELECT") || toks[end].Is("WHERE") || toks[end].Is("FROM") || toks[end].Is("DEFAULT"))) break;
                }
                toks = new List<Token>(toks.GetRange(0, outAt));
                toks.AddRange(k.GetRange(end, k.Count - end));
            }
            var cats = new HashSet<string>();
            var sql = Translator.Translate(toks, c.S, cats);
            var r = Run(c, sql, cats);
            c.V.RowCount = r.Changes;
            c.Out.Count(cmd, r.Changes, !c.S.NoCount);
        }

        // ---------------- variables ----------------

        static void Declare(Ctx c, List<Token> k)
        {
            foreach (var part in SplitTop(k, 1, k.Count))
            {
                int a = part[0], b = part[1];
                if (k[a].Kind != TokKind.Var) throw new TsqlError(102, 15, "Incorrect syntax near '" + k[a].Text + "'. (cursors are not supported by the stand-in)");
                string name = k[a].Text;
                int t = a + 1;
                if (t < b && k[t].Is("AS")) t++;
                if (t < b && k[t].Is("TABLE")) throw new TsqlError(102, 15, "Table variables are not supported by the stand-in.");
                int eq = -1;
                for (int j = t; j < b; j++) if (k[j].IsOp("=")) { eq = j; break; }
                var type = SqlType.Parse(string.Concat(k.GetRange(t, (eq < 0 ? b : eq) - t).Select(x => x.Text)));
                object value = eq < 0 ? null : Scalar(c, k, eq + 1, b);
                c.V.Declare(name, type, value);
            }
        }

        static void SetVar(Ctx c, string name, object value)
        {
            Var v;
            if (!c.V.Vars.TryGetValue(name, out v)) throw new TsqlError(137, 15, "Must declare the scalar variable \"" + name + "\".");
            v.Value = Coerce(value, v.Type);
        }

        static void Set(Ctx c, List<Token> k)
        {
            if (k.Count >= 3 && k[1].Kind == TokKind.Var)
            {
                var op = k[2].Text;
                object value;
                if (op == "=") value = Scalar(c, k, 3, k.Count);
                else
                {
                    var expr = new List<Token> { k[1], new Token { Kind = TokKind.Op, Text = op.Substring(0, 1) }, new Token { Kind = TokKind.Op, Text = "(" } };
                    expr.AddRange(k.GetRange(3, k.Count - 3));
                    expr.Add(new Token { Kind = TokKind.Op, Text = ")" });
                    value = Scalar(c, expr, 0, expr.Count);
                }
                SetVar(c, k[1].Text, value);
                return;
            }
            string opt = k.Count > 1 ? k[1].Upper : "";
            bool on = k.Count > 2 && k[k.Count - 1].Is("ON");
            if (opt == "NOCOUNT") c.S.NoCount = on;
            else if (opt == "FMTONLY") c.S.FmtOnly = on;
            // other options (XACT_ABORT, ANSI_NULLS, QUOTED_IDENTIFIER, IDENTITY_INSERT, DATEFORMAT, TRANSACTION
            // ISOLATION LEVEL, NO_BROWSETABLE, ...) change nothing here
        }

        /// <summary>Converts a value (stored or .NET form) to the stored form of a T-SQL type.</summary>
        public static object Coerce(object v, SqlType t)
        {
            v = SqliteFunctions.ToStorage(v);
            if (v == null || t == null) return v;
            if (t.IsInteger)
            {
                if (v is string)
                {
                    var s = ((string)v).Trim();
                    decimal d;
                    if (!decimal.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out d))
                    {
                        if (t.Name == "bit" && (s.Equals("true", StringComparison.OrdinalIgnoreCase) || s.Equals("false", StringComparison.OrdinalIgnoreCase)))
                            return s.Equals("true", StringComparison.OrdinalIgnoreCase) ? 1L : 0L;
                        throw new FormatException("Conversion failed when converting the nvarchar value '" + s + "' to data type " + t.Name + ".");
                    }
                    v = (double)d;
                }
                if (v is double) v = (long)Math.Truncate((double)v);
                if (v is byte[]) return v;
                if (t.Name == "bit") return (long)v != 0 ? 1L : 0L;
                return v;
            }
            if (t.IsExact || t.IsFloat)
            {
                if (v is string) return double.Parse(((string)v).Trim(), NumberStyles.Float, CultureInfo.InvariantCulture);
                if (v is long) return (double)(long)v;
                if (v is double && t.IsExact) return Math.Round((double)v, t.Name.Contains("money") ? 4 : t.Scale, MidpointRounding.AwayFromZero);
                return v;
            }
            if (t.IsDate)
            {
                var d = SqliteFunctions.ToDate(v, null);
                if (d.HasValue && t.Name == "date") d = d.Value.Date;
                return d.HasValue ? d.Value.ToString(SqliteFunctions.DateFormat, CultureInfo.InvariantCulture) : null;
            }
            if (t.IsGuid) return v is byte[] && ((byte[])v).Length == 16 ? new Guid((byte[])v).ToString("D").ToUpperInvariant() : SqliteFunctions.Str(v).ToUpperInvariant();
            if (t.IsBinary) return v is byte[] ? v : v is string ? Encoding.Unicode.GetBytes((string)v) : BitConverter.GetBytes(Convert.ToInt64(v));
            if (t.IsString)
            {
                var s = SqliteFunctions.Str(v);
                if (t.Size > 0 && s.Length > t.Size) s = s.Substring(0, t.Size);
                return s;
            }
            return v;
        }

        static void RaisError(Ctx c, List<Token> k)
        {
            int open = 1;
            if (!k[open].IsOp("(")) throw new TsqlError(102, 15, "Incorrect syntax near 'RAISERROR'.");
            int depth = 0, close = open;
            for (int j = open; j < k.Count; j++) { if (k[j].IsOp("(")) depth++; else if (k[j].IsOp(")")) { depth--; if (depth == 0) { close = j; break; } } }
            var parts = SplitTop(k, open + 1, close);
            var msg = SqliteFunctions.Str(Scalar(c, k, parts[0][0], parts[0][1])) ?? "";
            int sev = parts.Count > 1 ? Convert.ToInt32(Scalar(c, k, parts[1][0], parts[1][1])) : 16;
            int argi = 3;
            var sb = new StringBuilder();
            for (int i = 0; i < msg.Length; i++)
            {
                if (msg[i] == '%' && i + 1 < msg.Length)
                {
                    int j = i + 1;
                    while (j < msg.Length && !char.IsLetter(msg[j]) && msg[j] != '%') j++;
                    if (j < msg.Length && msg[j] == '%') { sb.Append('%'); i = j; continue; }
                    if (j < msg.Length && argi < parts.Count) { sb.Append(SqliteFunctions.Str(Scalar(c, k, parts[argi][0], parts[argi][1]))); argi++; i = j; continue; }
                }
                sb.Append(msg[i]);
            }
            if (sev >= 11) throw new TsqlError(50000, sev, sb.ToString());
            c.Out.Print(sb.ToString());
        }

        // ---------------- procedures ----------------

        static void EnsureProcTable(Session s)
        {
            s.Db.Run("CREATE TABLE IF NOT EXISTS \"__procs\" (name TEXT PRIMARY KEY COLLATE NOCASE, definition TEXT)", null);
        }

        static readonly Dictionary<string, ProcDef> _procCache = new Dictionary<string, ProcDef>();

        public static ProcDef FindProc(Session s, string name)
        {
            name = SqliteFunctions.ObjectName(name);
            EnsureProcTable(s);
            var r = s.Db.Run("SELECT definition FROM \"__procs\" WHERE name = @n", n => name);
            if (r.Rows.Count == 0) return null;
            var text = (string)r.Rows[0][0];
            lock (_procCache)
            {
                ProcDef def;
                if (!_procCache.TryGetValue(text, out def)) { def = ParseProc(Lexer.Tokenize(text)); _procCache[text] = def; }
                return def;
            }
        }

        /// <summary>CREATE|ALTER [OR ALTER] PROC[EDURE] name [(] @p type [= default] [OUT[PUT]], ... [)] [WITH ...] AS body</summary>
        static ProcDef ParseProc(List<Token> k)
        {
            int i = 1;
            if (k[i].Is("OR")) i += 2;
            i++; // PROC
            var def = new ProcDef { Name = LastName(k, i) };
            i = AfterName(k, i);
            if (i < k.Count && k[i].IsOp(";")) i += 2;
            bool paren = i < k.Count && k[i].IsOp("(");
            if (paren) i++;
            while (i < k.Count && k[i].Kind == TokKind.Var)
            {
                var p = new ProcParam { Name = k[i].Text };
                i++;
                if (k[i].Is("AS")) i++;
                int ts = i;
                i++;
                if (i < k.Count && k[i].IsOp("(")) { while (!k[i].IsOp(")")) i++; i++; }
                p.Type = SqlType.Parse(string.Concat(k.GetRange(ts, i - ts).Select(x => x.Text)));
                if (i < k.Count && k[i].Is("VARYING")) i++;
                if (i < k.Count && k[i].IsOp("="))
                {
                    i++;
                    int ds = i;
                    if (k[i].IsOp("-") || k[i].IsOp("+")) i++;
                    i++;
                    p.Default = k.GetRange(ds, i - ds);
                }
                while (i < k.Count && (k[i].Is("OUTPUT") || k[i].Is("OUT") || k[i].Is("READONLY"))) { if (!k[i].Is("READONLY")) p.Output = true; i++; }
                def.Params.Add(p);
                if (i < k.Count && k[i].IsOp(",")) i++;
            }
            if (paren && i < k.Count && k[i].IsOp(")")) i++;
            if (i < k.Count && k[i].Is("WITH")) { while (i < k.Count && !k[i].Is("AS")) i++; }
            if (i >= k.Count || !k[i].Is("AS")) throw new TsqlError(102, 15, "Incorrect syntax near '" + (i < k.Count ? k[i].Text : "end") + "' in procedure " + def.Name + ".");
            i++;
            def.Body = Parser.Parse(k.GetRange(i, k.Count - i));
            return def;
        }

        /// <summary>Runs a stored procedure (RPC or EXEC); output arguments get the parameters' final values.</summary>
        public static int CallProc(Session s, string name, List<CallArg> args, ISink sink)
        {
            var def = FindProc(s, name);
            if (def == null) throw new TsqlError(2812, 16, "Could not find stored procedure '" + name + "'.");
            var scope = new Scope();
            var ctx = new Ctx { S = s, V = scope, Out = sink, Proc = def.Name };
            var byParam = new Dictionary<ProcParam, CallArg>();
            int pos = 0;
            foreach (var a in args)
            {
                ProcParam p;
                if (a.Name != null)
                {
                    p = def.Params.FirstOrDefault(x => x.Name.Equals(a.Name.StartsWith("@") ? a.Name : "@" + a.Name, StringComparison.OrdinalIgnoreCase));
                    if (p == null) throw new TsqlError(8145, 16, a.Name + " is not a parameter for procedure " + def.Name + ".");
                }
                else
                {
                    if (pos >= def.Params.Count) throw new TsqlError(8144, 16, "Procedure or function " + def.Name + " has too many arguments specified.");
                    p = def.Params[pos++];
                }
                byParam[p] = a;
            }
            foreach (var p in def.Params)
            {
                CallArg a;
                object value = null;
                if (byParam.TryGetValue(p, out a) && !a.IsDefault) value = a.Value;
                else if (p.Default != null) value = Scalar(ctx, p.Default, 0, p.Default.Count);
                else if (a == null || a.IsDefault)
                    throw new TsqlError(201, 16, "Procedure or function '" + def.Name + "' expects parameter '" + p.Name + "', which was not supplied.");
                scope.Declare(p.Name, p.Type, value).Output = p.Output;
            }
            CurrentDatabase = s.Database;
            foreach (var st in def.Body)
                if (Exec(ctx, st) == Flow.Return) break;
            foreach (var kv in byParam)
                if (kv.Value.Output && kv.Key.Output) kv.Value.Value = scope.Vars[kv.Key.Name].Value;
            return ctx.Return ?? 0;
        }

        /// <summary>sp_executesql @stmt, @params, @p1 = v1, ...</summary>
        public static void ExecuteSql(Session s, string stmt, string paramDecl, List<CallArg> args, ISink sink)
        {
            var scope = new Scope();
            var decls = new List<ProcParam>();
            if (!string.IsNullOrWhiteSpace(paramDecl))
            {
                var def = ParseProc(Lexer.Tokenize("CREATE PROC x " + paramDecl + " AS RETURN"));
                decls = def.Params;
            }
            int pos = 0;
            foreach (var a in args)
            {
                ProcParam p = a.Name != null
                    ? decls.FirstOrDefault(x => x.Name.Equals(a.Name.StartsWith("@") ? a.Name : "@" + a.Name, StringComparison.OrdinalIgnoreCase))
                    : (pos < decls.Count ? decls[pos++] : null);
                if (p == null)
                {
                    if (a.Name == null) throw new TsqlError(8144, 16, "Procedure or function has too many arguments specified.");
                    p = new ProcParam { Name = a.Name.StartsWith("@") ? a.Name : "@" + a.Name, Type = a.Type ?? SqlType.Of("sql_variant") };
                }
                scope.Declare(p.Name, p.Type, a.Value).Output = p.Output;
            }
            foreach (var p in decls)
                if (!scope.Vars.ContainsKey(p.Name))
                {
                    if (p.Default == null) throw new TsqlError(8178, 16, "The parameterized query '(" + paramDecl + ")' expects the parameter '" + p.Name + "', which was not supplied.");
                    scope.Declare(p.Name, p.Type, null);
                }
            ExecuteBatch(s, stmt, scope, sink);
            foreach (var a in args)
                if (a.Output && a.Name != null)
                {
                    Var v;
                    if (scope.Vars.TryGetValue(a.Name.StartsWith("@") ? a.Name : "@" + a.Name, out v)) a.Value = v.Value;
                }
        }

        /// <summary>EXEC [@r =] proc args | EXEC (@sql) | EXEC sp_executesql ...</summary>
        static void ExecStatement(Ctx c, List<Token> k)
        {
            int i = 1;
            string retVar = null;
            if (k.Count > 3 && k[1].Kind == TokKind.Var && k[2].IsOp("=")) { retVar = k[1].Text; i = 3; }
            if (k[i].IsOp("(") || (k[i].Kind == TokKind.Var && retVar == null && (k.Count == i + 1)))
            {
                int end = k.Count;
                object sqlValue = k[i].IsOp("(") ? Scalar(c, k, i, end) : Lookup(c, k[i].Text);
                ExecuteBatch(c.S, SqliteFunctions.Str(sqlValue) ?? "", new Scope(), c.Out);
                return;
            }
            string name = LastName(k, i);
            int a = AfterName(k, i);
            var args = new List<CallArg>();
            var targets = new List<string>();
            foreach (var part in SplitTop(k, a, k.Count))
            {
                int ps = part[0], pe = part[1];
                var arg = new CallArg();
                if (pe - ps >= 3 && k[ps].Kind == TokKind.Var && k[ps + 1].IsOp("=")) { arg.Name = k[ps].Text; ps += 2; }
                if (pe - 1 > ps && (k[pe - 1].Is("OUTPUT") || k[pe - 1].Is("OUT"))) { arg.Output = true; pe--; }
                if (pe - ps == 1 && k[ps].Is("DEFAULT")) arg.IsDefault = true;
                else
                {
                    arg.Value = Scalar(c, k, ps, pe);
                    arg.Type = ScalarType(c, k, ps, pe);
                }
                targets.Add(arg.Output && pe - ps == 1 && k[ps].Kind == TokKind.Var ? k[ps].Text : null);
                args.Add(arg);
            }
            int ret = 0;
            if (name.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
            {
                if (args.Count == 0) throw new TsqlError(201, 16, "Procedure or function 'sp_executesql' expects parameter '@statement', which was not supplied.");
                string stmt = SqliteFunctions.Str(args[0].Value);
                string decl = args.Count > 1 ? SqliteFunctions.Str(args[1].Value) : null;
                ExecuteSql(c.S, stmt, decl, args.Skip(2).ToList(), c.Out);
            }
            else ret = CallProc(c.S, name, args, c.Out);
            for (int n = 0; n < args.Count; n++)
                if (targets[n] != null) SetVar(c, targets[n], args[n].Value);
            if (retVar != null) SetVar(c, retVar, (long)ret);
        }

        // ---------------- DDL ----------------

        static void Create(Ctx c, List<Token> k)
        {
            int i = 1;
            bool orAlter = false;
            if (k[i].Is("OR") && k.Count > i + 1 && k[i + 1].Is("ALTER")) { orAlter = true; i += 2; }
            bool unique = false;
            while (k[i].Is("UNIQUE") || k[i].Is("CLUSTERED") || k[i].Is("NONCLUSTERED")) { if (k[i].Is("UNIQUE")) unique = true; i++; }
            string what = k[i].Upper;
            c.S.Tables = null;
            c.S.ColumnCache.Clear();
            switch (what)
            {
                case "TABLE": CreateTable(c, k, i + 1); return;
                case "INDEX": CreateIndex(c, k, i + 1, unique); return;
                case "VIEW":
                    {
                        string name = LastName(k, i + 1);
                        int at = AfterName(k, i + 1);
                        while (at < k.Count && !k[at].Is("AS")) at++;
                        if (orAlter) c.S.Db.Run("DROP VIEW IF EXISTS \"" + name + "\"", null);
                        var body = k.GetRange(at + 1, k.Count - at - 1);
                        c.S.Db.Run("CREATE VIEW \"" + name + "\" AS " + Translator.Translate(body, c.S, null), null);
                        return;
                    }
                case "PROC":
                case "PROCEDURE":
                    {
                        var def = ParseProc(k);
                        EnsureProcTable(c.S);
                        if (!orAlter && c.S.Db.Run("SELECT 1 FROM \"__procs\" WHERE name = @n", n => def.Name).Rows.Count > 0)
                            throw new TsqlError(2714, 16, "There is already an object named '" + def.Name + "' in the database.");
                        c.S.Db.Run("INSERT OR REPLACE INTO \"__procs\" (name, definition) VALUES (@n, @d)", n => n == "@n" ? (object)def.Name : Lexer.Render(k, 0, k.Count));
                        return;
                    }
                case "DATABASE":
                    Catalog.Instance.Create(NameText(k[i + 1]));
                    return;
                case "FUNCTION":
                case "TRIGGER":
                    throw new TsqlError(102, 15, "CREATE " + what + " is not supported by the SQL Server stand-in.");
                case "SCHEMA": case "USER": case "LOGIN": case "ROLE": case "STATISTICS": case "SYNONYM": case "TYPE":
                    return;
            }
            throw new TsqlError(102, 15, "Incorrect syntax near '" + k[i].Text + "'.");
        }

        static readonly HashSet<string> ColumnModifiers = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "CONSTRAINT", "NOT", "NULL", "PRIMARY", "UNIQUE", "REFERENCES", "CHECK", "IDENTITY", "COLLATE", "ROWGUIDCOL",
            "DEFAULT", "FOREIGN", "SPARSE", "FILESTREAM", "CLUSTERED", "NONCLUSTERED", "ON", "ASC", "DESC",
        };

        sealed class ColumnDef
        {
            public string Name, Sql;
            public bool Identity, PrimaryKey, NotNull;
            public SqlType Type;
            public string Default;
        }

        static ColumnDef ParseColumn(Ctx c, List<Token> k, int a, int b)
        {
            var col = new ColumnDef { Name = k[a].Text };
            int i = a + 1;
            if (i < b && k[i].Is("AS"))
            {
                col.Sql = "\"" + col.Name + "\" AS (" + Translator.Translate(k.GetRange(i + 1, b - i - 1).Where(t => !t.Is("PERSISTED")).ToList(), c.S, null) + ")";
                return col;
            }
            int ts = i;
            if (i < b && k[i].IsName && !ColumnModifiers.Contains(k[i].Text)) i++;
            if (i < b && k[i].IsOp(".")) i += 2; // [dbo].[type]
            if (i < b && k[i].IsOp("(")) { while (!k[i].IsOp(")")) i++; i++; }
            col.Type = SqlType.Parse(string.Concat(k.GetRange(ts, i - ts).Select(x => x.Text))) ?? SqlType.Of("sql_variant");
            bool unique = false;
            string collate = null;
            while (i < b)
            {
                var t = k[i];
                if (t.Is("IDENTITY")) { col.Identity = true; i++; if (i < b && k[i].IsOp("(")) { while (!k[i].IsOp(")")) i++; i++; } }
                else if (t.Is("NOT") && i + 1 < b && k[i + 1].Is("NULL")) { col.NotNull = true; i += 2; }
                else if (t.Is("NOT") && i + 1 < b && k[i + 1].Is("FOR")) { i += 3; }
                else if (t.Is("NULL")) i++;
                else if (t.Is("CONSTRAINT")) i += 2;
                else if (t.Is("PRIMARY")) { col.PrimaryKey = true; i += 2; }
                else if (t.Is("UNIQUE")) { unique = true; i++; }
                else if (t.Is("CLUSTERED") || t.Is("NONCLUSTERED") || t.Is("ROWGUIDCOL") || t.Is("SPARSE") || t.Is("FILESTREAM") || t.Is("ASC") || t.Is("DESC")) i++;
                else if (t.Is("COLLATE")) { collate = k[i + 1].Text; i += 2; }
                else if (t.Is("DEFAULT"))
                {
                    int s = ++i, depth = 0;
                    while (i < b && (depth > 0 || !(k[i].Kind == TokKind.Word && ColumnModifiers.Contains(k[i].Text) && !k[i].Is("NULL") || (k[i].Is("NULL") && i > s))))
                    {
                        if (k[i].IsOp("(")) depth++;
                        else if (k[i].IsOp(")")) depth--;
                        i++;
                    }
                    col.Default = Translator.Translate(k.GetRange(s, i - s), c.S, null).Trim();
                }
                else if (t.Is("REFERENCES") || t.Is("FOREIGN") || t.Is("CHECK") || t.Is("ON") || t.Is("WITH"))
                {
                    i++;
                    int depth = 0;
                    while (i < b && (depth > 0 || !(k[i].Kind == TokKind.Word && ColumnModifiers.Contains(k[i].Text) && !k[i].Is("ON") && !k[i].Is("NULL") && !k[i].Is("DEFAULT") || k[i].IsOp("("))))
                    {
                        if (k[i].IsOp("(")) depth++;
                        else if (k[i].IsOp(")")) depth--;
                        i++;
                        if (depth == 0 && i < b && k[i].IsOp("(") && (k[i - 1].IsName)) continue;
                    }
                    if (i < b && k[i].IsOp("(")) { int d = 0; do { if (k[i].IsOp("(")) d++; else if (k[i].IsOp(")")) d--; i++; } while (i < b && d > 0); }
                }
                else i++;
            }
            var sb = new StringBuilder("\"" + col.Name.Replace("\"", "\"\"") + "\" ");
            if (col.Identity)
            {
                sb.Append("INTEGER PRIMARY KEY AUTOINCREMENT");
                col.Sql = sb.ToString();
                return col;
            }
            sb.Append(col.Type.ToSqliteDecl());
            if (col.Type.IsString || col.Type.IsGuid)
                sb.Append(collate != null && collate.IndexOf("_CS", StringComparison.OrdinalIgnoreCase) >= 0 ? " COLLATE BINARY" : " COLLATE NOCASE");
            if (col.NotNull) sb.Append(" NOT NULL");
            if (col.Default != null) sb.Append(" DEFAULT (").Append(col.Default).Append(")");
            if (unique) sb.Append(" UNIQUE");
            col.Sql = sb.ToString();
            return col;
        }

        static List<string> KeyColumns(List<Token> k, int open)
        {
            var cols = new List<string>();
            for (int j = open + 1; j < k.Count && !k[j].IsOp(")"); j++)
                if (k[j].IsName && !k[j].Is("ASC") && !k[j].Is("DESC")) cols.Add(k[j].Text);
            return cols;
        }

        static void CreateTable(Ctx c, List<Token> k, int i)
        {
            string name = LastName(k, i);
            int open = AfterName(k, i);
            if (open >= k.Count || !k[open].IsOp("(")) throw new TsqlError(102, 15, "Incorrect syntax near '" + name + "'.");
            int depth = 0, close = open;
            for (int j = open; j < k.Count; j++) { if (k[j].IsOp("(")) depth++; else if (k[j].IsOp(")")) { depth--; if (depth == 0) { close = j; break; } } }
            var cols = new List<ColumnDef>();
            var constraints = new List<string>();
            List<string> pk = null;
            foreach (var part in SplitTop(k, open + 1, close))
            {
                int a = part[0], b = part[1];
                if (k[a].Is("CONSTRAINT")) a += 2;
                if (k[a].Is("PRIMARY"))
                {
                    int p = a;
                    while (!k[p].IsOp("(")) p++;
                    pk = KeyColumns(k, p);
                }
                else if (k[a].Is("UNIQUE"))
                {
                    int p = a;
                    while (!k[p].IsOp("(")) p++;
                    constraints.Add("UNIQUE (" + string.Join(", ", KeyColumns(k, p).Select(x => "\"" + x + "\"")) + ")");
                }
                else if (k[a].Is("FOREIGN") || k[a].Is("CHECK") || k[a].Is("INDEX") || k[a].Is("PERIOD")) { }
                else cols.Add(ParseColumn(c, k, a, b));
            }
            var identity = cols.FirstOrDefault(x => x.Identity);
            var inlinePk = cols.Where(x => x.PrimaryKey && !x.Identity).ToList();
            if (pk == null && inlinePk.Count > 0) pk = inlinePk.Select(x => x.Name).ToList();
            var defs = cols.Select(x => x.Sql).ToList();
            if (pk != null)
            {
                bool onIdentity = identity != null && pk.Count == 1 && pk[0].Equals(identity.Name, StringComparison.OrdinalIgnoreCase);
                if (!onIdentity)
                    defs.Add((identity != null ? "UNIQUE (" : "PRIMARY KEY (") + string.Join(", ", pk.Select(x => "\"" + x + "\"")) + ")");
            }
            defs.AddRange(constraints);
            bool temp = name.StartsWith("#");
            c.S.Db.Run("CREATE " + (temp ? "TEMP " : "") + "TABLE \"" + name.Replace("\"", "\"\"") + "\" (" + string.Join(", ", defs) + ")", null);
            if (identity != null && identity.Type.Name != "int")
            {
                c.S.Db.Run("CREATE TABLE IF NOT EXISTS \"__identity_types\" (tbl TEXT COLLATE NOCASE, col TEXT COLLATE NOCASE, type TEXT)", null);
                c.S.Db.Run("INSERT INTO \"__identity_types\" VALUES (@t, @c, @y)", n => n == "@t" ? name : n == "@c" ? identity.Name : (object)identity.Type.ToString());
                c.S.IdentityTypes = null;
            }
        }

        static void CreateIndex(Ctx c, List<Token> k, int i, bool unique)
        {
            string name = k[i].Text;
            int on = i + 1;
            if (!k[on].Is("ON")) throw new TsqlError(102, 15, "Incorrect syntax near '" + k[on].Text + "'.");
            string table = LastName(k, on + 1);
            int open = AfterName(k, on + 1);
            var cols = new List<string>();
            int j = open + 1;
            for (; j < k.Count && !k[j].IsOp(")"); j++)
                if (k[j].IsName) cols.Add(k[j].Is("ASC") || k[j].Is("DESC") ? k[j].Upper : "\"" + k[j].Text + "\"");
            string list = string.Join(" ", cols).Replace("\" \"", "\", \"");
            c.S.Db.Run("CREATE " + (unique ? "UNIQUE " : "") + "INDEX IF NOT EXISTS \"" + table + "_" + name + "\" ON \"" + table + "\" (" + list + ")", null);
        }

        static void Alter(Ctx c, List<Token> k)
        {
            c.S.Tables = null;
            c.S.ColumnCache.Clear();
            if (k[1].Is("PROC") || k[1].Is("PROCEDURE"))
            {
                var def = ParseProc(k);
                EnsureProcTable(c.S);
                c.S.Db.Run("INSERT OR REPLACE INTO \"__procs\" (name, definition) VALUES (@n, @d)", n => n == "@n" ? (object)def.Name : Lexer.Render(k, 0, k.Count));
                return;
            }
            if (k[1].Is("VIEW"))
            {
                var copy = new List<Token>(k);
                copy[0] = new Token { Kind = TokKind.Word, Text = "CREATE" };
                copy.Insert(1, new Token { Kind = TokKind.Word, Text = "OR" });
                copy.Insert(2, new Token { Kind = TokKind.Word, Text = "ALTER" });
                Create(c, copy);
                return;
            }
            if (!k[1].Is("TABLE")) return; // ALTER DATABASE, ALTER INDEX, ...
            string table = LastName(k, 2);
            int i = AfterName(k, 2);
            if (i < k.Count && (k[i].Is("WITH") || k[i].Is("NOCHECK") || k[i].Is("CHECK"))) return;
            if (i < k.Count && k[i].Is("ADD"))
            {
                foreach (var part in SplitTop(k, i + 1, k.Count))
                {
                    int a = part[0];
                    if (k[a].Is("COLUMN")) a++;
                    if (k[a].Is("CONSTRAINT") || k[a].Is("PRIMARY") || k[a].Is("FOREIGN") || k[a].Is("UNIQUE") || k[a].Is("CHECK") || k[a].Is("DEFAULT")) continue;
                    var col = ParseColumn(c, k, a, part[1]);
                    string sql = col.Sql;
                    if (col.Default != null && !IsConstant(col.Default)) sql = sql.Replace(" DEFAULT (" + col.Default + ")", "");
                    if (col.NotNull && (col.Default == null || !IsConstant(col.Default))) sql = sql.Replace(" NOT NULL", "");
                    if (col.Identity) sql = "\"" + col.Name + "\" INTEGER";
                    c.S.Db.Run("ALTER TABLE \"" + table + "\" ADD COLUMN " + sql, null);
                }
                return;
            }
            if (i + 1 < k.Count && k[i].Is("DROP") && (k[i + 1].Is("COLUMN")))
            {
                foreach (var part in SplitTop(k, i + 2, k.Count))
                    c.S.Db.Run("ALTER TABLE \"" + table + "\" DROP COLUMN \"" + k[part[0]].Text + "\"", null);
            }
            // ALTER COLUMN, DROP CONSTRAINT, ...: nothing to do in SQLite's dynamic typing
        }

        static bool IsConstant(string sql)
        {
            return !sql.Contains("tds_") && !sql.Contains("(SELECT");
        }

        static void Drop(Ctx c, List<Token> k)
        {
            c.S.Tables = null;
            c.S.ColumnCache.Clear();
            string what = k[1].Upper;
            int i = 2;
            bool ifExists = false;
            if (i + 1 < k.Count && k[i].Is("IF") && k[i + 1].Is("EXISTS")) { ifExists = true; i += 2; }
            var names = new List<string>();
            for (int j = i; j < k.Count;)
            {
                names.Add(LastName(k, j));
                j = AfterName(k, j);
                if (j < k.Count && k[j].IsOp(",")) j++; else break;
            }
            switch (what)
            {
                case "TABLE":
                case "VIEW":
                    foreach (var n in names)
                    {
                        var exists = c.S.Db.Run("SELECT 1 FROM sqlite_master WHERE name = @n COLLATE NOCASE AND type = @t UNION ALL SELECT 1 FROM sqlite_temp_master WHERE name = @n COLLATE NOCASE AND type = @t",
                            p => p == "@n" ? n : (object)what.ToLowerInvariant()).Rows.Count > 0;
                        if (!exists)
                        {
                            if (ifExists) continue;
                            throw new TsqlError(3701, 11, "Cannot drop the " + what.ToLowerInvariant() + " '" + n + "', because it does not exist or you do not have permission.");
                        }
                        c.S.Db.Run("DROP " + what + " \"" + n + "\"", null);
                    }
                    return;
                case "INDEX":
                    {
                        // DROP INDEX name ON table | DROP INDEX table.name
                        string name, table;
                        int at = i;
                        if (at + 2 < k.Count && k[at + 1].Is("ON")) { name = k[at].Text; table = LastName(k, at + 2); }
                        else { table = k[at].Text; name = LastName(k, at); }
                        c.S.Db.Run("DROP INDEX IF EXISTS \"" + table + "_" + name + "\"", null);
                        return;
                    }
                case "PROC":
                case "PROCEDURE":
                    EnsureProcTable(c.S);
                    foreach (var n in names)
                    {
                        var r = c.S.Db.Run("DELETE FROM \"__procs\" WHERE name = @n", p => n);
                        if (r.Changes == 0 && !ifExists) throw new TsqlError(3701, 11, "Cannot drop the procedure '" + n + "', because it does not exist or you do not have permission.");
                    }
                    return;
                case "DATABASE":
                    foreach (var n in names)
                    {
                        if (n.Equals(c.S.Database, StringComparison.OrdinalIgnoreCase))
                            throw new TsqlError(3702, 16, "Cannot drop database \"" + n + "\" because it is currently in use.");
                        if (ifExists && Catalog.Instance.CanonicalName(n) == null) continue;
                        Catalog.Instance.Drop(n);
                    }
                    return;
            }
            // DROP FUNCTION/TRIGGER/SCHEMA/USER/LOGIN/...: nothing held here
        }

        // ---------------- BACKUP / RESTORE ----------------

        static object ValueAt(Ctx c, List<Token> k, int i, out int next)
        {
            int e = i, depth = 0;
            while (e < k.Count && (depth > 0 || !(k[e].IsOp(",") || k[e].Is("WITH") || k[e].Is("TO") || k[e].Is("FROM"))))
            {
                if (k[e].IsOp("(")) depth++;
                else if (k[e].IsOp(")")) depth--;
                e++;
            }
            next = e;
            return Scalar(c, k, i, e);
        }

        static string DbNameAt(Ctx c, List<Token> k, int i)
        {
            return k[i].Kind == TokKind.Var ? SqliteFunctions.Str(Lookup(c, k[i].Text)) : k[i].Text;
        }

        static void Backup(Ctx c, List<Token> k)
        {
            if (!k[1].Is("DATABASE")) return; // BACKUP LOG: nothing to keep
            string db = DbNameAt(c, k, 2);
            int i = 3;
            while (i < k.Count && !k[i].IsOp("=")) i++;
            int next;
            string path = SqliteFunctions.Str(ValueAt(c, k, i + 1, out next));
            Catalog.Instance.Backup(db, path);
            c.Out.Print("BACKUP DATABASE successfully processed.");
        }

        static void Restore(Ctx c, List<Token> k)
        {
            string what = k[1].Upper;
            int i = 2;
            string db = null;
            if (what == "DATABASE") { db = DbNameAt(c, k, 2); i = 3; }
            while (i < k.Count && !k[i].IsOp("=")) i++;
            int next;
            string path = Catalog.HostPath(SqliteFunctions.Str(ValueAt(c, k, i + 1, out next)));
            switch (what)
            {
                case "DATABASE":
                    if (db.Equals(c.S.Database, StringComparison.OrdinalIgnoreCase))
                        throw new TsqlError(3101, 16, "Exclusive access could not be obtained because the database is in use.");
                    Catalog.Instance.Restore(db, path);
                    c.Out.Print("RESTORE DATABASE successfully processed.");
                    return;
                case "FILELISTONLY":
                    {
                        if (!File.Exists(path)) throw new TsqlError(3201, 16, "Cannot open backup device '" + path + "'. Operating system error 2(The system cannot find the file specified.).");
                        string logical = Catalog.LogicalName(path);
                        var cols = new List<ResultColumn>
                        {
                            new ResultColumn { Name = "LogicalName", Type = SqlType.Of("nvarchar", 128) },
                            new ResultColumn { Name = "PhysicalName", Type = SqlType.Of("nvarchar", 260) },
                            new ResultColumn { Name = "Type", Type = SqlType.Of("char", 1) },
                            new ResultColumn { Name = "FileGroupName", Type = SqlType.Of("nvarchar", 128) },
                            new ResultColumn { Name = "Size", Type = SqlType.Of("numeric", 0, 20, 0) },
                            new ResultColumn { Name = "MaxSize", Type = SqlType.Of("numeric", 0, 20, 0) },
                            new ResultColumn { Name = "FileId", Type = SqlType.Of("bigint") },
                        };
                        long size = new FileInfo(path).Length;
                        var rows = new List<object[]>
                        {
                            new object[] { logical, Path.Combine(Catalog.Instance.DataDir, logical + ".mdf"), "D", "PRIMARY", size, 35184372080640L, 1L },
                            new object[] { logical + "_log", Path.Combine(Catalog.Instance.DataDir, logical + "_log.ldf"), "L", null, 0L, 2199023255552L, 2L },
                        };
                        c.Out.Rows(cols, rows, !c.S.NoCount);
                        return;
                    }
                case "HEADERONLY":
                    {
                        if (!File.Exists(path)) throw new TsqlError(3201, 16, "Cannot open backup device '" + path + "'.");
                        var cols = new List<ResultColumn>
                        {
                            new ResultColumn { Name = "BackupName", Type = SqlType.Of("nvarchar", 128) },
                            new ResultColumn { Name = "DatabaseName", Type = SqlType.Of("nvarchar", 128) },
                            new ResultColumn { Name = "BackupFinishDate", Type = SqlType.Of("datetime") },
                        };
                        var rows = new List<object[]> { new object[] { null, Catalog.LogicalName(path), File.GetLastWriteTime(path) } };
                        c.Out.Rows(cols, rows, !c.S.NoCount);
                        return;
                    }
                case "VERIFYONLY":
                    if (!File.Exists(path)) throw new TsqlError(3201, 16, "Cannot open backup device '" + path + "'.");
                    c.Out.Print("The backup set on file 1 is valid.");
                    return;
            }
        }

        // ---------------- errors ----------------

        public static TsqlError MapError(string msg)
        {
            msg = msg ?? "";
            if (msg.StartsWith("no such table: ")) return new TsqlError(208, 16, "Invalid object name '" + msg.Substring(15) + "'.");
            if (msg.StartsWith("no such column: ")) return new TsqlError(207, 16, "Invalid column name '" + LastPart(msg.Substring(16)) + "'.");
            if (msg.StartsWith("UNIQUE constraint failed: "))
            {
                var what = msg.Substring(26);
                string tbl = what.Contains(".") ? what.Substring(0, what.IndexOf('.')) : what;
                return new TsqlError(2627, 14, "Violation of PRIMARY KEY constraint 'PK_" + tbl + "'. Cannot insert duplicate key in object 'dbo." + tbl + "'. (" + what + ")");
            }
            if (msg.StartsWith("NOT NULL constraint failed: "))
            {
                var what = msg.Substring(28);
                int dot = what.IndexOf('.');
                string tbl = dot > 0 ? what.Substring(0, dot) : what, col = dot > 0 ? what.Substring(dot + 1) : what;
                return new TsqlError(515, 16, "Cannot insert the value NULL into column '" + col + "', table '" + tbl + "'; column does not allow nulls. INSERT fails.");
            }
            if (msg.Contains("already exists")) return new TsqlError(2714, 16, "There is already an object named '" + Between(msg, "table ", " already") + "' in the database. (" + msg + ")");
            if (msg.Contains("database is locked")) return new TsqlError(1222, 16, "Lock request time out period exceeded.");
            if (msg.Contains("no such function")) return new TsqlError(195, 15, "'" + LastPart(msg) + "' is not a recognized built-in function name.");
            return new TsqlError(102, 15, "Incorrect syntax or unsupported T-SQL (stand-in: " + msg + ").");
        }

        static string LastPart(string s) { int i = s.LastIndexOf(' '); s = i >= 0 ? s.Substring(i + 1) : s; i = s.LastIndexOf('.'); return i >= 0 ? s.Substring(i + 1) : s; }
        static string Between(string s, string a, string b)
        {
            int i = s.IndexOf(a); if (i < 0) return s;
            int j = s.IndexOf(b, i + a.Length); if (j < 0) return s;
            return s.Substring(i + a.Length, j - i - a.Length).Trim('"');
        }
    }
}
