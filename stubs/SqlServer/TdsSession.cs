// Stand-in for SQL Server (see Program.cs): one client connection speaking TDS 7.4 (MS-TDS): packets, PRELOGIN
// (no encryption), LOGIN7, SQL batch, RPC (sp_executesql and stored procedures), transaction manager requests,
// attention, and the token stream of the answers.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Sockets;
using System.Text;

namespace SqlServerStandIn
{
    internal sealed class TdsSession
    {
        const byte PT_BATCH = 1, PT_RPC = 3, PT_REPLY = 4, PT_ATTENTION = 6, PT_TM = 14, PT_LOGIN7 = 16, PT_PRELOGIN = 18;
        const int DONE_MORE = 0x1, DONE_ERROR = 0x2, DONE_COUNT = 0x10, DONE_ATTN = 0x20;
        const byte TOK_DONE = 0xFD, TOK_DONEPROC = 0xFE, TOK_DONEINPROC = 0xFF;

        static int _spidSeq = 50;
        readonly TcpClient _client;
        readonly NetworkStream _net;
        int _packetSize = 4096;
        byte _packetId;
        readonly Session _s = new Session();

        public TdsSession(TcpClient client)
        {
            _client = client;
            _net = client.GetStream();
            _s.Spid = System.Threading.Interlocked.Increment(ref _spidSeq);
        }

        public void Run()
        {
            try
            {
                while (true)
                {
                    byte type, status;
                    var msg = ReadMessage(out type, out status);
                    if (msg == null) break;
                    switch (type)
                    {
                        case PT_PRELOGIN: PreLogin(); break;
                        case PT_LOGIN7: if (!Login(msg)) return; break;
                        case PT_BATCH: Request(status, w => Batch(msg, w)); break;
                        case PT_RPC: Request(status, w => Rpc(msg, w)); break;
                        case PT_TM: Request(status, w => TransactionManager(msg, w)); break;
                        case PT_ATTENTION:
                            {
                                var w = new Tokens(this);
                                w.Done(TOK_DONE, DONE_ATTN, 0, 0);
                                Send(w.Finish());
                                break;
                            }
                        default:
                            Console.WriteLine("[" + _s.Spid + "] unsupported packet type " + type);
                            return;
                    }
                }
            }
            catch (IOException) { }
            catch (SocketException) { }
            catch (ObjectDisposedException) { }
            catch (Exception ex) { Console.WriteLine("[" + _s.Spid + "] " + ex); }
            finally
            {
                try { if (_s.TranCount > 0) _s.Db.Run("ROLLBACK", null); } catch (Exception) { }
                if (_s.Db != null) _s.Db.Dispose();
                _client.Close();
            }
        }

        // ---------------- packets ----------------

        byte[] ReadExact(int n)
        {
            var b = new byte[n];
            int got = 0;
            while (got < n)
            {
                int r = _net.Read(b, got, n - got);
                if (r <= 0) return null;
                got += r;
            }
            return b;
        }

        byte[] ReadMessage(out byte type, out byte firstStatus)
        {
            type = 0; firstStatus = 0;
            var ms = new MemoryStream();
            bool first = true;
            while (true)
            {
                var h = ReadExact(8);
                if (h == null) return null;
                int len = (h[2] << 8) | h[3];
                var body = len > 8 ? ReadExact(len - 8) : new byte[0];
                if (body == null) return null;
                if (first) { type = h[0]; firstStatus = h[1]; first = false; }
                if (h[0] == PT_ATTENTION && type != PT_ATTENTION) { type = PT_ATTENTION; return new byte[0]; }
                ms.Write(body, 0, body.Length);
                if ((h[1] & 0x01) != 0) break;
            }
            return ms.ToArray();
        }

        void Send(byte[] data)
        {
            int max = _packetSize - 8;
            int off = 0;
            do
            {
                int n = Math.Min(max, data.Length - off);
                bool last = off + n >= data.Length;
                var p = new byte[n + 8];
                p[0] = PT_REPLY;
                p[1] = (byte)(last ? 1 : 0);
                p[2] = (byte)((n + 8) >> 8);
                p[3] = (byte)((n + 8) & 0xFF);
                p[4] = (byte)(_s.Spid >> 8);
                p[5] = (byte)(_s.Spid & 0xFF);
                p[6] = ++_packetId;
                p[7] = 0;
                Buffer.BlockCopy(data, off, p, 8, n);
                _net.Write(p, 0, p.Length);
                off += n;
            } while (off < data.Length);
        }

