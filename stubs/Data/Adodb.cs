// Stand-in for ADODB (Microsoft ActiveX Data Objects 2.x, the COM interop assembly "ADODB"):
// Connection, Recordset, Command, Parameter(s), Field(s), Stream, Property(ies) and the enums the
// program uses, over the SQLite-backed Jet engine in this library. Only the members the code calls.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using JetStandIn;
using Mono.Data.Sqlite;

namespace ADODB
{
    public enum CursorTypeEnum { adOpenUnspecified = -1, adOpenForwardOnly = 0, adOpenKeyset = 1, adOpenDynamic = 2, adOpenStatic = 3 }
    public enum LockTypeEnum { adLockUnspecified = -1, adLockReadOnly = 1, adLockPessimistic = 2, adLockOptimistic = 3, adLockBatchOptimistic = 4 }
    public enum ObjectStateEnum { adStateClosed = 0, adStateOpen = 1, adStateConnecting = 2, adStateExecuting = 4, adStateFetching = 8 }
    public enum ObjectStateConstants { adStateClosed = 0, adStateOpen = 1 }
    public enum AffectEnum { adAffectCurrent = 1, adAffectGroup = 2, adAffectAll = 3, adAffectAllChapters = 4 }
    public enum ParameterDirectionEnum { adParamUnknown = 0, adParamInput = 1, adParamOutput = 2, adParamInputOutput = 3, adParamReturnValue = 4 }
    public enum FilterGroupEnum { adFilterNone = 0, adFilterPendingRecords = 1, adFilterAffectedRecords = 2, adFilterFetchedRecords = 3, adFilterConflictingRecords = 5 }
    public enum DataTypeEnum { adEmpty = 0, adSmallInt = 2, adInteger = 3, adSingle = 4, adDouble = 5, adCurrency = 6, adDate = 7, adBSTR = 8, adBoolean = 11, adVariant = 12, adDecimal = 14, adTinyInt = 16, adBigInt = 20, adGUID = 72, adBinary = 128, adChar = 129, adWChar = 130, adNumeric = 131, adDBDate = 133, adDBTimeStamp = 135, adVarChar = 200, adLongVarChar = 201, adVarWChar = 202, adLongVarWChar = 203, adVarBinary = 204 }
    public enum StringFormatEnum { adClipString = 2 }
    public enum CommandTypeEnum { adCmdUnspecified = -1, adCmdText = 1, adCmdTable = 2, adCmdStoredProc = 4, adCmdUnknown = 8, adCmdFile = 256, adCmdTableDirect = 512 }
    public enum SchemaEnum { adSchemaColumns = 4, adSchemaTables = 20, adSchemaIndexes = 12 }
    public enum PersistFormatEnum { adPersistADTG = 0, adPersistXML = 1 }
    public enum EventStatusEnum { adStatusOK = 1, adStatusErrorsOccurred = 2, adStatusCantDeny = 3, adStatusCancel = 4, adStatusUnwantedEvent = 5 }
    public enum SearchDirectionEnum { adSearchBackward = -1, adSearchForward = 1 }
    public enum CursorLocationEnum { adUseNone = 1, adUseServer = 2, adUseClient = 3 }
    public enum PositionEnum { adPosUnknown = -1, adPosBOF = -2, adPosEOF = -3 }

    public class Property
    {
        public Property(string name, object value) { Name = name; Value = value; }
        public string Name { get; }
        public object Value { get; set; }
    }

    public class Properties : IEnumerable
    {
        readonly List<Property> list;
        internal Properties(List<Property> l) { list = l; }
        public int Count => list.Count;
        public Property this[object index]
        {
            get {
            if (index is string s) return list.FirstOrDefault(p => string.Equals(p.Name, s, StringComparison.OrdinalIgnoreCase)) ?? throw new JetException(3265, "Item cannot be found in the collection corresponding to the requested name or ordinal.");
            return list[Convert.ToInt32(index)]; }
        }
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    [ProgId("ADODB.Connection")]
    public class Connection : IDisposable
    {
        internal SqliteConnection Inner;
        public string ConnectionString { get; set; } = "";
        /// <summary>
        /// CommandTimeout and ConnectionTimeout are only stored here; no open or command reads
        /// them, whereas ADO applies them as time limits.
        /// </summary>
        public int CommandTimeout { get; set; } = 30;
        public int ConnectionTimeout { get; set; } = 15;
        public CursorLocationEnum CursorLocation { get; set; } = CursorLocationEnum.adUseServer;
        public string Provider { get; set; } = "Microsoft.Jet.OLEDB.4.0";
        public int State => Inner != null ? (int)ObjectStateEnum.adStateOpen : (int)ObjectStateEnum.adStateClosed;

