Option Strict Off
Option Explicit On

Imports ADODB
Imports System
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Resolves the period, asks for the options, adds a history entry and runs the report. It
    ''' returns "1" as the new history depth and "2" as the history array. It returns Nothing when
    ''' the user cancels.
    ''' </summary>
    Function SK_DailyCompanyReport_Main(ByVal myform As System.Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object

        ' A failing line is skipped and execution continues with the next one.
        On Error Resume Next
        Dim err As New clsPmsErrorLog
        Dim CN As New ADODB.Connection
        Dim cshow As String
        Dim Q As String
        Dim MsgTitle As String
        Dim Gc As String
        Dim radioIndex As Integer
        Dim radio2Index As Integer
        Dim cdt1List As String
        Dim cdt2List As String
        Dim TR As System.DateTime
        Dim totpe As String
        Dim Vethod As String
        Dim NoFrechamendd As Boolean

        CN.Open(constring)
        myform.mshflexgrid1.Rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""

        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then

            Dim rscompInner As New ADODB.Recordset
            cshow = "SELECT yearfrom, yearto,prefix From company"
            rscompInner.Open(cshow, CN, ADODB.CursorTypeEnum.adOpenStatic)

            ' A date equal to midnight counts as no date given, so the company financial year is
            ' used instead.
            If IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM") Or (IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM")) Then

                cdt1 = rscompInner.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rscompInner.Fields("yearto").Value
                cdt1.AddDays(1)
                TR = rscompInner.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rscompInner.Close()

            ' A result of 5 ends the function before the report runs and before the history
            ' changes.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                CN.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM") Or (IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM")) Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    CN.Close()
                    Exit Function
                End If
            End If
        End If

        ' Month comes first whatever the regional settings are.
        cdt1List = Format(cdt1, "MM/dd/yyyy")
        cdt2List = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2
        cshow = "|SL|SALE,TRANSFEROUT"
        Vethod = "1"
        totpe = "3000"
        Gc = "|SL|DAILY,WEEKLY,MONTHLY"
        MsgTitle = "Select Invoice Type / Period Report"
        Call SK_LoadCusparty(cshow, 1, Q, totpe, Vethod, 1, CN, 0, "", "Show Net Amt.", Gc, 1, "", "2000", "1", 2, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, MsgTitle, "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            CN.Close()
            Exit Function
        End If

        ' A single row is only the header, so nothing was chosen.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            CN.Close()
            Exit Function
        End If

        If SK_FrmCusparty.Check1.Checked = True Then
            NoFrechamendd = True
        End If

        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            radioIndex = 1
        End If
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            radioIndex = 2
        End If

        ' This must run after the two single checks so that 3, meaning both invoice types,
        ' replaces them.
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            radioIndex = 3
        End If

        ' When several rows are ticked, the last one wins. If none is ticked, the value stays 0.
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
            radio2Index = 1
        End If
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1 Then
            radio2Index = 2
        End If
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(3, 1) = 1 Then
            radio2Index = 3
        End If
        SK_FrmCusparty.Close()

        ' DispStack is passed by value, so the caller sees the new depth only through the returned
        ' dictionary.
        DispStack = DispStack + 1
        ' Columns 1 to 9 hold what is needed to rerun this report from the history.
        DispRecord(DispStack, 0) = "D-W-M Company Wise Report|PMS|" & 7
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = CStr(radioIndex)
        DispRecord(DispStack, 4) = CStr(radio2Index)
        DispRecord(DispStack, 5) = cdt1List
        DispRecord(DispStack, 6) = cdt2List
        DispRecord(DispStack, 7) = CStr(cdt1)
        DispRecord(DispStack, 8) = CStr(cdt2)
        DispRecord(DispStack, 9) = CStr(NoFrechamendd)

        SK_DailyCompanyReport(myform, constring, radioIndex, radio2Index, cdt1List, cdt2List, cdt1, cdt2, NoFrechamendd, LoginOperator, RptMenuPath, RptLegend, letterformat)

        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        CN.Close()
        Return retval11

    End Function
End Class
