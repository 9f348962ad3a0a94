Imports System.Data.OleDb
Imports System.Collections.Specialized
Imports Microsoft.Office.Interop.Access.Dao
Imports GaldaNex.JK_ModCommonForAll
Imports GaldaNex.common
Imports GaldaNex.ReportEssMfg


Partial Public Class ReportEssMfg
  Public Function K_Report_DailyMFGReport(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")

    ' Any failing statement is skipped and the next one runs, so an error in the report or
    ' history steps does not stop the function before the close and return.
    On Error Resume Next

    Dim dtm_P_DayShift As New DataTable
    pmsConnectionString = constring
    Dim pmsConn As New OleDbConnection

    pmsOpenConnection(pmsConn)
    Dim dictReturnDatatable As New ListDictionary
    myform.dg.DataSource = Nothing
    myform.dg.Rows.Clear()
    myform.dg.Columns.Clear()
    myform.lblGSTR.text = ""

    Dim EscButtonPressed As Boolean = False
    Call Sk_CallDateDialog(EscButtonPressed)
    ' On cancel, the function returns Nothing before the history changes.
    If EscButtonPressed = True Then pmsConn.Close() : Exit Function


    P_Dt1 = Format(cdt1, "dd/MM/yyyy")
    P_Dt2 = Format(cdt2, "dd/MM/yyyy")


    ' The new entry goes in the next row, so dispRecord needs a row at this index.
    DispStack += 1
    dispRecord(DispStack, 0) = "D.M. Water Report\Water Analysis|PMS|" & 5
    dispRecord(DispStack, 1) = myform
    dispRecord(DispStack, 2) = constring
    dispRecord(DispStack, 3) = CStr(P_Dt1)
    dispRecord(DispStack, 4) = CStr(P_Dt2)

    dispRecord(DispStack, 5) = CStr(cdt1)
    dispRecord(DispStack, 6) = CStr(cdt2)
    Call ar_Report_DailyMFGReport(myform, constring, P_Dt1, P_Dt2, cdt1, cdt2, dtm_P_DayShift, LoginOperator, "", "", 0)

    ' DispStack is passed ByVal, so callers get its new value only through key "1".
    Call dictReturnDatatable.Clear()
    Call dictReturnDatatable.Add("1", DispStack)
    Call dictReturnDatatable.Add("2", dispRecord)
    pmsConn.Close()

    Return dictReturnDatatable
  End Function

End Class
