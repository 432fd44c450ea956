// Stand-in for Microsoft SQL Server: the part of T-SQL that 006's SQL uses, rewritten for SQLite.
// 表名の全角半角を畳む / ISNULL → COALESCE / 文字列の + → || / UPDATE の SET t.列 の修飾を外す /
// 日付の文字列を yyyy/MM/dd[ HH:mm:ss] にそろえる / @名前 を SQLite の引数にする。
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;

namespace SqlServerStandIn;

/// <summary>SQL Server のエラー番号と文言で返すエラー</summary>
sealed class SqlError : Exception
{
    public readonly int Number;
    public SqlError(int number, string message) : base(message) { Number = number; }
}

enum Tk { Ws, Str, Ident, QIdent, Num, Param, Punct }

sealed class Token
{
    public Tk Kind;
    public string Text;
    public Token(Tk kind, string text) { Kind = kind; Text = text; }
    public bool Is(string word) => (Kind == Tk.Ident || Kind == Tk.Punct) && string.Equals(Text, word, StringComparison.OrdinalIgnoreCase);
    /// <summary>識別子の名前 ([x] "x" の括弧を外したもの)</summary>
    public string Name => Kind == Tk.QIdent ? Text.Substring(1, Text.Length - 2) : Text;
    public bool IsName => Kind == Tk.Ident || Kind == Tk.QIdent;
    public override string ToString() => Text;
}

/// <summary>結果の列 1 つについて SELECT の並びから分かること</summary>
sealed class SelectItem
{
    public string Name;     // 列名 (別名、列そのもの、式なら "")
    public string TypeHint; // 宣言型の見当 (分からなければ null)
}

/// <summary>SQLite に渡す 1 文</summary>
sealed class Statement
{
    public string Sql;
    public string Verb;
    public List<KeyValuePair<string, object>> Args = new();
    public List<SelectItem> Items;
}

static class Dates
{
    static readonly Regex s_ymd = new(@"^\s*(\d{4})[/-](\d{1,2})[/-](\d{1,2})(?:[ T]+(\d{1,2}):(\d{1,2})(?::(\d{1,2})(?:\.(\d{1,7}))?)?)?\s*$");
    static readonly Regex s_mdy = new(@"^\s*(\d{1,2})/(\d{1,2})/(\d{4})(?:\s+(\d{1,2}):(\d{1,2})(?::(\d{1,2}))?\s*([AP]M)?)?\s*$", RegexOptions.IgnoreCase);

    /// <summary>'2024/5/1', ' 2024/05/01', '2024/05/01 9:05:07', '05/01/2024' などを日付として読む</summary>
    public static bool TryParse(string s, out DateTime d)
    {
        d = default;
        if (s == null) return false;
        int y, mo, da, h = 0, mi = 0, se = 0; double frac = 0;
        var m = s_ymd.Match(s);
        if (m.Success)
        {
            y = int.Parse(m.Groups[1].Value); mo = int.Parse(m.Groups[2].Value); da = int.Parse(m.Groups[3].Value);
            if (m.Groups[4].Success) { h = int.Parse(m.Groups[4].Value); mi = int.Parse(m.Groups[5].Value); }
            if (m.Groups[6].Success) se = int.Parse(m.Groups[6].Value);
            if (m.Groups[7].Success) frac = double.Parse("0." + m.Groups[7].Value, CultureInfo.InvariantCulture);
        }
        else
        {
            m = s_mdy.Match(s);
            if (!m.Success) return false;
            mo = int.Parse(m.Groups[1].Value); da = int.Parse(m.Groups[2].Value); y = int.Parse(m.Groups[3].Value);
            if (m.Groups[4].Success) { h = int.Parse(m.Groups[4].Value); mi = int.Parse(m.Groups[5].Value); }
            if (m.Groups[6].Success) se = int.Parse(m.Groups[6].Value);
            if (m.Groups[7].Success)
            {
                bool pm = m.Groups[7].Value.ToUpperInvariant() == "PM";
                if (h == 12) h = 0;
                if (pm) h += 12;
            }
        }
        if (mo < 1 || mo > 12 || da < 1 || da > DateTime.DaysInMonth(Math.Clamp(y, 1, 9999), mo) || h > 23 || mi > 59 || se > 59) return false;
        d = new DateTime(y, mo, da, h, mi, se).AddMilliseconds(Math.Round(frac * 1000));
        return true;
    }

