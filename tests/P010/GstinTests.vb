Imports Xunit
Imports PmsGstValidationDll

Public Class GstinTests
    <Fact>
    Public Sub ValidGstinPassesAndWrongCheckDigitOrLengthFails()
        Assert.True(CommonMod.VerifyGSTNo("27AAPFU0939F1ZV"))
        Assert.False(CommonMod.VerifyGSTNo("27AAPFU0939F1ZW"))
        Assert.False(CommonMod.VerifyGSTNo("27AAPFU0939F1Z"))
        Assert.False(CommonMod.VerifyGSTNo(""))
    End Sub
End Class
