Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.Math
Imports System.Collections.Specialized
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Resolves the report's date range, clears the form's grid, captions and title, and pushes an
    ''' entry on the display stack so the report can be reopened, then builds it.
    ''' </summary>
    Public Function MR_SaleWithoutOrderQuotation_Main_g15062019(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, _
                                                            ByVal cddt1 As Date, ByVal cddt2 As Date, _
                                             ByVal DispStack As Object, ByVal DispRecord(,) As Object, _
                                             ByVal LoginOperator As String, _
                                             Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal LetterFormat As Int32 = 0)
        On Error Resume Next


        Dim ocn As New ADODB.Connection
        Dim ors1 As ADODB.Recordset


        ocn.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0

        myform.Label3.text = ""

        myform.Text = ""
        Dim stdate, endate, ssqlo As String
        Dim cmindate As Date
        ors1 = New Recordset

        cdt1 = cddt1
        cdt2 = cddt2


        If UseReportDateUniv = False Then
            '===== VALIDATION FOR FROM DATE =============

            Dim ors As New ADODB.Recordset
            ssqlo = "SELECT yearfrom, yearto,prefix From company"


            ors.Open(ssqlo, ocn, 3)

            ' A Date still at its unset value counts as not supplied, so the company's financial
            ' year (yearfrom to yearto) is used instead.
            If IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM") Or IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM") Then

                cdt1 = ors.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = ors.Fields("yearto").Value
                cdt1.AddDays(1)


                cmindate = ors.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2

            End If


            ors.Close()

            ' A result of 5 from the date dialog ends the call before anything is pushed on the
            ' stack.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                ocn.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM") Or IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM") Then


                If Sk_CallDateDialog(constring, 0) = 5 Then
                    ocn.Close()
                    Exit Function
                End If

            End If
        End If

        ' Month-first text, so 1 April 2019 becomes "04/01/2019".
        stdate = Format(cdt1, "MM/dd/yyyy")
        endate = Format(cdt2, "MM/dd/yyyy")


        cddt1 = cdt1
        cddt2 = cdt2


        ' DispStack is passed by value, so the new depth reaches the caller only through key "1"
        ' of retval11.
        DispStack += 1
        DispRecord(DispStack, 0) = "Quotation Without Order|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = stdate
        DispRecord(DispStack, 4) = endate
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)


        MR_SaleWithoutOrderQuotation_g15062019(myform, constring, stdate, endate, cdt1, cdt2, LoginOperator, RptMenuPath, RptLegend, LetterFormat)

        ' retval11 must already exist, and it is shared and cleared on every call.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        ocn.Close()


        Return retval11

    End Function

End Class
