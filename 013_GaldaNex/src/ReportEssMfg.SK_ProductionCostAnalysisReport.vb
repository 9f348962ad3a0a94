Option Strict Off
Option Explicit On

Imports System
Imports VB = Microsoft.VisualBasic
Imports System.Collections.Specialized
Imports System.Data.OleDb
Imports adodb
Imports System.Windows.Forms

Partial Public Class ReportEssMfg

    Public Function SK_ProductionCostAnalysisReport(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object,
            ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String,
            Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "") As Object

        ' Errors are never raised here; up to the stack write any failing step is skipped and
        ' execution carries on.
        On Error Resume Next
        pmsConnectionString = constring
        Dim dt As Object
        Dim data1 As Object
        Dim Ccn As New OleDb.OleDbConnection
        pmsOpenConnection(Ccn)
        Dim AllRecords As New ListDictionary
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""
        Dim flg As Boolean = False
        Call JK_ModCommonForAll.Sk_CallDateDialog(flg)
        If flg Then
            Ccn.Close()
            ' Cancelling the date dialog returns Nothing, because data1 is never assigned, so
            ' callers must check for it before reading the history.
            Return data1
        End If
        P_Dt1 = VB.Format(cdt1, "yyyy/MM/dd")
        P_Dt2 = VB.Format(cdt2, "yyyy/MM/dd")
        ' The pointer moves up before writing, so each opened report takes a fresh slot. A failing
        ' stack write ends it and Nothing is returned.
        On Error GoTo ErrHandler
        DispStack += 1
        dispRecord(DispStack, 0) = "Production - Product Cost Analysis |PMS|" & 3
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)
        ar_ProductionCostAnalysisReport(myform, constring, CStr(P_Dt1), CStr(P_Dt2), cddt1, cddt2, dt, LoginOperator, "", "", 0)
        AllRecords.Clear()
        ' Callers read the new stack depth under key "1" and the updated record array under key
        ' "2".
        AllRecords.Add("1", DispStack)
        AllRecords.Add("2", dispRecord)
        Ccn.Close()
        Return AllRecords
ErrHandler:
        Ccn.Close()
        Return Nothing
    End Function

End Class
