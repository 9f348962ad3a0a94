Imports Xunit

Public Class DateFormatTests
    <Fact>
    Public Sub DateDialogHandsTheChosenDatesBack()
        Dim c As New DateFormatDll.Class1
        Dim fromDate As Object = Nothing, toDate As Object = Nothing
        WhenShown("Sk_DateDialog", Sub(d)
                                       Ctl(d, "MaskEdBox1").Text = "05/04/2024"
                                       Ctl(d, "MaskEdBox2").Text = "20/04/2024"
                                       Ctl(d, "Text1").Text = "0"
                                       d.Close()
                                   End Sub)
        c.DateDialog(Nothing, Nothing, 0, fromDate, toDate)
        Assert.Equal("05/04/2024", fromDate)
        Assert.Equal("20/04/2024", toDate)
    End Sub

    <Fact>
    Public Sub CuttingReadsTheNumberAfterTheLastSpace()
        Dim c As New DateFormatDll.Class1
        Assert.Equal(123, CInt(c.Cutting(New TextBox With {.Text = "Cash Party 123"})))
        Assert.Equal(45, CInt(DateFormatDll.Module1.Cutting1("45")))
    End Sub

    <Fact>
    Public Sub RupeesInWordsSpellsIndianGrouping()
        Dim c As New DateFormatDll.Class1
        Assert.Contains("One Lakh", CStr(c.RupeesInWords(125000)))
    End Sub
End Class
