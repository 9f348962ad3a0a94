Imports Xunit
Imports AxMSHierarchicalFlexGridLib

' The narration master from the voucher's narration box: Insert saves the text, F2 picks it back.
Public Class NarrationMasterTests
    <Fact>
    Public Sub NarrationIsSavedWithInsertAndPickedWithF2()
        Dim t As New P002Db()
        t.M.jkShowVoucherEntry(t.Con, t.Db, "programmer")
        Dim f As Form = P002Db.OpenForm("Form7JK")
        Dim box As Control = Modal.Ctl(f, "Text15")
        box.Text = "BEING FREIGHT PAID"
        P002Db.Answer(DialogResult.Yes)
        P002Db.Key(box, Keys.Insert)
        Assert.Equal("BEING FREIGHT PAID", t.Value("select Ndetail from nmaster"))

        box.Text = ""
        Modal.WhenShown("Sk_FrmNmasterJK", Sub(w)
                                                Dim g = CType(Modal.Ctl(w, "MSHFlexGrid1"), AxMSHFlexGrid)
                                                g.Row = 1
                                                P002Db.Key(g, ChrW(13))
                                            End Sub)
        P002Db.Key(box, Keys.F2)
        Assert.Equal("BEING FREIGHT PAID", box.Text)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub CtrlF2LooksUpTheSelectedTextInTheFormsEntries()
        Dim t As New P002Db("insert into nmaster (fname,lname,ndetail,sno) values ('Form7','Text15','ADVANCE PAID',1)",
                            "insert into nmaster (fname,lname,ndetail,sno) values ('Form7','Text15','BEING FREIGHT PAID',2)")
        t.M.jkShowVoucherEntry(t.Con, t.Db, "programmer")
        Dim f As Form = P002Db.OpenForm("Form7JK")
        Dim box As TextBox = CType(Modal.Ctl(f, "Text15"), TextBox)
        box.Text = "BEING"
        box.SelectAll()
        ' Enter takes the row the lookup went to.
        Modal.WhenShown("Sk_FrmNmasterJK", Sub(w) P002Db.Key(Modal.Ctl(w, "MSHFlexGrid1"), ChrW(13)))
        P002Db.Key(box, Keys.Control Or Keys.F2)
        Assert.Equal("BEING FREIGHT PAID", box.Text)
        f.Dispose()
    End Sub

    ''' <summary>Calls the adjust-bill module's NMasterCall for a key in a box of Form7; the pick list answers with Enter on that row.</summary>
    Private Shared Function PickWith(ByVal type As Integer, ByVal key As Keys, ByVal row As Integer) As String
        Dim box As New TextBox With {.Name = "Text15"}
        Dim tm As Timer = Modal.WhenShown("Sk_FrmNmasterJK", Sub(w)
                                                                 Dim g = CType(Modal.Ctl(w, "MSHFlexGrid1"), AxMSHFlexGrid)
                                                                 g.Row = row
                                                                 P002Db.Key(g, ChrW(13))
                                                             End Sub)
        GetType(PmsAcFrNet4.Main).Assembly.GetType("PmsAcFrNet4.SK_ModAdjustBillDAO").GetMethod("NMasterCall").Invoke(Nothing, {type, key, "Form7", box, 0, 0, "", ""})
        tm.Stop()
        Return box.Text
    End Function

    <Fact>
    Public Sub F2InTheAdjustBillListPicksTheBoxsEntry()
        Dim t As New P002Db("insert into nmaster (fname,lname,ndetail,sno) values ('Form7','Text15','ADVANCE PAID',1)",
                            "insert into nmaster (fname,lname,ndetail,sno) values ('Form7','Text15','BEING FREIGHT PAID',2)")
        Assert.Equal("BEING FREIGHT PAID", PickWith(0, Keys.F2, 2))
    End Sub

    <Fact>
    Public Sub DInTheAdjustBillListPicksAMasterEntry()
        Dim t As New P002Db("insert into nmaster (fname,lname,ndetail,sno) values ('Form7','Text15','ADVANCE PAID',1)",
                            "insert into nmaster (fname,lname,ndetail,sno) values ('Form7','Text15','CASH SALE',50001)")
        Assert.Equal("CASH SALE", PickWith(2, Keys.D, 1))
    End Sub
End Class