        public void Open(string ConnectionString = "", string UserID = "", string Password = "", int Options = -1)
        {
            if (!string.IsNullOrEmpty(ConnectionString)) this.ConnectionString = ConnectionString;
            if (Inner != null) throw new JetException(3705, "Operation is not allowed when the object is open.");
            Inner = Jet.Open(this.ConnectionString);
        }

        public void Close()
        {
            if (Inner == null) throw new JetException(3704, "Operation is not allowed when the object is closed.");
            Inner.Dispose(); Inner = null;
        }
        public void Dispose() { Inner?.Dispose(); Inner = null; }

        SqliteTransaction trans;
        /// <summary>
        /// BeginTrans always returns 1 here and keeps a single transaction, while ADO returns the
        /// nesting level of the transaction it starts.
        /// </summary>
        public int BeginTrans() { trans = Need().BeginTransaction(); return 1; }
        public void CommitTrans() { trans?.Commit(); trans = null; }
        public void RollbackTrans() { trans?.Rollback(); trans = null; }

        internal SqliteConnection Need() => Inner ?? throw new JetException(3704, "Operation is not allowed when the object is closed.");

        /// <summary>Properties(7) is the Data Source (the database path), as the code reads it.</summary>
        public Properties Properties
        {
            get
            {
                // Only these nine names exist, and all but Data Source and Provider read as empty
                // strings, whereas ADO lists every property of the provider with its actual value.
                var names = new[] { "Password", "User ID", "Mode", "Prompt", "Extended Properties", "Locale Identifier", "Persist Security Info", "Data Source", "Provider" };
                return new Properties(names.Select(n => new Property(n,
                    n == "Data Source" ? Jet.PathFromConnect(ConnectionString).Replace('/', '\\') : n == "Provider" ? Provider : "")).ToList());
            }
        }

        /// <summary>
        /// Options is ignored, so a table name passed with adCmdTable runs as SQL text here, unlike
        /// ADO.
        /// </summary>
        public Recordset Execute(string CommandText, [Optional] ref object RecordsAffected, int Options = -1) =>
            Run(CommandText, null, ref RecordsAffected);

        /// <summary>A SELECT opens a forward-only, read-only recordset; any other statement runs and gives a closed one.</summary>
        internal Recordset Run(string sql, IList<KeyValuePair<string, object>> args, ref object RecordsAffected)
        {
            if (System.Text.RegularExpressions.Regex.IsMatch(sql, @"^\s*(\(\s*)*SELECT\b", System.Text.RegularExpressions.RegexOptions.IgnoreCase))
            {
                var rs = new Recordset(); rs.OpenOn(this, sql, args, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly);
                RecordsAffected = 0; return rs;
            }
            using (var cmd = Jet.Command(Need(), sql, args)) RecordsAffected = cmd.ExecuteNonQuery();
            return new Recordset();
        }

        /// <summary>
        /// Schema and Restrictions are ignored: every call lists the tables and views under four
        /// columns, whereas ADO returns the rowset for the schema asked for, narrowed by the
        /// restrictions and with more columns.
        /// </summary>
        public Recordset OpenSchema(SchemaEnum Schema, [Optional] object Restrictions, [Optional] object SchemaID)
        {
            var c = Need();
            var rs = new RowSet { Names = { "TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE" } };
            rs.Types.AddRange(new[] { typeof(string), typeof(string), typeof(string), typeof(string) });
            rs.Sizes.AddRange(new[] { 255, 255, 255, 255 });
            using (var cmd = c.CreateCommand())
            {
                cmd.CommandText = "SELECT name, type FROM sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite_%' ORDER BY name";
                using (var r = cmd.ExecuteReader())
                    while (r.Read()) { rs.Rows.Add(new object[] { DBNull.Value, DBNull.Value, r.GetString(0), r.GetString(1) == "view" ? "VIEW" : "TABLE" }); rs.Ids.Add(-1); }
            }
            var rec = new Recordset(); rec.LoadRows(rs); return rec;
        }
    }

