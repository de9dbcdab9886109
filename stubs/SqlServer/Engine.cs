// Stand-in for Microsoft SQL Server used for running/testing this suite; NOT a real server.
// SQLite (Microsoft.Data.Sqlite) does the SQL work; this file splits batches, rewrites the few
// T-SQL bits the suite uses, and maps SQLite results onto SQL Server column types.
using System.Data;
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;

namespace SqlServerStandIn;

sealed class Column
{
    public string Name, BaseTable, BaseColumn;
    public Kind Kind;
    public bool Nullable = true, Identity, Key, Expression;
}

sealed class ResultSet
{
    public List<Column> Cols = new();
    public List<object[]> Rows = new();
}

sealed class StmtResult
{
    public ResultSet Set;      // null for statements without a result set
    public bool Browse;        // send TABNAME/COLINFO (SET NO_BROWSETABLE ON)
    public long Count = -1;    // rows affected/returned; -1 = no DONE_COUNT
    public ushort CurCmd;      // 0xC1 SELECT, 0xC3 INSERT, 0xC4 DELETE, 0xC5 UPDATE
}

static class Engine
{
    public sealed class SqlError : Exception { public SqlError(string m) : base(m) { } }

    public static readonly object Lock = new();
    static string connString;
    static readonly Dictionary<string, List<string>> dateCols = new(StringComparer.OrdinalIgnoreCase);
    const RegexOptions RI = RegexOptions.IgnoreCase | RegexOptions.CultureInvariant;
    static readonly Regex CanonDate = new(@"^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d\.\d{3}$");

    public static void Init(string dataFile, string script)
    {
        connString = new SqliteConnectionStringBuilder { DataSource = Path.GetFullPath(dataFile), Pooling = false }.ToString();
        if (!File.Exists(dataFile))
        {
            try
            {
                using var c = Open();
                using var tx = c.BeginTransaction();
                foreach (var stmt in Split(File.ReadAllText(script)))
                {
                    string first = FirstWord(stmt);
                    // CREATE DATABASE, USE and SET statements in the schema script are skipped, so
                    // every table lands in the one SQLite file whatever database the script names.
                    if (first == "SET" || first == "USE" || Regex.IsMatch(Mask(stmt), @"^\s*CREATE\s+DATABASE\b", RI)) continue;
                    using var cmd = c.CreateCommand();
                    cmd.Transaction = tx;
                    cmd.CommandText = RewriteDdl(Rewrite(stmt));
                    cmd.ExecuteNonQuery();
                }
                tx.Commit();
                RefreshDateCols(c);
                NormalizeDates(c, null);
            }
            catch (Exception e)
            {
                SqliteConnection.ClearAllPools();
                File.Delete(dataFile);
                throw new Exception($"schema script {script} failed: {e.Message}", e);
            }
        }
        using (var c = Open()) RefreshDateCols(c);
    }

