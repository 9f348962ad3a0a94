// Stand-in for the cursor engine shared by ADO and DAO recordsets (the Jet/ADO client cursor):
// rows held in memory, current position, filter, edit buffer, write-back by rowid.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using Microsoft.VisualBasic.CompilerServices;

namespace JetStandIn
{
    /// <summary>An error with a VB error number (Err.Number), as Jet/ADO raise them.</summary>
    public class JetException : Exception
    {
        public JetException(int number, string message) : base(message) { HResult = unchecked((int)0x800A0000) | number; Number = number; }
        public int Number { get; }
    }

    public abstract class JetRecordset
    {
        protected internal RowSet data;
        protected internal List<int> view = new List<int>();
        protected internal int pos;
        protected object[] edit; protected HashSet<int> changed; protected bool adding; bool justDeleted;
        readonly Dictionary<int, HashSet<int>> pending = new Dictionary<int, HashSet<int>>();
        protected virtual bool ImplicitUpdate => true;
        protected virtual bool BatchMode => false;
        protected virtual bool StayAfterAdd => false;

        protected void Load(RowSet rs) { baseView = null; deleted.Clear(); data = rs; view = Enumerable.Range(0, rs.Rows.Count).ToList(); pos = 0; edit = null; justDeleted = false; }
        protected void Unload() { data = null; view = new List<int>(); edit = null; }
        protected internal bool IsOpen => data != null;
        void NeedOpen() { if (data == null) throw new JetException(3704, "Operation is not allowed when the object is closed."); }

        public bool EOF { get { NeedOpen(); return pos >= view.Count; } }
        public bool BOF { get { NeedOpen(); return pos < 0 || view.Count == 0; } }
        /// <summary>
        /// The full view is always counted here, while a DAO dynaset's RecordCount only covers the
        /// records accessed so far until MoveLast is called.
        /// </summary>
        public int RecordCount { get { NeedOpen(); return view.Count; } }

        object[] Current
        {
            get
            {
                NeedOpen();
                if (pos < 0 || pos >= view.Count) throw new JetException(3021, "Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.");
                return data.Rows[view[pos]];
            }
        }

        // ---- fields ------------------------------------------------------------------------
        public int ColumnIndex(object index)
        {
            NeedOpen();
            if (index is string s)
            {
                int k = data.Ordinal(s);
                if (k < 0) throw new JetException(3265, "Item cannot be found in the collection corresponding to the requested name or ordinal.");
                return k;
            }
            int i = Convert.ToInt32(index is IValueHolder h ? h.RawValue : index);
            if (i < 0 || i >= data.Names.Count) throw new JetException(3265, "Item cannot be found in the collection corresponding to the requested name or ordinal.");
            return i;
        }
        protected internal int FieldCount { get { NeedOpen(); return data.Names.Count; } }
        protected internal string FieldName(int col) => data.Names[col];
        protected internal Type FieldType(int col) => data.Types[col];
        protected internal int FieldSize(int col) => data.Sizes[col];
        protected internal object GetValue(int col) => edit != null ? edit[col] : Current[col];
        protected internal void SetValue(int col, object v)
        {
            if (v is IValueHolder h) v = h.RawValue;
            if (edit == null) BeginEdit();
            if (v is string s && data.Types[col] == typeof(DateTime)) { var d = Jet.CultureDate(s); v = d.HasValue ? (object)d.Value : s.Trim().Length == 0 ? DBNull.Value : v; }
            edit[col] = v ?? DBNull.Value; changed.Add(col);
        }
        protected void BeginEdit() { edit = (object[])Current.Clone(); changed = new HashSet<int>(); adding = false; }

        // ---- movement ----------------------------------------------------------------------
        /// <summary>Called after this recordset wrote to the database.</summary>
        protected virtual void Written() { }
        protected void Flush() { if (edit != null) { if (ImplicitUpdate) Update(); else CancelUpdate(); } }
        /// <summary>
        /// On an empty recordset this just sets pos to 0 with no error, while DAO MoveFirst raises
        /// error 3021 there.
        /// </summary>
        public void MoveFirst() { NeedOpen(); Flush(); justDeleted = false; pos = 0; }
        public void MoveLast() { NeedOpen(); Flush(); justDeleted = false; pos = view.Count - 1; if (pos < 0) pos = 0; }
        public void MoveNext()
        {
            NeedOpen(); Flush();
            if (justDeleted) { justDeleted = false; return; }
            if (pos >= view.Count) throw new JetException(3021, "Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.");
            pos++;
        }
        public void MovePrevious()
        {
            NeedOpen(); Flush(); justDeleted = false;
            if (pos < 0) throw new JetException(3021, "Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.");
            pos--;
        }
        public void Move(int numRecords) { NeedOpen(); Flush(); justDeleted = false; pos = Math.Max(-1, Math.Min(view.Count, pos + numRecords)); }

