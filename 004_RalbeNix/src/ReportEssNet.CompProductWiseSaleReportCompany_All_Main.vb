Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Public Class ReportEssNet
    ''' <summary>
    ''' Asks for a date range and parties, records the choice for redisplay, then builds the
    ''' all-company monthly comparison. Returns retval11 holding the stack depth under "1" and the
    ''' record array under "2".
    ''' </summary>
    Function CompProductWiseSaleReportCompany_All_Main(ByVal Form11 As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next

        Dim I As Object
        Dim cnt As Integer
        Dim vf2 As String
        Dim ratefield As String
        Dim distinctvaluefield As String
        Dim str As String
        Dim strcolumn As String
        Dim StrDate As String
        Dim distinctmonth As String
        Dim columnlist As String
        Dim lb_txtone As String
        Dim lb_txttwo As String
        Dim Date3 As String
        Dim vfdate As String
        Dim vtdate As String
        Dim Msg As String

        Dim ErrLog As New clsPmsErrorLog
        Dim constring1 As New ADODB.Connection
        constring1.Open(constring)

        Form11.mshflexgrid1.rows = 0
        Form11.mshflexgrid1.set_cols(0)
        Form11.label3.text = ""
        Form11.Text = ""

        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then
            Dim rsdate As New ADODB.Recordset
            Dim sqlstr3 As String
            Dim vofy As Date

            sqlstr3 = "SELECT yearfrom, yearto,prefix From company"

            rsdate.Open(sqlstr3, constring1, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            ' A zero date counts as no date given, so the financial year from the company table is
            ' used instead.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = rsdate.Fields("yearfrom").Value
                cdt1.AddDays(-1)

                cdt2 = rsdate.Fields("yearto").Value
                cdt1.AddDays(1)

                vofy = rsdate.Fields("yearfrom").Value
                cdt1.AddDays(-1)

            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rsdate.Close()

            ' A dialog result of 5 ends the report with nothing shown.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                constring1.Close()
                Exit Function
            End If

        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    constring1.Close()
                    Exit Function
                End If
            End If
        End If

        lb_txtone = Format(cdt1, "MM/dd/yyyy")
        lb_txttwo = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2

        str = "Select pname,pcode From Party Where accounttype = (2) Order By pname"
        strcolumn = "1"

        columnlist = "3000,1000"
        StrDate = "SELECT PNAME,PCODE"

        vfdate = CStr(cdt1)
        vtdate = CStr(cdt2)

        ' Adds one "MMM yy" label per month, stepping a month at a time from the start day. If the
        ' start day falls later in the month than the end day, the end month is left out, because
        ' its step date is already past the end.
        Do Until CDate(vfdate) > CDate(vtdate)

            If Date3 = "" Then
                Date3 = Format(CDate(vfdate), "MMM yy")
            Else
                Date3 = Date3 & "," & Format(CDate(vfdate), "MMM yy")
            End If

            vfdate = DateAdd("m", 1, CDate(vfdate))
        Loop

        distinctmonth = "3000"
        distinctvaluefield = "1"

        Msg = "Select Invoice Type Party Wise "

        Sk_LoadCusparty(str, 0, StrDate, columnlist, strcolumn, 1, constring1, 0, "", "", Date3, 1, "SELECT MONTH", distinctmonth, distinctvaluefield, 1, constring1, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, Msg, "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            constring1.Close()
            Exit Function
        End If

        Dim CntFlg As Integer

        CntFlg = 0
        ' A single row means only the header, so there is no party to choose.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then constring1.Close() : Exit Function

        For I = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            ' Column 1 holds 1 for a ticked row, and column 3 holds the value that is collected.
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(I, 1) = 1 Then

                If ratefield = "" Then
                    ratefield = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(I, 3)
                Else
                    ratefield = ratefield & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(I, 3)
                End If
                cnt = cnt + 1
                CntFlg = CntFlg + 1
            End If

        Next I

        ' If nothing is ticked, every listed row is taken.
        If CntFlg = 0 Then
            For I = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1

                If ratefield = "" Then
                    ratefield = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(I, 3)
                Else
                    ratefield = ratefield & ", " & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(I, 3)
                End If
                cnt = cnt + 1

            Next

        End If

        ' DispStack is passed ByVal, so the new depth reaches the caller only through retval11.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Monthly Comparison (All Company)" & "|PMS|" & 5

        DispRecord(DispStack, 1) = Form11
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = lb_txtone
        DispRecord(DispStack, 4) = lb_txttwo
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        ' After the loop, vfdate holds the first step date past the range, not the start date.
        DispRecord(DispStack, 7) = vfdate
        DispRecord(DispStack, 8) = ratefield

        CompProductWiseSaleReportCompany_All(Form11, constring, lb_txtone, lb_txttwo, cdt1, cdt2, vfdate, ratefield, LoginOperator, RptMenuPath, RptLegend)

        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        constring1.Close()
        Return retval11

    End Function
End Class
