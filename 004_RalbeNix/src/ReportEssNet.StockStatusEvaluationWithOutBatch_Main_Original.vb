Imports ADODB
Imports System
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports ClsInvGlobal
Imports System.Data.SqlClient
Imports ClsReportsGst
Imports System.Collections

Partial Public Class ReportEssNet
  
    Function StockStatusEvaluationWithOutBatch_Main_Original(ByVal myform As System.Object, ByVal constring As String, _
                                         ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, _
                                         ByVal DispStack As Object, ByVal DispRecord As Object(,), _
                                         ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", _
                                         Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim locon As New ADODB.Connection
        locon.Open(constring)
        With myform
            .mshflexgrid1.Rows = 0
            .mshflexgrid1.set_cols(0)
            .Label3.Text = ""
            .Text = ""
        End With

        Dim fstring As String

        ' The order of these options sets the dialog grid rows read below: row 1 positive, row 2
        ' negative, row 3 zero.
        fstring = "|SL|POSITIVE STOCK,NEGATIVE STOCK,ZERO STOCK"

        Dim RptTitle As String

        RptTitle = "Select Stock Wise Report"
        Call Sk_LoadCusparty(fstring, 1, "Select Type", "2000", "1", 1, locon, 0, "", "", "Scheme Less", 1, "Select:", _
                                                     "1800", "1", 2, locon, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, _
                                                     Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, RptTitle, "", "", False)

        ' Exit Function here returns Nothing, so no history entry is added.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
           MsgBox("User has aborted report preparation!", 64, "Report Cancel")

            locon.Close()
            Exit Function
        End If

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
        Else
            Dim DateTypeOption As Integer
            Dim DateTypeOption1 As Integer
            ' Each selected stock type adds a weight: positive 4, negative 2, zero 1. Positive and
            ' zero only gives 4 + 1 = 5. Selecting none gives 7, the same as selecting all three.
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then

                        DateTypeOption1 = 7
                    Else

                        DateTypeOption1 = 6
                    End If
                Else
                    If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then

                        DateTypeOption1 = 5
                    Else

                        DateTypeOption1 = 4
                    End If
                End If
            Else
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then

                        DateTypeOption1 = 3
                    Else

                        DateTypeOption1 = 2
                    End If
                Else
                    If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then

                        DateTypeOption1 = 1
                    Else

                        DateTypeOption1 = 7
                    End If
                End If

            End If
            ' A 1 in the second grid turns the scheme option on (1); anything else gives 0.
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
                DateTypeOption = 1

            Else
                DateTypeOption = 0
            End If
            ' The dialog grids are read before this Close call.
            SK_FrmCusparty.Close()

            ' DispStack is passed ByVal, so the new stack depth reaches the caller only through
            ' retval11 key "1".
            DispStack = DispStack + 1
            ' This row keeps the report title and its arguments for the history stack.
            DispRecord(DispStack, 0) = "STOCK EVALUATION ALL WITH OUT BATCH WISE|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = CStr(DateTypeOption1)
            DispRecord(DispStack, 4) = CStr(DateTypeOption)
            DispRecord(DispStack, 5) = CStr(cddt1)
            DispRecord(DispStack, 6) = CStr(cddt2)


            Call StockStatusEvaluationWithOutBatch_Original(myform, constring, DateTypeOption1, DateTypeOption, LoginOperator, RptMenuPath, RptLegend, letterformat)

            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
          
            locon.Close()
            Return retval11

        End If

    End Function

End Class
