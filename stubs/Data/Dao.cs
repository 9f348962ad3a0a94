// Stand-in for DAO (Microsoft.Office.Interop.Access.Dao, the Access database engine object library):
// DBEngine, Workspace, Database, Recordset (table-type with Index/Seek, dynaset), QueryDef, TableDef,
// Field(s) and the enums the program uses, over the SQLite-backed Jet engine in this library.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;
using JetStandIn;
using Mono.Data.Sqlite;

namespace Microsoft.Office.Interop.Access.Dao
{
    public enum RecordsetTypeEnum { dbOpenTable = 1, dbOpenDynaset = 2, dbOpenSnapshot = 4, dbOpenForwardOnly = 8, dbOpenDynamic = 16 }
    public enum RecordsetOptionEnum { dbDenyWrite = 1, dbDenyRead = 2, dbReadOnly = 4, dbAppendOnly = 8, dbInconsistent = 16, dbConsistent = 32, dbSQLPassThrough = 64, dbFailOnError = 128, dbForwardOnly = 256, dbSeeChanges = 512 }
    public enum DataTypeEnum { dbBoolean = 1, dbByte = 2, dbInteger = 3, dbLong = 4, dbCurrency = 5, dbSingle = 6, dbDouble = 7, dbDate = 8, dbText = 10, dbLongBinary = 11, dbMemo = 12, dbGUID = 15, dbBigInt = 16 }

    /// <summary>The one engine of the process: every DBEngine/DBEngineClass shares its workspace.</summary>
    public class DBEngine
    {
        static readonly Workspace ws = new Workspace();
        public Workspaces Workspaces { get; } = new Workspaces(ws);

        /// <summary>For the host: opens a database and makes it Workspaces(0).Databases(0), the one part code sees as the host's.</summary>
        public static Database OpenHostDatabase(string pathOrConnect)
        {
            var db = new Database(pathOrConnect);
            ws.list.Remove(db); ws.list.Insert(0, db);
            return db;
        }
        /// <summary>For the host: makes an open Database Workspaces(0).Databases(0).</summary>
        public static void RegisterHostDatabase(Database db) { ws.list.Remove(db); ws.list.Insert(0, db); }
        internal static void Forget(Database db) => ws.list.Remove(db);
    }

    [ProgId("DAO.DBEngine.120")]
    public class DBEngineClass : DBEngine { }

    public class Workspaces : IEnumerable
    {
        readonly Workspace ws;
        internal Workspaces(Workspace w) { ws = w; }
        public int Count => 1;
        /// <summary>
        /// Any index gives the one workspace here, where DAO raises error 3265 for an index past
        /// the workspaces it holds.
        /// </summary>
        public Workspace this[object index] => ws;
        public IEnumerator GetEnumerator() { yield return ws; }
    }

    public class Workspace
    {
        internal readonly List<Database> list = new List<Database>();
        public Databases Databases => new Databases(list);
        public string Name => "#Default Workspace#";

        /// <summary>
        /// Options, ReadOnly and Connect are ignored, so a database never opens exclusive or
        /// read-only here as DAO can open it.
        /// </summary>
        public Database OpenDatabase(string Name, object Options = null, object ReadOnly = null, object Connect = null)
        {
            var db = new Database(Name); list.Add(db); return db;
        }
    }

