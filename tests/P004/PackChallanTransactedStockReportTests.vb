Imports Xunit

' The pack / challan and transacted stock reports, each
' run as the start's Reports menu runs it: into 002's report window, the dialogs answered as a user would.
Public Class PackChallanTransactedStockReportTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)", "insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
        "insert into party (pcode,pname,accounttype) values (30,'MOHAN',30)",
        "insert into product (pno1,pname,company) values (3,'PARACETAMOL','8')", "insert into product (pno1,pname,company) values (4,'CROCIN','8')",
        "insert into pack (invno,invdate,pcode,salespersonno) values ('31',#12/04/2026#,7,30)", "insert into packdetail (invno,pno1,quantity,amount) values ('31',3,6,300)")
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}
    ''' <summary>The text of each message box the run showed (each answered OK).</summary>
    Private ReadOnly boxes As New List(Of String)

    ''' <summary>Runs the entry as the menu does (period 01/12/2026 - 31/12/2026), each selection dialog answered in turn (accepted when no answer is given).</summary>
    Private Function Run(entry As String, ParamArray answers() As Action(Of Form)) As Object
        Dim tm As New Timer With {.Interval = 50}, n As Integer = 0
        AddHandler tm.Tick, Sub()
                                For Each d As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible).ToList()
                                    If d.GetType().Name = "MessageBoxForm" Then
                                        boxes.Add(String.Join(" ", d.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) CStr(fi.GetValue(d)))))
                                        d.DialogResult = DialogResult.OK
                                    ElseIf d.Name = "SK_FrmCusparty" Then
                                        If n < answers.Length Then answers(n)(d) Else Accept(d)
                                        n += 1
                                    End If
                                Next
                            End Sub
        tm.Start()
        Run = CallByName(New RalbeNix.ReportEssNet, entry, CallType.Method, f, t.Con.ConnectionString, True, New Date(2026, 12, 1), New Date(2026, 12, 31), 0, New Object(100, 20) {}, "op")
        tm.Stop()
    End Function

    Private Shared Function Grid(d As Form, n As Integer) As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
        Return Modal.Ctl(d, "MSHFlexGrid" & n)
    End Function

    ''' <summary>Transacted products, sale ticked: PARACETAMOL, sold in the period, shows its opening stock of 5 (the opening row's condition compared a count with null).</summary>
    <Fact>
    Public Sub TransactedProductsStockShowsTheOpeningStock()
        t.Con.Execute("insert into prodstockopening (pno1,batchno,quantity,purchaserate) values (3,'B1',5,20)")
        t.Con.Execute("insert into sale (invno,invdate,pcode) values ('11',#12/05/2026#,7)")
        t.Con.Execute("insert into saledetail (invno,pno1,quantity,amount) values ('11',3,2,100)")
        Run("SK_ProductStockReport_Main", Sub(d)
                                              Grid(d, 1).set_TextMatrix(1, 1, "1")
                                              Grid(d, 2).set_TextMatrix(1, 1, "1")
                                              Accept(d)
                                          End Sub)
        Assert.StartsWith("PARACETAMOL|5|", ReportWindow.Shown(f))
    End Sub

    ''' <summary>Product wise sale, 30 bills picked by hand: the bills used are listed from A1 (not the list's '0' placeholder) to A30, eight a row.</summary>
    <Fact>
    Public Sub ProductWiseSaleListsEveryBillUsed()
        t.Con.Execute("insert into billseries (seriesname,billtype) values ('A','SALE')")
        For i As Integer = 1 To 30
            t.Con.Execute("insert into sale (invno,invdate,pcode) values ('A" & i & "',#12/05/2026#,7)")
            t.Con.Execute("insert into saledetail (invno,pno1,quantity,amount) values ('A" & i & "',3,1,50)")
        Next
        Run("ProductWiseSalePackReport_Main", Sub(d)
                                                  Grid(d, 2).set_TextMatrix(1, 1, "1")
                                                  Accept(d)
                                              End Sub)
        Dim shown As String = ReportWindow.Shown(f)
        Assert.Contains(vbLf & "|'A1'|'A2'|'A3'|'A4'|'A5'|'A6'|'A7'|'A8'|", shown)
        Assert.Contains(vbLf & "|'A25'|'A26'|'A27'|'A28'|'A29'|'A30'||", shown)
    End Sub

    ''' <summary>Pack challan product wise: rejected, then run again and accepted, it lists RAM STORES' pack; with only pending packs and none pending, it shows nothing, and neither run shows an error.</summary>
    <Fact>
    Public Sub PackChallanProductWiseRunsAfterARejectAndShowsNoErrorWhenEmpty()
        Run("K_Disp_ReportProductPACK_Main", Sub(d)
                                                 CType(Modal.Ctl(d, "Command2"), Button).PerformClick()
                                             End Sub)
        Run("K_Disp_ReportProductPACK_Main")
        Assert.Contains("RAM STORES||||||" & vbLf & "PARACETAMOL|6.0|0.0|300.00|0.00|300.00|" & vbLf & "TOTAL : 1|6.0|0.0|300.00|0.00|300.00|", ReportWindow.Shown(f))
        t.Con.Execute("update pack set convert=1")
        Run("K_Disp_ReportProductPACK_Main", Sub(d)
                                                 Grid(d, 1).set_TextMatrix(1, 1, "1")
                                                 Accept(d)
                                             End Sub)
        Assert.DoesNotContain("PARACETAMOL", ReportWindow.Shown(f))
        Assert.Empty(boxes)
    End Sub
End Class
