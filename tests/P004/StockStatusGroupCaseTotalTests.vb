Imports Xunit

' The batch wise stock report (StockStatusGroupAll_Main, StockStatusGroupAll), run as the start's Reports
' menu runs it: into 002's report window, the selection dialog accepted with nothing ticked (all groups,
' companies and batches).
Public Class StockStatusGroupCaseTotalTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)",
        "insert into [group] (gno,groupname) values (1,'TABLETS')", "insert into unit (unitno,unitname) values (1,'NOS')",
        "insert into product (pno1,pname,company,groupname,noofcase,unit) values (3,'PARACETAMOL','8','TABLETS','10','1')",
        "insert into stock (pno1,batchno,quantity) values (3,'B1',15)", "insert into stock (pno1,batchno,quantity) values (3,'B2',10)")
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>PARACETAMOL (10 a case) in batches of 15 and 10, then ZINCOVIT (12 a case): PARACETAMOL's total of 25 shows 2 cases and 5 loose, in its own case size.</summary>
    <Fact>
    Public Sub ProductTotalCasesUseItsOwnCaseSize()
        t.Con.Execute("insert into product (pno1,pname,company,groupname,noofcase,unit) values (4,'ZINCOVIT','8','TABLETS','12','1')")
        t.Con.Execute("insert into stock (pno1,batchno,quantity) values (4,'B3',7)")
        ReportWindow.Run(f, t.Con.ConnectionString, "StockStatusGroupAll_Main")
        Assert.Contains("|TOTAL : 2|25|2-5|", ReportWindow.Shown(f))
    End Sub

    ''' <summary>PARACETAMOL, the last product of the report, in batches of 15 and 10: its total row (25, 2 cases 5 loose) is written.</summary>
    <Fact>
    Public Sub LastProductGetsItsTotalRow()
        ReportWindow.Run(f, t.Con.ConnectionString, "StockStatusGroupAll_Main")
        Assert.Contains("|TOTAL : 2|25|2-5|", ReportWindow.Shown(f))
    End Sub
End Class
