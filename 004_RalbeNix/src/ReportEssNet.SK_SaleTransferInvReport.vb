Partial Public Class ReportEssNet

#Region "Sale , Transfer In/Out Report"
    ''' <summary>
    ''' Runs the sale/transfer-out invoice report and returns retval11 with the new stack depth
    ''' under "1" and the display records under "2". Returns Nothing if the user cancels a dialog.
    ''' </summary>
    Public Function SK_SaleTransferInvReport(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Integer, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim myTable As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        Dim s, sdt1, sdt2 As String
        Dim type1, l_Detailview As Integer
        Dim showerror As Integer
        Dim yearfrom As Date
        Dim descstring, type3, llab1 As String

        cn.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Function
        End If
        'Clear
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        myform.label3.text = ""
        myform.text = ""
        Dim rs1 As New ADODB.Recordset
        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            rs1 = New ADODB.Recordset
            s = "SELECT yearfrom, yearto,prefix From company"
            rs1.Open(s, cn, 3, -1)
            ' A Date holding only midnight prints as "12:00:00 AM", so that value counts as no
            ' date supplied.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs1.Fields("yearto").Value
                cdt1.AddDays(1)
                yearfrom = rs1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs1.Close()
            ' A dialog result of 5 cancels the report.
            If Sk_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then cn.Close() : Exit Function
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then cn.Close() : Exit Function
            End If
        End If

        ' The queries embed these dates between # delimiters, which Access/Jet reads as
        ' month/day/year. For example, 5 March 2024 becomes 03/05/2024.
        sdt1 = Format(cdt1, "MM/dd/yyyy")
        sdt2 = Format(cdt2, "MM/dd/yyyy")

        cddt1 = CDT1
        cddt2 = CDT2

        descstring = "|SL|SALE, TRANSFEROUT"
        SK_FrmCusparty.Check1.Checked = True
        llab1 = "Select Invoice Type Report"
        Sk_ModCusparty.Sk_LoadCusparty(descstring, 1, "SELECT TYPE", "2000", "1", 1, cn, 0, "", "Include Margin Column", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0,
                               "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, True, llab1, "", "", False)

        ' cbCheckReject checked means the user rejected the dialog.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
            Exit Function
        Else
            ' Column 1 of rows 1 and 2 holds the SALE and TRANSFEROUT selection flags. Both set or
            ' both clear give type1 = 3, which combines both tables with UNION.
            If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0) Then
                type1 = 3
                s = "SELECT SALE.[type] + sale.invno AS INV,sale.invno,SALE.[type] FROM sale WHERE SALE.invdate between # " & sdt1 & "# And # " & sdt2 & "#  UNION SELECT TRANSFEROUT.[TYPE]+ TRANSFEROUT.INVNO AS INV,TRANSFEROUT.INVNO,TRANSFEROUT.[TYPE] FROM TRANSFEROUT WHERE transferout.invdate between # " & sdt1 & "# And # " & sdt2 & "#  ORDER BY INVno"
            Else
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                    type1 = 1
                    s = "SELECT SALE.[type] + sale.invno AS INV,sale.invno,SALE.[type] FROM sale WHERE SALE.invdate between # " & sdt1 & "# And # " & sdt2 & "# ORDER BY INVDATE,INVNO"
                ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    s = "SELECT TRANSFEROUT.[TYPE]+ TRANSFEROUT.INVNO AS INV,TRANSFEROUT.INVNO,TRANSFEROUT.[TYPE] FROM TRANSFEROUT WHERE transferout.invdate between # " & sdt1 & "# And # " & sdt2 & "#  ORDER BY INVDATE,INVNO"
                    type1 = 2
                End If
            End If
        End If

        If SK_FrmCusparty.Check1.Checked = True Then
            l_Detailview = 1
        Else
            l_Detailview = 0
        End If
        ' The form is closed only after Check1 and the grid are read, because the same form is
        ' loaded again for the invoice list.
        SK_FrmCusparty.Close()
        showerror = 0
        type3 = "Select Invoice Wise Report"

        Sk_ModCusparty.Sk_LoadCusparty(s, 0, "SELECT INVNO", "2000,2000", "1,1", 1, cn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0,
                                "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, type3, "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
            Exit Function
        End If
        ' The depth is raised before writing, so DispRecord must allow index DispStack and columns
        ' 0 to 8. The caller gets the new depth back through retval11 because DispStack is passed
        ' ByVal.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Bill Wise Detail Profit Report" & "|" & "PMS" & "|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = sdt1
        DispRecord(DispStack, 4) = sdt2
        DispRecord(DispStack, 5) = CStr(CDT1)
        DispRecord(DispStack, 6) = CStr(CDT2)
        DispRecord(DispStack, 7) = CStr(type1)
        DispRecord(DispStack, 8) = CStr(yearfrom)
        SK_SaleTransferInvReportSub(myform, constring, sdt1, sdt2, CDT1, CDT2, type1, l_Detailview, yearfrom, LoginOperator, RptMenuPath, RptLegend, letterformat)

        ' Clear comes first because ListDictionary.Add throws on a duplicate key. retval11 must
        ' already be created.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        cn.Close()
        Return retval11
    End Function
#End Region


End Class
