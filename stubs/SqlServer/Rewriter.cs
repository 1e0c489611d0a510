// Stand-in for Microsoft SQL Server (part of the TDS -> PostgreSQL stand-in): rewrites T-SQL into PostgreSQL's dialect.
using System.Text;
using System.Text.RegularExpressions;

namespace SqlServerStandIn;

enum TK { Ws, Word, QName, Str, Num, Param, Op }

record Tok(TK K, string T)
{
    public bool Is(string w) => (K == TK.Word || K == TK.Op) && string.Equals(T, w, StringComparison.OrdinalIgnoreCase);
}

/// <summary>One PostgreSQL statement made from a T-SQL statement; Cmd is the TDS command code for DONE.</summary>
record Stmt(string Sql, ushort Cmd, string Tx, List<int> Params = null);

/// <summary>@names of a parameterized batch (name -> index); each statement numbers the ones it uses $1, $2, ...</summary>
class Params(Dictionary<string, int> all)
{
    public readonly List<int> Used = new();
    public string Ref(string name)
    {
        if (all == null || !all.TryGetValue(name.ToLowerInvariant(), out int i)) return name;
        if (!Used.Contains(i)) Used.Add(i);
        return "$" + (Used.IndexOf(i) + 1);
    }
}

static class Rewriter
{
    // Spellings of names as the schema scripts wrote them (lower case -> spelling)
    public static readonly Dictionary<string, string> SchemaNames = new();

    static readonly HashSet<string> Hints = new(StringComparer.OrdinalIgnoreCase)
        { "NOLOCK", "UPDLOCK", "ROWLOCK", "HOLDLOCK", "XLOCK", "PAGLOCK", "TABLOCK", "TABLOCKX", "READPAST", "NOWAIT", "READUNCOMMITTED", "READCOMMITTED", "SERIALIZABLE", "REPEATABLEREAD", "INDEX" };
    static readonly HashSet<string> PgReserved = new(StringComparer.OrdinalIgnoreCase)
        { "all", "analyse", "analyze", "and", "any", "array", "as", "asc", "both", "case", "cast", "check", "collate", "column", "constraint", "create", "default", "desc", "distinct", "do", "else", "end", "except", "false", "for", "foreign", "from", "grant", "group", "having", "in", "into", "leading", "limit", "not", "null", "offset", "on", "only", "or", "order", "primary", "references", "select", "table", "then", "to", "trailing", "true", "union", "unique", "user", "using", "when", "where", "window", "with" };
    static readonly Dictionary<string, string> Types = new(StringComparer.OrdinalIgnoreCase)
    {
        ["nvarchar"] = "varchar", ["nchar"] = "char", ["ntext"] = "text", ["datetime"] = "timestamp(3)", ["smalldatetime"] = "timestamp(0)",
        ["datetime2"] = "timestamp", ["bit"] = "boolean", ["tinyint"] = "smallint", ["money"] = "numeric(19,4)", ["smallmoney"] = "numeric(10,4)",
        ["float"] = "float8", ["image"] = "bytea", ["varbinary"] = "bytea", ["binary"] = "bytea", ["uniqueidentifier"] = "uuid",
    };
    static readonly Dictionary<string, string> DateStyles = new()
    {
        ["111"] = "YYYY/MM/DD", ["112"] = "YYYYMMDD", ["108"] = "HH24:MI:SS", ["8"] = "HH24:MI:SS", ["120"] = "YYYY-MM-DD HH24:MI:SS", ["20"] = "YYYY-MM-DD HH24:MI:SS",
        ["121"] = "YYYY-MM-DD HH24:MI:SS.MS", ["23"] = "YYYY-MM-DD", ["102"] = "YYYY.MM.DD", ["101"] = "MM/DD/YYYY", ["103"] = "DD/MM/YYYY",
        ["114"] = "HH24:MI:SS:MS", ["11"] = "YY/MM/DD", ["12"] = "YYMMDD",
    };

