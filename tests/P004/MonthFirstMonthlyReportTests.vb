Imports Xunit

' The company/product wise debit register and the
' company wise monthly comparative analysis on a machine whose dates are month first (en-US), run as
' the start's Reports menu runs them into 002's report window, the selection dialog accepted.
Public Class MonthFirstMonthlyReportTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)", "insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
        "insert into product (pno1,pname,company,groupname) values (3,'PARACETAMOL','8','TABLET')",
        "insert into sale (invno,invdate,pcode,gross,type) values ('11',#12/05/2026#,7,500,'SALE')",
        "insert into saledetail (invno,pno1,batchno,quantity,rate,amount) values ('11',3,'B1',10,50,500)")
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}
    ''' <summary>The text of each message box the run showed (each answered OK).</summary>
    Private ReadOnly boxes As New List(Of String)

    ''' <summary>Runs the entry as the menu does over d1 - d2 of December 2026 under en-US, the selection dialog accepted; the grid's rows.</summary>
    Private Function RunMonthFirst(entry As String, d1 As Integer, d2 As Integer) As String
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                For Each d As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible).ToList()
                                    If d.GetType().Name = "MessageBoxForm" Then
                                        boxes.Add(String.Join(" ", d.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) CStr(fi.GetValue(d)))))
                                        d.DialogResult = DialogResult.OK
                                    ElseIf d.Name = "SK_FrmCusparty" Then
                                        Accept(d)
                                    End If
                                Next
                            End Sub
        tm.Start()
        ReportWindow.MonthFirst(Sub() CallByName(New RalbeNix.ReportEssNet, entry, CallType.Method, f, t.Con.ConnectionString, True, New Date(2026, 12, d1), New Date(2026, 12, d2), 0, New Object(100, 20) {}, "op"))
        tm.Stop()
        Return ReportWindow.Shown(f)
    End Function

    Private Function Head(col As Integer) As String
        Return f.MSHFlexGrid1.get_TextMatrix(0, col)
    End Function

    ''' <summary>Debit register over 1 - 10 Dec: the month list read back month first was Jan - Oct, missing December's sale of 10 x 50.</summary>
    <Fact>
    Public Sub DebitRegisterOnAMonthFirstMachineListsDecembersSale()
        Dim shown As String = RunMonthFirst("SK_MonthlyPartyReportnew_Main", 1, 10)
        Assert.Equal("DEC 26(Q)", Head(3))
        Assert.Contains("PARACETAMOL|TABLET|CIPLA LTD|10|500.00|10|500.00|", shown)
    End Sub

    ''' <summary>Company wise monthly analysis over December: 31/12 read back month first failed and left no month to pick, so no report; the worker's progress helper raises no box.</summary>
    <Fact>
    Public Sub MonthlyCompanyAnalysisOnAMonthFirstMachineListsDecembersSale()
        Dim shown As String = RunMonthFirst("SK_MonthlyCompanyReport_MAIN", 1, 31)
        Assert.Equal("DEC 26 (Q)", Head(1))
        Assert.Contains(vbLf & "PARACETAMOL|10|", shown)
        Assert.Empty(boxes)
    End Sub
End Class
