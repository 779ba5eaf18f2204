// Stand-in for SQL Server (see Program.cs): T-SQL data types and their TDS wire forms (TYPE_INFO and values,
// MS-TDS 2.2.5.4-2.2.5.6), read from RPC parameters and written in COLMETADATA/ROW/RETURNVALUE tokens.
using System;
using System.Globalization;
using System.IO;
using System.Text;

namespace SqlServerStandIn
{
    /// <summary>A T-SQL data type: name (lower case), size (-1 = max), precision and scale.</summary>
    internal sealed class SqlType
    {
        public string Name = "int";
        public int Size;
        public int Precision, Scale;

        public bool IsInteger { get { return Name == "int" || Name == "bigint" || Name == "smallint" || Name == "tinyint" || Name == "bit"; } }
        public bool IsExact { get { return Name == "decimal" || Name == "numeric" || Name == "money" || Name == "smallmoney"; } }
        public bool IsFloat { get { return Name == "float" || Name == "real"; } }
        public bool IsDate { get { return Name == "datetime" || Name == "smalldatetime" || Name == "datetime2" || Name == "date" || Name == "datetimeoffset"; } }
        public bool IsString { get { return Name.EndsWith("char") || Name == "text" || Name == "ntext" || Name == "xml" || Name == "sysname" || Name == "time" || Name == "sql_variant"; } }
        public bool IsBinary { get { return Name == "varbinary" || Name == "binary" || Name == "image" || Name == "timestamp" || Name == "rowversion"; } }
        public bool IsGuid { get { return Name == "uniqueidentifier"; } }

        public static SqlType Of(string name, int size = 0, int prec = 0, int scale = 0)
        {
            return new SqlType { Name = name, Size = size, Precision = prec, Scale = scale };
        }

        /// <summary>Parses 'nvarchar(50)', '[decimal](18, 2)', 'varchar(max)', 'INTEGER' (SQLite), ...</summary>
        public static SqlType Parse(string text)
        {
            if (string.IsNullOrEmpty(text)) return null;
            string s = text.Replace("[", "").Replace("]", "").Replace("\"", "").Trim().ToLowerInvariant();
            string args = null;
            int p = s.IndexOf('(');
            if (p >= 0) { args = s.Substring(p + 1).TrimEnd(')', ' '); s = s.Substring(0, p).Trim(); }
            int sp = s.IndexOf(' ');
            if (sp > 0) s = s.Substring(0, sp);
            var t = new SqlType { Name = s };
            switch (s)
            {
                case "integer": t.Name = "int"; break;
                case "character": t.Name = "char"; break;
                case "dec": t.Name = "decimal"; break;
                case "double": t.Name = "float"; break;
                case "sysname": t.Name = "nvarchar"; t.Size = 128; break;
                case "rowversion": t.Name = "timestamp"; break;
            }
            if (args != null)
            {
                var parts = args.Split(',');
                int v;
                if (parts[0].Trim() == "max" || parts[0].Trim() == "-1") t.Size = -1;
                else if (int.TryParse(parts[0].Trim(), out v)) { t.Size = v; t.Precision = v; }
                if (parts.Length > 1 && int.TryParse(parts[1].Trim(), out v)) t.Scale = v;
            }
            if (t.Name == "decimal" || t.Name == "numeric")
            {
                if (t.Precision == 0) t.Precision = 18;
                t.Size = 0;
            }
            else t.Precision = 0;
            if ((t.Name.EndsWith("char") || t.Name.EndsWith("binary")) && args == null) t.Size = 1;
            if (t.Name == "text" || t.Name == "ntext" || t.Name == "image" || t.Name == "xml") t.Size = -1;
            if (t.Name == "float" && t.Size > 0 && t.Size <= 24) t.Name = "real";
            return t;
        }

        public override string ToString()
        {
            if (Name == "decimal" || Name == "numeric") return Name + "(" + Precision + "," + Scale + ")";
            if (Name.EndsWith("char") || Name.EndsWith("binary")) return Name + "(" + (Size < 0 ? "max" : Size.ToString()) + ")";
            return Name;
        }

