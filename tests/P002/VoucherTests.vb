Imports Xunit
Imports AxMSHierarchicalFlexGridLib

' The voucher entry window (Form7JK) opened through Main.jkShowVoucherEntry, driven as a user
' would: lines in the grid, Accept, the number typed again to read it back, Modify, Delete.
Public Class VoucherTests
    Private Shared Sub Lines(ByVal f As Form, ByVal amount As String)
        Dim g = CType(Modal.Ctl(f, "MSHFlexGrid1"), AxMSHFlexGrid)
        g.Rows = 2
        g.set_TextMatrix(0, 0, "Dr") : g.set_TextMatrix(0, 1, "RAM TRADERS") : g.set_TextMatrix(0, 2, amount) : g.set_TextMatrix(0, 3, "0")
        g.set_TextMatrix(1, 0, "Cr") : g.set_TextMatrix(1, 1, "CASH") : g.set_TextMatrix(1, 2, "0") : g.set_TextMatrix(1, 3, amount)
        Modal.Ctl(f, "Text6").Text = amount
        Modal.Ctl(f, "Text8").Text = amount
    End Sub

    Private Shared Sub Click(ByVal f As Form, ByVal button As String)
        P002Db.Answer(DialogResult.Yes)
        Modal.Ctl(f, button).Enabled = True
        CType(Modal.Ctl(f, button), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub VoucherIsAddedReadBackModifiedAndDeletedIntoTheRecycleBin()
        Dim t As New P002Db("insert into party (pcode,pname,accounttype) values (11,'RAM TRADERS',2)", "insert into party (pcode,pname,accounttype) values (12,'CASH',1)")
        t.M.jkShowVoucherEntry(t.Con, t.Db, "programmer")
        Dim f As Form = P002Db.OpenForm("Form7JK")
        Dim vno As String = Modal.Ctl(f, "Text1").Text
        Assert.NotEqual("", vno)
        Lines(f, "500")
        Click(f, "Command1")
        Assert.Equal("500", t.Value("select dramount from voucherdetail where mno='" & vno & "' and pcode=11"))
        Assert.Equal("500", t.Value("select debit from party where pcode=11"))

        ' The number typed again reads the voucher back for modification.
        Modal.Ctl(f, "Text1").Text = vno
        Dim g = CType(Modal.Ctl(f, "MSHFlexGrid1"), AxMSHFlexGrid)
        Assert.Equal("&Modify", Modal.Ctl(f, "Command1").Text)
        Assert.Equal("RAM TRADERS", g.get_TextMatrix(0, 1))
        Assert.Equal(500, Val(g.get_TextMatrix(0, 2)))

        Lines(f, "650")
        Click(f, "Command1")
        Assert.Equal("650", t.Value("select dramount from voucherdetail where mno='" & vno & "' and pcode=11"))
        Assert.Equal("650", t.Value("select debit from party where pcode=11"))

        Modal.Ctl(f, "Text1").Text = vno
        Click(f, "Command8")
        Assert.Equal("", t.Value("select mno from voucher where mno='" & vno & "'"))
        Assert.Equal(vno, t.Value("select recno from delerec where rectype='VOUCHER'"))
        f.Close()
    End Sub
End Class
