// Stand-in for the Microsoft Jet/ACE database engine (Access .mdb/.accdb files reached through
// OLE DB, ADO and DAO). The "Access" file at the path a connection string names is an SQLite file;
// this engine translates the Jet SQL dialect the program sends into SQLite SQL and runs it through
// Mono.Data.Sqlite. The ADODB, DAO, ADOX and OleDb facades all use it.
// Date convention (all facades): text 'yyyy-MM-dd' for a date without time, else 'yyyy-MM-dd HH:mm:ss'.
// Declared column types read back as DateTime: DATE, DATETIME, TIME, TIMESTAMP, SMALLDATE;
// as Boolean: BIT, YESNO, BOOL, BOOLEAN, LOGICAL (Yes stored as -1, as Jet stores it);
// CreateDatabase turns REAL/FLOAT/SINGLE/CURRENCY/MONEY/NUMERIC/DECIMAL into DOUBLE and adds
// COLLATE NOCASE to text columns (Jet compares text without case).
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace JetStandIn
{
    public static class Jet
    {
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
        static readonly HashSet<string> Funcs = new HashSet<string>(StringComparer.OrdinalIgnoreCase) {
            "IIF","VAL","FORMAT","UCASE","LCASE","LEN","MID","LEFT","RIGHT","INSTR","STR","ISNULL","CHR","CDATE",
            "CSTR","CDBL","CLNG","CINT","ISNUMERIC","ISDATE","INT","FIX","YEAR","MONTH","DAY","DATESERIAL","DATEDIFF",
            "FIRST","LAST","NZ","NOW","DATE" };

        // Words that are keywords in SQLite only; in Jet SQL the code uses them as names.
        static readonly HashSet<string> SqliteOnly = new HashSet<string>(StringComparer.OrdinalIgnoreCase) {
            "TRANSACTION","ACTION","ABORT","ANALYZE","ATTACH","DETACH","CONFLICT","FAIL","IGNORE","PLAN","PRAGMA","QUERY",
            "RAISE","RECURSIVE","REINDEX","RELEASE","RENAME","ROW","ROWS","SAVEPOINT","TEMPORARY","VACUUM","VIRTUAL","WITHOUT",
            "INDEXED","INSTEAD","DEFERRED","IMMEDIATE","EXCLUSIVE","GLOB","REGEXP","MATCH","NOTNULL","OFFSET","RANGE",
            "FILTER","OVER","WINDOW","PARTITION","NOTHING","GENERATED","ALWAYS","FOLLOWING","PRECEDING","UNBOUNDED",
            "EXCLUDE","OTHERS","TIES","GROUPS","MATERIALIZED","RETURNING" };
        static readonly HashSet<string> Reserved = new HashSet<string>(StringComparer.OrdinalIgnoreCase) {
            "GROUP","ORDER","SELECT","FROM","WHERE","TABLE","INDEX","KEY","VALUES","SET","CHECK","DEFAULT","COLUMN","CASE","ALL","AS","BY","TO","IN","IS","ON","OR","AND","NOT","NULL" };

        static readonly HashSet<string> CatStop = new HashSet<string>(StringComparer.OrdinalIgnoreCase) {
            "SELECT","DISTINCT","FROM","WHERE","AND","OR","NOT","ON","AS","BY","SET","HAVING","LIKE","BETWEEN","IN","IS",
            "WHEN","THEN","ELSE","END","UNION","ALL","VALUES","JOIN","INTO","LIMIT","ORDER","GROUP","ASC","DESC" };

        static Jet()
        {
            foreach (var t in typeof(Jet).Assembly.GetTypes())
                if (t.IsSubclassOf(typeof(SqliteFunction)) && t.Namespace == "JetStandIn.Functions")
                    SqliteFunction.RegisterFunction(t);
        }

        // ---- values ------------------------------------------------------------------------
        public static string DateText(DateTime d) =>
            d.TimeOfDay == TimeSpan.Zero ? d.ToString("yyyy-MM-dd", Inv) : d.ToString("yyyy-MM-dd HH:mm:ss", Inv);

        /// <summary>Value as stored in SQLite (dates as text, booleans as Jet's -1/0).</summary>
        public static object ToDb(object v)
        {
            if (v is IValueHolder h) v = h.RawValue;
            if (v == null || v is DBNull) return DBNull.Value;
            if (v is DateTime d) return DateText(d);
            if (v is bool b) return b ? -1L : 0L;
            if (v is decimal m) return (double)m;
            if (v is Enum) return Convert.ToInt64(v);
            if (v is float f) return (double)f;
            return v;
        }

        /// <summary>Value for a column of the declared type (strings written to date columns become dates).</summary>
        public static object ToColumn(object v, Type colType)
        {
            if (v is IValueHolder h) v = h.RawValue;
            if (colType == typeof(DateTime) && v is string s)
            {
                if (s.Trim().Length == 0) return DBNull.Value;
                var d = CultureDate(s); if (d.HasValue) return DateText(d.Value);
            }
            return ToDb(v);
        }

        internal static bool Truth(object o)
        {
            if (o == null || o is DBNull) return false;
            if (o is string s) { double x; if (double.TryParse(s, NumberStyles.Float, Inv, out x)) return x != 0; return s.Equals("true", StringComparison.OrdinalIgnoreCase); }
            return Convert.ToDouble(o, Inv) != 0;
        }

        internal static bool IsNull(object o) => o == null || o is DBNull;

        internal static string Text(object o)
        {
            if (IsNull(o)) return null;
            if (o is double d) return d.ToString("R", Inv);
            return Convert.ToString(o, Inv);
        }

        internal static double Num(object o)
        {
            if (IsNull(o)) return 0;
            if (o is string s) return Val(s);
            return Convert.ToDouble(o, Inv);
        }

        public static double Val(string s)
        {
            var m = Regex.Match(s ?? "", @"^\s*([-+]?\s*(\d[\d\s]*)?(\.\d*)?([eEdD][-+]?\d+)?)");
            var t = m.Groups[1].Value.Replace(" ", "").Replace("\t", "").Replace('d', 'e').Replace('D', 'e');
            double r; return double.TryParse(t, NumberStyles.Float, Inv, out r) ? r : 0;
        }

        /// <summary>A declared column type that holds dates.</summary>
        public static readonly Regex DateType = new Regex(@"(?i)^(DATE|DATETIME|TIME|TIMESTAMP|SMALLDATE)\b");

        /// <summary>Parses a date the way Jet reads #literals#: ISO, else month/day/year (day/month when the month is over 12).</summary>
        public static DateTime? ParseDate(object o)
        {
            if (IsNull(o)) return null;
            if (o is DateTime dt) return dt;
            if (!(o is string)) { try { return DateTime.FromOADate(Convert.ToDouble(o, Inv)); } catch { return null; } }
            var s = ((string)o).Trim();
            var m = Regex.Match(s, @"^(\d{1,4})[-/.](\d{1,2})[-/.](\d{1,4})(?:[ T]+(\d{1,2}):(\d{1,2})(?::(\d{1,2}))?(?:\.\d+)?\s*([AaPp][Mm])?)?$");
            if (m.Success)
            {
                int a = int.Parse(m.Groups[1].Value), b = int.Parse(m.Groups[2].Value), c = int.Parse(m.Groups[3].Value);
                int y, mo, d;
                if (m.Groups[1].Value.Length == 4) { y = a; mo = b; d = c; }
                else { y = c; mo = a; d = b; if (mo > 12) { mo = b; d = a; } if (m.Groups[3].Value.Length <= 2) y += y < 30 ? 2000 : 1900; }
                int hh = m.Groups[4].Success ? int.Parse(m.Groups[4].Value) : 0, mi = m.Groups[5].Success ? int.Parse(m.Groups[5].Value) : 0;
                int ss = m.Groups[6].Success ? int.Parse(m.Groups[6].Value) : 0;
                if (m.Groups[7].Success) { bool pm = char.ToUpper(m.Groups[7].Value[0]) == 'P'; if (hh == 12) hh = 0; if (pm) hh += 12; }
                try { return new DateTime(y, mo, d, hh, mi, ss); } catch { return null; }
            }
            m = Regex.Match(s, @"^(\d{1,2}):(\d{1,2})(?::(\d{1,2}))?\s*([AaPp][Mm])?$");
            if (m.Success)
            {
                int hh = int.Parse(m.Groups[1].Value);
                if (m.Groups[4].Success) { bool pm = char.ToUpper(m.Groups[4].Value[0]) == 'P'; if (hh == 12) hh = 0; if (pm) hh += 12; }
                return new DateTime(1899, 12, 30, hh, int.Parse(m.Groups[2].Value), m.Groups[3].Success ? int.Parse(m.Groups[3].Value) : 0);
            }
            DateTime r;
            if (DateTime.TryParse(s, Inv, DateTimeStyles.None, out r)) return r;
            return null;
        }

        /// <summary>A string converted to a date the way a Date variable takes it (current culture), else as a Jet literal.</summary>
        public static DateTime? CultureDate(string s)
        {
            DateTime r;
            if (Regex.IsMatch(s.Trim(), @"^\d{1,2}:\d")) return ParseDate(s);
            if (DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, out r)) return r;
            return ParseDate(s);
        }

        // ---- connection strings and files ----------------------------------------------------
        /// <summary>The file a Jet/ACE connection string (or a plain path) names, with '\' turned into '/' (asGiven: as written, like OleDbConnection.DataSource).</summary>
        public static string PathFromConnect(string cs, bool asGiven = false)
        {
            if (cs == null) return "";
            string path = cs;
            foreach (var part in cs.Split(';'))
            {
                int i = part.IndexOf('='); if (i < 0) continue;
                var k = part.Substring(0, i).Trim();
                if (k.Equals("Data Source", StringComparison.OrdinalIgnoreCase) || k.Equals("DATABASE", StringComparison.OrdinalIgnoreCase) || k.Equals("DBQ", StringComparison.OrdinalIgnoreCase))
                    path = part.Substring(i + 1).Trim();
            }
            return asGiven ? path.Trim().Trim('"', '\'') : ResolvePath(path.Trim().Trim('"', '\''));
        }

        /// <summary>Backslashes to '/', and each part of the path matched without case when the exact name is missing.</summary>
        public static string ResolvePath(string p)
        {
            p = p.Replace('\\', '/');
            while (p.Contains("//") && !p.StartsWith("//")) p = p.Replace("//", "/");
            if (File.Exists(p) || p.Length == 0) return p;
            var parts = p.Split('/');
            string cur = p.StartsWith("/") ? "/" : Directory.GetCurrentDirectory();
            for (int i = p.StartsWith("/") ? 1 : 0; i < parts.Length; i++)
            {
                if (parts[i].Length == 0 || parts[i] == ".") continue;
                var next = Path.Combine(cur, parts[i]);
                if (!File.Exists(next) && !Directory.Exists(next) && Directory.Exists(cur))
                {
                    var hit = Directory.EnumerateFileSystemEntries(cur).FirstOrDefault(e => string.Equals(Path.GetFileName(e), parts[i], StringComparison.OrdinalIgnoreCase));
                    if (hit != null) next = hit;
                }
                cur = next;
            }
            return File.Exists(cur) ? cur : p;
        }

        /// <summary>Opens the SQLite file behind a connection string or path; a missing file fails as in Jet.</summary>
        public static SqliteConnection Open(string connect)
        {
            var path = PathFromConnect(connect);
            if (!File.Exists(path)) throw new FileNotFoundException("Could not find file '" + path + "'.", path);
            var c = new SqliteConnection("Data Source=" + path + ";Version=3;FailIfMissing=True;Journal Mode=Wal");
            c.Open();
            using (var cmd = c.CreateCommand()) { cmd.CommandText = "PRAGMA busy_timeout=5000"; cmd.ExecuteNonQuery(); }
            return c;
        }

        /// <summary>Makes a fresh database file at path from an SQL script (SQLite dialect; ';' ends a statement).</summary>
        public static void CreateDatabase(string path, string scriptPath)
        {
            path = path.Replace('\\', '/');
            if (File.Exists(path)) File.Delete(path);
            SqliteConnection.CreateFile(path);
            using (var c = Open(path))
            {
                RunScript(c, File.ReadAllText(scriptPath));
                DateTriggers(c);
            }
        }

        /// <summary>
        /// Jet turns text written into a date column into a date (by the locale); SQL text such as
        /// INSERT ... VALUES ('06/06/2024') would stay text here, so each date column gets triggers
        /// that store such text in the one date form. Jet stores Yes as -1 whatever non-zero value is
        /// written to a Yes/No column (INSERT ... VALUES (1)); such columns get triggers that do the same.
        /// </summary>
        static void DateTriggers(SqliteConnection c)
        {
            var sb = new StringBuilder();
            var tables = new List<string>();
            using (var cmd = c.CreateCommand())
            {
                cmd.CommandText = "SELECT name FROM sqlite_master WHERE type='table' AND name NOT LIKE 'sqlite_%'";
                using (var r = cmd.ExecuteReader()) while (r.Read()) tables.Add(r.GetString(0));
            }
            foreach (var t in tables)
                using (var cmd = c.CreateCommand())
                {
                    cmd.CommandText = "PRAGMA table_info([" + t + "])";
                    using (var r = cmd.ExecuteReader())
                        while (r.Read())
                        {
                            string col = r.GetString(1), yes = " WHEN NEW.[" + col + "]<>0 AND NEW.[" + col + "]<>-1 BEGIN UPDATE [" + t + "] SET [" + col + "]=-1 WHERE rowid=NEW.rowid; END;";
                            if (Regex.IsMatch(Convert.ToString(r[2]), @"(?i)^(BIT|YESNO|BOOL|BOOLEAN|LOGICAL)\b"))
                            {
                                sb.Append("CREATE TRIGGER [jy_" + t + "_" + col + "_i] AFTER INSERT ON [" + t + "]" + yes);
                                sb.Append("CREATE TRIGGER [jy_" + t + "_" + col + "_u] AFTER UPDATE OF [" + col + "] ON [" + t + "]" + yes);
                            }
                            if (!DateType.IsMatch(Convert.ToString(r[2]))) continue;
                            string when = " WHEN typeof(NEW.[" + col + "])='text' AND NEW.[" + col + "] NOT GLOB '[0-9][0-9][0-9][0-9]-[0-9][0-9]-[0-9][0-9]*' BEGIN UPDATE [" + t + "] SET [" + col + "]=J_DATENORM(NEW.[" + col + "]) WHERE rowid=NEW.rowid; END;";
                            sb.Append("CREATE TRIGGER [jd_" + t + "_" + col + "_i] AFTER INSERT ON [" + t + "]" + when);
                            sb.Append("CREATE TRIGGER [jd_" + t + "_" + col + "_u] AFTER UPDATE OF [" + col + "] ON [" + t + "]" + when);
                        }
                }
            if (sb.Length > 0) using (var cmd = c.CreateCommand()) { cmd.CommandText = sb.ToString(); cmd.ExecuteNonQuery(); }
        }

        /// <summary>Runs an SQL script (SQLite dialect) on a database file; text columns get COLLATE NOCASE, real types DOUBLE.</summary>
        public static void RunScript(SqliteConnection c, string script)
        {
            script = Regex.Replace(script, @"(?im)^\s*--.*$", "");
            script = Regex.Replace(script, @"(?is)\bCREATE\s+TABLE\b.*?\)\s*;", m =>
            {
                var s = Regex.Replace(m.Value, @"(?i)(?<!\[)\b(REAL|FLOAT|SINGLE|CURRENCY|MONEY|NUMERIC|DECIMAL)\b(?!\])(\s*\(\s*\d+\s*(,\s*\d+\s*)?\))?", "DOUBLE");
                return Regex.Replace(s, @"(?i)(?<!\[)\b(TEXT|VARCHAR|NVARCHAR|CHAR|NCHAR|MEMO|LONGTEXT|STRING)\b(?!\])(\s*\(\s*\d+\s*\))?(?!\s*COLLATE)", "$0 COLLATE NOCASE");
            });
            using (var tx = c.BeginTransaction())
            using (var cmd = c.CreateCommand())
            {
                cmd.CommandText = script; cmd.ExecuteNonQuery();
                tx.Commit();
            }
        }

        // ---- SQL translation -----------------------------------------------------------------
        /// <summary>Jet takes a UNION's members in parentheses, (SELECT ..) UNION (SELECT ..) ORDER BY ..; SQLite takes them bare.</summary>
        static string BareUnionMembers(string sql)
        {
            if (!Regex.IsMatch(sql, @"\bUNION\b", RegexOptions.IgnoreCase)) return sql;
            var c = sql.ToCharArray(); var open = new Stack<int>(); char quote = '\0';
            for (int i = 0; i < c.Length; i++)
            {
                if (quote != '\0') { if (c[i] == quote) quote = '\0'; continue; }
                if (c[i] == '\'' || c[i] == '"') quote = c[i];
                else if (c[i] == '(') open.Push(i);
                else if (c[i] == ')' && open.Count > 0)
                {
                    int s = open.Pop();
                    if (open.Count == 0 && Regex.IsMatch(sql.Substring(s + 1), @"^\s*SELECT\b", RegexOptions.IgnoreCase)
                        && Regex.IsMatch(sql.Substring(0, s), @"(^|\bUNION(\s+ALL)?)\s*$", RegexOptions.IgnoreCase)
                        && Regex.IsMatch(sql.Substring(i + 1), @"^\s*($|;|UNION\b|ORDER\b)", RegexOptions.IgnoreCase))
                        c[s] = c[i] = ' ';
                }
            }
            return new string(c);
        }

        /// <summary>Jet SQL to SQLite SQL. '?' become @p1..@pn; external [;DATABASE=x].[t] tables are listed in attach.</summary>
        public static string Translate(string sql, bool dao, List<KeyValuePair<string, string>> attach)
        {
            sql = BareUnionMembers(sql);
            sql = Regex.Replace(sql, @"^\s*PARAMETERS\b[^;]*;", "", RegexOptions.IgnoreCase);
            // Jet compares Val(x) with numeric text (a literal, an IN list, a text parameter) as numbers; SQLite
            // would compare a number with text, unless Val(x) has numeric affinity.
            sql = Regex.Replace(sql, @"\bval\s*\([^()]*\)(?=\s*(?:=|<>|>=|<=|<|>|(?:not\s+)?in\b))", "CAST($0 AS NUMERIC)", RegexOptions.IgnoreCase);
            // Jet compares the text of LTrim/RTrim/Trim(x) with a number (or a list of numbers) as a number too.
            sql = Regex.Replace(sql, @"\b[lr]?trim\s*\((?>[^()]+|\((?<d>)|\)(?<-d>))*(?(d)(?!))\)(?=\s*(?:=|<>|>=|<=|<|>|(?:not\s+)?in\s*\()\s*[-+]?\d)", "CAST($0 AS NUMERIC)", RegexOptions.IgnoreCase);
            var sb = new StringBuilder();
            var limits = new Stack<string>(); limits.Push(null);
            // Jet's & treats Null as "": a chain a & b & c becomes J_CAT(a, b, c). Jet's + joins two
            // texts and adds the rest: a chain a + b + c becomes J_ADD(a, b, c). cat holds, per
            // parenthesis level, where the current operand of & and of + began and whether a J_CAT
            // and a J_ADD are open.
            var cat = new Stack<int[]>(); cat.Push(new[] { 0, 0, 0, 0 });
            Action closeAdd = () => { var f = cat.Peek(); if (f[3] == 1) { sb.Append(')'); f[3] = 0; } };
            Action close = () => { closeAdd(); var f = cat.Peek(); if (f[1] == 1) { sb.Append(") COLLATE NOCASE "); f[1] = 0; } };
            Action mark = () => { cat.Peek()[0] = cat.Peek()[2] = sb.Length; };
            int n = 0, i = 0, len = sql.Length, q = 0;
            string lastTok = "", lastWord = "";
            Func<int, string> nextTok = k => { while (k < len && char.IsWhiteSpace(sql[k])) k++; return k < len ? sql[k].ToString() : ""; };
            while (i < len)
            {
                char ch = sql[i];
                if (ch == '\'' || ch == '"')
                {
                    int j = i + 1; var lit = new StringBuilder();
                    while (j < len) { if (sql[j] == ch) { if (j + 1 < len && sql[j + 1] == ch) { lit.Append(ch); j += 2; continue; } break; } lit.Append(sql[j]); j++; }
                    var v = lit.ToString();
                    if (dao && Regex.IsMatch(lastWord, "^like$", RegexOptions.IgnoreCase)) v = v.Replace('*', '%').Replace('?', '_');
                    sb.Append('\'').Append(v.Replace("'", "''")).Append("' COLLATE NOCASE");
                    if (j + 1 < len && (char.IsLetterOrDigit(sql[j + 1]) || sql[j + 1] == '_')) sb.Append(' '); // 'F'and: Jet needs no space there
                    i = j + 1; lastTok = "'"; continue;
                }
                if (ch == '[')
                {
                    int j = sql.IndexOf(']', i); if (j < 0) j = len - 1;
                    var name = sql.Substring(i + 1, j - i - 1);
                    if (name.TrimStart().StartsWith(";") && j + 1 < len && sql[j + 1] == '.')
                    {
                        var path = PathFromConnect(name);
                        var alias = "x" + ((uint)path.ToLowerInvariant().GetHashCode()).ToString(Inv);
                        if (attach != null && !attach.Any(a => a.Key == alias)) attach.Add(new KeyValuePair<string, string>(alias, path));
                        sb.Append(alias); i = j + 1; lastTok = "x"; continue;
                    }
                    sb.Append('[').Append(name).Append(']'); i = j + 1; lastTok = "x"; continue;
                }
                if (ch == '#')
                {
                    int j = sql.IndexOf('#', i + 1);
                    if (j > i)
                    {
                        var d = ParseDate(sql.Substring(i + 1, j - i - 1));
                        if (d.HasValue) { sb.Append('\'').Append(DateText(d.Value)).Append('\''); i = j + 1; lastTok = "'"; continue; }
                    }
                }
                if (char.IsLetter(ch) || ch == '_')
                {
                    int j = i; while (j < len && (char.IsLetterOrDigit(sql[j]) || sql[j] == '_')) j++;
                    var w = sql.Substring(i, j - i);
                    var nt = nextTok(j);
                    if (w.Equals("TOP", StringComparison.OrdinalIgnoreCase) && IsOneOf(lastWord, "SELECT", "DISTINCT"))
                    {
                        var m = Regex.Match(sql.Substring(j), @"^\s*(\d+)(\s+PERCENT\b)?", RegexOptions.IgnoreCase);
                        if (m.Success) { if (!m.Groups[2].Success) { limits.Pop(); limits.Push(m.Groups[1].Value); } i = j + m.Length; continue; }
                    }
                    if (w.Equals("DELETE", StringComparison.OrdinalIgnoreCase))
                    {
                        var m = Regex.Match(sql.Substring(j), @"^\s*(\w+\.)?\*");
                        if (m.Success) { sb.Append(w); i = j + m.Length; lastWord = w; continue; }
                    }
                    if (nt == "(" && Funcs.Contains(w) && lastTok != ".") sb.Append("J_").Append(w.ToUpperInvariant());
                    else if (nt != "(" && lastTok != "." && nt != "." && (w.Equals("True", StringComparison.OrdinalIgnoreCase) || w.Equals("False", StringComparison.OrdinalIgnoreCase))) sb.Append(w.Length == 4 ? "(-1)" : "0");
                    else if (nt != "(" && (SqliteOnly.Contains(w) || (j < len && sql[j] == '.' && Reserved.Contains(w)))) sb.Append('[').Append(w).Append(']');
                    else if (w.Equals("Mod", StringComparison.OrdinalIgnoreCase)) sb.Append('%');
                    else if (CatStop.Contains(w)) { close(); sb.Append(w); mark(); }
                    else sb.Append(w);
                    lastWord = w; lastTok = "w"; i = j; continue;
                }
                if (ch == '@' && i + 1 < len && (char.IsLetter(sql[i + 1]) || sql[i + 1] == '_'))
                {
                    int j = i + 1; while (j < len && (char.IsLetterOrDigit(sql[j]) || sql[j] == '_')) j++;
                    sb.Append(sql, i, j - i).Append(" COLLATE NOCASE"); i = j; lastTok = "x"; continue;
                }
                if (ch == '?') { n++; sb.Append("@p").Append(n).Append(" COLLATE NOCASE"); i++; lastTok = "x"; continue; }
                if (ch == '/') { sb.Append("*1.0/"); i++; lastTok = "/"; continue; }  // Jet '/' never truncates
                if (ch == '&')
                {
                    closeAdd(); var f = cat.Peek();
                    if (f[1] == 0) { sb.Insert(f[0], " J_CAT("); f[1] = 1; }
                    sb.Append(','); f[2] = sb.Length; i++; lastTok = "&"; continue;
                }
                if (ch == ',' || ch == '=' || ch == '<' || ch == '>') { close(); sb.Append(ch); mark(); i++; lastTok = ch.ToString(); lastWord = ""; continue; }
                if (ch == '+')
                {
                    var nt = nextTok(i + 1); var f = cat.Peek();
                    bool literal = lastTok == "'" || nt == "'" || nt == "\"";
                    bool operand = lastTok == "x" || lastTok == ")" || lastTok.Length == 1 && char.IsDigit(lastTok[0]) || lastTok == "w" && !CatStop.Contains(lastWord);
                    if (literal) sb.Append("||");
                    else if (!operand) sb.Append('+');  // a sign, not an operator between two operands
                    else { if (f[3] == 0) { sb.Insert(f[2], " J_ADD("); f[3] = 1; } sb.Append(','); }
                    i++; lastTok = "+"; continue;
                }
                if (ch == '(') { limits.Push(null); sb.Append(ch); cat.Push(new[] { sb.Length, 0, sb.Length, 0 }); i++; lastTok = "("; lastWord = ""; continue; }
                if (ch == ')')
                {
                    close(); if (cat.Count > 1) cat.Pop();
                    var l = limits.Count > 1 ? limits.Pop() : null;
                    if (l != null) sb.Append(" LIMIT ").Append(l);
                    sb.Append(ch); i++; lastTok = ")"; continue;
                }
                if (ch == ';' && sql.Substring(i + 1).Trim().Length == 0) { i++; continue; }
                if (!char.IsWhiteSpace(ch)) { lastTok = ch.ToString(); if (ch != '.') lastWord = ""; }
                sb.Append(ch); i++;
            }
            while (cat.Count > 0) { close(); cat.Pop(); }
            while (limits.Count > 0) { var l = limits.Pop(); if (l != null) sb.Append(" LIMIT ").Append(l); }
            return sb.ToString();
        }

        static bool IsOneOf(string w, params string[] names) => names.Any(x => x.Equals(w, StringComparison.OrdinalIgnoreCase));

        /// <summary>A command for Jet SQL on an open SQLite connection; args bind to ? in order (or to @names).</summary>
        public static SqliteCommand Command(SqliteConnection c, string sql, IList<KeyValuePair<string, object>> args, bool dao = false)
        {
            var attach = new List<KeyValuePair<string, string>>();
            var text = Translate(sql, dao, attach);
            foreach (var a in attach)
            {
                using (var chk = c.CreateCommand())
                {
                    chk.CommandText = "PRAGMA database_list";
                    bool have = false; string file = a.Value;
                    using (var r = chk.ExecuteReader()) while (r.Read()) { if (r.GetString(1) == a.Key) have = true; if (r.GetString(1) == "main" && !File.Exists(file) && !Path.IsPathRooted(file)) file = ResolvePath(Path.Combine(Path.GetDirectoryName(r.GetString(2)), file)); }
                    if (!have) { chk.CommandText = "ATTACH DATABASE '" + file.Replace("'", "''") + "' AS " + a.Key; chk.ExecuteNonQuery(); }
                }
            }
            var cmd = c.CreateCommand();
            cmd.CommandText = text;
            if (args != null)
            {
                bool positional = Regex.IsMatch(text, @"@p\d+\b") && !args.Any(a => a.Key != null && a.Key.Length > 0 && Regex.IsMatch(text, "[@:$]" + Regex.Escape(a.Key.TrimStart('@', ':', '$')) + @"\b") && !Regex.IsMatch(a.Key, @"^@?p\d+$"));
                for (int k = 0; k < args.Count; k++)
                {
                    var name = positional || string.IsNullOrEmpty(args[k].Key) ? "@p" + (k + 1) : "@" + args[k].Key.TrimStart('@', ':', '$');
                    cmd.Parameters.Add(new SqliteParameter(name, ToDb(args[k].Value)));
                }
            }
            if (Regex.IsMatch(text, @"(\bFROM|\bJOIN|,)[\s(]*\(\s*SELECT\b|\bUNION\b", RegexOptions.IgnoreCase) || ReusesAlias(text)) cmd.CommandText = Prepared(cmd);
            if (Regex.IsMatch(cmd.CommandText, @"^\s*SELECT\b[\s\S]*\bUNION\b", RegexOptions.IgnoreCase)) cmd.CommandText = UnionText(cmd);
            return cmd;
        }

        static bool ReusesAlias(string text) =>
            Regex.Matches(text, @"\bAS\s+(\w+)", RegexOptions.IgnoreCase).Cast<Match>().Any(a => Regex.Matches(text, @"(?<![\w.\[])" + a.Groups[1].Value + @"(?![\w.(])", RegexOptions.IgnoreCase).Count > 1);

        /// <summary>
        /// Jet SQL that SQLite refuses as written, rewritten by what SQLite says, one error at a time:
        /// a derived table's column named by its table (DerivedColumns), a calculated column's alias
        /// used again in its own SELECT list (AliasColumns), ORDER BY in a UNION's members and after
        /// a UNION (UnionOrder).
        /// </summary>
        static string Prepared(SqliteCommand cmd)
        {
            var text = cmd.CommandText;
            for (int tries = 0; tries < 100; tries++)
            {
                string err;
                try
                {
                    using (var e = (SqliteCommand)cmd.Clone()) { e.CommandText = "EXPLAIN " + text; e.ExecuteNonQuery(); }
                    return text;
                }
                catch (SqliteException x) { err = x.Message; }
                var fixedText = DerivedColumns(text, err) ?? AliasColumns(text, err) ?? UnionOrder(text, err);
                if (fixedText == null || fixedText == text) return text;
                text = fixedText;
            }
            return text;
        }

        /// <summary>Parenthesis depth of each position; -1 inside a text literal or a [name].</summary>
        static int[] Levels(string text)
        {
            var lv = new int[text.Length + 1]; int d = 0;
            for (int i = 0; i < text.Length; i++)
            {
                char ch = text[i];
                if (ch == '\'' || ch == '[') { int j = text.IndexOf(ch == '[' ? ']' : '\'', i + 1); if (j < 0) j = text.Length - 1; lv[i] = d; for (i++; i < j; i++) lv[i] = -1; lv[i] = d; continue; }
                if (ch == ')') d--;
                lv[i] = d;
                if (ch == '(') d++;
            }
            lv[text.Length] = d;
            return lv;
        }

        /// <summary>Start of the list (after SELECT/DISTINCT, or a comma) that holds position p at depth d.</summary>
        static int ItemStart(string text, int[] lv, int p, bool whole)
        {
            var kw = Regex.Matches(text.Substring(0, p), @"\bSELECT(\s+DISTINCT\b)?|\bDISTINCT\b", RegexOptions.IgnoreCase).Cast<Match>().Select(m => m.Index + m.Length).ToList();
            int d = lv[p];
            for (int s = p - 1; s >= 0; s--)
                if (lv[s] < d && lv[s] >= 0 || lv[s] == d && (!whole && text[s] == ',' || kw.Contains(s + 1))) return s + 1;
            return 0;
        }

        /// <summary>End of the SELECT list (its FROM, or the end of its level) from position p.</summary>
        static int ListEnd(string text, int[] lv, int p)
        {
            int d = lv[p];
            for (int s = p; s < text.Length; s++)
                if (lv[s] < d && lv[s] >= 0 || lv[s] == d && Regex.IsMatch(text.Substring(s, Math.Min(6, text.Length - s)), @"^FROM\b", RegexOptions.IgnoreCase) && (s == 0 || !char.IsLetterOrDigit(text[s - 1]))) return s;
            return text.Length;
        }

        /// <summary>Jet lets a SELECT list use a calculated column's alias again ((amt-dis) AS net after SUM(..) AS amt): the alias stands for its expression.</summary>
        static string AliasColumns(string text, string err)
        {
            var m = Regex.Match(err, @"no such column: (\w+)(?![\w.])");
            if (!m.Success) return null;
            var lv = Levels(text); var a = m.Groups[1].Value;
            foreach (Match def in Regex.Matches(text, @"\bAS\s+\[?" + a + @"\]?(?![\w.])", RegexOptions.IgnoreCase))
            {
                int p = def.Index; if (lv[p] < 0) continue;
                int s = ItemStart(text, lv, p, false), from = ItemStart(text, lv, p, true), to = ListEnd(text, lv, p);
                var expr = "(" + text.Substring(s, p - s).Trim() + ")";
                var head = Regex.Replace(text.Substring(from, s - from), @"(?<![\w.\[])" + a + @"(?![\w.(])", x => lv[from + x.Index] < 0 ? x.Value : expr, RegexOptions.IgnoreCase);
                var tail = Regex.Replace(text.Substring(p + def.Length, to - p - def.Length), @"(?<![\w.\[])" + a + @"(?![\w.(])", x => lv[p + def.Length + x.Index] < 0 ? x.Value : expr, RegexOptions.IgnoreCase);
                var fixedText = text.Substring(0, from) + head + text.Substring(s, p + def.Length - s) + tail + text.Substring(to);
                if (fixedText != text) return fixedText;
            }
            return null;
        }

        /// <summary>
        /// Jet takes an ORDER BY in a UNION's member (the last one sorts the whole) and, after a UNION,
        /// a term that names a column of the first member by its expression or its column name; SQLite
        /// takes one ORDER BY at the end, with terms that name output columns, so the members' ORDER BY
        /// go and such a term becomes the column's number.
        /// </summary>
        static string UnionOrder(string text, string err)
        {
            var lv = Levels(text);
            var unions = Regex.Matches(text, @"\bUNION\b", RegexOptions.IgnoreCase).Cast<Match>().Where(u => lv[u.Index] >= 0).ToList();
            var orders = Regex.Matches(text, @"\bORDER\s+BY\b", RegexOptions.IgnoreCase).Cast<Match>().Where(o => lv[o.Index] >= 0).ToList();
            Func<int, int, bool> sameLevel = (x, y) => Enumerable.Range(x, y - x).All(k => lv[k] >= lv[x] || lv[k] < 0);
            if (err.Contains("ORDER BY clause should come after UNION"))
            {
                foreach (var o in Enumerable.Reverse(orders))
                {
                    var u = unions.FirstOrDefault(x => x.Index > o.Index && lv[x.Index] == lv[o.Index] && sameLevel(o.Index, x.Index));
                    if (u != null) text = text.Substring(0, o.Index) + " " + text.Substring(u.Index);
                }
                return text;
            }
            if (!err.Contains("ORDER BY term does not match any column")) return null;
            foreach (var o in Enumerable.Reverse(orders))
            {
                int d = lv[o.Index];
                var u = unions.FirstOrDefault(x => x.Index < o.Index && lv[x.Index] == d && sameLevel(x.Index, o.Index));
                if (u == null) continue;
                int start = u.Index; while (start > 0 && (lv[start - 1] >= d || lv[start - 1] < 0)) start--;
                var first = Regex.Match(text.Substring(start), @"\bSELECT\b(\s+DISTINCT\b)?", RegexOptions.IgnoreCase);
                int ls = start + first.Index + first.Length, le = ListEnd(text, lv, ls);
                var items = Split(text, lv, ls, le).Select(x =>
                {
                    var am = Regex.Match(x, @"^(?<e>[\s\S]*?)\s+AS\s+\[?(?<a>[^\]]+?)\]?\s*$", RegexOptions.IgnoreCase);
                    var e = am.Success ? am.Groups["e"].Value : x;
                    var cm = Regex.Match(e, @"^\s*(\[?\w+\]?\.)?\[?(?<c>\w+)\]?\s*$");
                    return new[] { Norm(e), am.Success ? Norm(am.Groups["a"].Value) : null, cm.Success ? Norm(cm.Groups["c"].Value) : null };
                }).ToList();
                int ts = o.Index + o.Length, te = ts; while (te < text.Length && (lv[te] >= d || lv[te] < 0)) te++;
                var terms = Split(text, lv, ts, te).Select(t =>
                {
                    var tm = Regex.Match(t, @"^(?<e>[\s\S]*?)(?<dir>\s+(ASC|DESC))?\s*$", RegexOptions.IgnoreCase);
                    var e = Norm(tm.Groups["e"].Value); var c = Regex.Replace(e, @"^\w+\.", "");
                    int k = items.FindIndex(x => x[1] == e); if (k < 0) k = items.FindIndex(x => x[0] == e); if (k < 0) k = items.FindIndex(x => x[2] != null && x[2] == c);
                    return k < 0 ? t : " " + (k + 1) + tm.Groups["dir"].Value;
                });
                text = text.Substring(0, ts) + string.Join(",", terms) + text.Substring(te);
            }
            return text;
        }

        static string Norm(string s) => Regex.Replace(s, @"[\s\[\]]", "").ToLowerInvariant();

        /// <summary>The comma-separated parts of text[from..to) at the depth of from.</summary>
        static List<string> Split(string text, int[] lv, int from, int to)
        {
            var l = new List<string>(); int d = lv[from], s = from;
            for (int k = from; k < to; k++) if (text[k] == ',' && lv[k] == d) { l.Add(text.Substring(s, k - s)); s = k + 1; }
            l.Add(text.Substring(s, to - s));
            return l;
        }

        /// <summary>
        /// Jet types a UNION's column as text where a member gives text; SQLite types it by the first
        /// member's column, so text under a number column would read as 0. Such columns are cast to
        /// text in each member.
        /// </summary>
        static string UnionText(SqliteCommand cmd)
        {
            var text = cmd.CommandText; var names = new List<string>(); var num = new List<int>(); var mixed = new List<int>();
            try
            {
                using (var e = (SqliteCommand)cmd.Clone())
                using (var r = e.ExecuteReader(CommandBehavior.SchemaOnly))
                    for (int k = 0; k < r.FieldCount; k++) { names.Add(r.GetName(k)); if (Regex.IsMatch(r.GetDataTypeName(k) ?? "", @"(?i)INT|DOUBLE|REAL|FLOAT|NUM|DEC|BIT|BOOL|CURRENCY")) num.Add(k); }
                if (num.Count == 0) return text;
                using (var e = (SqliteCommand)cmd.Clone())
                {
                    e.CommandText = "WITH q(" + string.Join(",", names.Select((n, k) => "c" + k)) + ") AS (" + text + ") SELECT " + string.Join(",", num.Select(k => "max(typeof(c" + k + ")='text')")) + " FROM q";
                    using (var r = e.ExecuteReader()) if (r.Read()) mixed = num.Where((k, x) => !r.IsDBNull(x) && Convert.ToInt64(r.GetValue(x)) == 1).ToList();
                }
            }
            catch (SqliteException) { return text; }
            if (mixed.Count == 0) return text;
            var lv = Levels(text);
            var selects = Regex.Matches(text, @"\bSELECT\b(\s+DISTINCT\b)?", RegexOptions.IgnoreCase).Cast<Match>()
                .Where(m => lv[m.Index] == 0 && (m.Index == 0 || Regex.IsMatch(text.Substring(0, m.Index), @"(^|\bUNION(\s+ALL)?)\s*$", RegexOptions.IgnoreCase))).ToList();
            foreach (var m in Enumerable.Reverse(selects))
            {
                int ls = m.Index + m.Length, le = ListEnd(text, lv, ls);
                var items = Split(text, lv, ls, le);
                foreach (int k in mixed.Where(k => k < items.Count))
                {
                    var am = Regex.Match(items[k], @"^(?<e>[\s\S]*?)\s+AS\s+(?<a>\[[^\]]+\]|\w+)\s*$", RegexOptions.IgnoreCase);
                    items[k] = " CAST(" + (am.Success ? am.Groups["e"].Value : items[k]) + " AS TEXT) AS " + (am.Success ? am.Groups["a"].Value : "[" + names[k] + "]");
                }
                text = text.Substring(0, ls) + string.Join(",", items) + text.Substring(le);
            }
            return text;
        }

        /// <summary>
        /// Jet lets a query name a column of its derived table by the table the column came from
        /// (saledetail.quantity outside "(SELECT saledetail.quantity ... ) AS t", aliased or not);
        /// SQLite knows it only as quantity. Each such name that SQLite does not find, written in a
        /// query (a UNION member) that neither holds the table in its FROM nor lies inside one that
        /// does, loses its table.
        /// </summary>
        static string DerivedColumns(string text, string err)
        {
            var m = Regex.Match(err, @"no such column: (\w+)\.(\w+)");
            if (!m.Success) return null;
            // Query of each position: a new one at each "(SELECT" and at each UNION; parent holds the enclosing query.
            var scope = new int[text.Length + 1]; var parent = new List<int> { -1 }; var open = new Stack<bool>(); var cur = new Stack<int>(); cur.Push(0);
            for (int i = 0; i < text.Length; i++)
            {
                char ch = text[i];
                if (ch == '\'' || ch == '[') { int j = text.IndexOf(ch == '[' ? ']' : '\'', i + 1); if (j < 0) j = text.Length - 1; for (; i < j; i++) scope[i] = cur.Peek(); }
                else if (ch == '(') { bool sub = Regex.IsMatch(text.Substring(i + 1, Math.Min(20, text.Length - i - 1)), @"^\s*SELECT\b", RegexOptions.IgnoreCase); open.Push(sub); if (sub) { parent.Add(cur.Peek()); cur.Push(parent.Count - 1); } }
                else if (ch == ')' && open.Count > 0 && open.Pop()) cur.Pop();
                else if ((ch == 'U' || ch == 'u') && (i == 0 || !char.IsLetterOrDigit(text[i - 1])) && Regex.IsMatch(text.Substring(i, Math.Min(6, text.Length - i)), @"^UNION\b", RegexOptions.IgnoreCase)) { parent.Add(parent[cur.Pop()]); cur.Push(parent.Count - 1); }
                scope[i] = cur.Peek();
            }
            string t = Regex.Escape(m.Groups[1].Value);
            var homes = new HashSet<int>(Regex.Matches(text, @"\b(FROM|JOIN|AS)[\s(]+\[?" + t + @"\]?(?![\w.])", RegexOptions.IgnoreCase).Cast<Match>().Select(x => scope[x.Index]));
            if (homes.Count == 0) return null;
            Func<int, bool> inHome = q => { for (; q >= 0; q = parent[q]) if (homes.Contains(q)) return true; return false; };
            return Regex.Replace(text, @"(?<![\w.\]])\[?" + t + @"\]?\.\[?(" + Regex.Escape(m.Groups[2].Value) + @")\]?(?!\w)", x => inHome(scope[x.Index]) ? x.Value : "[" + x.Groups[1].Value + "]", RegexOptions.IgnoreCase);
        }

        // ---- table information ---------------------------------------------------------------
        public static List<string> TableNames(SqliteConnection c)
        {
            var l = new List<string>();
            using (var cmd = c.CreateCommand())
            {
                cmd.CommandText = "SELECT name FROM sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite_%' ORDER BY name";
                using (var r = cmd.ExecuteReader()) while (r.Read()) l.Add(r.GetString(0));
            }
            return l;
        }

        /// <summary>Columns of a named index (PRAGMA index_info), in key order.</summary>
        public static List<string> IndexColumns(SqliteConnection c, string index)
        {
            var l = new List<string>();
            using (var cmd = c.CreateCommand())
            {
                cmd.CommandText = "PRAGMA index_info([" + index + "])";
                using (var r = cmd.ExecuteReader()) while (r.Read()) l.Add(r.GetString(2));
            }
            return l;
        }
    }

    /// <summary>Objects that stand for a value (Field, Parameter): unwrapped when bound.</summary>
    public interface IValueHolder { object RawValue { get; } }

    /// <summary>Rows read from a query, with write-back to one base table by rowid.</summary>
    public class RowSet
    {
        public SqliteConnection Conn;
        public string Table;
        public List<string> Names = new List<string>();
        public List<Type> Types = new List<Type>();
        public List<int> Sizes = new List<int>();
        public List<object[]> Rows = new List<object[]>();
        public List<long> Ids = new List<long>();
        public bool Dao;
        public string Source;
        public IList<KeyValuePair<string, object>> Args;

        /// <summary>Changes seen by the connection: commits by other connections, and its own writes.</summary>
        public string Stamp()
        {
            using (var cmd = Conn.CreateCommand())
            {
                cmd.CommandText = "SELECT (SELECT data_version FROM pragma_data_version) || ':' || total_changes()";
                return Convert.ToString(cmd.ExecuteScalar());
            }
        }

        static readonly Regex SingleTable = new Regex(@"^\s*SELECT\s+(?!\s|DISTINCT\b)(?<cols>.*?)\s+FROM\s+(?<t>\[[^\]]+\]|\w+)(\s+(AS\s+)?(?<a>(?!WHERE|ORDER|GROUP)\w+))?\s*(?<rest>(WHERE|ORDER)\b.*)?$", RegexOptions.IgnoreCase | RegexOptions.Singleline);

        public static RowSet Open(SqliteConnection c, string source, IList<KeyValuePair<string, object>> args, bool dao)
        {
            var rs = new RowSet { Conn = c, Dao = dao, Source = source, Args = args };
            string sql = source.Trim();
            if (Regex.IsMatch(sql, @"^(\[[^\]]+\]|[\w ]+)$") && !Regex.IsMatch(sql, @"^SELECT\b", RegexOptions.IgnoreCase))
            { rs.Table = sql.Trim('[', ']'); sql = "SELECT rowid AS __rid, * FROM [" + rs.Table + "]"; }
            else
            {
                var m = SingleTable.Match(sql);
                if (m.Success && !Regex.IsMatch(sql, @"\b(JOIN|GROUP\s+BY|UNION|HAVING)\b|\bFROM\s+\S+\s*,", RegexOptions.IgnoreCase) && !sql.Contains("[;")
                    && !Regex.IsMatch(m.Groups["cols"].Value, @"\b(sum|count|max|min|first|last|avg)\s*\(", RegexOptions.IgnoreCase))
                {
                    rs.Table = m.Groups["t"].Value.Trim('[', ']');
                    var a = m.Groups["a"].Success ? m.Groups["a"].Value : "[" + rs.Table + "]";
                    sql = Regex.Replace(sql, @"^\s*SELECT\s+(TOP\s+\d+\s+)?", x => x.Value + a + ".rowid AS __rid, ", RegexOptions.IgnoreCase);
                }
            }
            using (var cmd = Jet.Command(c, sql, args, dao))
            using (var r = cmd.ExecuteReader())
            {
                int first = rs.Table != null ? 1 : 0;
                var dates = AggregateDates(cmd, r);
                for (int k = first; k < r.FieldCount; k++)
                {
                    rs.Names.Add(r.GetName(k));
                    Type t; try { t = dates.Contains(k) ? typeof(DateTime) : r.GetFieldType(k); } catch { t = typeof(object); }
                    rs.Types.Add(t);
                    var dt = ""; try { dt = r.GetDataTypeName(k) ?? ""; } catch { }
                    var sm = Regex.Match(dt, @"\((\d+)"); rs.Sizes.Add(sm.Success ? int.Parse(sm.Groups[1].Value) : t == typeof(string) ? 255 : 8);
                }
                while (r.Read())
                {
                    var row = new object[r.FieldCount - first];
                    for (int k = first; k < r.FieldCount; k++)
                    {
                        var v = ReadValue(r, k, rs.Types[k - first]);
                        v = AggregateDate(dates, k, v);
                        row[k - first] = v;
                    }
                    rs.Rows.Add(row);
                    rs.Ids.Add(first == 1 && !r.IsDBNull(0) ? r.GetInt64(0) : -1);
                }
            }
            return rs;
        }

        /// <summary>Column k of the reader's row as a recordset holds it: a float as a double, a whole number in an Integer column as an int.</summary>
        static object ReadValue(SqliteDataReader r, int k, Type type)
        {
            object v; try { v = r.GetValue(k); } catch { v = r.IsDBNull(k) ? DBNull.Value : (object)r.GetString(k); }
            if (v is float f) v = (double)f;
            if (v is long l && type == typeof(int) && l >= int.MinValue && l <= int.MaxValue) v = (int)l;
            return v;
        }

        static readonly Regex Aggregates = new Regex(@"\b(J_FIRST|J_LAST|MIN|MAX)\s*\(", RegexOptions.IgnoreCase);

        /// <summary>
        /// Columns that Jet types as a date and SQLite leaves without a declared type: First, Last,
        /// Min or Max over a date column, also read through a derived table. SQLite declares a column
        /// of a derived table as its source column, so the query is prepared again without these
        /// aggregates and a column then declared as a date is one.
        /// </summary>
        internal static HashSet<int> AggregateDates(SqliteCommand cmd, SqliteDataReader r)
        {
            var dates = new HashSet<int>();
            try
            {
                if (!Aggregates.IsMatch(cmd.CommandText) || Enumerable.Range(0, r.FieldCount).All(k => (r.GetDataTypeName(k) ?? "") != "")) return dates;
                using (var e = (SqliteCommand)cmd.Clone())
                {
                    e.CommandText = Aggregates.Replace(cmd.CommandText, "(");
                    using (var p = e.ExecuteReader(CommandBehavior.SchemaOnly))
                        for (int k = 0; k < Math.Min(p.FieldCount, r.FieldCount); k++)
                            if ((r.GetDataTypeName(k) ?? "") == "" && Jet.DateType.IsMatch(p.GetDataTypeName(k) ?? "")) dates.Add(k);
                }
            }
            catch { }
            return dates;
        }

        /// <summary>The value of column k, a date where AggregateDates found it one.</summary>
        internal static object AggregateDate(HashSet<int> dates, int k, object v) => v is string s && dates.Contains(k) ? Jet.ParseDate(s) ?? (object)s : v;

        public int Ordinal(string name)
        {
            for (int k = 0; k < Names.Count; k++) if (string.Equals(Names[k], name, StringComparison.OrdinalIgnoreCase)) return k;
            int dot;
            for (int k = 0; k < Names.Count; k++) if ((dot = Names[k].LastIndexOf('.')) >= 0 && string.Equals(Names[k].Substring(dot + 1), name, StringComparison.OrdinalIgnoreCase)) return k;
            return -1;
        }

        void Need() { if (Table == null) throw new InvalidOperationException("Current Recordset does not support updating."); }

        /// <summary>Writes a changed or new row (only the given columns); returns the rowid.</summary>
        public long Save(long id, object[] row, ICollection<int> changed)
        {
            Need();
            var cols = changed.ToList();
            var args = cols.Select(k => new KeyValuePair<string, object>(null, Jet.ToColumn(row[k], Types[k]))).ToList();
            using (var cmd = Conn.CreateCommand())
            {
                if (id < 0)
                {
                    cmd.CommandText = cols.Count == 0 ? "INSERT INTO [" + Table + "] DEFAULT VALUES"
                        : "INSERT INTO [" + Table + "] (" + string.Join(",", cols.Select(k => "[" + Names[k] + "]")) + ") VALUES (" + string.Join(",", cols.Select((k, x) => "@p" + (x + 1))) + ")";
                }
                else
                {
                    if (cols.Count == 0) return id;
                    cmd.CommandText = "UPDATE [" + Table + "] SET " + string.Join(",", cols.Select((k, x) => "[" + Names[k] + "]=@p" + (x + 1))) + " WHERE rowid=@rid";
                    cmd.Parameters.Add(new SqliteParameter("@rid", id));
                }
                for (int x = 0; x < args.Count; x++) cmd.Parameters.Add(new SqliteParameter("@p" + (x + 1), args[x].Value));
                cmd.ExecuteNonQuery();
                if (id < 0) { cmd.Parameters.Clear(); cmd.CommandText = "SELECT last_insert_rowid()"; id = Convert.ToInt64(cmd.ExecuteScalar()); }
            }
            return id;
        }

        /// <summary>Re-reads a row's stored values (defaults, dates) after a write.</summary>
        public void Reload(long id, object[] row)
        {
            using (var cmd = Conn.CreateCommand())
            {
                cmd.CommandText = "SELECT * FROM [" + Table + "] WHERE rowid=@rid";
                cmd.Parameters.Add(new SqliteParameter("@rid", id));
                using (var r = cmd.ExecuteReader())
                    if (r.Read())
                        for (int k = 0; k < r.FieldCount; k++)
                        {
                            int o = Ordinal(r.GetName(k)); if (o < 0) continue;
                            row[o] = ReadValue(r, k, Types[o]);
                        }
            }
        }

        public void Delete(long id)
        {
            Need();
            using (var cmd = Conn.CreateCommand())
            {
                cmd.CommandText = "DELETE FROM [" + Table + "] WHERE rowid=@rid";
                cmd.Parameters.Add(new SqliteParameter("@rid", id));
                cmd.ExecuteNonQuery();
            }
        }

        /// <summary>Rows as a DataTable (column names and .NET types as read).</summary>
        public DataTable ToDataTable(IEnumerable<object[]> rows)
        {
            var t = new DataTable(Table ?? "Table");
            for (int k = 0; k < Names.Count; k++)
            {
                var n = Names[k]; int x = 1; while (t.Columns.Contains(n)) n = Names[k] + (x++);
                t.Columns.Add(n, typeof(object));
            }
            foreach (var r in rows) t.Rows.Add(r);
            return t;
        }
    }

    /// <summary>Criteria of ADO Filter/Find and DAO FindFirst ("a=5 AND b='x'", Like with * or %), tested on a row.</summary>
    public static class Criteria
    {
        public static Func<object[], bool> Compile(string crit, RowSet rs)
        {
            var ors = Regex.Split(crit, @"\s+OR\s+(?=(?:[^']*'[^']*')*[^']*$)", RegexOptions.IgnoreCase);
            var tests = new List<List<Func<object[], bool>>>();
            foreach (var o in ors)
            {
                var ands = new List<Func<object[], bool>>();
                foreach (var raw in Regex.Split(o, @"\s+AND\s+(?=(?:[^']*'[^']*')*[^']*$)", RegexOptions.IgnoreCase))
                {
                    var a = raw.Trim().TrimStart('(').TrimEnd(')').Trim();
                    var m = Regex.Match(a, @"^\[?(?<f>[^\]<>=!]+?)\]?\s*(?<op><=|>=|<>|=|<|>|\bnot\s+like\b|\blike\b)\s*(?<v>.*)$", RegexOptions.IgnoreCase);
                    if (!m.Success) throw new ArgumentException("Bad filter: " + crit);
                    int col = rs.Ordinal(m.Groups["f"].Value.Trim());
                    if (col < 0) throw new ArgumentException("Item cannot be found: " + m.Groups["f"].Value);
                    var op = Regex.Replace(m.Groups["op"].Value.ToLowerInvariant(), @"\s+", " ");
                    var vs = m.Groups["v"].Value.Trim();
                    object val;
                    if (vs.StartsWith("'") || vs.StartsWith("\"")) val = vs.Substring(1, Math.Max(0, vs.Length - 2)).Replace("''", "'");
                    else if (vs.StartsWith("#")) val = Jet.ParseDate(vs.Trim('#'));
                    else if (vs.Equals("null", StringComparison.OrdinalIgnoreCase)) val = null;
                    else val = Jet.Val(vs);
                    ands.Add(row => Test(row[col], op, val));
                }
                tests.Add(ands);
            }
            return row => tests.Any(ands => ands.All(t => t(row)));
        }

        static bool Test(object cell, string op, object val)
        {
            if (op.EndsWith("like"))
            {
                var pat = "^" + Regex.Escape(Convert.ToString(val)).Replace(@"\*", ".*").Replace("%", ".*").Replace(@"\?", ".").Replace("_", ".") + "$";
                bool hit = !Jet.IsNull(cell) && Regex.IsMatch(Jet.Text(cell), pat, RegexOptions.IgnoreCase | RegexOptions.Singleline);
                return op.StartsWith("not") ? !hit : hit;
            }
            if (val == null) return op == "=" ? Jet.IsNull(cell) : op == "<>" && !Jet.IsNull(cell);
            if (Jet.IsNull(cell)) return false;
            int c;
            if (val is double d) c = Jet.Num(cell).CompareTo(d);
            else if (val is DateTime dt) { var cd = Jet.ParseDate(cell); if (!cd.HasValue) return false; c = cd.Value.CompareTo(dt); }
            else c = string.Compare(Jet.Text(cell is DateTime x ? (object)Jet.DateText(x) : cell), (string)val, StringComparison.OrdinalIgnoreCase);
            switch (op) { case "=": return c == 0; case "<>": return c != 0; case "<": return c < 0; case ">": return c > 0; case "<=": return c <= 0; default: return c >= 0; }
        }
    }
}
