Imports Xunit
Imports AxMSHierarchicalFlexGridLib

' Module2.asLoadSaleQtyF2_1: the popup beside a sale line with the party's last invoice line of the
' product, taken from an earlier year's database when this year has none.
Public Class LastSaleRatePopupTests
    ''' <summary>The product box of the sale window, which keeps the product number in WhatsThisHelpID.</summary>
    Public Class ProductBox
        Inherits TextBox
        Public Property WhatsThisHelpID As Integer
    End Class

    Public Class SaleWindow
        Inherits Form
        Public TextParty As New TextBox
        Public TextPrd As New ProductBox With {.Top = 30}
        Public Sub New()
            Controls.Add(TextParty)
            Controls.Add(TextPrd)
        End Sub
    End Class

    Public Class RatePopup
        Inherits Form
        Public asGrid As New AxMSHFlexGrid
        Public Sub New()
            Controls.Add(asGrid)
        End Sub
    End Class

    <Fact>
    Public Sub NoLineThisYearShowsTheLastLineOfAnEarlierYear()
        Dim t As New P002Db()
        ' Last year's company file beside this year's, with the party's sale of the product.
        Dim old As String = t.Dir & "\pms0.accdb"
        JetStandIn.Jet.CreateDatabase(old, SchemaScript("pms.sql"))
        Dim c As New ADODB.Connection
        c.Open("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & old)
        c.Execute("insert into sale (invno,invdate,pcode) values ('S7',#03/15/2026#,1045)")
        c.Execute("insert into saledetail (invno,pno1,quantity,freequantity,rate,mrp,recpos) values ('S7',12,10,2,95.5,120,'1')")
        c.Close()
        Dim m As Type = GetType(PmsAcFrNet4.Main).Assembly.GetType("PmsAcFrNet4.Module2")
        m.GetField("dbCount").SetValue(Nothing, 1)
        m.GetField("dbNames").SetValue(Nothing, New String() {"", "\pms0"})
        Dim w As New SaleWindow
        w.Show()
        w.TextParty.Text = "RAM TRADERS 1045"
        w.TextPrd.Text = "SOAP"
        w.TextPrd.WhatsThisHelpID = 12
        Dim p As New RatePopup
        m.GetMethod("asLoadSaleQtyF2_1").Invoke(Nothing, {w, p, "saleautoshowqtyf2", w.TextPrd})
        Assert.Equal("10+2", p.asGrid.get_TextMatrix(0, 2))
        Assert.Equal("(S) S7 15/03/26", p.asGrid.get_TextMatrix(2, 6))
        p.Dispose()
        w.Dispose()
    End Sub
End Class
