Option Strict Off
Option Explicit On
Imports ADODB
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class ReportEssNet

    Public Function CreditReportBreakExp(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim myerror As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        Dim rs As ADODB.Recordset
        Dim s As Date
        Dim fdt As String
        Dim tdt As String
        Dim cmdstr As String
        cn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""


        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then
            rs = New ADODB.Recordset
            cmdstr = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(cmdstr, cn, 3, -1)
            ' If either end is not a date or holds only the zero time, the company's fiscal year
            ' range is used.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or (IsDate(cdt2) = False Or cdt2 = "12:00:00 AM") Then
                cdt1 = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs.Fields("yearto").Value
                cdt1.AddDays(1)
                s = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs.Close()
            ' A dialog result of 5 ends the report here, leaving the grid cleared.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                cn.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or (IsDate(cdt2) = False Or cdt2 = "12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    cn.Close()
                    Exit Function
                End If

            End If
        End If
        fdt = Format(cdt1, "MM/dd/yyyy")
        tdt = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        ' The depth is raised before writing, so this report takes the next row, which keeps the
        ' form, connection string and both date forms for reopening.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Credit Report (Breakage/Expiry)|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = fdt
        DispRecord(DispStack, 4) = tdt
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)


        au_CreditReportBreakExp(myform, constring, fdt, tdt, LoginOperator, RptMenuPath, RptLegend, letterformat)




        retval11.Clear()
        ' DispStack is passed ByVal, so the caller gets the new stack depth only through key "1"
        ' of this dictionary; key "2" holds the record array.
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        cn.Close()
        Return retval11
    End Function


End Class
