Imports Xunit

' 004's report entries whose Jet SQL the data stand-in runs as Jet does, into 002's report
' window as the Reports menu runs them, the pick lists answered as a user would.
Public Class JetSqlReportEntryTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype,city) values (8,'CIPLA LTD',2,'MUMBAI')", "insert into party (pcode,pname,accounttype,city) values (7,'RAM STORES',1,'PATNA')",
        "insert into product (pno1,pname,company,saleable) values (3,'PARACETAMOL','8',1)", "insert into stock (pno1,batchno,quantity,netrate) values (3,'B1',40,30)",
        "insert into challan (sno,sdate,pcode) values ('5',#12/03/2026#,8)", "insert into challandetail (sno,pno1,qtybilled,total,discountamount) values (5,3,10,500,20)",
        "insert into purchase (sno,sdate,type,invno,invdate,pcode,invamt) values ('5',#12/03/2026#,'PUR','P-1',#12/02/2026#,8,1400)",
        "insert into transferin (sno,sdate,type,invno,invdate,pcode,invamt) values ('6',#12/04/2026#,'TIN','T-1',#12/04/2026#,8,300)",
        "insert into sale (invno,invdate,pcode,gross,type,orderno) values ('11',#12/05/2026#,7,500,'SALE','41')",
        "insert into saledetail (invno,pno1,batchno,quantity,freequantity,rate,amount,netrate) values ('11',3,'B1',10,1,50,500,50)",
        "insert into transferout (invno,invdate,pcode,gross,type) values ('21',#12/06/2026#,7,200,'TOUT')",
        "insert into transferoutdetail (invno,pno1,batchno,quantity,rate,amount,netrate) values ('21',3,'B1',4,50,200,50)",
        "insert into orderin (sno,[date],pcode) values (41,#12/02/2026#,7)", "insert into orderindetail (sno,pno1,quantity) values (41,3,20)")
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}
    Private listed As String = ""

    ''' <summary>Runs the entry as the menu does; the first pick list gets rows r1 (and r2) of grid g ticked, every pick list is accepted (and its rows kept in listed).</summary>
    Private Function Run(entry As String, Optional g As String = "", Optional r1 As Integer = 0, Optional r2 As Integer = 0) As String
        Dim tm As New Timer With {.Interval = 50}, n As Integer = 0
        AddHandler tm.Tick, Sub()
                                Dim x = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(d) d.Name = "SK_FrmCusparty" AndAlso d.Visible)
                                If x Is Nothing Then Exit Sub
                                Dim p As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid = Modal.Ctl(x, "MSHFlexGrid1")
                                For i As Integer = 1 To p.Rows - 1
                                    listed &= p.get_TextMatrix(i, 2) & ";"
                                Next
                                If n = 0 AndAlso g <> "" Then
                                    CType(Modal.Ctl(x, g), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(r1, 1, "1")
                                    If r2 > 0 Then CType(Modal.Ctl(x, g), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(r2, 1, "1")
                                End If
                                CType(Modal.Ctl(x, "Command1"), Button).PerformClick()
                                n += 1
                            End Sub
        tm.Start()
        CallByName(New RalbeNix.ReportEssNet, entry, CallType.Method, f, t.Con.ConnectionString, True, New Date(2026, 12, 1), New Date(2026, 12, 31), 0, New Object(100, 20) {}, "op")
        tm.Stop()
        Run = Shown(f)
    End Function

    <Fact>
    Public Sub ChallanNetIsItsAmountLessItsDiscount()
        Assert.Contains("PARACETAMOL|10|0|500.00|20.00|480.00|", Run("K_Disp_ReportProductChallan_Main"))
    End Sub

    <Theory>
    <InlineData("ProfitBillWise_Main", "11|05/12/26|RAM STORES|PATNA|500.00|500.00|330.00|")>
    <InlineData("ProfitDateWise_Main", "05/12/26|500.00|500.00|330.00|")>
    Public Sub ProfitAnalysisCostsTheBillsQuantityAtNetRate(entry As String, row As String)
        Assert.Contains(row, Run(entry))
    End Sub

    <Theory>
    <InlineData("PartyProductByInvoice_mAIN", "MSHFlexGrid3", "|06/12/26|PARACETAMOL|B1 []|4|0|50.00|200.00|")>
    <InlineData("PurchaseReportCompany", "MSHFlexGrid1", "TIN-6|04/12/26|T-1|04/12/26|Credit|300.00|")>
    <InlineData("MR_OrdDiffSupply_Main", "", "|Total : ||20|10|10|")>
    Public Sub UnionReportsSortTheirRows(entry As String, g As String, row As String)
        Assert.Contains(row, Run(entry, g, 2))
    End Sub

    <Fact>
    Public Sub BillWiseDetailProfitListsTypeAndNumberAndCostsEachBill()
        Dim shown As String = Run("SK_SaleTransferInvReport", "MSHFlexGrid1", 2)
        Assert.Contains("SALE11;TOUT21;", listed)
        Assert.Contains("|PARACETAMOL|B1|50.00|0.00|0|30.00|50.00|4+0+0|120.00|200.00|80.00|", shown)
    End Sub
End Class
