Imports Xunit

' The Orders menu's Sale Order Register (MR_SaleOrderRegister_Main), run as the
' Reports menu runs it over December 2026, in a company that keeps godowns.
Public Class SaleOrderRegisterGodownTests
    Private ReadOnly t As New P002Db("insert into party (pcode,pname,accounttype) values (7,'RAM STORES',1)",
        "insert into godown (godownname,godownno) values ('MAIN',1)", "insert into godown (godownname,godownno) values ('SIDE',2)",
        "insert into product (pno1,pname) values (3,'CROCIN')", "insert into product (pno1,pname) values (4,'DOLO')",
        "insert into orderin (sno,[date],pcode,gross) values (41,#12/02/2026#,7,100)",
        "insert into orderindetail (sno,pno1,quantity,amount,godownname) values (41,3,10,100,'MAIN')",
        "insert into orderin (sno,[date],pcode,gross) values (42,#12/03/2026#,7,70)",
        "insert into orderindetail (sno,pno1,quantity,amount,godownname) values (42,4,7,70,'SIDE')")
    ' Off the screen: the window's header row sets a hand cursor through user32, which Mono lacks.
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>Godown MAIN ticked in the first dialog: its order (41, CROCIN) is listed and SIDE's (42) is not.</summary>
    <Fact>
    Public Sub TickedGodownsOrdersAreListed()
        ReportWindow.Run(f, t.Con.ConnectionString, "MR_SaleOrderRegister_Main", Sub(d)
                                                                                     CType(Modal.Ctl(d, "MSHFlexGrid1"), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(1, 1, "1")
                                                                                     ReportWindow.Accept(d)
                                                                                 End Sub)
        Dim s = ReportWindow.Shown(f)
        Assert.Contains("41|", s)
        Assert.DoesNotContain("42|", s)
    End Sub
End Class
