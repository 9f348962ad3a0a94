Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.Math
Imports System


Partial Public Class ReportEssNet


    ''' <summary>
    ''' Redraw is off while the report fills the grid and is turned back on afterwards. On Error
    ''' Resume Next keeps that last line running even if the inner call fails.
    ''' </summary>
    Public Function AgeOutAreaSummary_Main_Fast(myform As Object, constring As String, UseReportDateUniv As Object, cddt1 As Date, cddt2 As Date, DispStack As Object, DispRecord(,) As Object, LoginOperator As String, Optional RptMenuPath As String = "", Optional RptLegend As String = "", Optional letterformat As Integer = 0)
        On Error Resume Next
        myform.MSHFlexGrid1.Redraw = False
        AgeOutAreaSummary_Main_Fast = AgeOutAreaSummary_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat)
        myform.MSHFlexGrid1.Redraw = True
    End Function

    Public Function AgeOutAreaSummary_Main(myform As Object, constring As String, UseReportDateUniv As Object, cddt1 As Date, cddt2 As Date, DispStack As Object, DispRecord(,) As Object, LoginOperator As String, Optional RptMenuPath As String = "", Optional RptLegend As String = "", Optional letterformat As Integer = 0)
        On Error Resume Next

        Dim strSQL, sSQLOutstandingCf As String
        Dim Errfile As New clsPmsErrorLog
        Dim POConn As ADODB.Connection
        POConn = New ADODB.Connection
        POConn.Open(constring)
        If Err.Number <> 0 Then Exit Function
        Dim df As Date
        '
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        With myform
            .Text = ""
        End With
        Dim CBtext As String
        Dim ageingdate1 As String = ""
        Dim ageingdate2 As String = ""
        Dim t As ADODB.Recordset
        Dim partyistype As String = ""
        Dim partyisarea As String = ""
        Dim partyistown As String = ""
        cdt1 = cddt1
        cdt2 = cddt2

        'set date range
        'New #563
        If UseReportDateUniv = False Then
            t = New ADODB.Recordset
            sSQLOutstandingCf = "SELECT yearfrom, yearto,prefix From company"
            t.Open(sSQLOutstandingCf, POConn, CursorTypeEnum.adOpenStatic)
            If Err.Number <> 0 Then
                POConn.Close()
                Exit Function
            End If
            ' CDate("12:00:00 AM") equals the default Date value, so a date still holding it
            ' counts as not supplied.
            If IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM") Or IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM") Then


                ' Without usable dates, the company's yearfrom and yearto become the range.
                cdt1 = t.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = t.Fields("yearto").Value
                cdt1.AddDays(1)
                df = t.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            t.Close()
            ' A dialog result of 5 ends the step with no report and nothing recorded.
            If Sk_CallDateDialog(constring, 0) = 5 Then POConn.Close() : Exit Function
        Else
            If IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM") Or IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then POConn.Close() : Exit Function
            End If
        End If

        ' Dates are written as text in MM/dd/yyyy form, for example 04/01/2023.
        ageingdate1 = Format(cdt1, "MM/dd/yyyy")
        ageingdate2 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        ' The inner join lists only districts that at least one party belongs to.
        strSQL = "SELECT DISTINCT district.districtname,district.districtno FROM district INNER JOIN party ON party.partydistrict=district.districtnO ORDER BY districtname"
        'district name,hqtr /district no
        Dim gridheader As String = "Select HQtr, AREA NO"
        Dim gencolumn As String = "3500,1500"
        Dim dispcolumn As String = "1,1"
        Dim RptTitle As String = "Select HQtr Wise Report"
        Call Sk_LoadCusparty(strSQL, 0, gridheader, gencolumn, dispcolumn, 1, POConn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, RptTitle, "", "", False)
        ' Rejecting the picker exits before any display record is written.
        If SK_FrmCusparty.cbCheckReject.Checked Then
            POConn.Close()
            Exit Function
        Else

            Dim flg1, x1 As Integer
            Dim Z As Object
            flg1 = 0
            ' A single row means the grid has no districts to pick from.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                POConn.Close()
                Exit Function
            Else
                For Z = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    ' A 1 in column 1 marks a ticked row, and its column 3 value is added to the
                    ' comma list.
                    If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(Z, 1) = 1 Then
                        If CBtext = "" Then
                            CBtext = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(Z, 3)
                        Else
                            CBtext = CBtext & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(Z, 3)
                        End If
                        x1 = x1 + 1
                        flg1 = flg1 + 1
                    End If
                Next
            End If
            ' When nothing is ticked, every listed district is used.
            If flg1 = 0 Then
                For Z = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If CBtext = "" Then
                        CBtext = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(Z, 3)
                    Else
                        CBtext = CBtext & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(Z, 3)
                    End If
                    x1 = x1 + 1
                Next
            End If
            SK_FrmCusparty.Close()
            'Disp rec
            DispStack = DispStack + 1
            ' Slot 0 holds the title, "PMS" and 5, separated by "|". Slots 1 to 7 hold what is
            ' needed to show the report again.
            DispRecord(DispStack, 0) = "HQtr Wise Age Wise Summary Outstanding" & "|" & "PMS" & "|" & CStr(5)
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = ageingdate1
            DispRecord(DispStack, 4) = ageingdate2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CBtext
            AgeOutAreaSummary(myform, constring, ageingdate1, ageingdate2, cdt1, cdt2, CBtext, LoginOperator, RptMenuPath, RptLegend)
            ' Key "1" holds the stack depth and key "2" holds the records array.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            POConn.Close()
            AgeOutAreaSummary_Main = retval11

        End If
    End Function
End Class
