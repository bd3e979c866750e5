// Stand-in for SQL Server: turns the T-SQL the program sends into SQLite SQL.
// Lexer, statement splitter (batches, IF/ELSE, BEGIN/END) and a token-level translator.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace SqlServerStandIn
{
    /// <summary>
    /// Lexes T-SQL, splits it into statements, IF and BEGIN/END blocks, and rewrites each statement
    /// token by token into SQLite SQL; some T-SQL features are dropped or approximated on the way,
    /// so results can differ from SQL Server's.
    /// </summary>
    enum K { Word, Ident, Var, Str, Num, Punct }

    class Tok
    {
        public K Kind; public string S;
        public Tok(K k, string s) { Kind = k; S = s; }
        public string U => Kind == K.Word ? S.ToUpperInvariant() : "";
        public bool Is(string p) => Kind == K.Punct && S == p;
        public override string ToString() => S;
    }

    abstract class Stmt { }
    class Plain : Stmt { public List<Tok> T; }
    class IfStmt : Stmt { public List<Tok> Cond; public Stmt Then, Else; }
    class Block : Stmt { public List<Stmt> Body = new List<Stmt>(); }

    static class TSql
    {
        public const string Now = "(strftime('%Y-%m-%d %H:%M:%f','now','localtime'))";

        public static List<Tok> Lex(string q)
        {
            var r = new List<Tok>();
            int i = 0;
            while (i < q.Length)
            {
                char c = q[i];
                if (char.IsWhiteSpace(c)) { i++; continue; }
                if (c == '-' && At(q, i + 1) == '-') { while (i < q.Length && q[i] != '\n') i++; continue; }
                if (c == '/' && At(q, i + 1) == '*') { int e = q.IndexOf("*/", i + 2, StringComparison.Ordinal); i = e < 0 ? q.Length : e + 2; continue; }
                if ((c == 'N' || c == 'n') && At(q, i + 1) == '\'') { i++; c = '\''; }
                if (c == '\'')
                {
                    var sb = new StringBuilder(); i++;
                    while (true)
                    {
                        if (i >= q.Length) throw new SqlError(105, "Unclosed quotation mark after the character string '" + sb + "'.");
                        if (q[i] == '\'') { if (At(q, i + 1) == '\'') { sb.Append('\''); i += 2; continue; } i++; break; }
                        sb.Append(q[i++]);
                    }
                    r.Add(new Tok(K.Str, sb.ToString())); continue;
                }
                if (c == '[' || c == '"')
                {
                    int e = q.IndexOf(c == '[' ? ']' : '"', i + 1);
                    if (e < 0) throw new SqlError(105, "Unclosed quotation mark.");
                    // The name ends at the first closing bracket, so ]] is not read as a literal ]
                    // the way SQL Server reads it.
                    r.Add(new Tok(K.Ident, q.Substring(i + 1, e - i - 1))); i = e + 1; continue;
                }
                int j = i + 1;
                if (c == '@')
                {
                    while (j < q.Length && (char.IsLetterOrDigit(q[j]) || q[j] == '_' || q[j] == '@' || q[j] == '#' || q[j] == '$')) j++;
                    r.Add(new Tok(K.Var, q.Substring(i, j - i))); i = j; continue;
                }
                if (char.IsDigit(c) || (c == '.' && char.IsDigit(At(q, i + 1))))
                {
                    while (j < q.Length && (char.IsLetterOrDigit(q[j]) || q[j] == '.' || ((q[j] == '+' || q[j] == '-') && (q[j - 1] == 'e' || q[j - 1] == 'E')))) j++;
                    r.Add(new Tok(K.Num, q.Substring(i, j - i))); i = j; continue;
                }
                if (char.IsLetter(c) || c == '_' || c == '#')
                {
                    while (j < q.Length && (char.IsLetterOrDigit(q[j]) || q[j] == '_' || q[j] == '#' || q[j] == '$')) j++;
                    r.Add(new Tok(K.Word, q.Substring(i, j - i))); i = j; continue;
                }
                string two = i + 1 < q.Length ? q.Substring(i, 2) : "";
                if (two == "<>" || two == "!=" || two == "<=" || two == ">=" || two == "||") { r.Add(new Tok(K.Punct, two)); i += 2; continue; }
                r.Add(new Tok(K.Punct, c.ToString())); i++;
            }
            return r;
        }

        static char At(string q, int i) => i < q.Length ? q[i] : '\0';

        // ---------- splitting a batch into statements ----------

        static readonly HashSet<string> Starts = new HashSet<string> {
            "SELECT", "INSERT", "UPDATE", "DELETE", "DECLARE", "SET", "IF", "BEGIN", "BACKUP", "PRINT", "RETURN",
            "EXEC", "EXECUTE", "WITH", "CREATE", "DROP", "ALTER", "COMMIT", "ROLLBACK", "TRUNCATE", "USE", "SAVE" };

        public static List<Stmt> Split(List<Tok> t)
        {
            var r = new List<Stmt>(); int i = 0;
            while (true) { Skip(t, ref i); if (i >= t.Count) break; r.Add(One(t, ref i)); }
            return r;
        }

        static void Skip(List<Tok> t, ref int i) { while (i < t.Count && t[i].Is(";")) i++; }

        static Stmt One(List<Tok> t, ref int i)
        {
            string u = t[i].U;
            if (u == "IF")
            {
                var s = new IfStmt { Cond = new List<Tok>() }; i++;
                int d = 0;
                while (i < t.Count && !(d == 0 && Starts.Contains(t[i].U)))
                {
                    if (t[i].Is("(")) d++; else if (t[i].Is(")")) d--;
                    s.Cond.Add(t[i++]);
                }
                if (i >= t.Count) throw new SqlError(102, "Incorrect syntax near the end of the IF statement.");
                s.Then = One(t, ref i);
                int k = i; Skip(t, ref k);
                if (k < t.Count && t[k].U == "ELSE") { i = k + 1; s.Else = One(t, ref i); }
                return s;
            }
            if (u == "BEGIN" && !(i + 1 < t.Count && (t[i + 1].U == "TRAN" || t[i + 1].U == "TRANSACTION")))
            {
                var b = new Block(); i++;
                while (true)
                {
                    Skip(t, ref i);
                    if (i >= t.Count) throw new SqlError(102, "Incorrect syntax: BEGIN without END.");
                    if (t[i].U == "END") { i++; return b; }
                    b.Body.Add(One(t, ref i));
                }
            }
            var p = new Plain { T = new List<Tok> { t[i] } };
            string first = u; bool main = first != "WITH", setSeen = false;
            int depth = 0, cases = 0; i++;
            for (; i < t.Count; i++)
            {
                Tok k = t[i]; string w = k.U;
                if (k.Is("(")) depth++;
                else if (k.Is(")")) depth--;
                else if (w == "CASE") cases++;
                else if (depth == 0 && k.Is(";")) { i++; break; }
                else if (w == "END" && cases > 0) cases--;
                else if (depth == 0 && cases == 0 && (w == "END" || w == "ELSE")) break;
                else if (depth == 0 && Starts.Contains(w))
                {
                    string prev = t[i - 1].U;
                    bool cont = prev == "UNION" || prev == "ALL" || prev == "EXCEPT" || prev == "INTERSECT" || prev == "ON" || (first == "CREATE" && w == "SELECT");
                    if (w == "WITH") cont = !(i + 2 < t.Count && (t[i + 1].Kind == K.Word || t[i + 1].Kind == K.Ident) && (t[i + 2].U == "AS" || t[i + 2].Is("(")));
                    else if (!main && (w == "SELECT" || w == "INSERT" || w == "UPDATE" || w == "DELETE")) { main = true; cont = true; }
                    else if (w == "SELECT" && first == "INSERT" && !p.T.Any(x => x.U == "VALUES")) cont = true;
                    else if (w == "SET" && first == "UPDATE" && !setSeen) { setSeen = true; cont = true; }
                    if (!cont) break;
                }
                p.T.Add(k);
            }
            return p;
        }

        // ---------- helpers over token lists ----------

        public static int Match(List<Tok> t, int open)
        {
            int d = 0;
            for (int i = open; i < t.Count; i++)
            {
                if (t[i].Is("(")) d++;
                else if (t[i].Is(")") && --d == 0) return i;
            }
            throw new SqlError(102, "Incorrect syntax: missing ')'.");
        }

        // Index of the first top-level token (outside parentheses) that satisfies f, from 'from', or -1.
        public static int Top(List<Tok> t, Func<Tok, bool> f, int from = 0, int to = -1)
        {
            int d = 0; if (to < 0) to = t.Count;
            for (int i = from; i < to; i++)
            {
                if (d == 0 && f(t[i])) return i;
                if (t[i].Is("(")) d++; else if (t[i].Is(")")) d--;
            }
            return -1;
        }

        public static List<Tok> Toks(params string[] words) => words.Select(w => new Tok(K.Word, w)).ToList();
    }

    // Translates one statement's tokens into SQLite SQL. Variables become SQLite parameters (lower case).
    class Translator
    {
        readonly List<Tok> t;
        readonly Func<string, object> val;
        StringBuilder o = new StringBuilder();
        readonly List<KeyValuePair<int, string>> tops = new List<KeyValuePair<int, string>>();
        int depth;
        public readonly HashSet<string> Used = new HashSet<string>();

        static readonly HashSet<string> Hints = new HashSet<string> { "NOLOCK", "ROWLOCK", "UPDLOCK", "HOLDLOCK", "READPAST", "TABLOCK", "TABLOCKX", "XLOCK", "READCOMMITTED", "PAGLOCK" };
        static readonly Dictionary<string, string> Renames = new Dictionary<string, string> {
            { "ISNULL", "ifnull" }, { "LEN", "length" }, { "SUBSTRING", "substr" }, { "CEILING", "ceil" } };

        public Translator(List<Tok> toks, Func<string, object> value) { t = toks; val = value; }

        public string Run()
        {
            if (t.Count > 1 && t[0].U == "CREATE" && t[1].U == "TABLE") return CreateTable();
            Emit(0, t.Count);
            Close(0);
            return o.ToString();
        }

        void Put(string s) { if (o.Length > 0 && s != "." && o[o.Length - 1] != '.') o.Append(' '); o.Append(s); }

        string Sub(int a, int b) { var keep = o; o = new StringBuilder(); Emit(a, b); var r = o.ToString(); o = keep; return r; }

        void Close(int d)
        {
            for (int k = tops.Count - 1; k >= 0 && tops[k].Key == d; k--)
            {
                if (tops[k].Value != null) Put("LIMIT " + tops[k].Value);
                tops.RemoveAt(k);
            }
        }

        static string Text(Tok k) => k.Kind switch
        {
            K.Ident => "\"" + k.S + "\"",
            K.Str => "'" + k.S.Replace("'", "''") + "'",
            K.Var => k.S.ToLowerInvariant(),
            _ => k.S
        };

        bool Stringy(Tok k) => k.Kind == K.Str || (k.Kind == K.Var && !k.S.StartsWith("@@") && val(k.S) is string);
        bool Numeric(Tok k) => k.Kind == K.Num || (k.Kind == K.Var && !k.S.StartsWith("@@") && (val(k.S) is long || val(k.S) is double));

        void Emit(int a, int b)
        {
            for (int i = a; i < b; i++)
            {
                Tok k = t[i]; string u = k.U;
                bool call = i + 1 < b && t[i + 1].Is("(");
                if (k.Is("(")) { depth++; Put("("); continue; }
                if (k.Is(")")) { Close(depth); depth--; Put(")"); continue; }
                if ((u == "DBO" || (k.Kind == K.Ident && k.S.Equals("dbo", StringComparison.OrdinalIgnoreCase))) && i + 1 < b && t[i + 1].Is(".")) { i++; continue; }
                if (k.Kind == K.Var)
                {
                    string v = k.S.ToUpperInvariant();
                    if (v == "@@ROWCOUNT") { Put("@__rowcount"); Used.Add("@__rowcount"); }
                    else if (v == "@@IDENTITY") Put("last_insert_rowid()");
                    else if (v == "@@TRANCOUNT") { Put("@__trancount"); Used.Add("@__trancount"); }
                    else { Put(Text(k)); Used.Add(k.S.ToLowerInvariant()); }
                    continue;
                }
                if (k.Is("+") && i > a && i + 1 < b)
                {
                    Tok l = t[i - 1], r = t[i + 1];
                    // When neither neighbour is a string literal or text variable, + stays
                    // addition, so two text columns are added here, where SQL Server joins them.
                    bool cat = ((l.Kind == K.Str || r.Kind == K.Str) && !Numeric(l) && !Numeric(r)) || (Stringy(l) && Stringy(r));
                    Put(cat ? "||" : "+"); continue;
                }
                if (k.Kind != K.Word) { Put(Text(k)); continue; }
                switch (u)
                {
                    case "SELECT":
                        Close(depth);
                        tops.Add(new KeyValuePair<int, string>(depth, null));
                        Put("SELECT");
                        int j = i + 1;
                        if (j < b && (t[j].U == "DISTINCT" || t[j].U == "ALL")) Put(t[j++].S);
                        if (j + 1 < b && t[j].U == "TOP")
                        {
                            string lim;
                            if (t[j + 1].Is("(")) { int m = TSql.Match(t, j + 1); lim = Sub(j + 2, m); j = m + 1; }
                            else { lim = Sub(j + 1, j + 2); j += 2; }
                            // PERCENT is dropped, so TOP 10 PERCENT returns at most 10 rows, where
                            // SQL Server returns ten percent of them.
                            if (j < b && t[j].U == "PERCENT") j++;
                            // WITH TIES is dropped too, so rows tied with the last one are cut
                            // off, unlike SQL Server.
                            if (j + 1 < b && t[j].U == "WITH" && t[j + 1].U == "TIES") j += 2;
                            tops[tops.Count - 1] = new KeyValuePair<int, string>(depth, lim);
                        }
                        i = j - 1; continue;
                    case "CURRENT_TIMESTAMP": Put(TSql.Now); continue;
                    case "GETDATE": case "SYSDATETIME":
                        if (call) { Put(TSql.Now); i = TSql.Match(t, i + 1); continue; }
                        break;
                    case "SCOPE_IDENTITY":
                        if (call) { Put("last_insert_rowid()"); i = TSql.Match(t, i + 1); continue; }
                        break;
                    case "CAST":
                    case "CONVERT":
                        if (!call) break;
                        {
                            int m = TSql.Match(t, i + 1), e0, e1, ty;
                            if (u == "CAST") { ty = LastAs(i + 2, m) + 1; e0 = i + 2; e1 = ty - 1; }
                            else { int c1 = TSql.Top(t, x => x.Is(","), i + 2, m); int c2 = TSql.Top(t, x => x.Is(","), c1 + 1, m); ty = i + 2; e0 = c1 + 1; e1 = c2 < 0 ? m : c2; }
                            // Casting to a datetime type leaves the expression as it is, so text
                            // SQL Server would reject or normalise passes through unchanged.
                            string ex = Sub(e0, e1), tn = t[ty].U;
                            if (tn == "DATE") Put("date(" + ex + ")");
                            else if (tn == "DATETIME" || tn == "DATETIME2" || tn == "SMALLDATETIME") Put("(" + ex + ")");
                            else Put("CAST(" + ex + " AS " + CastType(tn) + ")");
                            i = m; continue;
                        }
                    case "DATEDIFF":
                        if (call && i + 2 < b) { Put(u.ToLowerInvariant() + "('" + t[i + 2].S.ToUpperInvariant() + "'"); i += 2; continue; }
                        break;
                    case "LEFT": case "RIGHT":
                        if (call) { Put("tsql_" + u.ToLowerInvariant()); continue; }
                        break;
                    // COLLATE and its name are dropped, so comparisons keep the column's own
                    // collation instead of the named one SQL Server applies.
                    case "COLLATE": i++; continue;
                    case "CLUSTERED": case "NONCLUSTERED": continue;
                    case "INCLUDE":
                        if (call) { i = TSql.Match(t, i + 1); continue; }
                        break;
                    case "WITH":
                        // Table hints are dropped, so locking follows SQLite rather than the hint.
                        if (call && i + 2 < b && Hints.Contains(t[i + 2].U)) { i = TSql.Match(t, i + 1); continue; }
                        break;
                    case "ON":
                        if (i + 1 < b && t[i + 1].S.Equals("PRIMARY", StringComparison.OrdinalIgnoreCase)) { i++; continue; }
                        break;
                }
                // LEN becomes length, which counts trailing spaces that SQL Server's LEN leaves
                // out.
                if (call && Renames.TryGetValue(u, out string rn)) { Put(rn); continue; }
                Put(k.S);
            }
        }

        int LastAs(int a, int m)
        {
            int r = -1, d = 0;
            for (int i = a; i < m; i++)
            {
                if (t[i].Is("(")) d++; else if (t[i].Is(")")) d--;
                else if (d == 0 && t[i].U == "AS") r = i;
            }
            if (r < 0) throw new SqlError(102, "Incorrect syntax near 'CAST'.");
            return r;
        }

        static string CastType(string tn)
        {
            if (tn.Contains("CHAR") || tn.Contains("TEXT") || tn == "SYSNAME" || tn == "UNIQUEIDENTIFIER") return "TEXT";
            if (tn.Contains("INT") || tn == "BIT") return "INTEGER";
            if (tn == "FLOAT" || tn == "REAL") return "REAL";
            if (tn.Contains("BINARY") || tn == "IMAGE") return "BLOB";
            return "NUMERIC";
        }

        // CREATE TABLE: identity columns become SQLite rowid aliases, text columns get the
        // server's case-insensitive, trailing-space-blind comparison, integer columns refuse what
        // doesn't convert, (max) becomes (-1).
        string CreateTable()
        {
            int open = TSql.Top(t, x => x.Is("("));
            int close = TSql.Match(t, open);
            var parts = new List<string>();
            int s = open + 1;
            while (s < close)
            {
                int e = TSql.Top(t, x => x.Is(","), s, close); if (e < 0) e = close;
                string first = t[s].U;
                if (first == "CONSTRAINT" || first == "PRIMARY" || first == "UNIQUE" || first == "FOREIGN" || first == "CHECK" || first == "INDEX")
                    parts.Add(Sub(s, e));
                else
                {
                    string name = Text(t[s]), type = t[s + 1].S.ToLowerInvariant();
                    int r = s + 2;
                    if (r < e && t[r].Is("("))
                    {
                        int m = TSql.Match(t, r);
                        type += "(" + string.Join(",", t.GetRange(r + 1, m - r - 1).Where(x => !x.Is(",")).Select(x => x.U == "MAX" ? "-1" : x.S)) + ")";
                        r = m + 1;
                    }
                    var rest = new List<Tok>();
                    bool ident = false, pk = false;
                    for (int i = r; i < e; i++)
                    {
                        // IDENTITY's seed and increment are dropped; AUTOINCREMENT numbers from 1
                        // in steps of 1 whatever values SQL Server would use.
                        if (t[i].U == "IDENTITY") { ident = true; if (i + 1 < e && t[i + 1].Is("(")) i = TSql.Match(t, i + 1); continue; }
                        if (t[i].U == "PRIMARY") pk = true;
                        rest.Add(t[i]);
                    }
                    string restSql = new Translator(rest, val).Sub(0, rest.Count);
                    if (ident) { type = "integer"; restSql = pk ? Regex.Replace(restSql, @"PRIMARY\s+KEY", "PRIMARY KEY AUTOINCREMENT", RegexOptions.IgnoreCase) : restSql + " PRIMARY KEY AUTOINCREMENT"; }
                    // integer columns hold SQL Server's rule: text that is no whole number is refused (tsql_int)
                    else if (type == "int" || type == "bigint" || type == "smallint" || type == "tinyint" || type == "bit") restSql += " CHECK (tsql_int(" + name + ", '" + type + "'))";
                    if (type.Contains("char") || type.Contains("text") || type == "sysname") type += " COLLATE tsql";
                    parts.Add(name + " " + type + " " + restSql);
                }
                s = e + 1;
            }
            return "CREATE TABLE " + Sub(2, open) + " (" + string.Join(", ", parts) + ")";
        }
    }
}
