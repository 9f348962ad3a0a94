// Stand-in for ADOX (Microsoft ADO Ext. for DDL and Security): Catalog.ActiveConnection and the
// Tables collection (names and types), as the table-exists checks use them.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using JetStandIn;

namespace ADOX
{
    [ProgId("ADOX.Catalog")]
    public class Catalog
    {
        ADODB.Connection con;
        /// <summary>An open ADODB.Connection or a connection string.</summary>
        public object ActiveConnection
        {
            get => con;
            set { if (value is string s) { con = new ADODB.Connection(); con.Open(s); } else con = (ADODB.Connection)value; }
        }
        public Tables Tables => new Tables(Jet.TableNames(con.Need()).Select(n => new Table { Name = n }).ToList());
    }

    public class Table
    {
        public string Name { get; set; }
        public string Type => "TABLE";
    }

    public class Tables : IEnumerable
    {
        readonly List<Table> list;
        internal Tables(List<Table> l) { list = l; }
        public int Count => list.Count;
        public Table this[object index] => index is string s
            ? list.FirstOrDefault(t => string.Equals(t.Name, s, StringComparison.OrdinalIgnoreCase)) ?? throw new JetException(3265, "Item cannot be found in the collection corresponding to the requested name or ordinal.")
            : list[Convert.ToInt32(index)];
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }
}
