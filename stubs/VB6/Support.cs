// Stand-in for Microsoft.VisualBasic.Compatibility.VB6.Support (the VB6 compatibility library of the
// .NET Framework, not available under Mono): the members the parts call, VB6 Format patterns,
// twips/pixel conversions, list item data, fonts and forms.
using System;
using System.Drawing;
using System.Globalization;
using System.Text;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    // StandardModule: Visual Basic treats the class as a module, so VB6.Format and plain Format bind.
    [StandardModule]
    public static class Support
    {
        const float Twips = 15f; // 1440 twips per inch at 96 pixels per inch

        public static float TwipsPerPixelX() { return Twips; }
        public static float TwipsPerPixelY() { return Twips; }
        public static double PixelsToTwipsX(double X) { return X * Twips; }
        public static double PixelsToTwipsY(double Y) { return Y * Twips; }
        public static double TwipsToPixelsX(double X) { return X / Twips; }
        public static double TwipsToPixelsY(double Y) { return Y / Twips; }

        public static Font FontChangeSize(Font CurrentFont, float Size)
        {
            return new Font(CurrentFont.FontFamily, Size, CurrentFont.Style, CurrentFont.Unit, CurrentFont.GdiCharSet, CurrentFont.GdiVerticalFont);
        }

        public static Array CopyArray(Array SourceArray)
        {
            return SourceArray == null ? null : (Array)SourceArray.Clone();
        }

        public static IntPtr GetHInstance()
        {
            var asm = System.Reflection.Assembly.GetEntryAssembly() ?? typeof(Support).Assembly;
            return System.Runtime.InteropServices.Marshal.GetHINSTANCE(asm.ManifestModule);
        }

        public static Control GetActiveControl()
        {
            ContainerControl c = Form.ActiveForm;
            Control active = null;
            while (c != null && c.ActiveControl != null)
            {
                active = c.ActiveControl;
                c = active as ContainerControl;
            }
            return active;
        }

        public static void ShowForm(Form Form, int Modal = 0, Form OwnerForm = null)
        {
            if (Modal == 1) Form.ShowDialog(OwnerForm);
            else if (OwnerForm != null) Form.Show(OwnerForm);
            else Form.Show();
        }

        // VB6 ItemData: an item keeps its text and a number (ListBoxItem), plain items have 0.
        public static string GetItemString(ListBox ListBox, int Index) { return ListBox.GetItemText(ListBox.Items[Index]); }
        public static string GetItemString(ComboBox ComboBox, int Index) { return ComboBox.GetItemText(ComboBox.Items[Index]); }
        public static int GetItemData(ListBox ListBox, int Index) { return ItemData(ListBox.Items[Index]); }
        public static int GetItemData(ComboBox ComboBox, int Index) { return ItemData(ComboBox.Items[Index]); }
        public static void SetItemData(ListBox ListBox, int Index, int ItemData) { ListBox.Items[Index] = new ListBoxItem(ListBox.GetItemText(ListBox.Items[Index]), ItemData); }
        public static void SetItemData(ComboBox ComboBox, int Index, int ItemData) { ComboBox.Items[Index] = new ListBoxItem(ComboBox.GetItemText(ComboBox.Items[Index]), ItemData); }
        static int ItemData(object item) { var i = item as ListBoxItem; return i == null ? 0 : i.ItemData; }

        // ---- Format with VB6 semantics ----
        public static string Format(object Expression, string Style = "",
            FirstDayOfWeek DayOfWeek = FirstDayOfWeek.Sunday, FirstWeekOfYear WeekOfYear = FirstWeekOfYear.Jan1)
        {
            // A data field passed without .Value (rs!amount) gives its value.
            if (Expression is IConvertible ic && !Expression.GetType().IsPrimitive && !(Expression is string || Expression is decimal || Expression is DateTime || Expression is DBNull))
            {
                var tc = ic.GetTypeCode();
                Expression = tc == TypeCode.Empty || tc == TypeCode.DBNull ? null : Convert.ChangeType(Expression, tc);
            }
            if (Expression == null || Expression is DBNull) return "";
            if (Style == null) Style = "";
            if (Expression is string s)
            {
                // VB6 formats a numeric or date string as what it holds; any other text stays as it is.
                if (Information.IsNumeric(s)) Expression = Conversions.ToDouble(s);
                else if (Information.IsDate(s)) Expression = Conversions.ToDate(s);
                else return s;
            }
            else if (Expression is bool b) Expression = b ? -1.0 : 0.0;
            if (Expression is DateTime d && Style.Length > 0) return FormatDate(d, Style, DayOfWeek, WeekOfYear);
            return Strings.Format(Expression, Style);
        }

        static string FormatDate(DateTime d, string style, FirstDayOfWeek fdw, FirstWeekOfYear fwy)
        {
            var dtf = CultureInfo.CurrentCulture.DateTimeFormat;
            string lower = style.ToLowerInvariant();
            bool twelve = lower.Contains("am/pm") || lower.Contains("a/p") || lower.Contains("ampm");
            var sb = new StringBuilder();
            bool lastWasHour = false;
            int i = 0;
            while (i < style.Length)
            {
                char c = style[i];
                char lc = char.ToLowerInvariant(c);
                if (c == '\\' && i + 1 < style.Length) { sb.Append(style[i + 1]); i += 2; continue; }
                if (c == '"')
                {
                    int e = style.IndexOf('"', i + 1); if (e < 0) e = style.Length;
                    sb.Append(style, i + 1, e - i - 1); i = e + 1; continue;
                }
                if (lower.Substring(i).StartsWith("am/pm")) { sb.Append(Ampm(d, style.Substring(i, 5), "AM", "PM")); i += 5; continue; }
                if (lower.Substring(i).StartsWith("ampm")) { sb.Append(d.Hour < 12 ? dtf.AMDesignator : dtf.PMDesignator); i += 4; continue; }
                if (lower.Substring(i).StartsWith("a/p")) { sb.Append(Ampm(d, style.Substring(i, 3), "A", "P")); i += 3; continue; }
                int n = 1;
                while (i + n < style.Length && char.ToLowerInvariant(style[i + n]) == lc) n++;
                switch (lc)
                {
                    case 'd':
                        if (n == 1) sb.Append(d.Day); else if (n == 2) sb.Append(d.Day.ToString("00"));
                        else if (n == 3) sb.Append(dtf.GetAbbreviatedDayName(d.DayOfWeek));
                        else if (n == 4) sb.Append(dtf.GetDayName(d.DayOfWeek));
                        else if (n == 5) sb.Append(Strings.Format(d, "Short Date"));
                        else sb.Append(Strings.Format(d, "Long Date"));
                        lastWasHour = false; break;
                    case 'm':
                        bool minute = n <= 2 && (lastWasHour || NextIsSecond(lower, i + n));
                        if (minute) sb.Append(n == 1 ? d.Minute.ToString() : d.Minute.ToString("00"));
                        else if (n == 1) sb.Append(d.Month); else if (n == 2) sb.Append(d.Month.ToString("00"));
                        else if (n == 3) sb.Append(dtf.GetAbbreviatedMonthName(d.Month));
                        else sb.Append(dtf.GetMonthName(d.Month));
                        lastWasHour = false; break;
                    case 'y':
                        if (n == 1) sb.Append(d.DayOfYear); else if (n <= 3) sb.Append((d.Year % 100).ToString("00"));
                        else sb.Append(d.Year.ToString("0000"));
                        lastWasHour = false; break;
                    case 'h':
                        int h = twelve ? (d.Hour % 12 == 0 ? 12 : d.Hour % 12) : d.Hour;
                        sb.Append(n == 1 ? h.ToString() : h.ToString("00"));
                        lastWasHour = true; break;
                    case 'n':
                        sb.Append(n == 1 ? d.Minute.ToString() : d.Minute.ToString("00")); lastWasHour = false; break;
                    case 's':
                        sb.Append(n == 1 ? d.Second.ToString() : d.Second.ToString("00")); lastWasHour = false; break;
                    case 'q':
                        sb.Append((d.Month - 1) / 3 + 1); lastWasHour = false; n = 1; break;
                    case 'w':
                        if (n == 1) sb.Append(DateAndTime.Weekday(d, fdw));
                        else sb.Append(DateAndTime.DatePart(DateInterval.WeekOfYear, d, fdw, fwy));
                        lastWasHour = false; break;
                    default:
                        sb.Append(style, i, n); break; // separators and other literal characters
                }
                i += n;
            }
            return sb.ToString();
        }

        static bool NextIsSecond(string lower, int from)
        {
            for (int j = from; j < lower.Length; j++)
            {
                char c = lower[j];
                if (c == 's') return true;
                if (char.IsLetter(c)) return false;
            }
            return false;
        }

        static string Ampm(DateTime d, string token, string am, string pm)
        {
            string r = d.Hour < 12 ? am : pm;
            return char.IsLower(token[d.Hour < 12 ? 0 : token.IndexOf('/') + 1]) ? r.ToLowerInvariant() : r;
        }
    }

    // Item of a list or combo box that carries VB6 ItemData.
    public class ListBoxItem
    {
        public string ItemString;
        public int ItemData;
        public ListBoxItem(string ItemString, int ItemData) { this.ItemString = ItemString; this.ItemData = ItemData; }
        public override string ToString() { return ItemString; }
    }

    // VB6 "String * n": always Size characters, padded with spaces or cut.
    public class FixedLengthString
    {
        readonly int size;
        string value;
        public FixedLengthString(int MaxChars) : this(MaxChars, "") { }
        public FixedLengthString(int MaxChars, string InitialValue) { size = MaxChars; Value = InitialValue; }
        public string Value
        {
            get { return value; }
            set { string v = value ?? ""; this.value = v.Length >= size ? v.Substring(0, size) : v.PadRight(size); }
        }
        public override string ToString() { return value; }
    }
}
