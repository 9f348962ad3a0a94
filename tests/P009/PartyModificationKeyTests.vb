Imports Xunit

' 009's Account Master Edit (JK_FrmPartyModificationJK, Jk_Modpartymastermodification): F3 on the
' district column and the F2 name filter, run as the start opens it (Main.jkShowPartyModification).
Public Class PartyModificationKeyTests
    Private ReadOnly con As New ADODB.Connection

    Public Sub New()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "p009keys" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        JetStandIn.Jet.CreateDatabase(IO.Path.Combine(dir, "pms1.accdb"), SchemaScript("pms.sql"))
        con.Open("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & dir & "\pms1.accdb")
        con.Execute("insert into groupaccount (groupaccno, groupname) values (2, 'SUNDRY CREDITORS')")
        con.Execute("insert into district (districtno, districtname) values (3, 'PUNE')")
        con.Execute("insert into party (pcode, pname, accounttype, address1, bstno, statecode, phone1, pincode, supplier) values (11, 'ABC PHARMA', 2, 'OLD ROAD', '', '', '', '', True)")
        con.Execute("insert into party (pcode, pname, accounttype, address1, bstno, statecode, phone1, pincode, supplier) values (12, 'XYZ LABS', 2, 'MG ROAD', '', '', '', '', False)")
    End Sub

    Private Function Grid(ByRef f As Form) As DataGridView
        Call New PmsPartyModificationNet4.Main().jkShowPartyModification(con)
        f = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = "JK_FrmPartyModificationJK")
        Return CType(Ctl(f, "DataGridView1"), DataGridView)
    End Function

    Private Shared Sub Press(ByVal g As DataGridView, ByVal key As Keys)
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {New KeyEventArgs(key)})
    End Sub

    Private Function Value(ByVal sql As String) As String
        Dim rs As New ADODB.Recordset
        rs.Open(sql, con, ADODB.CursorTypeEnum.adOpenStatic)
        Return CStr(rs.Fields(0).Value)
    End Function

    ''' <summary>PUNE picked in the first row's district (HQTRNAME) cell, then F3 and Yes: every listed party gets district 3, and the list is then that district's.</summary>
    <Fact>
    Public Sub F3OnTheDistrictColumnGivesEveryListedPartyThatDistrict()
        Dim f As Form = Nothing
        Dim g As DataGridView = Grid(f)
        Try
            g.Rows(0).Cells(27).Value = 3
            g.CurrentCell = g.Rows(0).Cells(26)
            WhenShown("MessageBoxForm", Sub(m) m.DialogResult = DialogResult.Yes)
            Press(g, Keys.F3)
            Assert.Equal("3|3", Value("select min(partydistrict) & '|' & max(partydistrict) from party where pcode in (11, 12)"))
            Assert.Equal("Party.partydistrict=3", Ctl(f, "TxtCreteria").Text)
            Assert.Equal(2, g.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
        Finally
            f.Close()
            con.Close()
        End Try
    End Sub

    ''' <summary>The list filtered on a party name (F2), then that supplier's address edited: the party stays a supplier.</summary>
    <Fact>
    Public Sub SupplierEditedInAFilteredListStaysASupplier()
        Dim f As Form = Nothing
        Dim g As DataGridView = Grid(f)
        Try
            g.CurrentCell = g.Rows(0).Cells(0)
            Press(g, Keys.F2)
            Assert.Equal("ABC PHARMA", CStr(g.Rows(0).Cells(0).Value))
            g.CurrentCell = g.Rows(0).Cells(1)
            g.BeginEdit(True)
            g.EditingControl.Text = "NEW ROAD"
            g.EndEdit()
            Assert.Equal("NEW ROAD|True", Value("select address1 & '|' & iif(supplier, 'True', 'False') from party where pcode=11"))
        Finally
            f.Close()
            con.Close()
        End Try
    End Sub
End Class
