Imports Xunit

' Module2.ReturnDiscountBalance: the balance of the discount account (9) over a period.
Public Class DiscountBalanceTests
    <Fact>
    Public Sub SaleDiscountsAndPostingsAddToTheOpeningBalance()
        Dim t As New P002Db("insert into party (pcode,pname,dropening,cropening) values (9,'DISCOUNT',100,0)",
                            "insert into sale (invno,invdate,pcode,cashdiscount) values ('S1',#05/10/2026#,7,20)",
                            "insert into purchase (sno,sdate,pcode,cashdiscountamount) values ('P1',#05/11/2026#,7,5)")
        t.M.main(t.Db, t.Con)
        Dim m As Type = GetType(PmsAcFrNet4.Main).Assembly.GetType("PmsAcFrNet4.Module2")
        ' Opening 100, plus the sale's discount 20, less the purchase's 5.
        Dim r As Object = m.GetMethod("ReturnDiscountBalance").Invoke(Nothing, {CShort(9), #4/1/2026#, #3/31/2027#})
        Assert.Equal("115.00", r)
    End Sub
End Class