    /// <summary>保存する形: 時刻が 0 時なら yyyy/MM/dd、そうでなければ時刻付き</summary>
    public static string Store(DateTime d)
    {
        if (d.TimeOfDay == TimeSpan.Zero) return d.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture);
        return d.ToString(d.Millisecond == 0 ? "yyyy/MM/dd HH:mm:ss" : "yyyy/MM/dd HH:mm:ss.fff", CultureInfo.InvariantCulture);
    }
}

static class Translator
{
    public static List<Token> Tokenize(string sql)
    {
        var list = new List<Token>();
        int i = 0, n = sql.Length;
        while (i < n)
        {
            char c = sql[i];
            int start = i;
            if (char.IsWhiteSpace(c))
            {
                while (i < n && char.IsWhiteSpace(sql[i])) i++;
                list.Add(new Token(Tk.Ws, sql.Substring(start, i - start)));
            }
            else if (c == '-' && i + 1 < n && sql[i + 1] == '-')
            {
                while (i < n && sql[i] != '\n') i++;
                list.Add(new Token(Tk.Ws, " "));
            }
            else if (c == '/' && i + 1 < n && sql[i + 1] == '*')
            {
                int e = sql.IndexOf("*/", i + 2, StringComparison.Ordinal);
                i = e < 0 ? n : e + 2;
                list.Add(new Token(Tk.Ws, " "));
            }
            else if (c == '\'' || ((c == 'N' || c == 'n') && i + 1 < n && sql[i + 1] == '\''))
            {
                if (c != '\'') i++;
                i++;
                var sb = new StringBuilder();
                while (true)
                {
                    if (i >= n) throw new SqlError(105, "Unclosed quotation mark after the character string '" + sb + "'.");
                    if (sql[i] == '\'')
                    {
                        if (i + 1 < n && sql[i + 1] == '\'') { sb.Append('\''); i += 2; continue; }
                        i++;
                        break;
                    }
                    sb.Append(sql[i++]);
                }
                list.Add(new Token(Tk.Str, sb.ToString()));
            }
            else if (c == '[' || c == '"')
            {
                char close = c == '[' ? ']' : '"';
                // A bracketed or double-quoted name ends at the first closing character here, so
                // ]] or "" inside it is not read as one escaped character, as SQL Server reads it.
                int e = sql.IndexOf(close, i + 1);
                if (e < 0) throw new SqlError(105, "Unclosed quotation mark after the character string '" + sql.Substring(i + 1) + "'.");
                i = e + 1;
                list.Add(new Token(Tk.QIdent, "\"" + sql.Substring(start + 1, e - start - 1).Replace("\"", "\"\"") + "\""));
            }
            else if (c == '@')
            {
                i++;
                while (i < n && IsIdentChar(sql[i])) i++;
                list.Add(new Token(Tk.Param, sql.Substring(start, i - start)));
            }
            else if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(sql[i + 1])))
            {
                while (i < n && (char.IsDigit(sql[i]) || sql[i] == '.')) i++;
                if (i < n && (sql[i] == 'e' || sql[i] == 'E') && i + 1 < n && (char.IsDigit(sql[i + 1]) || sql[i + 1] == '-' || sql[i + 1] == '+'))
                {
                    i += 2;
                    while (i < n && char.IsDigit(sql[i])) i++;
                }
                list.Add(new Token(Tk.Num, sql.Substring(start, i - start)));
            }
            else if (c == '#')
            {
                // Access の #日付# は SQL Server では構文エラー
                int e = i + 1;
                while (e < n && !char.IsWhiteSpace(sql[e]) && sql[e] != ')') e++;
                throw new SqlError(102, "Incorrect syntax near '" + sql.Substring(i, e - i) + "'.");
            }
            else if (IsIdentChar(c))
            {
                while (i < n && IsIdentChar(sql[i])) i++;
                list.Add(new Token(Tk.Ident, sql.Substring(start, i - start)));
            }
            else
            {
                string two = i + 1 < n ? sql.Substring(i, 2) : "";
                if (two == "<>" || two == "<=" || two == ">=" || two == "!=" || two == "||") { i += 2; list.Add(new Token(Tk.Punct, two)); }
                else { i++; list.Add(new Token(Tk.Punct, c.ToString())); }
            }
        }
        return list;
    }

    static bool IsIdentChar(char c) =>
        char.IsLetterOrDigit(c) || c == '_' || c == '$' || c == '#' || (c > 0x7F && !char.IsWhiteSpace(c));

    /// <summary>T-SQL の文 (1 つまたは ; 区切りで複数) を SQLite の文にする。args は RPC の名前付き引数。</summary>
    public static List<Statement> Translate(string sql, Dictionary<string, object> args, Catalog cat)
    {
        var all = Tokenize(sql);
        var result = new List<Statement>();
        var cur = new List<Token>();
        int depth = 0;
        foreach (var t in all)
        {
            if (t.Is("(")) depth++;
            else if (t.Is(")")) depth--;
            if (depth == 0 && t.Is(";"))
            {
                AddStatement(cur, args, cat, result);
                cur = new List<Token>();
            }
            else cur.Add(t);
        }
        AddStatement(cur, args, cat, result);
        return result;
    }

    static void AddStatement(List<Token> toks, Dictionary<string, object> args, Catalog cat, List<Statement> result)
    {
        var first = toks.FirstOrDefault(t => t.Kind != Tk.Ws);
        if (first == null) return;
        var st = new Statement { Verb = first.Text.ToUpperInvariant() };
        FoldTables(toks, cat);
        if (st.Verb == "SELECT") st.Items = SelectItems(toks, cat);
        if (st.Verb == "UPDATE") StripSetQualifiers(toks);
        var outToks = Rewrite(toks, args, cat);
        var sb = new StringBuilder();
        var names = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        foreach (var t in outToks)
        {
            if (t.Kind == Tk.Param)
            {
                // Every @@ name, @@ROWCOUNT and @@IDENTITY included, gives error 137 here. SQL
                // Server answers these system functions with values.
                if (t.Text.StartsWith("@@")) throw new SqlError(137, "Must declare the scalar variable \"" + t.Text + "\".");
                if (!names.TryGetValue(t.Text, out var pn))
                {
                    if (args == null || !args.TryGetValue(t.Text, out var v))
                        throw new SqlError(137, "Must declare the scalar variable \"" + t.Text + "\".");
                    pn = "@p" + names.Count;
                    names[t.Text] = pn;
                    st.Args.Add(new KeyValuePair<string, object>(pn, BindValue(v)));
                }
                sb.Append(pn);
            }
            else if (t.Kind == Tk.Str) sb.Append('\'').Append(t.Text.Replace("'", "''")).Append('\'');
            // T-SQL は 0AND のように数のすぐ後ろに語が続いても分けて読む。SQLite は読めないので空白を入れる
            else { sb.Append(t.Text); if (t.Kind == Tk.Num) sb.Append(' '); }
        }
        st.Sql = sb.ToString();
        result.Add(st);
    }

    /// <summary>引数の値を SQLite に渡す形に: 日付は保存形の文字列、decimal は double</summary>
    static object BindValue(object v)
    {
        switch (v)
        {
            case null: return DBNull.Value;
            case DateTime d: return Dates.Store(d);
            // A decimal argument becomes a double here, so digits beyond double precision are
            // lost. SQL Server keeps decimal values exact.
            case decimal m: return (double)m;
            case bool b: return b ? 1L : 0L;
            // Any string argument that reads as a date is passed in the stored form, so '2024-5-1'
            // reaches SQLite as '2024/05/01'. SQL Server passes an nvarchar argument unchanged and
            // converts it only where a date is needed.
            case string s: return Dates.TryParse(s, out var d2) ? Dates.Store(d2) : s;
            default: return v;
        }
    }

    /// <summary>表名・修飾子を全角半角を問わずスキーマ上の名前にそろえる</summary>
    static void FoldTables(List<Token> toks, Catalog cat)
    {
        foreach (var t in toks)
        {
            if (!t.IsName) continue;
            if (cat.Tables.TryGetValue(Catalog.FoldName(t.Name), out var canon))
            {
                t.Kind = Tk.QIdent;
                t.Text = "\"" + canon + "\"";
            }
        }
    }

    /// <summary>UPDATE t SET t.列 = … の t. を外す (SQLite は SET の左辺に修飾を許さない)</summary>
    static void StripSetQualifiers(List<Token> toks)
    {
        int depth = 0;
        bool inSet = false, atTarget = false;
        for (int i = 0; i < toks.Count; i++)
        {
            var t = toks[i];
            if (t.Kind == Tk.Ws) continue;
            if (t.Is("(")) depth++;
            else if (t.Is(")")) depth--;
            if (depth != 0) continue;
            if (t.Is("SET")) { inSet = true; atTarget = true; continue; }
            if (t.Is("WHERE") || t.Is("FROM")) { inSet = false; continue; }
            if (!inSet) continue;
            if (t.Is(",")) { atTarget = true; continue; }
            if (atTarget && t.IsName)
            {
                int j = Next(toks, i);
                if (j >= 0 && toks[j].Is("."))
                {
                    for (int k = i; k <= j; k++) toks[k] = new Token(Tk.Ws, "");
                }
            }
            atTarget = false;
        }
    }

    static int Next(List<Token> toks, int i)
    {
        for (int j = i + 1; j < toks.Count; j++) if (toks[j].Kind != Tk.Ws) return j;
        return -1;
    }

    static int Prev(List<Token> toks, int i)
    {
        for (int j = i - 1; j >= 0; j--) if (toks[j].Kind != Tk.Ws) return j;
        return -1;
    }

    /// <summary>ISNULL、文字列の +、日付の文字列を書き換える</summary>
    static List<Token> Rewrite(List<Token> toks, Dictionary<string, object> args, Catalog cat)
    {
        var o = new List<Token>();
        for (int i = 0; i < toks.Count; i++)
        {
            var t = toks[i];
            if (t.Kind == Tk.Ident && t.Is("ISNULL"))
            {
                int open = Next(toks, i);
                if (open >= 0 && toks[open].Is("("))
                {
                    int close = Match(toks, open);
                    var parts = SplitArgs(toks, open + 1, close);
                    if (parts.Count != 2)
                        throw new SqlError(174, "The isnull function requires 2 argument(s).");
                    var a = Rewrite(parts[0], args, cat);
                    var b = Rewrite(parts[1], args, cat);
                    string type = ColumnType(parts[0], cat, toks);
                    var bn = b.Where(x => x.Kind != Tk.Ws).ToList();
                    if (type != null && bn.Count == 1 && bn[0].Kind == Tk.Str && bn[0].Text.Trim() == "")
                    {
                        // ISNULL の結果は第 1 引数の型: 数値なら '' は 0、日付なら 1900/01/01
                        string k = Kind(type);
                        // A BIGINT first argument is not in this list, so ISNULL(bigintColumn, '')
                        // keeps '' here. SQL Server converts '' to 0 for bigint, as it does for
                        // int.
                        if (k == "INT" || k == "FLOAT" || k == "BIT") b = new List<Token> { new Token(Tk.Num, "0") };
                        else if (k == "DATETIME") b = new List<Token> { new Token(Tk.Str, "1900/01/01") };
                    }
                    o.Add(new Token(Tk.Ident, "COALESCE"));
                    o.Add(new Token(Tk.Punct, "("));
                    o.AddRange(a);
                    o.Add(new Token(Tk.Punct, ","));
                    o.AddRange(b);
                    o.Add(new Token(Tk.Punct, ")"));
                    i = close;
                    continue;
                }
            }
            if (t.Is("+"))
            {
                int p = Prev(toks, i), n = Next(toks, i);
                // Only a + next to a string literal or a string-valued parameter becomes || here.
                // Two text columns joined by + stay as +, which SQLite adds as numbers, while SQL
                // Server chooses concatenation from the column types.
                if ((p >= 0 && IsStringy(toks[p], args)) || (n >= 0 && IsStringy(toks[n], args)))
                {
                    o.Add(new Token(Tk.Punct, "||"));
                    continue;
                }
            }
            // Every string literal that reads as a date is rewritten, even one compared with a
            // text column or returned as a value, so SELECT '05/01/2024' yields '2024/05/01' here.
            // SQL Server keeps the literal text.
            if (t.Kind == Tk.Str && Dates.TryParse(t.Text, out var d))
            {
                o.Add(new Token(Tk.Str, Dates.Store(d)));
                continue;
            }
            o.Add(t);
        }
        return o;
    }

    static bool IsStringy(Token t, Dictionary<string, object> args) =>
        t.Kind == Tk.Str || (t.Kind == Tk.Param && args != null && args.TryGetValue(t.Text, out var v) && v is string);

    static int Match(List<Token> toks, int open)
    {
        int depth = 0;
        for (int j = open; j < toks.Count; j++)
        {
            if (toks[j].Is("(")) depth++;
            else if (toks[j].Is(")") && --depth == 0) return j;
        }
        throw new SqlError(102, "Incorrect syntax near '('.");
    }

    static List<List<Token>> SplitArgs(List<Token> toks, int from, int to)
    {
        var parts = new List<List<Token>> { new() };
        int depth = 0;
        for (int j = from; j < to; j++)
        {
            var t = toks[j];
            if (t.Is("(")) depth++;
            else if (t.Is(")")) depth--;
            if (depth == 0 && t.Is(",")) { parts.Add(new List<Token>()); continue; }
            parts[^1].Add(t);
        }
        if (parts.Count == 1 && parts[0].All(x => x.Kind == Tk.Ws)) parts.Clear();
        return parts;
    }

    /// <summary>宣言型を INT / FLOAT / BIT / DATETIME / NVARCHAR / BIGINT に分ける (分からなければ null)</summary>
    public static string Kind(string decl)
    {
        if (string.IsNullOrEmpty(decl)) return null;
        var d = decl.ToUpperInvariant();
        if (d.StartsWith("BIGINT")) return "BIGINT";
        if (d.StartsWith("BIT")) return "BIT";
        if (d.Contains("INT")) return "INT";
        if (d.Contains("FLOA") || d.Contains("REAL") || d.Contains("DOUB") || d.Contains("MONEY") || d.Contains("DEC") || d.Contains("NUMERIC")) return "FLOAT";
        if (d.Contains("DATE") || d.Contains("TIME")) return "DATETIME";
        if (d.Contains("CHAR") || d.Contains("TEXT")) return "NVARCHAR";
        return null;
    }

    /// <summary>式が [表.]列 だけなら、その列の宣言型</summary>
    static string ColumnType(List<Token> expr, Catalog cat, List<Token> statement)
    {
        var n = expr.Where(x => x.Kind != Tk.Ws).ToList();
        while (n.Count >= 3 && n[0].Is("(") && n[^1].Is(")")) n = n.GetRange(1, n.Count - 2);
        string table = null, col;
        if (n.Count == 1 && n[0].IsName) col = n[0].Name;
        else if (n.Count == 3 && n[0].IsName && n[1].Is(".") && n[2].IsName) { table = n[0].Name; col = n[2].Name; }
        else return null;
        if (table != null && cat.Columns.TryGetValue(table, out var tc))
            return tc.TryGetValue(col, out var ty) ? ty : null;
        // 修飾が無ければ文に出てくる表から探す
        foreach (var t in statement)
        {
            if (t.Kind == Tk.QIdent && cat.Columns.TryGetValue(t.Name, out var c2) && c2.TryGetValue(col, out var ty2) && ty2 != "")
                return ty2;
        }
        return null;
    }

    /// <summary>SELECT の並び: 列名 (別名 / 列 / 式は "") と型の見当。* があれば null。</summary>
    static List<SelectItem> SelectItems(List<Token> toks, Catalog cat)
    {
        int depth = 0, start = -1, end = toks.Count;
        for (int i = 0; i < toks.Count; i++)
        {
            var t = toks[i];
            if (t.Is("(")) depth++;
            else if (t.Is(")")) depth--;
            else if (depth == 0 && start < 0 && t.Is("SELECT")) start = i + 1;
            else if (depth == 0 && start >= 0 && t.Is("FROM")) { end = i; break; }
        }
        if (start < 0) return null;
        var items = new List<SelectItem>();
        foreach (var part in SplitArgs(toks, start, end))
        {
            var n = part.Where(x => x.Kind != Tk.Ws).ToList();
            if (n.Count == 0 || n.Any(x => x.Is("*") && n.Count <= 3 && (n.Count == 1 || n[^2].Is(".")))) return null;
            if (n[0].Is("DISTINCT") || n[0].Is("TOP")) return null;
            string alias = null;
            if (n.Count >= 2 && n[^1].IsName)
            {
                var before = n[^2];
                if (before.Is("AS")) { alias = n[^1].Name; n = n.GetRange(0, n.Count - 2); }
                else if (before.Is(")") || before.Kind == Tk.Str || before.Kind == Tk.Num) { alias = n[^1].Name; n = n.GetRange(0, n.Count - 1); }
            }
            else if (n.Count >= 3 && n[^1].Kind == Tk.Str && n[^2].Is("AS")) { alias = n[^1].Text; n = n.GetRange(0, n.Count - 2); }
            var item = new SelectItem();
            var colType = ColumnType(n, cat, toks);
            var inner = n;
            while (inner.Count >= 3 && inner[0].Is("(") && inner[^1].Is(")")) inner = inner.GetRange(1, inner.Count - 2);
            bool isCol = inner.Count == 1 && inner[0].IsName || inner.Count == 3 && inner[0].IsName && inner[1].Is(".") && inner[2].IsName;
            item.Name = alias ?? (isCol ? inner[^1].Name : "");
            if (isCol) item.TypeHint = colType;
            else if (inner.Count >= 2 && inner[1].Is("(") && (inner[0].Is("ISNULL") || inner[0].Is("COALESCE")))
            {
                int close = Match(inner, 1);
                var args = SplitArgs(inner, 2, close);
                if (args.Count > 0) item.TypeHint = ColumnType(args[0], cat, toks);
            }
            else if (inner.Count >= 2 && inner[0].Is("COUNT") && inner[1].Is("(")) item.TypeHint = "INT";
            else if (inner.Count == 1 && inner[0].Kind == Tk.Num) item.TypeHint = inner[0].Text.Contains('.') ? "FLOAT" : "INT";
            else if (inner.Count == 1 && inner[0].Kind == Tk.Str) item.TypeHint = "NVARCHAR";
            items.Add(item);
        }
        return items;
    }
}