        /// <summary>The declared type written into SQLite's CREATE TABLE (kept so that results carry it back).</summary>
        public string ToSqliteDecl()
        {
            if (Name == "decimal" || Name == "numeric") return Name + "(" + Precision + "," + Scale + ")";
            if (Name.EndsWith("char") || Name.EndsWith("binary")) return Name + "(" + Size + ")";
            return Name;
        }
    }

    /// <summary>Little-endian writer of token data.</summary>
    internal sealed class TdsBuffer
    {
        public readonly MemoryStream Stream = new MemoryStream();
        public void Byte(int b) { Stream.WriteByte((byte)b); }
        public void Bytes(byte[] b) { Stream.Write(b, 0, b.Length); }
        public void UShort(int v) { Byte(v & 0xFF); Byte((v >> 8) & 0xFF); }
        public void Int(int v) { Bytes(BitConverter.GetBytes(v)); }
        public void UInt(uint v) { Bytes(BitConverter.GetBytes(v)); }
        public void Long(long v) { Bytes(BitConverter.GetBytes(v)); }
        public void Ucs2(string s) { Bytes(Encoding.Unicode.GetBytes(s ?? "")); }
        public void BVarchar(string s) { s = s ?? ""; if (s.Length > 255) s = s.Substring(0, 255); Byte(s.Length); Ucs2(s); }
        public void USVarchar(string s) { s = s ?? ""; if (s.Length > 32000) s = s.Substring(0, 32000); UShort(s.Length); Ucs2(s); }
        public long Position { get { return Stream.Position; } }
        public byte[] ToArray() { return Stream.ToArray(); }
    }

    /// <summary>A TDS TYPE_INFO and the coding of values of that type.</summary>
    internal sealed class TypeInfo
    {
        public const byte INT1 = 0x30, BIT = 0x32, INT2 = 0x34, INT4 = 0x38, INT8 = 0x7F, DATETIM4 = 0x3A, FLT4 = 0x3B,
            MONEY = 0x3C, DATETIME = 0x3D, FLT8 = 0x3E, MONEY4 = 0x7A, NULLTYPE = 0x1F,
            GUID = 0x24, INTN = 0x26, BITN = 0x68, DECIMALN = 0x6A, NUMERICN = 0x6C, FLTN = 0x6D, MONEYN = 0x6E, DATETIMN = 0x6F,
            DATEN = 0x28, TIMEN = 0x29, DATETIME2N = 0x2A, DATETIMEOFFSETN = 0x2B,
            BIGVARBIN = 0xA5, BIGVARCHR = 0xA7, BIGBINARY = 0xAD, BIGCHAR = 0xAF, NVARCHAR = 0xE7, NCHAR = 0xEF,
            TEXT = 0x23, NTEXT = 0x63, IMAGE = 0x22, XML = 0xF1, SSVARIANT = 0x62, DECIMAL = 0x37, NUMERIC = 0x3F;

        public static readonly byte[] DefaultCollation = { 0x09, 0x04, 0xD0, 0x00, 0x34 }; // Latin1_General CI_AS, code page 1252

        public byte Type;
        public int Len;          // max length in bytes; -1 = MAX (PLP)
        public byte Prec, Scale;
        public byte[] Collation;

        static Encoding _ansi;
        static Encoding Ansi
        {
            get
            {
                if (_ansi == null)
                {
                    try { _ansi = Encoding.GetEncoding(1252); } catch { _ansi = Encoding.GetEncoding(28591); }
                }
                return _ansi;
            }
        }

        bool IsPlp { get { return Len == -1 && (Type == BIGVARBIN || Type == BIGVARCHR || Type == NVARCHAR || Type == XML); } }

        // ---- reading (RPC parameters) ----

