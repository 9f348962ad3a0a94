Imports GaldaNex.MDIMainPhrm
Imports System.Data.OleDb
Imports GaldaNex.common
Imports System.Data
Imports System.Collections.Specialized
Imports ADODB
Imports Microsoft.Office.Interop.Access.Dao
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class ReportEssMfg

    Function SK_ProtocolBMREquipmentsDetail(ByVal myForm As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        On Error Resume Next

        Dim dtrecord As New Data.DataTable

        pmsConnectionString = constring

        Dim cn_OleDB As New OleDbConnection
        pmsOpenConnection(cn_OleDB)

        Dim resultv As New ListDictionary

        myForm.dg.DataSource = Nothing
        myForm.dg.Rows.Clear()
        myForm.dg.Columns.Clear()
        myForm.lblGSTR.text = ""

        DispStack = DispStack + 1
        dispRecord(DispStack, 0) = "Protocol Equipments Detail|PMS|" & 3
        dispRecord(DispStack, 1) = myForm
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cddt1)
        dispRecord(DispStack, 6) = CStr(cddt2)

        ar_ProtocolBMREquipmentsDetail(myForm, constring, P_Dt1, P_Dt2, cddt1, cddt2, dtrecord, LoginOperator, "", "", 0)

        resultv.Clear()
        resultv.Add("1", DispStack)
        resultv.Add("2", dispRecord)

        cn_OleDB.Close()

        SK_ProtocolBMREquipmentsDetail = resultv
    End Function
End Class