    #region 字句解析
    public static List<Tok> Lex(string s)
    {
        var r = new List<Tok>();
        int i = 0;
        while (i < s.Length)
        {
            char c = s[i]; int st = i;
            if (char.IsWhiteSpace(c)) { while (i < s.Length && char.IsWhiteSpace(s[i])) i++; r.Add(new(TK.Ws, " ")); }
            else if (c == '-' && At(s, i + 1) == '-') { while (i < s.Length && s[i] != '\n') i++; r.Add(new(TK.Ws, " ")); }
            else if (c == '/' && At(s, i + 1) == '*') { int e = s.IndexOf("*/", i + 2); i = e < 0 ? s.Length : e + 2; r.Add(new(TK.Ws, " ")); }
            else if (c == '\'' || ((c == 'N' || c == 'n') && At(s, i + 1) == '\''))
            {
                if (c != '\'') i++;
                var sb = new StringBuilder(); i++;
                while (i < s.Length) { if (s[i] == '\'') { if (At(s, i + 1) == '\'') { sb.Append('\''); i += 2; continue; } i++; break; } sb.Append(s[i++]); }
                r.Add(new(TK.Str, sb.ToString()));
            }
            else if (c == '[' || c == '"')
            {
                char close = c == '[' ? ']' : '"'; int e = s.IndexOf(close, i + 1); if (e < 0) e = s.Length;
                r.Add(new(TK.QName, s.Substring(i + 1, e - i - 1))); i = e + 1;
            }
            else if (char.IsDigit(c) || (c == '.' && char.IsDigit(At(s, i + 1))))
            {
                while (i < s.Length && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                if (i < s.Length && (s[i] == 'e' || s[i] == 'E') && (char.IsDigit(At(s, i + 1)) || At(s, i + 1) == '-' || At(s, i + 1) == '+')) { i += 2; while (i < s.Length && char.IsDigit(s[i])) i++; }
                r.Add(new(TK.Num, s[st..i]));
            }
            else if (char.IsLetter(c) || c == '_' || c == '#' || c == '@')
            {
                i++; while (i < s.Length && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '#' || s[i] == '@' || s[i] == '$')) i++;
                r.Add(new(c == '@' ? TK.Param : TK.Word, s[st..i]));
            }
            else
            {
                string two = i + 1 < s.Length ? s.Substring(i, 2) : "";
                if (two is "<=" or ">=" or "<>" or "!=" or "||" or "::") { r.Add(new(TK.Op, two)); i += 2; }
                else { r.Add(new(TK.Op, c.ToString())); i++; }
            }
        }
        return r;
    }
    static char At(string s, int i) => i < s.Length ? s[i] : '\0';
    #endregion

    #region バッチ → 文
    /// <summary>Splits a T-SQL batch into statements and rewrites each one. names gets the spellings the batch wrote.</summary>
    public static List<Stmt> Rewrite(string batch, Dictionary<string, int> prms, Dictionary<string, string> names)
    {
        var toks = Lex(batch);
        Learn(toks, names);
        var list = new List<Stmt>();
        foreach (var st in Split(toks))
        {
            var s = Statement(st, prms);
            if (s != null) list.Add(s);
        }
        return list;
    }

    /// <summary>Records the spelling of each name; a name after AS (an alias) wins.</summary>
    public static void Learn(List<Tok> toks, Dictionary<string, string> names)
    {
        for (int i = 0; i < toks.Count; i++)
        {
            var t = toks[i];
            if (t.K != TK.Word && t.K != TK.QName) continue;
            string key = t.T.ToLowerInvariant();
            int p = Prev(toks, i);
            if (!names.ContainsKey(key) || (p >= 0 && toks[p].Is("AS"))) names[key] = t.T;
        }
    }

