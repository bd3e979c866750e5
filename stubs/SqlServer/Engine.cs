// Stand-in for SQL Server: runs translated T-SQL on a SQLite file through Microsoft.Data.Sqlite.
// One Session per client connection: its own SQLite connection, transaction state and variables.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using Microsoft.Data.Sqlite;

namespace SqlServerStandIn
{
    class SqlError : Exception
    {
        public int Number; public byte Class;
        public SqlError(int number, string message, byte cls = 16) : base(message) { Number = number; Class = cls; }
    }

    class Result { public List<Col> Cols; public List<object[]> Rows = new List<object[]>(); public int Affected = -1; }

    class Session : IDisposable
    {
        public static string DbPath, DataDir, BackupDir;
        public string DbName = "master";
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        readonly SqliteConnection c;
        readonly Dictionary<string, Dictionary<string, string>> declCache = new Dictionary<string, Dictionary<string, string>>(StringComparer.OrdinalIgnoreCase);
        Dictionary<string, object> vars;
        public bool InTx; public long TxId; long txSeq;
        bool nocount; long rowcount;
        Tw w; byte done;

        public Session()
        {
            c = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = DbPath, Pooling = false, DefaultTimeout = 30 }.ToString());
            c.Open();
            c.CreateCollation("tsql", (a, b) => string.Compare(a.TrimEnd(' '), b.TrimEnd(' '), StringComparison.OrdinalIgnoreCase));
            c.CreateFunction("datediff", (string u, object a, object b) => a is DBNull || b is DBNull ? null : (object)DateDiff(u, Date(a), Date(b)));
            c.CreateFunction("tsql_right", (string s, long n) => s == null ? null : s.Substring(Math.Max(0, s.Length - (int)n)));
            c.CreateFunction("tsql_left", (string s, long n) => s == null ? null : s.Substring(0, Math.Min(s.Length, (int)n)));
            // a CHECK of every integer column: SQLite's affinity has already made a number of what converts
            c.CreateFunction("tsql_int", (object v, string type) => v is string || (v is double d && d != Math.Floor(d))
                ? throw new SqlError(245, "Conversion failed when converting the nvarchar value '" + Convert.ToString(v, Inv) + "' to data type " + type + ".")
                : true, isDeterministic: true);
            c.CreateFunction("serverproperty", (string p) => p.ToLowerInvariant() switch
            {
                "instancedefaultbackuppath" => BackupDir,
                "instancedefaultdatapath" => DataDir,
                "productversion" => "16.0.1000.6",
                "servername" or "machinename" => Environment.MachineName,
                _ => null
            });
            Raw("PRAGMA foreign_keys=ON; PRAGMA journal_mode=WAL;");
        }

        public void Dispose() { try { if (InTx) Raw("ROLLBACK"); } catch (Exception) { } c.Dispose(); }

        void Raw(string sql) { using var k = c.CreateCommand(); k.CommandText = sql; k.ExecuteNonQuery(); }

        // Called when the client reuses a pooled connection (RESETCONNECTION).
        public void Reset() { if (InTx) { Raw("ROLLBACK"); InTx = false; } nocount = false; }

        // ---------- transactions (transaction-manager requests and T-SQL) ----------

        public void Begin(Tw o)
        {
            if (InTx) throw new SqlError(50000, "The stand-in does not support nested transactions.");
            Raw("BEGIN IMMEDIATE"); InTx = true; TxId = ++txSeq + ((long)Environment.ProcessId << 32);
            o.Env(8, BitConverter.GetBytes(TxId), new byte[0]);
        }

        public void End(Tw o, bool commit)
        {
            if (!InTx) throw new SqlError(commit ? 3902 : 3903, "The " + (commit ? "COMMIT" : "ROLLBACK") + " TRANSACTION request has no corresponding BEGIN TRANSACTION.");
            Raw(commit ? "COMMIT" : "ROLLBACK"); InTx = false;
            o.Env(commit ? (byte)9 : (byte)10, new byte[0], BitConverter.GetBytes(TxId));
        }

        // ---------- batches ----------

        public void Run(string sql, Dictionary<string, object> prms, Tw o, bool rpc)
        {
            vars = new Dictionary<string, object>(prms, StringComparer.OrdinalIgnoreCase);
            w = o; done = rpc ? (byte)0xFF : (byte)0xFD;
            try { foreach (var s in TSql.Split(TSql.Lex(sql))) Exec(s); }
            catch (ReturnSignal) { }
        }

        class ReturnSignal : Exception { }

        void Exec(Stmt s)
        {
            if (s is Block b) { foreach (var x in b.Body) Exec(x); return; }
            if (s is IfStmt f)
            {
                var q = TSql.Toks("SELECT", "CASE", "WHEN"); q.AddRange(f.Cond); q.AddRange(TSql.Toks("THEN", "1", "ELSE", "0", "END"));
                if (Convert.ToInt64(Eval(q)) == 1) Exec(f.Then); else if (f.Else != null) Exec(f.Else);
                return;
            }
            var t = ((Plain)s).T;
            string u = t[0].U, u1 = t.Count > 1 ? t[1].U : "";
            switch (u)
            {
                case "DECLARE": Declare(t); return;
                case "SET":
                    if (t.Count > 2 && t[1].Kind == K.Var && t[2].Is("=")) vars[t[1].S] = Eval(Prefix("SELECT", t.GetRange(3, t.Count - 3)));
                    else if (u1 == "NOCOUNT") nocount = t.Count > 2 && t[2].U == "ON";
                    return;   // other SET options have no meaning here
                case "BEGIN": Begin(w); return;
                case "COMMIT": End(w, true); return;
                case "ROLLBACK": End(w, false); return;
                case "BACKUP": Backup(t); return;
                case "PRINT": case "USE": return;
                case "RETURN": throw new ReturnSignal();
                case "EXEC": case "EXECUTE":
                    if (u1 == "SP_GETAPPLOCK" || u1 == "SP_RELEASEAPPLOCK") return;  // SQLite's write lock serialises anyway
                    throw new SqlError(2812, "Could not find stored procedure '" + (t.Count > 1 ? t[1].S : "") + "'.");
            }
            if (u == "CREATE" || u == "DROP" || u == "ALTER") { Query(t); declCache.Clear(); return; }
            if (u == "UPDATE") t = UpdateFrom(t);
            int oi = TSql.Top(t, x => x.U == "OUTPUT");
            if (oi > 0 && (u == "INSERT" || u == "UPDATE" || u == "DELETE")) { Output(t, oi, u); return; }
            var r = Query(t);
            if (r.Cols != null) { w.Result(r.Cols, r.Rows); rowcount = r.Rows.Count; }
            else if (r.Affected >= 0) rowcount = r.Affected;
            Done(u, r.Cols != null ? r.Rows.Count : r.Affected);
        }

        void Done(string verb, long count)
        {
            ushort cmd = verb switch { "SELECT" or "WITH" => 0xC1, "INSERT" => 0xC3, "DELETE" => 0xC4, "UPDATE" => 0xC5, _ => 0 };
            if (cmd == 0) return;
            w.Done(done, (ushort)(0x01 | (nocount ? 0 : 0x10)), cmd, count < 0 ? 0 : count);
        }

        static List<Tok> Prefix(string word, List<Tok> rest) { var q = TSql.Toks(word); q.AddRange(rest); return q; }

        void Declare(List<Tok> t)
        {
            int i = 1;
            while (i < t.Count)
            {
                string name = t[i].S; object v = null;
                int e = TSql.Top(t, x => x.Is(","), i); if (e < 0) e = t.Count;
                int eq = TSql.Top(t, x => x.Is("="), i, e);
                if (eq > 0) v = Eval(Prefix("SELECT", t.GetRange(eq + 1, e - eq - 1)));
                vars[name] = v; i = e + 1;
            }
        }

        // OUTPUT inserted.x / deleted.x: INSERT and DELETE use RETURNING; UPDATE with deleted.x reads the
        // rows before the update (inside the statement's own savepoint) so the old values come back.
        void Output(List<Tok> t, int oi, string verb)
        {
            var stop = new HashSet<string> { "FROM", "WHERE", "VALUES", "SELECT", "DEFAULT" };
            int e = TSql.Top(t, x => stop.Contains(x.U), oi + 1); if (e < 0) e = t.Count;
            var items = Strip(t.GetRange(oi + 1, e - oi - 1));
            bool old = t.GetRange(oi + 1, e - oi - 1).Any(x => x.U == "DELETED");
            var rest = t.Take(oi).Concat(t.Skip(e)).ToList();
            Result r;
            if (verb == "UPDATE" && old)
            {
                int set = TSql.Top(rest, x => x.U == "SET"), wh = TSql.Top(rest, x => x.U == "WHERE");
                var sel = Prefix("SELECT", items); sel.Add(new Tok(K.Word, "FROM")); sel.AddRange(rest.GetRange(1, set - 1));
                if (wh > 0) sel.AddRange(rest.Skip(wh));
                Raw("SAVEPOINT tsql_output");
                try { r = Query(sel); r.Affected = Query(rest).Affected; Raw("RELEASE tsql_output"); }
                catch (Exception) { Raw("ROLLBACK TO tsql_output"); Raw("RELEASE tsql_output"); throw; }
            }
            else { rest.Add(new Tok(K.Word, "RETURNING")); rest.AddRange(items); r = Query(rest); r.Affected = r.Rows.Count; }
            w.Result(r.Cols, r.Rows); rowcount = r.Affected;
            Done(verb, r.Affected);
        }

        // "UPDATE s SET ... FROM students s WHERE ..." (one table under an alias) -> "UPDATE students AS s SET ... WHERE ..."
        static List<Tok> UpdateFrom(List<Tok> t)
        {
            int from = TSql.Top(t, x => x.U == "FROM"), wh = TSql.Top(t, x => x.U == "WHERE");
            if (from < 0 || t.Count < 3 || (wh >= 0 && wh < from)) return t;
            var src = t.GetRange(from + 1, (wh < 0 ? t.Count : wh) - from - 1).Where(x => x.U != "AS").ToList();
            if (src.Count == 4 && src[0].S.Equals("dbo", StringComparison.OrdinalIgnoreCase) && src[1].Is(".")) src.RemoveRange(0, 2);
            if (src.Count != 2 || !src[1].S.Equals(t[1].S, StringComparison.OrdinalIgnoreCase)) return t;
            var r = new List<Tok> { t[0], src[0], new Tok(K.Word, "AS"), src[1] };
            r.AddRange(t.GetRange(2, from - 2));
            if (wh >= 0) r.AddRange(t.Skip(wh));
            return r;
        }

        static List<Tok> Strip(List<Tok> t)
        {
            var r = new List<Tok>();
            for (int i = 0; i < t.Count; i++)
            {
                if ((t[i].U == "INSERTED" || t[i].U == "DELETED") && i + 1 < t.Count && t[i + 1].Is(".")) { i++; continue; }
                r.Add(t[i]);
            }
            return r;
        }

        // BACKUP DATABASE x TO DISK = <expr> [WITH ...]: a consistent copy of the SQLite file (VACUUM INTO).
        void Backup(List<Tok> t)
        {
            if (InTx) throw new SqlError(3021, "Cannot perform a backup or restore operation within a transaction.");
            int eq = TSql.Top(t, x => x.Is("="));
            int wi = TSql.Top(t, x => x.U == "WITH", eq + 1); if (wi < 0) wi = t.Count;
            string path = Convert.ToString(Eval(Prefix("SELECT", t.GetRange(eq + 1, wi - eq - 1))), Inv)?.Replace('\\', '/');
            string dir = Path.GetDirectoryName(path);
            if (string.IsNullOrEmpty(path) || !Directory.Exists(string.IsNullOrEmpty(dir) ? "." : dir))
                throw new SqlError(3201, "Cannot open backup device '" + path + "'. Operating system error 3(The system cannot find the path specified.).");
            File.Delete(path);
            using var k = c.CreateCommand(); k.CommandText = "VACUUM INTO @p"; k.Parameters.AddWithValue("@p", path); k.ExecuteNonQuery();
        }

        // ---------- running one statement ----------

        object Var(string name) => vars.TryGetValue(name, out var v) ? v : null;

        SqliteCommand Prepare(List<Tok> t)
        {
            var tr = new Translator(t, Var);
            var k = c.CreateCommand(); k.CommandText = tr.Run();
            foreach (string n in tr.Used)
            {
                object v;
                if (n == "@__rowcount") v = rowcount;
                else if (n == "@__trancount") v = InTx ? 1L : 0L;
                else if (!vars.TryGetValue(n, out v)) throw new SqlError(137, "Must declare the scalar variable \"" + n + "\".");
                k.Parameters.AddWithValue(n, v ?? DBNull.Value);
            }
            return k;
        }

        object Eval(List<Tok> t)
        {
            try { using var k = Prepare(t); var v = k.ExecuteScalar(); return v is DBNull ? null : v; }
            catch (SqliteException e) { throw Map(e); }
        }

        Result Query(List<Tok> t)
        {
            try
            {
                using var k = Prepare(t);
                var r = new Result();
                using (var rd = k.ExecuteReader())
                {
                    if (rd.FieldCount > 0)
                    {
                        var names = new string[rd.FieldCount]; var decl = new string[rd.FieldCount];
                        try
                        {
                            foreach (DataRow row in rd.GetSchemaTable().Rows)
                            {
                                int i = (int)row["ColumnOrdinal"];
                                // SQLite names an unaliased expression by its text; SQL Server leaves it unnamed
                                string name = (string)row["ColumnName"];
                                names[i] = row["IsExpression"] is bool b && b && !name.All(ch => char.IsLetterOrDigit(ch) || ch == '_') ? "" : name;
                                if (row["BaseTableName"] is string bt && row["BaseColumnName"] is string bc) decl[i] = Decl(bt, bc);
                            }
                        }
                        catch (Exception) { for (int i = 0; i < names.Length; i++) names[i] = rd.GetName(i); }
                        while (rd.Read()) { var v = new object[rd.FieldCount]; rd.GetValues(v); r.Rows.Add(v); }
                        r.Cols = Enumerable.Range(0, names.Length).Select(i => Col.For(names[i], decl[i], r.Rows, i)).ToList();
                    }
                    while (rd.NextResult()) { }
                    r.Affected = rd.RecordsAffected;
                }
                return r;
            }
            catch (SqliteException e) { throw Map(e); }
        }

        string Decl(string table, string column)
        {
            if (!declCache.TryGetValue(table, out var cols))
            {
                cols = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
                using var k = c.CreateCommand(); k.CommandText = "SELECT name, type FROM pragma_table_info(@t)"; k.Parameters.AddWithValue("@t", table);
                using var rd = k.ExecuteReader();
                while (rd.Read()) cols[rd.GetString(0)] = rd.GetString(1);
                declCache[table] = cols;
            }
            return cols.TryGetValue(column, out var d) ? d : null;
        }

        // SQLite errors come back as SQL Server's errors, with its numbers where the program reads them.
        SqlError Map(SqliteException e)
        {
            string m = e.Message.Replace("SQLite Error " + e.SqliteErrorCode + ": ", "").Trim('\'', ' ', '.');
            int x = e.SqliteExtendedErrorCode;
            if (x == 2067 || x == 1555)
            {
                string tc = m.Substring(m.IndexOf(':') + 1).Trim(), table = tc.Split('.')[0];
                var cols = tc.Split(',').Select(p => p.Trim().Split('.').Last()).ToList();
                // a unique index of its own (CREATE UNIQUE INDEX) gives 2601, a constraint 2627
                using var k = c.CreateCommand();
                k.CommandText = "SELECT name FROM pragma_index_list(@t) i WHERE \"unique\" AND origin = 'c' AND (SELECT group_concat(name) FROM pragma_index_info(i.name)) = @c COLLATE NOCASE";
                k.Parameters.AddWithValue("@t", table); k.Parameters.AddWithValue("@c", string.Join(",", cols));
                if (k.ExecuteScalar() is string name) return new SqlError(2601, "Cannot insert duplicate key row in object 'dbo." + table + "' with unique index '" + name + "'.");
                return new SqlError(2627, "Violation of " + (x == 1555 ? "PRIMARY KEY" : "UNIQUE KEY") + " constraint on (" + string.Join(", ", cols) + "). Cannot insert duplicate key in object 'dbo." + table + "'.");
            }
            if (x == 1299)
            {
                string tc = m.Substring(m.IndexOf(':') + 1).Trim();
                return new SqlError(515, "Cannot insert the value NULL into column '" + tc.Split('.').Last() + "', table '" + DbName + ".dbo." + tc.Split('.')[0] + "'; column does not allow nulls.");
            }
            if (x == 787) return new SqlError(547, "The statement conflicted with a FOREIGN KEY constraint.");
            if (x == 275) return new SqlError(547, "The statement conflicted with a CHECK constraint.");
            if (m.StartsWith("Conversion failed")) return new SqlError(245, m + ".");
            if (m.StartsWith("no such table: ")) return new SqlError(208, "Invalid object name '" + m.Substring(15) + "'.");
            if (m.StartsWith("no such column: ")) return new SqlError(207, "Invalid column name '" + m.Substring(16) + "'.");
            if (e.SqliteErrorCode == 5 || e.SqliteErrorCode == 6) return new SqlError(1222, "Lock request time out period exceeded.");
            if (m.Contains("syntax error")) return new SqlError(102, "Incorrect syntax: " + m);
            return new SqlError(50000, m);
        }

        // ---------- dates (stored as 'yyyy-MM-dd HH:mm:ss.fff' local time) ----------

        public static string Fmt(DateTime d) => d.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv);

        public static DateTime Date(object v)
        {
            if (v is long || v is double) return new DateTime(1900, 1, 1).AddDays(Convert.ToDouble(v));
            if (DateTime.TryParse(Convert.ToString(v, Inv), Inv, DateTimeStyles.AllowWhiteSpaces, out var d)) return d;
            throw new SqlError(241, "Conversion failed when converting date and/or time from character string.");
        }

        static long DateDiff(string u, DateTime a, DateTime b)
        {
            switch (u)
            {
                case "DAY": case "DD": case "D": return (b.Date - a.Date).Days;
                case "MONTH": case "MM": case "M": return (b.Year - a.Year) * 12 + b.Month - a.Month;
                case "YEAR": case "YY": case "YYYY": return b.Year - a.Year;
            }
            long unit = u switch
            {
                "HOUR" or "HH" => TimeSpan.TicksPerHour, "MINUTE" or "MI" or "N" => TimeSpan.TicksPerMinute, "SECOND" or "SS" or "S" => TimeSpan.TicksPerSecond,
                _ => throw new SqlError(155, "'" + u + "' is not a recognized datediff option.")
            };
            return (b.Ticks / unit) - (a.Ticks / unit);
        }

        // ---------- scripts (--init) ----------

        public void Script(string text)
        {
            foreach (string batch in System.Text.RegularExpressions.Regex.Split(text, @"^\s*GO\s*$", System.Text.RegularExpressions.RegexOptions.Multiline | System.Text.RegularExpressions.RegexOptions.IgnoreCase))
                if (batch.Trim().Length > 0) Run(batch, new Dictionary<string, object>(), new Tw(), false);
        }
    }
}
