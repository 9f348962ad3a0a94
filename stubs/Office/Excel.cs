// Stand-in for Microsoft Excel (COM "Excel.Application" and the Microsoft.Office.Interop.Excel
// names the files use). Workbooks, sheets, cells and their formats are kept in memory; every
// Excel the program starts is listed in Application.Instances, so a test can read back what an
// export wrote. SaveAs writes the sheets as tab-separated text.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.Excel
{
    /// <summary>
    /// Keeps an Excel session in memory. Each Application adds itself to the static Instances list,
    /// and Workbooks.Add creates a workbook and makes it the active one. Each sheet stores cell
    /// values in a dictionary keyed by row and column. Formats are kept as lists of ranges, and the
    /// last entry that covers a cell wins. Range objects are light views over one sheet, so writing
    /// through any of them changes the same stored cells.
    /// </summary>
    public enum Constants { xlCenter = -4108, xlLeft = -4131, xlRight = -4152 }
    public enum XlFileFormat { xlOpenXMLWorkbookMacroEnabled = 52 }
    public enum XlSaveAsAccessMode { xlNoChange = 1 }

    [ProgId("Excel.Application")]
    public class Application
    {
        public static readonly List<Application> Instances = new List<Application>();
        /// <summary>Every workbook this Excel made, closed ones too.</summary>
        public readonly List<Workbook> Opened = new List<Workbook>();
        public Application() { Workbooks = new Workbooks(this); lock (Instances) Instances.Add(this); }
        public Workbooks Workbooks { get; }
        public Workbook ActiveWorkbook { get; internal set; }
        public Worksheet ActiveSheet => ActiveWorkbook?.ActiveSheet;
        public Range Cells => ActiveSheet.Cells;
        public Range Range(object Cell1, object Cell2 = null) => ActiveSheet.Range(Cell1, Cell2);
        public bool Visible { get; set; }
        public bool DisplayAlerts { get; set; } = true;
        /// <summary>
        /// This is a fixed value in the stub, whereas Excel reports the version that is installed.
        /// </summary>
        public string Version => "16.0";
        public bool Running { get; private set; } = true;
        /// <summary>
        /// This only sets flags in the stub; Excel would shut down its process.
        /// </summary>
        public void Quit() { Running = false; Visible = false; }
        /// <summary>The Excel itself, as the late-bound mExcel.application.transpose(...) reaches it.</summary>
        public Application application => this;
        /// <summary>Transpose of a list: one column, rows 1..n.</summary>
        public object Transpose(object Arg)
        {
            // Only one-dimensional input is handled, whereas Excel's Transpose also swaps the rows
            // and columns of a two-dimensional array.
            var a = (Array)Arg; var t = Array.CreateInstance(typeof(object), new[] { a.Length, 1 }, new[] { 1, 1 });
            int i = 1; foreach (var v in a) t.SetValue(v, i++, 1);
            return t;
        }
    }

    public class Workbooks
    {
        readonly Application app;
        internal readonly List<Workbook> Items = new List<Workbook>();
        internal Workbooks(Application a) { app = a; }
        /// <summary>
        /// Template is ignored, so every new workbook is blank, unlike Excel, which copies the
        /// given file.
        /// </summary>
        public Workbook Add(object Template = null)
        {
            var wb = new Workbook(app, "Book" + (app.Opened.Count + 1));
            Items.Add(wb); app.Opened.Add(wb); app.ActiveWorkbook = wb;
            return wb;
        }
        public int Count => Items.Count;
        public Workbook this[object Index] => Index is string s ? Items.First(w => string.Equals(w.Name, s, StringComparison.OrdinalIgnoreCase)) : Items[Convert.ToInt32(Index) - 1];
    }

    public class Workbook
    {
        readonly Application app;
        internal Workbook(Application a, string name)
        {
            app = a; Name = name;
            Sheets = new Sheets();
            // Every new workbook gets three sheets in the stub, whereas Excel's count follows its
            // own setting.
            for (int i = 1; i <= 3; i++) Sheets.Items.Add(new Worksheet(this, "Sheet" + i));
            ActiveSheet = Sheets.Items[0];
        }
        public string Name { get; private set; }
        public string FullName { get; private set; }
        public Sheets Sheets { get; }
        public Sheets Worksheets => Sheets;
        public Worksheet ActiveSheet { get; internal set; }
        public bool Closed { get; private set; }

        public void SaveAs(object Filename = null, object FileFormat = null, object Password = null, object WriteResPassword = null,
            object ReadOnlyRecommended = null, object CreateBackup = null, object AccessMode = null, object ConflictResolution = null,
            object AddToMru = null, object TextCodepage = null, object TextVisualLayout = null, object Local = null)
        {
            // FileFormat, Password and the other arguments are ignored. Each sheet is written as a
            // bracketed name line followed by tab-separated rows, where Excel would write a
            // workbook in the requested format.
            var lines = new List<string>();
            foreach (var ws in Sheets.Items) { lines.Add("[" + ws.Name + "]"); lines.AddRange(ws.TextLines()); }
            System.IO.File.WriteAllLines(FullName = Convert.ToString(Filename), lines);
            Name = System.IO.Path.GetFileName(FullName);
        }

        public void Close(object SaveChanges = null, object Filename = null, object RouteWorkbook = null)
        {
            // When SaveChanges is missing, the workbook closes without saving, whereas Excel would
            // prompt when there are unsaved changes.
            if (Convert.ToBoolean(SaveChanges ?? false)) SaveAs(Filename ?? FullName);
            Closed = true; app.Workbooks.Items.Remove(this);
            if (app.ActiveWorkbook == this) app.ActiveWorkbook = app.Workbooks.Items.LastOrDefault();
        }
    }

    public class Sheets
    {
        internal readonly List<Worksheet> Items = new List<Worksheet>();
        public int Count => Items.Count;
        public Worksheet this[object Index] => Index is string s ? Items.First(w => string.Equals(w.Name, s, StringComparison.OrdinalIgnoreCase)) : Items[Convert.ToInt32(Index) - 1];
    }

    public class Worksheet
    {
        internal const int MaxRows = 1048576, MaxCols = 16384;
        internal readonly Dictionary<long, object> Values = new Dictionary<long, object>();
        // Each format is kept as the list of (area, value) settings made, the last one that covers
        // a cell wins; so a format on whole columns costs one entry.
        internal readonly Dictionary<string, List<(int r1, int c1, int r2, int c2, object v)>> Formats = new Dictionary<string, List<(int, int, int, int, object)>>();
        internal readonly List<int[]> Merged = new List<int[]>();
        internal readonly Dictionary<int, double> Widths = new Dictionary<int, double>();
        internal Worksheet(Workbook wb, string name) { Parent = wb; Name = name; }
        public Workbook Parent { get; }
        public string Name { get; set; }
        public Range Cells => new Range(this, 1, 1, MaxRows, MaxCols);
        public Range Rows => new Range(this, 1, 1, MaxRows, MaxCols, 1);
        public Range Columns => new Range(this, 1, 1, MaxRows, MaxCols, 2);
        public Range Range(object Cell1, object Cell2 = null)
        {
            var a = ToRange(Cell1); var b = Cell2 == null ? a : ToRange(Cell2);
            return new Range(this, Math.Min(a.R1, b.R1), Math.Min(a.C1, b.C1), Math.Max(a.R2, b.R2), Math.Max(a.C2, b.C2));
        }

        Range ToRange(object x)
        {
            if (x is Range r) return r;
            var parts = Convert.ToString(x).Replace("$", "").Split(':');
            int[] p = Ref(parts[0]), q = Ref(parts[parts.Length - 1]);
            return new Range(this, p[0], p[1], q[0], q[1]);
        }

        static int[] Ref(string s)
        {
            int c = 0, i = 0;
            for (; i < s.Length && char.IsLetter(s[i]); i++) c = c * 26 + char.ToUpperInvariant(s[i]) - 'A' + 1;
            if (c == 0 || i == s.Length) throw new COMException("Exception from HRESULT: 0x800A03EC", unchecked((int)0x800A03EC));
            return new[] { int.Parse(s.Substring(i)), c };
        }

        internal static long Key(int r, int c) => (long)r * (MaxCols + 1) + c;
        internal object Get(int r, int c) => Values.TryGetValue(Key(r, c), out var v) ? v : null;
        internal object Format(int r, int c, string name, object dflt)
        {
            if (Formats.TryGetValue(name, out var list))
                for (int i = list.Count - 1; i >= 0; i--)
                    if (r >= list[i].r1 && r <= list[i].r2 && c >= list[i].c1 && c <= list[i].c2) return list[i].v;
            return dflt;
        }

        internal IEnumerable<string> TextLines()
        {
            if (Values.Count == 0) yield break;
            int rows = Values.Keys.Max(k => (int)(k / (MaxCols + 1))), cols = Values.Keys.Max(k => (int)(k % (MaxCols + 1)));
            for (int r = 1; r <= rows; r++)
                yield return string.Join("\t", Enumerable.Range(1, cols).Select(c => Excel.Range.Show(Get(r, c))));
        }
    }

    /// <summary>A block of cells R1:R2 x C1:C2 of one sheet; Rows/Columns views count rows or columns.</summary>
    public class Range
    {
        internal readonly Worksheet Sheet;
        internal readonly int R1, C1, R2, C2, View;
        internal Range(Worksheet s, int r1, int c1, int r2, int c2, int view = 0)
        {
            if (r1 < 1 || c1 < 1 || r2 > Worksheet.MaxRows || c2 > Worksheet.MaxCols) throw new COMException("Exception from HRESULT: 0x800A03EC", unchecked((int)0x800A03EC));
            Sheet = s; R1 = r1; C1 = c1; R2 = r2; C2 = c2; View = view;
        }

        public int Count => View == 1 ? R2 - R1 + 1 : View == 2 ? C2 - C1 + 1 : (int)Math.Min(int.MaxValue, (long)(R2 - R1 + 1) * (C2 - C1 + 1));
        public Range Cells => new Range(Sheet, R1, C1, R2, C2);
        public Range Rows => new Range(Sheet, R1, C1, R2, C2, 1);
        public Range Columns => new Range(Sheet, R1, C1, R2, C2, 2);
        public Range EntireColumn => new Range(Sheet, 1, C1, Worksheet.MaxRows, C2, 2);
        public Font Font => new Font(this);

        /// <summary>Cells(row, column) counted from this range's corner; Cells(n) is the n-th cell along the rows.</summary>
        public object this[object RowIndex, object ColumnIndex = null]
        {
            get => Cell(RowIndex, ColumnIndex);
            set => Cell(RowIndex, ColumnIndex).Value = value;
        }

        Range Cell(object row, object col)
        {
            int r = Convert.ToInt32(row), c;
            if (col == null) { int w = C2 - C1 + 1; c = (r - 1) % w + 1; r = (r - 1) / w + 1; }
            else c = Convert.ToInt32(col);
            return new Range(Sheet, R1 + r - 1, C1 + c - 1, R1 + r - 1, C1 + c - 1);
        }

        public Range Resize(object RowSize = null, object ColumnSize = null) =>
            new Range(Sheet, R1, C1, R1 + (RowSize == null ? R2 - R1 + 1 : Convert.ToInt32(RowSize)) - 1, C1 + (ColumnSize == null ? C2 - C1 + 1 : Convert.ToInt32(ColumnSize)) - 1);

        /// <summary>One cell's value, or for a block an object(1 To rows, 1 To columns).</summary>
        public object Value
        {
            get
            {
                if (R1 == R2 && C1 == C2) return Sheet.Get(R1, C1);
                var a = Array.CreateInstance(typeof(object), new[] { R2 - R1 + 1, C2 - C1 + 1 }, new[] { 1, 1 });
                for (int r = R1; r <= R2; r++) for (int c = C1; c <= C2; c++) a.SetValue(Sheet.Get(r, c), r - R1 + 1, c - C1 + 1);
                return a;
            }
            set
            {
                if (value is Array a && a.Rank <= 2)
                {
                    int n0 = a.Rank == 1 ? 1 : a.GetLength(0), n1 = a.Rank == 1 ? a.Length : a.GetLength(1);
                    for (int i = 0; i < n0 && R1 + i <= R2; i++)
                        for (int j = 0; j < n1 && C1 + j <= C2; j++)
                            Put(R1 + i, C1 + j, a.Rank == 1 ? a.GetValue(a.GetLowerBound(0) + j) : a.GetValue(a.GetLowerBound(0) + i, a.GetLowerBound(1) + j));
                }
                else
                    for (int r = R1; r <= R2; r++) for (int c = C1; c <= C2; c++) Put(r, c, value);
            }
        }
        public object Value2 { get => Value; set => Value = value; }
        /// <summary>
        /// The value is shown without applying NumberFormat, whereas Excel's Text gives the
        /// formatted display.
        /// </summary>
        public string Text => Show(Sheet.Get(R1, C1));

        // As Excel does: "" empties a cell, and text that reads as a number is stored as one
        // unless the cell is formatted as text ("@").
        void Put(int r, int c, object v)
        {
            if (v is DBNull || v is string e && e.Length == 0) v = null;
            if (v is string s && !"@".Equals(Sheet.Format(r, c, "NumberFormat", null)) &&
                double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out var d)) v = d;
            if (v == null) Sheet.Values.Remove(Worksheet.Key(r, c)); else Sheet.Values[Worksheet.Key(r, c)] = v;
        }

        internal static string Show(object v) => v is double d ? d.ToString(CultureInfo.InvariantCulture) : Convert.ToString(v, CultureInfo.InvariantCulture) ?? "";

        internal object GetFormat(string name, object dflt) => Sheet.Format(R1, C1, name, dflt);
        internal void SetFormat(string name, object v)
        {
            if (!Sheet.Formats.TryGetValue(name, out var list)) Sheet.Formats[name] = list = new List<(int, int, int, int, object)>();
            list.Add((R1, C1, R2, C2, v));
        }

        public object NumberFormat { get => GetFormat("NumberFormat", "General"); set => SetFormat("NumberFormat", value); }
        public object HorizontalAlignment { get => GetFormat("HorizontalAlignment", 1); set => SetFormat("HorizontalAlignment", value); }
        public object VerticalAlignment { get => GetFormat("VerticalAlignment", -4107); set => SetFormat("VerticalAlignment", value); }
        public object BorderAround(object LineStyle = null, object Weight = null, object ColorIndex = null, object Color = null)
        {
            // Only LineStyle is kept; Weight, ColorIndex and Color are ignored, unlike Excel.
            SetFormat("BorderAround", LineStyle ?? 1);
            return true;
        }

        /// <summary>
        /// Across is ignored, so the whole block becomes one merge, whereas Excel merges each row
        /// separately when Across is true.
        /// </summary>
        public void Merge(object Across = null) => Sheet.Merged.Add(new[] { R1, C1, R2, C2 });
        /// <summary>
        /// Only merges that start at this range's top-left cell are removed, whereas Excel unmerges
        /// any merged area the range overlaps.
        /// </summary>
        public void UnMerge() => Sheet.Merged.RemoveAll(m => m[0] == R1 && m[1] == C1);
        public bool MergeCells
        {
            get => Sheet.Merged.Any(m => R1 >= m[0] && R1 <= m[2] && C1 >= m[1] && C1 <= m[3]);
            set { if (value) Merge(); else UnMerge(); }
        }

        public double ColumnWidth
        {
            get => Sheet.Widths.TryGetValue(C1, out var w) ? w : 8.43;
            set { for (int c = C1; c <= C2; c++) Sheet.Widths[c] = value; }
        }

        /// <summary>Sets each column's width to its longest text among the filled cells.</summary>
        public object AutoFit()
        {
            // Width comes from text length plus one and never drops below 8.43, whereas Excel
            // measures the rendered text and can make columns narrower.
            foreach (var g in Sheet.Values.GroupBy(kv => (int)(kv.Key % (Worksheet.MaxCols + 1))))
            {
                if (g.Key >= C1 && g.Key <= C2)
                    Sheet.Widths[g.Key] = Math.Max(8.43, g.Where(kv => { long r = kv.Key / (Worksheet.MaxCols + 1); return r >= R1 && r <= R2; })
                        .Select(kv => Show(kv.Value).Length + 1.0).DefaultIfEmpty(0).Max());
            }
            return true;
        }

        /// <summary>The block around this cell bounded by empty rows and columns.</summary>
        public Range CurrentRegion
        {
            get
            {
                int r1 = R1, c1 = C1, r2 = R1, c2 = C1;
                for (bool grown = true; grown;)
                {
                    grown = false;
                    if (r1 > 1 && Filled(r1 - 1, Math.Max(1, c1 - 1), r1 - 1, c2 + 1)) { r1--; grown = true; }
                    if (r2 < Worksheet.MaxRows && Filled(r2 + 1, Math.Max(1, c1 - 1), r2 + 1, c2 + 1)) { r2++; grown = true; }
                    if (c1 > 1 && Filled(Math.Max(1, r1 - 1), c1 - 1, r2 + 1, c1 - 1)) { c1--; grown = true; }
                    if (c2 < Worksheet.MaxCols && Filled(Math.Max(1, r1 - 1), c2 + 1, r2 + 1, c2 + 1)) { c2++; grown = true; }
                }
                return new Range(Sheet, r1, c1, r2, c2);
            }
        }

        bool Filled(int r1, int c1, int r2, int c2)
        {
            for (int r = r1; r <= r2; r++) for (int c = c1; c <= c2; c++) if (Sheet.Values.ContainsKey(Worksheet.Key(r, c))) return true;
            return false;
        }

        public object Select() { Sheet.Parent.ActiveSheet = Sheet; return true; }
    }

    public class Font
    {
        readonly Range range;
        internal Font(Range r) { range = r; }
        public object Bold { get => range.GetFormat("Bold", false); set => range.SetFormat("Bold", value); }
        public object Italic { get => range.GetFormat("Italic", false); set => range.SetFormat("Italic", value); }
        public object Size { get => range.GetFormat("Size", 11.0); set => range.SetFormat("Size", value); }
        public string Name { get => (string)range.GetFormat("Name", "Calibri"); set => range.SetFormat("Name", value); }
    }
}