    public class Databases : IEnumerable
    {
        readonly List<Database> list;
        internal Databases(List<Database> l) { list = l; }
        public int Count => list.Count;
        public Database this[object index]
        {
            get
            {
                if (index is string s) return list.FirstOrDefault(d => string.Equals(d.Name, s, StringComparison.OrdinalIgnoreCase)) ?? throw new JetException(3265, "Item not found in this collection.");
                int i = Convert.ToInt32(index);
                if (i < 0 || i >= list.Count) throw new JetException(3265, "Item not found in this collection.");
                return list[i];
            }
        }
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class Database : IDisposable
    {
        internal SqliteConnection Inner;
        public Database(string pathOrConnect) { Name = Jet.PathFromConnect(pathOrConnect); Inner = Jet.Open(pathOrConnect); }
        public string Name { get; }
        public string Connect { get; set; } = "";
        public int RecordsAffected { get; private set; }
        internal SqliteConnection Need() => Inner ?? throw new JetException(3420, "Object invalid or no longer set.");

        /// <summary>
        /// Options and LockEdit are ignored, so flags such as dbReadOnly or dbAppendOnly have no
        /// effect here.
        /// </summary>
        public Recordset OpenRecordset(string Name, object Type = null, object Options = null, object LockEdit = null)
            => Recordset.Open(this, Name, null, Type == null || Type is System.Reflection.Missing ? (RecordsetTypeEnum?)null : (RecordsetTypeEnum)Convert.ToInt32(Type));

        /// <summary>
        /// Options is not read, so flags such as dbFailOnError change nothing here.
        /// </summary>
        public void Execute(string Query, object Options = null)
        {
            using (var cmd = Jet.Command(Need(), Query, null, true)) RecordsAffected = cmd.ExecuteNonQuery();
        }

        /// <summary>
        /// Name is ignored and the query is never saved, whereas DAO appends a QueryDef created
        /// with a name to the database's QueryDefs.
        /// </summary>
        public QueryDef CreateQueryDef(string Name = "", string SQLText = "") => new QueryDef(this, SQLText);

        public TableDefs TableDefs => new TableDefs(this);

        public void Close()
        {
            Inner?.Dispose(); Inner = null;
            DBEngine.Forget(this);
        }
        public void Dispose() => Close();
    }

    public class QueryDef
    {
        readonly Database db;
        public QueryDef(Database db, string sql)
        {
            this.db = db; SQL = sql;
            var m = Regex.Match(sql ?? "", @"^\s*PARAMETERS\s+([^;]*);", RegexOptions.IgnoreCase);
            if (m.Success)
                foreach (var p in m.Groups[1].Value.Split(','))
                {
                    var n = Regex.Match(p.Trim(), @"^(\[[^\]]+\]|\S+)").Value.Trim('[', ']');
                    if (n.Length > 0) Parameters.list.Add(new Parameter(n));
                }
        }
        public string SQL { get; set; }
        public Parameters Parameters { get; } = new Parameters();
        public int RecordsAffected { get; private set; }

        string Bound(out List<KeyValuePair<string, object>> args)
        {
            var sql = SQL;
            args = new List<KeyValuePair<string, object>>();
            foreach (var p in Parameters.list)
            {
                sql = Regex.Replace(sql, @"\[" + Regex.Escape(p.Name) + @"\]|(?<![\w@.])" + Regex.Escape(p.Name) + @"\b", "@" + p.Name, RegexOptions.IgnoreCase);
                args.Add(new KeyValuePair<string, object>(p.Name, p.Value));
            }
            return sql;
        }

        /// <summary>
        /// Type is ignored: a query always opens as a dynaset here, even where DAO would honour
        /// dbOpenSnapshot.
        /// </summary>
        public Recordset OpenRecordset(object Type = null, object Options = null, object LockEdit = null)
        {
            List<KeyValuePair<string, object>> args; var sql = Bound(out args);
            return Recordset.Open(db, sql, args, RecordsetTypeEnum.dbOpenDynaset);
        }

        public void Execute(object Options = null)
        {
            List<KeyValuePair<string, object>> args; var sql = Bound(out args);
            using (var cmd = Jet.Command(db.Need(), sql, args, true)) RecordsAffected = cmd.ExecuteNonQuery();
        }
        public void Close() { }
    }

    public class Parameter
    {
        internal Parameter(string name) { Name = name; }
        public string Name { get; }
        public object Value { get; set; }
    }

