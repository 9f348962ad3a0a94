Imports Xunit

' A party with no district is edited in Account Master Edit, the window is opened again
' and the party edited a second time; both edits are in the party table.
Public Class PartyWithoutDistrictEditTests
    <Fact>
    Public Sub PartyWithoutDistrictTakesASecondEditAfterReopening()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "p009" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        JetStandIn.Jet.CreateDatabase(IO.Path.Combine(dir, "pms1.accdb"), SchemaScript("pms.sql"))
        Dim con As New ADODB.Connection
        con.Open("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & dir & "\pms1.accdb")
        con.Execute("insert into groupaccount (groupaccno, groupname) values (30, 'SUNDRY DEBTORS')")
        con.Execute("insert into party (pcode, pname, accounttype, bstno, statecode, phone1, pincode) values (11, 'ABC TRADERS', 30, '', '', '', '')")
        For Each edit As Object() In {New Object() {10, "9822011111"}, New Object() {7, "PUNE"}}
            ' A new Main each time, as the start opens the window.
            Call New PmsPartyModificationNet4.Main().jkShowPartyModification(con)
            Dim f As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = "JK_FrmPartyModificationJK")
            Dim g As DataGridView = CType(Ctl(f, "DataGridView1"), DataGridView)
            g.CurrentCell = g.Rows(0).Cells(CInt(edit(0)))
            g.BeginEdit(True)
            g.EditingControl.Text = CStr(edit(1))
            g.EndEdit()
            f.Close()
        Next
        Dim rs As New ADODB.Recordset
        rs.Open("select phone2 & '|' & city from party where pcode=11", con, ADODB.CursorTypeEnum.adOpenStatic)
        Assert.Equal("9822011111|PUNE", CStr(rs.Fields(0).Value))
        con.Close()
    End Sub
End Class