    static List<List<Tok>> Split(List<Tok> toks)
    {
        var res = new List<List<Tok>>(); var cur = new List<Tok>(); int depth = 0;
        string first = null, prev = null;
        foreach (var t in toks)
        {
            if (t.Is("(")) depth++; else if (t.Is(")")) depth--;
            if (depth == 0 && t.Is(";")) { Add(); continue; }
            if (depth == 0 && t.K == TK.Word && first != null)
            {
                string w = t.T.ToUpperInvariant();
                bool starts = w switch
                {
                    "INSERT" or "UPDATE" or "DELETE" or "MERGE" => prev is not ("THEN" or "ON" or "FOR" or "("),
                    "SELECT" => first is "SELECT" or "UPDATE" or "DELETE" && prev is not ("UNION" or "ALL" or "EXCEPT" or "INTERSECT" or "("),
                    _ => false,
                };
                if (starts) Add();
            }
            if (t.K != TK.Ws) { if (first == null) first = t.T.ToUpperInvariant(); prev = t.T.ToUpperInvariant(); }
            cur.Add(t);
        }
        Add();
        return res;
        void Add() { if (first != null) res.Add(cur); cur = new(); first = null; prev = null; }
    }

    static Stmt Statement(List<Tok> t, Dictionary<string, int> all)
    {
        var prms = new Params(all);
        var w = t.Where(x => x.K != TK.Ws).ToList();
        string k0 = w[0].T.ToUpperInvariant(), k1 = w.Count > 1 ? w[1].T.ToUpperInvariant() : "";
        // トランザクションと SET 文
        if (k0 == "BEGIN" && (k1 is "TRAN" or "TRANSACTION")) return new("BEGIN", 0xD4, "begin");
        if (k0 is "COMMIT" or "ROLLBACK") return new(k0, 0xD5, k0.ToLowerInvariant());
        if (k0 == "SET")
        {
            if (k1 == "LOCK_TIMEOUT" && w.Count > 2) return new("SET lock_timeout = " + (w[^2].Is("-") ? "0" : w[^1].T), 0xC7, null);
            if (w.Count >= 3 && (w[^1].Is("ON") || w[^1].Is("OFF") || k1 == "TRANSACTION")) return null;
        }
        ushort cmd = k0 switch { "SELECT" => 0xC1, "INSERT" => 0xC3, "DELETE" => 0xC4, "UPDATE" => 0xC5, "MERGE" => 0x117, _ => 0xC6 };
        bool ddl = k0 is "CREATE" or "ALTER";
        if (ddl) lock (SchemaNames) Learn(t, SchemaNames);
        var e = new Emitter(t, prms, ddl);
        string sql = e.Level(0, t.Count);
        if (k0 == "DELETE" && k1 != "FROM") sql = DeleteJoin(t, e) ?? sql;
        if (k0 == "UPDATE") sql = Update(t, prms) ?? sql;
        return new(sql, cmd, null, prms.Used);
    }

    static readonly HashSet<string> NotAlias = new(StringComparer.OrdinalIgnoreCase)
        { "ON", "INNER", "LEFT", "RIGHT", "FULL", "CROSS", "OUTER", "JOIN", "WHERE", "WITH", "SET", "GROUP", "ORDER" };

    /// <summary>The FROM entry "table [AS] alias" whose table or alias is target: (table index, alias index or -1).</summary>
    static (int, int) Entry(List<Tok> t, int from, int end, string target)
    {
        for (int j = from + 1; j < end; j++)
        {
            int p = Prev(t, j);
            if (t[j].K is not (TK.Word or TK.QName) || !(t[p].Is("FROM") || t[p].Is("JOIN") || t[p].Is(","))) continue;
            int n = Next(t, j);
            if (n >= 0 && n < end && t[n].Is("AS")) n = Next(t, n);
            int a = n >= 0 && n < end && t[n].K is TK.Word or TK.QName && !NotAlias.Contains(t[n].T) ? n : -1;
            if (t[j].T.Equals(target, StringComparison.OrdinalIgnoreCase) || a >= 0 && t[a].T.Equals(target, StringComparison.OrdinalIgnoreCase)) return (j, a);
        }
        return (-1, -1);
    }

