Imports Xunit

' Module2.StockPno1BatchGodown: the stock of one product in one batch and godown.
Public Class StockBatchGodownTests
    ''' <summary>The stock of product 1, batch B1, godown G1 on a thread (a message box is answered OK); Nothing when it does not end.</summary>
    Private Shared Function Stock() As Object
        Dim r As Object = "no end"
        Dim th As New Threading.Thread(Sub()
                                           P002Db.Answer(DialogResult.OK)
                                           r = GetType(PmsAcFrNet4.Main).Assembly.GetType("PmsAcFrNet4.Module2").GetMethod("StockPno1BatchGodown").Invoke(Nothing, New Object() {1, "B1", "G1"})
                                       End Sub) With {.IsBackground = True}
        th.SetApartmentState(Threading.ApartmentState.STA)
        th.Start()
        th.Join(30000)
        Return r
    End Function

    ''' <summary>
    ''' An opening stock of 10 + 2 free. The company file's StockTransfer has no batchno, so its two
    ''' queries fail: the routine tells so and ends, where their loops spun for ever; with the column
    ''' the stock is 12.
    ''' </summary>
    <Fact>
    Public Sub AQueryThatFailsEndsTheRoutine()
        Dim ins As String = "insert into prodstockopening (pno1,batchno,godownname,quantity,quantityfree) values (1,'B1','G1',10,2)"
        Dim t As New P002Db(ins)
        Assert.Null(Stock())
        t = New P002Db(ins, "alter table StockTransfer add column batchno TEXT")
        Assert.Equal(12.0, Stock())
    End Sub
End Class
