Imports Xunit

' The Free & Stock Statement, run as the start's Reports
' menu runs it: into 002's report window, the chooser answered as a user would.
Public Class FreeAndStockStatementTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype) values (21,'ALPHA PHARMA',2)", "insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
        "insert into product (pno1,pname,company,groupname) values (3,'PARACETAMOL','21','TABLET')",
        "insert into purchase (sno,sdate,invno,pcode) values ('4',#11/15/2026#,'P-0',21)", "insert into purchasedetail (sno,pno1,batchno,qtyfree) values ('4',3,'B1',4)",
        "insert into purchase (sno,sdate,invno,pcode) values ('5',#12/03/2026#,'P-1',21)", "insert into purchasedetail (sno,pno1,batchno,qtyfree) values ('5',3,'B1',5)",
        "insert into sale (invno,invdate,pcode) values ('11',#12/05/2026#,7)", "insert into saledetail (invno,pno1,batchno,freequantity) values ('11',3,'B1',1)")
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>Summary, on a machine whose short date is month first (en-US): the free bought before the period opens the stock (4), the period's free in (5) and out (1) are counted.</summary>
    <Fact>
    Public Sub SummaryCountsTheFreeOnAMonthFirstMachine()
        ReportWindow.MonthFirst(Sub() ReportWindow.Run(f, t.Con.ConnectionString, "FreeSalesStockStatement", Sub(d)
                                                                                                           Dim g As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid = Modal.Ctl(d, "MSHFlexGrid1")
                                                                                                           g.set_TextMatrix(1, 1, "0")
                                                                                                           g.set_TextMatrix(2, 1, "1")
                                                                                                           ReportWindow.Accept(d)
                                                                                                       End Sub))
        Assert.StartsWith(" 3|PARACETAMOL|ALPHA PHARMA|||||4.0|0.00|5|0.00|1.0|0.00|8.0|0.00|" & vbLf, ReportWindow.Shown(f))
    End Sub
End Class
