Imports Xunit

' The profit product wise, challan product wise and purchase outstanding reports, run
' as the Reports menu runs them into 002's report window, their dialogs answered as a user would.
Public Class ProfitChallanPurchaseOutstandingTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)", "insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
        "insert into product (pno1,pname,company,saleable) values (3,'PARACETAMOL','8',1)",
        "insert into stock (pno1,batchno,quantity,netrate) values (3,'B1',40,30)",
        "insert into sale (invno,invdate,pcode,gross,type) values (11,#12/05/2026#,7,500,'SL')",
        "insert into saledetail (invno,pno1,batchno,quantity,freequantity,rate,amount,taxper,tax) values (11,3,'B1',10,1,50,500,12,60)")
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}
    ' The message boxes shown, by their text (Mono's MessageBoxForm keeps it in private fields).
    Private boxes As String = ""

    ''' <summary>Runs the entry as the menu does, each selection dialog answered in turn (accepted when no answer is given); message boxes are closed and their text kept in boxes.</summary>
    Private Function Run(entry As String, ParamArray answers() As Action(Of Form)) As String
        Dim tm As New Timer With {.Interval = 50}, n As Integer = 0
        AddHandler tm.Tick, Sub()
                                Dim m = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(d) d.GetType().Name = "MessageBoxForm" AndAlso d.Visible)
                                If m IsNot Nothing Then
                                    boxes &= String.Join(" ", m.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) CStr(fi.GetValue(m)))) & ";"
                                    m.Close()
                                End If
                                Dim x = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(d) d.Name = "SK_FrmCusparty" AndAlso d.Visible)
                                If x Is Nothing Then Exit Sub
                                If n < answers.Length Then answers(n)(x) Else Accept(x)
                                n += 1
                            End Sub
        tm.Start()
        CallByName(New RalbeNix.ReportEssNet, entry, CallType.Method, f, t.Con.ConnectionString, True, New Date(2026, 12, 1), New Date(2026, 12, 31), 0, New Object(100, 20) {}, "op")
        tm.Stop()
        Return ReportWindow.Shown(f)
    End Function

    Private Sub Exec(ParamArray sql() As String)
        For Each s As String In sql
            t.Con.Execute(s)
        Next
    End Sub

    ''' <summary>Answers the profit dialog: both invoice types (Sale, Transferout) ticked, and Batch wise when asked.</summary>
    Private Shared Function BothTypes(batch As Boolean) As Action(Of Form)
        Return Sub(x)
                   Dim g = CType(Modal.Ctl(x, "MSHFlexGrid1"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid)
                   g.set_TextMatrix(1, 1, "1") : g.set_TextMatrix(2, 1, "1")
                   If batch Then CType(Modal.Ctl(x, "MSHFlexGrid3"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(1, 1, "1")
                   Accept(x)
               End Sub
    End Function

    ''' <summary>PARACETAMOL sold at 33 (its cost 30 a piece, 10 + 1 free) and transferred alike: both sums count, and a margin of 0 is 0 %.</summary>
    <Theory>
    <InlineData("ProfitProductWise_Main", False)>
    <InlineData("ProfitProductWise_Main", True)>
    <InlineData("ProfitProductWise_Main_Original", False)>
    Public Sub ProfitOfEqualSaleAndTransferAtCostCountsBothAtZeroMargin(entry As String, batch As Boolean)
        Exec("update saledetail set rate=33", "insert into transferout (invno,invdate,pcode) values ('T1',#12/06/2026#,7)",
             "insert into transferoutdetail (invno,pno1,batchno,quantity,freequantity,rate,tax) values ('T1',3,'B1',10,1,33,60)")
        Assert.Contains("PARACETAMOL||660.00|660.00|0.00|0.00|120.00|780.00|", Run(entry, BothTypes(batch)))
    End Sub

    ''' <summary>CIPLA's two products at no cost, ZYDUS's one: the subtotal's net margin % is 100 and the grand total counts all three.</summary>
    <Theory>
    <InlineData("ProfitProductWise_Main", False)>
    <InlineData("ProfitProductWise_Main", True)>
    <InlineData("ProfitProductWise_Main_Original", False)>
    Public Sub ProfitOfZeroCostProductsAndAOneProductCompany(entry As String, batch As Boolean)
        Exec("insert into party (pcode,pname,accounttype) values (9,'ZYDUS',2)", "insert into product (pno1,pname,company) values (4,'CROCIN','8')",
             "insert into product (pno1,pname,company) values (5,'DOLO','9')", "update stock set netrate=0",
             "insert into saledetail (invno,pno1,batchno,quantity,rate,tax) values (11,4,'C1',2,10,0)",
             "insert into saledetail (invno,pno1,batchno,quantity,rate,tax) values (11,5,'D1',3,10,0)")
        Dim shown As String = Run(entry, BothTypes(batch))
        Assert.Contains("TOTAL : 2||520.00|0.00|520.00|100.00|60.00|580.00|100.00|580.00|", shown)
        Assert.Contains("GRAND TOTAL : 3||550.00|0.00|550.00|100.00|60.00|610.00|100.00|610.00|", shown)
    End Sub

    ''' <summary>Challan product wise: the party total of FREE/RPL adds free and replacement quantities (2+3 and 0+4).</summary>
    <Theory>
    <InlineData("K_Disp_ReportProductChallan_Main")>
    <InlineData("K_Disp_ReportProductChallan_Main_g")>
    Public Sub ChallanFreeReplacementTotalAddsBoth(entry As String)
        Exec("insert into purchase (sno,sdate,pcode) values ('5',#12/03/2026#,8)", "insert into product (pno1,pname,company) values (4,'CROCIN','8')",
             "insert into challan (sno,sdate,pcode) values ('5',#12/03/2026#,8)",
             "insert into challandetail (sno,pno1,qtybilled,qtyfree,qtyrepl,total,discountamount) values (5,3,10,2,3,500,20)",
             "insert into challandetail (sno,pno1,qtybilled,qtyrepl,total) values (5,4,5,4,100)")
        Assert.Contains("|15|9|600.00|20.00|580.00|", Run(entry))
    End Sub

    ''' <summary>Purchase outstanding with journal details: the journal entry (no invoice or due date) is listed with the bill and totalled.</summary>
    <Fact>
    Public Sub PurchaseOutstandingWithJournalListsTheJournalEntry()
        ' The report starts the progress helper from Application.StartupPath, the runner's folder.
        Dim helper As String = IO.Path.Combine(Application.StartupPath, "pmsProgressBar.exe")
        If Not IO.File.Exists(helper) OrElse IO.File.GetLastWriteTime(helper) < IO.File.GetLastWriteTime("pmsProgressBar.exe") Then IO.File.Copy("pmsProgressBar.exe", helper, True)
        Exec("insert into purchase (sno,sdate,type,invno,invdate,duedate,pcode,invamt) values ('5',#12/03/2026#,'PUR','P-1',#12/02/2026#,#12/10/2026#,8,1400)",
             "insert into journal (mno,mdate,narration) values ('J1',#12/07/2026#,'RATE DIFF')", "insert into journaldetail (mno,mdate,pcode,cramount) values ('J1',#12/07/2026#,8,100)")
        Dim shown As String = Run("SK_PurchaseOutstandingCompWise_MAIN", Sub(x)
                                                                          CType(Modal.Ctl(x, "Check1"), CheckBox).Checked = True
                                                                          Accept(x)
                                                                      End Sub)
        Assert.Equal("", boxes)
        Assert.Contains("JRN-J1|07/12/26|||||CIPLA LTD|100.00|0.00|100.00|RATE DIFF|", shown)
        Assert.Contains("PUR-5|03/12/26|P-1|02/12/26|10/12/26|", shown)
        Assert.Contains("| TOTAL :|1500.00|0.00|1500.00|", shown)
    End Sub
End Class
