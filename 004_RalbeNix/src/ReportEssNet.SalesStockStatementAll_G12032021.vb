Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Math
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Asks for the period and report options, runs the detail, group-summary or summary report,
    ''' and records its parameters in DispRecord at the next DispStack slot. It returns retval11,
    ''' with key "1" holding the stack depth and key "2" holding DispRecord.
    ''' </summary>
    Function SalesStockStatementAll_G12032021(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' From here on, any statement that raises an error is skipped and the next one runs.
        On Error Resume Next
        Dim dbSales As ADODB.Connection
        Dim dbnew As New clsPmsErrorLog
        dbSales = New ADODB.Connection
        dbSales.Open(constring)
        ' The output grid is emptied before any prompt, so an early exit leaves it blank rather
        ' than showing an earlier report.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        cdt1 = cddt1
        cdt2 = cddt2


        Dim cdtgen1 As String
        Dim cdtgen2 As String
        Dim showinmrp As Integer
        Dim showinkurtaj As Integer
        If UseReportDateUniv = False Then
            Dim dbsmrec As New ADODB.Recordset
            Dim sel, selindate, selqty As String
            Dim s As Date, ftoday As String
            Dim m, y As Integer
            Dim cd1 As Date

            sel = "SELECT yearfrom, yearto,prefix From company"
            dbsmrec.Open(sel, dbSales, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            ' Comparing with "12:00:00 AM" catches a Date that was never set, since its default
            ' value is midnight with no date part.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = dbsmrec.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = dbsmrec.Fields("yearto").Value
                cdt1.AddDays(1)
                s = dbsmrec.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2

            End If
            dbsmrec.Close()
            Dim ret As Integer
            ' A dialog result of 5 ends the call before any option is asked for, and the function
            ' then returns Nothing.
            ret = Sk_CallDateDialog(constring, 0)
            If ret = 5 Then
                dbSales.Close()
                Exit Function
            End If
        Else

            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                Dim ret As Integer
                ret = Sk_CallDateDialog(constring, 0)
                If ret = 5 Then
                    dbSales.Close()
                    Exit Function
                End If
            End If
        End If


        Dim cdt21 As String
        Dim cdt11 As String
        ' These are month-first strings. For example, 31 March 2021 becomes 03/31/2021. The report
        ' routines receive both these strings and the Date values.
        cdt11 = Format(cdt1, "MM/dd/yyyy")
        cdt21 = Format(cdt2, "MM/dd/yyyy")


        cddt1 = cdt1
        cddt2 = cdt2

        ' The item order fixes the row numbers read back below: DETAIL is row 1, GROUP SUMMARY is
        ' row 2 and SUMMARY is row 3.
        cdtgen1 = "|SL|DETAIL, GROUP SUMMARY, SUMMARY"
        ' Row order maps to typ 1 to 6. For example, NET RATE is the fifth item, so it gives typ
        ' 5.
        cdtgen2 = "|SL|PURCHASE RATE, SALE RETE, TRADE RATE, INST RATE, NET RATE, MRP RATE"


        SK_FrmCusparty.Text1.MaxLength = 5
        Dim head1 As String
        head1 = "Select Invoice Type /Rate Wise"
        ' Every option grid below is read by fixed row number, so the order of items in these
        ' strings must stay in step with those reads.
        Sk_LoadCusparty(cdtgen1, 1, "SELECT TYPE", "2000", "1", 2, dbSales, 0, "QTY LESS THAN ", "Include Qty Total", cdtgen2, 1, "Select Type", "2000", "1", 2, dbSales, "Op./Cl. Amt. Without Free,With Weight,Show Only Transacted Product,|SL|Order By Product", 1, "Select Type", "4000", "1", 1, dbSales, "Show In Case,With Case,Exclude Chalan", 1, "SelectCase", "2000", "1", 2, dbSales, "", 0, 0, 0, 0, 0, 0, 0, False, head1, "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            dbSales.Close()
            Exit Function
        End If
        ' A single row is only the header, which means there is nothing to choose from.
        If SK_FrmCusparty.MSHFlexGrid1.rows = 1 Then
            dbSales.Close()
            Exit Function
        End If
        Dim typ As Integer
        ' The first checked row wins. If no row is checked, typ falls back to 1.
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
            typ = 1
        ElseIf SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1 Then
            typ = 2
        ElseIf SK_FrmCusparty.MSHFlexGrid2.TextMatrix(3, 1) = 1 Then
            typ = 3
        ElseIf SK_FrmCusparty.MSHFlexGrid2.TextMatrix(4, 1) = 1 Then
            typ = 4
        ElseIf SK_FrmCusparty.MSHFlexGrid2.TextMatrix(5, 1) = 1 Then
            typ = 5
        ElseIf SK_FrmCusparty.MSHFlexGrid2.TextMatrix(6, 1) = 1 Then
            typ = 6
        Else
            typ = 1
        End If


        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
            showinmrp = 1
        Else
            showinmrp = 0
        End If

        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
            showinkurtaj = 1
        Else
            showinkurtaj = 0
        End If


        Dim shwtotalqty As Integer
        Dim showinprate As Integer
        Dim rejectwithweight As Boolean = False
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 1 Then
            shwtotalqty = 1
        Else
            shwtotalqty = 0
        End If

        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(4, 1) = 1 Then
            rejectwithweight = True
        Else
            rejectwithweight = False
        End If


        Dim showopcl As Integer = 0
        Dim showinvestornos As Integer = 0
        Dim showReportoption As Integer
        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(1, 1) = 1 Then
            showinvestornos = 1
        Else
            showinvestornos = 0
        End If

        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(2, 1) = 1 Then
            showReportoption = 1
        Else
            showReportoption = 0
        End If

        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(3, 1) = 1 Then
            showopcl = 1
        Else
            showopcl = 0
        End If
        Dim showinwithcasecalc As Integer
        If SK_FrmCusparty.Check1.Checked = True Then
            showinwithcasecalc = 1
        Else
            showinwithcasecalc = 0
        End If
        Dim valids As String
        ' Val gives 0 for empty or non-numeric text. The result is kept as a string.
        valids = Val(SK_FrmCusparty.Text1.Text)
        ' The first checked report row decides which report runs. If none is checked, no report
        ' runs and DispStack is returned unchanged.
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            SK_FrmCusparty.Close()
            dbSales.Close()
            ' The stack is incremented before writing, so entries start at index 1. Column 0 holds
            ' the title, and columns 1 to 10 follow the same layout in every branch.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "SALES AND STOCK STATEMENT ALL DETAIL"
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = cdt11
            DispRecord(DispStack, 4) = cdt21
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(showinmrp)
            DispRecord(DispStack, 8) = CStr(typ)
            DispRecord(DispStack, 9) = CStr(showinwithcasecalc)
            DispRecord(DispStack, 10) = CStr(showinvestornos)
            DispRecord(DispStack, 11) = rejectwithweight

            NK_StockReconciliationAllDetail(myform, constring, cdt11, cdt21, cdt1, cdt2, showopcl, showinmrp, typ, showinwithcasecalc, showinvestornos, valids, shwtotalqty, rejectwithweight, LoginOperator, RptMenuPath, RptLegend, letterformat)
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            SK_FrmCusparty.Close()
            dbSales.Close()
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "SALES AND STOCK STATEMENT ALL DETAIL"
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = cdt11
            DispRecord(DispStack, 4) = cdt21
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(showinmrp)
            DispRecord(DispStack, 8) = CStr(typ)
            DispRecord(DispStack, 9) = CStr(showinwithcasecalc)
            DispRecord(DispStack, 10) = CStr(showinvestornos)

            StockReconciliationAllSummaryDetail(myform, constring, cdt11, cdt21, cdt1, cdt2, showopcl, showinmrp, typ, showinwithcasecalc, showinvestornos, shwtotalqty, rejectwithweight, LoginOperator, RptMenuPath, RptLegend, letterformat)
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
            SK_FrmCusparty.Close()
            dbSales.Close()
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "SALES AND STOCK STATEMENT ALL DETAIL"
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = cdt11
            DispRecord(DispStack, 4) = cdt21
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(showinmrp)
            DispRecord(DispStack, 8) = CStr(typ)
            DispRecord(DispStack, 9) = CStr(showinwithcasecalc)
            DispRecord(DispStack, 10) = CStr(showinvestornos)

            StockReconciliationAllSummary(myform, constring, cdt11, cdt21, cdt1, cdt2, showopcl, showinmrp, typ, showinwithcasecalc, showinvestornos, showReportoption, valids, showinkurtaj, shwtotalqty, rejectwithweight, LoginOperator, RptMenuPath, RptLegend, 0)
        Else
            SK_FrmCusparty.Close()
            dbSales.Close()
        End If
        ' retval11 is a single shared object that is cleared and refilled on each call. Any
        ' reference returned earlier therefore sees the new contents.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)


        SalesStockStatementAll_G12032021 = retval11



    End Function


End Class
