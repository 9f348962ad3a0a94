Imports Xunit

' The opening balance report (SK_OpeningReport_Main), the monthly comparison of all companies
' (CompProductWiseSaleReportCompany_All_Main, its month bounds from ReturnDate) and the short list,
' run as the start's Reports menu runs them into 002's report window, each selection dialog answered.
Public Class OpeningBalanceMonthlyComparisonShortListTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)", "insert into party (pcode,pname,accounttype,partydistrict) values (7,'RAM STORES',1,1)",
        "insert into product (pno1,pname,company) values (3,'PARACETAMOL','8')",
        "insert into sale (invno,invdate,pcode,gross,type) values ('11',#12/05/2026#,7,500,'SALE')",
        "insert into saledetail (invno,pno1,batchno,quantity,rate,amount) values ('11',3,'B1',10,50,500)",
        "insert into groupaccount (groupaccno,groupname,grouptype,groupunder) values (1,'SUNDRY DEBTORS','A',0)",
        "insert into district (districtname,districtno,areano) values ('AGRA',1,1)",
        "insert into openingbalance (pcode,type,no1,[date],dramount) values (7,'SL','A1',#04/01/2026#,300)")
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    Private Function Cell(row As Integer, col As Integer) As String
        Return f.MSHFlexGrid1.get_TextMatrix(row, col)
    End Function

    ''' <summary>The opening balance report: groups accepted, then the report type's row ticked in the second dialog.</summary>
    Private Sub RunOpening(typeRow As Integer)
        ReportWindow.Run(f, t.Con.ConnectionString, "SK_OpeningReport_Main", AddressOf ReportWindow.Accept,
                         Sub(x)
                             Dim g = CType(Modal.Ctl(x, "MSHFlexGrid2"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid)
                             g.set_TextMatrix(1, 1, If(typeRow = 1, "1", "0"))
                             g.set_TextMatrix(2, 1, If(typeRow = 2, "1", "0"))
                             ReportWindow.Accept(x)
                         End Sub)
    End Sub

    ''' <summary>The monthly comparison of all companies over d1 - d2, the party dialog accepted.</summary>
    Private Function RunMonthly(d1 As Date, d2 As Date) As String
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                Dim x = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(d) d.Name = "SK_FrmCusparty" AndAlso d.Visible)
                                If x IsNot Nothing Then ReportWindow.Accept(x)
                            End Sub
        tm.Start()
        CallByName(New RalbeNix.ReportEssNet, "CompProductWiseSaleReportCompany_All_Main", CallType.Method, f, t.Con.ConnectionString, True, d1, d2, 0, New Object(100, 20) {}, "op")
        tm.Stop()
        Return ReportWindow.Shown(f)
    End Function

    ''' <summary>Party Wise over the listed parties of group 1 (RAM STORES, 7): party 1, of no listed group, is not listed.</summary>
    <Fact>
    Public Sub OpeningBalanceListsOnlyTheChosenGroupsParties()
        t.Con.Execute("insert into party (pcode,pname,accounttype) values (1,'GOPAL TRADERS',9)")
        t.Con.Execute("insert into openingbalance (pcode,type,no1,[date],dramount) values (1,'SL','G1',#04/02/2026#,100)")
        RunOpening(1)
        Dim shown As String = ReportWindow.Shown(f)
        Assert.Contains("RAM STORES|", shown)
        Assert.DoesNotContain("GOPAL TRADERS", shown)
    End Sub

    ''' <summary>HQtr Wise with two parties of one district: the district heads its first row only.</summary>
    <Fact>
    Public Sub OpeningBalanceHQtrWiseNamesTheDistrictOnce()
        t.Con.Execute("insert into party (pcode,pname,accounttype,partydistrict) values (9,'SHYAM',1,1)")
        t.Con.Execute("insert into openingbalance (pcode,type,no1,[date],dramount) values (9,'SL','S1',#04/03/2026#,200)")
        RunOpening(2)
        Assert.Equal("AGRA|RAM STORES||SHYAM", Cell(2, 0) & "|" & Cell(2, 1) & "|" & Cell(3, 0) & "|" & Cell(3, 1))
    End Sub

    ''' <summary>December alone on a month-first machine: the one-month run names the company and sums December's sale.</summary>
    <Fact>
    Public Sub MonthlyComparisonOfOneMonthOnAMonthFirstMachineNamesTheCompanyAndItsSale()
        Dim shown As String = ""
        ReportWindow.MonthFirst(Sub() shown = RunMonthly(New Date(2026, 12, 1), New Date(2026, 12, 31)))
        Assert.Equal("DEC 2026", Cell(0, 1))
        Assert.StartsWith("CIPLA LTD|500.00|500.00|", shown)
    End Sub

    ''' <summary>1 Nov - 1 Dec: December gets its own column before TOTAL, holding its sale.</summary>
    <Fact>
    Public Sub MonthlyComparisonEndingOnTheStartDayGivesTheLastMonthItsColumn()
        Dim shown As String = RunMonthly(New Date(2026, 11, 1), New Date(2026, 12, 1))
        Assert.Equal("DEC 2026|TOTAL", Cell(0, 2) & "|" & Cell(0, 3))
        Assert.StartsWith("CIPLA LTD|0.00|500.00|500.00|", shown)
    End Sub

    ''' <summary>Short list all: a product whose unit has no unit row shows no unit, not that of the product listed before it.</summary>
    <Fact>
    Public Sub ShortListShowsNoUnitWhereTheProductsUnitIsMissing()
        For Each s In {"update product set pack1=10,unit='1' where pno1=3", "insert into unit (unitno,subhead1) values (1,'TAB')",
                       "insert into product (pno1,pname,company,pack1,unit) values (4,'VITAMIN C','8',20,'2')",
                       "insert into saledetail (invno,pno1,batchno,quantity,rate,amount) values ('11',4,'V1',1,10,10)"}
            t.Con.Execute(s)
        Next
        ReportWindow.Run(f, t.Con.ConnectionString, "ShortListProdAll_Main")
        Dim shown As String = ReportWindow.Shown(f)
        Assert.Contains("|PARACETAMOL|", shown)
        Assert.Equal("10TAB|20", Cell(3, 3) & "|" & Cell(4, 3))
    End Sub

    ''' <summary>Short list all: a product saved with no unit shows none, not the unit of the product listed before it.</summary>
    <Fact>
    Public Sub ShortListShowsNoUnitForAProductSavedWithoutOne()
        For Each s In {"update product set pack1=10,unit='1' where pno1=3", "insert into unit (unitno,subhead1) values (1,'TAB')",
                       "insert into product (pno1,pname,company,pack1) values (4,'VITAMIN C','8',20)",
                       "insert into saledetail (invno,pno1,batchno,quantity,rate,amount) values ('11',4,'V1',1,10,10)"}
            t.Con.Execute(s)
        Next
        ReportWindow.Run(f, t.Con.ConnectionString, "ShortListProdAll_Main")
        Assert.Equal("10TAB|20", Cell(3, 3) & "|" & Cell(4, 3))
    End Sub
End Class
