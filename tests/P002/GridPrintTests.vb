Imports Xunit
Imports AxMSHierarchicalFlexGridLib

' The grid report window Form11JK: F12 opens its print dialog, which writes the DOS print file.
Public Class GridPrintTests
    <Fact>
    Public Sub F12PrintDialogWritesTheGridToTheDosPrintFile()
        Dim t As New P002Db()
        ' Opening a window through Main loads the company (working folder, settings) as the host does.
        t.M.pmsShowProductServeMaster(t.Con, t.Db)
        Dim r As New PmsAcFrNet4.Form11JK
        r.Show()
        r.Label3.Text = "PARTY LIST"
        Dim g = CType(Modal.Ctl(r, "MSHFlexGrid1"), AxMSHFlexGrid)
        g.Rows = 3 : g.Cols = 2 : g.FixedRows = 1 : g.set_ColWidth(0, 2700) : g.set_ColWidth(1, 1350)
        g.set_TextMatrix(0, 0, "NAME") : g.set_TextMatrix(0, 1, "BALANCE")
        g.set_TextMatrix(1, 0, "RAM TRADERS") : g.set_TextMatrix(1, 1, "1500.00")
        g.set_TextMatrix(2, 0, "SHYAM STORES") : g.set_TextMatrix(2, 1, "250.00")
        ' Destination Printer: the file goes to PRN through print.bat.
        Modal.WhenShown("PrintDialogJK", Sub(d)
                                             CType(Modal.Ctl(d, "Option6"), RadioButton).Checked = True
                                             CType(Modal.Ctl(d, "Command1"), Button).PerformClick()
                                         End Sub)
        P002Db.Key(r, Keys.F12)
        Dim text As String = IO.File.ReadAllText(IO.Path.Combine(t.Dir, "print.txt"))
        Assert.Contains("RAM TRADERS", text)
        Assert.Contains("SHYAM STORES", text)
        Assert.Contains("print.txt"" > prn", IO.File.ReadAllText(IO.Path.Combine(t.Dir, "print.bat")))
        r.Dispose()
    End Sub
End Class
