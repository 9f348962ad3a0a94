Imports System.Data.OleDb
Imports GaldaNex.JK_ModCommonForAll
Imports GaldaNex.common
Imports System.Math
Imports System.Collections.Specialized
Imports GaldaNex.cls_Common_Utility
Imports Microsoft.Office.Interop
Partial Public Class ReportEssMfg

    Function SK_ISlipRegisterSeriesWise(ByVal myform As Object, ByVal constring As String, _
  ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        ' Any failing step is skipped and execution goes on, so a failed open or report still
        ' returns the history.
        On Error Resume Next
        Dim dtReportData As New DataTable

        pmsConnectionString = constring
        Dim _OleDbConnection As New OleDbConnection
        pmsOpenConnection(_OleDbConnection)
        Dim dispcollect As New ListDictionary
        ' The data source is dropped first because Rows.Clear throws while the grid is bound.
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()

        myform.lblGSTR.text = ""

        Dim Cancel As Boolean = False
        Call Sk_CallDateDialog(Cancel)
        ' On cancel the grid stays empty and the function returns Nothing.
        If Cancel Then _OleDbConnection.Close() : Exit Function

        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")
        ' DispStack is ByVal, so the caller sees the new index only through the returned "1"
        ' entry.
        DispStack += 1
        dispRecord(DispStack, 0) = "Intimation Slip" & "|PMS|" & 3
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CType(P_Dt1, String)
        dispRecord(DispStack, 4) = CType(P_Dt2, String)
        dispRecord(DispStack, 5) = CType(cdt1, String)
        dispRecord(DispStack, 6) = CType(cdt2, String)
        Call ar_ISlipRegisterSeriesWise(myform, constring, CType(P_Dt1, String), CType(P_Dt2, String), cddt1, cddt2, dtReportData, LoginOperator, "", "", 0)
        dispcollect.Clear()
        dispcollect.Add("1", DispStack)
        dispcollect.Add("2", dispRecord)

        _OleDbConnection.Close()
        Return dispcollect
    End Function


End Class
