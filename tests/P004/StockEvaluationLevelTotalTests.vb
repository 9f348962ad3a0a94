Imports Xunit

' The stock evaluation reports: Stock Evaluation
' ALL Batchwise run by its menu entry into 002's report window, by levels (USE LEVEL ticked in the
' level dialog): level ALPHA holds PARACETAMOL, level BETA holds CROCIN.
Public Class StockEvaluationLevelTotalTests
    Private ReadOnly t As New P002Db(
        "insert into party (pcode,pname,accounttype) values (8,'CIPLA LTD',2)",
        "insert into product (pno1,pname,company) values (3,'PARACETAMOL','8')", "insert into product (pno1,pname,company) values (4,'CROCIN','8')",
        "insert into prodlevel1 (sname,sno) values ('ALL',1)", "insert into prodlevel2 (level1no,sname,sno) values (1,'ALL',1)",
        "insert into prodlevel3 (level2no,sname,sno) values (1,'ALL',1)",
        "insert into prodlevel4 (level3no,sname,sno) values (1,'ALPHA',1)", "insert into prodlevel4 (level3no,sname,sno) values (1,'BETA',2)",
        "insert into levelproducts (levelno,pno1) values (1,3)", "insert into levelproducts (levelno,pno1) values (2,4)",
        "insert into stock (pno1,batchno,quantity,purchaserate) values (3,'B1',10,2)", "insert into stock (pno1,batchno,quantity,purchaserate) values (3,'B2',5,2)",
        "insert into stock (pno1,batchno,quantity,purchaserate) values (4,'C1',7,3)")
    Private ReadOnly f As New PmsAcFrNet4.Form11JK With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(-3000, 0)}

    ''' <summary>Runs the report, stock types accepted as given and the level dialog with USE LEVEL ticked; the grid's rows.</summary>
    Private Function ByLevels() As String()
        ReportWindow.Run(f, t.Con.ConnectionString, "StockStatusEvaluation", AddressOf ReportWindow.Accept,
                         Sub(x)
                             CType(Modal.Ctl(x, "Check1"), CheckBox).Checked = True
                             ReportWindow.Accept(x)
                         End Sub)
        Return ReportWindow.Shown(f).Split(vbLf(0))
    End Function

    ''' <summary>PARACETAMOL's two batches: its TOTAL row (10 + 5) comes before ALPHA's L TOTAL, not under BETA's heading.</summary>
    <Fact>
    Public Sub ProductTotalStaysInItsLevel()
        Dim rows() As String = ByLevels()
        Dim beta As Integer = Array.FindIndex(rows, Function(r) r.StartsWith("|BETA|"))
        Assert.StartsWith("|||TOTAL : 2|||15.0|", rows(beta - 2))
        Assert.StartsWith("|L TOTAL : |||||15.0|", rows(beta - 1))
    End Sub

    ''' <summary>PARACETAMOL with one batch only: ALPHA, the first level, still gets its L TOTAL row.</summary>
    <Fact>
    Public Sub SingleRowFirstLevelGetsItsLevelTotal()
        t.Con.Execute("delete from stock where batchno='B2'")
        Dim rows() As String = ByLevels()
        Dim beta As Integer = Array.FindIndex(rows, Function(r) r.StartsWith("|BETA|"))
        Assert.StartsWith("3|PARACETAMOL|", rows(beta - 2))
        Assert.StartsWith("|L TOTAL : |||||10.0|", rows(beta - 1))
    End Sub
End Class
