Imports System.Data.OleDb
Imports System.Math
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop
Imports EssClassLibrary
Imports System.Collections.Specialized
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Data.SqlClient

Partial Public Class ReportEssMfg

    Public Function Sk_PackQCRegister(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal ConstringMain As String = "", Optional ByVal FileMain As String = "", Optional ByVal MainFileP As String = "") As Object
        On Error Resume Next
        Dim ADORs As New DataTable
        pmsConnectionString = constring
        Dim ADORsConn As New OleDbConnection
        pmsOpenConnection(ADORsConn)
        Dim DispTable As ListDictionary = New ListDictionary
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""

        Dim MadeDisp As Boolean
        Sk_CallDateDialog(MadeDisp)
        ' If MadeDisp returns True, the function exits here, returning Nothing and adding no
        ' history entry.
        If MadeDisp Then
            ADORsConn.Close()
            Exit Function
        End If
        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")

        ' DispStack is passed by value, so the caller sees the new depth only through the returned
        ' dictionary.
        DispStack = DispStack + 1
        ' dispRecord needs a row at the new depth and seven columns; these writes reach the
        ' caller's array.
        dispRecord(DispStack, 0) = "Pack Material Q.C. Register|PMS|" & 3
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)

        ar_PackQCRegister(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, ADORs, LoginOperator, "", "", 0, "", "", "")

        ' :: Storing Dispatch Screen
        DispTable.Clear()
        ' The depth is stored under key "1" and the history array under "2".
        DispTable.Add("1", DispStack)
        DispTable.Add("2", dispRecord)

        ADORsConn.Close()

        Sk_PackQCRegister = DispTable

    End Function

End Class
