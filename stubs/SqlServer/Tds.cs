// Stand-in for SQL Server: the TDS 7.4 side (packets, PRELOGIN, LOGIN7, SQL batch, RPC, transaction
// manager requests) and the typed result columns SqlClient expects. No encryption.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using System.Numerics;
using System.Text;

namespace SqlServerStandIn
{
    /// <summary>
    /// Reads TDS requests and writes result tokens with fewer wire types than SQL Server: every
    /// result column goes out as int, bigint, bit, float, decimal, datetime or nvarchar, picked
    /// from the declared type and the actual values, where SQL Server sends each column's declared
    /// type.
    /// </summary>
    enum Ty { I4, I8, Bit, F8, Dec, DT, NV, NVMax }

    class Col
    {
        public string Name; public Ty T; public byte P = 18, S;

        // From the declared column when the result column is a table column and its values fit it,
        // otherwise from the values themselves.
        public static Col For(string name, string decl, List<object[]> rows, int i)
        {
            var c = new Col { Name = name.Length > 128 ? name.Substring(0, 128) : name };
            var vals = rows.Select(r => r[i]).Where(v => v != null && !(v is DBNull)).ToList();
            bool num = vals.All(v => v is long || v is double), ints = vals.All(v => v is long);
            bool small = ints && vals.All(v => (long)v >= int.MinValue && (long)v <= int.MaxValue);
            int longest = vals.OfType<string>().Select(s => s.Length).DefaultIfEmpty(0).Max();
            if (decl != null)
            {
                string d = decl.ToLowerInvariant(), b = d.Split('(')[0].Trim();
                string[] a = d.Contains('(') ? d.Substring(d.IndexOf('(') + 1).TrimEnd(')').Split(',') : new string[0];
                if (b == "bigint" && ints) { c.T = Ty.I8; return c; }
                // smallint and tinyint columns go out as 4-byte int, whereas SQL Server sends 2-
                // and 1-byte integers, so readers get int here rather than short or byte.
                if ((b == "int" || b == "integer" || b == "smallint" || b == "tinyint") && ints) { c.T = small ? Ty.I4 : Ty.I8; return c; }
                if (b == "bit" && ints) { c.T = Ty.Bit; return c; }
                // real columns go out as 8-byte float, where SQL Server sends a 4-byte real, so
                // readers get double rather than float.
                if ((b == "float" || b == "real" || b == "double") && num) { c.T = Ty.F8; return c; }
                if ((b == "decimal" || b == "numeric" || b == "money" || b == "smallmoney") && num)
                {
                    c.T = Ty.Dec;
                    // money and smallmoney go out as decimal(19,4), not as SQL Server's money
                    // types.
                    if (b.EndsWith("money")) { c.P = 19; c.S = 4; }
                    else { if (a.Length > 0) c.P = byte.Parse(a[0]); c.S = a.Length > 1 ? byte.Parse(a[1]) : (byte)0; }
                    return c;
                }
                // date, datetime2 and datetimeoffset columns all go out as datetime, whereas SQL
                // Server keeps each type; here a date gains a midnight time and finer times round
                // to 1/300 second.
                if (b.StartsWith("date") || b == "smalldatetime")
                    if (vals.All(v => v is string s && DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, out _))) { c.T = Ty.DT; return c; }
                // uniqueidentifier and varchar columns go out as nvarchar, so a uniqueidentifier
                // reads as a string here instead of the Guid SQL Server gives.
                if (b.Contains("char") || b.Contains("text") || b == "sysname" || b == "uniqueidentifier") { c.T = a.Contains("-1") || b.Contains("text") || longest > 4000 ? Ty.NVMax : Ty.NV; return c; }
            }
            // the stand-in's own datetime text (CURRENT_TIMESTAMP, MAX(date column), ...) stays a datetime
            if (vals.Count > 0 && vals.All(v => v is string s && s.Length == 23 && DateTime.TryParseExact(s, "yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture, DateTimeStyles.None, out _))) c.T = Ty.DT;
            else if (vals.Any(v => v is string || v is byte[])) c.T = longest > 4000 ? Ty.NVMax : Ty.NV;   // the schema has no binary columns
            else if (vals.Any(v => v is double)) c.T = Ty.F8;
            else c.T = small ? Ty.I4 : Ty.I8;
            return c;
        }
    }

    // Token stream writer (little-endian, UCS-2 strings).
    class Tw
    {
        public readonly MemoryStream M = new MemoryStream();
        static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };   // SQL_Latin1_General_CP1_CI_AS

        public void B(int v) => M.WriteByte((byte)v);
        public void U16(int v) { B(v); B(v >> 8); }
        public void I32(int v) => Bytes(BitConverter.GetBytes(v));
        public void I64(long v) => Bytes(BitConverter.GetBytes(v));
        public void Bytes(byte[] b) => M.Write(b, 0, b.Length);
        void BVar(string s) { B(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }

        public void Env(byte type, byte[] nv, byte[] ov) { B(0xE3); U16(3 + nv.Length + ov.Length); B(type); B(nv.Length); Bytes(nv); B(ov.Length); Bytes(ov); }
        public void EnvStr(byte type, string nv, string ov) { B(0xE3); U16(3 + 2 * (nv.Length + ov.Length)); B(type); BVar(nv); BVar(ov); }
        public void EnvCollation() => Env(7, Collation, new byte[0]);
        public void Done(byte tok, ushort status, ushort cmd, long count) { B(tok); U16(status); U16(cmd); I64(count); }
        public void ReturnStatus(int v) { B(0x79); I32(v); }

        public void Error(int number, byte cls, string msg)
        {
            const string server = "STANDIN";
            B(0xAA); U16(4 + 1 + 1 + 2 + 2 * msg.Length + 1 + 2 * server.Length + 1 + 4);
            // State and line number are both fixed at 1, where SQL Server reports the failing line
            // within the batch.
            I32(number); B(1); B(cls); U16(msg.Length); Bytes(Encoding.Unicode.GetBytes(msg)); BVar(server); BVar(""); I32(1);
        }

        public void LoginAck()
        {
            const string prog = "Microsoft SQL Server";
            B(0xAD); U16(1 + 4 + 1 + 2 * prog.Length + 4);
            B(1); Bytes(new byte[] { 0x74, 0x00, 0x00, 0x04 }); BVar(prog); Bytes(new byte[] { 16, 0, 0x03, 0xE8 });
        }

        public void Result(List<Col> cols, List<object[]> rows)
        {
            B(0x81); U16(cols.Count);
            foreach (var c in cols)
            {
                // Every column is marked nullable, whereas SQL Server takes this flag from the
                // column's definition.
                I32(0); U16(0x0001);   // user type, flags: nullable
                switch (c.T)
                {
                    case Ty.I4: B(0x26); B(4); break;
                    case Ty.I8: B(0x26); B(8); break;
                    case Ty.Bit: B(0x68); B(1); break;
                    case Ty.F8: B(0x6D); B(8); break;
                    case Ty.Dec: B(0x6A); B(DecLen(c.P)); B(c.P); B(c.S); break;
                    case Ty.DT: B(0x6F); B(8); break;
                    case Ty.NV: B(0xE7); U16(8000); Bytes(Collation); break;
                    case Ty.NVMax: B(0xE7); U16(0xFFFF); Bytes(Collation); break;
                }
                BVar(c.Name);
            }
            foreach (var r in rows)
            {
                B(0xD1);
                for (int i = 0; i < cols.Count; i++) Value(cols[i], r[i]);
            }
        }

        static int DecLen(byte p) => p <= 9 ? 5 : p <= 19 ? 9 : p <= 28 ? 13 : 17;

        void Value(Col c, object v)
        {
            bool nul = v == null || v is DBNull;
            var inv = CultureInfo.InvariantCulture;
            switch (c.T)
            {
                case Ty.I4: if (nul) B(0); else { B(4); I32((int)Convert.ToInt64(v)); } break;
                case Ty.I8: if (nul) B(0); else { B(8); I64(Convert.ToInt64(v)); } break;
                case Ty.Bit: if (nul) B(0); else { B(1); B(Convert.ToInt64(v) != 0 ? 1 : 0); } break;
                case Ty.F8: if (nul) B(0); else { B(8); Bytes(BitConverter.GetBytes(Convert.ToDouble(v, inv))); } break;
                case Ty.Dec:
                    if (nul) { B(0); break; }
                    {
                        decimal d = Math.Round(Convert.ToDecimal(v, inv), c.S, MidpointRounding.AwayFromZero);
                        var mag = BigInteger.Abs(new BigInteger(d * (decimal)Math.Pow(10, c.S)));
                        int len = DecLen(c.P); var bytes = new byte[len - 1]; var raw = mag.ToByteArray();
                        Array.Copy(raw, bytes, Math.Min(raw.Length, bytes.Length));
                        B(len); B(d < 0 ? 0 : 1); Bytes(bytes);
                    }
                    break;
                case Ty.DT:
                    if (nul) { B(0); break; }
                    {
                        DateTime d = Session.Date(v);
                        int days = (d.Date - new DateTime(1900, 1, 1)).Days;
                        long ticks = (long)Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3);
                        if (ticks >= 25920000) { days++; ticks = 0; }
                        B(8); I32(days); I32((int)ticks);
                    }
                    break;
                case Ty.NV:
                    if (nul) { U16(0xFFFF); break; }
                    { var b = Data(c, v); U16(b.Length); Bytes(b); }
                    break;
                default:
                    if (nul) { I64(-1); break; }
                    { var b = Data(c, v); I64(b.Length); if (b.Length > 0) { I32(b.Length); Bytes(b); } I32(0); }
                    break;
            }
        }

        static byte[] Data(Col c, object v) => Encoding.Unicode.GetBytes(v is byte[] b ? Convert.ToHexString(b) : Convert.ToString(v, CultureInfo.InvariantCulture));
    }

