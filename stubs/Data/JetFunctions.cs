// Stand-in for the Jet expression service: the VBA functions Jet SQL calls (IIf, Val, Format, ...),
// as SQLite functions named J_<name>; Jet.Translate renames the calls.
using System;
using System.Globalization;
using System.Text;
using Mono.Data.Sqlite;

namespace JetStandIn.Functions
{
    /// <summary>VBA Format and the date value the functions give (Jet date text, or Null).</summary>
    static class Vba
    {
        internal static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
        internal static object DateOrNull(DateTime? d) => d.HasValue ? (object)Jet.DateText(d.Value) : null;

        internal static string Format(object v, string fmt)
        {
            if (Jet.IsNull(v)) return null;
            if (string.IsNullOrEmpty(fmt)) return Jet.Text(v);
            bool dateFmt = System.Text.RegularExpressions.Regex.IsMatch(fmt, "[dmyhnsDMYHNS]") && !fmt.Contains("#") && !fmt.Contains("0");
            if (dateFmt)
            {
                var d = v is string ? Jet.CultureDate((string)v) : Jet.ParseDate(Convert.ToDouble(v, Inv));
                if (!d.HasValue) return Jet.Text(v);
                return d.Value.ToString(NetDate(fmt), Inv);
            }
            double x;
            if (v is string s) { if (!double.TryParse(s, NumberStyles.Float, Inv, out x)) return s; }
            else x = Convert.ToDouble(v, Inv);
            // Only Fixed, Standard, Percent and General Number are recognized as named formats
            // here, where VBA also accepts names such as Currency, Yes/No or Short Date. Numbers
            // are always formatted with the invariant culture, while VBA Format follows the
            // system's regional settings for separators and symbols.
            switch (fmt.ToLowerInvariant())
            {
                case "fixed": return x.ToString("0.00", Inv);
                case "standard": return x.ToString("#,##0.00", Inv);
                case "percent": return (x * 100).ToString("0.00", Inv) + "%";
                case "general number": return x.ToString(Inv);
            }
            return x.ToString(fmt, Inv);
        }

        /// <summary>VB date pattern (m month, n minute, am/pm) to a .NET one.</summary>
        static string NetDate(string f)
        {
            bool ampm = f.IndexOf("am/pm", StringComparison.OrdinalIgnoreCase) >= 0;
            var sb = new StringBuilder(); bool afterHour = false;
            for (int i = 0; i < f.Length;)
            {
                char c = char.ToLowerInvariant(f[i]);
                int j = i; while (j < f.Length && char.ToLowerInvariant(f[j]) == c) j++;
                int n = j - i;
                if (c == 'a' && string.Compare(f, i, "am/pm", 0, 5, true) == 0) { sb.Append("tt"); i += 5; continue; }
                switch (c)
                {
                    case 'm':
                        bool minute = afterHour && n <= 2 || (n <= 2 && NextIsSecond(f, j));
                        sb.Append(minute ? new string('m', n) : new string('M', n)); afterHour = false; break;
                    case 'n': sb.Append(new string('m', n)); afterHour = false; break;
                    case 'h': sb.Append(new string(ampm ? 'h' : 'H', n)); afterHour = true; break;
                    case 'd': case 'y': case 's': sb.Append(new string(c, n)); afterHour = false; break;
                    case '/': case ':': sb.Append('\\').Append(f[i]); break;
                    default:
                        foreach (var ch in f.Substring(i, n)) { if (char.IsLetter(ch) || ch == '%') sb.Append('\\'); sb.Append(ch); }
                        break;
                }
                i = j;
            }
            return sb.ToString();
        }

        static bool NextIsSecond(string f, int j)
        {
            while (j < f.Length && !char.IsLetter(f[j])) j++;
            return j < f.Length && char.ToLowerInvariant(f[j]) == 's';
        }
    }

