Imports System.Data.OleDb
Imports Xunit

' 004's Pack Bills entry on a database of two pack bills: the invoice pick list lays the invoice
' numbers from column FixedCols on, takes a mouse click on a tick box and the report shows the ticked bill only.
Public Class PackBillReportPickListTests
    <Fact>
    Public Sub PackBillPickListListsTheBillsAndTakesTheTick()
        Const Db As String = "pms004packbills.accdb"
        Dim cs As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=.\" & Db
        JetStandIn.Jet.CreateDatabase(Db, SchemaScript("pms.sql"))
        Using c As New OleDbConnection(cs)
            c.Open()
            For Each s As String In {"insert into party (pcode,pname) values (7,'RAM STORES')",
                                     "insert into pack (invno,invdate,pcode) values (31,#12/04/2026#,7)",
                                     "insert into pack (invno,invdate,pcode) values (32,#12/05/2026#,7)"}
                Call New OleDbCommand(s, c).ExecuteNonQuery()
            Next
        End Using
        Dim f As New ReportEssNetTests.ReportForm004, listed As String = ""
        Modal.WhenShown("SK_FrmCusparty", Sub(d)
                                              Dim g As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid = Modal.Ctl(d, "MSHFlexGrid1")
                                              listed = g.get_TextMatrix(1, 2) & "," & g.get_TextMatrix(2, 2)
                                              ' A click on row 2's tick box (column 0, a fixed column) ticks row 2, not the current row 1.
                                              Dim fl = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                                              Dim y As Integer = (g.get_RowHeight(0) + g.get_RowHeight(1) + g.get_RowHeight(2) \ 2) \ 15
                                              g.GetType().GetMethod("OnMouseDown", fl).Invoke(g, {New MouseEventArgs(MouseButtons.Left, 1, 2, y, 0)})
                                              g.GetType().GetMethod("OnClick", fl).Invoke(g, {EventArgs.Empty})
                                              CType(Modal.Ctl(d, "Command1"), Button).PerformClick()
                                          End Sub)
        Call New RalbeNix.ReportEssNet().PackReportBillAll_Main(f, cs, True, New Date(2026, 12, 1), New Date(2026, 12, 31), 0, New Object(100, 20) {}, "op", "", "", 1)
        Assert.Equal("31,32", listed)
        Dim shown As String = ""
        For i As Integer = 1 To f.MSHFlexGrid1.Rows - 1
            shown &= f.MSHFlexGrid1.get_TextMatrix(i, 0) & ";"
        Next
        Assert.Contains("32", shown)
        Assert.DoesNotContain("31", shown)
    End Sub
End Class