        /// <summary>1-based position of the current row; -2 before the first (BOF), -3 after the last (EOF).</summary>
        protected int Position
        {
            get { NeedOpen(); return view.Count == 0 ? -1 : pos < 0 ? -2 : pos >= view.Count ? -3 : pos + 1; }
            // Any value is accepted with no range check, while setting ADO AbsolutePosition
            // outside 1 to RecordCount raises an error.
            set { NeedOpen(); Flush(); pos = value - 1; }
        }

        // ---- editing -----------------------------------------------------------------------
        public void AddNew()
        {
            NeedOpen(); Flush();
            edit = Enumerable.Repeat((object)DBNull.Value, data.Names.Count).ToArray();
            changed = new HashSet<int>(); adding = true;
        }

        public void Update()
        {
            NeedOpen();
            if (edit == null) return;
            int di;
            if (adding)
            {
                data.Rows.Add(edit); data.Ids.Add(-1); di = data.Rows.Count - 1; view.Add(di); baseView?.Add(di);
                if (!StayAfterAdd || pos >= view.Count - 1) pos = view.Count - 1;
            }
            else { di = view[pos]; data.Rows[di] = edit; }
            var cols = changed; var row = edit;
            edit = null; adding = false;
            if (data.Table != null && data.Conn != null)
            {
                if (BatchMode) { HashSet<int> p; if (!pending.TryGetValue(di, out p)) pending[di] = p = new HashSet<int>(); p.UnionWith(cols); }
                else { data.Ids[di] = data.Save(data.Ids[di], row, cols); data.Reload(data.Ids[di], row); }
                Written();
            }
        }

        public void UpdateBatch()
        {
            NeedOpen(); Flush();
            foreach (var kv in pending.ToList())
            {
                if (data.Table == null || data.Conn == null) break;
                var row = data.Rows[kv.Key];
                data.Ids[kv.Key] = data.Save(data.Ids[kv.Key], row, kv.Value);
            }
            pending.Clear();
        }

        public void CancelUpdate() { edit = null; adding = false; }

        public void Delete()
        {
            NeedOpen();
            if (adding) { CancelUpdate(); return; }
            edit = null;
            // With no current record this indexing throws ArgumentOutOfRangeException, not
            // JetException 3021 as ADO raises.
            int di = view[pos];
            // The row is deleted from the database at once even when BatchMode is true, while ADO
            // batch-optimistic recordsets defer deletes until UpdateBatch.
            if (data.Table != null && data.Conn != null && data.Ids[di] >= 0) data.Delete(data.Ids[di]);
            pending.Remove(di); deleted.Add(di);
            Written();
            view.RemoveAt(pos); justDeleted = true;
        }

        // ---- search ------------------------------------------------------------------------
        /// <summary>Index in the view of the first row from start (step +1/-1) meeting the criteria, or -1.</summary>
        protected int Search(string criteria, int start, int step)
        {
            var test = Criteria.Compile(criteria, data);
            for (int i = start; i >= 0 && i < view.Count; i += step) if (test(data.Rows[view[i]])) return i;
            return -1;
        }

        protected void ApplyFilter(string criteria)
        {
            NeedOpen(); Flush();
            if (baseView == null) baseView = new List<int>(view);
            var all = baseView.Where(i => !deleted.Contains(i));
            if (string.IsNullOrWhiteSpace(criteria)) view = all.ToList();
            else { var t = Criteria.Compile(criteria, data); view = all.Where(i => t(data.Rows[i])).ToList(); }
            pos = 0;
        }
        readonly HashSet<int> deleted = new HashSet<int>();
        List<int> baseView;

        protected void Share(JetRecordset from) { data = from.data; view = new List<int>(from.view); pos = 0; }

        // ---- for grids and reports -----------------------------------------------------------
        /// <summary>Column names, in order.</summary>
        public string[] FieldNames { get { NeedOpen(); return data.Names.ToArray(); } }
        /// <summary>The rows in recordset order (after Filter), each an object[] of field values (DBNull for Null).</summary>
        public IEnumerable<object[]> Rows { get { NeedOpen(); return view.Select(i => data.Rows[i]).ToList(); } }
        /// <summary>The rows as a DataTable (a copy).</summary>
        public DataTable ToDataTable() { NeedOpen(); return data.ToDataTable(view.Select(i => data.Rows[i])); }