    // Reader over one request message.
    class Rd
    {
        readonly byte[] b; public int P;
        public Rd(byte[] data) { b = data; }
        public bool More => P < b.Length;
        public int Peek => b[P];
        public int B() => b[P++];
        public int U16() { int v = b[P] | b[P + 1] << 8; P += 2; return v; }
        public int I32() { int v = BitConverter.ToInt32(b, P); P += 4; return v; }
        public long I64() { long v = BitConverter.ToInt64(b, P); P += 8; return v; }
        public byte[] Bytes(int n) { var r = new byte[n]; Array.Copy(b, P, r, 0, n); P += n; return r; }
        public string Str(int chars) => Encoding.Unicode.GetString(Bytes(chars * 2));
        public string BStr() => Str(B());
        public void SkipHeaders() { int n = BitConverter.ToInt32(b, P); P += n; }   // ALL_HEADERS
        public string Rest() => Encoding.Unicode.GetString(b, P, b.Length - P);

        // RPC parameter: name, status, TYPE_INFO, value -> long, double, string, byte[] or null.
        public KeyValuePair<string, object> Param()
        {
            string name = BStr(); B();
            return new KeyValuePair<string, object>(name, Value());
        }

        object Value()
        {
            int t = B(), len;
            switch (t)
            {
                case 0x1F: return null;
                case 0x26: case 0x68: case 0x6D: case 0x6F: case 0x24:   // the nullable types SqlClient sends
                    B(); len = B();
                    return len == 0 ? null : Fixed(t, Bytes(len));
                // Decimal and numeric parameters become double, so digits beyond double's
                // precision are lost, unlike SQL Server, which keeps the exact value.
                case 0x6A: case 0x6C:
                    {
                        B(); B(); int scale = B(); len = B();
                        if (len == 0) return null;
                        int sign = B(); var mag = new BigInteger(Bytes(len - 1).Concat(new byte[] { 0 }).ToArray());
                        double d = (double)mag / Math.Pow(10, scale);
                        return sign == 0 ? -d : d;
                    }
                case 0x28: len = B(); return len == 0 ? null : Session.Fmt(new DateTime(1, 1, 1).AddDays(Int(Bytes(3)))).Substring(0, 10);
                case 0x2A:
                    {
                        int scale = B(); len = B();
                        if (len == 0) return null;
                        var raw = Bytes(len);
                        long ticks = Int(raw.Take(len - 3).ToArray()) * (long)Math.Pow(10, 7 - scale);
                        return Session.Fmt(new DateTime(1, 1, 1).AddDays(Int(raw.Skip(len - 3).ToArray())).AddTicks(ticks));
                    }
                case 0xE7: case 0xA7: case 0xEF: case 0xAF: case 0xA5: case 0xAD:
                    {
                        int max = U16(); bool text = t != 0xA5 && t != 0xAD;
                        if (text) Bytes(5);
                        byte[] data;
                        if (max == 0xFFFF)
                        {
                            long total = I64();
                            if (total == -1) return null;
                            var ms = new MemoryStream();
                            for (int n; (n = I32()) != 0;) ms.Write(Bytes(n), 0, n);
                            data = ms.ToArray();
                        }
                        else { len = U16(); if (len == 0xFFFF) return null; data = Bytes(len); }
                        if (!text) return data;
                        return t == 0xE7 || t == 0xEF ? Encoding.Unicode.GetString(data) : Encoding.Latin1.GetString(data);
                    }
            }
            // Parameters of any other type, such as xml or table-valued ones, are refused, where
            // SQL Server accepts them.
            throw new SqlError(8016, "The stand-in does not read parameters of TDS type 0x" + t.ToString("X2") + ".");
        }

