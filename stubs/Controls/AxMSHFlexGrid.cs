// Stand-in for the Microsoft Hierarchical FlexGrid ActiveX control (AxMSHierarchicalFlexGridLib.AxMSHFlexGrid):
// a Windows Forms grid drawn by hand over a row store, with the FlexGrid members the parts use.
// Sizes (ColWidth, RowHeight, CellLeft...) are in twips, 15 to a pixel, as on the ActiveX control.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using MSHierarchicalFlexGridLib;

namespace AxMSHierarchicalFlexGridLib
{
    // The grid itself; AxMSHFlexGrid adds get_Cols/set_Cols beside the Cols property.
    public class MSHFlexGridBase : Control, ISupportInitialize
    {
        const int Twips = 15;
        const int DefaultColWidth = 64;

        class CellFmt
        {
            public Color Back = Color.Empty, Fore = Color.Empty;
            public bool? Bold, Underline;
            public string FontName;
            public float FontSize;
            public Image Picture;
            public short PictureAlign = 0, Align = -1;
            public Font Font;
        }
        class RowData
        {
            public string[] Text = new string[0];
            public CellFmt[] Fmt;
            public int Height = -1;
            public bool Merge;
        }
        class ColInfo
        {
            public int Width = -1, Data;
            public short Align = (short)AlignmentSettings.flexAlignGeneral, AlignFixed = -1;
            public string DataField = "";
            public readonly Dictionary<int, string> Header = new Dictionary<int, string>();
        }

        readonly List<RowData> rows = new List<RowData>();
        readonly List<ColInfo> cols = new List<ColInfo>();
        int fixedRows = 1, fixedCols = 1, row = 1, col = 1, rowSel = 1, colSel = 1, topRow = 1, leftCol = 1;
        bool redraw = true;
        object recordset;
        readonly VScrollBar vbar = new VScrollBar();
        readonly HScrollBar hbar = new HScrollBar();
        readonly Dictionary<string, Font> fonts = new Dictionary<string, Font>();