        public static TypeInfo Read(BinaryReader r)
        {
            var t = new TypeInfo { Type = r.ReadByte() };
            switch (t.Type)
            {
                case INT1: t.Len = 1; break;
                case BIT: t.Len = 1; break;
                case INT2: t.Len = 2; break;
                case INT4: case DATETIM4: case FLT4: case MONEY4: t.Len = 4; break;
                case INT8: case MONEY: case DATETIME: case FLT8: t.Len = 8; break;
                case NULLTYPE: t.Len = 0; break;
                case GUID: case INTN: case BITN: case FLTN: case MONEYN: case DATETIMN: t.Len = r.ReadByte(); break;
                case DECIMALN: case NUMERICN: case DECIMAL: case NUMERIC:
                    t.Len = r.ReadByte(); t.Prec = r.ReadByte(); t.Scale = r.ReadByte(); break;
                case DATEN: t.Len = 3; break;
                case TIMEN: case DATETIME2N: case DATETIMEOFFSETN: t.Scale = r.ReadByte(); break;
                case BIGVARBIN: case BIGBINARY:
                    t.Len = r.ReadUInt16(); if (t.Len == 0xFFFF) t.Len = -1; break;
                case BIGVARCHR: case BIGCHAR: case NVARCHAR: case NCHAR:
                    t.Len = r.ReadUInt16(); if (t.Len == 0xFFFF) t.Len = -1; t.Collation = r.ReadBytes(5); break;
                case TEXT: case NTEXT:
                    t.Len = r.ReadInt32(); t.Collation = r.ReadBytes(5); break;
                case IMAGE: case SSVARIANT:
                    t.Len = r.ReadInt32(); break;
                case XML:
                    t.Len = -1;
                    if (r.ReadByte() != 0) { ReadBVarchar(r); ReadBVarchar(r); r.ReadBytes(r.ReadUInt16() * 2); }
                    break;
                default: throw new InvalidDataException("unsupported TDS type 0x" + t.Type.ToString("X2"));
            }
            return t;
        }

        public static string ReadBVarchar(BinaryReader r)
        {
            int n = r.ReadByte();
            return Encoding.Unicode.GetString(r.ReadBytes(n * 2));
        }

        public object ReadValue(BinaryReader r)
        {
            switch (Type)
            {
                case NULLTYPE: return null;
                case INT1: return (long)r.ReadByte();
                case BIT: return r.ReadByte() != 0;
                case INT2: return (long)r.ReadInt16();
                case INT4: return (long)r.ReadInt32();
                case INT8: return r.ReadInt64();
                case FLT4: return (double)r.ReadSingle();
                case FLT8: return r.ReadDouble();
                case MONEY4: return r.ReadInt32() / 10000m;
                case MONEY: return ReadMoney8(r);
                case DATETIM4: return ReadSmallDateTime(r);
                case DATETIME: return ReadDateTime(r);
            }
            if (Type == DATEN)
            {
                int n = r.ReadByte();
                return n == 0 ? (object)null : ReadDate(r);
            }
            if (Type == TIMEN || Type == DATETIME2N || Type == DATETIMEOFFSETN)
            {
                int n = r.ReadByte();
                if (n == 0) return null;
                int tl = TimeLen(Scale);
                long units = 0;
                var tb = r.ReadBytes(tl);
                for (int i = tl - 1; i >= 0; i--) units = (units << 8) | tb[i];
                var ts = TimeSpan.FromTicks(units * (long)Math.Pow(10, 7 - Scale));
                if (Type == TIMEN) return ts;
                var d = ReadDate(r) + ts;
                if (Type == DATETIMEOFFSETN) { int off = r.ReadInt16(); return d.AddMinutes(off); }
                return d;
            }
            if (Type == GUID || Type == INTN || Type == BITN || Type == FLTN || Type == MONEYN || Type == DATETIMN)
            {
                int n = r.ReadByte();
                if (n == 0) return null;
                switch (Type)
                {
                    case GUID: return new Guid(r.ReadBytes(16));
                    case BITN: return r.ReadByte() != 0;
                    case INTN: return n == 1 ? r.ReadByte() : n == 2 ? r.ReadInt16() : n == 4 ? r.ReadInt32() : r.ReadInt64();
                    case FLTN: return n == 4 ? (double)r.ReadSingle() : r.ReadDouble();
                    case MONEYN: return n == 4 ? r.ReadInt32() / 10000m : ReadMoney8(r);
                    default: return n == 4 ? ReadSmallDateTime(r) : ReadDateTime(r);
                }
            }
            if (Type == DECIMALN || Type == NUMERICN || Type == DECIMAL || Type == NUMERIC)
            {
                int n = r.ReadByte();
                if (n == 0) return null;
                bool pos = r.ReadByte() != 0;
                var b = r.ReadBytes(n - 1);
                var ints = new int[4];
                for (int i = 0; i < b.Length && i < 12; i++) ints[i / 4] |= b[i] << (8 * (i % 4));
                var dec = new decimal(ints[0], ints[1], ints[2], !pos, Scale);
                return dec;
            }
            byte[] data;
            if (IsPlp) data = ReadPlp(r);
            else if (Type == TEXT || Type == NTEXT || Type == IMAGE)
            {
                int n = r.ReadInt32();
                data = n < 0 ? null : r.ReadBytes(n);
            }
            else if (Type == SSVARIANT)
            {
                int n = r.ReadInt32();
                if (n == 0) return null;
                var inner = new TypeInfo { Type = r.ReadByte() };
                int props = r.ReadByte();
                var pb = r.ReadBytes(props);
                var rest = r.ReadBytes(n - 2 - props);
                return SqlVariant(inner, pb, rest);
            }
            else
            {
                int n = r.ReadUInt16();
                data = n == 0xFFFF ? null : r.ReadBytes(n);
            }
            if (data == null) return null;
            if (Type == XML) return Encoding.Unicode.GetString(data).TrimStart('\uFEFF');
            if (Type == NVARCHAR || Type == NCHAR || Type == NTEXT) return Encoding.Unicode.GetString(data);
            if (Type == BIGVARCHR || Type == BIGCHAR || Type == TEXT) return Ansi.GetString(data);
            return data;
        }

