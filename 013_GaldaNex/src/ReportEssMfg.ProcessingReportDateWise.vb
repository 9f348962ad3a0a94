Imports System.Data.OleDb
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.Collections.Specialized
Partial Public Class ReportEssMfg
    ''' <summary>
    ''' Returns a ListDictionary with key "1" holding the new history depth and "2" the history
    ''' array, or Nothing when the dialogs are cancelled.
    ''' </summary>
    Public Function ProcessingReportDateWise(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal ConstringMain As String = "", Optional ByVal FileMain As String = "", Optional ByVal MainFileP As String = "")
        On Error Resume Next
        With myform
            Dim tmpRecords As New DataTable
            pmsConnectionString = constring
            Dim Cn As New OleDbConnection
            Call pmsOpenConnection(Cn)
            Dim DprListDict As New ListDictionary
            ' The grid is cleared before any dialog, so cancelling leaves it empty.
            .dg.DataSource = Nothing
            .dg.Rows.Clear()
            .dg.Columns.Clear()
            .lblGSTR.text = ""
            Dim isCancel As Boolean = False
            Call Sk_CallDateDialog(isCancel)
            If isCancel = True Then Cn.Close() : Exit Function
            P_Dt1 = Format(cdt1, "dd/MM/yyyy")
            P_Dt2 = Format(cdt2, "dd/MM/yyyy")
            Dim Sql1, SFieldName, Width1, FieldWise1, Caption1 As Object
            Dim AgYesNo1 As Object
            Sql1 = "SELECT batchtablename From batchtable Order By Batchtablename"
            SFieldName = " Batch Table Name"
            Width1 = "200"
            FieldWise1 = "1"
            Caption1 = "Batch Table Name Selection"
            JK_LoadCusparty(Sql1, 0, SFieldName, Width1, FieldWise1, 1, Cn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, Caption1)

            If SK_FrmCusparty.JK_Close = True Then
                Cn.Close()
                Exit Function
            End If
            If SK_FrmCusparty.DataGridView1.RowCount = 0 Then
                Cn.Close()
                Exit Function
            End If

            AgYesNo1 = 0

            ' If any row is ticked, only ticked tables are used; if none is, every listed table
            ' is.
            For I1 As Integer = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
                If SK_FrmCusparty.DataGridView1.Rows(I1).Cells(0).Value = True Then
                    AgYesNo1 = 5
                    Exit For
                End If
            Next

            Dim AgYesNoBill As Object
            For I1 As Integer = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
                If (AgYesNo1 = 0 Or SK_FrmCusparty.DataGridView1.Rows(I1).Cells(0).Value = True) Then
                    ' AgYesNoBill starts as Nothing, which equals "" here, so the first name gets
                    ' no leading comma, e.g. tables A and B give 'A','B'.
                    If AgYesNoBill = "" Then
                        AgYesNoBill = "'" & SK_FrmCusparty.DataGridView1.Rows(I1).Cells(1).Value & "'"
                    Else
                        AgYesNoBill = AgYesNoBill & ",'" & SK_FrmCusparty.DataGridView1.Rows(I1).Cells(1).Value & "'"
                    End If
                End If
            Next

            ' The new entry goes one slot past the old depth, so dispRecord needs that row and at
            ' least eight columns.
            DispStack = DispStack + 1
            dispRecord(DispStack, 0) = "Production-Date Plan Wise|PMS|" & 5
            dispRecord(DispStack, 1) = myform
            dispRecord(DispStack, 2) = constring
            dispRecord(DispStack, 3) = CStr(P_Dt1)
            dispRecord(DispStack, 4) = CStr(P_Dt2)
            dispRecord(DispStack, 5) = CStr(cdt1)
            dispRecord(DispStack, 6) = CStr(cdt2)
            dispRecord(DispStack, 7) = CStr(AgYesNoBill)

            ar_ProcessingReportDateWise(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, AgYesNoBill, tmpRecords, LoginOperator, "", "", 0)

            DprListDict.Clear()
            ' Callers read the results back by these two keys.
            DprListDict.Add("1", DispStack)
            DprListDict.Add("2", dispRecord)
            Cn.Close()
            Return DprListDict
        End With
    End Function

End Class