    public static SqliteConnection Open()
    {
        var c = new SqliteConnection(connString);
        c.Open();
        c.CreateFunction("GetDate", () => FormatDate(DateTime.Now), isDeterministic: false);
        c.CreateFunction("canon_dt", (object x) => x is string s && DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, out var d) ? FormatDate(d) : x);
        return c;
    }

    // ---------- dates: canonical text 'yyyy-MM-dd HH:mm:ss.fff', rounded to 1/300 s like DATETIME ----------

    public static string FormatDate(DateTime d)
    {
        long t300 = (long)Math.Round(d.TimeOfDay.Ticks * 300.0 / TimeSpan.TicksPerSecond, MidpointRounding.AwayFromZero);
        var r = d.Date.AddMilliseconds(Math.Round(t300 * 10 / 3.0, MidpointRounding.AwayFromZero));
        return r.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture);
    }

    public static DateTime ParseDate(object v)
    {
        if (v is string s && DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, out var d)) return d;
        throw new SqlError($"Conversion failed when converting date and/or time from character string '{v}'.");
    }

    public static string ToText(object v) => v switch
    {
        string s => s,
        double f => f.ToString("R", CultureInfo.InvariantCulture),
        byte[] b => Encoding.UTF8.GetString(b),
        _ => Convert.ToString(v, CultureInfo.InvariantCulture)
    };

    static void RefreshDateCols(SqliteConnection c)
    {
        dateCols.Clear();
        var tables = new List<string>();
        using (var cmd = c.CreateCommand())
        {
            cmd.CommandText = "SELECT name FROM sqlite_master WHERE type='table' AND name NOT LIKE 'sqlite_%'";
            using var r = cmd.ExecuteReader();
            while (r.Read()) tables.Add(r.GetString(0));
        }
        foreach (var t in tables)
        {
            using var cmd = c.CreateCommand();
            cmd.CommandText = $"PRAGMA table_info(\"{t}\")";
            using var r = cmd.ExecuteReader();
            while (r.Read())
                if (MapDecl(r.GetString(2)) == Kind.DateTime)
                    (dateCols.TryGetValue(t, out var l) ? l : dateCols[t] = new()).Add(r.GetString(1));
        }
    }

    /// <summary>Rewrites datetime values of a table (or all tables) into the canonical text form.</summary>
    static void NormalizeDates(SqliteConnection c, string table)
    {
        foreach (var (t, cols) in dateCols)
        {
            if (table != null && !t.Equals(table, StringComparison.OrdinalIgnoreCase)) continue;
            foreach (var col in cols)
            {
                using var cmd = c.CreateCommand();
                cmd.CommandText = $"UPDATE \"{t}\" SET \"{col}\" = canon_dt(\"{col}\") WHERE \"{col}\" IS NOT NULL AND \"{col}\" IS NOT canon_dt(\"{col}\")";
                cmd.ExecuteNonQuery();
            }
        }
    }

    // ---------- splitting and rewriting ----------

    /// <summary>Copy of the SQL with string-literal contents and comments blanked, same length.</summary>
    static string Mask(string s)
    {
        var m = s.ToCharArray();
        for (int i = 0; i < m.Length; i++)
        {
            if (s[i] == '-' && i + 1 < s.Length && s[i + 1] == '-')
                while (i < s.Length && s[i] != '\n') m[i++] = ' ';
            else if (s[i] == '/' && i + 1 < s.Length && s[i + 1] == '*')
            {
                int e = s.IndexOf("*/", i + 2, StringComparison.Ordinal);
                e = e < 0 ? s.Length : e + 2;
                for (; i < e; i++) m[i] = ' ';
                i--;
            }
            else if (s[i] == '\'' || s[i] == '[' || s[i] == '"')
            {
                char close = s[i] == '[' ? ']' : s[i];
                bool literal = s[i] == '\'';
                for (i++; i < s.Length; i++)
                {
                    if (s[i] == close)
                    {
                        if (i + 1 < s.Length && s[i + 1] == close) { if (literal) m[i] = m[i + 1] = 'x'; i++; continue; }
                        break;
                    }
                    if (literal || s[i] == ';') m[i] = 'x';
                }
            }
        }
        return new string(m);
    }

    static readonly Regex SetStmt = new(@"\bSET\s+(FMTONLY|NO_BROWSETABLE|NOCOUNT|XACT_ABORT|ANSI_\w+|QUOTED_IDENTIFIER|ARITHABORT|IDENTITY_INSERT|IMPLICIT_TRANSACTIONS|CONCAT_NULL_YIELDS_NULL|TEXTSIZE|DATEFORMAT|TRANSACTION|LANGUAGE|DATEFIRST|LOCK_TIMEOUT|DEADLOCK_PRIORITY|NUMERIC_ROUNDABORT)\b", RI);

    /// <summary>Splits a batch at ';', GO lines and before recognisable SET statements.</summary>
    public static List<string> Split(string sql)
    {
        string m = Mask(sql);
        var cuts = new SortedSet<int>();
        var skip = new bool[sql.Length];
        foreach (Match g in Regex.Matches(m, @"^[ \t]*GO[ \t]*\r?$", RI | RegexOptions.Multiline))
        {
            cuts.Add(g.Index);
            for (int i = g.Index; i < g.Index + g.Length; i++) skip[i] = true;
        }
        for (int i = 0; i < m.Length; i++) if (m[i] == ';') { cuts.Add(i); skip[i] = true; }
        foreach (Match s in SetStmt.Matches(m)) cuts.Add(s.Index);
        cuts.Add(sql.Length);
        var list = new List<string>();
        int start = 0;
        foreach (int cut in cuts)
        {
            var sb = new StringBuilder();
            bool content = false;
            for (int i = start; i < cut; i++)
            {
                if (skip[i]) continue;
                sb.Append(sql[i]);
                if (!char.IsWhiteSpace(m[i])) content = true;
            }
            if (content) list.Add(sb.ToString().Trim());
            start = cut;
        }
        return list;
    }

    static string FirstWord(string stmt)
    {
        var mt = Regex.Match(Mask(stmt), @"^\s*\(*\s*([A-Za-z_]+)");
        return mt.Success ? mt.Groups[1].Value.ToUpperInvariant() : "";
    }

    /// <summary>Applies a regex to the masked text and replaces the matches in the original.</summary>
    static string ReplaceOutside(string s, string pattern, Func<Match, string> f)
    {
        var matches = Regex.Matches(Mask(s), pattern, RI).Reverse();
        var sb = new StringBuilder(s);
        foreach (Match mt in matches) { sb.Remove(mt.Index, mt.Length); sb.Insert(mt.Index, f(mt)); }
        return sb.ToString();
    }

    /// <summary>T-SQL bits SQLite lacks: @@IDENTITY, N'..' literals, dbo. prefixes.</summary>
    static string Rewrite(string stmt)
    {
        // Both @@IDENTITY and SCOPE_IDENTITY() become SQLite's last inserted rowid on this
        // connection, unlike SQL Server, where SCOPE_IDENTITY ignores trigger inserts and both
        // give NULL after an insert into a table without an identity column.
        stmt = ReplaceOutside(stmt, @"@@IDENTITY\b|\bSCOPE_IDENTITY\s*\(\s*\)", _ => "NULLIF(last_insert_rowid(), 0)"); // NULL before any insert, like SQL Server
        stmt = ReplaceOutside(stmt, @"(?<![\w@#$])N'", _ => "'");
        return ReplaceOutside(stmt, @"\[dbo\]\s*\.\s*|\bdbo\s*\.\s*", _ => "");
    }

    /// <summary>CREATE TABLE: IDENTITY keys become INTEGER PRIMARY KEY AUTOINCREMENT, text compares case-insensitively.</summary>
    static string RewriteDdl(string stmt)
    {
        if (!Regex.IsMatch(Mask(stmt), @"^\s*CREATE\s+TABLE\b", RI)) return stmt;
        // The seed and increment of IDENTITY(seed, increment) are dropped, so keys start at 1 and
        // step by 1, unlike SQL Server, which honours them.
        stmt = ReplaceOutside(stmt, @"\b(?:BIG)?INT(?:EGER)?\s+(?:NOT\s+NULL\s+)?IDENTITY\s*(?:\(\s*\d+\s*,\s*\d+\s*\))?(?:\s+NOT\s+NULL)?(?:\s+PRIMARY\s+KEY)?(?:\s+(?:NON)?CLUSTERED)?(?:\s+NOT\s+NULL)?",
            _ => "INTEGER PRIMARY KEY AUTOINCREMENT");
        // SQLite's NOCASE folds only ASCII letters, so non-ASCII text still compares
        // case-sensitively, unlike SQL Server's case-insensitive collations.
        return ReplaceOutside(stmt, @"\b(?:N?VARCHAR|N?CHAR)\s*\(\s*(?:\d+|MAX)\s*\)|\bNTEXT\b", mt => mt.Value + " COLLATE NOCASE");
    }

    public static Kind? MapDecl(string decl)
    {
        string u = (decl ?? "").ToUpperInvariant();
        if (u.Length == 0) return null;
        // BIT gets the same Kind as integer columns, and DECIMAL or NUMERIC the same as MONEY,
        // whereas SQL Server reports bit, decimal and money as distinct types.
        if (u.Contains("INT") || u.Contains("BIT")) return Kind.Int;
        if (u.Contains("TEXT") || u.Contains("MAX") || u.Contains("CLOB")) return Kind.NMax;
        if (u.Contains("CHAR")) return Kind.NVarChar;
        if (u.Contains("DATE") || u.Contains("TIME")) return Kind.DateTime;
        if (u.Contains("MONEY") || u.Contains("DEC") || u.Contains("NUMERIC")) return Kind.Money;
        if (u.Contains("FLOA") || u.Contains("REAL") || u.Contains("DOUB")) return Kind.Float;
        return null;
    }

    // ---------- execution ----------

    public static (List<StmtResult>, string) Run(Session s, string sql, List<(string, object)> ps)
    {
        var results = new List<StmtResult>();
        lock (Lock)
        {
            try
            {
                foreach (var stmt in Split(sql))
                {
                    string first = FirstWord(stmt);
                    if (first == "SET") { s.Set(stmt); continue; }
                    bool query = first == "SELECT" || first == "WITH";
                    // With FMTONLY on, SQL Server runs nothing and returns only metadata; here
                    // SELECT and WITH statements still run and their rows are dropped afterwards,
                    // while other statements are skipped.
                    if (s.FmtOnly && !query) continue;
                    using var cmd = s.Conn.CreateCommand();
                    cmd.CommandText = RewriteDdl(Rewrite(stmt));
                    foreach (var (name, val) in ps)
                        cmd.Parameters.AddWithValue(name.StartsWith("@") ? name : "@" + name, val ?? DBNull.Value);
                    if (query)
                    {
                        var rs = Query(cmd, stmt);
                        if (s.FmtOnly) rs.Rows.Clear();
                        results.Add(new StmtResult { Set = rs, Browse = s.Browse, Count = s.FmtOnly ? -1 : rs.Rows.Count, CurCmd = 0xC1 });
                        continue;
                    }
                    int n = cmd.ExecuteNonQuery();
                    var r = new StmtResult();
                    switch (first)
                    {
                        case "INSERT": r.CurCmd = 0xC3; r.Count = n; break;
                        case "DELETE": r.CurCmd = 0xC4; r.Count = n; break;
                        case "UPDATE": r.CurCmd = 0xC5; r.Count = n; break;
                    }
                    results.Add(r);
                    if (first == "CREATE" || first == "ALTER" || first == "DROP") RefreshDateCols(s.Conn);
                    if (first == "INSERT" || first == "UPDATE")
                    {
                        var t = Regex.Match(Mask(stmt), @"^\s*(?:INSERT\s+(?:INTO\s+)?|UPDATE\s+)(?:\[?dbo\]?\.)?\[?([\w$#]+)", RI);
                        NormalizeDates(s.Conn, t.Success ? t.Groups[1].Value : null);
                    }
                }
            }
            catch (Exception e) { return (results, e.Message); }
        }
        return (results, null);
    }

    static ResultSet Query(SqliteCommand cmd, string stmt)
    {
        var rs = new ResultSet();
        var dateAliases = Regex.Matches(Mask(stmt), @"GetDate\s*\(\s*\)\s*(?:AS\s+)?\[?(\w+)", RI).Select(mt => mt.Groups[1].Value).ToHashSet(StringComparer.OrdinalIgnoreCase);
        using var r = cmd.ExecuteReader();
        var schema = r.GetSchemaTable();
        for (int i = 0; i < r.FieldCount; i++)
        {
            var row = schema.Rows[i];
            string bt = row["BaseTableName"] as string, bc = row["BaseColumnName"] as string;
            var c = new Column { Name = r.GetName(i) };
            if (!string.IsNullOrEmpty(bt))
            {
                c.BaseTable = bt; c.BaseColumn = bc;
                c.Key = row["IsKey"] is true;
                c.Identity = row["IsAutoIncrement"] is true;
                c.Nullable = !c.Identity && row["AllowDBNull"] is not false;
                string decl = row["DataTypeName"] as string;
                c.Kind = MapDecl(decl) ?? Kind.NVarChar;
            }
            else c.Expression = true;
            rs.Cols.Add(c);
        }
        while (r.Read())
        {
            var vals = new object[r.FieldCount];
            r.GetValues(vals);
            rs.Rows.Add(vals);
        }
        for (int i = 0; i < rs.Cols.Count; i++)
        {
            var c = rs.Cols[i];
            if (rs.Rows.Any(x => x[i] is DBNull)) c.Nullable = true; // e.g. outer joins
            if (!c.Expression) continue;
            var v = rs.Rows.Select(x => x[i]).FirstOrDefault(x => x is not DBNull);
            if (c.Name.StartsWith("NULLIF(last_insert_rowid()", StringComparison.OrdinalIgnoreCase)) { c.Kind = Kind.Decimal; c.Name = ""; }
            else if (dateAliases.Contains(c.Name) || c.Name.StartsWith("GetDate(", StringComparison.OrdinalIgnoreCase)) c.Kind = Kind.DateTime;
            else if (v is long l) c.Kind = l is >= int.MinValue and <= int.MaxValue ? Kind.Int : Kind.Float;
            else if (v is double) c.Kind = Kind.Float;
            else if (v is string sv && CanonDate.IsMatch(sv)) c.Kind = Kind.DateTime;
            else c.Kind = rs.Rows.Any(x => x[i] is string t && t.Length > 4000) ? Kind.NMax : Kind.NVarChar;
        }
        return rs;
    }
}

