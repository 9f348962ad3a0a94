// The CRAXDDRT types that CRAXDDRT.cs names but lacks (its interfaces, event delegates and the
// report side that 002's asMdlXML uses), written from their callers. There is no Crystal engine
// here: ApplicationClass opens a report file into a Report that keeps the rows handed to its
// tables (CRAXDRT.DatabaseTable of the Office stand-in) and exports them as a plain PDF listing.
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;

namespace CRAXDDRT
{
    public interface IApplication
    {
        Report OpenReport(string pFileName, object OpenMethod);
    }

    [CoClass(typeof(ApplicationClass))]
    public interface Application : IApplication { }

    public partial class ApplicationClass
    {
        /// <summary>
        /// The file is only checked for existence and never read, so every report starts the same
        /// way: no tables, default paper settings, and export options whose two enums are both 0.
        /// </summary>
        Report IApplication.OpenReport(string pFileName, object OpenMethod)
        {
            // A missing file throws FileNotFoundException with the path as its FileName. A path
            // that exists but holds no report still opens.
            if (!File.Exists(pFileName)) throw new FileNotFoundException("File not found.", pFileName);
            return new Report();
        }
    }

    public interface IArea { }
    public interface Area : IArea { }
    public interface IDArea { }
    public interface IAreas { }
    public interface Areas : IAreas { }

    public delegate void ISectionEvent_FormatEventHandler(object formattingInfo);
    public interface ISectionEvent { void Format(object formattingInfo); }
    public interface ISectionEvent_Event { event ISectionEvent_FormatEventHandler Format; }

    public delegate void IReportEvent_NoDataEventHandler(ref bool cancel);
    public delegate void IReportEvent_BeforeFormatPageEventHandler(int pageNumber);
    public delegate void IReportEvent_AfterFormatPageEventHandler(int pageNumber);
    public delegate void IReportEvent_FieldMappingEventHandler(ref object reportFields, object databaseFields, ref bool useDefault);
    public interface IReportEvent
    {
        void NoData(ref bool cancel);
        void BeforeFormatPage(int pageNumber);
        void AfterFormatPage(int pageNumber);
        void FieldMapping(ref object reportFields, object databaseFields, ref bool useDefault);
    }
    public interface IReportEvent_Event
    {
        event IReportEvent_NoDataEventHandler NoData;
        event IReportEvent_BeforeFormatPageEventHandler BeforeFormatPage;
        event IReportEvent_AfterFormatPageEventHandler AfterFormatPage;
        event IReportEvent_FieldMappingEventHandler FieldMapping;
    }

    internal sealed partial class ISectionEvent_EventProvider
    {
        /// <summary>
        /// Subscribing and unsubscribing through the ISectionEvent_Event interface forward to
        /// add_Format and remove_Format.
        /// </summary>
        event ISectionEvent_FormatEventHandler ISectionEvent_Event.Format { add => add_Format(value); remove => remove_Format(value); }

        // Unadvises every sink still connected and lets the connection point go.
        ~ISectionEvent_EventProvider()
        {
            // With no connection point there is nothing to unadvise or release, so the finalizer
            // returns at once.
            if (m_ConnectionPoint == null) return;
            foreach (ISectionEvent_SinkHelper h in m_aEventSinkHelpers) m_ConnectionPoint.Unadvise(h.m_dwCookie);
            Marshal.ReleaseComObject(m_ConnectionPoint);
        }
    }

    internal sealed partial class IReportEvent_EventProvider
    {
        /// <summary>
        /// Each of the four report events forwards to its own add_ and remove_ pair. The delegates
        /// with ref parameters (NoData, FieldMapping) let a handler write back cancel, reportFields
        /// and useDefault to the code that raised the event.
        /// </summary>
        event IReportEvent_NoDataEventHandler IReportEvent_Event.NoData { add => add_NoData(value); remove => remove_NoData(value); }
        event IReportEvent_BeforeFormatPageEventHandler IReportEvent_Event.BeforeFormatPage { add => add_BeforeFormatPage(value); remove => remove_BeforeFormatPage(value); }
        event IReportEvent_AfterFormatPageEventHandler IReportEvent_Event.AfterFormatPage { add => add_AfterFormatPage(value); remove => remove_AfterFormatPage(value); }
        event IReportEvent_FieldMappingEventHandler IReportEvent_Event.FieldMapping { add => add_FieldMapping(value); remove => remove_FieldMapping(value); }

