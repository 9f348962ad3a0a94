// Stand-in for Microsoft Word (COM "Word.Application" and the Microsoft.Office.Interop.Word names
// the files use). Documents and their tables are kept in memory; every Word the program starts
// is listed in Application.Instances, so a test can read back the tables an export filled.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.Word
{
    public enum WdBorderType { wdBorderTop = -1, wdBorderLeft = -2, wdBorderBottom = -3, wdBorderRight = -4, wdBorderHorizontal = -5, wdBorderVertical = -6 }
    public enum WdLineStyle { wdLineStyleNone = 0, wdLineStyleSingle = 1 }
    public enum WdWindowState { wdWindowStateNormal = 0, wdWindowStateMaximize = 1, wdWindowStateMinimize = 2 }

    [ProgId("Word.Application")]
    public class Application
    {
        public static readonly List<Application> Instances = new List<Application>();
        public Application() { lock (Instances) Instances.Add(this); }
        public Documents Documents { get; } = new Documents();
        public bool Visible { get; set; }
        public WdWindowState WindowState { get; set; }
        public bool Running { get; private set; } = true;
        public void Quit(object SaveChanges = null, object OriginalFormat = null, object RouteDocument = null) => Running = false;
    }

    public class Documents
    {
        readonly List<Document> items = new List<Document>();
        public Document Add(object Template = null, object NewTemplate = null, object DocumentType = null, object Visible = null)
        {
            var d = new Document(); items.Add(d); return d;
        }
        public int Count => items.Count;
        public Document this[object Index] => items[Convert.ToInt32(Index) - 1];
    }

    public class Document
    {
        public Tables Tables { get; } = new Tables();
        public Range Range(object Start = null, object End = null) => new Range();
    }

    public class Range
    {
        public string Text { get; set; } = "";
    }

    public class Tables
    {
        readonly List<Table> items = new List<Table>();
        public Table Add(Range Range, int NumRows, int NumColumns, object DefaultTableBehavior = null, object AutoFitBehavior = null)
        {
            var t = new Table(NumRows, NumColumns); items.Add(t); return t;
        }
        public int Count => items.Count;
        public Table this[int Index] => items[Index - 1];
    }

    public class Table
    {
        readonly Cell[,] cells;
        internal Table(int rows, int cols)
        {
            cells = new Cell[rows, cols];
            for (int r = 0; r < rows; r++) for (int c = 0; c < cols; c++) cells[r, c] = new Cell();
        }
        public Cell Cell(int Row, int Column) => cells[Row - 1, Column - 1];
        public Borders Borders { get; } = new Borders();
    }

    public class Cell
    {
        public Range Range { get; } = new Range();
    }

    public class Borders
    {
        readonly Dictionary<WdBorderType, Border> items = new Dictionary<WdBorderType, Border>();
        public Border this[WdBorderType Index] => items.TryGetValue(Index, out var b) ? b : items[Index] = new Border();
    }

    public class Border
    {
        public WdLineStyle LineStyle { get; set; } = WdLineStyle.wdLineStyleSingle;
    }
}
