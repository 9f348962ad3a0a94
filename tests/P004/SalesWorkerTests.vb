Imports System.Data.OleDb
Imports Xunit

' The sales, day/month and collection report workers through their entries on a small
' company database: three sale bills (cash 11, credit 12 and 13) and a cash transfer out, a receipt
' and a journal that credits one party and debits the other.
Public Class SalesWorkerTests
    Implements IDisposable
    Private Const Db As String = "pms004s.accdb"
    Private ReadOnly cs As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=.\" & Db
    Private ReadOnly f As New ReportEssNetTests.ReportForm004
    Private ReadOnly r As New RalbeNix.ReportEssNet
    Private ReadOnly d1 As New Date(2026, 11, 1), d2 As New Date(2026, 12, 31)

    Public Sub New()
        JetStandIn.Jet.CreateDatabase(Db, SchemaScript("pms.sql"))
        Exec("insert into party (pcode,pname) values (7,'RAM STORES');insert into party (pcode,pname) values (8,'SHYAM');insert into party (pcode,pname,accounttype) values (30,'S1',30);" &
             "insert into sale (invno,invdate,pcode,gross,invoicetype) values ('11',#12/05/2026#,7,500,1);" &
             "insert into sale (invno,invdate,pcode,gross,invoicetype) values ('12',#12/20/2026#,8,900,2);" &
             "insert into sale (invno,invdate,pcode,gross,invoicetype) values ('13',#11/20/2026#,7,100,2);" &
             "insert into saledetail (invno,quantity,rate,discount) values ('11',10,50,20);insert into saledetail (invno,quantity,rate) values ('12',10,90);insert into saledetail (invno,quantity,rate) values ('13',2,50);" &
             "insert into transferout (invno,invdate,pcode,gross,invoicetype) values ('T1',#12/05/2026#,8,250,1);" &
             "insert into moneydetail (mno,mdate,pcode,cramount,paid) values ('R1',#12/06/2026#,8,300,300);" &
             "insert into journal (mno,mdate,salespersonno) values ('J1',#12/07/2026#,30);" &
             "insert into journaldetail (mno,mdate,pcode,dramount) values ('J1',#12/07/2026#,7,70);" &
             "insert into journaldetail (mno,mdate,pcode,cramount,paid) values ('J1',#12/07/2026#,8,70,20)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        f.Dispose()
        OleDbConnection.ReleaseObjectPool()
        IO.File.Delete(Db)
    End Sub

    Private Sub Exec(sql As String)
        Using c As New OleDbConnection(cs)
            c.Open()
            For Each s As String In sql.Split(";"c)
                Call New OleDbCommand(s, c).ExecuteNonQuery()
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Answers the next selection dialogs in turn: for each, sets the tick flag (column 1) of the
    ''' given "grid,row,flag" cells, then presses OK.
    ''' </summary>
    Private Sub Answer(ParamArray dialogs As String())
        If dialogs.Length = 0 Then Return
        Modal.WhenShown("SK_FrmCusparty", Sub(x)
                                              For Each t As String In dialogs(0).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                                                  Dim p = t.Split(","c)
                                                  CType(Modal.Ctl(x, "MSHFlexGrid" & p(0)), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(CInt(p(1)), 1, p(2))
                                              Next
                                              CType(Modal.Ctl(x, "Command1"), Button).PerformClick()
                                              Answer(dialogs.Skip(1).ToArray())
                                          End Sub)
    End Sub

    ''' <summary>The grid's rows from row 1, cells joined by "|".</summary>
    Private Function Rows() As String()
        Dim g = f.MSHFlexGrid1
        Return Enumerable.Range(1, g.Rows - 1).Select(Function(i) String.Join("|", Enumerable.Range(0, g.get_Cols()).Select(Function(c) g.get_TextMatrix(i, c)))).ToArray()
    End Function

    <Fact>
    Public Sub SaleBillsTransferoutOnlyCashBillsListsOnlyCashTransferOuts()
        Exec("insert into transferout (invno,invdate,pcode,gross,invoicetype) values ('T2',#12/06/2026#,8,70,2)")
        Answer("1,1,0 1,2,1 2,4,1")
        r.SaleReportBillAll_Main(f, cs, True, d1, d2, 0, New Object(100, 20) {}, "op", "", "", 1)
        Assert.Equal({"T1|05/12/2026|SHYAM|250.00|0.00|0.00|0.00|0.00|0.00|0.00|250.00|0.00|0.00|TRANSFEROUT",
                      "Total|||250.00|0.00|0.00|0.00|0.00|0.00|0.00|250.00|0.00|0.00|"}, Rows())
        Assert.StartsWith("Sale Report Bill Wise [Transferout] [Cash Bills] From : 01/11/2026", f.Label3.Text)
    End Sub

    <Fact>
    Public Sub DayReportMonthlyOverallAddsSaleAmountLessDiscountPerMonth()
        Answer("2,3,1", "1,1,0 1,2,1")
        r.SK_DayReport_Main(f, cs, True, d1, d2, 0, New Object(100, 20) {}, "op", "", "", 1)
        Assert.Equal({"PERIOD", "BILLS", "TOTAL SALE", "SALE AMT"}, Enumerable.Range(0, 4).Select(Function(c) f.MSHFlexGrid1.get_TextMatrix(0, c)))
        Assert.Equal({"November 2026|1|100.00|100.00", "December 2026|2|1400.00|1380.00", "G TOTAL|3|1500.00|1480.00"}, Rows())
        Assert.Equal("Day Report OverAll", f.Text)
    End Sub

    <Fact>
    Public Sub IncomeDrToPartyByJournalUnAdjustedListsOnlyThatJournalLine()
        Answer("1,1,0 1,2,1 2,2,1 2,3,0")
        r.IncomeReportAll_main(f, cs, True, d1, d2, 0, New Object(100, 20) {}, "op", "", "", 1)
        Assert.Equal({"J1|07/12/2026|SHYAM|70.00|20.00|50.00|DR JOURNAL|S1", "Total|||70.00|20.00|50.00||"}, Rows())
        Assert.EndsWith("[Un Adjusted] From : 01/11/2026 To : 31/12/2026", f.Label3.Text)
    End Sub

    <Fact>
    Public Sub OrderChallanPendingAndBillPaymentsDueOnlyLeaveOutSettledLines()
        Exec("insert into orderin (sno,[date],pcode) values (1,#12/02/2026#,7);insert into orderindetail (sno,pno1,quantity,releaseqty) values (1,1,10,10);insert into orderindetail (sno,pno1,quantity,releaseqty) values (1,2,5,0)")
        Answer("", "")
        r.MR_SaleOrderChalan(f, cs, True, d1, d2, 0, New Object(100, 20) {}, "op", "", "", 1)
        Assert.Equal({"1|02/12/2026|RAM STORES||5.00|0.00|5.00|0.00", "Total||||5.00|0.00|5.00|0.00"}, Rows())
        ' Bill Wise Payment Detail with "Show Only Due Invoice" ticked: the paid bill 12 is left out.
        Exec("update party set accounttype=1;update sale set paid=900 where invno='12'")
        Modal.WhenShown("SK_FrmCusparty", Sub(x)
                                              CType(Modal.Ctl(x, "Check1"), CheckBox).Checked = True
                                              Answer("")
                                              CType(Modal.Ctl(x, "Command1"), Button).PerformClick()
                                          End Sub)
        r.Sk_BillwisePaymentdetail_040210_Main(f, cs, True, d1, d2, 0, New Object(100, 20) {}, "op", "", "", 1)
        Assert.Equal({"RAM STORES", "13", "11"}, Rows().Select(Function(x) x.Split("|"c)(0)).Take(3))
        Assert.DoesNotContain(Rows(), Function(x) x.StartsWith("12|"))
    End Sub

    <Fact>
    Public Sub BillCopyDateWiseKeepsTheLinesOfTheTickedTaxAccount()
        Exec("insert into party (pcode,pname,accounttype) values (401,'GST 12',20);insert into party (pcode,pname,accounttype) values (402,'GST 0',20);" &
             "insert into taxplan (taxname,account) values ('12',401);insert into taxplan (taxname,account) values ('0',402);update saledetail set taxper=12 where invno='12'")
        Answer("4,2,1", "")
        r.SaleReportBillCopyByProductDatewise_Main(f, cs, True, d1, d2, 0, New Object(100, 20) {}, "op", "", "", 1)
        Assert.Equal({"12", "Bill Total SALE 12", "Total"}, Rows().Select(Function(x) x.Split("|"c)(0)))
    End Sub

    ''' <summary>Bill copy party wise (custom) II with no type ticked: it says so and shows no report, in place of an empty one.</summary>
    <Fact>
    Public Sub BillCopyPartyWiseCustomIIWithNoTypeTickedAsksForOne()
        Exec("insert into billseries (seriesname) values ('1');insert into party (pcode,pname,accounttype) values (9,'CIPLA',2)")
        Dim box As String = ""
        Dim tm = Modal.WhenShown("MessageBoxForm", Sub(m)
                                                       box = String.Join(" ", m.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) CStr(fi.GetValue(m))))
                                                       m.Close()
                                                   End Sub)
        Modal.Dates("01/11/2026", "31/12/2026")
        Answer("1,1,0")
        r.SaleReportBillCopyByPartyCustomIIDatewise_Main(f, cs, d1, d2)
        tm.Stop()
        Assert.Contains("Please Select Type !", box)
    End Sub
End Class
