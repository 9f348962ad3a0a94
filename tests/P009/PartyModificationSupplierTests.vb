Imports Xunit

' 009's party master modification reads a supplier saved as Jet saves Yes (-1) as ticked,
' drawn ticked (with the start's Mono filter), and an edit of that row keeps it a supplier.
Public Class PartyModificationSupplierTests
    <Fact>
    Public Sub SavedSupplierIsReadBackTickedAndKept()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "p009supplier" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        JetStandIn.Jet.CreateDatabase(IO.Path.Combine(dir, "pms1.accdb"), SchemaScript("pms.sql"))
        Dim con As New ADODB.Connection
        con.Open("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & dir & "\pms1.accdb")
        con.Execute("insert into groupaccount (groupaccno, groupname) values (30, 'SUNDRY CREDITORS')")
        con.Execute("insert into party (pcode, pname, accounttype, address1, bstno, statecode, phone1, pincode, supplier) values (11, 'ABC PHARMA', 30, 'OLD ROAD', '', '', '', '', True)")
        con.Execute("insert into party (pcode, pname, accounttype, supplier) values (12, 'XYZ LABS', 30, False)")
        Application.AddMessageFilter(New Pms.MonoControlEvents)
        Call New PmsPartyModificationNet4.Main().jkShowPartyModification(con)
        Dim f As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = "JK_FrmPartyModificationJK")
        Try
            Dim g As DataGridView = CType(Ctl(f, "DataGridView1"), DataGridView)
            Assert.Equal(1, CInt(g.Rows(0).Cells(28).Value))
            g.Columns(28).DisplayIndex = 0
            For i As Integer = 1 To 20 : Application.DoEvents() : Next
            Dim bmp As New Drawing.Bitmap(g.Width, g.Height)
            g.DrawToBitmap(bmp, New Drawing.Rectangle(0, 0, g.Width, g.Height))
            Dim box = Function(row As Integer) String.Join(",", Enumerable.Range(-4, 9).Select(Function(x) bmp.GetPixel(g.GetCellDisplayRectangle(28, row, False).X + g.Columns(28).Width \ 2 + x, g.GetCellDisplayRectangle(28, row, False).Y + g.Rows(row).Height \ 2).ToArgb()))
            Assert.NotEqual(box(1), box(0))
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
