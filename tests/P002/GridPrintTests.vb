Imports Xunit
Imports AxMSHierarchicalFlexGridLib

' The grid report window Form11JK: F12 opens its print dialog, which writes the DOS print file
' (Module3) or fills the Windows preview (Module1).
Public Class GridPrintTests
    ''' <summary>Opens Form11JK titled "PARTY LIST" with a grid: columns of these widths, the first row fixed.</summary>
    Private Shared Function Grid(ByVal t As P002Db, ByVal widths() As Integer, ParamArray rows()() As String) As PmsAcFrNet4.Form11JK
        ' Opening a window through Main loads the company (working folder, settings) as the host does.
        t.M.pmsShowProductServeMaster(t.Con, t.Db)
        Dim r As New PmsAcFrNet4.Form11JK
        r.Show()
        r.Label3.Text = "PARTY LIST"
        Dim g = CType(Modal.Ctl(r, "MSHFlexGrid1"), AxMSHFlexGrid)
        g.Rows = rows.Length : g.Cols = widths.Length : g.FixedRows = 1
        For c As Integer = 0 To widths.Length - 1
            g.set_ColWidth(c, widths(c))
            For i As Integer = 0 To rows.Length - 1
                g.set_TextMatrix(i, c, rows(i)(c))
            Next
        Next
        Return r
    End Function

    ''' <summary>Presses F12, ticks these options of the print dialog and prints; the text of print.txt ("" for none).</summary>
    Private Shared Function F12(ByVal t As P002Db, ByVal r As Form, ParamArray options() As String) As String
        Modal.WhenShown("PrintDialogJK", Sub(d)
                                             For Each o As String In options
                                                 Dim c As Control = Modal.Ctl(d, o)
                                                 If TypeOf c Is CheckBox Then CType(c, CheckBox).Checked = True Else CType(c, RadioButton).Checked = True
                                             Next
                                             CType(Modal.Ctl(d, "Command1"), Button).PerformClick()
                                         End Sub)
        P002Db.Key(r, Keys.F12)
        Dim file As String = IO.Path.Combine(t.Dir, "print.txt")
        Return If(IO.File.Exists(file), IO.File.ReadAllText(file), "")
    End Function

    Private Shared ReadOnly Widths() As Integer = {2700, 1350}

    <Fact>
    Public Sub F12PrintDialogWritesTheGridToTheDosPrintFile()
        Dim t As New P002Db()
        Dim r = Grid(t, Widths, {"NAME", "BALANCE"}, {"RAM TRADERS", "1500.00"}, {"SHYAM STORES", "250.00"})
        ' Destination Printer (Option6): the file goes to PRN through print.bat.
        Dim text As String = F12(t, r, "Option6")
        Assert.Contains("RAM TRADERS", text)
        Assert.Contains("SHYAM STORES", text)
        Assert.Contains("print.txt"" > prn", IO.File.ReadAllText(IO.Path.Combine(t.Dir, "print.bat")))
        r.Dispose()
    End Sub

    <Fact>
    Public Sub ReportPrintKeepsRightAlignedAmountsAndTheTitle()
        Dim t As New P002Db()
        Dim r = Grid(t, Widths, {"NAME", "BALANCE"}, {"RAM TRADERS", "1500.00"}, {"SHYAM STORES", "250.00"})
        CType(Modal.Ctl(r, "MSHFlexGrid1"), AxMSHFlexGrid).set_ColAlignment(1, 7)
        ' The report layout (Check4) with its title (Check2), all rows, to the printer.
        Dim text As String = F12(t, r, "Check4", "Check2", "Option6")
        Assert.Contains("PARTY LIST", text)
        Assert.Contains("   1500.00", text)
        Assert.Contains("    250.00", text)
        r.Dispose()
    End Sub

    <Fact>
    Public Sub BoldCellKeepsTheRestOfItsRowOnTheSameLine()
        Dim t As New P002Db()
        Dim r = Grid(t, Widths, {"NAME", "BALANCE"}, {"RAM TRADERS AND SONS PVT", "1500.00"}, {"SHYAM STORES", "250.00"})
        ' A yellow cell prints bold (ESC G ... ESC H); its name fills the 20-character column.
        Dim g = CType(Modal.Ctl(r, "MSHFlexGrid1"), AxMSHFlexGrid)
        g.Row = 1 : g.Col = 0 : g.CellBackColor = Color.Yellow
        ' Print all rows (Option3) to the printer.
        F12(t, r, "Option3", "Option6")
        Dim row As String = IO.File.ReadAllLines(IO.Path.Combine(t.Dir, "print.txt")).First(Function(l) l.Contains("RAM TRADERS AND SONS"))
        Assert.Contains("1500.00", row)
        r.Dispose()
    End Sub

    <Fact>
    Public Sub SelectionDraggedUpwardPrintsItsRows()
        Dim t As New P002Db()
        Dim r = Grid(t, Widths, {"NAME", "BALANCE"}, {"RAM TRADERS", "1500.00"}, {"SHYAM STORES", "250.00"}, {"GOPAL AGENCY", "75.00"}, {"HARI & CO", "10.00"})
        ' Rows 3 up to 2 selected by dragging the mouse upward: Row 3, RowSel 2.
        Dim g = CType(Modal.Ctl(r, "MSHFlexGrid1"), AxMSHFlexGrid)
        g.Row = 3 : g.RowSel = 2
        ' Print the selection (Option4) to the printer.
        Dim text As String = F12(t, r, "Option4", "Option6")
        Assert.Contains("SHYAM STORES", text)
        Assert.Contains("GOPAL AGENCY", text)
        Assert.DoesNotContain("HARI & CO", text)
        r.Dispose()
    End Sub

    <Fact>
    Public Sub WindowsPreviewSplitsAGridWiderThanThePageIntoPages()
        Dim t As New P002Db()
        IO.File.WriteAllText(IO.Path.Combine(t.Dir, "GRID.rpt"), "")
        ' Three columns of 50 characters (6000 twips at font 10) on a landscape page of 120.
        Dim r = Grid(t, {6000, 6000, 6000}, {"COL0", "COL1", "COL2"}, {"VALUE0", "VALUE1", "VALUE2"})
        ' Windows preview (Option14); its report window is closed with OK.
        Modal.WhenShown("Sk_FrmReportJK", Sub(p) p.DialogResult = DialogResult.OK)
        F12(t, r, "Option14")
        ' 50 + 50 fills the first page; the third column goes on a second one.
        Assert.Equal("2", t.Value("select count(*) from GridData"))
        Assert.DoesNotContain("COL2", t.Value("select Header from GridData where Sno=1"))
        Assert.Contains("VALUE2", t.Value("select Griddata from GridData where Sno=2"))
        r.Dispose()
    End Sub

    <Fact>
    Public Sub Form11ClearEmptiesTheReportGrid()
        Dim t As New P002Db()
        Dim r = Grid(t, Widths, {"NAME", "BALANCE"}, {"RAM TRADERS", "1500.00"}, {"SHYAM STORES", "250.00"})
        ' The report window in use, as its print dialog records it.
        Dim m As Type = GetType(PmsAcFrNet4.Main).Assembly.GetType("PmsAcFrNet4.P_ModVoucher")
        m.GetField("Form11").SetValue(Nothing, r)
        GetType(PmsAcFrNet4.Main).Assembly.GetType("PmsAcFrNet4.Sk_ModGlobalForDAO").GetMethod("Form11Clear").Invoke(Nothing, Nothing)
        Dim g = CType(Modal.Ctl(r, "MSHFlexGrid1"), AxMSHFlexGrid)
        Assert.Equal(2, g.Rows)
        Assert.Equal("", g.get_TextMatrix(1, 0))
        r.Dispose()
    End Sub
End Class