/// <summary>Per TDS connection state: its own SQLite connection (so last_insert_rowid is per connection) and SET options.</summary>
sealed class Session : IDisposable
{
    public readonly SqliteConnection Conn;
    public bool FmtOnly, Browse, NoCount;

    public Session() { lock (Engine.Lock) Conn = Engine.Open(); }

    public void Reset() { FmtOnly = Browse = NoCount = false; }

    public void Set(string stmt)
    {
        // Only the SET name ON|OFF form is read, and only FMTONLY, NO_BROWSETABLE and NOCOUNT are
        // kept; SET @variable assignments, SET DATEFORMAT and the other options SQL Server applies
        // are ignored.
        var mt = Regex.Match(stmt, @"^\s*SET\s+(\w+)\s+(ON|OFF)\b", RegexOptions.IgnoreCase);
        if (!mt.Success) return;
        bool on = mt.Groups[2].Value.Equals("ON", StringComparison.OrdinalIgnoreCase);
        switch (mt.Groups[1].Value.ToUpperInvariant())
        {
            case "FMTONLY": FmtOnly = on; break;
            case "NO_BROWSETABLE": Browse = on; break;
            case "NOCOUNT": NoCount = on; break;
        }
    }

    public (List<StmtResult>, string) Run(string sql, List<(string, object)> ps) => Engine.Run(this, sql, ps);

    public void Dispose() { lock (Engine.Lock) Conn.Dispose(); }
}
