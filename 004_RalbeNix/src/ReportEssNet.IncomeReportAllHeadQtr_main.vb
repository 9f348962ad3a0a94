Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports ADODB.DataTypeEnum

Partial Public Class ReportEssNet
    '############ Collection Report   (modibied CLERK_COLLECTION_11_INC_GROUP5_RPT.rdl ) ###########################
    Function IncomeReportAllHeadQtr_main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Every statement that fails from here on is skipped and execution carries on with the
        ' next one; only a failed connection open or company query is shown and ends the launch.
        On Error Resume Next
        Dim k As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Function
        End If

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        myform.Label3.Text = ""
        myform.Text = ""
        cdt1 = cddt1
        cdt2 = cddt2

        Dim sdt1, sdt2 As String
        If UseReportDateUniv = False Then
            Dim rs As New ADODB.Recordset
            Dim str As String
            Dim cdated As Date


            str = "SELECT yearfrom, yearto,prefix " & _
                "From company"

            Err.Clear()
            rs.Open(str, cn, 3)
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                cn.Close()
                Exit Function
            End If
            ' The default Date value (midnight of year 1) counts as a missing date, so the company
            ' fiscal year is used instead.
            If IsDate(cdt1) = False Or cdt1 = #12:00:00 AM# Or IsDate(cdt2) = False Or cdt2 = #12:00:00 AM# Then
                cdt1 = rs("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs("yearto").Value
                cdt1.AddDays(1)
                cdated = rs("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            rs.Close()

            ' A dialog result of 5 ends the function without running the report or adding a
            ' history entry.
            If Sk_CallDateDialog(constring, 0) = 5 Then cn.Close() : Exit Function

        Else
            If IsDate(cdt1) = False Or cdt1 = #12:00:00 AM# Or IsDate(cdt2) = False Or cdt2 = #12:00:00 AM# Then
                If Sk_CallDateDialog(constring, 0) = 5 Then cn.Close() : Exit Function
            End If
        End If

        ' The fixed MM/dd/yyyy pattern keeps the date text independent of the machine's regional
        ' settings.
        sdt1 = Strings.Format(cdt1, "MM/dd/yyyy")
        sdt2 = Strings.Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        ' DispStack is passed ByVal, so the caller sees the new depth only through key "1" of
        ' retval11. DispRecord needs a row at DispStack + 1 with columns 0 to 6.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Collection Report All HQtr" & "|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = sdt1
        DispRecord(DispStack, 4) = sdt2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)

        IncomeReportAllHeadQtr(myform, constring, sdt1, sdt2, cdt1, cdt2, LoginOperator, RptMenuPath, RptLegend, "", 0)
        ' retval11 is a shared field that is reused on every call, and it must be created before
        ' this function runs.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        cn.Close()
        Return retval11
    End Function


End Class
