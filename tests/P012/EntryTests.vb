Imports Xunit

' 012's entry jobs through its forms: an EMI schedule saved with its journals, and a day's web
' order split factory-wise into Order In entries.
Public Class EntryTests
    Implements IDisposable
    Private ReadOnly db As New P012Db

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub

    Private Sub Click(f As Form, name As String)
        CType(Ctl(f, name), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub EmiScheduleIsSavedWithAJournalPerInstalment()
        db.Exec("insert into party (pcode,pname,accounttype,phone1) values (20,'RAM',1,'9876543210')",
                "insert into party (pcode,pname,accounttype) values (21,'INTEREST RECEIVED',13)",
                "insert into party (pcode,pname,accounttype) values (22,'PROCESSING FEE',13)")
        Dim generated As Integer = 0
        WhenShown("asMakeEMI", Sub(f)
                                   Ctl(f, "TxtEmiNo").Text = "3"
                                   Ctl(f, "txtInterest").Text = "12"
                                   Ctl(f, "txtDay").Text = "5"
                                   CType(Ctl(f, "cmbInterestAc"), ComboBox).SelectedIndex = 0
                                   CType(Ctl(f, "cmbProcFeeAc"), ComboBox).SelectedIndex = 1
                                   Click(f, "btnGenEmi")
                                   generated = CType(Ctl(f, "Dg"), DataGridView).Rows.Count
                                   Answer("EMI ENTRY", DialogResult.OK)
                                   Click(f, "BtnAccept")
                               End Sub)
        Dim r As String = New dorteZa.xmlUtility().pmsOpenEMIEntry(db.Cs, "SALE", "S1", "20", "9876543210", "12000", "")
        Assert.Equal(3, generated)
        Assert.Equal("1:0", r)
        Dim emi = db.Rows("select loanamount, pcode, noifemi from emi where emino=1")
        Assert.Equal(12000.0, CDbl(emi.Rows(0)("loanamount")))
        Dim det = db.Rows("select monthno, emiamount, interestamount, principalemiamount, jrlno from emidetail where emino=1 order by monthno")
        Assert.Equal(3, det.Rows.Count)
        ' 12000 at 12% a year over 3 months: 4080 a month, interest 120 + 80 + 40.
        Assert.Equal(4080.0, CDbl(det.Rows(0)("emiamount")))
        Assert.Equal(120.0, CDbl(det.Rows(0)("interestamount")))
        Dim jd = db.Rows("select acctype, pcode, dramount, cramount from journaldetail where mno='" & det.Rows(0)("jrlno") & "' order by acctype desc")
        Assert.Equal(2, jd.Rows.Count)
        Assert.Equal(20, CInt(jd.Rows(0)("pcode")))
        Assert.Equal(120.0, CDbl(jd.Rows(0)("dramount")))
        Assert.Equal(21, CInt(jd.Rows(1)("pcode")))
        Assert.Equal(3, db.Rows("select * from journal").Rows.Count)
    End Sub

    ' Answers only the message box with that title, so each box gets its own answer.
    Private Sub Answer(title As String, result As DialogResult, Optional seen As Action = Nothing)
        WhenShown("MessageBoxForm", Sub(m)
                                        If m.Text <> title Then Answer(title, result, seen) : Exit Sub
                                        If seen IsNot Nothing Then seen()
                                        m.DialogResult = result
                                    End Sub)
    End Sub

    Private Sub SeedWebOrder()
        db.Exec("insert into party (pcode,pname) values (20,'RAM STORES')",
                "insert into product (pno1,pname,salerate) values (1,'MILK',25)",
                "insert into product (pno1,pname,salerate) values (2,'CURD',40)",
                "insert into factorymaster (sno,sname) values ('1','NORTH')",
                "insert into factorymaster (sno,sname) values ('2','SOUTH')",
                "insert into factoryproductdetails (sno,pno1) values (1,1)",
                "insert into factoryproductdetails (sno,pno1) values (2,2)",
                "insert into factoryvehicledetail (sno,vehicleno,vehiclename) values (1,7,'VAN7')",
                "insert into factoryvehicledetail (sno,vehicleno,vehiclename) values (2,8,'VAN8')",
                "insert into vehiclemaster (sno,vehiclename) values ('7','VAN7')",
                "insert into vehiclemaster (sno,vehiclename) values ('8','VAN8')",
                "insert into weborder (custordid,fordate,pcode,orderinno,ordershift,webordercounter) values (501,#06/06/2024#,20,0,'0',1)",
                "insert into weborderdetail (custordid,pno1,qty) values (501,1,10)",
                "insert into weborderdetail (custordid,pno1,qty) values (501,2,4)")
    End Sub

    Private Function OpenWebOrders() As Form
        Call New dorteZa.xmlUtility().pmsShowComfed(db.Cs, 0)
        Dim f As Form = Application.OpenForms.Cast(Of Form).Last(Function(x) x.GetType().Name = "pmsSeldetec")
        CType(Ctl(f, "dtPick"), DateTimePicker).Value = #6/6/2024#
        Return f
    End Function

    <Fact>
    Public Sub WebOrderIsSplitIntoOrderInPerFactory()
        SeedWebOrder()
        Dim f As Form = OpenWebOrders()
        Try
            Click(f, "btnShow")
            Answer("Confirm", DialogResult.Yes)
            Click(f, "btnMakeOrder")
            Dim oi = db.Rows("select sno, pcode, noofitem from orderin order by sno")
            Assert.Equal(2, oi.Rows.Count)
            Assert.Equal(20, CInt(oi.Rows(0)("pcode")))
            Dim od = db.Rows("select sno, pno1, quantity, rate, factoryno, vehicleno from orderindetail order by pno1")
            Assert.Equal(2, od.Rows.Count)
            Assert.Equal(10.0, CDbl(od.Rows(0)("quantity")))
            Assert.Equal(1, CInt(od.Rows(0)("factoryno")))
            Assert.Equal(7, CInt(od.Rows(0)("vehicleno")))
            Assert.Equal(25.0, CDbl(od.Rows(0)("rate")))
            Assert.Equal(2, CInt(od.Rows(1)("factoryno")))
            Assert.NotEqual(od.Rows(0)("sno").ToString, od.Rows(1)("sno").ToString)
            Assert.Equal(CInt(Val(oi.Rows(1)("sno"))), CInt(db.Rows("select orderinno from weborder").Rows(0)(0)))
            Assert.Equal(2, CType(Ctl(f, "dg2"), DataGridView).Rows.Count)
        Finally
            f.Close()
        End Try
    End Sub
    <Fact>
    Public Sub ValidateStopsAtAnOrderLineWithoutFactory()
        SeedWebOrder()
        db.Exec("delete from factoryproductdetails where pno1=2")
        Dim f As Form = OpenWebOrders()
        Try
            Click(f, "btnShow")
            Dim said As Boolean = False
            Answer("Validate", DialogResult.OK, Sub() said = True)
            Click(f, "btnValidate")
            Assert.True(said)
            ' CURD (row 1, after the checkbox row) has no factory: its factory cell is selected.
            Dim cell = CType(Ctl(f, "dg"), DataGridView).CurrentCell
            Assert.Equal(4, cell.ColumnIndex)
            Assert.Equal(1, cell.RowIndex)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SavedWebOrderSplitIsShownAgain()
        SeedWebOrder()
        db.Exec("delete from weborderdetail")
        For Each v In {"1,10,1,7", "2,4,2,8"}
            db.Exec("insert into webordersaved (sno,fordate,partycode,productcode,partyqty,factorycode,vehiclecode,partyPos,headName,headtext) values ('1',#06/06/2024#,20," & v & ",'1','20|PMS|501|PMS|1|PMS|0','RAM STORES')")
        Next
        Dim f As Form = OpenWebOrders()
        Try
            Answer("Web Order Manipulation", DialogResult.Yes)
            Click(f, "btnShow")
            Dim dg = CType(Ctl(f, "dg"), DataGridView)
            Assert.Equal(6, dg.Columns.Count)
            Assert.Equal("20|PMS|501|PMS|1|PMS|0", dg.Columns(3).Name)
            Assert.Equal("CURD", dg(0, 1).Value)
            Assert.Equal(4.0, CDbl(dg(3, 1).Value))
            Assert.Equal("SOUTH", dg(4, 1).Value)
            Assert.Equal(8, CInt(dg(5, 1).Tag))
            Assert.Equal("14", dg(2, dg.Rows.Count - 1).Value)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub OrderIsConvertedToASaleNumberedThrough007()
        db.Exec("update parameter set multidiscount=0,negativebilling=0,defaultcashcredit=0,decimalupto=2,AutoSchemeSaleFrom='0',nearexpirydays='0'",
                "insert into party (pcode,pname,accounttype) values (20,'RAM STORES',1)",
                "insert into product (pno1,pname,salerate,mrp,saletax) values (1,'MILK',25,30,'')",
                "insert into stock (pno1,batchno,quantity,salerate,mrp,entdate) values (1,'B1',50,25,30,#01/01/2024#)",
                "insert into orderin (sno,[date],pcode,noofitem,gross) values ('7',#06/10/2024#,20,1,250)",
                "insert into orderindetail (sno,pno1,quantity,rate,releaseqty,batchno) values ('7',1,10,25,0,'B1')")
        Using c As New OleDb.OleDbConnection(db.VatCs)
            c.Open()
            For n As Integer = 1 To 3
                Call New OleDb.OleDbCommand("insert into invnolist (invno,SeriesName,csno,usingstatus) values ('A" & n & "','A'," & n & ",0)", c).ExecuteNonQuery()
            Next
        End Using
        Call New belteRel.Main().InitializeSession(db.Cs, db.VatCs, "op1", #6/10/2024#, #10:00:00 AM#, False, 0)
        ' 012's own OleDb facade type (each part links its own copy).
        Dim con = Activator.CreateInstance(GetType(dorteZa.xmlUtility).Assembly.GetType("System.Data.OleDb.OleDbConnection"), db.Cs)
        Dim con2 = Activator.CreateInstance(GetType(dorteZa.xmlUtility).Assembly.GetType("System.Data.OleDb.OleDbConnection"), db.VatCs)
        con.Open() : con2.Open()
        Dim r As String = New dorteZa.asClsConvertOrderToSale().asConvertOrderToSale_New("7", con, #6/10/2024#, #6/10/2024#, "A", -1, con2)
        Assert.Contains("A1", r)
        Dim sale = db.Rows("select invno, pcode, gross, orderno from sale")
        Assert.Equal(1, sale.Rows.Count)
        Assert.Equal("A1", sale.Rows(0)("invno"))
        Assert.Equal(250.0, CDbl(sale.Rows(0)("gross")))
        Dim sd = db.Rows("select pno1, quantity, rate, batchno from saledetail where invno='A1'")
        Assert.Equal(10.0, CDbl(sd.Rows(0)("quantity")))
        Assert.Equal(40.0, CDbl(db.Rows("select quantity from stock where pno1=1").Rows(0)(0)))
        Assert.Equal(10.0, CDbl(db.Rows("select releaseqty from orderindetail").Rows(0)(0)))
        Assert.Equal(1, CInt(db.Rows("select usingstatus from invnolist where invno='A1'", db.VatCs).Rows(0)(0)))
    End Sub
End Class
