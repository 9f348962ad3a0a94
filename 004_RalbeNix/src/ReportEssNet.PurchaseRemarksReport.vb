Partial Public Class ReportEssNet

    Function PurchaseRemarksReport(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim errlog As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""
        Dim cdt3 As Date
        Dim SqlStr, f1fdt1, f2fdt2 As String
        Dim rs2 As New ADODB.Recordset
        Dim rx As New ADODB.Recordset
        Dim rs2x As New ADODB.Recordset
        Dim msg(8) As String
        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            Dim rs3 As New ADODB.Recordset
            SqlStr = "SELECT yearfrom, yearto,prefix From company"
            rs3.Open(SqlStr, cn, 3, -1)
            ' A Date left at its default compares equal to "12:00:00 AM", so an unset bound counts
            ' as missing.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs3.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs3.Fields("yearto").Value
                cdt1.AddDays(1)
                cdt3 = rs3.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs3.Close()
            Dim d As Integer
            d = Sk_CallDateDialog(constring, 0)
            ' A dialog result of 5 ends the call before the history stack or grid is touched.
            If d = 5 Then
                cn.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                Dim d As Integer
                d = Sk_CallDateDialog(constring, 0)
                If d = 5 Then
                    cn.Close()
                    Exit Function
                End If
            End If
        End If
        f1fdt1 = Format(cdt1, "MM/dd/yyyy")
        f2fdt2 = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2


        ' DispStack is passed ByVal, so this new depth reaches the caller only through key "1" of
        ' the returned dictionary, while writes into DispRecord land in the caller's array.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Purchase Report Remarks Verification|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = f1fdt1
        DispRecord(DispStack, 4) = f2fdt2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        PurchaseRemarksReportsub(myform, constring, f1fdt1, f2fdt2, cdt1, cdt2, LoginOperator, RptMenuPath, RptLegend)
        ' The shared retval11 field itself is returned, so the next call's Clear also empties the
        ' dictionary an earlier caller still holds.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        cn.Close()
        Return retval11
    End Function

End Class
