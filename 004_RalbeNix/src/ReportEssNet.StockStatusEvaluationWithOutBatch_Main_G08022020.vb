Imports ADODB
Imports ADODB.ADODBFunctions
Imports ADODB.rptFunctions
Imports core
Imports Microsoft.Office.Interop
Imports System.Collections.Specialized

Partial Public Class ReportEssNet


    ' ''___________28082018______Stock Evaluation for All Customer and Suppliers with out Batch_______________________________________________________________________________

    Public Function StockStatusEvaluationWithOutBatch_Main_G08022020(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date,
   ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim clsRptObj As New clsPmsErrorLog
        Dim con As New ADODB.Connection
        con.Open(constring)

        With myform

            .mshflexgrid1.rows = 0
            .mshflexgrid1.set_cols(0)
            .Label3.Text = ""
            .Text = ""

            Dim Choose1 = "|SL|POSITIVE STOCK,NEGATIVE STOCK,ZERO STOCK"
            Dim title = "Select Stock Wise Report"
            Sk_LoadCusparty(Choose1, 1, "Select Type", "2000", "1", 1, con, 0, "", "", "Scheme Less", 1, "Select:", "1800", "1", 2, con, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, title, "", "", False)


            Dim cb As Integer
            Dim by As Integer

            If SK_FrmCusparty.cbCheckReject.Checked = True Then
                MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Cancel")
                con.Close()
                Exit Function
            ElseIf SK_FrmCusparty.cbCheckReject.Checked = True Then
                Exit Function
            Else

                ' The three choice rows map to bits, positive 4, negative 2, zero 1, so cb is
                ' their sum. For example, positive plus zero gives 5.
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                    If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
                            cb = 7
                        Else
                            cb = 6
                        End If
                    Else
                        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
                            cb = 5
                        Else
                            cb = 4
                        End If
                    End If
                Else
                    If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
                            cb = 3
                        Else
                            cb = 2
                        End If
                    Else
                        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
                            cb = 1
                        Else
                            ' If nothing is ticked, the report falls back to 7, all three stock
                            ' states.
                            cb = 7
                        End If
                    End If
                End If

                by = 0

                ' by becomes 1 only when the first row of the second choice grid, the "Scheme
                ' Less" option, is ticked.
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
                    by = 1
                Else
                    by = 0
                End If

                SK_FrmCusparty.Close()
                ' DispStack is passed ByVal, so this increment reaches the caller only through
                ' retval11. DispRecord shares its array with the caller, so the row written here
                ' is visible there directly.
                DispStack = DispStack + 1
                ' Slots 3 to 6 keep the choices and dates as strings so the report can be rebuilt
                ' from the history stack without asking again.
                DispRecord(DispStack, 0) = "STOCK EVALUATION ALL WITH OUT BATCH WISE|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = CStr(cb)
                DispRecord(DispStack, 4) = CStr(by)
                DispRecord(DispStack, 5) = CStr(cddt1)
                DispRecord(DispStack, 6) = CStr(cddt2)

                StockStatusEvaluationWithOutBatch_G08022020(myform, constring, cb, by, LoginOperator, RptMenuPath, RptLegend, letterformat)

                con.Close()

                ' Key "1" carries the new stack depth and key "2" the history array.
                retval11.Clear()
                retval11.Add("1", DispStack)
                retval11.Add("2", DispRecord)

                Return retval11
            End If

        End With

    End Function


End Class