        static object SqlVariant(TypeInfo inner, byte[] props, byte[] data)
        {
            var ms = new MemoryStream();
            var w = new BinaryWriter(ms);
            switch (inner.Type)
            {
                case DECIMALN: case NUMERICN: inner.Prec = props[0]; inner.Scale = props[1]; inner.Len = data.Length; w.Write((byte)data.Length); break;
                case NVARCHAR: case NCHAR: case BIGVARCHR: case BIGCHAR: case BIGVARBIN: case BIGBINARY: w.Write((ushort)data.Length); break;
                case TIMEN: case DATETIME2N: case DATETIMEOFFSETN: inner.Scale = props[0]; w.Write((byte)data.Length); break;
                case DATEN: w.Write((byte)data.Length); break;
                case GUID: case INTN: case BITN: case FLTN: case MONEYN: case DATETIMN: w.Write((byte)data.Length); break;
            }
            w.Write(data);
            ms.Position = 0;
            return inner.ReadValue(new BinaryReader(ms));
        }

        static byte[] ReadPlp(BinaryReader r)
        {
            ulong total = r.ReadUInt64();
            if (total == ulong.MaxValue) return null;
            var ms = new MemoryStream();
            while (true)
            {
                uint chunk = r.ReadUInt32();
                if (chunk == 0) break;
                var b = r.ReadBytes((int)chunk);
                ms.Write(b, 0, b.Length);
            }
            return ms.ToArray();
        }

        static decimal ReadMoney8(BinaryReader r)
        {
            int hi = r.ReadInt32();
            uint lo = r.ReadUInt32();
            return (((long)hi << 32) | lo) / 10000m;
        }

        static readonly DateTime Base1900 = new DateTime(1900, 1, 1);

        static DateTime ReadDateTime(BinaryReader r)
        {
            int days = r.ReadInt32();
            uint ticks = r.ReadUInt32();
            return Base1900.AddDays(days).AddMilliseconds(Math.Round(ticks * 10 / 3.0));
        }

        static DateTime ReadSmallDateTime(BinaryReader r)
        {
            int days = r.ReadUInt16();
            int mins = r.ReadUInt16();
            return Base1900.AddDays(days).AddMinutes(mins);
        }

        static DateTime ReadDate(BinaryReader r)
        {
            var b = r.ReadBytes(3);
            int days = b[0] | (b[1] << 8) | (b[2] << 16);
            return DateTime.MinValue.AddDays(days);
        }

        static int TimeLen(int scale) { return scale <= 2 ? 3 : scale <= 4 ? 4 : 5; }

        // ---- the type for a T-SQL type ----

