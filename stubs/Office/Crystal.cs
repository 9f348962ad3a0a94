// Stand-in for Crystal Reports: the .NET engine and viewer (CrystalDecisions.*) and the RDC
// types 002 declares (CRAXDRT.DatabaseTable/ConnectionProperties, CRUFLPRINT.DST). It renders
// nothing: a report keeps the rows handed to its tables, and the viewer shows them in a grid.
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;

namespace CrystalDecisions.Shared
{
    public enum OpenReportMethod { OpenReportByDefault = 0, OpenReportByTempCopy = 1 }
    public enum PaperOrientation { DefaultPaperOrientation = 0, Portrait = 1, Landscape = 2 }
}

namespace CrystalDecisions.CrystalReports.Engine
{
    using CrystalDecisions.Shared;

    // Classes the code reaches only through members are named Report* here (Crystal's own names,
    // Database and Table(s), would clash with DAO's in files that import both).
    public class ReportDocument : System.ComponentModel.Component
    {
        string file;
        public void Load(string filename, OpenReportMethod openMethod = OpenReportMethod.OpenReportByDefault)
        {
            if (!System.IO.File.Exists(filename)) throw new System.IO.FileNotFoundException("Load report failed.", filename);
            file = filename;
        }
        public string FileName { get => file; set => Load(value); }
        public ReportDatabase Database { get; } = new ReportDatabase();
        public SummaryInfo SummaryInfo { get; } = new SummaryInfo();
        public PrintOptions PrintOptions { get; } = new PrintOptions();
        public ReportDefinition ReportDefinition { get; } = new ReportDefinition();
        // The layout's own tables are not read, so there is nothing to check against and the rows
        // are always those last handed over.
        public void VerifyDatabase() { }
        public void Refresh() { }
        public void Close() => file = null;
    }

    public class ReportDatabase
    {
        public ReportTables Tables { get; } = new ReportTables();
    }

    /// <summary>The layout's tables, made as the code asks for them (the .rpt file is not read).</summary>
    public class ReportTables
    {
        internal readonly List<ReportTable> Items = new List<ReportTable>();
        public int Count => Items.Count;
        public ReportTable this[int index]
        {
            get { while (Items.Count <= index) Items.Add(new ReportTable()); return Items[index]; }
        }
    }

    public class ReportTable
    {
        /// <summary>The rows handed over by SetDataSource.</summary>
        public DataTable Data { get; private set; }
        public void SetDataSource(object val) => Data = OfficeStandIn.Rows.Read(val);
    }

    public class SummaryInfo { public string ReportTitle { get; set; } }

    public class PrintOptions
    {
        public PaperOrientation PaperOrientation { get; set; } = PaperOrientation.Portrait;
        /// <summary>A4 less half-inch margins, in twips.</summary>
        public int PageContentWidth => PaperOrientation == PaperOrientation.Landscape ? 16838 - 1440 : 11906 - 1440;
    }

    public class ReportDefinition
    {
        readonly Dictionary<string, ReportObject> objects = new Dictionary<string, ReportObject>(StringComparer.OrdinalIgnoreCase);
        public ReportObjects ReportObjects => new ReportObjects(objects);
    }

    public class ReportObjects
    {
        readonly Dictionary<string, ReportObject> objects;
        internal ReportObjects(Dictionary<string, ReportObject> o) { objects = o; }
        public ReportObject this[string name] => objects.TryGetValue(name, out var r) ? r : objects[name] = new ReportObject { Name = name };
    }

    public class ReportObject
    {
        public string Name { get; internal set; }
        public int Width { get; set; }
    }
}

namespace CrystalDecisions.Windows.Forms
{
    /// <summary>Shows the rows of the report's first table that has data.</summary>
    public class CrystalReportViewer : UserControl
    {
        readonly DataGridView grid = new DataGridView { Dock = DockStyle.Fill, ReadOnly = true, AllowUserToAddRows = false };
        object source;
        public CrystalReportViewer() { Controls.Add(grid); }
        public object ReportSource { get => source; set { source = value; RefreshReport(); } }
        public void RefreshReport()
        {
            grid.DataSource = null;
            if (source is CrystalDecisions.CrystalReports.Engine.ReportDocument rd)
                foreach (var t in rd.Database.Tables.Items)
                    if (t.Data != null) { grid.DataSource = t.Data; break; }
        }
        /// <summary>1 (page width) and 2 (whole page) show the rows at full size; 25 to 400 is a percentage.</summary>
        public void Zoom(int ZoomLevel) => grid.Font = new System.Drawing.Font(Font.FontFamily, ZoomLevel <= 2 ? Font.Size : Font.Size * ZoomLevel / 100f);
    }
}

namespace CRAXDRT
{
    public class DatabaseTable
    {
        public string Name { get; set; }
        public string Location { get; set; }
        public string DllName { get; set; }
        public ConnectionProperties ConnectionProperties { get; } = new ConnectionProperties();
        /// <summary>The rows handed over by SetDataSource.</summary>
        public DataTable Data { get; private set; }
        public void SetDataSource(object data, object dataTag = null, object reserved = null) => Data = OfficeStandIn.Rows.Read(data);
    }

    public class ConnectionProperties
    {
        readonly Dictionary<string, object> items = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        public void Add(string Name, object Value) => items[Name] = Value;
        public void DeleteAll() => items.Clear();
        public int Count => items.Count;
        public object this[string Name] => items[Name];
    }
}

namespace CRUFLPRINT
{
    public interface DST { }
    public class DSTClass : DST { }
}

namespace OfficeStandIn
{
    /// <summary>Copies a DataTable, DataSet or ADODB recordset (read late-bound) into a DataTable.</summary>
    public static class Rows
    {
        public static DataTable Read(object src)
        {
            if (src is DataTable dt) return dt;
            if (src is DataSet ds) return ds.Tables[0];
            dynamic rs = src;
            var t = new DataTable();
            int n = rs.Fields.Count;
            for (int i = 0; i < n; i++) t.Columns.Add(Convert.ToString(rs.Fields[i].Name), typeof(object));
            try { rs.MoveFirst(); } catch (Exception) { }
            while (!(bool)rs.EOF)
            {
                var row = t.NewRow();
                for (int i = 0; i < n; i++) row[i] = rs.Fields[i].Value ?? DBNull.Value;
                t.Rows.Add(row);
                rs.MoveNext();
            }
            try { rs.MoveFirst(); } catch (Exception) { }
            return t;
        }
    }
}