    public class ConnectionClass : Connection { }

    public class Field : JetField
    {
        internal Field(JetRecordset rs, int col) : base(rs, col) { }
        public DataTypeEnum Type
        {
            get
            {
                var t = NetType;
                if (t == typeof(string)) return DataTypeEnum.adVarWChar;
                if (t == typeof(DateTime)) return DataTypeEnum.adDate;
                if (t == typeof(bool)) return DataTypeEnum.adBoolean;
                if (t == typeof(int) || t == typeof(long)) return DataTypeEnum.adInteger;
                if (t == typeof(short) || t == typeof(byte)) return DataTypeEnum.adSmallInt;
                if (t == typeof(decimal)) return DataTypeEnum.adCurrency;
                if (t == typeof(double) || t == typeof(float)) return DataTypeEnum.adDouble;
                return DataTypeEnum.adVariant;
            }
        }
    }

    public class Fields : IEnumerable
    {
        readonly Recordset rs;
        internal Fields(Recordset rs) { this.rs = rs; }
        public int Count => rs.FieldCount;
        public Field this[object index] => new Field(rs, rs.ColumnIndex(index));
        public void Refresh() { }
        public IEnumerator GetEnumerator() { for (int i = 0; i < Count; i++) yield return new Field(rs, i); }
    }

    [ProgId("ADODB.Recordset")]
    public class Recordset : JetRecordset, IDisposable
    {
        object filter = (int)FilterGroupEnum.adFilterNone;
        protected override bool BatchMode => LockType == LockTypeEnum.adLockBatchOptimistic;
        public object ActiveConnection { get; set; }
        public CursorTypeEnum CursorType { get; set; } = CursorTypeEnum.adOpenForwardOnly;
        public LockTypeEnum LockType { get; set; } = LockTypeEnum.adLockReadOnly;
        public CursorLocationEnum CursorLocation { get; set; } = CursorLocationEnum.adUseServer;
        public object Source { get; set; }
        /// <summary>Index name (kept; the code sets it before Open and never seeks).</summary>
        public string Index { get; set; }
        public int State => IsOpen ? (int)ObjectStateEnum.adStateOpen : (int)ObjectStateEnum.adStateClosed;

        public Fields Fields => new Fields(this);
        /// <summary>Default member: rs("f") and rs!f give the Field; rs("f") = v sets its value. The Field converts and operates as its Value.</summary>
        public object this[object index] { get => Fields[index]; set => Fields[index].Value = value; }

        public void Open([Optional] object Source, [Optional] object ActiveConnection, CursorTypeEnum CursorType = CursorTypeEnum.adOpenUnspecified, LockTypeEnum LockType = LockTypeEnum.adLockUnspecified, int Options = -1)
        {
            if (IsOpen) throw new JetException(3705, "Operation is not allowed when the object is open.");
            if (Source == null || Source is Missing) Source = this.Source;
            if (ActiveConnection == null || ActiveConnection is Missing) ActiveConnection = this.ActiveConnection;
            if (Source is Stream st)
            {
                if (st.Saved == null) throw new JetException(3709, "The stream holds no recordset.");
                LoadRows(st.Saved); this.LockType = LockType == LockTypeEnum.adLockUnspecified ? LockTypeEnum.adLockBatchOptimistic : LockType; return;
            }
            List<KeyValuePair<string, object>> args = null;
            if (Source is Command cmd) { ActiveConnection = cmd.ActiveConnection; Source = cmd.CommandText; args = cmd.Args(); }
            Connection con = ActiveConnection as Connection;
            if (con == null && ActiveConnection is string cs) { con = new Connection(); con.Open(cs); }
            if (con == null) throw new JetException(3709, "The connection cannot be used to perform this operation. It is either closed or invalid in this context.");
            OpenOn(con, Convert.ToString(Source), args, CursorType, LockType);
        }

        internal void OpenOn(Connection con, string source, IList<KeyValuePair<string, object>> args, CursorTypeEnum ct, LockTypeEnum lt)
        {
            if (ct != CursorTypeEnum.adOpenUnspecified) CursorType = ct;
            if (lt != LockTypeEnum.adLockUnspecified) LockType = lt;
            ActiveConnection = con; Source = source;
            var rows = RowSet.Open(con.Need(), source, args, false);
            if (rows.Names.Count == 0) return;  // an action query: ADO leaves the recordset closed
            LoadRows(rows);
        }

