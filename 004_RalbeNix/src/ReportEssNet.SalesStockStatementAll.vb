Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.ControlChars
Imports Microsoft.VisualBasic.Compatibility
Imports System.Collections.Specialized
Partial Public Class ReportEssNet
    Public Function SalesStockStatementAll(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        ' Any failing statement is skipped and the next one runs, so a failed open or missing
        ' field does not stop the report.
        On Error Resume Next
        Dim clspmserrorlog1 As New clsPmsErrorLog
        Dim Gobjcon As New ADODB.Connection
        Dim Rs1 As ADODB.Recordset
        Gobjcon.Open(constring)
        Dim Chk_Order_column As Boolean = False
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        cdt1 = cddt1
        cdt2 = cddt2
        Dim cdtx2 As Date
        Dim orderby As Integer
        Dim cpname As String
        ' When the universal date is off, the period comes from the company table. Otherwise the
        ' given dates are used, and the dialog appears only when one is unset.
        If UseReportDateUniv = False Then GoTo get_rep_date
        ' An unassigned Date equals the time-only value 12:00:00 AM, so this test treats a missing
        ' date and a midnight default alike as unset.
        If (IsDate(cdt1) = False) Or (cdt1 = "12:00:00 AM") Or (IsDate(cdt2) = False) Or (cdt2 = "12:00:00 AM") Then
            ' A dialog result of 5 ends the call with Nothing returned and no report run.
            If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then Gobjcon.Close() : Exit Function
        End If
        GoTo ck_group
get_rep_date:
        Dim RCompany1 As ADODB.Recordset
        RCompany1 = New ADODB.Recordset
        Dim SQLRP3 As String
        SQLRP3 = "SELECT yearfrom, yearto,prefix From company"
        RCompany1.Open(SQLRP3, Gobjcon, ADODB.CursorTypeEnum.adOpenStatic)
        If (IsDate(cdt1) = False) Or (cdt1 = "12:00:00 AM") Or (IsDate(cdt2) = False) Or (cdt2 = "12:00:00 AM") Then
            cdt1 = RCompany1("yearfrom").Value
            cdt1.AddDays(-1)
            cdt2 = RCompany1("yearto").Value
            cdt1.AddDays(1)
            cdtx2 = RCompany1("yearfrom").Value
            cdt1.AddDays(-1)
        Else
            cdt1 = cddt1
            cdt2 = cddt2
        End If
        RCompany1.Close()
        ' On this path the date dialog is always shown, even when the caller supplied both dates.
        If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then Gobjcon.Close() : Exit Function
        GoTo ck_group

ck_group:
        Dim date91, date92, CompName As String

        date91 = Format(cdt1, "MM/dd/yyyy")
        date92 = Format(cdt2, "MM/dd/yyyy")
        ' cddt1 and cddt2 are ByVal, so these assignments do not reach the caller.
        cddt1 = cdt1
        cddt2 = cdt2
        Dim cbname As String
        Dim Ccombo1Label, combo2label As String
Ckret4:
        cbname = "|SL|SUMMARY, GROUP SUMMARY, DETAIL"
        combo2label = "|SL|PURCHASE RATE, SALE RETE, TRADE RATE, INST RATE, NET RATE, MRP RATE"
        SK_FrmCusparty.Text1.MaxLength = 5
        Ccombo1Label = "Select Invoice Type /Rate Wise"
        Sk_ModCusparty.Sk_LoadCusparty(cbname, 1, "SELECT TYPE", "2000", "1", 2, Gobjcon, 0, "QTY LESS THAN ", "Include Qty Total", combo2label, 1, "Select Type", "2000", "1", 2, Gobjcon, "Op./Cl. Amt. Without Free,With Weight,|SL|Show Only Transacted Product,|SL|Order By Product,Show Column For Manual Order Entry" _
             , 1, "Select Type", "4000", "1", 1, Gobjcon, "Show In Case,With Case,Exclude Chalan", 1, "SelectCase", "2000", "1", 2, Gobjcon, "", 0, 0, 0, 0, 0, 0, 0, False, Ccombo1Label, "", "", False)

        ' A reject ends the call with no report and Nothing returned.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            Gobjcon.Close()
            GoTo ck_end
        Else
            ' One row means only the header, with no report type to choose, so the call ends
            ' returning Nothing.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then Gobjcon.Close() : Exit Function Else GoTo x1
        End If
x1:
        ' The first ticked rate row wins, in the order of combo2label (rows 1 to 6). With nothing
        ' ticked, orderby falls back to 1.
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then orderby = 1 Else GoTo x2
        GoTo x6
x2:
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1 Then orderby = 2 Else GoTo x3
        GoTo x6
x3:
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(3, 1) = 1 Then orderby = 3 Else GoTo x4
        GoTo x6
x4:
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(4, 1) = 1 Then orderby = 4 Else GoTo x5
        GoTo x6
x5:
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(5, 1) = 1 Then orderby = 5 Else GoTo x55
        GoTo x6
x55:
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(6, 1) = 1 Then orderby = 6 Else orderby = 1
x6:
        Dim Show_Vat_Wise As Integer
        Dim byoperator As Integer
        ' Each flag depends on its row index in the option list passed to Sk_LoadCusparty.
        ' Reordering that list changes what each row sets.
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then Show_Vat_Wise = 1 Else Show_Vat_Wise = 0
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then byoperator = 1 Else byoperator = 0

        Dim List_With_Case As Integer

        Dim WeightFlag As Boolean = False

        Dim Show_Transacted_Bal As Integer

        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 1 Then Show_Transacted_Bal = 1 Else Show_Transacted_Bal = 0
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(4, 1) = 1 Then WeightFlag = True Else WeightFlag = False
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(5, 1) = 1 Then Chk_Order_column = True

        Dim asc_order As Integer = 0

        Dim Grouping_order As Integer = 0
        Dim Show_Op_Cl, Show_Vch_Type As Integer
        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(1, 1) = 1 Then Show_Op_Cl = 1 Else Show_Op_Cl = 0
        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(2, 1) = 1 Then Grouping_order = 1 Else Grouping_order = 0
        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(3, 1) = 1 Then asc_order = 1 Else asc_order = 0

        If SK_FrmCusparty.Check1.Checked = True Then
            List_With_Case = 1
        Else
            List_With_Case = 0
        End If

        Dim tx2 As String
        ' Val turns the five-character box into a number, so empty or non-numeric text becomes "0"
        ' before being passed on.
        tx2 = Val(SK_FrmCusparty.Text1.Text)
        ' Detail is tested first, then group summary, then summary, so a higher ticked row wins.
        ' If none is ticked, no report runs and the stack is returned unchanged.
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
            SK_FrmCusparty.Close()
            Gobjcon.Close()
            ' DispStack is passed ByVal, so the caller sees the new stack depth only through key
            ' "1" of the returned dictionary.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "SALES AND STOCK STATEMENT ALL DETAIL"
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = date91
            DispRecord(DispStack, 4) = date92
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(Show_Vat_Wise)
            DispRecord(DispStack, 8) = CStr(orderby)
            DispRecord(DispStack, 9) = CStr(List_With_Case)
            DispRecord(DispStack, 10) = CStr(Show_Op_Cl)
            DispRecord(DispStack, 11) = WeightFlag
            DispRecord(DispStack, 12) = Chk_Order_column
            NK_StockReconciliationAllDetail(myform, constring, date91, date92, cdt1, cdt2, asc_order, Show_Vat_Wise, orderby, List_With_Case, Show_Op_Cl, tx2, Show_Transacted_Bal, WeightFlag, Chk_Order_column, LoginOperator, RptMenuPath, RptLegend, letterformat)
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            SK_FrmCusparty.Close()
            Gobjcon.Close()
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "SALES AND STOCK STATEMENT ALL DETAIL"
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = date91
            DispRecord(DispStack, 4) = date92
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(Show_Vat_Wise)
            DispRecord(DispStack, 8) = CStr(orderby)
            DispRecord(DispStack, 9) = CStr(List_With_Case)
            DispRecord(DispStack, 10) = CStr(Show_Op_Cl)
            DispRecord(DispStack, 11) = Chk_Order_column
            StockReconciliationAllSummaryDetail(myform, constring, date91, date92, cdt1, cdt2, asc_order, Show_Vat_Wise, orderby, List_With_Case, Show_Op_Cl, Show_Transacted_Bal, WeightFlag, Chk_Order_column, LoginOperator, RptMenuPath, RptLegend, letterformat)
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            SK_FrmCusparty.Close()
            Gobjcon.Close()

            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "SALES AND STOCK STATEMENT ALL DETAIL"
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = date91
            DispRecord(DispStack, 4) = date92
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(Show_Vat_Wise)
            DispRecord(DispStack, 8) = CStr(orderby)
            DispRecord(DispStack, 9) = CStr(List_With_Case)
            DispRecord(DispStack, 10) = CStr(Show_Op_Cl)
            DispRecord(DispStack, 11) = Chk_Order_column
            StockReconciliationAllSummary(myform, constring, date91, date92, cdt1, cdt2, asc_order, Show_Vat_Wise, orderby, List_With_Case, Show_Op_Cl, Grouping_order, tx2, byoperator, Show_Transacted_Bal, WeightFlag, Chk_Order_column, LoginOperator, RptMenuPath, RptLegend, letterformat)

        Else
            SK_FrmCusparty.Close()
            Gobjcon.Close()
        End If
        ' Clearing first lets keys "1" and "2" be added again on every call, since
        ' ListDictionary.Add rejects a key that is already present.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        SalesStockStatementAll = retval11
        GoTo ck_end
ck_end:
    End Function

End Class
