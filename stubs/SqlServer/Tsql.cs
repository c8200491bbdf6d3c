// Stand-in for SQL Server, used because none runs here: this file turns the T-SQL the program
// sends into SQLite's dialect (statement split, dbo., TOP, +, N'', bit and date values, DDL).
using System.Globalization;
using System.Text;
using Microsoft.Data.Sqlite;

enum K { Word, QId, Str, Num, Par, Op }

sealed class Tok
{
    public K Kind; public string Text;
    public Tok(K k, string t) { Kind = k; Text = t; }
    public bool Is(string w) => (Kind == K.Word || Kind == K.Op) && string.Equals(Text, w, StringComparison.OrdinalIgnoreCase);
    public bool IsName => Kind == K.Word || Kind == K.QId;
    public override string ToString() => Kind switch
    {
        K.Str => "'" + Text.Replace("'", "''") + "'",
        K.QId => Text.Contains(']') ? "\"" + Text.Replace("\"", "\"\"") + "\"" : "[" + Text + "]",
        _ => Text
    };
}

sealed class Col { public string Name, Decl; public bool Pk, Ident; }

sealed class Schema
{
    public Dictionary<string, List<Col>> Tables = new(StringComparer.OrdinalIgnoreCase);
    static readonly Dictionary<string, (long, Schema)> cache = new();

    public static Schema Load(SqliteConnection c)
    {
        long ver = Scalar(c, "PRAGMA schema_version");
        if (cache.TryGetValue(c.DataSource, out var e) && e.Item1 == ver) return e.Item2;
        var s = new Schema();
        var names = new List<(string, string)>();
        using (var cmd = new SqliteCommand("SELECT name, sql FROM sqlite_master WHERE type='table' AND name NOT LIKE 'sqlite%'", c))
        using (var r = cmd.ExecuteReader()) while (r.Read()) names.Add((r.GetString(0), r.IsDBNull(1) ? "" : r.GetString(1)));
        foreach (var (t, sql) in names)
        {
            var cols = new List<Col>();
            using var cmd = new SqliteCommand("SELECT name, type, pk FROM pragma_table_info(@t)", c);
            cmd.Parameters.AddWithValue("@t", t);
            using var r = cmd.ExecuteReader();
            while (r.Read())
            {
                var col = new Col { Name = r.GetString(0), Decl = r.GetString(1), Pk = r.GetInt64(2) > 0 };
                col.Ident = col.Pk && col.Decl.Equals("INTEGER", StringComparison.OrdinalIgnoreCase) && sql.Contains("AUTOINCREMENT", StringComparison.OrdinalIgnoreCase);
                cols.Add(col);
            }
            s.Tables[t] = cols;
        }
        cache[c.DataSource] = (ver, s);
        return s;
    }

    public static long Scalar(SqliteConnection c, string sql)
    {
        using var cmd = new SqliteCommand(sql, c);
        return Convert.ToInt64(cmd.ExecuteScalar() ?? 0L);
    }

    public Col Find(string table, string col) =>
        table != null && Tables.TryGetValue(table, out var cs) ? cs.FirstOrDefault(x => x.Name.Equals(col, StringComparison.OrdinalIgnoreCase)) : null;

    // The kind (bit, datetime, text, int, bigint, float) of a column, looked up first in the
    // statement's own tables.
    public string Kind(string col, IEnumerable<string> prefer)
    {
        foreach (var t in prefer.Concat(Tables.Keys))
            if (Find(t, col) is Col c) return DeclKind(c.Decl);
        return null;
    }

    public static string DeclKind(string decl)
    {
        if (string.IsNullOrEmpty(decl)) return null;
        var d = decl.ToUpperInvariant();
        if (d.StartsWith("BIT")) return "bit";
        if (d.Contains("DATE") || d.Contains("TIME")) return "datetime";
        if (d.Contains("CHAR") || d.Contains("TEXT") || d.Contains("CLOB") || d.Contains("XML")) return "text";
        if (d.Contains("BIGINT")) return "bigint";
        if (d.Contains("INT")) return "int";
        if (d.Contains("FLOAT") || d.Contains("REAL") || d.Contains("DOUB") || d.Contains("DEC") || d.Contains("NUM") || d.Contains("MONEY")) return "float";
        return null;
    }
}

