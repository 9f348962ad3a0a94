Imports Xunit

' The product/service (HSN/SAC) master opened through Main.pmsShowProductServeMaster.
Public Class ProductServeMasterTests
    <Fact>
    Public Sub ProductServeMasterSavesARowUnderTheIssuedNumber()
        Dim t As New P002Db()
        t.M.pmsShowProductServeMaster(t.Con, t.Db, "programmer")
        Dim f As Form = P002Db.OpenForm("PmsproductserveMaster")
        Dim no As String = Modal.Ctl(f, "txtSno").Text
        Modal.Ctl(f, "txtSname").Text = "FREIGHT INWARD"
        Modal.Ctl(f, "txtHsnNo").Text = "996511"
        Modal.Ctl(f, "txttaxplanName").Text = "GST 18"
        Modal.Ctl(f, "txtItc").Text = "ITC NOT ELIGIBLE"
        CType(Modal.Ctl(f, "BtnAccept"), Button).PerformClick()
        Assert.Equal("FREIGHT INWARD|996511|GST 18|2", t.Value("select ITEMNAME & '|' & PRODPACK & '|' & TAXPLAN & '|' & ITC from productserve where ITEMNO='" & no & "'"))
        ' The next number is offered for the next row.
        Assert.NotEqual(no, Modal.Ctl(f, "txtSno").Text)
        f.Dispose()
    End Sub
End Class