        // ---------------- login ----------------

        void PreLogin()
        {
            // VERSION 15.0.2000.0, ENCRYPTION = NOT_SUP, INSTOPT = "", THREADID (empty), MARS = off
            var opts = new List<KeyValuePair<byte, byte[]>>
            {
                new KeyValuePair<byte, byte[]>(0, new byte[] { 15, 0, 0x07, 0xD0, 0, 0 }),
                new KeyValuePair<byte, byte[]>(1, new byte[] { 2 }),
                new KeyValuePair<byte, byte[]>(2, new byte[] { 0 }),
                new KeyValuePair<byte, byte[]>(3, new byte[0]),
                new KeyValuePair<byte, byte[]>(4, new byte[] { 0 }),
            };
            var ms = new MemoryStream();
            int offset = opts.Count * 5 + 1;
            foreach (var o in opts)
            {
                ms.WriteByte(o.Key);
                ms.WriteByte((byte)(offset >> 8)); ms.WriteByte((byte)offset);
                ms.WriteByte((byte)(o.Value.Length >> 8)); ms.WriteByte((byte)o.Value.Length);
                offset += o.Value.Length;
            }
            ms.WriteByte(0xFF);
            foreach (var o in opts) ms.Write(o.Value, 0, o.Value.Length);
            Send(ms.ToArray());
        }

        static string LoginString(byte[] m, int at)
        {
            int off = BitConverter.ToUInt16(m, at), len = BitConverter.ToUInt16(m, at + 2);
            if (len == 0 || off + len * 2 > m.Length) return "";
            return Encoding.Unicode.GetString(m, off, len * 2);
        }

        bool Login(byte[] m)
        {
            int requested = BitConverter.ToInt32(m, 8);
            string user = LoginString(m, 40), app = LoginString(m, 48), database = LoginString(m, 68);
            var w = new Tokens(this);
            try
            {
                string name = string.IsNullOrEmpty(database) ? "master" : database;
                _s.Db = Catalog.Instance.Open(name);
                _s.Database = Catalog.Instance.CanonicalName(name) ?? name;
                _s.LoginDatabase = _s.Database;
                _s.Generation = Catalog.Instance.GenerationOf(_s.Database);
            }
            catch (TsqlError e)
            {
                w.Error(e);
                w.Error(new TsqlError(18456, 14, "Login failed for user '" + user + "'."));
                w.Done(TOK_DONE, DONE_ERROR, 0, 0);
                Send(w.Finish());
                return false;
            }
            if (Engine.Log) Console.WriteLine("[" + _s.Spid + "] login user=" + user + " app=" + app + " db=" + _s.Database);
            w.EnvChange(1, _s.Database, "master");
            w.Info(5701, "Changed database context to '" + _s.Database + "'.");
            w.EnvChange(2, "us_english", "");
            w.EnvChangeBytes(7, TypeInfo.DefaultCollation, new byte[0]);
            w.Info(5703, "Changed language setting to us_english.");
            // LOGINACK: interface SQL_TSQL, TDS 7.4, program name, version 15.0.2000
            var la = new TdsBuffer();
            la.Byte(1);
            la.Byte(0x74); la.Byte(0x00); la.Byte(0x00); la.Byte(0x04);
            la.BVarchar("Microsoft SQL Server");
            la.Byte(15); la.Byte(0); la.Byte(0x07); la.Byte(0xD0);
            var lab = la.ToArray();
            w.B.Byte(0xAD); w.B.UShort(lab.Length); w.B.Bytes(lab);
            int size = requested <= 0 ? 4096 : Math.Max(512, Math.Min(32767, requested));
            w.EnvChange(4, size.ToString(), "4096");
            w.Done(TOK_DONE, 0, 0, 0);
            Send(w.Finish());
            _packetSize = size;
            return true;
        }

        // ---------------- requests ----------------

