Imports Microsoft.VisualBasic
Imports System.Math
Imports ADODB
Imports System.Collections.Specialized
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic

Partial Public Class ReportEssNet

    ''' <summary>
    ''' Always passes True for pmsUseFastMode; otherwise identical to SK_StockDumpReport_MAIN.
    ''' </summary>
    Public Function SK_StockDumpReport_Fast_MAIN(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "") As Object
        Return SK_StockDumpReport_MAIN(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, True)
    End Function
    Public Function SK_StockDumpReport_MAIN(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal pmsUseFastMode As Boolean = True) As Object
        ' A failing statement is skipped and the following lines still run, so later steps can see
        ' unset values.
        On Error Resume Next
        Dim I As Object
        Dim pmsErrorLog As New clsPmsErrorLog

        Dim PMSCN As New ADODB.Connection
        PMSCN.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""
        Dim SQL As String
        Dim FromDate As String
        Dim ToDate As String
        Dim cUptoDate As Date
        Dim Company_Item As String = ""
        Dim Product_Item As String = ""
        Dim Type_Item As String = ""
        Dim ProductCodes As String
        Dim Company_Title As String
        Dim PartyName_Item As String
        Dim Purchase_Item As String
        Dim Sale_Item As String
        Dim tmp_CompanyName_SQLField As String = ""
        Dim tmp_ProductName_SQLField As String = ""
        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then
            Dim RSyearfromto As New ADODB.Recordset
            SQL = "SELECT yearfrom, yearto,prefix From company"
            RSyearfromto.Open(SQL, PMSCN, ADODB.CursorTypeEnum.adOpenStatic)
            ' A date holding only midnight counts as unset. Defaults then come from the company
            ' year, and the date dialog is still shown.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
                cdt1 = RSyearfromto("yearfrom")
                cdt1.AddDays(-1)
                cdt2 = RSyearfromto("yearto")
                cdt1.AddDays(1)
                cUptoDate = RSyearfromto("yearfrom")
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            RSyearfromto.Close()
            ' A dialog result of 5 ends here with no report and no history entry.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                GoTo zerocheck
            End If
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    GoTo zerocheck
                End If
            End If
        End If
        ' Month comes before day, so the third of May formats as "05/03/yyyy".
        FromDate = Format(cdt1, "MM/dd/yyyy")

        ToDate = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2
        Dim ccon As String
        ' An empty ccon means no restriction. Otherwise it goes inside IN(...) for both lists, so
        ' only companies owning an allowed product are offered.
        ccon = NK_CHECK_LEVEL_DIALOG(PMSCN.ConnectionString)
        Dim CompanyCodes As String

        If ccon = "" Then
            CompanyCodes = "Select Distinct Party.Pname As Company From Product INNER JOIN Party On Product.Company = Party.Pcode Order By Party.Pname"
            ProductCodes = "select product.pname, product.pno1 from product order by pname"
        Else
            CompanyCodes = "Select Distinct Party.Pname As Company From Product INNER JOIN Party On Product.Company = Party.Pcode where product.pno1 in(" + ccon + ") Order By Party.Pname"
            ProductCodes = "select product.pname, product.pno1 from product where product.pno1 in(" + ccon + ") order by pname"
        End If

        Company_Title = "SELECT COMPANY"
        Dim chdr_Company As String = "3000"
        Dim cwdt_Company As String = "1"
        Dim cfld_Company As String = "|SL|3,4,5,6"


        Purchase_Item = "SELECT TYPE"
        Dim chdr_Purchase As String = "3000"
        Dim cwdt_Purchase As String = "1"
        Dim cfld_Purchase As String = "|SL|PURCHASERATE,SALE RATE, TRADE RATE,INST RATE,NET RATE,MRP RATE"


        Sale_Item = "SELECT RATE"
        Dim chdr_Sale As String = "3000"
        Dim cwdt_Sale As String = "1"

        PartyName_Item = "SELECT PRODUCT,PNO1"
        Dim citm_Sale As String = "1,1"
        Dim cwdt_PartyName As String = "3000,1000"

        Dim cptn As String = "Select Company / Rate / Product Wise"
        Call Sk_LoadCusparty(CompanyCodes, 0, Company_Title, chdr_Company, cwdt_Company, 1, PMSCN, 0, "", "", cfld_Company, 1, Purchase_Item, chdr_Purchase, cwdt_Purchase, 2, PMSCN, cfld_Purchase, 1, Sale_Item, chdr_Sale, cwdt_Sale, 2, PMSCN, ProductCodes, 0, PartyName_Item, cwdt_PartyName, citm_Sale, 1, PMSCN, "", 0, 0, 0, 0, 0, 0, 0, False, cptn, "", "", False)
        Dim ct5 As Integer

        ' Rejecting the selection jumps to the end, so the function returns Nothing and nothing is
        ' recorded.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then GoTo zerocheck
        Dim CompCTR As Integer = 0
        ct5 = 0
        ' A grid with only its header row offers nothing to pick, so no report runs.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            GoTo zerocheck
        End If
        ' A value of 1 in column 1 marks a ticked row. The name in column 2 becomes a quoted SQL
        ' literal with quotes doubled, so A'B becomes 'A''B'.
        For I = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(I, 1) = 1 Then
                If Company_Item = "" Then
                    Company_Item = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(I, 2), "'", "''") & "'"
                Else
                    Company_Item = Company_Item & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(I, 2), "'", "''") & "'"
                End If
                CompCTR = CompCTR + 1
                ct5 = ct5 + 1
            End If
        Next
        ' Ticking no company selects every company.
        If ct5 = 0 Then
            For I = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If Company_Item = "" Then
                    Company_Item = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(I, 2), "'", "''") & "'"
                Else
                    Company_Item = Company_Item & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(I, 2), "'", "''") & "'"
                End If
                CompCTR = CompCTR + 1
            Next
        End If
        ct5 = 0
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            GoTo zerocheck
        End If
        ' Only the last ticked row is kept in Type_Item.
        For I = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(I, 1) = 1 Then
                Type_Item = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(I, 2)
                CompCTR = CompCTR + 1
                ct5 = ct5 + 1
            End If
        Next
        ' Rows 1 to 6 follow the order of cfld_Purchase, and the first ticked row wins. If none is
        ' ticked, both fields stay empty.
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
            tmp_CompanyName_SQLField = "Stock.Purchaserate"
            tmp_ProductName_SQLField = "PUR RATE"
        ElseIf SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
            tmp_CompanyName_SQLField = "Stock.SaleRate"
            tmp_ProductName_SQLField = "SALE RATE"
        ElseIf SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 1 Then
            tmp_CompanyName_SQLField = "Stock.Traderate"
            tmp_ProductName_SQLField = "TRADE RATE"
        ElseIf SK_FrmCusparty.MSHFlexGrid3.TextMatrix(4, 1) = 1 Then
            tmp_CompanyName_SQLField = "Stock.InstRate"
            tmp_ProductName_SQLField = "INST RATE"
        ElseIf SK_FrmCusparty.MSHFlexGrid3.TextMatrix(5, 1) = 1 Then
            tmp_CompanyName_SQLField = "Stock.NetRate"
            tmp_ProductName_SQLField = "NET RATE"
        ElseIf SK_FrmCusparty.MSHFlexGrid3.TextMatrix(6, 1) = 1 Then
            tmp_CompanyName_SQLField = "Stock.Mrp"
            tmp_ProductName_SQLField = "MRP RATE"
        End If
        ct5 = 0
        If SK_FrmCusparty.MSHFlexGrid4.Rows = 1 Then
            GoTo zerocheck
        End If
        For I = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(I, 1) = 1 Then
                If Product_Item = "" Then
                    ' Codes come from column 3 and are joined with commas without quotes.
                    Product_Item = SK_FrmCusparty.MSHFlexGrid4.TextMatrix(I, 3)
                Else
                    Product_Item = Product_Item & "," & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(I, 3)
                End If
                CompCTR = CompCTR + 1
                ct5 = ct5 + 1
            End If
        Next
        ' Ticking no product selects every product.
        If ct5 = 0 Then
            For I = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                If Product_Item = "" Then
                    Product_Item = SK_FrmCusparty.MSHFlexGrid4.TextMatrix(I, 3)
                Else
                    Product_Item = Product_Item & "," & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(I, 3)
                End If
                CompCTR = CompCTR + 1
            Next
        End If
        ' Close only after all four grids have been read, because every selection is taken from
        ' this form.
        SK_FrmCusparty.Close()


        ' Slot 0 holds the title, "|PMS|" and 5. Slots 1 to 12 follow the argument order of the
        ' SK_StockDumpReport call below and must stay in step with it.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Company Product wise Stock Dump Report Detail|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = FromDate
        DispRecord(DispStack, 4) = ToDate
        DispRecord(DispStack, 5) = cdt1
        DispRecord(DispStack, 6) = cdt2
        DispRecord(DispStack, 7) = Company_Item
        DispRecord(DispStack, 8) = Type_Item
        DispRecord(DispStack, 9) = tmp_CompanyName_SQLField
        DispRecord(DispStack, 10) = tmp_ProductName_SQLField
        DispRecord(DispStack, 11) = ccon
        DispRecord(DispStack, 12) = Product_Item
        SK_StockDumpReport(myform, constring, FromDate, ToDate, cdt1, cdt2, Company_Item, Type_Item, tmp_CompanyName_SQLField, tmp_ProductName_SQLField, ccon, Product_Item, LoginOperator, RptMenuPath, RptLegend, pmsUseFastMode)

        ' Clear comes first because ListDictionary.Add throws on a key that already exists. The
        ' caller reads back the stack under key "1" and the records under key "2".
        retval11.Clear() : retval11.Add("1", DispStack) : retval11.Add("2", DispRecord)
        PMSCN.Close()
        Return retval11
zerocheck:
        PMSCN.Close()

    End Function

End Class