        ~IReportEvent_EventProvider()
        {
            // This is the same teardown as the section provider: unadvise each sink helper's
            // cookie, then release the connection point, skipped when it is null.
            if (m_ConnectionPoint == null) return;
            foreach (IReportEvent_SinkHelper h in m_aEventSinkHelpers) m_ConnectionPoint.Unadvise(h.m_dwCookie);
            Marshal.ReleaseComObject(m_ConnectionPoint);
        }
    }

    public enum CRExportDestinationType { crEDTDiskFile = 1 }
    public enum CRExportFormatType { crEFTPortableDocFormat = 31 }
    public enum CRPaperOrientation { crDefaultPaperOrientation = 0, crPortrait = 1, crLandscape = 2 }
    public enum CRPaperSize { crDefaultPaperSize = 0, crPaperLetter = 1, crPaperA4 = 9, crPaperUser = 256 }

    public class Report
    {
        /// <summary>
        /// The constructor is internal, so reports come only from this assembly, as OpenReport
        /// makes them.
        /// </summary>
        internal Report() { }
        /// <summary>
        /// Database and ExportOptions are get-only and made with the report, so callers fill in
        /// their members rather than replace them.
        /// </summary>
        public Database Database { get; } = new Database();
        public ExportOptions ExportOptions { get; } = new ExportOptions();
        public CRPaperOrientation PaperOrientation { get; set; }
        public CRPaperSize PaperSize { get; set; }
        public int TopMargin { get; set; }
        public int BottomMargin { get; set; }
        public int LeftMargin { get; set; }
        public int RightMargin { get; set; }
        int userHeight, userWidth;
        public void SetUserPaperSize(int height, int width) { userHeight = height; userWidth = width; }
        /// <summary>The report file's own saved rows are never read here, so there is nothing to drop.</summary>
        public void DiscardSavedData() { }

        /// <summary>Writes each table's rows, a line each, as a PDF at ExportOptions.DiskFileName.</summary>
        public void Export(object promptUser = null)
        {
            // Both enums default to 0, which is neither crEDTDiskFile (1) nor the PDF value. A
            // caller must set DestinationType and FormatType before Export, or it throws.
            if (ExportOptions.DestinationType != CRExportDestinationType.crEDTDiskFile || ExportOptions.FormatType != CRExportFormatType.crEFTPortableDocFormat)
                throw new NotSupportedException("Only PDF export to a disk file is available.");
            var lines = new List<string>();
            // Tables whose Data was never set add no lines, including those the indexer adds to
            // reach a higher number.
            foreach (var t in Database.Tables.Items.Where(t => t.Data != null))
            {
                // For each table: a line of column names, then one line per row, with fields
                // joined by two spaces. Convert.ToString turns DBNull into an empty string, and a
                // blank line follows each table.
                lines.Add(string.Join("  ", t.Data.Columns.Cast<DataColumn>().Select(c => c.ColumnName)));
                lines.AddRange(t.Data.Rows.Cast<DataRow>().Select(r => string.Join("  ", r.ItemArray.Select(Convert.ToString))));
                lines.Add("");
            }
            // Only the orientation reaches WritePdf. With no data lines it still writes a single
            // blank page.
            WritePdf(ExportOptions.DiskFileName, lines, PaperOrientation == CRPaperOrientation.crLandscape);
        }

