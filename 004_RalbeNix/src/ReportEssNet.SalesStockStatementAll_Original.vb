Option Strict Off
Option Explicit On
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft

Partial Public Class ReportEssNet

    ''' <summary>
    ''' Runs the sales and stock statement: settles the period, shows the option dialog, logs the
    ''' request on DispStack/DispRecord and calls the chosen report. It returns retval11, or Nothing
    ''' if the user cancels or no option rows exist.
    ''' </summary>
    Function SalesStockStatementAll_Original(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = False)

        ' Any failing statement is skipped and the next one runs, so a failed open or grid read
        ' does not stop the report.
        On Error Resume Next
        Dim oldcdt1 As Date
        Dim rptopt1, cb, di, rept1, rept2, Cmbcpdesc, cpname As String
        Dim optsorttype As Integer
        Dim mintrow As Integer
        Dim valid1 As Integer
        Dim prodcode As String
        Dim mdtype, mpostingtype, mrate, msc, cmptradeterms As Integer
        Dim DispCasewise, DispChallan, DispClstk As Integer
        Dim dlvpt As String
        Dim MMod As String
        Dim DispChln As Integer
        Dim DispInst As Integer
        Dim DS As Integer
        Dim RDS As Integer

        Dim sqlconn1 As New ADODB.Connection
        Dim rs1 As New ADODB.Recordset

        sqlconn1.Open(constring)

        myform.mshflexgrid1.Rows = 0
        myform.mshflexgrid1.Cols = 0

        ' cdt1 and cdt2 are class-level, not local. They are seeded from the arguments so later
        ' steps see the caller's period.
        cdt1 = cddt1
        cdt2 = cddt2


        If UseReportDateUniv = False Then
            rs1 = New ADODB.Recordset
            rept1 = "SELECT yearfrom, yearto,prefix From company"
            ' Cursor type 3 is a static cursor. Only the first company row is read.
            rs1.Open(rept1, sqlconn1, 3)

            ' An unset Date shows as midnight, so a bare "12:00:00 AM" means no date was given.
            ' The company financial year is used instead.
            If (Not IsDate(cdt1)) Or (cdt1 = "12:00:00 AM") Or (Not IsDate(cdt2)) Or (cdt2 = "12:00:00 AM") Then
                cdt1 = rs1.Fields("yearfrom").Value : cdt1.AddDays(-1)
                cdt2 = rs1.Fields("yearto").Value : cdt1.AddDays(1)

                oldcdt1 = rs1.Fields("yearfrom").Value : cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If


            rs1.Close()
            rs1 = Nothing

            ' A dialog result of 5 ends here, before anything is logged.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                sqlconn1.Close()
                Exit Function
            End If
        Else
            If (Not IsDate(cddt1)) Or (cddt1 = "12:00:00 AM") Or (Not IsDate(cddt2)) Or (cddt2 = "12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    sqlconn1.Close()
                    Exit Function
                End If
            End If
        End If


        ' The dates are fixed to MM/dd/yyyy whatever the locale. The reports and the log receive
        ' these strings.
        cb = Format(cdt1, "MM/dd/yyyy")
        di = Format(cdt2, "MM/dd/yyyy")

        Dim FBCheck0 As Integer
        Dim FBCheck1 As Integer
        Dim FBCheck2 As Integer
        Dim FBCheck3 As Integer
        Dim cHALAN As Integer
        Dim FBOPCaseCheck As Integer
        Dim lessthanqty As String
        Dim RecieptDispatch As Integer
        Dim OPCasewise As Integer


        cddt1 = cdt1
        cddt2 = cdt2


        rept1 = "|SL|DETAIL, GROUP SUMMARY, SUMMARY"
        rept2 = "|SL|PURCHASE RATE, SALE RETE, TRADE RATE, INST RATE, NET RATE, MRP RATE"
        SK_FrmCusparty.Text1.MaxLength = 5
        Dim titl As String
        titl = "Select Invoice Type /Rate Wise"
        Call Sk_LoadCusparty(rept1, 1, "SELECT TYPE", "2000", "1", 2, sqlconn1, 0, "QTY LESS THAN ", "Include Qty Total", rept2, 1, "Select Type", "2000", "1", 2, sqlconn1, "Op./Cl. Amt. Without Free,With Weight,Show Only Transacted Product", 1, "Select Type", "4000", "1", 1, sqlconn1, "Show In Case,With Case,Exclude Chalan", 1, "SelectCase", "2000", "1", 2, sqlconn1, "", 0, 0, 0, 0, 0, 0, 0, False, titl, "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            sqlconn1.Close()
            Exit Function
        End If
        ' One row is only the header, so there is no report type to pick.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            sqlconn1.Close()
            Exit Function
        End If

        rept1 = "DETAIL, GROUP SUMMARY, SUMMARY"

        ' Rows 1 to 6 follow the six rate names in rept2. The first row set to 1 wins, and row 1
        ' is the default.
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
            optsorttype = 1
        ElseIf SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1 Then
            optsorttype = 2
        ElseIf SK_FrmCusparty.MSHFlexGrid2.TextMatrix(3, 1) = 1 Then
            optsorttype = 3
        ElseIf SK_FrmCusparty.MSHFlexGrid2.TextMatrix(4, 1) = 1 Then
            optsorttype = 4
        ElseIf SK_FrmCusparty.MSHFlexGrid2.TextMatrix(5, 1) = 1 Then
            optsorttype = 5
        ElseIf SK_FrmCusparty.MSHFlexGrid2.TextMatrix(6, 1) = 1 Then
            optsorttype = 6
        Else
            optsorttype = 1
        End If

        '|SL|PURCHASE RATE, SALE RETE, TRADE RATE, INST RATE, NET RATE, MRP RATE"

        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
            ' Rows 1 to 3 give FBCheck0, FBOPCaseCheck and cmptradeterms, in that order.
            FBCheck0 = 1
        Else
            FBCheck0 = 0
        End If
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
            FBOPCaseCheck = 1
        Else
            FBOPCaseCheck = 0
        End If
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 1 Then
            cmptradeterms = 1
        Else
            cmptradeterms = 0
        End If


        msc = 0
        RecieptDispatch = 0

        ' Rows 1 to 3 give DispClstk, OPCasewise and msc, in that order.
        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(1, 1) = 1 Then
            DispClstk = 1
        Else
            DispClstk = 0
        End If
        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(2, 1) = 1 Then
            OPCasewise = 1
        Else
            OPCasewise = 0
        End If
        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(3, 1) = 1 Then
            msc = 1
        Else
            msc = 0
        End If
        If SK_FrmCusparty.Check1.Checked Then
            DispChln = 1
        Else
            DispChln = 0
        End If
        ' Val turns an empty or non-numeric entry into 0. For example, "12a" gives 12.
        lessthanqty = Val(SK_FrmCusparty.Text1.Text)

        ' Rows 1 to 3 are DETAIL, GROUP SUMMARY and SUMMARY. If none is set, no report runs but
        ' retval11 is still returned.
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then            'DETAIL
            SK_FrmCusparty.Close()
            sqlconn1.Close()
            ' Each request takes the next DispStack slot. Columns 0 to 10 keep the arguments
            ' needed to show it again.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "SALES AND STOCK STATEMENT ALL DETAIL"
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = cb
            DispRecord(DispStack, 4) = di
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(FBCheck0)
            DispRecord(DispStack, 8) = CStr(optsorttype)
            DispRecord(DispStack, 9) = CStr(DispChln)
            DispRecord(DispStack, 10) = CStr(DispClstk)
            Call NK_StockReconciliationAllDetail(myform, constring, cb, di, cdt1, cdt2, msc, FBCheck0, optsorttype, DispChln, DispClstk, lessthanqty, cmptradeterms, LoginOperator, RptMenuPath, RptLegend, letterformat)

        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then  'GROUP SUMMARY
            SK_FrmCusparty.Close()
            sqlconn1.Close()
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "SALES AND STOCK STATEMENT ALL DETAIL"
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = cb
            DispRecord(DispStack, 4) = di
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(FBCheck0)
            DispRecord(DispStack, 8) = CStr(optsorttype)
            DispRecord(DispStack, 9) = CStr(DispChln)
            DispRecord(DispStack, 10) = CStr(DispClstk)

            Call StockReconciliationAllSummaryDetail(myform, constring, cb, di, cdt1, cdt2, msc, FBCheck0, optsorttype, DispChln, DispClstk, cmptradeterms, LoginOperator, RptMenuPath, RptLegend, letterformat)

        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then 'SUMMARY-last
            SK_FrmCusparty.Close()
            sqlconn1.Close()
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "SALES AND STOCK STATEMENT ALL DETAIL"
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = cb
            DispRecord(DispStack, 4) = di
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(FBCheck0)
            DispRecord(DispStack, 8) = CStr(optsorttype)
            DispRecord(DispStack, 9) = CStr(DispChln)
            DispRecord(DispStack, 10) = CStr(DispClstk)
            Call StockReconciliationAllSummary(myform, constring, cb, di, cdt1, cdt2, msc, FBCheck0, optsorttype, DispChln, DispClstk, OPCasewise, lessthanqty, FBOPCaseCheck, cmptradeterms, LoginOperator, RptMenuPath, RptLegend, 0)
        Else
            SK_FrmCusparty.Close()
            sqlconn1.Close()
        End If
        ' retval11 is shared across calls, so earlier entries are cleared. Key "1" holds DispStack
        ' and key "2" holds DispRecord.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        Return retval11
    End Function

End Class
