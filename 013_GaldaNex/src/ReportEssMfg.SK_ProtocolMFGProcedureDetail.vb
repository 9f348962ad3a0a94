Imports System.Data.OleDb
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop

Partial Public Class ReportEssMfg
    Public Function SK_ProtocolMFGProcedureDetail(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "") As Object
        On Error Resume Next
        common.pmsConnectionString = constring
        Dim rsRecord As Object
        Dim cn As New OleDbConnection
        common.pmsOpenConnection(cn)

        Dim als As New Collections.Specialized.ListDictionary()
        '-- initialize the grid value
        myform.dg.DataSource = Nothing
       
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""
        ' Push one level; slots 0 to 6 of this row hold the title, form, connection string and
        ' four period values.
        DispStack = DispStack + 1
        dispRecord(DispStack, 0) = "Protocol Mfg Procedure Detail" & "|" & "PMS" & "|" & "" & CStr(3)
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        ' Periods are taken from the shared module values, not from cddt1 and cddt2.
        dispRecord(DispStack, 3) = CStr(JK_ModCommonForAll.P_Dt1)
        dispRecord(DispStack, 4) = CStr(JK_ModCommonForAll.P_Dt2)
        dispRecord(DispStack, 5) = CStr(JK_ModCommonForAll.cdt1)
        dispRecord(DispStack, 6) = CStr(JK_ModCommonForAll.cdt2)
        Call ar_ProtocolMFGProcedureDetail(myform, constring, CStr(JK_ModCommonForAll.P_Dt1), CStr(JK_ModCommonForAll.P_Dt2), cddt1, cddt2, rsRecord, LoginOperator, "", "", 0)
        als.Clear()
        ' DispStack is passed ByVal, so the new depth reaches the caller only through key "1"; key
        ' "2" carries the record array.
        als.Add("1", DispStack)
        als.Add("2", dispRecord)
        cn.Close()
        Return als
    End Function
End Class
