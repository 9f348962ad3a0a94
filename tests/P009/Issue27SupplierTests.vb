Imports Xunit

' Issue 27: 009's party master modification reads a supplier saved as Jet saves Yes (-1) as ticked,
' and an edit of that row keeps it a supplier.
Public Class Issue27SupplierTests
    <Fact>
    Public Sub SavedSupplierIsReadBackTickedAndKept()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "i27" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        JetStandIn.Jet.CreateDatabase(IO.Path.Combine(dir, "pms1.accdb"), SchemaScript("pms.sql"))
        Dim con As New ADODB.Connection
        con.Open("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & dir & "\pms1.accdb")
        con.Execute("insert into groupaccount (groupaccno, groupname) values (30, 'SUNDRY CREDITORS')")
        con.Execute("insert into party (pcode, pname, accounttype, address1, bstno, statecode, phone1, pincode, supplier) values (11, 'ABC PHARMA', 30, 'OLD ROAD', '', '', '', '', True)")
        Call New PmsPartyModificationNet4.Main().jkShowPartyModification(con)
        Dim f As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = "JK_FrmPartyModificationJK")
        Try
            Dim g As DataGridView = CType(Ctl(f, "DataGridView1"), DataGridView)
            Assert.Equal(1, CInt(g.Rows(0).Cells(28).Value))
            g.CurrentCell = g.Rows(0).Cells(1)
            g.BeginEdit(True)
            g.EditingControl.Text = "NEW ROAD"
            g.EndEdit()
            Dim rs As New ADODB.Recordset
            rs.Open("select address1 from party where pcode=11 and supplier=True", con, ADODB.CursorTypeEnum.adOpenStatic)
            Assert.Equal("NEW ROAD", CStr(rs.Fields("address1").Value))
        Finally
            f.Close()
            con.Close()
        End Try
    End Sub
End Class