        public static TypeInfo For(SqlType t)
        {
            switch (t.Name)
            {
                case "bigint": return new TypeInfo { Type = INTN, Len = 8 };
                case "int": return new TypeInfo { Type = INTN, Len = 4 };
                case "smallint": return new TypeInfo { Type = INTN, Len = 2 };
                case "tinyint": return new TypeInfo { Type = INTN, Len = 1 };
                case "bit": return new TypeInfo { Type = BITN, Len = 1 };
                case "float": return new TypeInfo { Type = FLTN, Len = 8 };
                case "real": return new TypeInfo { Type = FLTN, Len = 4 };
                case "money": return new TypeInfo { Type = MONEYN, Len = 8 };
                case "smallmoney": return new TypeInfo { Type = MONEYN, Len = 4 };
                case "decimal":
                case "numeric":
                    {
                        int p = Math.Max(1, Math.Min(38, t.Precision));
                        return new TypeInfo { Type = t.Name == "decimal" ? DECIMALN : NUMERICN, Prec = (byte)p, Scale = (byte)Math.Min(p, t.Scale), Len = DecLen(p) };
                    }
                case "datetime": case "smalldatetime": case "datetime2": case "date": case "datetimeoffset":
                    return new TypeInfo { Type = DATETIMN, Len = 8 };
                case "uniqueidentifier": return new TypeInfo { Type = GUID, Len = 16 };
                case "xml": return new TypeInfo { Type = XML, Len = -1 };
                case "varbinary": case "binary": case "image": case "timestamp":
                    return new TypeInfo { Type = BIGVARBIN, Len = t.Size <= 0 || t.Size > 8000 ? -1 : t.Size };
                default:
                    return new TypeInfo { Type = NVARCHAR, Len = t.Size <= 0 || t.Size > 4000 ? -1 : t.Size * 2, Collation = DefaultCollation };
            }
        }

        static int DecLen(int p) { return p <= 9 ? 5 : p <= 19 ? 9 : p <= 28 ? 13 : 17; }

        /// <summary>The T-SQL type of a parameter sent with this TYPE_INFO.</summary>
        public SqlType ToSqlType()
        {
            switch (Type)
            {
                case INT1: return SqlType.Of("tinyint");
                case INT2: return SqlType.Of("smallint");
                case INT4: return SqlType.Of("int");
                case INT8: return SqlType.Of("bigint");
                case INTN: return SqlType.Of(Len == 1 ? "tinyint" : Len == 2 ? "smallint" : Len == 4 ? "int" : "bigint");
                case BIT: case BITN: return SqlType.Of("bit");
                case FLT4: return SqlType.Of("real");
                case FLT8: return SqlType.Of("float");
                case FLTN: return SqlType.Of(Len == 4 ? "real" : "float");
                case MONEY: case MONEY4: case MONEYN: return SqlType.Of("money");
                case DECIMALN: case DECIMAL: return SqlType.Of("decimal", 0, Prec, Scale);
                case NUMERICN: case NUMERIC: return SqlType.Of("numeric", 0, Prec, Scale);
                case DATETIME: case DATETIM4: case DATETIMN: case DATEN: case DATETIME2N: case DATETIMEOFFSETN: return SqlType.Of("datetime");
                case GUID: return SqlType.Of("uniqueidentifier");
                case BIGVARBIN: case BIGBINARY: case IMAGE: return SqlType.Of("varbinary", Len);
                case BIGVARCHR: case BIGCHAR: case TEXT: return SqlType.Of("varchar", Len);
                case XML: return SqlType.Of("xml", -1);
                default: return SqlType.Of("nvarchar", Len > 0 ? Len / 2 : -1);
            }
        }

        // ---- writing ----

        public void Write(TdsBuffer w)
        {
            w.Byte(Type);
            switch (Type)
            {
                case GUID: case INTN: case BITN: case FLTN: case MONEYN: case DATETIMN: w.Byte(Len); break;
                case DECIMALN: case NUMERICN: case DECIMAL: case NUMERIC: w.Byte(Len); w.Byte(Prec); w.Byte(Scale); break;
                case DATEN: break;
                case TIMEN: case DATETIME2N: case DATETIMEOFFSETN: w.Byte(Scale); break;
                case BIGVARBIN: case BIGBINARY: w.UShort(Len < 0 ? 0xFFFF : Len); break;
                case BIGVARCHR: case BIGCHAR: case NVARCHAR: case NCHAR:
                    w.UShort(Len < 0 ? 0xFFFF : Len); w.Bytes(Collation ?? DefaultCollation); break;
                case TEXT: case NTEXT: w.Int(Len); w.Bytes(Collation ?? DefaultCollation); break;
                case IMAGE: case SSVARIANT: w.Int(Len); break;
                case XML: w.Byte(0); break;
            }
        }