        void Request(byte status, Action<Tokens> body)
        {
            var w = new Tokens(this);
            try
            {
                if ((status & 0x08) != 0 || (status & 0x10) != 0)
                {
                    _s.Reset(w);
                    w.EnvChangeBytes(18, new byte[0], new byte[0]);
                }
                _s.EnsureCurrent();
                body(w);
            }
            catch (TsqlError e)
            {
                LogError(e);
                w.Error(e);
                w.ErrorDone = true;
            }
            catch (Exception e)
            {
                Console.WriteLine("[" + _s.Spid + "] " + e);
                w.Error(new TsqlError(50000, 16, "SQL Server stand-in: " + e.Message));
                w.ErrorDone = true;
            }
            Send(w.Finish());
        }

        void LogError(TsqlError e)
        {
            Console.WriteLine("[" + _s.Spid + "] error " + e.Number + ": " + e.Message + (e.Proc != "" ? " (in " + e.Proc + ")" : ""));
        }

        static int SkipAllHeaders(byte[] m)
        {
            if (m.Length < 4) return 0;
            int total = BitConverter.ToInt32(m, 0);
            // ALL_HEADERS is present in TDS 7.2+: its total length counts itself
            if (total >= 4 && total <= m.Length && total < 1024) return total;
            return 0;
        }

        void Batch(byte[] m, Tokens w)
        {
            int off = SkipAllHeaders(m);
            string sql = Encoding.Unicode.GetString(m, off, m.Length - off);
            if (Engine.Log) Console.WriteLine("[" + _s.Spid + "] batch: " + sql);
            w.InProc = false;
            Engine.ExecuteBatch(_s, sql, new Scope(), w);
        }

        sealed class RpcParam
        {
            public string Name;
            public byte Status;
            public TypeInfo Type;
            public object Value;
        }

        void Rpc(byte[] m, Tokens w)
        {
            var r = new BinaryReader(new MemoryStream(m));
            r.BaseStream.Position = SkipAllHeaders(m);
            bool firstCall = true;
            while (r.BaseStream.Position < m.Length)
            {
                if (!firstCall)
                {
                    int sep = r.ReadByte();
                    if (sep != 0xFF && sep != 0x80 && sep != 0xFE) throw new InvalidDataException("bad RPC batch separator");
                    if (r.BaseStream.Position >= m.Length) break;
                }
                firstCall = false;
                string proc;
                int nameLen = r.ReadUInt16();
                if (nameLen == 0xFFFF)
                {
                    int id = r.ReadUInt16();
                    proc = id == 10 ? "sp_executesql" : id == 12 ? "sp_execute" : id == 13 ? "sp_prepexec" : id == 11 ? "sp_prepare" : id == 15 ? "sp_unprepare" : "proc#" + id;
                }
                else proc = Encoding.Unicode.GetString(r.ReadBytes(nameLen * 2));
                r.ReadUInt16(); // option flags
                var ps = new List<RpcParam>();
                while (r.BaseStream.Position < m.Length)
                {
                    int peek = m[r.BaseStream.Position];
                    if (peek == 0xFF || peek == 0x80 || peek == 0xFE) break;
                    var p = new RpcParam { Name = TypeInfo.ReadBVarchar(r), Status = r.ReadByte() };
                    p.Type = TypeInfo.Read(r);
                    p.Value = p.Type.ReadValue(r);
                    ps.Add(p);
                }
                RunRpc(proc, ps, w);
            }
        }