    public class Parameters : IEnumerable
    {
        internal readonly List<Parameter> list = new List<Parameter>();
        public int Count => list.Count;
        public Parameter this[object index] => index is string s
            ? list.FirstOrDefault(p => string.Equals(p.Name, s, StringComparison.OrdinalIgnoreCase)) ?? throw new JetException(3265, "Item not found in this collection.")
            : list[Convert.ToInt32(index)];
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class TableDefs : IEnumerable
    {
        readonly Database db;
        internal TableDefs(Database db) { this.db = db; }
        List<string> Names => Jet.TableNames(db.Need());
        public int Count => Names.Count;
        public TableDef this[object index]
        {
            get
            {
                var names = Names;
                var n = index is string s ? names.FirstOrDefault(x => string.Equals(x, s, StringComparison.OrdinalIgnoreCase)) : names.ElementAtOrDefault(Convert.ToInt32(index));
                if (n == null) throw new JetException(3265, "Item not found in this collection.");
                return new TableDef(db, n);
            }
        }
        public void Refresh() { }
        public IEnumerator GetEnumerator() { foreach (var n in Names) yield return new TableDef(db, n); }
    }

    public class TableDef
    {
        readonly Database db;
        internal TableDef(Database db, string name) { this.db = db; Name = name; }
        public string Name { get; }
        /// <summary>The table's fields (names and types; no current row).</summary>
        public Fields Fields
        {
            get
            {
                var rs = Recordset.Open(db, "SELECT * FROM [" + Name + "] WHERE 0", null, RecordsetTypeEnum.dbOpenSnapshot);
                return rs.Fields;
            }
        }
    }

    public class Field : JetField
    {
        internal Field(JetRecordset rs, int col) : base(rs, col) { }
        public short Type
        {
            get
            {
                var t = NetType;
                if (t == typeof(string)) return (short)DataTypeEnum.dbText;
                if (t == typeof(DateTime)) return (short)DataTypeEnum.dbDate;
                if (t == typeof(bool)) return (short)DataTypeEnum.dbBoolean;
                if (t == typeof(int) || t == typeof(long)) return (short)DataTypeEnum.dbLong;
                if (t == typeof(short) || t == typeof(byte)) return (short)DataTypeEnum.dbInteger;
                if (t == typeof(decimal)) return (short)DataTypeEnum.dbCurrency;
                // Any type not matched above reads as dbDouble here, where DAO reports binary and
                // GUID fields as dbLongBinary and dbGUID.
                return (short)DataTypeEnum.dbDouble;
            }
        }
        public int Size => DefinedSize;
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

    public class Recordset : JetRecordset, IDisposable
    {
        protected override bool ImplicitUpdate => false;
        protected override bool StayAfterAdd => true;
        public RecordsetTypeEnum Type { get; private set; }
        public bool NoMatch { get; private set; }
        public string Name { get; private set; }
        List<string> indexCols;
        string stamp;

        /// <summary>A table-type recordset shows the table as it is now: rows are read again when the
        /// database changed since (checked where a search or a move to the ends starts).</summary>
        void Sync()
        {
            if (stamp == null || edit != null || !IsOpen) return;
            var now = data.Stamp();
            if (now == stamp) return;
            Load(RowSet.Open(data.Conn, data.Source, data.Args, true));
            stamp = data.Stamp();
            if (index != null) SortByIndex();
        }
        protected override void Written() { if (stamp != null) stamp = data.Stamp(); }
        public new void MoveFirst() { Sync(); base.MoveFirst(); }
        public new void MoveLast(int Options = 0) { Sync(); base.MoveLast(); }
        public new void Update(int UpdateType = 1, bool Force = false) => base.Update();
        public new void CancelUpdate(int UpdateType = 1) => base.CancelUpdate();
        /// <summary>Queries run synchronously here.</summary>
        public bool StillExecuting => false;
        string index;

