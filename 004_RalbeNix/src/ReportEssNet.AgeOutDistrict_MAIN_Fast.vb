Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Public Class ReportEssNet

    ''' <summary>
    ''' Same as AgeOutDistrict_MAIN, except that fast mode is always passed as True.
    ''' </summary>
    Function AgeOutDistrict_MAIN_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        'With pmsUseFastMode = True
        Return AgeOutDistrict_MAIN(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat, True)
    End Function
    ''' <summary>
    ''' Returns retval11 with the new DispStack under "1" and DispRecord under "2". Returns Nothing
    ''' when the date dialog returns 5, the pick list is rejected, or no districts are listed.
    ''' </summary>
    Function AgeOutDistrict_MAIN(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False) As Object
        ' Any runtime error skips to the next statement, so a failed query or dialog does not stop
        ' the report.
        On Error Resume Next

        Dim k As New clsPmsErrorLog
        Dim csT_CON As New ADODB.Connection
        csT_CON.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        myform.label3.text = ""
        myform.text = ""

        Dim SqlStmtStr As String
        Dim startdateA As Date
        Dim AuserngStr As String
        Dim districtstring As String = ""

        cdt1 = cddt1
        cdt2 = cddt2

        Dim tmp_query As String

        ' Blank dates fall back to the company's financial year, and the date dialog is always
        ' shown after that.
        If UseReportDateUniv = False Then

            Dim ra As New ADODB.Recordset
            SqlStmtStr = "SELECT yearfrom, yearto,prefix From company"
            ra.Open(SqlStmtStr, csT_CON, ADODB.CursorTypeEnum.adOpenStatic)
            ' An unset Date holds midnight, so a midnight value is treated as a blank date.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then   'this is for blank date
                cdt1 = ra.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = ra.Fields("yearto").Value
                cdt1.AddDays(1)
                startdateA = ra.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            ra.Close()

            If Sk_CallDateDialog(constring, 0) = 5 Then csT_CON.Close() : Exit Function
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then   'this is for blank date
                If Sk_CallDateDialog(constring, 0) = 5 Then csT_CON.Close() : Exit Function
            End If
        End If

        ' The report range is passed on as MM/dd/yyyy text, from the start date to the end date.
        Dim by As String = Format(cdt1, "MM/dd/yyyy") ' for ageing as on  
        Dim cb As String = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2

        ' The inner join lists only districts that have at least one party.
        tmp_query = "SELECT DISTINCT district.districtname,district.districtno FROM district INNER JOIN party ON party.partydistrict=district.districtnO ORDER BY districtname"
        Dim tmp_FieldString = "Select HQtr, Area No"
        Dim tmp_FieldSize1 = "3500,1500"
        Dim tmp_FieldJust1 = "1,1"
        Dim tmp_Caption1 As String = "Select HQtr Wise Report"

        Sk_LoadCusparty(tmp_query, 0, tmp_FieldString, tmp_FieldSize1, tmp_FieldJust1, 1, csT_CON, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, tmp_Caption1, "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            csT_CON.Close()
            Exit Function
        Else
            Dim int_total As Integer
            Dim int_counter As Integer
            int_counter = 0
            ' A single row is the header only, so there is nothing to pick.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then csT_CON.Close() : Exit Function

            ' Rows flagged 1 in column 1 add their column 3 value to a comma list, so two ticked
            ' rows holding 4 and 7 give "4,7".
            For i As Integer = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                    If districtstring = "" Then
                        districtstring = (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3))
                    Else
                        districtstring = districtstring + "," + (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3))
                    End If
                    int_total = int_total + 1
                    int_counter = int_counter + 1
                End If
            Next

            ' When nothing is ticked, every listed district is taken.
            If int_counter = 0 Then
                For i As Integer = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If districtstring = "" Then
                        districtstring = (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3))
                    Else
                        districtstring = districtstring + "," + (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3))
                    End If
                    int_total = int_total + 1
                Next
            End If
            SK_FrmCusparty.Close()
        End If

        ' DispRecord needs room for row DispStack + 1 and eight columns. This entry lets the
        ' report be shown again.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "OutstandingAge HQtr Wise Report" & "|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = by
        DispRecord(DispStack, 4) = cb
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = districtstring

        AgeOutDistrict(myform, constring, by, cb, cdt1, cdt2, districtstring, LoginOperator, RptMenuPath, RptLegend, letterformat, pmsUseFastMode)

        ' retval11 must already exist, and it is cleared so that it holds only this call's result.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        csT_CON.Close()

        Return retval11

    End Function


End Class
