Imports Xunit

' The day's web orders in the web-order window (menu Sale > Web Orders), shown fresh and refreshed
' over a saved split.
Public Class WebOrderWindowTests
    Implements IDisposable
    Private ReadOnly db As New P012Db

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub

    ' Party 20 orders MILK (code 1) and another product also named MILK (code 3) for 6 June 2024.
    Private Sub SeedSameNamedProducts()
        db.Exec("insert into party (pcode,pname) values (20,'RAM STORES')",
                "insert into product (pno1,pname,salerate) values (1,'MILK',25)",
                "insert into product (pno1,pname,salerate) values (3,'MILK',26)",
                "insert into weborder (custordid,fordate,pcode,orderinno,ordershift,webordercounter,sno) values (501,#06/06/2024#,20,0,'0',1,1)",
                "insert into weborderdetail (custordid,pno1,qty) values (501,1,10)",
                "insert into weborderdetail (custordid,pno1,qty) values (501,3,4)")
    End Sub

    Private Function OpenWebOrders() As Form
        Call New dorteZa.xmlUtility().pmsShowComfed(db.Cs, 0)
        Dim f As Form = Application.OpenForms.Cast(Of Form).Last(Function(x) x.GetType().Name = "pmsSeldetec")
        CType(Ctl(f, "dtPick"), DateTimePicker).Value = #6/6/2024#
        Return f
    End Function

    ' Refreshes the day over its saved split, as the Refresh button does once saved mode is ticked.
    Private Function Refresh(f As Form) As DataGridView
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ctl(f, "cbMode"), {EventArgs.Empty})
        CType(Ctl(f, "btnrefresh"), Button).PerformClick()
        Return CType(Ctl(f, "dg"), DataGridView)
    End Function

    ' The grid row of that product code, or Nothing.
    Private Function RowOf(dg As DataGridView, code As Integer) As DataGridViewRow
        Return dg.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) Val(r.Cells(1).Value & "") = code)
    End Function

    ''' <summary>Two products of one name, shown fresh, each keep their own row and quantity.</summary>
    <Fact>
    Public Sub SameNamedProductsKeepTheirOwnRows()
        SeedSameNamedProducts()
        Dim f As Form = OpenWebOrders()
        Try
            CType(Ctl(f, "btnShow"), Button).PerformClick()
            Dim dg = CType(Ctl(f, "dg"), DataGridView)
            Assert.Equal(10.0, CDbl(RowOf(dg, 1).Cells(3).Value))
            Assert.Equal(4.0, CDbl(RowOf(dg, 3).Cells(3).Value))
            Assert.Equal("14", dg(2, dg.Rows.Count - 1).Value.ToString)
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>Refreshed, two products of one name each keep their own row and quantity.</summary>
    <Fact>
    Public Sub RefreshKeepsSameNamedProductsApart()
        SeedSameNamedProducts()
        db.Exec("insert into product (pno1,pname,salerate) values (2,'CURD',40)",
                "insert into webordersaved (sno,fordate,partycode,productcode,partyqty,factorycode,vehiclecode,partyPos) values (1,#06/06/2024#,20,2,'4',0,0,'1')")
        Dim f As Form = OpenWebOrders()
        Try
            Dim dg = Refresh(f)
            Assert.Equal(10.0, CDbl(RowOf(dg, 1).Cells(3).Value))
            Assert.Equal(4.0, CDbl(RowOf(dg, 3).Cells(3).Value))
            Assert.Equal(4.0, CDbl(RowOf(dg, 2).Cells(3).Value))
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>Refreshed, a party's two web orders of one product add up.</summary>
    <Fact>
    Public Sub RefreshAddsEveryOrderOfTheParty()
        db.Exec("insert into party (pcode,pname) values (20,'RAM STORES')",
                "insert into product (pno1,pname,salerate) values (1,'MILK',25)",
                "insert into product (pno1,pname,salerate) values (2,'CURD',40)",
                "insert into weborder (custordid,fordate,pcode,orderinno,ordershift,webordercounter,sno) values (501,#06/06/2024#,20,0,'0',1,1)",
                "insert into weborder (custordid,fordate,pcode,orderinno,ordershift,webordercounter,sno) values (502,#06/06/2024#,20,0,'1',1,2)",
                "insert into weborderdetail (custordid,pno1,qty) values (501,1,10)",
                "insert into weborderdetail (custordid,pno1,qty) values (502,1,5)",
                "insert into webordersaved (sno,fordate,partycode,productcode,partyqty,factorycode,vehiclecode,partyPos) values (1,#06/06/2024#,20,2,'4',0,0,'1')")
        Dim f As Form = OpenWebOrders()
        Try
            Dim dg = Refresh(f)
            Assert.Equal(15.0, CDbl(RowOf(dg, 1).Cells(3).Value))
            Assert.Equal("15", RowOf(dg, 1).Cells(2).Value.ToString)
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>Saved on a month-first machine, the split keeps the picked date (5 June, not 6 May).</summary>
    <Fact>
    Public Sub SaveOnMonthFirstLocaleKeepsThePickedDate()
        db.Exec("insert into party (pcode,pname) values (20,'RAM STORES')",
                "insert into product (pno1,pname,salerate) values (1,'MILK',25)",
                "insert into weborder (custordid,fordate,pcode,orderinno,ordershift,webordercounter,sno) values (501,#06/05/2024#,20,0,'0',1,1)",
                "insert into weborderdetail (custordid,pno1,qty) values (501,1,10)")
        Dim f As Form = OpenWebOrders()
        Dim was = Threading.Thread.CurrentThread.CurrentCulture
        Try
            CType(Ctl(f, "dtPick"), DateTimePicker).Value = #6/5/2024#
            CType(Ctl(f, "btnShow"), Button).PerformClick()
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
            Dim tm = WhenShown("MessageBoxForm", Sub(m) m.Close())
            CType(Ctl(f, "btnSave"), Button).PerformClick()
            tm.Stop()
            Threading.Thread.CurrentThread.CurrentCulture = was
            Assert.Equal(#6/5/2024#, CDate(db.Rows("select fordate from webordersaved").Rows(0)(0)))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = was
            f.Close()
        End Try
    End Sub
End Class