        internal void LoadRows(RowSet rs) { Load(rs); filter = (int)FilterGroupEnum.adFilterNone; }

        public void Close()
        {
            if (!IsOpen) throw new JetException(3704, "Operation is not allowed when the object is closed.");
            Unload();
        }
        public void Dispose() { Unload(); }

        public int AbsolutePosition { get => Position; set => Position = value; }

        public object Filter
        {
            get => filter;
            set
            {
                filter = value;
                // Only a string criterion reaches ApplyFilter; a FilterGroupEnum value such as
                // adFilterPendingRecords is passed on as null, while ADO shows just the records of
                // that group.
                ApplyFilter(value is string s ? s : null);
            }
        }

        /// <summary>
        /// Start is ignored, so the search always begins at the current record plus SkipRecords,
        /// whereas ADO can begin at a bookmark.
        /// </summary>
        public void Find(string Criteria, int SkipRecords = 0, SearchDirectionEnum SearchDirection = SearchDirectionEnum.adSearchForward, object Start = null)
        {
            Flush();
            int step = SearchDirection == SearchDirectionEnum.adSearchBackward ? -1 : 1;
            int hit = Search(Criteria, pos + SkipRecords * step, step);
            pos = hit >= 0 ? hit : step > 0 ? view.Count : -1;
        }

        public void AddNew([Optional] object FieldList, [Optional] object Values)
        {
            base.AddNew();
            if (FieldList != null && !(FieldList is Missing)) SetList(FieldList, Values);
        }

        public void Update([Optional] object Fields, [Optional] object Values)
        {
            if (Fields != null && !(Fields is Missing)) SetList(Fields, Values);
            base.Update();
        }

        void SetList(object fields, object values)
        {
            if (fields is Array fa) { var va = (Array)values; for (int i = 0; i < fa.Length; i++) this.Fields[fa.GetValue(i)].Value = va.GetValue(i); }
            else this.Fields[fields].Value = values;
        }

        /// <summary>
        /// AffectRecords is ignored by UpdateBatch and by Delete below; ADO can limit them to the
        /// current record or to the records of the filter.
        /// </summary>
        public void UpdateBatch(AffectEnum AffectRecords = AffectEnum.adAffectAll) { base.UpdateBatch(); }

        public void Delete(AffectEnum AffectRecords = AffectEnum.adAffectCurrent) { base.Delete(); }

        public string GetString(StringFormatEnum StringFormat = StringFormatEnum.adClipString, int NumRows = -1, string ColumnDelimeter = "\t", string RowDelimeter = "\r", string NullExpr = "")
            => Clip(NumRows, string.IsNullOrEmpty(ColumnDelimeter) ? "\t" : ColumnDelimeter, string.IsNullOrEmpty(RowDelimeter) ? "\r" : RowDelimeter, NullExpr ?? "");  // ADO takes "" as the default

        /// <summary>Saves the rows to an ADODB.Stream (any persist format); Open(stream) reads them back.</summary>
        public void Save([Optional] object Destination, PersistFormatEnum PersistFormat = PersistFormatEnum.adPersistADTG)
        {
            Flush();
            var copy = new RowSet { Names = new List<string>(data.Names), Types = new List<Type>(data.Types), Sizes = new List<int>(data.Sizes) };
            foreach (var i in view) { copy.Rows.Add((object[])data.Rows[i].Clone()); copy.Ids.Add(-1); }
            if (Destination is Stream st) { st.Saved = copy; return; }
            // A file path gets DataTable XML with its schema whatever PersistFormat says, not
            // ADO's ADTG or rowset XML format.
            if (Destination is string path) { copy.ToDataTable(copy.Rows).WriteXml(Jet.ResolvePath(path), System.Data.XmlWriteMode.WriteSchema); return; }
            throw new JetException(3001, "Arguments are of the wrong type, are out of acceptable range, or are in conflict with one another.");
        }

        /// <summary>
        /// The LockType argument is ignored: the clone always takes this recordset's lock type,
        /// while ADO can make a read-only clone with adLockReadOnly.
        /// </summary>
        public Recordset Clone(LockTypeEnum LockType = LockTypeEnum.adLockUnspecified)
        {
            var r = new Recordset { ActiveConnection = ActiveConnection, CursorType = CursorType, LockType = this.LockType, Source = Source };
            r.Share(this); return r;
        }
    }