        public MSHFlexGridBase()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint
                | ControlStyles.Selectable | ControlStyles.ResizeRedraw, true);
            BackColor = SystemColors.Window;
            base.ForeColor = SystemColors.WindowText;
            BackColorFixed = SystemColors.Control;
            ForeColorFixed = SystemColors.ControlText;
            GridColor = SystemColors.ControlDark;
            TabStop = true;
            vbar.Dock = DockStyle.Right; hbar.Dock = DockStyle.Bottom;
            vbar.Scroll += (s, e) => { TopRow = fixedRows + e.NewValue; };
            hbar.Scroll += (s, e) => { LeftCol = fixedCols + e.NewValue; };
            Controls.Add(vbar); Controls.Add(hbar);
            SetSize(2, 2);
            TextMatrix = new Indexed2<string>(get_TextMatrix, set_TextMatrix);
            ColWidth = new Indexed<int>(get_ColWidth, set_ColWidth);
            RowHeight = new Indexed<int>(get_RowHeight, set_RowHeight);
            colAlignment = new Indexed<short>(get_ColAlignment, set_ColAlignment);
            colAlignmentFixed = new Indexed<short>(get_ColAlignmentFixed, set_ColAlignmentFixed);
            ColData = new Indexed<int>(get_ColData, set_ColData);
            MergeRow = new Indexed<bool>(get_MergeRow, set_MergeRow);
            ColIsVisible = new Indexed<bool>(get_ColIsVisible, (c, v) => { throw new NotSupportedException("ColIsVisible is read-only"); });
            RowIsVisible = new Indexed<bool>(get_RowIsVisible, (r, v) => { throw new NotSupportedException("RowIsVisible is read-only"); });
            ColPosition = new Indexed<int>(c => { throw new NotSupportedException("ColPosition is write-only"); }, set_ColPosition);
            RowPosition = new Indexed<int>(r => { throw new NotSupportedException("RowPosition is write-only"); }, set_RowPosition);
            ColHeaderCaption = new Indexed2<string>(get_ColHeaderCaption, set_ColHeaderCaption);
            DataField = new Indexed2<string>(get_DataField, (b, c, v) => { throw new NotSupportedException("DataField is read-only"); });
            Font = new FlexFont(this, false);
            FontFixed = new FlexFont(this, true);
        }

        // ---- designer and ActiveX plumbing ----
        public AxHost.State OcxState { get; set; }
        /// <summary>
        /// In this stub, setting DataSource only stores the object and fills no rows; only
        /// Recordset loads data. The ActiveX grid binds to its DataSource and shows its records.
        /// </summary>
        public object DataSource { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
        public void SetFocus() { Focus(); }
        public MousePointerSettings MousePointer
        {
            get { return mousePointer; }
            // Only flexHourglass changes the cursor here, and every other setting gives the
            // default cursor. The ActiveX control shows the pointer that each MousePointer setting
            // names.
            set { mousePointer = value; Cursor = value == MousePointerSettings.flexHourglass ? Cursors.WaitCursor : Cursors.Default; }
        }
        MousePointerSettings mousePointer;

        // ---- events ----
        public event EventHandler ClickEvent, DblClick, EnterCell, LeaveCell, SelChange, RowColChange, Scroll;
        public event DMSHFlexGridEvents_KeyPressEventHandler KeyPressEvent;
        public event DMSHFlexGridEvents_KeyDownEventHandler KeyDownEvent;
        public event DMSHFlexGridEvents_KeyUpEventHandler KeyUpEvent;
        public event DMSHFlexGridEvents_MouseDownEventHandler MouseDownEvent;
        public event DMSHFlexGridEvents_MouseMoveEventHandler MouseMoveEvent;
        public event DMSHFlexGridEvents_MouseUpEventHandler MouseUpEvent;
        public event DMSHFlexGridEvents_CompareEventHandler Compare;
        public event DMSHFlexGridEvents_CollapseEventHandler Collapse;
        public event DMSHFlexGridEvents_ExpandEventHandler Expand;
        public event DMSHFlexGridEvents_OLEStartDragEventHandler OLEStartDrag;
        public event DMSHFlexGridEvents_OLEGiveFeedbackEventHandler OLEGiveFeedback;
        public event DMSHFlexGridEvents_OLESetDataEventHandler OLESetData;
        public event DMSHFlexGridEvents_OLECompleteDragEventHandler OLECompleteDrag;
        public event DMSHFlexGridEvents_OLEDragOverEventHandler OLEDragOver;
        public event DMSHFlexGridEvents_OLEDragDropEventHandler OLEDragDrop;

        // ---- structure ----
        void SetSize(int nRows, int nCols)
        {
            if (nRows < 0 || nCols < 0) throw new ArgumentException("Invalid Rows or Cols value");
            if (nRows < rows.Count) rows.RemoveRange(nRows, rows.Count - nRows);
            while (rows.Count < nRows) rows.Add(new RowData());
            if (nCols < cols.Count)
            {
                cols.RemoveRange(nCols, cols.Count - nCols);
                foreach (var rd in rows)
                {
                    if (rd.Text.Length > nCols) Array.Resize(ref rd.Text, nCols);
                    if (rd.Fmt != null && rd.Fmt.Length > nCols) Array.Resize(ref rd.Fmt, nCols);
                }
            }
            while (cols.Count < nCols) cols.Add(new ColInfo());
            if (fixedRows > nRows) fixedRows = nRows;
            if (fixedCols > nCols) fixedCols = nCols;
            row = Clamp(row, nRows); rowSel = Clamp(rowSel, nRows);
            col = Clamp(col, nCols); colSel = Clamp(colSel, nCols);
            topRow = Math.Max(fixedRows, Math.Min(topRow, nRows - 1));
            leftCol = Math.Max(fixedCols, Math.Min(leftCol, nCols - 1));
            Changed();
        }
        static int Clamp(int v, int n) { return Math.Max(0, Math.Min(v, n - 1)); }

        public int Rows { get { return rows.Count; } set { SetSize(value, cols.Count); } }
        public int Cols { get { return cols.Count; } set { SetSize(rows.Count, value); } }
        public int FixedRows
        {
            get { return fixedRows; }
            set
            {
                if (value < 0 || value > rows.Count) throw new ArgumentException("Invalid FixedRows value");
                // The rows scrolled past stay scrolled past: fewer fixed rows show the rows they freed.
                int off = Math.Max(0, topRow - fixedRows);
                fixedRows = value; topRow = Math.Min(value + off, Math.Max(0, rows.Count - 1)); Changed();
            }
        }
        public int FixedCols
        {
            get { return fixedCols; }
            set
            {
                if (value < 0 || value > cols.Count) throw new ArgumentException("Invalid FixedCols value");
                int off = Math.Max(0, leftCol - fixedCols);
                fixedCols = value; leftCol = Math.Min(value + off, Math.Max(0, cols.Count - 1)); Changed();
            }
        }

        ColInfo Column(int c)
        {
            if (c < 0 || c >= cols.Count) throw new ArgumentOutOfRangeException("Col", "Subscript out of range");
            return cols[c];
        }
        RowData RowAt(int r)
        {
            if (r < 0 || r >= rows.Count) throw new ArgumentOutOfRangeException("Row", "Subscript out of range");
            return rows[r];
        }
        void CheckCell(int r, int c)
        {
            if (r < 0 || r >= rows.Count || c < 0 || c >= cols.Count) throw new ArgumentOutOfRangeException("TextMatrix", "Subscript out of range");
        }

        // ---- cell text ----
        public Indexed2<string> TextMatrix { get; private set; }
        public string get_TextMatrix(int Row, int Col)
        {
            CheckCell(Row, Col);
            var t = rows[Row].Text;
            return Col < t.Length ? t[Col] ?? "" : "";
        }
        public void set_TextMatrix(int Row, int Col, string Value)
        {
            CheckCell(Row, Col);
            var rd = rows[Row];
            if (Col >= rd.Text.Length) Array.Resize(ref rd.Text, cols.Count);
            rd.Text[Col] = Value ?? "";
            Changed();
        }

        public override string Text
        {
            get { return rows.Count == 0 || cols.Count == 0 ? "" : get_TextMatrix(row, col); }
            set { ForCells(c => set_TextMatrix(c.Item1, c.Item2, value)); }
        }

        /// <summary>
        /// Clip has no getter in this stub. On the ActiveX control it can also be read, giving the
        /// selected cells' text with tabs between cells and carriage returns between rows.
        /// </summary>
        public string Clip
        {
            set
            {
                string[] lines = (value ?? "").Split('\r');
                int r0 = Math.Min(row, rowSel), r1 = Math.Max(row, rowSel), c0 = Math.Min(col, colSel), c1 = Math.Max(col, colSel);
                for (int i = 0; i < lines.Length && r0 + i <= r1; i++)
                {
                    string[] cells = lines[i].TrimStart('\n').Split('\t');
                    for (int j = 0; j < cells.Length && c0 + j <= c1; j++) set_TextMatrix(r0 + i, c0 + j, cells[j]);
                }
            }
        }

        public void AddItem(string Item, object Index = null)
        {
            int at = Index == null || Index is System.Reflection.Missing ? rows.Count : Conversions.ToInteger(Index);
            if (at < 0 || at > rows.Count) throw new ArgumentOutOfRangeException("Index", "Subscript out of range");
            var rd = new RowData { Text = new string[cols.Count] };
            string[] parts = (Item ?? "").Split('\t');
            for (int c = 0; c < parts.Length && c < cols.Count; c++) rd.Text[c] = parts[c];
            rows.Insert(at, rd);
            Changed();
        }

        public void RemoveItem(int Index)
        {
            if (Index < 0 || Index >= rows.Count) throw new ArgumentOutOfRangeException("Index", "Subscript out of range");
            rows.RemoveAt(Index);
            SetSize(rows.Count, cols.Count);
        }

        // Clears text and cell formatting; the size stays.
        public void Clear()
        {
            foreach (var rd in rows) { rd.Text = new string[0]; rd.Fmt = null; }
            Changed();
        }

        // Clears the column structure: widths, alignments, headers, data.
        public void ClearStructure()
        {
            for (int c = 0; c < cols.Count; c++) cols[c] = new ColInfo();
            Changed();
        }

        // ---- current cell and selection ----
        void MoveTo(int r, int c, int rs, int cs)
        {
            if (r < 0 || r >= rows.Count) throw new ArgumentException("Invalid Row value");
            if (c < 0 || c >= cols.Count) throw new ArgumentException("Invalid Col value");
            bool cellChanged = r != row || c != col, selChanged = cellChanged || rs != rowSel || cs != colSel;
            if (cellChanged) LeaveCell?.Invoke(this, EventArgs.Empty);
            row = r; col = c; rowSel = Clamp(rs, rows.Count); colSel = Clamp(cs, cols.Count);
            if (cellChanged) { EnterCell?.Invoke(this, EventArgs.Empty); RowColChange?.Invoke(this, EventArgs.Empty); }
            if (selChanged) { SelChange?.Invoke(this, EventArgs.Empty); Changed(); }
        }
        public int Row { get { return row; } set { MoveTo(value, col, value, col); } }
        public int Col { get { return col; } set { MoveTo(row, value, row, value); } }
        public int RowSel { get { return rowSel; } set { if (value < 0 || value >= rows.Count) throw new ArgumentException("Invalid RowSel value"); MoveTo(row, col, value, colSel); } }
        public int ColSel { get { return colSel; } set { if (value < 0 || value >= cols.Count) throw new ArgumentException("Invalid ColSel value"); MoveTo(row, col, rowSel, value); } }

        public int TopRow
        {
            get { return topRow; }
            set
            {
                int v = Math.Max(fixedRows, Math.Min(value, rows.Count - 1));
                if (v != topRow) { topRow = v; Scroll?.Invoke(this, EventArgs.Empty); Changed(); }
            }
        }
        public int LeftCol
        {
            get { return leftCol; }
            set
            {
                int v = Math.Max(fixedCols, Math.Min(value, cols.Count - 1));
                if (v != leftCol) { leftCol = v; Scroll?.Invoke(this, EventArgs.Empty); Changed(); }
            }
        }
        public int MouseRow { get; private set; }
        public int MouseCol { get; private set; }

        // ---- look ----
        public bool Redraw { get { return redraw; } set { redraw = value; if (value) Changed(); } }
        public FillStyleSettings FillStyle { get; set; }
        /// <summary>
        /// SelectionMode is read only while painting, and only flexSelectionByRow changes anything:
        /// it highlights whole rows without changing ColSel. flexSelectionByColumn paints like a
        /// free selection. The ActiveX control makes its row and column modes select whole rows or
        /// whole columns.
        /// </summary>
        public SelectionModeSettings SelectionMode { get; set; }
        /// <summary>
        /// Every setting other than flexMergeNever behaves alike here: it joins equal, non-empty
        /// neighbours across rows whose MergeRow is set. There is no MergeCol, so cells are never
        /// merged down a column, as the ActiveX control can do.
        /// </summary>
        public MergeCellsSettings MergeCells { get { return mergeCells; } set { mergeCells = value; Changed(); } }
        MergeCellsSettings mergeCells;
        public ScrollBarsSettings ScrollBars { get { return scrollBars; } set { scrollBars = value; Changed(); } }
        ScrollBarsSettings scrollBars = ScrollBarsSettings.flexScrollBarBoth;
        public Color BackColorFixed { get; set; }
        public Color ForeColorFixed { get; set; }
        static readonly Color BackColorBkg = SystemColors.AppWorkspace, BackColorSel = SystemColors.Highlight, ForeColorSel = SystemColors.HighlightText;
        public Color GridColor { get; set; }
        public new FlexFont Font { get; private set; }
        public FlexFont FontFixed { get; private set; }
        internal Font fixedFont;

        // ---- columns and rows ----
        public Indexed<int> ColWidth { get; private set; }
        public int get_ColWidth(int Index) { var ci = Column(Index); return ci.Width < 0 ? DefaultColWidth * Twips : ci.Width; }
        public void set_ColWidth(int Index, int Value)
        {
            if (Index == -1) { foreach (var ci in cols) ci.Width = Value; }
            else Column(Index).Width = Value;
            Changed();
        }
        int ColPx(int c) { return get_ColWidth(c) / Twips; }

        public Indexed<int> RowHeight { get; private set; }
        public int get_RowHeight(int Index) { var rd = RowAt(Index); return rd.Height < 0 ? DefaultRowPx * Twips : rd.Height; }
        public void set_RowHeight(int Index, int Value)
        {
            if (Index == -1) { foreach (var rd in rows) rd.Height = Value; }
            else RowAt(Index).Height = Value;
            Changed();
        }
        int DefaultRowPx { get { return Math.Max(16, base.Font.Height + 3); } }
        int RowPx(int r) { return get_RowHeight(r) / Twips; }

        // ColAlignment(c) = x, or ColAlignment = x for the current column.
        public object ColAlignment { get { return colAlignment; } set { set_ColAlignment(col, Conversions.ToShort(value)); } }
        readonly Indexed<short> colAlignment, colAlignmentFixed;
        public short get_ColAlignment(int Index) { return Column(Index).Align; }
        public void set_ColAlignment(int Index, short Value)
        {
            if (Index == -1) { foreach (var ci in cols) ci.Align = Value; }
            else Column(Index).Align = Value;
            Changed();
        }
        public object ColAlignmentFixed { get { return colAlignmentFixed; } set { set_ColAlignmentFixed(col, Conversions.ToShort(value)); } }
        public short get_ColAlignmentFixed(int Index) { var ci = Column(Index); return ci.AlignFixed < 0 ? ci.Align : ci.AlignFixed; }
        public void set_ColAlignmentFixed(int Index, short Value)
        {
            if (Index == -1) { foreach (var ci in cols) ci.AlignFixed = Value; }
            else Column(Index).AlignFixed = Value;
            Changed();
        }
        public Indexed<int> ColData { get; private set; }
        public int get_ColData(int Index) { return Column(Index).Data; }
        public void set_ColData(int Index, int Value) { Column(Index).Data = Value; }
        public Indexed<bool> MergeRow { get; private set; }
        public bool get_MergeRow(int Index) { return RowAt(Index).Merge; }
        public void set_MergeRow(int Index, bool Value) { RowAt(Index).Merge = Value; Changed(); }
        public Indexed2<string> ColHeaderCaption { get; private set; }
        public string get_ColHeaderCaption(int BandNumber, int BandColIndex) { string v; return Column(BandColIndex).Header.TryGetValue(BandNumber, out v) ? v : ""; }
        public void set_ColHeaderCaption(int BandNumber, int BandColIndex, string Value) { Column(BandColIndex).Header[BandNumber] = Value ?? ""; }
        public Indexed2<string> DataField { get; private set; }
        public string get_DataField(int BandNumber, int BandColIndex) { return Column(BandColIndex).DataField; }

        // A column or row is visible when it lies in the shown part of the grid.
        public Indexed<bool> ColIsVisible { get; private set; }
        public bool get_ColIsVisible(int Index)
        {
            Column(Index);
            if (Index < fixedCols) return true;
            if (Index < leftCol) return false;
            int x = FixedWidth();
            for (int c = leftCol; c < Index; c++) x += ColPx(c);
            return x < DataWidth;
        }
        public Indexed<bool> RowIsVisible { get; private set; }
        public bool get_RowIsVisible(int Index)
        {
            RowAt(Index);
            if (Index < fixedRows) return true;
            if (Index < topRow) return false;
            int y = FixedHeight();
            for (int r = topRow; r < Index; r++) y += RowPx(r);
            return y < DataHeight;
        }

        // Moves column Index to position Value (ColPosition(c) = p), with its cells and settings.
        public Indexed<int> ColPosition { get; private set; }
        public void set_ColPosition(int Index, int Value)
        {
            Column(Index); Column(Value);
            var ci = cols[Index]; cols.RemoveAt(Index); cols.Insert(Value, ci);
            foreach (var rd in rows)
            {
                if (rd.Text.Length < cols.Count) Array.Resize(ref rd.Text, cols.Count);
                var l = rd.Text.ToList(); var t = l[Index]; l.RemoveAt(Index); l.Insert(Value, t); rd.Text = l.ToArray();
                if (rd.Fmt != null)
                {
                    if (rd.Fmt.Length < cols.Count) Array.Resize(ref rd.Fmt, cols.Count);
                    var f = rd.Fmt.ToList(); var x = f[Index]; f.RemoveAt(Index); f.Insert(Value, x); rd.Fmt = f.ToArray();
                }
            }
            Changed();
        }
        public Indexed<int> RowPosition { get; private set; }
        public void set_RowPosition(int Index, int Value)
        {
            var rd = RowAt(Index); RowAt(Value);
            rows.RemoveAt(Index); rows.Insert(Value, rd);
            Changed();
        }

        // ---- cell formatting: the current cell, or the selection when FillStyle is Repeat ----
        void ForCells(Action<Tuple<int, int>> a)
        {
            if (FillStyle == FillStyleSettings.flexFillRepeat)
            {
                for (int r = Math.Min(row, rowSel); r <= Math.Max(row, rowSel); r++)
                    for (int c = Math.Min(col, colSel); c <= Math.Max(col, colSel); c++) a(Tuple.Create(r, c));
            }
            else a(Tuple.Create(row, col));
            Changed();
        }
        CellFmt Fmt(int r, int c, bool create)
        {
            CheckCell(r, c);
            var rd = rows[r];
            if (rd.Fmt == null || rd.Fmt.Length <= c)
            {
                if (!create) return null;
                Array.Resize(ref rd.Fmt, cols.Count);
            }
            if (rd.Fmt[c] == null && create) rd.Fmt[c] = new CellFmt();
            return rd.Fmt[c];
        }
        void SetFmt(Action<CellFmt> a) { ForCells(t => { var f = Fmt(t.Item1, t.Item2, true); a(f); f.Font = null; }); }
        CellFmt Cur { get { return rows.Count == 0 || cols.Count == 0 ? null : Fmt(row, col, false); } }

        // A colour of 0 (black) puts the cell back to the grid's colours, as on the FlexGrid.
        static Color NoBlack(Color c) { return ColorTranslator.ToOle(c) == 0 ? Color.Empty : c; }
        public Color CellBackColor { get { var f = Cur; return f == null || f.Back.IsEmpty ? ColorTranslator.FromOle(0) : f.Back; } set { SetFmt(f => f.Back = NoBlack(value)); } }
        public Color CellForeColor { get { var f = Cur; return f == null || f.Fore.IsEmpty ? ColorTranslator.FromOle(0) : f.Fore; } set { SetFmt(f => f.Fore = NoBlack(value)); } }
        public bool CellFontBold { get { var f = Cur; return f != null && f.Bold.HasValue ? f.Bold.Value : base.Font.Bold; } set { SetFmt(f => f.Bold = value); } }
        public bool CellFontUnderline { get { var f = Cur; return f != null && f.Underline.HasValue ? f.Underline.Value : base.Font.Underline; } set { SetFmt(f => f.Underline = value); } }
        public string CellFontName { get { var f = Cur; return f?.FontName ?? base.Font.Name; } set { SetFmt(f => f.FontName = value); } }
        public float CellFontSize { get { var f = Cur; return f != null && f.FontSize > 0 ? f.FontSize : base.Font.SizeInPoints; } set { SetFmt(f => f.FontSize = value); } }
        public Image CellPicture { get { return Cur?.Picture; } set { SetFmt(f => f.Picture = value); } }
        public short CellPictureAlignment { get { var f = Cur; return f == null ? (short)0 : f.PictureAlign; } set { SetFmt(f => f.PictureAlign = value); } }
        public short CellAlignment { get { var f = Cur; return f == null || f.Align < 0 ? get_ColAlignment(col) : f.Align; } set { SetFmt(f => f.Align = value); } }

        // Position of the current cell in twips; reading it brings the cell into view.
        public int CellLeft { get { ShowCell(); return CellRect(row, col).Left * Twips; } }
        public int CellTop { get { ShowCell(); return CellRect(row, col).Top * Twips; } }
        public int CellWidth { get { return ColPx(col) * Twips; } }
        public int CellHeight { get { return RowPx(row) * Twips; } }

        void ShowCell()
        {
            if (row >= fixedRows && !get_RowIsVisible(row)) TopRow = row;
            if (col >= fixedCols && !get_ColIsVisible(col)) LeftCol = col;
        }

        // ---- sort: rows Row..RowSel (all data rows when they are one), keys Col..ColSel ----
        public int Sort
        {
            set
            {
                if (value == (int)SortSettings.flexSortNone || rows.Count <= fixedRows) return;
                int r0 = Math.Min(row, rowSel), r1 = Math.Max(row, rowSel);
                if (r0 == r1) { r0 = fixedRows; r1 = rows.Count - 1; }
                r0 = Math.Max(r0, fixedRows);
                int c0 = Math.Min(col, colSel), c1 = Math.Max(col, colSel);
                var part = rows.GetRange(r0, r1 - r0 + 1);
                List<RowData> sorted;
                if (value == (int)SortSettings.flexSortCustom)
                {
                    // Custom: the Compare event orders the rows by their index in the grid.
                    var idx = Enumerable.Range(r0, part.Count).ToList();
                    var snapshot = new List<RowData>(rows);
                    idx = idx.OrderBy(i => i, Comparer<int>.Create((a, b) =>
                    {
                        var e = new DMSHFlexGridEvents_CompareEvent(a, b, 0);
                        Compare?.Invoke(this, e);
                        return e.cmp;
                    })).ToList();
                    sorted = idx.Select(i => snapshot[i]).ToList();
                }
                else
                {
                    bool desc = value % 2 == 0;
                    Comparison<RowData> cmp = (a, b) =>
                    {
                        for (int c = c0; c <= c1; c++)
                        {
                            int k = CompareCell(value, Cell(a, c), Cell(b, c));
                            if (k != 0) return desc ? -k : k;
                        }
                        return 0;
                    };
                    sorted = part.OrderBy(x => x, Comparer<RowData>.Create(cmp)).ToList();
                }
                for (int i = 0; i < sorted.Count; i++) rows[r0 + i] = sorted[i];
                Changed();
            }
        }
        static string Cell(RowData rd, int c) { return c < rd.Text.Length ? rd.Text[c] ?? "" : ""; }
        static int CompareCell(int how, string a, string b)
        {
            switch (how)
            {
                case (int)SortSettings.flexSortGenericAscending: case (int)SortSettings.flexSortGenericDescending:
                    if (Information.IsNumeric(a) && Information.IsNumeric(b)) return Conversions.ToDouble(a).CompareTo(Conversions.ToDouble(b));
                    return string.Compare(a, b, StringComparison.CurrentCultureIgnoreCase);
                case (int)SortSettings.flexSortNumericAscending: case (int)SortSettings.flexSortNumericDescending:
                    return Conversion.Val(a).CompareTo(Conversion.Val(b));
                case (int)SortSettings.flexSortStringNoCaseAscending: case (int)SortSettings.flexSortStringNoCaseDescending:
                    return string.Compare(a, b, StringComparison.CurrentCultureIgnoreCase);
                default:
                    return string.Compare(a, b, StringComparison.CurrentCulture);
            }
        }

        // ---- data binding: header row of field names, then a row per record, the fields from column FixedCols on ----
        public object Recordset
        {
            get { return recordset; }
            set
            {
                recordset = value;
                if (value == null) return;
                Func<object> Fields = () => NewLateBinding.LateGet(value, null, "Fields", new object[0], null, null, null);
                object fields = Fields();
                int n = Conversions.ToInteger(NewLateBinding.LateGet(fields, null, "Count", new object[0], null, null, null));
                var data = new List<string[]>();
                bool empty = Conversions.ToBoolean(NewLateBinding.LateGet(value, null, "BOF", new object[0], null, null, null))
                    && Conversions.ToBoolean(NewLateBinding.LateGet(value, null, "EOF", new object[0], null, null, null));
                if (!empty)
                {
                    NewLateBinding.LateCall(value, null, "MoveFirst", new object[0], null, null, null, true);
                    while (!Conversions.ToBoolean(NewLateBinding.LateGet(value, null, "EOF", new object[0], null, null, null)))
                    {
                        var line = new string[fixedCols + n];
                        fields = Fields();
                        for (int i = 0; i < n; i++)
                        {
                            object v = NewLateBinding.LateGet(FieldAt(fields, i), null, "Value", new object[0], null, null, null);
                            line[fixedCols + i] = v == null || v is DBNull ? "" : Conversions.ToString(v);
                        }
                        data.Add(line);
                        NewLateBinding.LateCall(value, null, "MoveNext", new object[0], null, null, null, true);
                    }
                    NewLateBinding.LateCall(value, null, "MoveFirst", new object[0], null, null, null, true);
                }
                rows.Clear(); cols.Clear();
                int hdr = fixedRows;
                SetSize(hdr + Math.Max(data.Count, 1), fixedCols + Math.Max(n, 1));
                for (int i = 0; i < n; i++)
                {
                    string name = Conversions.ToString(NewLateBinding.LateGet(FieldAt(fields, i), null, "Name", new object[0], null, null, null));
                    cols[fixedCols + i].DataField = name;
                    if (hdr > 0) set_TextMatrix(hdr - 1, fixedCols + i, name);
                }
                for (int r = 0; r < data.Count; r++) rows[hdr + r].Text = data[r];
                row = rowSel = Math.Min(fixedRows, rows.Count - 1); col = colSel = Math.Min(fixedCols, cols.Count - 1);
                topRow = fixedRows; leftCol = fixedCols;
                Changed();
            }
        }
        static object FieldAt(object fields, int i)
        {
            return NewLateBinding.LateIndexGet(fields, new object[] { i }, null);
        }

        // ---- drawing ----
        void Changed()
        {
            if (redraw && IsHandleCreated) Invalidate();
        }
        int FixedWidth() { int w = 0; for (int c = 0; c < fixedCols; c++) w += ColPx(c); return w; }
        int FixedHeight() { int h = 0; for (int r = 0; r < fixedRows; r++) h += RowPx(r); return h; }
        int DataWidth { get { return ClientSize.Width - (vbar.Visible ? vbar.Width : 0); } }
        int DataHeight { get { return ClientSize.Height - (hbar.Visible ? hbar.Height : 0); } }

        // Cell rectangle in pixels inside the control (fixed rows/cols first, then from TopRow/LeftCol).
        Rectangle CellRect(int r, int c)
        {
            int x = 0, y = 0;
            if (c < fixedCols) for (int i = 0; i < c; i++) x += ColPx(i);
            else { x = FixedWidth(); if (c >= leftCol) for (int i = leftCol; i < c; i++) x += ColPx(i); else for (int i = c; i < leftCol; i++) x -= ColPx(i); }
            if (r < fixedRows) for (int i = 0; i < r; i++) y += RowPx(i);
            else { y = FixedHeight(); if (r >= topRow) for (int i = topRow; i < r; i++) y += RowPx(i); else for (int i = r; i < topRow; i++) y -= RowPx(i); }
            return new Rectangle(x, y, ColPx(c), RowPx(r));
        }

        void UpdateScrollBars()
        {
            bool v = (scrollBars & ScrollBarsSettings.flexScrollBarVertical) != 0 && rows.Count > fixedRows && !LastFits(true);
            bool h = (scrollBars & ScrollBarsSettings.flexScrollBarHorizontal) != 0 && cols.Count > fixedCols && !LastFits(false);
            if (vbar.Visible != v) vbar.Visible = v;
            if (hbar.Visible != h) hbar.Visible = h;
            if (v) { vbar.Maximum = Math.Max(0, rows.Count - 1 - fixedRows); vbar.LargeChange = 1; vbar.Value = Math.Min(vbar.Maximum, Math.Max(0, topRow - fixedRows)); }
            if (h) { hbar.Maximum = Math.Max(0, cols.Count - 1 - fixedCols); hbar.LargeChange = 1; hbar.Value = Math.Min(hbar.Maximum, Math.Max(0, leftCol - fixedCols)); }
        }
        bool LastFits(bool vertical)
        {
            int total = 0;
            if (vertical) { for (int r = 0; r < rows.Count && total <= ClientSize.Height; r++) total += RowPx(r); return total <= ClientSize.Height; }
            for (int c = 0; c < cols.Count && total <= ClientSize.Width; c++) total += ColPx(c);
            return total <= ClientSize.Width;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            if (!redraw) return;
            UpdateScrollBars();
            var g = e.Graphics;
            g.Clear(BackColorBkg);
            int w = DataWidth, h = DataHeight;
            var visRows = new List<int>(); var visCols = new List<int>();
            int y = 0;
            for (int r = 0; r < fixedRows && y < h; r++) { visRows.Add(r); y += RowPx(r); }
            for (int r = topRow; r < rows.Count && y < h; r++) { visRows.Add(r); y += RowPx(r); }
            int x = 0;
            for (int c = 0; c < fixedCols && x < w; c++) { visCols.Add(c); x += ColPx(c); }
            for (int c = leftCol; c < cols.Count && x < w; c++) { visCols.Add(c); x += ColPx(c); }
            int r0 = Math.Min(row, rowSel), r1 = Math.Max(row, rowSel), c0 = Math.Min(col, colSel), c1 = Math.Max(col, colSel);
            using (var pen = new Pen(GridColor))
            {
                g.SetClip(new Rectangle(0, 0, w, h));
                foreach (int r in visRows)
                {
                    var rd = rows[r];
                    foreach (int c in visCols)
                    {
                        var rc = CellRect(r, c);
                        if (rc.Width <= 0 || rc.Height <= 0) continue;
                        bool isFixed = r < fixedRows || c < fixedCols;
                        bool merged = c > 0 && mergeCells != MergeCellsSettings.flexMergeNever && rd.Merge && visCols.Contains(c - 1) && Cell(rd, c) != "" && Cell(rd, c) == Cell(rd, c - 1);
                        var f = rd.Fmt != null && c < rd.Fmt.Length ? rd.Fmt[c] : null;
                        bool sel = !isFixed && r >= r0 && r <= r1 && (SelectionMode == SelectionModeSettings.flexSelectionByRow || (c >= c0 && c <= c1)) && !(r == row && c == col);
                        Color back = sel ? BackColorSel : f != null && !f.Back.IsEmpty ? f.Back : isFixed ? BackColorFixed : BackColor;
                        Color fore = sel ? ForeColorSel : f != null && !f.Fore.IsEmpty ? f.Fore : isFixed ? ForeColorFixed : ForeColor;
                        using (var b = new SolidBrush(back)) g.FillRectangle(b, rc);
                        if (!merged) g.DrawLine(pen, rc.Left, rc.Top, rc.Left, rc.Bottom);
                        g.DrawLine(pen, rc.Left, rc.Bottom - 1, rc.Right, rc.Bottom - 1);
                        if (f != null && f.Picture != null) DrawPicture(g, f.Picture, f.PictureAlign, rc);
                        if (!merged)
                        {
                            string t = Cell(rd, c);
                            int span = rc.Width;
                            for (int k = c + 1; rd.Merge && mergeCells != MergeCellsSettings.flexMergeNever && k < cols.Count && t != "" && Cell(rd, k) == t; k++) span += ColPx(k);
                            if (t.Length > 0)
                            {
                                short al = f != null && f.Align >= 0 ? f.Align : isFixed ? get_ColAlignmentFixed(c) : cols[c].Align;
                                TextRenderer.DrawText(g, t, CellFont(f, isFixed), new Rectangle(rc.Left + 2, rc.Top, span - 4, rc.Height), fore, Flags(al, t));
                            }
                        }
                        if (r == row && c == col && Focused) ControlPaint.DrawFocusRectangle(g, rc);
                    }
                }
            }
        }

        Font CellFont(CellFmt f, bool isFixed)
        {
            Font basic = isFixed && fixedFont != null ? fixedFont : base.Font;
            if (f == null || (f.Bold == null && f.Underline == null && f.FontName == null && f.FontSize <= 0)) return basic;
            if (f.Font != null) return f.Font;
            var style = basic.Style;
            if (f.Bold.HasValue) style = f.Bold.Value ? style | FontStyle.Bold : style & ~FontStyle.Bold;
            if (f.Underline.HasValue) style = f.Underline.Value ? style | FontStyle.Underline : style & ~FontStyle.Underline;
            string name = f.FontName ?? basic.Name; float size = f.FontSize > 0 ? f.FontSize : basic.SizeInPoints;
            string key = name + "|" + size + "|" + (int)style;
            Font font;
            if (!fonts.TryGetValue(key, out font)) fonts[key] = font = new Font(name, size, style, GraphicsUnit.Point);
            return f.Font = font;
        }

        static TextFormatFlags Flags(short al, string text)
        {
            var fl = TextFormatFlags.NoPrefix | TextFormatFlags.SingleLine | TextFormatFlags.EndEllipsis;
            if (al == (short)AlignmentSettings.flexAlignGeneral) al = (short)(Information.IsNumeric(text) ? AlignmentSettings.flexAlignRightCenter : AlignmentSettings.flexAlignLeftCenter);
            int hz = al / 3, vt = al % 3;
            fl |= hz == 0 ? TextFormatFlags.Left : hz == 1 ? TextFormatFlags.HorizontalCenter : TextFormatFlags.Right;
            fl |= vt == 0 ? TextFormatFlags.Top : vt == 1 ? TextFormatFlags.VerticalCenter : TextFormatFlags.Bottom;
            return fl;
        }

        static void DrawPicture(Graphics g, Image img, short align, Rectangle rc)
        {
            int w = Math.Min(img.Width, rc.Width), h = Math.Min(img.Height, rc.Height);
            if (align == 9) { g.DrawImage(img, rc); return; } // stretch
            int hz = align / 3, vt = align % 3;
            int x = hz == 0 ? rc.Left : hz == 1 ? rc.Left + (rc.Width - w) / 2 : rc.Right - w;
            int y = vt == 0 ? rc.Top : vt == 1 ? rc.Top + (rc.Height - h) / 2 : rc.Bottom - h;
            g.DrawImage(img, new Rectangle(x, y, w, h));
        }

        // ---- mouse and keyboard ----
        bool HitTest(Point p, out int r, out int c)
        {
            r = c = -1;
            int y = 0;
            for (int i = 0; i < fixedRows; i++) { int hh = RowPx(i); if (p.Y >= y && p.Y < y + hh) r = i; y += hh; }
            for (int i = topRow; r < 0 && i < rows.Count && y <= p.Y; i++) { int hh = RowPx(i); if (p.Y < y + hh) r = i; y += hh; }
            int x = 0;
            for (int i = 0; i < fixedCols; i++) { int ww = ColPx(i); if (p.X >= x && p.X < x + ww) c = i; x += ww; }
            for (int i = leftCol; c < 0 && i < cols.Count && x <= p.X; i++) { int ww = ColPx(i); if (p.X < x + ww) c = i; x += ww; }
            return r >= 0 && c >= 0;
        }
        static short Button(MouseButtons b) { return (short)((b.HasFlag(MouseButtons.Left) ? 1 : 0) | (b.HasFlag(MouseButtons.Right) ? 2 : 0) | (b.HasFlag(MouseButtons.Middle) ? 4 : 0)); }
        static short Shift(Keys k) { return (short)(((k & Keys.Shift) != 0 ? 1 : 0) | ((k & Keys.Control) != 0 ? 2 : 0) | ((k & Keys.Alt) != 0 ? 4 : 0)); }
        void TrackMouse(Point p) { int r, c; HitTest(p, out r, out c); MouseRow = Math.Max(r, 0); MouseCol = Math.Max(c, 0); }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            if (CanFocus) Focus();
            TrackMouse(e.Location);
            int r, c;
            if (e.Button == MouseButtons.Left && HitTest(e.Location, out r, out c) && r >= fixedRows && c >= fixedCols)
            {
                if ((ModifierKeys & Keys.Shift) != 0) MoveTo(row, col, r, c); else MoveTo(r, c, r, c);
            }
            // A click on a fixed column's cell selects the whole row, as the control's AllowBigSelection (on by default) does.
            else if (e.Button == MouseButtons.Left && HitTest(e.Location, out r, out c) && r >= fixedRows && c < fixedCols && Cols > fixedCols) MoveTo(r, fixedCols, r, Cols - 1);
            base.OnMouseDown(e);
            MouseDownEvent?.Invoke(this, new DMSHFlexGridEvents_MouseDownEvent(Button(e.Button), Shift(ModifierKeys), e.X * Twips, e.Y * Twips));
        }
        protected override void OnMouseMove(MouseEventArgs e)
        {
            TrackMouse(e.Location);
            int r, c;
            if (e.Button == MouseButtons.Left && HitTest(e.Location, out r, out c) && r >= fixedRows && c >= fixedCols) MoveTo(row, col, r, c);
            base.OnMouseMove(e);
            MouseMoveEvent?.Invoke(this, new DMSHFlexGridEvents_MouseMoveEvent(Button(e.Button), Shift(ModifierKeys), e.X * Twips, e.Y * Twips));
        }
        protected override void OnMouseUp(MouseEventArgs e)
        {
            TrackMouse(e.Location);
            base.OnMouseUp(e);
            MouseUpEvent?.Invoke(this, new DMSHFlexGridEvents_MouseUpEvent(Button(e.Button), Shift(ModifierKeys), e.X * Twips, e.Y * Twips));
        }
        protected override void OnMouseWheel(MouseEventArgs e)
        {
            TopRow = topRow - Math.Sign(e.Delta) * 3;
            base.OnMouseWheel(e);
        }
        protected override void OnClick(EventArgs e) { base.OnClick(e); ClickEvent?.Invoke(this, e); }
        protected override void OnDoubleClick(EventArgs e) { base.OnDoubleClick(e); DblClick?.Invoke(this, e); }
        protected override void OnGotFocus(EventArgs e) { base.OnGotFocus(e); Changed(); }
        protected override void OnLostFocus(EventArgs e) { base.OnLostFocus(e); Changed(); }

        protected override bool IsInputKey(Keys keyData)
        {
            switch (keyData & Keys.KeyCode)
            {
                case Keys.Up: case Keys.Down: case Keys.Left: case Keys.Right:
                case Keys.PageUp: case Keys.PageDown: case Keys.Home: case Keys.End: case Keys.Enter: return true;
            }
            return base.IsInputKey(keyData);
        }
        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            var ev = new DMSHFlexGridEvents_KeyDownEvent((short)e.KeyCode, Shift(e.Modifiers));
            KeyDownEvent?.Invoke(this, ev);
            if (ev.keyCode == 0 || rows.Count <= fixedRows || cols.Count <= fixedCols) return;
            int r = row, c = col, page = Math.Max(1, DataHeight / DefaultRowPx - fixedRows);
            switch ((Keys)ev.keyCode)
            {
                case Keys.Up: r--; break;
                case Keys.Down: r++; break;
                case Keys.Left: c--; break;
                case Keys.Right: c++; break;
                case Keys.PageUp: r -= page; break;
                case Keys.PageDown: r += page; break;
                case Keys.Home: c = fixedCols; break;
                case Keys.End: c = cols.Count - 1; break;
                default: return;
            }
            r = Math.Max(fixedRows, Math.Min(r, rows.Count - 1)); c = Math.Max(fixedCols, Math.Min(c, cols.Count - 1));
            if (e.Shift) MoveTo(row, col, r, c); else MoveTo(r, c, r, c);
            ShowCellAt(r, c);
            e.Handled = true;
        }
        void ShowCellAt(int r, int c)
        {
            if (r < topRow) TopRow = r;
            else while (topRow < r && !RowFullyVisible(r)) TopRow = topRow + 1;
            if (c < leftCol) LeftCol = c;
            else while (leftCol < c && !get_ColIsVisible(c)) LeftCol = leftCol + 1;
        }
        bool RowFullyVisible(int r)
        {
            int y = FixedHeight();
            for (int i = topRow; i <= r; i++) y += RowPx(i);
            return y <= DataHeight;
        }
        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            var ev = new DMSHFlexGridEvents_KeyPressEvent((short)e.KeyChar);
            KeyPressEvent?.Invoke(this, ev);
            if (ev.keyAscii == 0) e.Handled = true;
        }
        protected override void OnKeyUp(KeyEventArgs e)
        {
            base.OnKeyUp(e);
            KeyUpEvent?.Invoke(this, new DMSHFlexGridEvents_KeyUpEvent((short)e.KeyCode, Shift(e.Modifiers)));
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) { foreach (var f in fonts.Values) f.Dispose(); fonts.Clear(); fixedFont?.Dispose(); }
            base.Dispose(disposing);
        }

        // VB6 font object of the grid (Font.Bold = True...): each change makes the control's font anew.
        public sealed class FlexFont
        {
            readonly MSHFlexGridBase grid; readonly bool isFixed;
            internal FlexFont(MSHFlexGridBase grid, bool isFixed) { this.grid = grid; this.isFixed = isFixed; }
            Font Current { get { return isFixed && grid.fixedFont != null ? grid.fixedFont : ((Control)grid).Font; } }
            void Set(string name, float size, FontStyle style)
            {
                var f = new Font(name, size, style, GraphicsUnit.Point);
                if (isFixed) grid.fixedFont = f; else ((Control)grid).Font = f;
                foreach (var rd in grid.rows) if (rd.Fmt != null) foreach (var cf in rd.Fmt) if (cf != null) cf.Font = null;
                grid.Changed();
            }
            FontStyle With(FontStyle s, bool on) { return on ? Current.Style | s : Current.Style & ~s; }
            public string Name { get { return Current.Name; } set { Set(value, Current.SizeInPoints, Current.Style); } }
            public float Size { get { return Current.SizeInPoints; } set { Set(Current.Name, value, Current.Style); } }
            public bool Bold { get { return Current.Bold; } set { Set(Current.Name, Current.SizeInPoints, With(FontStyle.Bold, value)); } }
            public bool Italic { get { return Current.Italic; } set { Set(Current.Name, Current.SizeInPoints, With(FontStyle.Italic, value)); } }
            public bool Underline { get { return Current.Underline; } set { Set(Current.Name, Current.SizeInPoints, With(FontStyle.Underline, value)); } }
            public static implicit operator Font(FlexFont f) { return f.Current; }
        }
    }

    public class AxMSHFlexGrid : MSHFlexGridBase
    {
        // The upgrade wizard's method forms of Cols (VB hides a property's own accessors).
        public int get_Cols() { return Cols; }
        public void set_Cols(int Value) { Cols = Value; }
    }
}