    /// <summary>DELETE target FROM table AS alias JOIN ... WHERE ... -> DELETE FROM table WHERE ctid IN (SELECT alias.ctid FROM ...)</summary>
    static string DeleteJoin(List<Tok> t, Emitter e)
    {
        int a = Next(t, Next(t, -1)), f = Next(t, a);
        if (a < 0 || f < 0) return null;
        if (!t[f].Is("FROM")) return "DELETE FROM " + e.Level(a, t.Count);
        var (ti, ai) = Entry(t, f, t.Count, t[a].T);
        if (ti < 0) return null;
        return $"DELETE FROM {e.Level(ti, ti + 1)} WHERE ctid IN (SELECT {e.Level(ai < 0 ? ti : ai, (ai < 0 ? ti : ai) + 1)}.ctid {e.Level(f, t.Count)})";
    }

    /// <summary>
    /// UPDATE: SET targets lose their qualifier; UPDATE target SET ... FROM table AS alias JOIN ... becomes
    /// UPDATE table AS alias SET ... FROM (the same FROM, that entry renamed) WHERE alias.ctid = tsql_t.ctid AND ...
    /// </summary>
    static string Update(List<Tok> t, Params prms)
    {
        int depth = 0, set = -1, from = -1, where = -1;
        for (int i = 0; i < t.Count; i++)
        {
            if (t[i].Is("(")) depth++; else if (t[i].Is(")")) depth--;
            else if (depth == 0 && set < 0 && t[i].Is("SET")) set = i;
            else if (depth == 0 && set >= 0 && from < 0 && where < 0 && t[i].Is("FROM")) from = i;
            else if (depth == 0 && set >= 0 && where < 0 && t[i].Is("WHERE")) where = i;
        }
        if (set < 0) return null;
        var u = new List<Tok>(t);
        int setEnd = from >= 0 ? from : where >= 0 ? where : t.Count;
        depth = 0;
        for (int i = set + 1; i < setEnd; i++)
        {
            if (t[i].Is("(")) depth++; else if (t[i].Is(")")) depth--;
            int p = Prev(t, i), d = Next(t, i);
            if (depth == 0 && (p == set || t[p].Is(",")) && d > 0 && t[d].Is(".") && t[i].K is TK.Word or TK.QName) { u[i] = new(TK.Ws, ""); u[d] = new(TK.Ws, ""); }
        }
        if (from < 0) return new Emitter(u, prms, false).Level(0, u.Count);
        int end = where >= 0 ? where : t.Count;
        var (ti, ai) = Entry(t, from, end, t[Next(t, 0)].T);
        if (ti < 0) return null;
        string alias = t[ai < 0 ? ti : ai].T;
        var f = u.GetRange(from, end - from);
        for (int i = 0; i < f.Count; i++)
            if (i + from == (ai < 0 ? ti : ai)) f[i] = new(TK.Word, ai < 0 ? t[ti].T + " AS tsql_t" : "tsql_t");
            else if (f[i].T.Equals(alias, StringComparison.OrdinalIgnoreCase) && i + 1 < f.Count && f[i + 1].Is(".")) f[i] = new(TK.Word, "tsql_t");
        var e = new Emitter(u, prms, false);
        return $"UPDATE {e.Level(ti, ti + 1)} AS {Name(alias)} {e.Level(set, from)} {new Emitter(f, prms, false).Level(0, f.Count)} WHERE {Name(alias)}.ctid = tsql_t.ctid"
            + (where >= 0 ? $" AND ({e.Level(where + 1, t.Count)})" : "");
    }

    static int Next(List<Tok> t, int i) { for (i++; i < t.Count; i++) if (t[i].K != TK.Ws) return i; return -1; }
    static int Prev(List<Tok> t, int i) { for (i--; i >= 0; i--) if (t[i].K != TK.Ws) return i; return -1; }