    public class RecordsetClass : Recordset { }

    /// <summary>ADODB.Record: only declared by the code (004), never used.</summary>
    public class Record { }

    public class Parameter : IValueHolder
    {
        public string Name { get; set; } = "";
        public DataTypeEnum Type { get; set; } = DataTypeEnum.adVariant;
        public ParameterDirectionEnum Direction { get; set; } = ParameterDirectionEnum.adParamInput;
        public int Size { get; set; }
        public object Value { get; set; }
        public object RawValue
        {
            get
            {
                var v = Value is IValueHolder h ? h.RawValue : Value;
                if ((Type == DataTypeEnum.adDate || Type == DataTypeEnum.adDBDate || Type == DataTypeEnum.adDBTimeStamp) && v is string s) { var d = Jet.CultureDate(s); if (d.HasValue) return d.Value; }
                return v;
            }
        }
    }

    public class Parameters : IEnumerable
    {
        internal readonly List<Parameter> list = new List<Parameter>();
        public int Count => list.Count;
        public void Append(object Object) => list.Add((Parameter)Object);
        public void Delete(object Index) => list.Remove(this[Index]);
        public void Refresh() { }
        /// <summary>
        /// A name that is not in the list throws InvalidOperationException from First here, where
        /// ADO raises error 3265.
        /// </summary>
        public Parameter this[object index] => index is string s ? list.First(p => string.Equals(p.Name, s, StringComparison.OrdinalIgnoreCase)) : list[Convert.ToInt32(index)];
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    [ProgId("ADODB.Command")]
    public class Command
    {
        object active;
        /// <summary>A Connection, or a connection string (opened on first Execute).</summary>
        public object ActiveConnection
        {
            get => active;
            set { if (value is string s) { var c = new Connection(); c.Open(s); active = c; } else active = value; }
        }
        public string CommandText { get; set; } = "";
        public CommandTypeEnum CommandType { get; set; } = CommandTypeEnum.adCmdText;
        public int CommandTimeout { get; set; } = 30;
        public bool Prepared { get; set; }
        public Parameters Parameters { get; } = new Parameters();

        public Parameter CreateParameter(string Name = "", DataTypeEnum Type = DataTypeEnum.adEmpty, ParameterDirectionEnum Direction = ParameterDirectionEnum.adParamInput, int Size = 0, object Value = null)
            => new Parameter { Name = Name, Type = Type, Direction = Direction, Size = Size, Value = Value is Missing ? null : Value };

        internal List<KeyValuePair<string, object>> Args() => Parameters.list.Select(p => new KeyValuePair<string, object>(p.Name, p.RawValue)).ToList();

        /// <summary>
        /// Options is ignored, output and return-value parameters are never written back, and
        /// adCmdStoredProc runs CommandText as plain SQL, unlike ADO.
        /// </summary>
        public Recordset Execute([Optional] ref object RecordsAffected, [Optional] ref object Parameters, int Options = -1)
        {
            var con = active as Connection ?? throw new JetException(3709, "The connection cannot be used to perform this operation. It is either closed or invalid in this context.");
            var vals = Args();
            if (Parameters is Array arr) { vals.Clear(); foreach (var v in arr) vals.Add(new KeyValuePair<string, object>(null, v)); }
            var sql = CommandType == CommandTypeEnum.adCmdTable || CommandType == CommandTypeEnum.adCmdTableDirect ? "SELECT * FROM [" + CommandText + "]" : CommandText;
            return con.Run(sql, vals, ref RecordsAffected);
        }
    }

    /// <summary>ADODB.Stream, as the code uses it: a holder for a saved recordset.</summary>
    [ProgId("ADODB.Stream")]
    public class Stream
    {
        internal RowSet Saved;
        bool open;
        public int State => open ? (int)ObjectStateEnum.adStateOpen : (int)ObjectStateEnum.adStateClosed;
        public int Position { get; set; }
        /// <summary>
        /// Every argument is ignored and the stream just counts as open, while ADO can open it on a
        /// source URL or record.
        /// </summary>
        public void Open([Optional] object Source, int Mode = 0, int Options = -1, string UserName = "", string Password = "") { open = true; }
        public void Close() { open = false; Saved = null; }
    }
}
