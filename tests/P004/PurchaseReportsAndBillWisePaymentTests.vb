Imports Xunit

' The purchase reports of the Purchase menu and the bill wise payment detail, run as the Reports
' menu runs them into 002's report window.
Public Class PurchaseReportsAndBillWisePaymentTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype,city) values (30,'ACME PHARMA',2,NULL)",
        "insert into product (pno1,pname,company) values (1,'AMOXY','30')")
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>The reports start the progress helper from Application.StartupPath, the runner's folder.</summary>
    Public Sub New()
        Dim helper As String = IO.Path.Combine(Application.StartupPath, "pmsProgressBar.exe")
        If Not IO.File.Exists(helper) OrElse IO.File.GetLastWriteTime(helper) < IO.File.GetLastWriteTime("pmsProgressBar.exe") Then IO.File.Copy("pmsProgressBar.exe", helper, True)
    End Sub

    Private Sub Seed(ParamArray sql() As String)
        For Each s In sql
            t.Con.Execute(s)
        Next
    End Sub

    ''' <summary>A purchase of 10 x 5 on 2 Dec and a transfer in of 4 x 25 on 4 Dec of AMOXY.</summary>
    Private Sub PurchaseAndTransferIn()
        Seed("insert into purchase (type,sno,sdate,invno,invdate,pcode) values ('PUR','5',#12/02/2026#,'P5',#12/02/2026#,30)",
             "insert into purchasedetail (type,sno,pno1,batchno,qtybilled,purchaserate,netrate,total) values ('PUR','5',1,'B1',10,5,5,50)",
             "insert into transferin (type,sno,sdate,invno,invdate,pcode) values ('TIN','T1',#12/04/2026#,'T1',#12/04/2026#,30)",
             "insert into transferindetail (type,sno,pno1,batchno,qtybilled,purchaserate,netrate,total) values ('TIN','T1',1,'B2',4,25,25,100)")
    End Sub

    ''' <summary>Ticks both Purchase and TransferIn, then OK.</summary>
    Private Shared Sub BothTypes(x As Form)
        Dim g = CType(Modal.Ctl(x, "MSHFlexGrid1"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid)
        g.set_TextMatrix(1, 1, "1")
        g.set_TextMatrix(2, 1, "1")
        ReportWindow.Accept(x)
    End Sub

    ''' <summary>Product wise company wise, purchase and transfer in both (type 3): December's cells add both, 14 and 150, in the month's own four columns.</summary>
    <Fact>
    Public Sub CompanyWiseBothTypesAddPurchaseAndTransferInInOneMonth()
        PurchaseAndTransferIn()
        ReportWindow.Run(f, t.Con.ConnectionString, "SK_PurchTransferInReportCompWise_100909_Main", AddressOf BothTypes)
        Assert.Contains(vbLf & "AMOXY|14.0|0.0|0.0|150.00|" & vbLf, ReportWindow.Shown(f))
    End Sub

    ''' <summary>The same on a month-first machine: the month columns are December's, not none.</summary>
    <Fact>
    Public Sub CompanyWiseOnAMonthFirstMachineListsDecember()
        PurchaseAndTransferIn()
        ReportWindow.MonthFirst(Sub() ReportWindow.Run(f, t.Con.ConnectionString, "SK_PurchTransferInReportCompWise_100909_Main"))
        Assert.Equal("Dec-26(Q)", f.MSHFlexGrid1.get_TextMatrix(0, 1))
    End Sub

    ''' <summary>Supplier product by purchase: a supplier with no city still heads its rows.</summary>
    <Fact>
    Public Sub SupplierProductHeadsASupplierWithNoCity()
        PurchaseAndTransferIn()
        ReportWindow.Run(f, t.Con.ConnectionString, "SupplierProductByPurchase_Main")
        Assert.Contains("ACME PHARMA", ReportWindow.Shown(f))
    End Sub

    ''' <summary>Supplier product by purchase: a bill of two products with no pack or GST category lists both lines, and no message.</summary>
    <Fact>
    Public Sub SupplierProductListsEveryLineOfProductsWithNoPackOrGstCategory()
        Seed("insert into product (pno1,pname,company) values (2,'ZINCO','30')",
             "insert into purchase (type,sno,sdate,invno,invdate,pcode) values ('PUR','5',#12/02/2026#,'P5',#12/02/2026#,30)",
             "insert into purchasedetail (type,sno,pno1,batchno,qtybilled,purchaserate,total) values ('PUR','5',1,'B1',10,5,50)",
             "insert into purchasedetail (type,sno,pno1,batchno,qtybilled,purchaserate,total) values ('PUR','5',2,'B2',4,25,100)")
        Dim said As String = ""
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                Dim m = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.GetType().Name = "MessageBoxForm" AndAlso x.Visible)
                                If m Is Nothing Then Exit Sub
                                said &= CStr(m.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(m))
                                m.DialogResult = DialogResult.OK
                            End Sub
        tm.Start()
        ReportWindow.Run(f, t.Con.ConnectionString, "SupplierProductByPurchase_Main")
        tm.Stop()
        Assert.Equal("", said)
        Assert.Contains("|ZINCO|B2|4|", ReportWindow.Shown(f))
    End Sub

    ''' <summary>Bill wise purchase challan over December: the June challan stays out.</summary>
    <Fact>
    Public Sub ChallanReportKeepsToTheChosenMonth()
        Seed("insert into challan (sno,sdate,pcode,total) values ('1',#12/05/2026#,30,100)",
             "insert into challan (sno,sdate,pcode,total) values ('2',#06/05/2026#,30,200)")
        ReportWindow.Run(f, t.Con.ConnectionString, "K_Disp_ReportPur29Challan_Main")
        Dim shown As String = ReportWindow.Shown(f)
        Assert.Contains("05/12/26", shown)
        Assert.DoesNotContain("05/06/26", shown)
    End Sub

    ''' <summary>Bill wise payment detail, HQtr wise, no HQtr ticked: the HQtr list is headed HQtr and the party list offers every HQtr's parties.</summary>
    <Fact>
    Public Sub BillwisePaymentHQtrWiseWithNoneTickedOffersEveryHQtrsParties()
        Seed("insert into district (districtno,districtname) values (1,'NORTH')", "insert into district (districtno,districtname) values (2,'SOUTH')",
             "insert into party (pcode,pname,accounttype,partydistrict) values (7,'RAM STORES',1,1)",
             "insert into party (pcode,pname,accounttype,partydistrict) values (8,'SHYAM MEDICALS',1,2)")
        Dim head As String = Nothing, parties As String = ""
        ReportWindow.Run(f, t.Con.ConnectionString, "Sk_BillwisePaymentdetail_040210_Main",
                         Sub(x)
                             CType(Modal.Ctl(x, "MSHFlexGrid2"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(2, 1, "1")
                             ReportWindow.Accept(x)
                         End Sub,
                         Sub(x)
                             head = CType(Modal.Ctl(x, "MSHFlexGrid1"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).get_TextMatrix(0, 2)
                             ReportWindow.Accept(x)
                         End Sub,
                         Sub(x)
                             Dim g = CType(Modal.Ctl(x, "MSHFlexGrid1"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid)
                             For i As Integer = 1 To g.Rows - 1
                                 parties &= g.get_TextMatrix(i, 3) & "|"
                             Next
                             ReportWindow.Accept(x)
                         End Sub)
        Assert.Equal("HQtr", head)
        Assert.Equal("RAM STORES|SHYAM MEDICALS|", parties)
    End Sub
End Class
