Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Imports System.Math
Partial Public Class ReportEssMfg

    Public Function Sk_UntestedRawMaterials(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        On Error Resume Next

        Dim GotCddt As Boolean
        Dim co0 As OleDbConnection
        Dim dt1 As New DataTable

        pmsConnectionString = constring
        co0 = New OleDbConnection
        pmsOpenConnection(co0)

        ' Unbind before clearing rows, because clearing rows of a data-bound grid throws.
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""

        GotCddt = False
        Call Sk_CallDateDialog(GotCddt)
        ' A True flag ends the function before the history is written, leaving the grid empty.
        If GotCddt = True Then
            co0.Close()
            Exit Function
        End If

        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")

        ' DispStack is passed ByVal, so the new depth reaches the caller only through key "1" of
        ' the returned dictionary, while rows written to dispRecord land in the caller's array.
        DispStack = DispStack + 1
        dispRecord(DispStack, 0) = "Un Tested Raw Material|PMS|" & 3
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)
        Call ar_UntestedRawMaterials(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, dt1, LoginOperator, "", "", 0)

        Dim ListofReports2 As New Specialized.ListDictionary
        ListofReports2.Clear()
        ListofReports2.Add("1", DispStack)
        ListofReports2.Add("2", dispRecord)

        co0.Close()
        Return ListofReports2
    End Function
End Class