        /// <summary>Writes a value (any .NET or stored form) coded for this type; null writes the type's NULL.</summary>
        public void WriteValue(TdsBuffer w, object v)
        {
            if (v is DBNull) v = null;
            switch (Type)
            {
                case INT1: w.Byte(Convert.ToByte(Num(v))); return;
                case BIT: w.Byte(Bool(v) ? 1 : 0); return;
                case INT2: w.UShort(Convert.ToInt16(Num(v))); return;
                case INT4: w.Int(Convert.ToInt32(Num(v))); return;
                case INT8: w.Long(Convert.ToInt64(Num(v))); return;
                case FLT4: w.Bytes(BitConverter.GetBytes(Convert.ToSingle(Num(v)))); return;
                case FLT8: w.Bytes(BitConverter.GetBytes(Convert.ToDouble(Num(v)))); return;
            }
            if (Type == INTN || Type == BITN || Type == FLTN || Type == MONEYN || Type == DATETIMN || Type == GUID)
            {
                if (v == null) { w.Byte(0); return; }
                w.Byte(Len);
                switch (Type)
                {
                    case INTN:
                        long l = Convert.ToInt64(Math.Round(Convert.ToDecimal(Num(v))));
                        if (Len == 1) w.Byte((byte)l); else if (Len == 2) w.UShort((int)l); else if (Len == 4) w.Int(unchecked((int)l)); else w.Long(l);
                        return;
                    case BITN: w.Byte(Bool(v) ? 1 : 0); return;
                    case FLTN:
                        if (Len == 4) w.Bytes(BitConverter.GetBytes(Convert.ToSingle(Num(v)))); else w.Bytes(BitConverter.GetBytes(Convert.ToDouble(Num(v))));
                        return;
                    case MONEYN:
                        long m = (long)Math.Round(Convert.ToDecimal(Num(v)) * 10000m);
                        if (Len == 4) w.Int((int)m); else { w.Int((int)(m >> 32)); w.UInt((uint)(m & 0xFFFFFFFF)); }
                        return;
                    case DATETIMN:
                        {
                            var d = SqliteFunctions.ToDate(v, null).Value;
                            if (d < Base1900.AddYears(-147)) d = Base1900.AddYears(-147);
                            int days = (int)(d.Date - Base1900).TotalDays;
                            long ticks = (long)Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3);
                            if (ticks >= 25920000) { days++; ticks = 0; }
                            if (Len == 4) { w.UShort(days); w.UShort((int)d.TimeOfDay.TotalMinutes); }
                            else { w.Int(days); w.UInt((uint)ticks); }
                            return;
                        }
                    default:
                        w.Bytes(ToGuid(v).ToByteArray());
                        return;
                }
            }
            if (Type == DECIMALN || Type == NUMERICN || Type == DECIMAL || Type == NUMERIC)
            {
                if (v == null) { w.Byte(0); return; }
                decimal d = Convert.ToDecimal(Num(v), CultureInfo.InvariantCulture);
                d = Math.Round(d, Scale, MidpointRounding.AwayFromZero);
                decimal scaled = decimal.Truncate(d * Pow10(Scale));
                bool pos = scaled >= 0;
                var bits = decimal.GetBits(Math.Abs(scaled));
                w.Byte(Len);
                w.Byte(pos ? 1 : 0);
                var b = new byte[Len - 1];
                for (int i = 0; i < b.Length && i < 12; i++) b[i] = (byte)(bits[i / 4] >> (8 * (i % 4)));
                w.Bytes(b);
                return;
            }
            if (Type == DATEN || Type == TIMEN || Type == DATETIME2N || Type == DATETIMEOFFSETN)
            {
                if (v == null) { w.Byte(0); return; }
                TimeSpan ts;
                DateTime d = DateTime.MinValue;
                if (Type == TIMEN) ts = v is TimeSpan ? (TimeSpan)v : TimeSpan.Parse(Convert.ToString(v, CultureInfo.InvariantCulture), CultureInfo.InvariantCulture);
                else { d = SqliteFunctions.ToDate(v, null).Value; ts = d.TimeOfDay; }
                int tl = Type == DATEN ? 0 : TimeLen(Scale);
                w.Byte(tl + (Type == TIMEN ? 0 : 3) + (Type == DATETIMEOFFSETN ? 2 : 0));
                if (tl > 0)
                {
                    long units = ts.Ticks / (long)Math.Pow(10, 7 - Scale);
                    for (int i = 0; i < tl; i++) w.Byte((int)((units >> (8 * i)) & 0xFF));
                }
                if (Type != TIMEN)
                {
                    int days = (int)(d.Date - DateTime.MinValue).TotalDays;
                    w.Byte(days & 0xFF); w.Byte((days >> 8) & 0xFF); w.Byte((days >> 16) & 0xFF);
                }
                if (Type == DATETIMEOFFSETN) w.UShort(0);
                return;
            }
            byte[] data = null;
            if (v != null)
            {
                if (Type == BIGVARBIN || Type == BIGBINARY || Type == IMAGE)
                    data = v as byte[] ?? Encoding.Unicode.GetBytes(SqliteFunctions.Str(SqliteFunctions.ToStorage(v)));
                else
                {
                    string s = v is byte[] ? BitConverter.ToString((byte[])v).Replace("-", "") : TextOf(v);
                    if (Type == XML) s = s.TrimStart('\uFEFF');
                    data = (Type == BIGVARCHR || Type == BIGCHAR || Type == TEXT) ? Ansi.GetBytes(s) : Encoding.Unicode.GetBytes(s);
                }
            }
            if (IsPlp)
            {
                if (data == null) { w.Long(-1); return; }
                w.Long(data.LongLength);
                if (data.Length > 0) { w.Int(data.Length); w.Bytes(data); }
                w.Int(0);
                return;
            }
            if (Type == TEXT || Type == NTEXT || Type == IMAGE)
            {
                if (data == null) { w.Int(-1); return; }
                w.Int(data.Length); w.Bytes(data);
                return;
            }
            if (data == null) { w.UShort(0xFFFF); return; }
            if (Len > 0 && data.Length > Len) Array.Resize(ref data, Len);
            w.UShort(data.Length);
            w.Bytes(data);
        }

