Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility
Imports System.Drawing.Printing
Imports System

Imports System.Data.SqlClient
Partial Public Class ReportEssMfg
    Function StockReconciliationAllSummary_Mfg(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        On Error Resume Next
        pmsConnectionString = constring
        Dim Returned
        Dim CuspartyConnection As System.Data.OleDb.OleDbConnection
        Dim locConnection As New System.Data.OleDb.OleDbConnection
        pmsOpenConnection(locConnection)
        Dim dsReportParameters As New System.Collections.Specialized.ListDictionary
        ' The grid is emptied before any dialog, so cancelling leaves it blank rather than showing
        ' the previous report.
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""
        Dim rRetval As Boolean = False
        Call Sk_CallDateDialog(rRetval)
        ' When the date dialog returns True, the function returns Nothing instead of the parameter
        ' dictionary.
        If rRetval = True Then
            locConnection.Close()
            Return Returned
        End If
        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")

        ' The six comma-separated rates become grid rows in this order, and the row index becomes
        ' ZFlagFM. Ticking NET RATE (row 4) gives ZFlagFM 4.
        Dim ZRateType$ = "|SL|PURCHASE RATE,SALE RATE,TRADE RATE,INST RATE,NET RATE,MRP RATE"
        Dim ZCaption$ = "Select"
        Dim ZCaptionLen$ = "300"
        Dim ZCaptionRowLimit$ = "1"
        Dim ZRtSL$ = "Op./Cl. Amt. Without Free"
        Dim ZCaptionSL$ = "Select"
        Dim ZCaptionLenSL$ = "300"
        Dim ZCaptionRowLimitSL$ = "1"
        Dim ZCaptionOfForm$ = "Select Rate Wise Op/Cl Amt Report"
        Dim ZFlagFM, ZFlagS
        Call JK_LoadCusparty(ZRateType, 1, ZCaption, ZCaptionLen, ZCaptionRowLimit, 2, CuspartyConnection, 0, "", "", ZRtSL, 1, ZCaptionSL, ZCaptionLenSL, ZCaptionRowLimitSL, 1, CuspartyConnection, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, ZCaptionOfForm)
        If SK_FrmCusparty.JK_Close = True Then locConnection.Close() : Exit Function
        ' The first ticked row wins. If no row is ticked, the purchase-rate basis (0) is used.
        If SK_FrmCusparty.DataGridView1.Rows(0).Cells(0).Value = True Then
            ZFlagFM = 0
        ElseIf SK_FrmCusparty.DataGridView1.Rows(1).Cells(0).Value = True Then
            ZFlagFM = 1
        ElseIf SK_FrmCusparty.DataGridView1.Rows(2).Cells(0).Value = True Then
            ZFlagFM = 2
        ElseIf SK_FrmCusparty.DataGridView1.Rows(3).Cells(0).Value = True Then
            ZFlagFM = 3
        ElseIf SK_FrmCusparty.DataGridView1.Rows(4).Cells(0).Value = True Then
            ZFlagFM = 4
        ElseIf SK_FrmCusparty.DataGridView1.Rows(5).Cells(0).Value = True Then
            ZFlagFM = 5
        Else
            ZFlagFM = 0
        End If
        ' ZFlagS is 1 only when the single free-goods option row is ticked.
        If SK_FrmCusparty.DataGridView2.Rows(0).Cells(0).Value = True Then
            ZFlagS = 1
        Else
            ZFlagS = 0
        End If
        ' DispStack is passed ByVal, so the new depth reaches the caller only through key "1". The
        ' dispRecord rows are written into the caller's own array.
        DispStack = DispStack + 1
        dispRecord(DispStack, 0) = "Sales & Stock Statement-All Summary|PMS|" & CStr(5)
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(JK_ModCommonForAll.P_Dt1)
        dispRecord(DispStack, 4) = CStr(JK_ModCommonForAll.P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)
        dispRecord(DispStack, 7) = CStr(ZFlagFM)
        dispRecord(DispStack, 8) = CStr(ZFlagS)
        ar_StockReconciliationAllSummary_Mfg(myform, constring, JK_ModCommonForAll.P_Dt1, JK_ModCommonForAll.P_Dt2, cddt1, cddt2, ZFlagFM, ZFlagS, Nothing, LoginOperator, "", "", 0)

        dsReportParameters.Clear()
        dsReportParameters.Add("1", DispStack)
        dsReportParameters.Add("2", dispRecord)


        locConnection.Close()
        Return dsReportParameters
    End Function
End Class
