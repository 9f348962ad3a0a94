Imports ADODB
Imports PMSConfig
Imports System
Imports System.Data.OleDb
Imports System.Net.Mail
Imports VB = Microsoft.VisualBasic
Imports System.Reflection.Missing
Imports System.Collections.Generic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.Office.Interop
Imports System.Drawing.Text
Imports Microsoft.Win32
Partial Public Class ReportEssNet

    Public Function ShortListProdAllMinMax_Main_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' With Resume Next, the Redraw = True below still runs if the report fails, so the grid
        ' never stays frozen.
        On Error Resume Next
        'optimize
        myform.MSHFlexGrid1.Redraw = False
        ShortListProdAllMinMax_Main_Fast = ShortListProdAllMinMax_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat)
        myform.MSHFlexGrid1.Redraw = True
        'end optimize

    End Function
    Public Function ShortListProdAllMinMax_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim k As New clsPmsErrorLog
        Dim dtfrom As Object
        Dim dtto As Object
        Dim rec As New Recordset
        Dim sqlstr As String
        Dim con As New ADODB.Connection

        con.Open(constring)
        ' The grid is emptied before the dialog, so a cancelled run leaves no stale rows.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0

        cdt1 = cddt1
        cdt2 = cddt2

        'retrieving dates from universal date
        If UseReportDateUniv = False Then
            sqlstr = "SELECT yearfrom, yearto,prefix From company"
            rec.Open(sqlstr, con, CursorTypeEnum.adOpenStatic)

            ' CDate("12:00:00 AM") equals an unset Date, so a zero date counts as missing and
            ' falls back to the company year.
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then

                cdt1 = rec.Fields("yearfrom").Value 'fe to show year from in the box
                cdt1.AddDays(-1)

                cdt2 = rec.Fields("yearto").Value
                cdt1.AddDays(+1)


                Dim yrfr As Date
                yrfr = rec.Fields("yearfrom").Value
                cdt1.AddDays(-1)

            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rec.Close()

            ' A dialog result of 5 ends here, returning Nothing, with no report built and no
            ' history entry pushed.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                If con.State = 1 Then con.Close()
                Exit Function
            End If
        Else 'if use universal date
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then

                If Sk_CallDateDialog(constring, 0) = 5 Then
                    If con.State = 1 Then con.Close()
                    Exit Function
                End If
            End If
        End If
        ' Dates become month-first strings whatever the machine locale.
        dtfrom = Strings.Format(cdt1, "MM/dd/yyyy")
        dtto = Strings.Format(cdt2, "MM/dd/yyyy")


        cddt1 = cdt1
        cddt2 = cdt2

        con.Close()

        Sk_FrmCusparty.Close()

        ' 1 is adStateOpen.
        If con.State = 1 Then con.Close()

        ' DispStack is passed ByVal; the caller gets the new stack top only from key "1" of the
        ' result.
        DispStack = DispStack + 1
        ' Entry is pipe-separated: title|PMS|5.
        DispRecord(DispStack, 0) = "Short List Products Minimum Qty Wise" & "|" & "PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = CStr(dtfrom)
        DispRecord(DispStack, 4) = CStr(dtto)
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        ShortListProdAllMinMax(myform, constring, dtfrom, dtto, cdt1, cdt2, LoginOperator, RptMenuPath, RptLegend, letterformat)
        ' retval11 is one shared field, so each call overwrites the previous result.
        retval11.Clear() 'added on 22 NOV 2009
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        ShortListProdAllMinMax_Main = retval11

    End Function


End Class