    /// <summary>A name as PostgreSQL reads it: plain names fold to lower case, others are quoted in lower case.</summary>
    static string Name(string n)
    {
        if (Regex.IsMatch(n, "^[A-Za-z_][A-Za-z0-9_]*$") && !PgReserved.Contains(n)) return n;
        return "\"" + n.ToLowerInvariant().Replace("\"", "\"\"") + "\"";
    }
    #endregion

    /// <summary>Writes one statement's tokens as PostgreSQL text, level by level (each parenthesis is a level).</summary>
    class Emitter(List<Tok> t, Params prms, bool ddl)
    {
        public string Level(int from, int to)
        {
            var sb = new StringBuilder(); string limit = null, last = null; bool order = false; var lockOf = new List<string>();
            // SQL Server sorts NULL as the lowest value
            void Nulls() { if (order) sb.Append(last == "DESC" ? " NULLS LAST" : " NULLS FIRST"); }
            for (int i = from; i < to; i++)
            {
                var k = t[i];
                if (k.K != TK.Ws)
                {
                    if (order && (k.Is(",") || k.Is("OFFSET") || k.Is("FOR") || k.Is("OPTION"))) { Nulls(); order = !k.Is(",") ? false : order; }
                    if (k.Is("ORDER") && Next(t, i) is int b && b > 0 && b < to && t[b].Is("BY")) { sb.Append("ORDER BY"); i = b; order = true; last = null; continue; }
                    last = k.T.ToUpperInvariant();
                }
                if (k.K is TK.Word or TK.QName)
                {
                    if (k.T.Equals("dbo", StringComparison.OrdinalIgnoreCase) && Next(t, i) is int d && d > 0 && t[d].Is(".")) { i = d; continue; }
                    if (ddl && Type(i, out string ty, out int te)) { sb.Append(ty); i = te; continue; }
                }
                switch (k.K)
                {
                    case TK.Ws: sb.Append(' '); continue;
                    case TK.Str: sb.Append('\'').Append(k.T.Replace("'", "''")).Append('\''); continue;
                    case TK.QName: sb.Append(Name(k.T)); continue;
                    case TK.Num: sb.Append(k.T); if (i + 1 < to && t[i + 1].K == TK.Word) sb.Append(' '); continue;
                    case TK.Param:
                        sb.Append(prms.Ref(k.T)); continue;
                }
                if (k.Is("("))
                {
                    int c = Close(i);
                    sb.Append('(').Append(Level(i + 1, c)).Append(')'); i = c; continue;
                }
                if (k.K == TK.Op) { sb.Append(k.T); continue; }
                // 単語
                int n = Next(t, i);
                string w = k.T.ToUpperInvariant();
                if (w == "SELECT")
                {
                    sb.Append(k.T);
                    int j = n;
                    if (j >= 0 && (t[j].Is("DISTINCT") || t[j].Is("ALL"))) { sb.Append(' ').Append(t[j].T); i = j; j = Next(t, j); }
                    if (j >= 0 && t[j].Is("TOP"))
                    {
                        int v = Next(t, j);
                        if (t[v].Is("(")) { int c = Close(v); limit = Level(v + 1, c); i = c; }
                        else { limit = t[v].T; i = v; }
                        int p = Next(t, i); if (p >= 0 && t[p].Is("PERCENT")) i = p;
                        sb.Append(' ');
                    }
                    continue;
                }
                if (w == "WITH" && n >= 0 && t[n].Is("("))
                {
                    int h = Next(t, n);
                    if (h >= 0 && t[h].K == TK.Word && Hints.Contains(t[h].T))
                    {
                        int c = Close(n);
                        // 行ロックのヒントは、その表だけを FOR UPDATE OF で押さえる
                        for (int x = n; x < c; x++) if (t[x].Is("UPDLOCK") || t[x].Is("XLOCK") || t[x].Is("HOLDLOCK")) { lockOf.Add(Level(Prev(t, i), Prev(t, i) + 1)); break; }
                        i = c; continue;
                    }
                    if (ddl) { i = Close(n); continue; }   // 索引オプション
                }
                if (n >= 0 && n < to && t[n].Is("(") && Function(w, i, n, sb, out int end)) { i = end; continue; }
                if (ddl)
                {
                    if (w is "CLUSTERED" or "NONCLUSTERED" or "ASC") continue;
                    if (w is "COLLATE" or "TEXTIMAGE_ON") { i = n; continue; }
                    if (w == "ON" && n >= 0 && t[n].T.Equals("PRIMARY", StringComparison.OrdinalIgnoreCase) && !t[Next(t, n)].Is("KEY")) { i = n; continue; }
                    if (w == "IDENTITY") { sb.Append("GENERATED BY DEFAULT AS IDENTITY"); if (n >= 0 && t[n].Is("(")) i = Close(n); continue; }
                }
                sb.Append(k.T);
            }
            Nulls();
            if (limit != null) sb.Append(" LIMIT ").Append(limit);
            if (lockOf.Count > 0) sb.Append(" FOR UPDATE OF ").Append(string.Join(", ", lockOf));
            return sb.ToString();
        }

