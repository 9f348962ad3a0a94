Imports Xunit

' The Order report by salesman (MR_ShowOrderReportSaleperson),
' run as the Reports menu runs it (MR_ShowOrderReport_Main, "Order by SalesMan") over December 2026.
Public Class OrderReportBySalesmanTests
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>
    ''' Orders taken by salesman 30 (MOHAN) and by salesman 31, who has no party row: 31's heading
    ''' names nobody, not MOHAN.
    ''' </summary>
    <Fact>
    Public Sub SalesmanWithoutANameIsNotHeadedWithThePreviousOne()
        Dim t As New P002Db("insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
            "insert into party (pcode,pname,accounttype) values (30,'MOHAN',1)",
            "insert into product (pno1,pname,pack1,pack2) values (3,'PARACETAMOL','1','10')",
            "insert into orderin (sno,[date],pcode,salespersonno) values (41,#12/02/2026#,7,30)", "insert into orderindetail (sno,pno1,quantity) values (41,3,10)",
            "insert into orderin (sno,[date],pcode,salespersonno) values (42,#12/03/2026#,7,31)", "insert into orderindetail (sno,pno1,quantity) values (42,3,4)")
        BySalesman(t)
        Dim s = ReportWindow.Shown(f)
        Assert.Equal(1, CountOf(s, "SalesMan : MOHAN|"))
        Assert.Equal(1, CountOf(s, "SalesMan : |"))
    End Sub

    ''' <summary>
    ''' One salesman's order of four products, in the dialog's three columns: five lines (heading and
    ''' products) make two rows in each of the three columns, not three rows in two.
    ''' </summary>
    <Fact>
    Public Sub FiveLinesInThreeColumnsTakeTwoRows()
        Dim t As New P002Db("insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
            "insert into party (pcode,pname,accounttype) values (30,'MOHAN',1)",
            "insert into product (pno1,pname) values (3,'ALPHA')", "insert into product (pno1,pname) values (4,'BETA')",
            "insert into product (pno1,pname) values (5,'GAMMA')", "insert into product (pno1,pname) values (6,'DELTA')",
            "insert into orderin (sno,[date],pcode,salespersonno) values (41,#12/02/2026#,7,30)",
            "insert into orderindetail (sno,pno1,quantity) values (41,3,10)", "insert into orderindetail (sno,pno1,quantity) values (41,4,20)",
            "insert into orderindetail (sno,pno1,quantity) values (41,5,30)", "insert into orderindetail (sno,pno1,quantity) values (41,6,40)")
        BySalesman(t)
        Assert.Equal(9, f.MSHFlexGrid1.Cols)
        Dim s = ReportWindow.Shown(f)
        Assert.Contains("SalesMan : MOHAN|||BETA|4|20|GAMMA|5|30|" & vbLf & "ALPHA|3|10|DELTA|6|40||||" & vbLf, s)
    End Sub

    ''' <summary>Runs the entry with "Order by SalesMan" chosen in place of the ticked "Order By Product".</summary>
    Private Sub BySalesman(t As P002Db)
        ReportWindow.Run(f, t.Con.ConnectionString, "MR_ShowOrderReport_Main", Sub(d)
                                                                                   Dim g = CType(Modal.Ctl(d, "MSHFlexGrid2"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid)
                                                                                   g.set_TextMatrix(1, 1, "0")
                                                                                   g.set_TextMatrix(4, 1, "1")
                                                                                   ReportWindow.Accept(d)
                                                                               End Sub)
    End Sub

    Private Shared Function CountOf(s As String, x As String) As Integer
        Return (s.Length - s.Replace(x, "").Length) \ x.Length
    End Function
End Class