        static decimal Pow10(int n) { decimal r = 1; for (int i = 0; i < n; i++) r *= 10; return r; }

        static string TextOf(object v)
        {
            if (v is DateTime) return ((DateTime)v).ToString(SqliteFunctions.DateFormat, CultureInfo.InvariantCulture);
            if (v is bool) return (bool)v ? "1" : "0";
            if (v is double) return ((double)v).ToString("R", CultureInfo.InvariantCulture);
            if (v is Guid) return ((Guid)v).ToString("D").ToUpperInvariant();
            return Convert.ToString(v, CultureInfo.InvariantCulture);
        }

        static object Num(object v)
        {
            if (v == null) return 0L;
            if (v is bool) return (bool)v ? 1L : 0L;
            if (v is string)
            {
                var s = ((string)v).Trim();
                decimal d;
                if (decimal.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out d)) return d;
                double f;
                if (double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out f)) return f;
                throw new FormatException("Conversion failed when converting the varchar value '" + s + "' to a number.");
            }
            if (v is double)
            {
                double f = (double)v;
                if (Math.Abs(f) < 7.9e27) return (decimal)f;
            }
            return v;
        }

        static bool Bool(object v)
        {
            if (v is bool) return (bool)v;
            if (v is string)
            {
                var s = ((string)v).Trim();
                if (s.Equals("true", StringComparison.OrdinalIgnoreCase)) return true;
                if (s.Equals("false", StringComparison.OrdinalIgnoreCase)) return false;
            }
            return Convert.ToDecimal(Num(v)) != 0;
        }

        static Guid ToGuid(object v)
        {
            if (v is Guid) return (Guid)v;
            if (v is byte[] && ((byte[])v).Length == 16) return new Guid((byte[])v);
            return new Guid(Convert.ToString(v, CultureInfo.InvariantCulture).Trim());
        }
    }
}
