Imports Xunit

' A cash bill converted in the order-to-sale window posts its receipt onto the party's
' and the cash account's running totals; the vehicle-wise export bills only the ticked orders; an
' EMI schedule balances its last row and saves a journal for every month.
Public Class OrderToSaleCashBillAndEmiTests
    Implements IDisposable
    Private ReadOnly db As New P012Db

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub

    ' Orders 7 (10 SOAP at 25, GST 18%) and 8 (4 SOAP at 25) of party 20 on 10/06/2024, with the
    ' cash account 1 and party 20 carrying earlier totals.
    Private Sub Seed(ParamArray sqls() As String)
        db.Exec("update parameter set multidiscount=0,negativebilling=0,defaultcashcredit=0,decimalupto=2,AutoSchemeSaleFrom='0',nearexpirydays='0'",
                "insert into billseries (billtype,invoicetype,serialno,seriesname) values ('SALE',1,1,'A')",
                "insert into party (pcode,pname,accounttype,debit,credit) values (1,'CASH',1,500,40)",
                "insert into party (pcode,pname,accounttype,debit,credit) values (20,'RAM STORES',1,0,100)",
                "insert into taxplan (taxname,account,[percent],taxsur,afterbefore,taxonrate,taxonfree,calculateon,orderby) values ('GST 18%',101,9,1,1,1,0,2,1)",
                "insert into taxplan (taxname,account,[percent],taxsur,afterbefore,taxonrate,taxonfree,calculateon,orderby) values ('GST 18%',102,9,1,1,1,0,2,2)",
                "insert into product (pno1,pname,salerate,mrp,saletax,company,groupname) values (1,'SOAP',25,30,'GST 18%','1','SOAPS')",
                "insert into stock (pno1,batchno,quantity,salerate,mrp,entdate) values (1,'B1',50,25,30,#01/01/2024#)",
                "insert into orderin (sno,[date],pcode,noofitem,gross) values ('7',#06/10/2024#,20,1,250)",
                "insert into orderindetail (sno,pno1,quantity,rate,releaseqty,batchno) values ('7',1,10,25,0,'B1')",
                "insert into orderin (sno,[date],pcode,noofitem,gross) values ('8',#06/10/2024#,20,1,100)",
                "insert into orderindetail (sno,pno1,quantity,rate,releaseqty,batchno) values ('8',1,4,25,0,'B1')")
        db.Exec(sqls)
        Using c As New OleDb.OleDbConnection(db.VatCs)
            c.Open()
            For n As Integer = 1 To 2
                Call New OleDb.OleDbCommand("insert into invnolist (invno,SeriesName,csno,usingstatus) values ('A" & n & "','A'," & n & ",0)", c).ExecuteNonQuery()
            Next
        End Using
        Call New belteRel.Main().InitializeSession(db.Cs, db.VatCs, "op1", #6/10/2024#, #10:00:00 AM#, False, 0)
    End Sub

    ' Opens the window as 012's entry does, shows 10/06/2024, ticks the given orders and exports
    ' them in the given style (0 vehicle wise, 1 factory wise).
    Private Sub Export(style As Integer, ParamArray orders() As String)
        Call New dorteZa.xmlUtility().pmsShowComfed(db.Cs, 1, db.VatCs)
        Dim f As Form = Application.OpenForms.Cast(Of Form).Last(Function(x) x.GetType().Name = "pmsFrmOderInToSale")
        Try
            CType(Ctl(f, "dtp"), DateTimePicker).Value = #6/10/2024#
            CType(Ctl(f, "dtf"), DateTimePicker).Value = #6/10/2024#
            CType(Ctl(f, "btnShow"), Button).PerformClick()
            CType(Ctl(f, "ddlExportStyle"), ComboBox).SelectedIndex = style
            For Each r As DataGridViewRow In CType(Ctl(f, "dgParty"), DataGridView).Rows
                r.Cells(3).Value = orders.Contains(r.Cells(1).Value.ToString)
            Next
            WhenShown("MessageBoxForm", Sub(m) m.DialogResult = DialogResult.OK)
            CType(Ctl(f, "btnExportToSale"), Button).PerformClick()
        Finally
            f.Close()
        End Try
    End Sub

    ''' <summary>A cash bill of 295 (250 + tax 45) raises party 20's credit and cash's debit by 295, its receipt dated the invoice date.</summary>
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub CashBillPostsItsReceiptOnBothAccounts(style As Integer)
        Seed("update parameter set defaultcashcredit=1")
        Export(style, "7")
        Dim sale = db.Rows("select gross, total, paid from sale")
        Assert.Equal("295|250|295", sale.Rows(0)("gross") & "|" & sale.Rows(0)("total") & "|" & sale.Rows(0)("paid"))
        Assert.Equal(395.0, CDbl(db.Rows("select credit from party where pcode=20").Rows(0)(0)))
        Assert.Equal(795.0, CDbl(db.Rows("select debit from party where pcode=1").Rows(0)(0)))
        For Each r As DataRow In db.Rows("select mdate from moneydetail").Rows
            Assert.Equal(#6/10/2024#, CDate(r("mdate")))
        Next
    End Sub

    ''' <summary>Vehicle wise, only the ticked order 7 is billed; order 8 of the same party, date and vehicle stays open and its stock stays.</summary>
    <Fact>
    Public Sub VehicleWiseBillsOnlyTheTickedOrder()
        Seed()
        Export(0, "7")
        Assert.Equal(1, db.Rows("select * from saledetail").Rows.Count)
        Assert.Equal(0.0, CDbl(db.Rows("select releaseqty from orderindetail where sno='8'").Rows(0)(0)))
        Assert.Equal(40.0, CDbl(db.Rows("select quantity from stock where pno1=1").Rows(0)(0)))
    End Sub

    ''' <summary>10000 at 12% over 4 months from January 2025, due on the 31st: interest 100+75+50+25 falls 2 short of 4 x 2563 - 10000, so the last row takes 27 interest and 2536 principal; every month gets a journal, February's cleared on the 28th.</summary>
    <Fact>
    Public Sub EmiDueOn31stBalancesItsLastRowAndSavesEveryMonth()
        db.Exec("insert into party (pcode,pname,accounttype,phone1) values (20,'RAM',1,'9876543210')",
                "insert into party (pcode,pname,accounttype) values (21,'INTEREST RECEIVED',13)",
                "insert into party (pcode,pname,accounttype) values (22,'PROCESSING FEE',13)")
        WhenShown("asMakeEMI", Sub(f)
                                   CType(Ctl(f, "DtpEmiDate"), DateTimePicker).Value = #1/15/2025#
                                   Ctl(f, "TxtEmiNo").Text = "4"
                                   Ctl(f, "txtInterest").Text = "12"
                                   Ctl(f, "txtDay").Text = "31"
                                   CType(Ctl(f, "cmbInterestAc"), ComboBox).SelectedIndex = 0
                                   CType(Ctl(f, "cmbProcFeeAc"), ComboBox).SelectedIndex = 1
                                   CType(Ctl(f, "btnGenEmi"), Button).PerformClick()
                                   WhenShown("MessageBoxForm", Sub(m) m.DialogResult = DialogResult.OK)
                                   CType(Ctl(f, "BtnAccept"), Button).PerformClick()
                                   ' A save that stops half way leaves the window open.
                                   If f.Visible Then f.Close()
                               End Sub)
        Call New dorteZa.xmlUtility().pmsOpenEMIEntry(db.Cs, "SALE", "S1", "20", "9876543210", "10000", "")
        Dim det = db.Rows("select emiamount, interestamount, principalemiamount from emidetail where emino=1 order by monthno")
        Assert.Equal(4, det.Rows.Count)
        Dim last = det.Rows(3)
        Assert.Equal("2563|27|2536", last("emiamount") & "|" & last("interestamount") & "|" & last("principalemiamount"))
        Assert.Equal(10000.0, det.Rows.Cast(Of DataRow).Sum(Function(r) CDbl(r("principalemiamount"))))
        Dim j = db.Rows("select cleardate from journal order by val(mno)")
        Assert.Equal({#1/31/2025#, #2/28/2025#, #3/31/2025#, #4/30/2025#}, j.Rows.Cast(Of DataRow).Select(Function(r) CDate(r("cleardate"))).ToArray())
    End Sub
End Class
