Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Interaction
Imports Microsoft.VisualBasic.VBMath
Imports System.Collections
Imports System.Collections.Specialized
Partial Public Class ReportEssMfg
#Region "Report 3.Production Report"

    ''' <summary>
    ''' Returns a ListDictionary with the new stack depth under "1" and the record array under "2".
    ''' Returns Nothing if the date dialog is cancelled.
    ''' </summary>
    Function MR_Productionout( _
          ByVal myform As Object, _
          ByVal constring As String, _
          ByVal UseReportDateUniv As Object, _
          ByVal cddt1 As Date, _
          ByVal cddt2 As Date, _
          ByVal DispStack As Object, _
          ByVal dispRecord(,) As Object, _
          ByVal LoginOperator As String, _
          Optional ByVal RptMenuPath As String = "", _
          Optional ByVal RptLegend As String = "") _
          As Object
        On Error Resume Next
        Dim rsReportout As Data.DataTable

        Dim CN As New OleDbConnection
        common.pmsConnectionString = constring
        common.pmsOpenConnection(CN)
        Dim Binddata1 As New Collections.Specialized.ListDictionary()


        ' Unbind the grid first, because Rows.Clear throws on a data-bound DataGridView.
        myform.dg.DataSource = Nothing

        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""
        Dim Cancelled As Boolean = False
        Sk_CallDateDialog(Cancelled)
        ' A cancel returns before the stack changes, so no entry is recorded.
        If (Cancelled) Then
            CN.Close()
            Return (Nothing)
        End If
        JK_ModCommonForAll.P_Dt1 = VB.Format$(JK_ModCommonForAll.cdt1, "dd/MM/yyyy")
        JK_ModCommonForAll.P_Dt2 = VB.Format$(JK_ModCommonForAll.cdt2, "dd/MM/yyyy")

        ' DispStack is ByVal, so the caller gets the new depth only from the result. For example,
        ' depth 2 fills row 3 and returns 3.
        DispStack = DispStack + 1
        dispRecord(DispStack, 0) = "Production Detail|PMS|" & 3

        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(JK_ModCommonForAll.cdt1)
        dispRecord(DispStack, 6) = CStr(JK_ModCommonForAll.cdt2)

        ar_Productionout(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, _
                              rsReportout, LoginOperator, "", "", 0)

        Binddata1.Clear()

        Binddata1.Add("1", DispStack)
        Binddata1.Add("2", dispRecord)

        CN.Close()

        Return Binddata1

    End Function
#End Region

End Class