        static long Int(byte[] le) { long v = 0; for (int i = le.Length - 1; i >= 0; i--) v = v << 8 | le[i]; return v; }

        static object Fixed(int t, byte[] d)
        {
            int n = d.Length;
            switch (t)
            {
                case 0x68: return (long)(d[0] != 0 ? 1 : 0);
                case 0x6D: return n == 4 ? BitConverter.ToSingle(d, 0) : BitConverter.ToDouble(d, 0);
                case 0x24: return new Guid(d).ToString();
                case 0x6F:
                    var day0 = new DateTime(1900, 1, 1);
                    if (n == 4) return Session.Fmt(day0.AddDays(BitConverter.ToUInt16(d, 0)).AddMinutes(BitConverter.ToUInt16(d, 2)));
                    return Session.Fmt(day0.AddDays(BitConverter.ToInt32(d, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(d, 4) * 10 / 3.0)));
                default: return Int(d) - (n < 8 && (d[n - 1] & 0x80) != 0 && n > 1 ? 1L << (8 * n) : 0);
            }
        }
    }

    // One client connection.
    class Conn
    {
        public static string User, Password;
        readonly TcpClient client; readonly NetworkStream ns;
        int size = 4096; byte packetId; Session db;

        public Conn(TcpClient c) { client = c; ns = c.GetStream(); }

