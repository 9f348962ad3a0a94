Imports System.Data.OleDb
Imports System.Collections.Specialized
Imports System.Globalization.CultureInfo
Imports Microsoft.VisualBasic.ControlChars
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.Runtime.InteropServices
Imports Microsoft.Office
Imports Microsoft.Office.Interop

Partial Public Class ReportEssMfg


#Region "ProductionPlan"

    ''' <summary>
    ''' Returns a ListDictionary with the new history depth under "1" and the history array under
    ''' "2". Returns Nothing when the selection is closed or empty.
    ''' </summary>
    Function ProductionPlan(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, _
                            ByVal DispStack As Object, ByVal dispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")

        On Error Resume Next

        pmsConnectionString = constring
        Dim cndD As New OleDbConnection
        Call pmsOpenConnection(cndD)

        Dim dispRecordws As ListDictionary = New ListDictionary

        Call ClearBrowser(myform)

        Dim dtData As DataTable = New DataTable()

        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")

        Dim cmbt As String = "select batchtable.* from batchtable order by batchtablename"
        Call JK_LoadCusparty(cmbt, 0, " Batch Table Name", "2000", "1", 1, Nothing, 1, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, "Batch Table Selection")

        ' Closing the selection form stops the function before the history is touched.
        If SK_FrmCusparty.JK_Close = True Then
            cndD.Close()
            Exit Function
        End If

        If SK_FrmCusparty.DataGridView1.RowCount = 0 Then cndD.Close() : Exit Function

        Dim SQrybatch As String
        Dim chinT As Integer = 0
        ' chinT becomes nonzero only if at least one row is ticked.
        For i As Integer = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
            If SK_FrmCusparty.DataGridView1.Rows(i).Cells(0).Value = True Then
                chinT = 5
                Exit For
            End If
        Next

        ' When no row is ticked, every listed batch table is included.
        For i As Integer = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
            If chinT = 0 OrElse SK_FrmCusparty.DataGridView1.Rows(i).Cells(0).Value = True Then
                If SQrybatch = "" Then
                    ' Builds a comma-separated quoted list with apostrophes doubled, e.g. A and
                    ' O'B give 'A','O''B'.
                    SQrybatch = "'" & Replace(SK_FrmCusparty.DataGridView1.Rows(i).Cells(1).Value & "", "'", "''") & "'"
                Else
                    SQrybatch = SQrybatch & ",'" & Replace(SK_FrmCusparty.DataGridView1.Rows(i).Cells(1).Value & "", "'", "''") & "'"
                End If
            End If
        Next

        ' DispStack is passed ByVal, so the caller learns the new depth only from key "1".
        DispStack = DispStack + 1
        dispRecord(DispStack, 0) = "Production Planning-Production Plan (Stock Status)|PMS|" & CStr(5)
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = P_Dt1
        dispRecord(DispStack, 4) = P_Dt2
        dispRecord(DispStack, 5) = cdt1
        dispRecord(DispStack, 6) = cdt2
        dispRecord(DispStack, 7) = SQrybatch


        Call ar_ProductionPlan(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, SQrybatch, dtData, LoginOperator, "", "", 0)


        dispRecordws.Clear()
        dispRecordws.Add("1", DispStack)
        dispRecordws.Add("2", dispRecord)
        cndD.Close()

        Return dispRecordws


    End Function

#End Region


End Class
