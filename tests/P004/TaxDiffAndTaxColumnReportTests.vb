Imports Xunit

' The credit bill, tax mismatch and purchase bill by product reports run as the start's menu runs them (no period: the date
' dialog gets December 2026), each selection dialog answered in turn.
Public Class TaxDiffAndTaxColumnReportTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype,city,statecode) values (7,'RAM STORES',1,'PATNA','10')",
        "insert into party (pcode,pname,accounttype,city,statecode) values (9,'SHYAM',1,'GAYA','10')",
        "insert into product (pno1,pno,pname) values (3,'P3','PARACETAMOL')", "insert into product (pno1,pno,pname) values (4,'P4','CROCIN')")
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}
    ''' <summary>The texts of the message boxes the report showed (each answered OK).</summary>
    Private ReadOnly said As New List(Of String)

    Private Sub Exec(ParamArray sql() As String)
        For Each s As String In sql
            t.Con.Execute(s)
        Next
    End Sub

    ''' <summary>Runs the entry as the menu does and gives the rows shown.</summary>
    Private Function Run(entry As String, ParamArray answers() As Action(Of Form)) As String
        RunInto(f, entry, answers)
        Return ReportWindow.Shown(f)
    End Function

    Private Sub RunInto(window As Object, entry As String, answers() As Action(Of Form))
        Dim tm As New Timer With {.Interval = 50}, n As Integer = 0
        AddHandler tm.Tick, Sub()
                                For Each d As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible).ToList()
                                    If d.Name = "SK_FrmDateDialog" Then
                                        Modal.Ctl(d, "MaskedTextBox1").Text = "01/12/2026"
                                        Modal.Ctl(d, "MaskedTextBox2").Text = "31/12/2026"
                                        d.DialogResult = DialogResult.OK
                                    ElseIf d.Name = "SK_FrmCusparty" Then
                                        n += 1
                                        If n <= answers.Length Then answers(n - 1)(d)
                                        Accept(d)
                                    ElseIf d.GetType().Name = "MessageBoxForm" Then
                                        said.Add(CStr(d.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(d)))
                                        d.DialogResult = DialogResult.OK
                                    End If
                                Next
                            End Sub
        tm.Start()
        CallByName(New RalbeNix.ReportEssNet, entry, CallType.Method, window, t.Con.ConnectionString, False, Today, Today, -1, New Object(100, 20) {}, "op")
        tm.Stop()
    End Sub

    ''' <summary>Ticks the given rows of the dialog's first grid (all others unticked).</summary>
    Private Shared Function Tick(ParamArray rows() As Integer) As Action(Of Form)
        Return Sub(x)
                   Dim g = CType(Modal.Ctl(x, "MSHFlexGrid1"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid)
                   For i As Integer = 1 To g.Rows - 1
                       g.set_TextMatrix(i, 1, If(rows.Contains(i), "1", "0"))
                   Next
               End Sub
    End Function

    ''' <summary>Unpaid credit bills: each party's subtotal of two lines sits in the PRODUCT column (3), as the last party's and the grand total do.</summary>
    <Fact>
    Public Sub CreditBillSubtotalsOfEveryPartyAreInTheProductColumn()
        Exec("insert into sale (invno,invdate,pcode,gross,paid) values (11,#12/05/2026#,7,500,0)", "insert into sale (invno,invdate,pcode,gross,paid) values (12,#12/06/2026#,9,300,0)",
             "insert into saledetail (invno,pno1,quantity,rate,amount) values (11,3,10,30,300)", "insert into saledetail (invno,pno1,quantity,rate,amount) values (11,4,10,20,200)",
             "insert into saledetail (invno,pno1,quantity,rate,amount) values (12,3,5,30,150)", "insert into saledetail (invno,pno1,quantity,rate,amount) values (12,4,5,30,150)")
        Dim shown As String = Run("MR_Creditbillpartyprod")
        Assert.Contains("|||Total:2||20.00|500.00|" & vbLf & "||SHYAM|", shown)
        Assert.Contains("|||Total:2||10.00|300.00|" & vbLf & "|||GTotal:4|", shown)
    End Sub

    ' Inter-state mismatch (RG_TaxDiff_MasterVsSale, second option): RAM STORES of state 10 bought
    ' at 12, a tax outside the intra-state (gsttype 1) plan.
    Private ReadOnly interState() As String = {"insert into sale (invno,invdate,pcode,gross) values (11,#12/05/2026#,7,500)",
        "insert into saledetail (invno,pno1,quantity,rate,taxper) values (11,3,10,50,'12')"}

    ''' <summary>A company state code of '0' is no state: the report says so instead of taking it as the home state.</summary>
    <Fact>
    Public Sub InterStateReportOfACompanyWithStateZeroSaysItsStateIsNotDefined()
        Exec(interState)
        Exec("update company set statecode='0'", "insert into party (pcode,pname,accounttype) values (30,'IGST',20)",
             "insert into taxplan (taxname,account) values ('18',30)", "insert into taxplanstructure (accountno,gsttype) values (30,1)")
        Dim shown As String = Run("RG_TaxDiff_MasterVsSale", Tick(2))
        Assert.Equal({"StateCode not Defined Of Company"}, said)
        Assert.DoesNotContain("RAM STORES", shown)
    End Sub

    ''' <summary>
    ''' Invoice on UIN with none of UIN / PAN / CST ticked ends. (It looped for ever; here its window
    ''' holds it at row 1000 on its own thread, so the test fails, but that thread stays.)
    ''' </summary>
    <Fact>
    Public Sub InvoiceOnUinWithNoNumberTickedEnds()
        Exec(interState)
        Dim th As New Threading.Thread(Sub() RunInto(New EndlessReport, "RG_TaxDiff_MasterVsSale", {Tick(4), Tick()})) With {.IsBackground = True}
        th.SetApartmentState(Threading.ApartmentState.STA)
        th.Start()
        Assert.True(th.Join(30000))
    End Sub

    ''' <summary>A report window whose grid stops the report (blocks its thread) at row 1000.</summary>
    Public Class EndlessReport
        Public MSHFlexGrid1 As New Grid, Label3 As New Label, Text As String
        Public Class Grid
            Private n As Integer
            Public Property Rows As Integer
                Get
                    Return n
                End Get
                Set(value As Integer)
                    n = value
                    If n > 1000 Then Threading.Thread.Sleep(Threading.Timeout.Infinite)
                End Set
            End Property
            Public Sub ClearStructure()
            End Sub
        End Class
    End Class

    ''' <summary>
    ''' Purchase bill by product (tax accounts VAT and SUR): CROCIN's SUR, 5% on its VAT of 10, is 0.50
    ''' although the line above had a surcharge (taxsur 3) of 10; the line whose tax name has no plan
    ''' keeps its product code in P CODE.
    ''' </summary>
    <Fact>
    Public Sub PurchaseBillByProductTaxesEachLineAfreshAndKeepsPCode()
        Exec("insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)",
             "insert into party (pcode,pname,accounttype) values (20,'VAT',20)", "insert into party (pcode,pname,accounttype) values (21,'SUR',20)",
             "insert into taxplan (taxname,account,taxsur,[percent],taxonrate,calculateon,lessperonamt,orderby) values ('A',21,3,10,'1','2','0',1)",
             "insert into taxplan (taxname,account,taxsur,[percent],taxonrate,calculateon,lessperonamt,orderby) values ('B',20,0,10,'1','2','0',1)",
             "insert into taxplan (taxname,account,taxsur,[percent],taxonrate,calculateon,lessperonamt,orderby) values ('B',21,2,5,'1','1','0',2)",
             "insert into purchase (sno,sdate,type,invno,invdate,pcode,gross) values ('5',#12/03/2026#,'PUR','P-1',#12/02/2026#,8,1000)",
             "insert into purchasedetail (sno,pno1,purchaserate,qtybilled,taxper) values ('5',3,10,10,'A')",
             "insert into purchasedetail (sno,pno1,purchaserate,qtybilled,taxper) values ('5',4,10,10,'B')",
             "insert into purchasedetail (sno,pno1,purchaserate,qtybilled,taxper) values ('5',4,10,10,'NONE')")
        Run("PurchaseReportBillCopyByProductDatewise", Tick(1))
        ' Columns 21-23 are VAT's (ON AMT, VAT, ON AMT+VAT), 24-26 SUR's, then ON AMT(T), TOTAL TAX, P CODE.
        Assert.Equal("CROCIN|100.00|10.00|10.00|0.50", String.Join("|", {7, 21, 22, 24, 25}.Select(Function(c) f.MSHFlexGrid1.get_TextMatrix(2, c))))
        Assert.Equal("P CODE|P4|", f.MSHFlexGrid1.get_TextMatrix(0, 29) & "|" & f.MSHFlexGrid1.get_TextMatrix(3, 29) & "|" & f.MSHFlexGrid1.get_TextMatrix(3, 23))
    End Sub
End Class