        protected string Clip(int numRows, string colDelim, string rowDelim, string nullExpr)
        {
            NeedOpen(); Flush();
            var sb = new StringBuilder();
            int n = 0;
            while (pos < view.Count && (numRows < 0 || n < numRows))
            {
                var r = data.Rows[view[pos]];
                sb.Append(string.Join(colDelim, r.Select(v => Jet.IsNull(v) ? nullExpr : Convert.ToString(v)))).Append(rowDelim);
                pos++; n++;
            }
            return sb.ToString();
        }

        internal static int Compare(object a, object b)
        {
            bool na = Jet.IsNull(a), nb = Jet.IsNull(b);
            if (na || nb) return na == nb ? 0 : na ? -1 : 1;
            if (a is DateTime || b is DateTime)
            {
                var x = Jet.ParseDate(a); var y = Jet.ParseDate(b);
                if (x.HasValue && y.HasValue) return x.Value.CompareTo(y.Value);
            }
            if (IsNum(a) && IsNum(b)) return Convert.ToDouble(a).CompareTo(Convert.ToDouble(b));
            if (IsNum(a) || IsNum(b))
            {
                double x, y;
                if (double.TryParse(Convert.ToString(a, System.Globalization.CultureInfo.InvariantCulture), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out x)
                    && double.TryParse(Convert.ToString(b, System.Globalization.CultureInfo.InvariantCulture), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out y))
                    return x.CompareTo(y);
            }
            return string.Compare(Jet.Text(a), Jet.Text(b), StringComparison.OrdinalIgnoreCase);
        }
        static bool IsNum(object o) => o is int || o is long || o is double || o is short || o is decimal || o is float || o is byte || o is bool;
    }

    /// <summary>A field of the current row (ADO and DAO Field share it); converts like its Value.</summary>
    public class JetField : IConvertible, IFormattable, IValueHolder
    {
        protected readonly JetRecordset rs; protected readonly int col;
        protected JetField(JetRecordset rs, int col) { this.rs = rs; this.col = col; }
        public string Name => rs.FieldName(col);
        public object Value { get => rs.GetValue(col); set => rs.SetValue(col, value); }
        public int DefinedSize => rs.FieldSize(col);
        public int ActualSize { get { var v = Value; return Jet.IsNull(v) ? 0 : Convert.ToString(v).Length; } }
        public object RawValue => Value;
        public override string ToString() => Convert.ToString(Value);
        public string ToString(string format, IFormatProvider p) { var v = Value; return v is IFormattable f ? f.ToString(format, p) : Convert.ToString(v, p); }
        protected Type NetType => rs.FieldType(col);