        int Close(int open)
        {
            int d = 0;
            for (int i = open; i < t.Count; i++) { if (t[i].Is("(")) d++; else if (t[i].Is(")") && --d == 0) return i; }
            return t.Count;
        }

        /// <summary>Arguments of a call whose "(" is at open, split at commas of that level.</summary>
        List<(int, int)> Args(int open, out int close)
        {
            close = Close(open); var r = new List<(int, int)>(); int s = open + 1, d = 0;
            for (int i = open + 1; i < close; i++)
            {
                if (t[i].Is("(")) d++; else if (t[i].Is(")")) d--;
                else if (d == 0 && t[i].Is(",")) { r.Add((s, i)); s = i + 1; }
            }
            if (close > open + 1) r.Add((s, close));
            return r;
        }

        string A((int s, int e) a) => "(" + Level(a.s, a.e).Trim() + ")";
        string Word((int s, int e) a) => Level(a.s, a.e).Trim().ToLowerInvariant();

        /// <summary>A T-SQL type name at i (with its size) in PostgreSQL's spelling.</summary>
        bool Type(int i, out string ty, out int end)
        {
            ty = null; end = i;
            if (!Types.TryGetValue(t[i].T, out string pg) && !t[i].Is("varchar")) return false;
            pg ??= "varchar";
            int n = Next(t, i);
            if (n >= 0 && t[n].Is("("))
            {
                int c = Close(n); string size = Level(n + 1, c).Trim();
                end = c;
                if (size.Equals("max", StringComparison.OrdinalIgnoreCase)) pg = pg is "varchar" ? "text" : pg;
                else if (pg is "varchar" or "char") pg += "(" + size + ")";
            }
            ty = pg; return true;
        }

        string CastType(int s, int e)
        {
            int i = Next(t, s - 1);
            return Type(i, out string ty, out _) ? ty : Level(s, e).Trim();
        }

        static readonly Dictionary<string, string> Parts = new()
        {
            ["day"] = "day", ["dd"] = "day", ["d"] = "day", ["month"] = "month", ["mm"] = "month", ["m"] = "month", ["year"] = "year", ["yy"] = "year", ["yyyy"] = "year",
            ["hour"] = "hour", ["hh"] = "hour", ["minute"] = "minute", ["mi"] = "minute", ["n"] = "minute", ["second"] = "second", ["ss"] = "second", ["s"] = "second", ["week"] = "week", ["wk"] = "week",
        };