        public void Run()
        {
            try
            {
                while (true)
                {
                    int type = ReadMessage(out bool reset, out byte[] data);
                    if (type < 0) return;
                    if (type == 0x12) Prelogin();
                    else if (type == 0x10) { if (!Login(data)) return; }
                    else if (db == null) return;
                    else if (type == 0x01) Answer(reset, false, w => { var r = new Rd(data); r.SkipHeaders(); db.Run(r.Rest(), new Dictionary<string, object>(), w, false); });
                    else if (type == 0x03) Answer(reset, true, w => Rpc(new Rd(data), w));
                    else if (type == 0x0E) Answer(reset, false, w => Tm(new Rd(data), w));
                    else if (type == 0x06) { var w = new Tw(); w.Done(0xFD, 0x20, 0, 0); Send(w); }
                    else return;
                }
            }
            catch (IOException) { }
            catch (Exception e) { Console.Error.WriteLine("connection: " + e.Message); }
            finally { db?.Dispose(); client.Close(); }
        }

        int ReadMessage(out bool reset, out byte[] data)
        {
            var ms = new MemoryStream(); int type = -1; reset = false; data = null;
            var h = new byte[8];
            while (true)
            {
                if (!Fill(h)) return -1;
                if (type < 0) { type = h[0]; reset = (h[1] & 0x08) != 0; }
                var body = new byte[(h[2] << 8 | h[3]) - 8];
                if (!Fill(body)) return -1;
                ms.Write(body, 0, body.Length);
                if ((h[1] & 0x01) != 0) break;
            }
            data = ms.ToArray();
            return type;
        }

        bool Fill(byte[] b)
        {
            for (int n = 0, k; n < b.Length; n += k) if ((k = ns.Read(b, n, b.Length - n)) <= 0) return false;
            return true;
        }

        void Send(Tw w)
        {
            var all = w.M.ToArray(); int off = 0;
            do
            {
                int n = Math.Min(size - 8, all.Length - off);
                var p = new byte[n + 8];
                p[0] = 0x04; p[1] = (byte)(off + n >= all.Length ? 1 : 0); p[2] = (byte)((n + 8) >> 8); p[3] = (byte)(n + 8);
                p[4] = 0; p[5] = 51; p[6] = ++packetId; p[7] = 0;
                Array.Copy(all, off, p, 8, n); ns.Write(p, 0, p.Length); off += n;
            } while (off < all.Length);
        }