        // Code reads rs!f / rs("f") as the field's value (VB6 default member): conversions and
        // operators act on Value; Null converts to ""/0/False as the code's IsDBNull guards expect.
        static object V(object o) => o is JetField f ? f.Value : o;
        static object N(JetField f) { var v = f?.Value; return v is DBNull ? null : v; }
        public static explicit operator string(JetField f) => Conversions.ToString(N(f));
        public static explicit operator double(JetField f) => Conversions.ToDouble(N(f));
        public static explicit operator float(JetField f) => Conversions.ToSingle(N(f));
        public static explicit operator decimal(JetField f) => Conversions.ToDecimal(N(f));
        public static explicit operator int(JetField f) => Conversions.ToInteger(N(f));
        public static explicit operator long(JetField f) => Conversions.ToLong(N(f));
        public static explicit operator short(JetField f) => Conversions.ToShort(N(f));
        public static explicit operator byte(JetField f) => Conversions.ToByte(N(f));
        public static explicit operator bool(JetField f) => Conversions.ToBoolean(N(f));
        public static explicit operator DateTime(JetField f) => Conversions.ToDate(N(f));
        public static object operator +(JetField a, object b) => Operators.AddObject(V(a), V(b));
        public static object operator +(object a, JetField b) => Operators.AddObject(V(a), V(b));
        public static object operator +(JetField a, JetField b) => Operators.AddObject(V(a), V(b));
        public static object operator -(JetField a, object b) => Operators.SubtractObject(V(a), V(b));
        public static object operator -(object a, JetField b) => Operators.SubtractObject(V(a), V(b));
        public static object operator -(JetField a, JetField b) => Operators.SubtractObject(V(a), V(b));
        public static object operator *(JetField a, object b) => Operators.MultiplyObject(V(a), V(b));
        public static object operator *(object a, JetField b) => Operators.MultiplyObject(V(a), V(b));
        public static object operator *(JetField a, JetField b) => Operators.MultiplyObject(V(a), V(b));
        public static object operator /(JetField a, object b) => Operators.DivideObject(V(a), V(b));
        public static object operator /(object a, JetField b) => Operators.DivideObject(V(a), V(b));
        public static object operator /(JetField a, JetField b) => Operators.DivideObject(V(a), V(b));
        public static object operator -(JetField a) => Operators.NegateObject(V(a));
        [System.Runtime.CompilerServices.SpecialName] public static object op_Concatenate(JetField a, object b) => Operators.ConcatenateObject(V(a), V(b));
        [System.Runtime.CompilerServices.SpecialName] public static object op_Concatenate(object a, JetField b) => Operators.ConcatenateObject(V(a), V(b));
        [System.Runtime.CompilerServices.SpecialName] public static object op_Concatenate(JetField a, JetField b) => Operators.ConcatenateObject(V(a), V(b));
        public static object operator ==(JetField a, object b) => Operators.CompareObjectEqual(V(a), V(b), false);
        public static object operator !=(JetField a, object b) => Operators.CompareObjectNotEqual(V(a), V(b), false);
        public static object operator ==(object a, JetField b) => Operators.CompareObjectEqual(V(a), V(b), false);
        public static object operator !=(object a, JetField b) => Operators.CompareObjectNotEqual(V(a), V(b), false);
        public static object operator ==(JetField a, JetField b) => Operators.CompareObjectEqual(V(a), V(b), false);
        public static object operator !=(JetField a, JetField b) => Operators.CompareObjectNotEqual(V(a), V(b), false);
        public static object operator <(JetField a, object b) => Operators.CompareObjectLess(V(a), V(b), false);
        public static object operator >(JetField a, object b) => Operators.CompareObjectGreater(V(a), V(b), false);
        public static object operator <(object a, JetField b) => Operators.CompareObjectLess(V(a), V(b), false);
        public static object operator >(object a, JetField b) => Operators.CompareObjectGreater(V(a), V(b), false);
        public static object operator <(JetField a, JetField b) => Operators.CompareObjectLess(V(a), V(b), false);
        public static object operator >(JetField a, JetField b) => Operators.CompareObjectGreater(V(a), V(b), false);
        public static object operator <=(JetField a, object b) => Operators.CompareObjectLessEqual(V(a), V(b), false);
        public static object operator >=(JetField a, object b) => Operators.CompareObjectGreaterEqual(V(a), V(b), false);
        public static object operator <=(object a, JetField b) => Operators.CompareObjectLessEqual(V(a), V(b), false);
        public static object operator >=(object a, JetField b) => Operators.CompareObjectGreaterEqual(V(a), V(b), false);
        public static object operator <=(JetField a, JetField b) => Operators.CompareObjectLessEqual(V(a), V(b), false);
        public static object operator >=(JetField a, JetField b) => Operators.CompareObjectGreaterEqual(V(a), V(b), false);
        public override bool Equals(object o) => ReferenceEquals(this, o);
        public override int GetHashCode() => base.GetHashCode();

        IConvertible C { get { var v = Value; return v as IConvertible ?? (IConvertible)Convert.ToString(v); } }
        public TypeCode GetTypeCode() => C.GetTypeCode();
        public bool ToBoolean(IFormatProvider p) => C.ToBoolean(p);
        public byte ToByte(IFormatProvider p) => C.ToByte(p);
        public char ToChar(IFormatProvider p) => C.ToChar(p);
        public DateTime ToDateTime(IFormatProvider p) => C.ToDateTime(p);
        public decimal ToDecimal(IFormatProvider p) => C.ToDecimal(p);
        public double ToDouble(IFormatProvider p) => C.ToDouble(p);
        public short ToInt16(IFormatProvider p) => C.ToInt16(p);
        public int ToInt32(IFormatProvider p) => C.ToInt32(p);
        public long ToInt64(IFormatProvider p) => C.ToInt64(p);
        public sbyte ToSByte(IFormatProvider p) => C.ToSByte(p);
        public float ToSingle(IFormatProvider p) => C.ToSingle(p);
        public string ToString(IFormatProvider p) => C.ToString(p);
        public object ToType(Type t, IFormatProvider p) => C.ToType(t, p);
        public ushort ToUInt16(IFormatProvider p) => C.ToUInt16(p);
        public uint ToUInt32(IFormatProvider p) => C.ToUInt32(p);
        public ulong ToUInt64(IFormatProvider p) => C.ToUInt64(p);
    }
}
