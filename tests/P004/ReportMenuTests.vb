Imports Xunit

' 004's report entries as the start's Reports menu runs them: into 002's report window Form11JK,
' the selection dialog answered as a user would, on a company loaded through 002's Main as the
' start loads it.
Public Class ReportMenuTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)",
        "insert into product (pno1,pname) values (3,'PARACETAMOL')", "insert into product (pno1,pname) values (4,'CROCIN')",
        "insert into groupaccount (groupaccno,groupname,grouptype,groupunder) values (1,'CAPITAL','L',0)",
        "insert into purchase (sno,sdate,type,invno,invdate,pcode,invamt) values ('5',#12/03/2026#,'PUR','P-1',#12/02/2026#,8,1400)",
        "insert into purchasedetail (sno,pno1,batchno,qtybilled,total,netamount) values ('5',3,'B1',50,1250,1250)",
        "insert into purchasedetail (sno,pno1,batchno,qtybilled,total,netamount) values ('5',4,'C1',10,150,150)",
        "insert into sale (invno,invdate,pcode,gross) values (11,#12/05/2026#,8,500)")
    Private ReadOnly f As New PmsAcFrNet4.Form11JK

    ''' <summary>Runs the entry as the menu does (one dialog answer a selection dialog) and shows the window.</summary>
    Private Function Run(entry As String, ParamArray answers() As Action(Of Form)) As Object
        For Each a In answers.Reverse()
            Dim nextOne = a
            Modal.WhenShown("SK_FrmCusparty", nextOne)
        Next
        Run = CallByName(New RalbeNix.ReportEssNet, entry, CallType.Method, f, t.Con.ConnectionString, True, New Date(2026, 12, 1), New Date(2026, 12, 31), 0, New Object(100, 20) {}, "op")
        f.Show()
    End Function

    Private Shared Sub Accept(x As Form)
        CType(Modal.Ctl(x, "Command1"), Button).PerformClick()
    End Sub

    Private Function Cell(row As Integer, col As Integer) As String
        Return f.MSHFlexGrid1.get_TextMatrix(row, col)
    End Function

    <Fact>
    Public Sub ListingPrintsToTheDosFileExportsToExcelAndRejectCloses()
        Run("AccountGroupListing")
        Assert.Equal("CAPITAL", Cell(1, 1))
        ' Print / Preview: the print dialog reads the company loaded by Main.main; Printer writes print.txt.
        Modal.WhenShown("PrintDialogJK", Sub(d)
                                             CType(Modal.Ctl(d, "Option6"), RadioButton).Checked = True
                                             CType(Modal.Ctl(d, "Command1"), Button).PerformClick()
                                         End Sub)
        CType(Modal.Ctl(f, "Button3"), Button).PerformClick()
        Assert.Contains("CAPITAL", IO.File.ReadAllText(IO.Path.Combine(t.Dir, "print.txt")))
        CType(Modal.Ctl(f, "Button2"), Button).PerformClick()
        Dim sheet = Microsoft.Office.Interop.Excel.Application.Instances.Last().ActiveSheet
        Assert.Equal("CAPITAL", CStr(sheet.Cells(8, 2).Value))
        CType(Modal.Ctl(f, "Button1"), Button).PerformClick()
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub SaleBillsRunOnAcceptAndNotOnReject()
        Run("SaleReportBillAll_Main", Sub(x) CType(Modal.Ctl(x, "Command2"), Button).PerformClick())
        Assert.True(f.MSHFlexGrid1.Rows <= 1)
        Run("SaleReportBillAll_Main", AddressOf Accept, AddressOf Accept)
        Assert.Equal("11", Cell(1, 0))
    End Sub
End Class