        void Prelogin()
        {
            // VERSION, ENCRYPTION = NOT_SUP, INSTOPT, THREADID, MARS = off
            var opts = new (byte, byte[])[] { (0, new byte[] { 16, 0, 0x03, 0xE8, 0, 0 }), (1, new byte[] { 2 }), (2, new byte[] { 0 }), (3, new byte[0]), (4, new byte[] { 0 }) };
            // Encryption is always answered as not supported, so a client that requires it cannot
            // connect, while SQL Server can negotiate TLS.
            var w = new Tw(); int off = opts.Length * 5 + 1;
            foreach (var (tok, val) in opts) { w.B(tok); w.B(off >> 8); w.B(off); w.B(val.Length >> 8); w.B(val.Length); off += val.Length; }
            w.B(0xFF);
            foreach (var (_, val) in opts) w.Bytes(val);
            Send(w);
        }

        bool Login(byte[] d)
        {
            string Field(int at) => Encoding.Unicode.GetString(d, BitConverter.ToUInt16(d, at), BitConverter.ToUInt16(d, at + 2) * 2);
            string user = Field(40), database = Field(68);
            var pw = new byte[BitConverter.ToUInt16(d, 46) * 2];
            Array.Copy(d, BitConverter.ToUInt16(d, 44), pw, 0, pw.Length);
            for (int i = 0; i < pw.Length; i++) { int b = pw[i] ^ 0xA5; pw[i] = (byte)((b & 0x0F) << 4 | b >> 4); }
            var w = new Tw();
            if (user != User || Encoding.Unicode.GetString(pw) != Password)
            {
                w.Error(18456, 14, "Login failed for user '" + user + "'.");
                w.Done(0xFD, 0x02, 0, 0); Send(w);
                return false;
            }
            int asked = BitConverter.ToInt32(d, 8);
            db = new Session();
            if (database.Length > 0) db.DbName = database;
            w.EnvStr(1, db.DbName, "master");
            w.EnvCollation();
            w.EnvStr(2, "us_english", "");
            w.LoginAck();
            int newSize = asked >= 512 && asked <= 32767 ? asked : 4096;
            w.EnvStr(4, newSize.ToString(CultureInfo.InvariantCulture), "4096");
            w.Done(0xFD, 0, 0, 0);
            Send(w); size = newSize;
            return true;
        }

        void Answer(bool reset, bool rpc, Action<Tw> run)
        {
            var w = new Tw();
            if (reset) { db.Reset(); w.Env(18, new byte[0], new byte[0]); }
            ushort status = 0;
            try { run(w); }
            catch (SqlError e) { w.Error(e.Number, e.Class, e.Message); status = 0x02; }
            catch (Exception e) { w.Error(50000, 16, e.Message); status = 0x02; }
            if (rpc) { w.ReturnStatus(0); w.Done(0xFE, status, 0, 0); } else w.Done(0xFD, status, 0, 0);
            Send(w);
        }

        void Rpc(Rd r, Tw w)
        {
            r.SkipHeaders();
            int n = r.U16();
            string proc = n == 0xFFFF ? (r.U16() == 10 ? "sp_executesql" : "?") : r.Str(n);
            r.U16();
            var ps = new List<KeyValuePair<string, object>>();
            while (r.More && r.Peek != 0x80 && r.Peek != 0xFF) ps.Add(r.Param());
            switch (proc.ToLowerInvariant())
            {
                case "sp_executesql":
                    var vars = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
                    foreach (var p in ps.Skip(2)) vars[p.Key.StartsWith("@") ? p.Key : "@" + p.Key] = p.Value;
                    db.Run((string)ps[0].Value, vars, w, true);
                    break;
                // Unlike SQL Server, no named lock is taken or released and the return status is
                // always 0, so these calls never wait.
                case "sp_getapplock": case "sp_releaseapplock": break;   // SQLite's write lock serialises writers anyway
                default: throw new SqlError(2812, "Could not find stored procedure '" + proc + "'.");
            }
        }

        void Tm(Rd r, Tw w)
        {
            r.SkipHeaders();
            int type = r.U16();
            if (type == 5) { db.Begin(w); return; }
            if (type == 7 || type == 8)
            {
                r.BStr(); int flags = r.More ? r.B() : 0;
                db.End(w, type == 7);
                if ((flags & 1) != 0) db.Begin(w);
                return;
            }
            // No savepoint is recorded, unlike SQL Server, and a rollback that names one is
            // handled like a plain rollback.
            if (type == 9) return;   // save point: not needed by the program
            throw new SqlError(50000, "Unsupported transaction manager request " + type + ".");
        }
    }
}