        /// <summary>
        /// Builds the whole PDF as ASCII text. Objects 1 to 3 are the catalog, the page tree and
        /// the Courier font; then page p takes object 4+2p and its content stream 5+2p. For 130
        /// lines, pages = (130+59)/60 = 3, the kids are 4, 6 and 8, and the streams are 5, 7 and 9.
        /// </summary>
        static void WritePdf(string path, List<string> lines, bool landscape)
        {
            const int perPage = 60;
            int pages = Math.Max(1, (lines.Count + perPage - 1) / perPage);
            var objs = new List<string> { "<< /Type /Catalog /Pages 2 0 R >>",
                "<< /Type /Pages /Kids [" + string.Join(" ", Enumerable.Range(0, pages).Select(i => (4 + 2 * i) + " 0 R")) + "] /Count " + pages +
                " /MediaBox [0 0 " + (landscape ? "842 595" : "595 842") + "] >>",
                "<< /Type /Font /Subtype /Type1 /BaseFont /Courier >>" };
            for (int p = 0; p < pages; p++)
            {
                // Text starts 36 points from the left and 36 below the top of an 842 or 595 point
                // high page. Each line is shown with the ' operator, which first moves down by the
                // 11 point leading, so the first baseline in portrait lies at 795.
                var text = new StringBuilder("BT /F1 9 Tf 11 TL 36 " + (landscape ? 559 : 806) + " Td\n");
                // Characters outside 32..126 become '?', keeping one byte per character. The
                // backslash is escaped before the parentheses so the backslashes added for them
                // are not doubled.
                foreach (var l in lines.Skip(p * perPage).Take(perPage))
                    text.Append('(').Append(new string(l.Select(ch => ch < 32 || ch > 126 ? '?' : ch).ToArray()).Replace("\\", "\\\\").Replace("(", "\\(").Replace(")", "\\)")).Append(") '\n");
                text.Append("ET");
                objs.Add("<< /Type /Page /Parent 2 0 R /Resources << /Font << /F1 3 0 R >> >> /Contents " + (5 + 2 * p) + " 0 R >>");
                // /Length counts characters, which equals the byte count because every character
                // is printable ASCII or a newline.
                objs.Add("<< /Length " + text.Length + " >>\nstream\n" + text + "\nendstream");
            }
            var pdf = new StringBuilder("%PDF-1.4\n");
            var offsets = new List<int>();
            // Each offset is taken before its object is written, so xref entry i+1 points at the
            // start of "i+1 0 obj". These are byte offsets only because the file is written as
            // ASCII.
            for (int i = 0; i < objs.Count; i++) { offsets.Add(pdf.Length); pdf.Append(i + 1).Append(" 0 obj\n").Append(objs[i]).Append("\nendobj\n"); }
            int xref = pdf.Length;
            // The table starts at object 0, the free-list head, so it has one entry more than
            // objs. Every entry is 20 bytes: a 10-digit offset, generation 00000, the n flag, and
            // a space before the newline.
            pdf.Append("xref\n0 ").Append(objs.Count + 1).Append("\n0000000000 65535 f \n");
            foreach (var o in offsets) pdf.Append(o.ToString("D10")).Append(" 00000 n \n");
            // startxref holds the byte offset of the xref keyword, recorded just before the table
            // was written.
            pdf.Append("trailer\n<< /Size ").Append(objs.Count + 1).Append(" /Root 1 0 R >>\nstartxref\n").Append(xref).Append("\n%%EOF\n");
            // An existing file at path is overwritten.
            File.WriteAllBytes(path, Encoding.ASCII.GetBytes(pdf.ToString()));
        }
    }

    public class Database
    {
        public DatabaseTables Tables { get; } = new DatabaseTables();
    }

    /// <summary>The report's tables, numbered from 1 and made as the code asks for them.</summary>
    public class DatabaseTables
    {
        internal readonly List<CRAXDRT.DatabaseTable> Items = new List<CRAXDRT.DatabaseTable>();
        /// <summary>
        /// Count is how many tables have been asked for so far.
        /// </summary>
        public int Count => Items.Count;
        public CRAXDRT.DatabaseTable this[object index]
        {
            get
            {
                // Tables are numbered from 1: asking for table 3 on an empty list adds three
                // tables and returns the third. An index of 0 or below adds none, and Items[i - 1]
                // then throws ArgumentOutOfRangeException.
                int i = Convert.ToInt32(index);
                while (Items.Count < i) Items.Add(new CRAXDRT.DatabaseTable());
                return Items[i - 1];
            }
        }
    }

    public class ExportOptions
    {
        public CRExportDestinationType DestinationType { get; set; }
        public CRExportFormatType FormatType { get; set; }
        public string DiskFileName { get; set; }
    }
}
