Imports System.Data.OleDb

''' <summary>
''' Small helpers the reports call: Access-style DLookup, the report-type numbers, grid clearing and
''' the group-view selection text.
''' </summary>
Module SK_ModMfgHelpers
    ''' <summary>Selection text of the group/rate view picked in the last pick list.</summary>
    Public GroupView As String = ""

    ''' <summary>Report-type numbers stored after "|PMS|" in the history rows.</summary>
    Public Enum Enumrptm
        Evaluation_All_Without_Batch_Wise = 3
    End Enum

    ''' <summary>First value of Field in Table where Criteria holds (Nothing when none), as Access's DLookup.</summary>
    Public Function DLookup(ByVal Field As String, ByVal Table As String, Optional ByVal Criteria As String = "") As Object
        Dim cn As New OleDbConnection
        Try
            pmsOpenConnection(cn)
            Dim v As Object = New OleDbCommand("Select " & Field & " From " & Table & If(Criteria = "", "", " Where " & Criteria), cn).ExecuteScalar()
            Return If(IsDBNull(v), Nothing, v)
        Catch ex As Exception
            Return Nothing
        Finally
            cn.Close()
        End Try
    End Function

    ''' <summary>A date as yyyyMMdd text; anything else gives "".</summary>
    Public Function DateToString(ByVal d As Object) As String
        If TypeOf d Is Date OrElse (TypeOf d Is String AndAlso IsDate(d)) Then Return Format(CDate(d), "yyyyMMdd")
        Return ""
    End Function

    ''' <summary>Empties the report form's grid and its legend before a new report.</summary>
    Public Sub ClearBrowser(ByVal myform As Object)
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.Text = ""
    End Sub

    ''' <summary>Closes the pick list and progress window an earlier report left open and makes sure the connection is open.</summary>
    Public Sub CloseAllForms(ByVal owner As Object, ByVal cn As OleDbConnection)
        If SK_FrmCusparty IsNot Nothing AndAlso Not SK_FrmCusparty.IsDisposed Then SK_FrmCusparty.Close()
        JK_CloseProgressbar()
        pmsOpenConnection(cn)
    End Sub
End Module

''' <summary>Column layout helpers of the untested-materials report; it creates them but sets nothing on them.</summary>
Public Class DataHelper
End Class
Public Class DataHelperColDef
End Class
Public Class DataHelperColFormat
End Class