        internal static Recordset Open(Database db, string source, IList<KeyValuePair<string, object>> args, RecordsetTypeEnum? type)
        {
            bool isTable = Regex.IsMatch(source.Trim(), @"^(\[[^\]]+\]|\w+)$");
            var rs = new Recordset { Type = type ?? (isTable ? RecordsetTypeEnum.dbOpenTable : RecordsetTypeEnum.dbOpenDynaset), Name = source };
            rs.Load(RowSet.Open(db.Need(), source, args, true));
            if (rs.Type == RecordsetTypeEnum.dbOpenTable) rs.stamp = rs.data.Stamp();
            return rs;
        }

        public Fields Fields => new Fields(this);
        /// <summary>Default member: rs("f") and rs!f give the Field; rs("f") = v sets its value. The Field converts and operates as its Value.</summary>
        public object this[object index] { get => Fields[index]; set => Fields[index].Value = value; }

        public void Close() { Unload(); }
        public void Dispose() { Unload(); }

        public void Edit() { BeginEdit(); }

        public int AbsolutePosition { get => Position - 1; set => Position = value + 1; }

        /// <summary>Current index of a table-type recordset; the rows are put in its key order.</summary>
        public string Index
        {
            get => index;
            set
            {
                // No check limits this to a table-type recordset; DAO raises an error when Index
                // is set on a dynaset or snapshot.
                var cols = Jet.IndexColumns(data.Conn, value);
                if (cols.Count == 0) throw new JetException(3800, "'" + value + "' is not an index in this table.");
                index = value; indexCols = cols;
                Sync(); SortByIndex();
            }
        }

        void SortByIndex()
        {
            var ord = indexCols.Select(c => data.Ordinal(c)).ToArray();
            var keyed = view.ToList();
            keyed.Sort((a, b) =>
            {
                foreach (var o in ord) { int c = Compare(data.Rows[a][o], data.Rows[b][o]); if (c != 0) return c; }
                return data.Ids[a].CompareTo(data.Ids[b]);
            });
            view = keyed; pos = 0;
        }

        /// <summary>Seek on the current Index: "=", ">=", ">", "<=", "<" with up to 13 keys.</summary>
        public void Seek(string Comparison, params object[] Keys)
        {
            if (indexCols == null) throw new JetException(3019, "Operation invalid without a current index.");
            Flush(); Sync();
            var ord = indexCols.Take(Keys.Length).Select(c => data.Ordinal(c)).ToArray();
            Func<int, int> cmp = vi =>
            {
                for (int k = 0; k < ord.Length; k++) { int c = Compare(data.Rows[view[vi]][ord[k]], Keys[k] is IValueHolder h ? h.RawValue : Keys[k]); if (c != 0) return c; }
                return 0;
            };
            int hit = -1;
            switch (Comparison.Trim())
            {
                case "=": for (int i = 0; i < view.Count; i++) if (cmp(i) == 0) { hit = i; break; } break;
                case ">=": for (int i = 0; i < view.Count; i++) if (cmp(i) >= 0) { hit = i; break; } break;
                case ">": for (int i = 0; i < view.Count; i++) if (cmp(i) > 0) { hit = i; break; } break;
                case "<=": for (int i = view.Count - 1; i >= 0; i--) if (cmp(i) <= 0) { hit = i; break; } break;
                case "<": for (int i = view.Count - 1; i >= 0; i--) if (cmp(i) < 0) { hit = i; break; } break;
                default: throw new JetException(3001, "Invalid argument.");
            }
            NoMatch = hit < 0;
            pos = hit >= 0 ? hit : view.Count;
        }

        void Find(string criteria, int start, int step)
        {
            Flush(); if (start == 0 || step < 0 && start == view.Count - 1) { Sync(); if (step < 0) start = view.Count - 1; }
            int hit = Search(criteria, start, step);
            NoMatch = hit < 0;
            if (hit >= 0) pos = hit;
        }
        public void FindFirst(string Criteria) => Find(Criteria, 0, 1);
        public void FindNext(string Criteria) => Find(Criteria, pos + 1, 1);
        public void FindLast(string Criteria) => Find(Criteria, view.Count - 1, -1);
        public void FindPrevious(string Criteria) => Find(Criteria, pos - 1, -1);
    }
}