    [SqliteFunction(Name = "J_CAT", Arguments = -1, FuncType = FunctionType.Scalar)]
    public class FCat : SqliteFunction { public override object Invoke(object[] a) => string.Concat(System.Linq.Enumerable.Select(a, x => Jet.Text(x) ?? "")); }
    [SqliteFunction(Name = "J_ADD", Arguments = -1, FuncType = FunctionType.Scalar)]
    public class FAdd : SqliteFunction
    {
        public override object Invoke(object[] a)
        {
            object r = a[0];
            for (int k = 1; k < a.Length; k++)
                if (Jet.IsNull(r) || Jet.IsNull(a[k])) return null;
                else if (r is string && a[k] is string) r = (string)r + a[k];
                else if (r is long x && a[k] is long y) r = x + y;
                else { double d = Jet.Num(r) + Jet.Num(a[k]); r = r is double || a[k] is double || d != Math.Floor(d) ? (object)d : (long)d; }
            return r;
        }
    }
    [SqliteFunction(Name = "J_IIF", Arguments = -1, FuncType = FunctionType.Scalar)]
    public class FIif : SqliteFunction { public override object Invoke(object[] a) => Jet.Truth(a[0]) ? a[1] : (a.Length > 2 ? a[2] : null); }
    [SqliteFunction(Name = "J_VAL", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class FVal : SqliteFunction { public override object Invoke(object[] a) => Jet.IsNull(a[0]) ? null : (object)(a[0] is string s ? Jet.Val(s) : Convert.ToDouble(a[0], Vba.Inv)); }
    [SqliteFunction(Name = "J_FORMAT", Arguments = -1, FuncType = FunctionType.Scalar)]
    public class FFormat : SqliteFunction { public override object Invoke(object[] a) => Vba.Format(a[0], a.Length > 1 ? Jet.Text(a[1]) : null); }
    [SqliteFunction(Name = "J_UCASE", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class FUcase : SqliteFunction { public override object Invoke(object[] a) => Jet.Text(a[0])?.ToUpperInvariant(); }
    [SqliteFunction(Name = "J_LCASE", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class FLcase : SqliteFunction { public override object Invoke(object[] a) => Jet.Text(a[0])?.ToLowerInvariant(); }
    [SqliteFunction(Name = "J_LEN", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class FLen : SqliteFunction { public override object Invoke(object[] a) => Jet.IsNull(a[0]) ? null : (object)(long)Jet.Text(a[0]).Length; }
    [SqliteFunction(Name = "J_MID", Arguments = -1, FuncType = FunctionType.Scalar)]
    public class FMid : SqliteFunction
    {
        public override object Invoke(object[] a)
        {
            var s = Jet.Text(a[0]); if (s == null) return null;
            int st = (int)Jet.Num(a[1]) - 1; if (st >= s.Length) return "";
            int n = a.Length > 2 ? (int)Jet.Num(a[2]) : s.Length;
            return s.Substring(st, Math.Min(n, s.Length - st));
        }
    }
    [SqliteFunction(Name = "J_LEFT", Arguments = 2, FuncType = FunctionType.Scalar)]
    public class FLeft : SqliteFunction { public override object Invoke(object[] a) { var s = Jet.Text(a[0]); return s?.Substring(0, Math.Min(s.Length, (int)Jet.Num(a[1]))); } }
    [SqliteFunction(Name = "J_RIGHT", Arguments = 2, FuncType = FunctionType.Scalar)]
    public class FRight : SqliteFunction { public override object Invoke(object[] a) { var s = Jet.Text(a[0]); if (s == null) return null; int n = Math.Min(s.Length, (int)Jet.Num(a[1])); return s.Substring(s.Length - n); } }
    [SqliteFunction(Name = "J_INSTR", Arguments = -1, FuncType = FunctionType.Scalar)]
    public class FInstr : SqliteFunction
    {
        public override object Invoke(object[] a)
        {
            int st = 1, k = 0; if (a.Length > 2) { st = (int)Jet.Num(a[0]); k = 1; }
            var s = Jet.Text(a[k]); var f = Jet.Text(a[k + 1]); if (s == null || f == null) return null;
            if (st > s.Length + 1) return 0L;
            return (long)(s.IndexOf(f, st - 1, StringComparison.OrdinalIgnoreCase) + 1);
        }
    }
    [SqliteFunction(Name = "J_STR", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class FStr : SqliteFunction { public override object Invoke(object[] a) { if (Jet.IsNull(a[0])) return null; var d = Jet.Num(a[0]); return (d >= 0 ? " " : "") + d.ToString("R", Vba.Inv); } }
    [SqliteFunction(Name = "J_ISNULL", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class FIsNull : SqliteFunction { public override object Invoke(object[] a) => Jet.IsNull(a[0]) ? -1L : 0L; }
    /// <summary>
    /// Any code is cast straight to a UTF-16 char here, while VBA Chr maps codes 128 to 255 through
    /// the ANSI code page and raises error 5 for codes outside 0 to 255.
    /// </summary>
    [SqliteFunction(Name = "J_CHR", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class FChr : SqliteFunction { public override object Invoke(object[] a) => ((char)(int)Jet.Num(a[0])).ToString(); }
    [SqliteFunction(Name = "J_DATENORM", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class FDateNorm : SqliteFunction { public override object Invoke(object[] a) { var d = a[0] is string s ? Jet.CultureDate(s) : null; return d.HasValue ? Jet.DateText(d.Value) : Jet.IsNull(a[0]) || Jet.Text(a[0]).Trim().Length == 0 ? null : a[0]; } }
    [SqliteFunction(Name = "J_CDATE", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class FCDate : SqliteFunction { public override object Invoke(object[] a) => Vba.DateOrNull(Jet.ParseDate(a[0])); }
    /// <summary>
    /// A Null argument gives Null here, while VBA CStr(Null) raises error 94, Invalid use of Null.
    /// </summary>
    [SqliteFunction(Name = "J_CSTR", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class FCStr : SqliteFunction { public override object Invoke(object[] a) => Jet.Text(a[0]); }
    [SqliteFunction(Name = "J_CDBL", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class FCDbl : SqliteFunction { public override object Invoke(object[] a) => Jet.Num(a[0]); }
    [SqliteFunction(Name = "J_CLNG", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class FCLng : SqliteFunction { public override object Invoke(object[] a) => (long)Math.Round(Jet.Num(a[0]), MidpointRounding.ToEven); }
    /// <summary>
    /// The result is a long with no range check, while VBA CInt raises overflow error 6 outside
    /// -32768 to 32767.
    /// </summary>
    [SqliteFunction(Name = "J_CINT", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class FCInt : SqliteFunction { public override object Invoke(object[] a) => (long)Math.Round(Jet.Num(a[0]), MidpointRounding.ToEven); }
    [SqliteFunction(Name = "J_ISNUMERIC", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class FIsNumeric : SqliteFunction { public override object Invoke(object[] a) { double d; return !Jet.IsNull(a[0]) && (!(a[0] is string) || double.TryParse((string)a[0], NumberStyles.Any, Vba.Inv, out d)) ? -1L : 0L; } }
    [SqliteFunction(Name = "J_ISDATE", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class FIsDate : SqliteFunction { public override object Invoke(object[] a) => a[0] is string && Jet.ParseDate(a[0]).HasValue ? -1L : 0L; }
    [SqliteFunction(Name = "J_INT", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class FInt : SqliteFunction { public override object Invoke(object[] a) => Jet.IsNull(a[0]) ? null : (object)Math.Floor(Jet.Num(a[0])); }
    [SqliteFunction(Name = "J_FIX", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class FFix : SqliteFunction { public override object Invoke(object[] a) => Jet.IsNull(a[0]) ? null : (object)Math.Truncate(Jet.Num(a[0])); }
    [SqliteFunction(Name = "J_YEAR", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class FYear : SqliteFunction { public override object Invoke(object[] a) { var d = Jet.ParseDate(a[0]); return d.HasValue ? (object)(long)d.Value.Year : null; } }
    [SqliteFunction(Name = "J_MONTH", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class FMonth : SqliteFunction { public override object Invoke(object[] a) { var d = Jet.ParseDate(a[0]); return d.HasValue ? (object)(long)d.Value.Month : null; } }
    [SqliteFunction(Name = "J_DAY", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class FDay : SqliteFunction { public override object Invoke(object[] a) { var d = Jet.ParseDate(a[0]); return d.HasValue ? (object)(long)d.Value.Day : null; } }
    [SqliteFunction(Name = "J_DATESERIAL", Arguments = 3, FuncType = FunctionType.Scalar)]
    public class FDateSerial : SqliteFunction
    {
        /// <summary>
        /// The year is taken as given, while VBA DateSerial maps years 0 to 99 to two-digit years
        /// (for example 5 to 2005), so year 0 throws here.
        /// </summary>
        public override object Invoke(object[] a) =>
            Vba.DateOrNull(new DateTime((int)Jet.Num(a[0]), 1, 1).AddMonths((int)Jet.Num(a[1]) - 1).AddDays(Jet.Num(a[2]) - 1));
    }
    [SqliteFunction(Name = "J_DATEDIFF", Arguments = -1, FuncType = FunctionType.Scalar)]
    public class FDateDiff : SqliteFunction
    {
        public override object Invoke(object[] a)
        {
            var d1 = Jet.ParseDate(a[1]); var d2 = Jet.ParseDate(a[2]); if (!d1.HasValue || !d2.HasValue) return null;
            DateTime x = d1.Value, y = d2.Value;
            switch ((Jet.Text(a[0]) ?? "d").ToLowerInvariant())
            {
                case "yyyy": return (long)(y.Year - x.Year);
                case "q": return (long)((y.Year - x.Year) * 4 + (y.Month - 1) / 3 - (x.Month - 1) / 3);
                case "m": return (long)((y.Year - x.Year) * 12 + y.Month - x.Month);
                // Both intervals are whole elapsed weeks here (13 days gives 1). VBA DateDiff "ww"
                // counts the Sundays crossed instead, so the two can differ by one.
                case "ww": case "w": return (long)Math.Floor((y.Date - x.Date).TotalDays / 7);
                // These are floors of elapsed time (10:59 to 11:00 gives 0 hours), while VBA
                // DateDiff counts the hour or minute boundaries crossed (giving 1).
                case "h": return (long)Math.Floor((y - x).TotalHours);
                case "n": return (long)Math.Floor((y - x).TotalMinutes);
                case "s": return (long)(y - x).TotalSeconds;
                default: return (long)(y.Date - x.Date).TotalDays;
            }
        }
    }
    [SqliteFunction(Name = "J_NZ", Arguments = -1, FuncType = FunctionType.Scalar)]
    public class FNz : SqliteFunction { public override object Invoke(object[] a) => Jet.IsNull(a[0]) ? (a.Length > 1 ? a[1] : 0L) : a[0]; }
    [SqliteFunction(Name = "J_NOW", Arguments = 0, FuncType = FunctionType.Scalar)]
    public class FNow : SqliteFunction { public override object Invoke(object[] a) => Jet.DateText(DateTime.Now); }
    [SqliteFunction(Name = "J_DATE", Arguments = 0, FuncType = FunctionType.Scalar)]
    public class FDate : SqliteFunction { public override object Invoke(object[] a) => Jet.DateText(DateTime.Today); }
    [SqliteFunction(Name = "J_FIRST", Arguments = 1, FuncType = FunctionType.Aggregate)]
    public class FFirst : SqliteFunction
    {
        public override void Step(object[] a, int step, ref object ctx) { if (ctx == null) ctx = new object[] { a[0] }; }
        public override object Final(object ctx) => ctx == null ? null : ((object[])ctx)[0];
    }
    [SqliteFunction(Name = "J_LAST", Arguments = 1, FuncType = FunctionType.Aggregate)]
    public class FLast : SqliteFunction
    {
        public override void Step(object[] a, int step, ref object ctx) { ctx = new object[] { a[0] }; }
        public override object Final(object ctx) => ctx == null ? null : ((object[])ctx)[0];
    }
}
