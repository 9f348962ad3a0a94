Imports Xunit

' An order of a product whose sale tax is a tax plan's name converts, in the order-to-sale
' window, to an invoice line that carries that tax.
Public Class OrderToSaleTaxPlanTests
    Implements IDisposable
    Private ReadOnly db As New P012Db

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub

    <Fact>
    Public Sub OrderOfAGstProductBecomesAnInvoiceLineWithItsTax()
        Dim sd = db.ConvertOrder()
        Assert.Equal("GST 18%|45", sd("taxper") & "|" & sd("tax"))
    End Sub
End Class