        bool Function(string w, int i, int open, StringBuilder sb, out int end)
        {
            var a = Args(open, out end);
            string r = null;
            switch (w)
            {
                // ISNULL takes the type of its first argument; a text default can only meet a column read as text
                case "ISNULL": r = A(a[1]).TrimStart(' ', '(').StartsWith("'") ? $"COALESCE(CAST({A(a[0])} AS text), {A(a[1])})" : $"COALESCE({A(a[0])}, {A(a[1])})"; break;
                case "LEN": r = $"length(rtrim(CAST({A(a[0])} AS text)))"; break;
                case "GETDATE": r = "CAST(clock_timestamp() AS timestamp(3))"; break;
                case "IIF": r = $"(CASE WHEN {Level(a[0].Item1, a[0].Item2)} THEN {A(a[1])} ELSE {A(a[2])} END)"; break;
                case "LEFT" or "RIGHT": r = $"{w.ToLowerInvariant()}(CAST({A(a[0])} AS text), {A(a[1])})"; break;
                case "CHARINDEX" when a.Count == 2: r = $"strpos({A(a[1])}, {A(a[0])})"; break;
                case "SPACE": r = $"repeat(' ', {A(a[0])})"; break;
                case "REPLICATE": r = $"repeat({A(a[0])}, {A(a[1])})"; break;
                case "YEAR" or "MONTH" or "DAY": r = $"CAST(EXTRACT({w} FROM CAST({A(a[0])} AS timestamp)) AS int)"; break;
                case "DATEPART" when Parts.ContainsKey(Word(a[0])): r = $"CAST(EXTRACT({Parts[Word(a[0])]} FROM CAST({A(a[1])} AS timestamp)) AS int)"; break;
                case "DATEADD" when Parts.ContainsKey(Word(a[0])): r = $"(CAST({A(a[2])} AS timestamp) + {A(a[1])} * INTERVAL '1 {Parts[Word(a[0])]}')"; break;
                case "DATEDIFF" when Parts.ContainsKey(Word(a[0])): r = DateDiff(Parts[Word(a[0])], A(a[1]), A(a[2])); break;
                case "CAST":
                    {
                        int asAt = -1; int d = 0;
                        for (int x = a[0].Item1; x < a[0].Item2; x++) { if (t[x].Is("(")) d++; else if (t[x].Is(")")) d--; else if (d == 0 && t[x].Is("AS")) asAt = x; }
                        if (asAt < 0) return false;
                        r = $"CAST({Level(a[0].Item1, asAt).Trim()} AS {CastType(asAt + 1, a[0].Item2)})";
                        break;
                    }
                case "CONVERT":
                    {
                        string ty = CastType(a[0].Item1, a[0].Item2), x = A(a[1]);
                        string style = a.Count > 2 ? Word(a[2]) : null;
                        bool text = Regex.IsMatch(ty, "^(var)?char", RegexOptions.IgnoreCase);
                        if (text && style != null && DateStyles.TryGetValue(style, out string fmt))
                        {
                            r = $"to_char(CAST({x} AS timestamp), '{fmt}')";
                            var m = Regex.Match(ty, @"\((\d+)\)");
                            if (m.Success) r = $"left({r}, {m.Groups[1].Value})";
                        }
                        else r = $"CAST({x} AS {ty})";
                        break;
                    }
            }
            if (r == null) return false;
            sb.Append(r); return true;
        }

        static string DateDiff(string part, string a, string b) => part switch
        {
            "day" => $"(CAST({b} AS date) - CAST({a} AS date))",
            "week" => $"((CAST({b} AS date) - CAST({a} AS date)) / 7)",
            "month" => $"CAST((EXTRACT(year FROM CAST({b} AS timestamp)) * 12 + EXTRACT(month FROM CAST({b} AS timestamp))) - (EXTRACT(year FROM CAST({a} AS timestamp)) * 12 + EXTRACT(month FROM CAST({a} AS timestamp))) AS int)",
            "year" => $"CAST(EXTRACT(year FROM CAST({b} AS timestamp)) - EXTRACT(year FROM CAST({a} AS timestamp)) AS int)",
            _ => $"CAST(EXTRACT(epoch FROM date_trunc('{part}', CAST({b} AS timestamp)) - date_trunc('{part}', CAST({a} AS timestamp))) / {(part == "hour" ? 3600 : part == "minute" ? 60 : 1)} AS int)",
        };
    }
}
