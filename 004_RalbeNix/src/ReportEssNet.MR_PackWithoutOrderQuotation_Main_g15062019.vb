Imports System.Collections.Specialized
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility
#If W32 Then
Imports adodb

#End If
Partial Public Class ReportEssNet
        Public Function MR_PackWithoutOrderQuotation_Main_g15062019(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal LetterFormat As Integer = 0)
            ' On Error Resume Next
            Dim retval0
            Dim x0 As New ADODB.Connection
            x0.Open(constring)
            Try
            myform.mshflexgrid1.rows = 0
            myform.mshflexgrid1.set_cols(0)
            myform.Label3.Text = ""
            myform.Text = ""
            Dim sno As String
            Dim rs As New ADODB.Recordset
            cdt1 = cddt1
            cdt2 = cddt2
            If UseReportDateUniv = False Then
                Dim comprs As New ADODB.Recordset
                sno = "SELECT yearfrom, yearto,prefix From company"
                comprs.Open(sno, x0, 3, -1)
                ' A date equal to midnight with no day part is the default Date value, so either
                ' date left unset falls back to the first company row's financial year.
                If IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM") Or (IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM")) Then
                    cdt1 = CDate(comprs.Fields("yearfrom").Value)
                    cdt1.AddDays(-1)
                    cdt2 = CDate(comprs.Fields("yearto").Value)
                    cdt1.AddDays(1)
                    Dim dt1 As Date
                    dt1 = CDate(comprs.Fields("yearfrom").Value)
                    cdt1.AddDays(-1)
                Else
                    cdt1 = cddt1
                    cdt2 = cddt2
                End If
                comprs.Close()
                ' Choosing Ignore in the date dialog abandons the report before the stack is
                ' pushed, so the function returns Nothing.
                If Sk_CallDateDialog(constring, 0) = DialogResult.Ignore Then
                    Exit Function
                End If
            Else
                If IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM") Or (IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM")) Then
                    If Sk_CallDateDialog(constring, 0) = DialogResult.Ignore Then
                        Exit Function
                    End If
                End If
            End If
            Dim x1 As String
            Dim x2 As String
            ' Month-first text regardless of the current culture; 15 June 2019 becomes
            ' "06/15/2019".
            x1 = Format(cdt1, "MM/dd/yyyy")
            x2 = Format(cdt2, "MM/dd/yyyy")
            cddt1 = cdt1
            cddt2 = cdt2
            ' DispRecord needs a row at the incremented index and at least seven columns.
            ' DispStack is passed by value, so the caller sees the new depth only through key "1".
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Quotation Without Order|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = x1
            DispRecord(DispStack, 4) = x2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            Call MR_PackWithoutOrderQuotation_g15062019(myform, constring, x1, x2, cdt1, cdt2, LoginOperator, RptMenuPath, RptLegend, LetterFormat)
            ' retval11 must already exist; it is cleared and reused on every call.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            retval0 = retval11
            Return retval0
            Finally
                x0.Close()
            End Try
        End Function
End Class
