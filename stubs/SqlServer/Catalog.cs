// Stand-in for Microsoft SQL Server: one catalog (database) kept in one SQLite file.
// Japanese_CI_AS のように大文字小文字・全角半角・かなの区別をしない照合順序 JA と like() をここで登録する。
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;

namespace SqlServerStandIn;

sealed class Catalog
{
    public static string DataDir, SchemaDir, SampleDir;
    static readonly Dictionary<string, Catalog> s_all = new(StringComparer.OrdinalIgnoreCase);

    public readonly string Name;
    public readonly SqliteConnection Conn;
    public readonly object Gate = new();
    /// <summary>全角半角・大小を畳んだ名前 → スキーマ上の表/ビュー名</summary>
    public Dictionary<string, string> Tables = new();
    /// <summary>表/ビュー名 → 列名 → 宣言型</summary>
    public Dictionary<string, Dictionary<string, string>> Columns = new();

    /// <summary>カタログを開く。無ければスキーマから作る。スキーマも無いカタログは Nothing。</summary>
    public static Catalog Open(string name)
    {
        // A name with any character other than letters, digits and underscore gives null here,
        // while SQL Server also accepts such database names when they are delimited.
        if (string.IsNullOrEmpty(name) || !Regex.IsMatch(name, @"^\w+$")) return null;
        lock (s_all)
        {
            if (s_all.TryGetValue(name, out var c)) return c;
            string file = Path.Combine(DataDir, name + ".db");
            string schema = Path.Combine(SchemaDir, name + ".sql");
            bool create = !File.Exists(file);
            if (create && !File.Exists(schema)) return null;
            c = new Catalog(name, file, create ? schema : null);
            s_all[name] = c;
            return c;
        }
    }

    Catalog(string name, string file, string schema)
    {
        Name = name;
        Conn = new SqliteConnection("Data Source=" + file);
        Conn.Open();
        Conn.CreateCollation("JA", (a, b) => string.CompareOrdinal(Fold(a, true), Fold(b, true)));
        Conn.CreateFunction<object, object, object>("like", (pattern, value) =>
            pattern == null || value == null ? null : (object)(Like(Convert.ToString(value, CultureInfo.InvariantCulture),
                                                                     Convert.ToString(pattern, CultureInfo.InvariantCulture)) ? 1L : 0L),
            isDeterministic: true);
        // Only CHAR, VARCHAR, NCHAR and NVARCHAR declared with a numeric length get COLLATE JA, so
        // columns such as NVARCHAR(MAX), TEXT or NTEXT keep SQLite's binary, case-sensitive
        // comparison; SQL Server gives them the database collation.
        if (schema != null)
        {
            // 文字列の列には照合順序 JA を付けて作る (スキーマ自体は素の CREATE TABLE のまま)
            string ddl = Regex.Replace(File.ReadAllText(schema),
                @"\b(N?VARCHAR|N?CHAR)\s*\(\s*\d+\s*\)", "$0 COLLATE JA", RegexOptions.IgnoreCase);
            string sample = SampleDir == null ? null : Path.Combine(SampleDir, name + ".sql");
            if (sample != null && File.Exists(sample)) ddl += "\n;\n" + File.ReadAllText(sample);
            try { Exec(ddl); }
            catch
            {
                // 作りかけのファイルを残さない
                Conn.Close();
                SqliteConnection.ClearAllPools();
                File.Delete(file);
                throw;
            }
        }
        LoadMeta();
    }

    void Exec(string sql)
    {
        using var tx = Conn.BeginTransaction();
        using var cmd = Conn.CreateCommand();
        cmd.Transaction = tx;
        cmd.CommandText = sql;
        cmd.ExecuteNonQuery();
        tx.Commit();
    }

    /// <summary>表・ビューと列の宣言型を読み直す</summary>
    public void LoadMeta()
    {
        var tables = new Dictionary<string, string>();
        var cols = new Dictionary<string, Dictionary<string, string>>();
        var names = new List<string>();
        using (var cmd = Conn.CreateCommand())
        {
            cmd.CommandText = "SELECT name FROM sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite%'";
            using var r = cmd.ExecuteReader();
            while (r.Read()) names.Add(r.GetString(0));
        }
        foreach (var n in names)
        {
            tables[FoldName(n)] = n;
            var c = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            using var cmd = Conn.CreateCommand();
            cmd.CommandText = "PRAGMA table_info(\"" + n.Replace("\"", "\"\"") + "\")";
            using var r = cmd.ExecuteReader();
            while (r.Read()) c[r.GetString(1)] = r.IsDBNull(2) ? "" : r.GetString(2);
            cols[n] = c;
        }
        Tables = tables;
        Columns = cols;
    }

    /// <summary>表名の比較用: 全角英数記号を半角に、大文字に (Ｔ＿貸出 = T＿貸出 = T_貸出)</summary>
    public static string FoldName(string s)
    {
        // Names are folded only for width and case, so katakana and hiragana spellings of a table
        // name differ here, unlike SQL Server under a kana-insensitive collation such as
        // Japanese_CI_AS.
        var sb = new StringBuilder(s.Length);
        foreach (char ch in s) sb.Append(ch >= '\uFF01' && ch <= '\uFF5E' ? (char)(ch - 0xFEE0) : ch);
        return sb.ToString().ToUpperInvariant();
    }

    /// <summary>文字列比較用: NFKC (全角半角)、カタカナ→ひらがな、小文字、(trim なら) 末尾の空白を除く</summary>
    public static string Fold(string s, bool trim)
    {
        if (s == null) return null;
        var n = s.Normalize(NormalizationForm.FormKC);
        var sb = new StringBuilder(n.Length);
        foreach (char ch in n) sb.Append(ch >= '\u30A1' && ch <= '\u30F6' ? (char)(ch - 0x60) : ch);
        var f = sb.ToString().ToLowerInvariant();
        return trim ? f.TrimEnd(' ') : f;
    }

    static readonly Dictionary<string, Regex> s_like = new();

    /// <summary>SQL Server の LIKE (% _ [..]) を照合順序 JA の畳み込みで行う</summary>
    public static bool Like(string value, string pattern)
    {
        Regex re;
        lock (s_like)
        {
            if (!s_like.TryGetValue(pattern, out re))
            {
                var p = Fold(pattern, false);
                var sb = new StringBuilder("^");
                for (int i = 0; i < p.Length; i++)
                {
                    char ch = p[i];
                    if (ch == '%') sb.Append(".*");
                    else if (ch == '_') sb.Append('.');
                    else if (ch == '[' && p.IndexOf(']', i + 1) > i + 1)
                    {
                        int j = p.IndexOf(']', i + 1);
                        string cls = p.Substring(i + 1, j - i - 1);
                        bool neg = cls.StartsWith("^");
                        if (neg) cls = cls.Substring(1);
                        sb.Append(neg ? "[^" : "[").Append(cls.Replace("\\", "\\\\").Replace("[", "\\[")).Append(']');
                        i = j;
                    }
                    else sb.Append(Regex.Escape(ch.ToString()));
                }
                sb.Append('$');
                re = new Regex(sb.ToString(), RegexOptions.Singleline | RegexOptions.CultureInvariant);
                s_like[pattern] = re;
            }
        }
        return re.IsMatch(Fold(value, false).TrimEnd(' ')) || re.IsMatch(Fold(value, false));
    }
}