        void RunRpc(string proc, List<RpcParam> ps, Tokens w)
        {
            if (Engine.Log) Console.WriteLine("[" + _s.Spid + "] rpc " + proc + "(" + string.Join(", ", ps.ConvertAll(p => p.Name + "=" + Convert.ToString(p.Value))) + ")");
            w.InProc = true;
            var args = ps.ConvertAll(p => new CallArg
            {
                Name = string.IsNullOrEmpty(p.Name) ? null : p.Name,
                Value = p.Value,
                Output = (p.Status & 0x01) != 0,
                IsDefault = (p.Status & 0x02) != 0,
                Type = p.Type.ToSqlType(),
            });
            int ret = 0;
            try
            {
                if (proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
                {
                    if (args.Count == 0) throw new TsqlError(201, 16, "Procedure or function 'sp_executesql' expects parameter '@statement', which was not supplied.");
                    string stmt = SqliteFunctions.Str(args[0].Value) ?? "";
                    string decl = args.Count > 1 ? SqliteFunctions.Str(args[1].Value) : null;
                    if (Engine.Log) Console.WriteLine("[" + _s.Spid + "] sp_executesql: " + stmt);
                    Engine.ExecuteSql(_s, stmt, decl, args.GetRange(Math.Min(2, args.Count), Math.Max(0, args.Count - 2)), w);
                }
                else if (proc.StartsWith("sp_prep") || proc == "sp_execute" || proc == "sp_unprepare" || proc.StartsWith("proc#"))
                    throw new TsqlError(2812, 16, "Could not find stored procedure '" + proc + "' (prepared statements are not supported by the stand-in).");
                else ret = Engine.CallProc(_s, proc, args, w);
            }
            catch (TsqlError e)
            {
                LogError(e);
                w.Error(e);
                w.Done(TOK_DONEPROC, DONE_ERROR, 0, 0);
                return;
            }
            w.ReturnStatus(ret);
            for (int i = 0; i < ps.Count; i++)
                if (args[i].Output) w.ReturnValue(i, ps[i].Name, ps[i].Type, args[i].Value);
            w.Done(TOK_DONEPROC, 0, 0, 0);
        }

        void TransactionManager(byte[] m, Tokens w)
        {
            var r = new BinaryReader(new MemoryStream(m));
            r.BaseStream.Position = SkipAllHeaders(m);
            int type = r.ReadUInt16();
            switch (type)
            {
                case 5: // TM_BEGIN_XACT
                    _s.BeginTran(w);
                    break;
                case 7: // TM_COMMIT_XACT
                    {
                        string name = r.BaseStream.Position < m.Length ? TypeInfo.ReadBVarchar(r) : "";
                        int begin = r.BaseStream.Position < m.Length ? r.ReadByte() : 0;
                        while (_s.TranCount > 0) _s.CommitTran(w);
                        if ((begin & 1) != 0) _s.BeginTran(w);
                        break;
                    }
                case 8: // TM_ROLLBACK_XACT
                    {
                        string name = r.BaseStream.Position < m.Length ? TypeInfo.ReadBVarchar(r) : "";
                        int begin = r.BaseStream.Position < m.Length ? r.ReadByte() : 0;
                        if (_s.TranCount > 0) _s.RollbackTran(w, name);
                        if ((begin & 1) != 0) _s.BeginTran(w);
                        break;
                    }
                case 9: // TM_SAVE_XACT
                    _s.SaveTran(TypeInfo.ReadBVarchar(r));
                    break;
                default:
                    throw new TsqlError(8525, 16, "Distributed transactions are not supported by the stand-in.");
            }
            w.Done(TOK_DONE, 0, 0, 0);
        }

        // ---------------- token stream ----------------

        /// <summary>Builds the token stream of one answer; the last DONE is held back so that it can end the stream.</summary>
        sealed class Tokens : ISink
        {
            readonly TdsSession _owner;
            public readonly TdsBuffer B = new TdsBuffer();
            public bool InProc;
            public bool ErrorDone;
            byte _pendingToken;
            int _pendingStatus, _pendingCmd;
            long _pendingCount;
            bool _pending;

            public Tokens(TdsSession owner) { _owner = owner; }

            void Flush()
            {
                if (!_pending) return;
                _pending = false;
                WriteDone(_pendingToken, _pendingStatus | DONE_MORE, _pendingCmd, _pendingCount);
            }

            void WriteDone(byte token, int status, int cmd, long count)
            {
                B.Byte(token); B.UShort(status); B.UShort(cmd); B.Long(count);
            }

            public void Done(byte token, int status, int cmd, long count)
            {
                Flush();
                _pending = true;
                _pendingToken = token; _pendingStatus = status; _pendingCmd = cmd; _pendingCount = count;
            }

            public byte[] Finish()
            {
                if (ErrorDone)
                {
                    Flush();
                    WriteDone(InProc ? TOK_DONEPROC : TOK_DONE, DONE_ERROR, 0, 0);
                }
                else if (_pending)
                {
                    _pending = false;
                    WriteDone(_pendingToken, _pendingStatus, _pendingCmd, _pendingCount);
                }
                else WriteDone(TOK_DONE, 0, 0, 0);
                return B.ToArray();
            }

            byte StatementDone { get { return InProc ? TOK_DONEINPROC : TOK_DONE; } }

            public void Rows(List<ResultColumn> cols, List<object[]> rows, bool countRows)
            {
                var types = cols.ConvertAll(c => TypeInfo.For(c.Type));
                var t = new TdsBuffer();
                t.Byte(0x81);
                t.UShort(cols.Count);
                for (int i = 0; i < cols.Count; i++)
                {
                    t.Int(0);
                    t.UShort(0x0001 | 0x0008 | (cols[i].Identity ? 0x0010 : 0));
                    types[i].Write(t);
                    t.BVarchar(cols[i].Name);
                }
                foreach (var row in rows)
                {
                    t.Byte(0xD1);
                    for (int i = 0; i < cols.Count; i++)
                    {
                        try { types[i].WriteValue(t, row[i]); }
                        catch (Exception e) when (e is FormatException || e is InvalidCastException || e is OverflowException)
                        {
                            throw new TsqlError(245, 16, "Conversion failed when converting the value '" + row[i] + "' of column '" + cols[i].Name + "' to data type " + cols[i].Type + ".");
                        }
                    }
                }
                Flush();
                B.Bytes(t.ToArray());
                Done(StatementDone, countRows ? DONE_COUNT : 0, Engine.CmdSelect, rows.Count);
            }

            public void Count(int curCmd, long count, bool hasCount)
            {
                Done(StatementDone, hasCount ? DONE_COUNT : 0, curCmd, hasCount ? count : 0);
            }

            public void Tran(int envType, long oldId, long newId)
            {
                Flush();
                EnvChangeBytes(envType, newId == 0 ? new byte[0] : BitConverter.GetBytes(newId), oldId == 0 ? new byte[0] : BitConverter.GetBytes(oldId));
            }

            public void DatabaseChanged(string oldDb, string newDb)
            {
                Flush();
                EnvChange(1, newDb, oldDb);
                Info(5701, "Changed database context to '" + newDb + "'.");
            }

            public void Print(string message)
            {
                Flush();
                Info(0, message);
            }

            public void EnvChange(int type, string newValue, string oldValue)
            {
                var b = new TdsBuffer();
                b.Byte(type); b.BVarchar(newValue); b.BVarchar(oldValue);
                var a = b.ToArray();
                B.Byte(0xE3); B.UShort(a.Length); B.Bytes(a);
            }

            public void EnvChangeBytes(int type, byte[] newValue, byte[] oldValue)
            {
                var b = new TdsBuffer();
                b.Byte(type); b.Byte(newValue.Length); b.Bytes(newValue); b.Byte(oldValue.Length); b.Bytes(oldValue);
                var a = b.ToArray();
                B.Byte(0xE3); B.UShort(a.Length); B.Bytes(a);
            }

            void Message(byte token, int number, int state, int cls, string text, string proc, int line)
            {
                var b = new TdsBuffer();
                b.Int(number); b.Byte(state); b.Byte(cls); b.USVarchar(text); b.BVarchar("localhost"); b.BVarchar(proc ?? ""); b.Int(line);
                var a = b.ToArray();
                B.Byte(token); B.UShort(a.Length); B.Bytes(a);
            }

            public void Info(int number, string text) { Message(0xAB, number, 1, 0, text, "", 1); }

            public void Error(TsqlError e)
            {
                Flush();
                Message(0xAA, e.Number, e.State, e.Class, e.Message, e.Proc, Math.Max(1, e.Line));
            }

            public void ReturnStatus(int value)
            {
                Flush();
                B.Byte(0x79); B.Int(value);
            }

            public void ReturnValue(int ordinal, string name, TypeInfo type, object value)
            {
                var t = new TdsBuffer();
                t.Byte(0xAC);
                t.UShort(ordinal);
                t.BVarchar(name);
                t.Byte(0x01);
                t.Int(0);
                t.UShort(0x0001);
                type.Write(t);
                try { type.WriteValue(t, value); }
                catch (Exception e) when (e is FormatException || e is InvalidCastException || e is OverflowException)
                {
                    t = new TdsBuffer();
                    t.Byte(0xAC); t.UShort(ordinal); t.BVarchar(name); t.Byte(0x01); t.Int(0); t.UShort(0x0001);
                    type.Write(t);
                    type.WriteValue(t, null);
                }
                Flush();
                B.Bytes(t.ToArray());
            }
        }
    }
}
