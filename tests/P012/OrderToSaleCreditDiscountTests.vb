Imports Xunit

' A credit bill converted in the order-to-sale window takes the party's credit discount
' rule, or the general rule when the party has none, with the tax on the discounted amount.
Public Class OrderToSaleCreditDiscountTests
    Implements IDisposable
    Private ReadOnly db As New P012Db

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub

    ' Gives discountper|discount|tax of the converted line, with this discount rule.
    Private Function Convert(ByVal rule As String) As String
        Dim sd = db.ConvertOrder("insert into discount (partycode,companycode,prodcode,groupname,statecode,lessby,cash,credit,credit2,credit3,rsdis,disamt,fromamt,toamt) values " & rule)
        Return sd("discountper") & "|" & sd("discount") & "|" & sd("tax")
    End Function

    ' 5% of 250 is 12.50; tax 18% of 237.50 is 42.75.
    <Fact>
    Public Sub PartyCreditRuleGivesItsDiscount()
        Assert.Equal("5|12.5|42.75", Convert("(20,0,0,'','0','0','0',5,'0','0',0,0,0,0)"))
    End Sub

    ' 2% of 250 is 5.00; tax 18% of 245 is 44.10.
    <Fact>
    Public Sub GeneralRuleGivesItsDiscount()
        Assert.Equal("2|5|44.1", Convert("(0,0,0,'','0','0','0',2,'0','0',0,0,0,0)"))
    End Sub
End Class
