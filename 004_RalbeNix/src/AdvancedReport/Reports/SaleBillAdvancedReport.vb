Namespace AdvancedReport.Reports
Public Class SaleBillAdvancedReport
    Implements IAdvancedReportDefinitionProvider

    Public Function CreateDefinition() As AdvancedReportDefinition Implements IAdvancedReportDefinitionProvider.CreateDefinition
        Dim definition As New AdvancedReportDefinition With {
            .Name = "SaleBillAdvanced",
            .Title = "Sale Bill Advanced",
            .DateField = "sale.invdate"
        }

        ' These are the same four tables joined in BaseSql below. Keep the two in step when either
        ' changes.
        definition.RequiredTables.Add("sale")
        definition.RequiredTables.Add("saledetail")
        definition.RequiredTables.Add("product")
        definition.RequiredTables.Add("party")

        ' The parentheses make each join apply to the result of the previous one. The LEFT JOINs
        ' keep bill lines without a matching product or party, and those lines get null names and
        ' codes.
        definition.BaseSql = "SELECT " &
                             "sale.invdate AS BillDate, " &
                             "sale.invno AS BillNo, " &
                             "sale.seriesname AS SeriesName, " &
                             "party.pname AS PartyName, " &
                             "party.pcode AS PartyCode, " &
                             "product.pname AS ProductName, " &
                             "product.pno1 AS ProductCode, " &
                             "product.company AS CompanyCode, " &
                             "product.groupname AS GroupName, " &
                             "saledetail.batchno AS BatchNo, " &
                             "saledetail.quantity AS Quantity, " &
                             "saledetail.freequantity AS FreeQuantity, " &
                             "saledetail.repqty AS ReplacementQuantity, " &
                             "saledetail.amount AS Amount " &
                             "FROM ((sale INNER JOIN saledetail ON sale.invno = saledetail.invno) " &
                             "LEFT JOIN product ON saledetail.pno1 = product.pno1) " &
                             "LEFT JOIN party ON sale.pcode = party.pcode"

        Return definition
    End Function
End Class
End Namespace