static class Tsql
{
    static readonly HashSet<string> Starts = new(StringComparer.OrdinalIgnoreCase)
    { "SELECT", "INSERT", "UPDATE", "DELETE", "CREATE", "DROP", "ALTER", "SET", "USE", "DBCC", "DECLARE", "EXEC", "EXECUTE", "TRUNCATE", "PRINT", "BEGIN", "COMMIT", "ROLLBACK", "IF", "GO" };
    /// <summary>
    /// Dates in text are always read as en-US, whereas SQL Server reads ambiguous ones by the
    /// session's language or SET DATEFORMAT.
    /// </summary>
    static readonly CultureInfo US = CultureInfo.GetCultureInfo("en-US");

    public static List<Tok> Tokenize(string s)
    {
        var r = new List<Tok>();
        for (int i = 0; i < s.Length;)
        {
            char c = s[i];
            if (char.IsWhiteSpace(c)) { i++; continue; }
            if (c == '-' && i + 1 < s.Length && s[i + 1] == '-') { while (i < s.Length && s[i] != '\n') i++; continue; }
            if (c == '/' && i + 1 < s.Length && s[i + 1] == '*') { int e = s.IndexOf("*/", i + 2); i = e < 0 ? s.Length : e + 2; continue; }
            if (c == '\'' || c == '[' || c == '"' || ((c == 'N' || c == 'n') && i + 1 < s.Length && s[i + 1] == '\''))
            {
                if (c == 'N' || c == 'n') c = s[++i];
                char close = c == '[' ? ']' : c;
                var sb = new StringBuilder();
                for (i++; i < s.Length; i++)
                {
                    if (s[i] == close) { if (i + 1 < s.Length && s[i + 1] == close) { sb.Append(close); i++; continue; } i++; break; }
                    sb.Append(s[i]);
                }
                r.Add(new Tok(c == '\'' ? K.Str : K.QId, sb.ToString()));
                continue;
            }
            int st = i;
            if (char.IsDigit(c) || (c == '.' && i + 1 < s.Length && char.IsDigit(s[i + 1])))
            {
                if (c == '0' && i + 1 < s.Length && (s[i + 1] == 'x' || s[i + 1] == 'X')) for (i += 2; i < s.Length && Uri.IsHexDigit(s[i]); i++) { }
                else
                {
                    while (i < s.Length && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                    if (i + 1 < s.Length && (s[i] == 'e' || s[i] == 'E') && (char.IsDigit(s[i + 1]) || s[i + 1] == '-' || s[i + 1] == '+'))
                        for (i += 2; i < s.Length && char.IsDigit(s[i]); i++) { }
                }
                r.Add(new Tok(K.Num, s[st..i]));
                continue;
            }
            if (c == '@' || c == '_' || c == '#' || char.IsLetter(c))
            {
                for (i++; i < s.Length && (char.IsLetterOrDigit(s[i]) || s[i] is '_' or '@' or '$' or '#'); i++) { }
                r.Add(new Tok(c == '@' ? K.Par : K.Word, s[st..i]));
                continue;
            }
            string two = i + 1 < s.Length ? s.Substring(i, 2) : "";
            if (two is "<>" or "<=" or ">=" or "!=" or "||" or "!<" or "!>") { r.Add(new Tok(K.Op, two)); i += 2; continue; }
            r.Add(new Tok(K.Op, c.ToString())); i++;
        }
        return r;
    }

    static IEnumerable<Tok> Top(List<Tok> l, int from = 0)
    {
        int d = 0;
        for (int i = from; i < l.Count; i++)
        {
            if (l[i].Is(")")) d--;
            if (d == 0) yield return l[i];
            if (l[i].Is("(")) d++;
        }
    }

    // Splits a batch into statements: at ';' and, as SQL Server does, where a new statement's
    // first keyword follows without one.
    public static List<List<Tok>> Split(string text)
    {
        var res = new List<List<Tok>>();
        var cur = new List<Tok>();
        int depth = 0;
        foreach (var t in Tokenize(text))
        {
            if (t.Is(")")) depth--;
            bool top = depth == 0;
            if (t.Is("(")) depth++;
            if (top && t.Is(";")) { if (cur.Count > 0) res.Add(cur); cur = new(); continue; }
            if (top && t.Kind == K.Word && Starts.Contains(t.Text) && cur.Count > 0 && !Continues(cur, t)) { res.Add(cur); cur = new(); }
            cur.Add(t);
        }
        if (cur.Count > 0) res.Add(cur);
        return res;
    }

    static bool Continues(List<Tok> cur, Tok t)
    {
        var first = cur[0]; var prev = cur[^1];
        if (first.Is("IF") && !Top(cur, 1).Any(x => x.Kind == K.Word && Starts.Contains(x.Text))) return true;
        if (prev.Is("UNION") || prev.Is("ALL") || prev.Is("EXCEPT") || prev.Is("INTERSECT") || prev.Is("AS") || (prev.Is("ON") && (t.Is("DELETE") || t.Is("UPDATE")))) return true;
        if (t.Is("SELECT") && first.Is("INSERT") && !Top(cur).Any(x => x.Is("VALUES") || x.Is("SELECT"))) return true;
        if (t.Is("SET") && (prev.Is("DELETE") || prev.Is("UPDATE") || (first.Is("UPDATE") && !Top(cur).Any(x => x.Is("SET"))))) return true;
        return false;
    }

    public static int Match(List<Tok> l, int open)
    {
        int d = 0;
        for (int i = open; i < l.Count; i++) { if (l[i].Is("(")) d++; else if (l[i].Is(")") && --d == 0) return i; }
        return l.Count;
    }

    public static bool IsStart(Tok t) => t.Kind == K.Word && Starts.Contains(t.Text);

    // Milliseconds kept when there are any, as SQL Server's datetime does (log rows ordered by time).
    public static string Iso(DateTime d) => d.ToString(d.Ticks % TimeSpan.TicksPerSecond == 0 ? "yyyy-MM-dd HH:mm:ss" : "yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture);

    // A date written as text in the site's culture (en-US) or as ISO, turned into ISO.
    public static object ToIso(object v) =>
        v is string s && s.Length >= 6 && DateTime.TryParse(s, US, DateTimeStyles.AllowWhiteSpaces, out var d) ? Iso(d) : v;

    // '' (or blanks) into an int column is 0 in SQL Server; SQLite would keep the text.
    public static object ToInt(object v) => v is string s && s.Trim().Length == 0 ? 0L : v;

    public static object ToBit(object v) => v is string s ? (s.Trim().ToLowerInvariant() switch { "true" => 1L, "false" => 0L, _ => v }) : v;

    static List<Tok> StripDbo(List<Tok> l)
    {
        var r = new List<Tok>();
        for (int i = 0; i < l.Count; i++)
        {
            if (l[i].IsName && l[i].Text.Equals("dbo", StringComparison.OrdinalIgnoreCase) && i + 1 < l.Count && l[i + 1].Is(".")) { i++; continue; }
            r.Add(l[i]);
        }
        return r;
    }

    // Drops what only SQL Server's DDL knows: CLUSTERED, WITH (...) options, ON [PRIMARY].
    static List<Tok> Clean(List<Tok> l)
    {
        var r = new List<Tok>();
        for (int i = 0; i < l.Count; i++)
        {
            var t = l[i];
            if (t.Is("CLUSTERED") || t.Is("NONCLUSTERED")) continue;
            if (t.Is("WITH") && i + 1 < l.Count && l[i + 1].Is("(")) { i = Match(l, i + 1); continue; }
            if ((t.Is("ON") || t.Is("TEXTIMAGE_ON")) && i + 1 < l.Count && l[i + 1].IsName && l[i + 1].Text.Equals("PRIMARY", StringComparison.OrdinalIgnoreCase)
                && !(i + 2 < l.Count && (l[i + 2].Is("KEY") || l[i + 2].Is("(")))) { i++; continue; }
            r.Add(t);
        }
        return r;
    }

    static List<List<Tok>> Items(List<Tok> l, int s, int e)
    {
        var res = new List<List<Tok>> { new() };
        int d = 0;
        for (int i = s; i < e; i++)
        {
            if (l[i].Is("(")) d++; else if (l[i].Is(")")) d--;
            if (d == 0 && l[i].Is(",")) res.Add(new()); else res[^1].Add(l[i]);
        }
        return res;
    }

    // For INSERT: which value tokens (a literal or a parameter, maybe in parentheses) go into which column.
    static Dictionary<Tok, string> InsertTargets(List<Tok> l, Schema sc)
    {
        var r = new Dictionary<Tok, string>();
        int i = 1;
        if (i < l.Count && l[i].Is("INTO")) i++;
        if (i >= l.Count) return r;
        string table = l[i++].Text;
        while (i + 1 < l.Count && l[i].Is(".")) { table = l[i + 1].Text; i += 2; }
        List<string> cols;
        if (i < l.Count && l[i].Is("("))
        {
            int e = Match(l, i);
            cols = l.Skip(i + 1).Take(e - i - 1).Where(t => t.IsName).Select(t => t.Text).ToList();
            i = e + 1;
        }
        else cols = sc.Tables.TryGetValue(table, out var tc) ? tc.Select(c => c.Name).ToList() : new();
        void Map(List<List<Tok>> items)
        {
            for (int k = 0; k < items.Count && k < cols.Count; k++)
            {
                var v = items[k].Where(t => !t.Is("(") && !t.Is(")")).ToList();
                if (v.Count == 1 && (v[0].Kind == K.Str || v[0].Kind == K.Par)) r[v[0]] = cols[k];
            }
        }
        if (i < l.Count && l[i].Is("VALUES"))
            for (i++; i < l.Count && l[i].Is("(");)
            {
                int e = Match(l, i);
                Map(Items(l, i + 1, e));
                i = e + 1;
                if (i < l.Count && l[i].Is(",")) i++; else break;
            }
        else if (i < l.Count && l[i].Is("SELECT"))
        {
            int e = i + 1, d = 0;
            for (; e < l.Count; e++) { if (l[e].Is("(")) d++; else if (l[e].Is(")")) d--; else if (d == 0 && l[e].Is("FROM")) break; }
            Map(Items(l, i + 1, e));
        }
        return r;
    }

    static bool Cmp(Tok t) => t.Kind == K.Op && t.Text is "=" or "<>" or "!=" or "<" or ">" or "<=" or ">=";

    static readonly HashSet<string> Clause = new(StringComparer.OrdinalIgnoreCase)
    { "WHERE", "ORDER", "GROUP", "HAVING", "INNER", "LEFT", "RIGHT", "FULL", "CROSS", "JOIN", "ON", "UNION", "EXCEPT", "INTERSECT" };

    /// <summary>
    /// Only name, type and xtype exist here, and anything that is not a table, view or trigger,
    /// indexes included, shows as 'K'. SQL Server's sysobjects has many more columns and lists no
    /// indexes.
    /// </summary>
    const string SysObjects = "(SELECT name, t AS type, t AS xtype FROM (SELECT name COLLATE NOCASE AS name, CASE type WHEN 'table' THEN 'U' WHEN 'view' THEN 'V' WHEN 'trigger' THEN 'TR' ELSE 'K' END AS t FROM sqlite_master WHERE name NOT LIKE 'sqlite%'))";

    public static string Translate(List<Tok> stmt, Schema sc, IDictionary<string, object> pars)
    {
        var l = StripDbo(stmt);
        if (l[0].Is("CREATE")) l = Clean(l);
        if (l.Count > 2 && l[0].Is("CREATE") && l[1].Is("TABLE")) return CreateTable(l, sc, pars);
        return Emit(l, sc, pars, null);
    }

    static string CreateTable(List<Tok> l, Schema sc, IDictionary<string, object> pars)
    {
        int open = l.FindIndex(t => t.Is("("));
        int close = Match(l, open);
        var name = Emit(l.GetRange(2, open - 2), sc, pars, null);
        var defs = Items(l, open + 1, close);
        bool IsCons(List<Tok> d) => d.Count > 0 && (d[0].Is("CONSTRAINT") || d[0].Is("PRIMARY") || d[0].Is("UNIQUE") || d[0].Is("FOREIGN") || d[0].Is("CHECK"));
        var ident = defs.Where(d => !IsCons(d) && d.Any(t => t.Is("IDENTITY"))).Select(d => d[0].Text).FirstOrDefault();
        var outDefs = new List<string>();
        foreach (var d in defs.Where(d => d.Count > 0))
        {
            if (IsCons(d))
            {
                var names = d.SkipWhile(t => !t.Is("(")).Where(t => t.IsName && !t.Is("ASC") && !t.Is("DESC")).ToList();
                if (ident != null && d.Any(t => t.Is("PRIMARY")) && names.Count == 1 && names[0].Text.Equals(ident, StringComparison.OrdinalIgnoreCase)) continue;
                outDefs.Add(Emit(d, sc, pars, null));
                continue;
            }
            int j = 2;
            string type = d.Count > 1 ? d[1].Text : "", args = "";
            if (j < d.Count && d[j].Is("("))
            {
                int e = Match(d, j);
                if (d.Skip(j + 1).Take(e - j - 1).All(t => t.Kind == K.Num || t.Is(","))) args = "(" + string.Join(",", d.Skip(j + 1).Take(e - j - 1).Where(t => t.Kind == K.Num).Select(t => t.Text)) + ")";
                j = e + 1;
            }
            var rest = new List<Tok>();
            for (; j < d.Count; j++)
            {
                if (d[j].Is("IDENTITY")) { if (j + 1 < d.Count && d[j + 1].Is("(")) j = Match(d, j + 1); continue; }
                if (d[j].Is("COLLATE") || d[j].Is("ROWGUIDCOL")) { if (d[j].Is("COLLATE")) j++; continue; }
                rest.Add(d[j]);
                if (d[j].Is("KEY") && d[0].Text == ident) rest.Add(new Tok(K.Word, "AUTOINCREMENT"));
            }
            string kind = Schema.DeclKind(type);
            // The first IDENTITY column always becomes INTEGER PRIMARY KEY AUTOINCREMENT, whatever
            // its declared type. SQL Server keeps the declared type and lets an identity column
            // sit apart from the primary key.
            string t2 = d[0].Text == ident ? "INTEGER" : kind == "text" ? type + args + " COLLATE NOCASE" : type + args;
            if (d[0].Text == ident && !rest.Any(t => t.Is("KEY"))) rest.AddRange(Tokenize("PRIMARY KEY AUTOINCREMENT"));
            outDefs.Add(d[0] + " " + t2 + " " + Emit(rest, sc, pars, kind));
        }
        return "CREATE TABLE " + name + " (" + string.Join(", ", outDefs) + ")";
    }

    static string Emit(List<Tok> l, Schema sc, IDictionary<string, object> pars, string defKind)
    {
        var tables = l.Where(t => t.IsName && sc.Tables.ContainsKey(t.Text)).Select(t => t.Text).Distinct(StringComparer.OrdinalIgnoreCase).ToList();
        string KindOf(string c) => sc.Kind(c, tables);
        var pos = l.Count > 0 && l[0].Is("INSERT") ? InsertTargets(l, sc) : new Dictionary<Tok, string>();
        var o = new StringBuilder();
        var tops = new List<(int d, string n)>();
        int depth = 0;
        void Put(string s) { if (o.Length > 0 && s != "." && o[^1] != '.') o.Append(' '); o.Append(s); }
        void Limit(int d) { foreach (var x in tops.Where(x => x.d == d).ToList()) { Put("LIMIT " + x.n); tops.Remove(x); } }
        int Last(int j) { while (j + 2 < l.Count && l[j + 1].Is(".")) j += 2; return j; }
        bool IsText(Tok x) => x.Kind == K.Str || (x.Kind == K.Par && pars != null && pars.TryGetValue(x.Text, out var v) && v is string)
            || (x.IsName && KindOf(x.Text) == "text");
        string Ctx(int i)
        {
            if (pos.TryGetValue(l[i], out var c)) return c;
            if (i >= 2 && Cmp(l[i - 1]) && l[i - 2].IsName) return l[i - 2].Text;
            if (i + 2 < l.Count && Cmp(l[i + 1])) { int j = Last(i + 2); if (l[j].IsName) return l[j].Text; }
            return null;
        }
        for (int i = 0; i < l.Count; i++)
        {
            var t = l[i];
            string u = t.Kind == K.Word ? t.Text.ToUpperInvariant() : null;
            bool call = i + 1 < l.Count && l[i + 1].Is("("), empty = call && i + 2 < l.Count && l[i + 2].Is(")");
            if (t.Is("(")) { depth++; Put("("); continue; }
            if (t.Is(")")) { Limit(depth); depth--; Put(")"); continue; }
            if (u == "TOP" && i > 0 && (l[i - 1].Is("SELECT") || l[i - 1].Is("DISTINCT")) && i + 1 < l.Count)
            {
                if (call) { tops.Add((depth, l[i + 2].Text)); i = Match(l, i + 1); } else tops.Add((depth, l[++i].Text));
                continue;
            }
            // datetime() yields text to the whole second, whereas SQL Server's GETDATE carries
            // fractions of a second.
            if ((u == "GETDATE" || u == "GETUTCDATE") && empty) { Put(u == "GETDATE" ? "(datetime('now','localtime'))" : "(datetime('now'))"); i += 2; continue; }
            if (u == "SCOPE_IDENTITY" && empty) { Put("last_insert_rowid()"); i += 2; continue; }
            if (u == "WITH" && call && i > 0 && l[i - 1].IsName) { i = Match(l, i + 1); continue; } // table hints: SQLite writes one at a time
            // SQLite's LENGTH counts trailing blanks, which SQL Server's LEN leaves out.
            if (call && u is "ISNULL" or "LEN" or "SUBSTRING") { Put(u == "ISNULL" ? "IFNULL" : u == "LEN" ? "LENGTH" : "SUBSTR"); continue; }
            if (t.IsName && !call && t.Text.Equals("sysobjects", StringComparison.OrdinalIgnoreCase) && !(i > 0 && l[i - 1].Is(".")))
            {
                bool alias = i + 1 < l.Count && (l[i + 1].Is("AS") || (l[i + 1].IsName && !Clause.Contains(l[i + 1].Text)));
                Put(SysObjects + (alias ? "" : " AS sysobjects"));
                continue;
            }
            // Concatenation is recognized only beside a string literal, a parameter bound to a
            // string, or a column of text kind. With other text operands, such as function
            // results, the + stays and SQLite adds them as numbers.
            if (t.Is("+") && i > 0 && i + 1 < l.Count && l[i - 1].Kind != K.Num && l[i + 1].Kind != K.Num && (IsText(l[i - 1]) || IsText(l[Last(i + 1)])))
            { Put("||"); continue; }
            if (t.Kind == K.Par)
            {
                var pu = t.Text.ToUpperInvariant();
                if (pu == "@@IDENTITY") { Put("last_insert_rowid()"); continue; }
                if (pu == "@@ROWCOUNT") { Put("changes()"); continue; }
                var c = Ctx(i); var k = c == null ? null : KindOf(c);
                Put(k == "bit" ? "tsql_bit(" + t.Text + ")" : k == "datetime" ? "tsql_date(" + t.Text + ")" : k is "int" or "bigint" ? "tsql_int(" + t.Text + ")" : t.Text);
                continue;
            }
            if (t.Kind == K.Str)
            {
                var c = Ctx(i); var k = c == null ? defKind : KindOf(c);
                object v = k == "bit" ? ToBit(t.Text) : k == "datetime" ? ToIso(t.Text) : k is "int" or "bigint" ? ToInt(t.Text) : t.Text;
                Put(v is long n ? n.ToString() : new Tok(K.Str, (string)v).ToString());
                continue;
            }
            Put(t.ToString());
        }
        Limit(0);
        return o.ToString();
    }
}
