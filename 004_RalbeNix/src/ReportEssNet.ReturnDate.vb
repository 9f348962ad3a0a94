Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB

Partial Public Class ReportEssNet

    ''' <summary>
    ''' Results come back only through the ByRef startmth and endmth, set to the first and last day
    ''' of mth's month.
    ''' </summary>
    Public Function ReturnDate(ByRef mth As Date, Optional ByRef startmth As Date = #12:00:00 AM#, Optional ByRef endmth As Date = #12:00:00 AM#)
        On Error Resume Next
        Dim PMSDB As New clsPmsErrorLog
        Dim mt As Integer
        Dim yr

        Dim curmth As Object = VB.Month(mth)
        yr = VB.Year(mth)
        Select Case curmth
            Case 1
                mt = 31
            Case 2
                ' And binds tighter than Or, so a year is leap when divisible by 4 but not by 100,
                ' or when divisible by 400. A year divisible by 100 but not by 400 gets 28.
                If ((yr Mod 100) <> 0 And (yr Mod 4 = 0) Or (yr Mod 400 = 0)) Then
                    mt = 29
                Else
                    mt = 28
                End If
            Case 3
                mt = 31
            Case 4
                mt = 30
            Case 5
                mt = 31
            Case 6
                mt = 30
            Case 7
                mt = 31
            Case 8
                mt = 31
            Case 9
                mt = 30
            Case 10
                mt = 31
            Case 11
                mt = 30
            Case 12
                mt = 31
        End Select

        startmth = DateSerial(yr, curmth, 1)
        endmth = DateSerial(yr, curmth, mt)
    End Function

    Function PriceListBatchAll_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim PMSDB As New clsPmsErrorLog
        Dim Connection1 As New ADODB.Connection
        Dim desp As String
        Dim s_sql As String
        Dim Recordset1 As ADODB.Recordset, tdr As Integer
        Dim UseReportDate As Boolean = UseReportDateUniv
        Dim year_from As Date
        Dim start_date As String, end_date As String

        Connection1.Open(constring)

        myform.MSHFLexgrid1.rows = 0
        myform.MSHFLexgrid1.set_cols(0)
        myform.label3.text = ""
        myform.Text = ""
        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDate = False Then
            Recordset1 = New ADODB.Recordset
            s_sql = "SELECT yearfrom, yearto,prefix From company"
            Recordset1.Open(s_sql, Connection1, ADODB.CursorTypeEnum.adOpenStatic)

            ' A midnight-only value counts as no date given, so the company's financial year is
            ' used.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
                cdt1 = Recordset1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = Recordset1.Fields("yearto").Value
                cdt1.AddDays(1)
                year_from = Recordset1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            Recordset1.Close()
            Dim i8 As Integer = Sk_CallDateDialog(constring, 0) ' term dialog
            ' A return of 5 from the date dialog ends the run without a report.
            If (i8 = 5) Then
                Connection1.Close()
                Exit Function
            End If

        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
                Dim i8 As Integer = Sk_CallDateDialog(constring, 0) ' term dialog
                If (i8 = 5) Then
                    Connection1.Close()
                    Exit Function
                End If

            End If
        End If

        start_date = VB.Format(cdt1, "MM/dd/yy")
        end_date = VB.Format(cdt2, "MM/dd/yy")
        cddt1 = cdt1
        cddt2 = cdt2

        Dim s_sql1 As String, s_sql2 As String, s_sql3 As String
        s_sql = "select party.pname as company,party.pcode as pcode from party party where accounttype=2 order by pname"
        s_sql1 = "SELECT COMPANY,PCODE"
        s_sql2 = "3000,1500"
        s_sql3 = "1,1"
        Dim Title As String = "Select Company Wise Report"
        Call Sk_LoadCusparty(s_sql, 0, s_sql1, s_sql2, s_sql3, 1, Connection1, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, Title, "", "", False)
        Dim cntval
        ' Rejecting the picker ends the run before any stack entry is made.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            Connection1.Close()
            Exit Function
        Else
            Dim chk As Integer
            chk = 0
            ' A single row is only the header, so there are no companies to pick.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                Connection1.Close()
                Exit Function
            End If
            For cntval = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                ' Column 1 flags a ticked row, and column 3 gives the code added to the
                ' comma-separated list.
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cntval, 1) = 1 Then
                    If desp = "" Then
                        desp = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cntval, 3)
                    Else
                        desp = desp & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cntval, 3)
                    End If
                    tdr = tdr + 1
                    chk = chk + 1
                End If
            Next
            ' When nothing is ticked, every listed company is used.
            If chk = 0 Then
                For cntval = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If desp = "" Then
                        desp = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cntval, 3)
                    Else
                        desp = desp & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cntval, 3)
                    End If
                    tdr = tdr + 1
                Next
            End If
            SK_FrmCusparty.Close()
        End If
        If desp = "" Then
            Connection1.Close()
            Exit Function
        End If
        ' DispStack is passed ByVal, so the new depth reaches the caller only through retval11.
        DispStack = DispStack + 1
        ' Slots 0 to 6 hold what is needed to run the report again: tag, form, connection, range,
        ' company codes and year start.
        DispRecord(DispStack, 0) = "PRICE LIST BATCH ALL|PMS|" & 3
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = CStr(cdt1)
        DispRecord(DispStack, 4) = CStr(cdt2)
        DispRecord(DispStack, 5) = desp
        DispRecord(DispStack, 6) = CStr(year_from)
        Call PriceListBatchAll(myform, constring, cdt1, cdt2, desp, year_from, LoginOperator, RptMenuPath, RptLegend, letterformat)
        ' Cleared first because ListDictionary.Add throws on a key that already exists.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        Connection1.Close()
        Return retval11

    End Function
End Class
