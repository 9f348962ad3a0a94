Imports Xunit

' Module2.asResizeForm: with full screen on, a form laid out for 800 x 600 is scaled to the screen.
Public Class FullScreenResizeTests
    <Fact>
    Public Sub FullScreenMovesSizesAndRefontsTheFormsControls()
        Dim t As New P002Db()
        Dim m As Type = GetType(PmsAcFrNet4.Main).Assembly.GetType("PmsAcFrNet4.Module2")
        m.GetField("PMSFullScreen").SetValue(Nothing, True)
        Dim f As New Form
        Dim box As New TextBox With {.Left = 100, .Top = 50, .Width = 200}
        f.Controls.Add(box)
        Dim size As Single = box.Font.Size
        m.GetMethod("asResizeForm").Invoke(Nothing, {f, False})
        ' The factor is the screen's width over 800 (1.6 on the tests' 1280 x 1024 screen).
        Dim x As Double = Screen.PrimaryScreen.Bounds.Width / 800
        Assert.Equal(CInt(100 * x), box.Left)
        Assert.Equal(CInt(200 * x), box.Width)
        Assert.True(box.Font.Size > size)
        f.Dispose()
    End Sub
End Class
