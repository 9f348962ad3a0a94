// Stand-in for the Jet OLE DB provider behind System.Data.OleDb: ADO.NET base classes over the
// SQLite-backed Jet engine. stubs/Data/OleDb.vb derives the OleDb* classes from these.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using Mono.Data.Sqlite;

namespace JetStandIn
{
    public class JetConnection : DbConnection
    {
        string cs = "";
        public SqliteConnection Inner;
        public JetConnection() { }
        public JetConnection(string connectionString) { cs = connectionString ?? ""; }
        public override string ConnectionString { get => cs; set => cs = value ?? ""; }
        public override string Database => "";
        public override string DataSource => Jet.PathFromConnect(cs, true);
        public override string ServerVersion => "04.00.0000";
        public override ConnectionState State => Inner != null ? ConnectionState.Open : ConnectionState.Closed;
        public override void ChangeDatabase(string databaseName) { }
        public override void Open()
        {
            if (Inner != null) throw new InvalidOperationException("The connection was not closed. The connection's current state is open.");
            Inner = Jet.Open(cs);
        }
        public override void Close() { if (Inner != null) { Inner.Dispose(); Inner = null; } }
        protected override void Dispose(bool disposing) { if (disposing) Close(); base.Dispose(disposing); }
        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel) { var t = NewTransaction(); t.Start(this); return t; }
        protected virtual JetTransaction NewTransaction() => new JetTransaction();
        protected override DbCommand CreateDbCommand() { var c = NewCommand(); c.Connection = this; return c; }
        protected virtual JetCommand NewCommand() => new JetCommand();
    }

    public class JetTransaction : DbTransaction
    {
        JetConnection conn; SqliteTransaction inner;
        internal void Start(JetConnection c) { conn = c; inner = c.Inner.BeginTransaction(); }
        public override IsolationLevel IsolationLevel => IsolationLevel.ReadCommitted;
        protected override DbConnection DbConnection => conn;
        public override void Commit() { inner.Commit(); }
        public override void Rollback() { inner.Rollback(); }
        protected override void Dispose(bool disposing) { if (disposing) inner?.Dispose(); base.Dispose(disposing); }
    }

    public class JetParameter : DbParameter, IValueHolder
    {
        public JetParameter() { }
        public JetParameter(string name, object value) { ParameterName = name; Value = value; }
        public override DbType DbType { get; set; } = DbType.Object;
        public override ParameterDirection Direction { get; set; } = ParameterDirection.Input;
        public override bool IsNullable { get; set; }
        public override string ParameterName { get; set; } = "";
        public override int Size { get; set; }
        public override string SourceColumn { get; set; } = "";
        public override bool SourceColumnNullMapping { get; set; }
        public override DataRowVersion SourceVersion { get; set; } = DataRowVersion.Current;
        public override object Value { get; set; }
        public override void ResetDbType() { DbType = DbType.Object; }
        public object RawValue
        {
            get
            {
                var v = Value;
                if ((DbType == DbType.Date || DbType == DbType.DateTime) && v is string s) { var d = Jet.CultureDate(s); if (d.HasValue) return d.Value; }
                return v;
            }
        }
    }

    public class JetParameterCollection : DbParameterCollection
    {
        protected readonly List<DbParameter> list = new List<DbParameter>();
        protected virtual JetParameter NewParameter() => new JetParameter();
        public JetParameter AddWithValue(string parameterName, object value) { var p = NewParameter(); p.ParameterName = parameterName; p.Value = value; list.Add(p); return p; }
        public override int Add(object value) { list.Add((DbParameter)value); return list.Count - 1; }
        public override void AddRange(Array values) { foreach (var v in values) Add(v); }
        public override void Clear() => list.Clear();
        public override bool Contains(object value) => list.Contains((DbParameter)value);
        public override bool Contains(string value) => IndexOf(value) >= 0;
        public override void CopyTo(Array array, int index) => ((ICollection)list).CopyTo(array, index);
        public override int Count => list.Count;
        public override IEnumerator GetEnumerator() => list.GetEnumerator();
        protected override DbParameter GetParameter(int index) => list[index];
        /// <summary>
        /// An unknown name gives IndexOf -1, so this throws ArgumentOutOfRangeException in this
        /// stub, unlike OleDbParameterCollection, which throws IndexOutOfRangeException.
        /// </summary>
        protected override DbParameter GetParameter(string parameterName) => list[IndexOf(parameterName)];
        public override int IndexOf(object value) => list.IndexOf((DbParameter)value);
        public override int IndexOf(string parameterName) => list.FindIndex(p => string.Equals(p.ParameterName?.TrimStart('@'), parameterName?.TrimStart('@'), StringComparison.OrdinalIgnoreCase));
        public override void Insert(int index, object value) => list.Insert(index, (DbParameter)value);
        public override bool IsFixedSize => false;
        public override bool IsReadOnly => false;
        public override bool IsSynchronized => false;
        public override void Remove(object value) => list.Remove((DbParameter)value);
        public override void RemoveAt(int index) => list.RemoveAt(index);
        public override void RemoveAt(string parameterName) => list.RemoveAt(IndexOf(parameterName));
        protected override void SetParameter(int index, DbParameter value) => list[index] = value;
        protected override void SetParameter(string parameterName, DbParameter value) => list[IndexOf(parameterName)] = value;
        public override object SyncRoot => list;
        internal List<KeyValuePair<string, object>> Args() => list.Select(p => new KeyValuePair<string, object>(p.ParameterName, p is JetParameter j ? j.RawValue : p.Value)).ToList();
    }

    public class JetCommand : DbCommand
    {
        JetConnection conn; JetParameterCollection pars;
        public JetCommand() { }
        public override string CommandText { get; set; } = "";
        public override int CommandTimeout { get; set; } = 30;
        public override CommandType CommandType { get; set; } = CommandType.Text;
        public override bool DesignTimeVisible { get; set; }
        public override UpdateRowSource UpdatedRowSource { get; set; }
        protected override DbConnection DbConnection { get => conn; set => conn = (JetConnection)value; }
        protected override DbTransaction DbTransaction { get; set; }
        protected virtual JetParameterCollection NewParameters() => new JetParameterCollection();
        protected override DbParameterCollection DbParameterCollection => pars ?? (pars = NewParameters());
        protected override DbParameter CreateDbParameter() => new JetParameter();
        protected virtual JetDataReader NewReader(DbDataReader inner, JetConnection closeWith) => new JetDataReader(inner, closeWith);
        public override void Cancel() { }
        public override void Prepare() { }

        SqliteCommand Make()
        {
            if (conn == null || conn.Inner == null) throw new InvalidOperationException("ExecuteReader requires an open and available Connection. The connection's current state is closed.");
            var sql = CommandType == CommandType.TableDirect ? "SELECT * FROM [" + CommandText + "]" : CommandText;
            return Jet.Command(conn.Inner, sql, ((JetParameterCollection)DbParameterCollection).Args());
        }
        public override int ExecuteNonQuery() { using (var c = Make()) return c.ExecuteNonQuery(); }
        public override object ExecuteScalar()
        {
            using (var r = ExecuteDbDataReader(CommandBehavior.Default))
                return r.Read() ? r.GetValue(0) : null;
        }
        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior)
        {
            var c = Make();
            var inner = c.ExecuteReader(behavior & ~CommandBehavior.CloseConnection);
            var rd = NewReader(inner, (behavior & CommandBehavior.CloseConnection) != 0 ? conn : null);
            rd.dates = RowSet.AggregateDates(c, inner);
            return rd;
        }
    }

    public class JetDataReader : DbDataReader
    {
        readonly DbDataReader r; readonly JetConnection closeWith; internal HashSet<int> dates = new HashSet<int>();
        public JetDataReader(DbDataReader inner, JetConnection closeWith) { r = inner; this.closeWith = closeWith; }
        public override object this[int ordinal] => GetValue(ordinal);
        public override object this[string name] => GetValue(GetOrdinal(name));
        public override int Depth => r.Depth;
        public override int FieldCount => r.FieldCount;
        public override bool HasRows => r.HasRows;
        public override bool IsClosed => r.IsClosed;
        public override int RecordsAffected => r.RecordsAffected;
        /// <summary>
        /// The typed getters here convert through Convert, so an integer column read with
        /// GetBoolean or GetString succeeds; OleDbDataReader does no conversion and throws
        /// InvalidCastException on a type mismatch.
        /// </summary>
        public override bool GetBoolean(int i) => Convert.ToBoolean(GetValue(i));
        public override byte GetByte(int i) => Convert.ToByte(GetValue(i));
        public override long GetBytes(int i, long o, byte[] b, int bo, int l) => r.GetBytes(i, o, b, bo, l);
        public override char GetChar(int i) => Convert.ToChar(GetValue(i));
        public override long GetChars(int i, long o, char[] b, int bo, int l) => r.GetChars(i, o, b, bo, l);
        public override string GetDataTypeName(int i) => r.GetDataTypeName(i);
        /// <summary>
        /// A null or unparseable value gives DateTime.MinValue in this stub, whereas
        /// OleDbDataReader throws InvalidCastException when GetDateTime reads DBNull.
        /// </summary>
        public override DateTime GetDateTime(int i) => Jet.ParseDate(GetValue(i)) ?? DateTime.MinValue;
        public override decimal GetDecimal(int i) => Convert.ToDecimal(GetValue(i));
        public override double GetDouble(int i) => Convert.ToDouble(GetValue(i));
        public override IEnumerator GetEnumerator() => new DbEnumerator(this);
        /// <summary>
        /// Single columns are reported and returned as double in this stub, unlike OleDbDataReader,
        /// which gives System.Single.
        /// </summary>
        public override Type GetFieldType(int i) { var t = dates.Contains(i) ? typeof(DateTime) : r.GetFieldType(i); return t == typeof(float) ? typeof(double) : t; }
        public override float GetFloat(int i) => Convert.ToSingle(GetValue(i));
        public override Guid GetGuid(int i) => r.GetGuid(i);
        public override short GetInt16(int i) => Convert.ToInt16(GetValue(i));
        public override int GetInt32(int i) => Convert.ToInt32(GetValue(i));
        public override long GetInt64(int i) => Convert.ToInt64(GetValue(i));
        public override string GetName(int i) => r.GetName(i);
        public override int GetOrdinal(string name) => r.GetOrdinal(name);
        public override string GetString(int i) => Convert.ToString(GetValue(i));
        public override object GetValue(int i)
        {
            object v;
            try { v = r.GetValue(i); } catch (FormatException) { v = DBNull.Value; }
            if (v is float f) return (double)f;
            return RowSet.AggregateDate(dates, i, v);
        }
        public override int GetValues(object[] values) { int n = Math.Min(values.Length, FieldCount); for (int i = 0; i < n; i++) values[i] = GetValue(i); return n; }
        public override bool IsDBNull(int i) => r.IsDBNull(i);
        public override bool NextResult() => r.NextResult();
        public override bool Read() => r.Read();
        public override DataTable GetSchemaTable() => r.GetSchemaTable();
        public override void Close() { r.Close(); closeWith?.Close(); }
    }

    public class JetDataAdapter : DbDataAdapter
    {
        public event EventHandler<RowUpdatingEventArgs> RowUpdatingJet;
        /// <summary>
        /// OnRowUpdated is not overridden, so this adapter raises no RowUpdated event, unlike
        /// OleDbDataAdapter.
        /// </summary>
        protected override void OnRowUpdating(RowUpdatingEventArgs value) { RowUpdatingJet?.Invoke(this, value); }
        protected override RowUpdatingEventArgs CreateRowUpdatingEvent(DataRow dataRow, IDbCommand command, StatementType statementType, DataTableMapping tableMapping)
            => new RowUpdatingEventArgs(dataRow, command, statementType, tableMapping);
        protected override RowUpdatedEventArgs CreateRowUpdatedEvent(DataRow dataRow, IDbCommand command, StatementType statementType, DataTableMapping tableMapping)
            => new RowUpdatedEventArgs(dataRow, command, statementType, tableMapping);
    }

    public static class RecordsetFill
    {
        /// <summary>OleDbDataAdapter.Fill(DataTable, ADODB recordset): adds the recordset's columns and its rows from the current one on.</summary>
        public static int Fill(DataTable table, object recordset)
        {
            var rs = (JetRecordset)recordset;
            var names = rs.FieldNames;
            for (int i = 0; i < names.Length; i++)
                if (!table.Columns.Contains(names[i])) table.Columns.Add(names[i], rs.FieldType(i));
            int n = 0;
            table.BeginLoadData();
            foreach (var r in rs.Rows.Skip(Math.Max(0, rs.pos)))
            {
                var row = table.NewRow();
                for (int i = 0; i < names.Length; i++) row[names[i]] = r[i] ?? DBNull.Value;
                table.Rows.Add(row); n++;
            }
            table.EndLoadData();
            return n;
        }
    }

    public class JetCommandBuilder : DbCommandBuilder
    {
        public JetCommandBuilder() { QuotePrefix = "["; QuoteSuffix = "]"; }
        /// <summary>
        /// The empty body leaves generated parameters at DbType.Object, while OleDbCommandBuilder
        /// sets each parameter's type from the schema row.
        /// </summary>
        protected override void ApplyParameterInfo(DbParameter parameter, DataRow row, StatementType statementType, bool whereClause) { }
        protected override string GetParameterName(int parameterOrdinal) => "p" + parameterOrdinal;
        protected override string GetParameterName(string parameterName) => "@" + parameterName;
        protected override string GetParameterPlaceholder(int parameterOrdinal) => "?";
        protected override void SetRowUpdatingHandler(DbDataAdapter adapter)
        {
            var a = (JetDataAdapter)adapter;
            if (a == DataAdapter) a.RowUpdatingJet -= Handler; else a.RowUpdatingJet += Handler;
        }
        void Handler(object s, RowUpdatingEventArgs e) => RowUpdatingHandler(e);
    }
}
