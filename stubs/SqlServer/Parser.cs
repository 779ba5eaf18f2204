// Stand-in for SQL Server (see Program.cs): T-SQL tokens and the statement structure of a batch
// (blocks, IF/ELSE, WHILE, TRY/CATCH and simple statements, where T-SQL needs no ';' between statements).
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace SqlServerStandIn
{
    internal enum TokKind { Word, QIdent, Str, Num, Var, SysVar, Op }

    internal sealed class Token
    {
        public TokKind Kind;
        public string Text;      // Word: as written; QIdent: the name; Str: content; Var: '@name'
        public bool Unicode;     // N'...'
        public int Line;

        public bool Is(string word) { return Kind == TokKind.Word && string.Equals(Text, word, StringComparison.OrdinalIgnoreCase); }
        public bool IsOp(string op) { return Kind == TokKind.Op && Text == op; }
        public bool IsName { get { return Kind == TokKind.Word || Kind == TokKind.QIdent; } }
        public string Upper { get { return Text.ToUpperInvariant(); } }
        public override string ToString() { return Lexer.Render(this); }
    }

    internal static class Lexer
    {
        public static List<Token> Tokenize(string sql)
        {
            var list = new List<Token>();
            int i = 0, n = sql.Length, line = 1;
            while (i < n)
            {
                char c = sql[i];
                if (c == '\n') { line++; i++; continue; }
                if (char.IsWhiteSpace(c)) { i++; continue; }
                if (c == '-' && i + 1 < n && sql[i + 1] == '-') { while (i < n && sql[i] != '\n') i++; continue; }
                if (c == '/' && i + 1 < n && sql[i + 1] == '*')
                {
                    int depth = 0;
                    while (i < n)
                    {
                        if (sql[i] == '/' && i + 1 < n && sql[i + 1] == '*') { depth++; i += 2; }
                        else if (sql[i] == '*' && i + 1 < n && sql[i + 1] == '/') { depth--; i += 2; if (depth == 0) break; }
                        else { if (sql[i] == '\n') line++; i++; }
                    }
                    continue;
                }
                var t = new Token { Line = line };
                if ((c == 'N' || c == 'n') && i + 1 < n && sql[i + 1] == '\'') { t.Unicode = true; i++; c = '\''; }
                if (c == '\'')
                {
                    var sb = new StringBuilder();
                    i++;
                    while (i < n)
                    {
                        if (sql[i] == '\'') { if (i + 1 < n && sql[i + 1] == '\'') { sb.Append('\''); i += 2; continue; } i++; break; }
                        if (sql[i] == '\n') line++;
                        sb.Append(sql[i++]);
                    }
                    t.Kind = TokKind.Str; t.Text = sb.ToString();
                }
                else if (c == '[')
                {
                    var sb = new StringBuilder();
                    i++;
                    while (i < n)
                    {
                        if (sql[i] == ']') { if (i + 1 < n && sql[i + 1] == ']') { sb.Append(']'); i += 2; continue; } i++; break; }
                        sb.Append(sql[i++]);
                    }
                    t.Kind = TokKind.QIdent; t.Text = sb.ToString();
                }
                else if (c == '"')
                {
                    var sb = new StringBuilder();
                    i++;
                    while (i < n)
                    {
                        if (sql[i] == '"') { if (i + 1 < n && sql[i + 1] == '"') { sb.Append('"'); i += 2; continue; } i++; break; }
                        sb.Append(sql[i++]);
                    }
                    t.Kind = TokKind.QIdent; t.Text = sb.ToString();
                }
                else if (c == '@')
                {
                    int s = i;
                    i++;
                    bool sys = i < n && sql[i] == '@';
                    if (sys) i++;
                    while (i < n && (char.IsLetterOrDigit(sql[i]) || sql[i] == '_' || sql[i] == '#' || sql[i] == '$' || sql[i] == '@')) i++;
                    t.Kind = sys ? TokKind.SysVar : TokKind.Var; t.Text = sql.Substring(s, i - s);
                }
                else if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(sql[i + 1])))
                {
                    int s = i;
                    if (c == '0' && i + 1 < n && (sql[i + 1] == 'x' || sql[i + 1] == 'X'))
                    {
                        i += 2;
                        while (i < n && Uri.IsHexDigit(sql[i])) i++;
                    }
                    else
                    {
                        while (i < n && (char.IsDigit(sql[i]) || sql[i] == '.')) i++;
                        if (i < n && (sql[i] == 'e' || sql[i] == 'E') && i + 1 < n && (char.IsDigit(sql[i + 1]) || ((sql[i + 1] == '-' || sql[i + 1] == '+') && i + 2 < n && char.IsDigit(sql[i + 2]))))
                        {
                            i += 2;
                            while (i < n && char.IsDigit(sql[i])) i++;
                        }
                    }
                    t.Kind = TokKind.Num; t.Text = sql.Substring(s, i - s);
                }
                else if (char.IsLetter(c) || c == '_' || c == '#')
                {
                    int s = i;
                    while (i < n && (char.IsLetterOrDigit(sql[i]) || sql[i] == '_' || sql[i] == '#' || sql[i] == '$' || sql[i] == '@')) i++;
                    t.Kind = TokKind.Word; t.Text = sql.Substring(s, i - s);
                }
                else
                {
                    string two = i + 1 < n ? sql.Substring(i, 2) : null;
                    if (two == "<=" || two == ">=" || two == "<>" || two == "!=" || two == "!<" || two == "!>" || two == "+=" || two == "-=" || two == "*=" || two == "/=" || two == "||" || two == "::")
                    { t.Text = two; i += 2; }
                    else { t.Text = c.ToString(); i++; }
                    t.Kind = TokKind.Op;
                }
                list.Add(t);
            }
            return list;
        }

        /// <summary>The token written back as T-SQL.</summary>
        public static string Render(Token t)
        {
            switch (t.Kind)
            {
                case TokKind.QIdent: return "[" + t.Text.Replace("]", "]]") + "]";
                case TokKind.Str: return (t.Unicode ? "N'" : "'") + t.Text.Replace("'", "''") + "'";
                default: return t.Text;
            }
        }

        public static string Render(List<Token> toks, int from, int to)
        {
            var sb = new StringBuilder();
            for (int i = from; i < to; i++) { if (i > from) sb.Append(' '); sb.Append(Render(toks[i])); }
            return sb.ToString();
        }
    }

    internal abstract class Stmt { public int Line; }
    internal sealed class BlockStmt : Stmt { public List<Stmt> Body = new List<Stmt>(); }
    internal sealed class IfStmt : Stmt { public List<Token> Cond; public Stmt Then, Else; }
    internal sealed class WhileStmt : Stmt { public List<Token> Cond; public Stmt Body; }
    internal sealed class TryStmt : Stmt { public BlockStmt Body, Catch; }
    internal sealed class SimpleStmt : Stmt
    {
        public List<Token> Toks;
        public string Kind { get { return Toks[0].Kind == TokKind.Word ? Toks[0].Upper : ""; } }
    }

    internal sealed class Parser
    {
        static readonly HashSet<string> StatementWords = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "SELECT", "INSERT", "UPDATE", "DELETE", "MERGE", "SET", "DECLARE", "IF", "ELSE", "WHILE", "BEGIN", "END", "RETURN",
            "EXEC", "EXECUTE", "CREATE", "ALTER", "DROP", "PRINT", "USE", "BACKUP", "RESTORE", "TRUNCATE", "COMMIT", "ROLLBACK",
            "SAVE", "RAISERROR", "THROW", "BREAK", "CONTINUE", "WAITFOR", "GRANT", "DENY", "REVOKE", "DBCC", "CHECKPOINT",
        };

        readonly List<Token> _t;
        int _i;

        Parser(List<Token> t) { _t = t; }

        public static List<Stmt> Parse(List<Token> tokens)
        {
            var p = new Parser(tokens);
            var list = new List<Stmt>();
            while (true)
            {
                p.SkipSemis();
                if (p._i >= p._t.Count) break;
                list.Add(p.One());
            }
            return list;
        }

        void SkipSemis() { while (_i < _t.Count && _t[_i].IsOp(";")) _i++; }
        Token Peek(int k = 0) { return _i + k < _t.Count ? _t[_i + k] : null; }
        bool PeekIs(string w, int k = 0) { var t = Peek(k); return t != null && t.Is(w); }

        Exception Syntax(string near)
        {
            return new TsqlError(102, 15, "Incorrect syntax near '" + near + "'.");
        }

        Stmt One()
        {
            SkipSemis();
            var first = Peek();
            if (first == null) throw Syntax("end of batch");
            int line = first.Line;
            if (first.Is("BEGIN") && (PeekIs("TRY", 1)))
            {
                _i += 2;
                var body = BlockUntil("TRY");
                if (!PeekIs("BEGIN") || !PeekIs("CATCH", 1)) throw Syntax("END TRY");
                _i += 2;
                var c = BlockUntil("CATCH");
                return new TryStmt { Body = body, Catch = c, Line = line };
            }
            if (first.Is("BEGIN") && !PeekIs("TRAN", 1) && !PeekIs("TRANSACTION", 1) && !PeekIs("DISTRIBUTED", 1))
            {
                _i++;
                return BlockUntil(null);
            }
            if (first.Is("IF"))
            {
                _i++;
                var cond = Until();
                var then = One();
                SkipSemis();
                Stmt els = null;
                if (PeekIs("ELSE")) { _i++; els = One(); }
                return new IfStmt { Cond = cond, Then = then, Else = els, Line = line };
            }
            if (first.Is("WHILE"))
            {
                _i++;
                var cond = Until();
                return new WhileStmt { Cond = cond, Body = One(), Line = line };
            }
            if ((first.Is("CREATE") || first.Is("ALTER")) && IsModule(_i + 1))
            {
                var all = _t.GetRange(_i, _t.Count - _i);
                _i = _t.Count;
                return new SimpleStmt { Toks = all, Line = line };
            }
            if (first.Is("ELSE") || first.Is("END")) throw Syntax(first.Text);
            int start = _i;
            _i = StatementEnd(_i);
            return new SimpleStmt { Toks = _t.GetRange(start, _i - start), Line = line };
        }

        bool IsModule(int k)
        {
            if (k < _t.Count && _t[k].Is("OR")) k += 2;
            if (k >= _t.Count) return false;
            var w = _t[k];
            return w.Is("PROC") || w.Is("PROCEDURE") || w.Is("FUNCTION") || w.Is("TRIGGER") || w.Is("VIEW");
        }

        BlockStmt BlockUntil(string suffix)
        {
            var b = new BlockStmt { Line = Peek() != null ? Peek().Line : 0 };
            while (true)
            {
                SkipSemis();
                var t = Peek();
                if (t == null) throw Syntax("end of batch (missing END)");
                if (t.Is("END") && (suffix == null || PeekIs(suffix, 1)))
                {
                    _i += suffix == null ? 1 : 2;
                    return b;
                }
                b.Body.Add(One());
            }
        }

        /// <summary>The condition of IF/WHILE: tokens up to the first statement start at paren depth 0.</summary>
        List<Token> Until()
        {
            int start = _i, depth = 0, caseDepth = 0;
            while (_i < _t.Count)
            {
                var t = _t[_i];
                if (t.IsOp("(")) depth++;
                else if (t.IsOp(")")) depth--;
                else if (t.Is("CASE")) caseDepth++;
                else if (t.Is("END") && caseDepth > 0) caseDepth--;
                else if (depth == 0 && caseDepth == 0 && t.Kind == TokKind.Word && StatementWords.Contains(t.Text) && _i > start) break;
                _i++;
            }
            if (_i == start) throw Syntax("IF");
            return _t.GetRange(start, _i - start);
        }

        /// <summary>Where the simple statement that starts at <paramref name="s"/> ends.</summary>
        int StatementEnd(int s)
        {
            string kind = _t[s].Kind == TokKind.Word ? _t[s].Upper : "";
            int depth = 0, caseDepth = 0;
            bool sawSet = false, sawMain = false, sawSelectOrValues = false;
            if (kind == "BEGIN" || kind == "COMMIT" || kind == "ROLLBACK" || kind == "SAVE")
            {
                int k = s + 1;
                if (k < _t.Count && (_t[k].Is("TRAN") || _t[k].Is("TRANSACTION") || _t[k].Is("WORK"))) k++;
                else if (kind == "BEGIN" && k < _t.Count && _t[k].Is("DISTRIBUTED")) k += 2;
                if (k < _t.Count && (_t[k].Kind == TokKind.Var || (_t[k].IsName && !StatementWords.Contains(_t[k].Text)))) k++;
                return k;
            }
            for (int j = s + 1; j < _t.Count; j++)
            {
                var t = _t[j];
                var prev = _t[j - 1];
                if (t.IsOp("(")) { depth++; continue; }
                if (t.IsOp(")")) { depth--; continue; }
                if (depth > 0) continue;
                if (t.IsOp(";")) return j;
                if (t.Is("CASE")) { caseDepth++; continue; }
                if (t.Is("END") && caseDepth > 0) { caseDepth--; continue; }
                if (caseDepth > 0 || t.Kind != TokKind.Word || !StatementWords.Contains(t.Text)) { if (t.Is("VALUES")) sawSelectOrValues = true; continue; }
                string w = t.Upper;
                if (prev.Is("ON") && (w == "DELETE" || w == "UPDATE")) continue;
                if ((prev.Is("DELETE") || prev.Is("UPDATE")) && w == "SET" && j >= 2 && _t[j - 2].Is("ON")) continue;
                if (w == "SELECT" && (prev.Is("UNION") || prev.Is("ALL") || prev.Is("EXCEPT") || prev.Is("INTERSECT"))) continue;
                if (w == "SELECT" && kind == "INSERT" && !sawSelectOrValues) { sawSelectOrValues = true; continue; }
                if ((w == "EXEC" || w == "EXECUTE") && kind == "INSERT" && !sawSelectOrValues) { sawSelectOrValues = true; continue; }
                if (kind == "WITH" && !sawMain && (w == "SELECT" || w == "INSERT" || w == "UPDATE" || w == "DELETE" || w == "MERGE")) { sawMain = true; if (w == "UPDATE") kind = "UPDATE"; continue; }
                if (w == "SET" && kind == "UPDATE" && !sawSet) { sawSet = true; continue; }
                if (w == "IF" && (prev.Is("TABLE") || prev.Is("VIEW") || prev.Is("PROC") || prev.Is("PROCEDURE") || prev.Is("INDEX") || prev.Is("DATABASE") || prev.Is("FUNCTION") || prev.Is("TRIGGER") || prev.Is("SCHEMA"))) continue;
                if (kind == "MERGE") continue;
                return j;
            }
            return _t.Count;
        }
    }
}
