Imports Xunit

' 009's party master modification: the grid lists the parties, and an edited cell is written back
' to the party table.
Public Class PartyModificationTests
    <Fact>
    Public Sub EditedAddressIsWrittenBackToTheParty()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "p009" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        JetStandIn.Jet.CreateDatabase(IO.Path.Combine(dir, "pms1.accdb"), SchemaScript("pms.sql"))
        Dim con As New ADODB.Connection
        con.Open("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & dir & "\pms1.accdb")
        con.Execute("insert into groupaccount (groupaccno, groupname) values (30, 'SUNDRY DEBTORS')")
        con.Execute("insert into party (pcode, pname, accounttype, address1, bstno, statecode, phone1, pincode) values (11, 'ABC TRADERS', 30, 'OLD ROAD', '', '', '', '')")

        Dim m As New PmsPartyModificationNet4.Main()
        m.jkShowPartyModification(con)
        Dim f As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = "JK_FrmPartyModificationJK")
        Try
            Dim g As DataGridView = CType(Ctl(f, "DataGridView1"), DataGridView)
            Assert.Equal("ABC TRADERS", CStr(g.Rows(0).Cells(0).Value))
            g.CurrentCell = g.Rows(0).Cells(1)
            g.BeginEdit(True)
            g.EditingControl.Text = "NEW ROAD"
            g.EndEdit()
            Dim rs As New ADODB.Recordset
            rs.Open("select address1 from party where pcode=11", con, ADODB.CursorTypeEnum.adOpenStatic)
            Assert.Equal("NEW ROAD", CStr(rs.Fields("address1").Value))
        Finally
            f.Close()
            con.Close()
        End Try
    End Sub
End Class
