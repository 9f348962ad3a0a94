Imports System.Data.OleDb

' A company database (and its vat database) made from the schema scripts for 012's tests.
Public Class P012Db
    Implements IDisposable
    Public ReadOnly Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "p012" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Cs As String, VatCs As String

    Public Sub New()
        IO.Directory.CreateDirectory(Dir)
        Cs = MakeDb("pms1.mdb", "pms.sql")
        VatCs = MakeDb("pmsvat1.mdb", "pmsvat.sql")
    End Sub

    Private Function MakeDb(name As String, script As String) As String
        JetStandIn.Jet.CreateDatabase(IO.Path.Combine(Dir, name), SchemaScript(script))
        Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Dir & "\" & name & ";Jet OLEDB:Database Password=x"
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try : IO.Directory.Delete(Dir, True) : Catch : End Try
    End Sub

    Public Function Rows(sql As String, Optional conStr As String = Nothing) As DataTable
        Dim t As New DataTable
        Using da As New OleDbDataAdapter(sql, If(conStr, Cs))
            da.Fill(t)
        End Using
        Return t
    End Function

    Public Sub Exec(ParamArray sqls() As String)
        Using c As New OleDbConnection(Cs)
            c.Open()
            For Each s In sqls
                Call New OleDbCommand(s, c).ExecuteNonQuery()
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Converts order 7 (10 SOAP at 25, GST 18%, for party 20 RAM STORES) to an invoice in the
    ''' order-to-sale window as 012's entry opens it, after the given SQL; gives the invoice's line.
    ''' </summary>
    Public Function ConvertOrder(ParamArray sqls() As String) As DataRow
        Exec("update parameter set multidiscount=0,negativebilling=0,defaultcashcredit=0,decimalupto=2,AutoSchemeSaleFrom='0',nearexpirydays='0'",
             "insert into billseries (billtype,invoicetype,serialno,seriesname) values ('SALE',1,1,'A')",
             "insert into party (pcode,pname,accounttype) values (20,'RAM STORES',1)",
             "insert into taxplan (taxname,account,[percent],taxsur,afterbefore,taxonrate,taxonfree,calculateon,orderby) values ('GST 18%',101,9,1,1,1,0,2,1)",
             "insert into taxplan (taxname,account,[percent],taxsur,afterbefore,taxonrate,taxonfree,calculateon,orderby) values ('GST 18%',102,9,1,1,1,0,2,2)",
             "insert into product (pno1,pname,salerate,mrp,saletax,company,groupname) values (1,'SOAP',25,30,'GST 18%','1','SOAPS')",
             "insert into stock (pno1,batchno,quantity,salerate,mrp,entdate) values (1,'B1',50,25,30,#01/01/2024#)",
             "insert into orderin (sno,[date],pcode,noofitem,gross) values ('7',#06/10/2024#,20,1,250)",
             "insert into orderindetail (sno,pno1,quantity,rate,releaseqty,batchno) values ('7',1,10,25,0,'B1')")
        Exec(sqls)
        Using c As New OleDbConnection(VatCs)
            c.Open()
            Call New OleDbCommand("insert into invnolist (invno,SeriesName,csno,usingstatus) values ('A1','A',1,0)", c).ExecuteNonQuery()
        End Using
        Call New belteRel.Main().InitializeSession(Cs, VatCs, "op1", #6/10/2024#, #10:00:00 AM#, False, 0)
        Call New dorteZa.xmlUtility().pmsShowComfed(Cs, 1, VatCs)
        Dim f As Form = Application.OpenForms.Cast(Of Form).Last(Function(x) x.GetType().Name = "pmsFrmOderInToSale")
        CType(Ctl(f, "dtp"), DateTimePicker).Value = #6/10/2024#
        CType(Ctl(f, "dtf"), DateTimePicker).Value = #6/10/2024#
        CType(Ctl(f, "btnShow"), Button).PerformClick()
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ctl(f, "dgParty"), {New KeyEventArgs(Keys.F3)})
        WhenShown("MessageBoxForm", Sub(m) m.DialogResult = DialogResult.No)
        CType(Ctl(f, "btnExportToSale"), Button).PerformClick()
        f.Close()
        Return Rows("select * from saledetail").Rows(0)
    End Function
End Class
