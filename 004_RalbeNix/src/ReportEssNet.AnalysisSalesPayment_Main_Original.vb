Imports System
Imports ADODB
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Shows the party/group selection dialog, reads the choices, runs one of four report builders
    ''' and pushes the request onto DispRecord. It returns retval11 with key "1" holding the new
    ''' stack count and key "2" holding the array. Any early exit returns Nothing.
    ''' </summary>
    Function AnalysisSalesPayment_Main_Original(ByVal myform As Object, ByVal constring As String,
                                       ByVal UseReportDateUniv As Boolean, ByVal cddt1 As DateTime, ByVal cddt2 As DateTime,
                                        ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String,
                                     Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "",
                                     Optional ByVal letterformat As Integer = 0)

        ' A failing line (a closed connection or a missing grid cell) is skipped and execution
        ' continues, so later values may stay empty or at their defaults.
        On Error Resume Next

        Dim g
        Dim cnnn As New ADODB.Connection
        Dim dt1, dt2 As String
        Dim openingaccount As Date

        Dim Caption, FieldName, FieldFormat, p2, p4, charge, DispPara As String
        Dim Caption1, FieldName1, FieldFormat1, p5, p6 As String
        Dim p7, p8, SearchInput As String
        Dim T As Integer
        Dim TN, TY As Integer

        ADOStrcnn = constring
        cnnn.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0

        cdt1 = cddt1
        cdt2 = cddt2

        ' Without the report-date setting, a missing start or end date falls back to the company's
        ' financial year.
        If UseReportDateUniv = False Then
            Dim rsCompany As New ADODB.Recordset
            Dim strCompany As String = "SELECT yearfrom, yearto,prefix From company"
            rsCompany.Open(strCompany, cnnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or _
                Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = rsCompany("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rsCompany("yearto").Value
                cdt1.AddDays(1)
                ' openingaccount is assigned only here. On every other path it keeps the default
                ' Date value, and that value is what gets recorded and passed on.
                openingaccount = rsCompany("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rsCompany.Close()
            rsCompany = Nothing

            ' A result of 5 ends the function with no report. The dialog is shown here even when
            ' both dates were supplied.
            If Sk_CallDateDialog(constring, 0) = 5 Then cnnn.Close() : Exit Function

        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or _
                Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    cnnn.Close()
                    Exit Function
                End If
            End If
        End If

        ' The MM/dd/yyyy form is needed because dt1 and dt2 are placed inside # date literals in
        ' SQL, which read the month first.
        dt1 = Format(cdt1, "MM/dd/yyyy")
        dt2 = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2

        p5 = "|SL|Sale, TransferOut"
        p6 = "3000"
        p4 = "1"
        p7 = "Select Type"
        ' Lists parties with accounttype 1 that have Sale or TransferOut invoices in the period.
        ' UNION drops the duplicate when a party has both.
        p8 = "SELECT party.pname AS pname , party.pcode as pcode FROM party inner join sale on sale.pcode=party.pcode WHERE accounttype=1 and sale.invdate between # " & dt1 & "# and # " & dt2 & "#  union SELECT party.pname AS pname , party.pcode as pcode FROM party inner join transferout on transferout.pcode=party.pcode WHERE accounttype=1 and transferout.invdate between # " & dt1 & "# and # " & dt2 & "#ORDER BY pname"
        Caption = "Party Name , pcode"
        FieldName = "3500,1000"
        FieldFormat = "1,1"

        p2 = "|SL|Incl. Free In Net Wt. , Inc. Sales Return(F5), Inc. Tout Return(F5),Group Wise,With Tax"
        Caption1 = "Select type"
        FieldName1 = "3000"
        FieldFormat1 = "1"

        DispPara = "Invoice Type Party/Group/Cases Wise Report"
        Call Sk_LoadCusparty(p5, 1, p7, p6, p4, 1, cnnn, 0, "", "SHOW CASES", p8, 0, _
                             Caption, FieldName, FieldFormat, 1, cnnn, p2, 1, Caption1, FieldName1, FieldFormat1, 1, cnnn, "Select groupname,gno from [group] order by groupname", 0, "Group,Code", "1200,800", "1,1", 1, cnnn, "", 0, 0, 0, 0, 0, 0, 0, False, DispPara, "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cnnn.Close()
            Exit Function
        End If

        ' A grid with a single row holds only its header, so nothing was offered to choose.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            MsgBox("User has aborted report preparation!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Report Cancel")
            cnnn.Close()
            Exit Function
        End If

        SK_FrmCusparty.MSHFlexGrid4.Visible = False

        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            cnnn.Close()
            Exit Function
        End If

        ' Joins column 3 of the ticked rows with commas. For example, ticked rows with codes 2 and
        ' 5 give "2,5".
        Dim tot1 As Integer
        charge = ""
        For tot1 = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(tot1, 1) = 1 Then
                If charge = "" Then
                    charge = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(tot1, 3)
                Else
                    charge = charge & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(tot1, 3)
                End If
                TN = TN + 1
                TY = TY + 1
            End If
        Next

        ' When nothing is ticked, every row is used, so charge is empty only when the grid has no
        ' data rows.
        If TY = 0 Then
            For tot1 = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If charge = "" Then
                    charge = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(tot1, 3)
                Else
                    charge = charge & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(tot1, 3)
                End If
                TN = TN + 1
            Next
        End If

        If charge = "" Then
            cnnn.Close()
            Exit Function
        End If

        TY = 0

        ' Builds a quoted list for an SQL IN clause, for example 'A','B', with the same all-rows
        ' fallback. TY is reused here as a ticked-row flag.
        For tot1 = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(tot1, 1) = 1 Then
                If SearchInput = "" Then
                    SearchInput = "'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(tot1, 2) & "'"
                Else
                    SearchInput = SearchInput & ",'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(tot1, 2) & "'"
                End If
                TY = 1
            End If
        Next

        If TY = 0 Then
            For tot1 = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                If SearchInput = "" Then
                    SearchInput = "'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(tot1, 2) & "'"
                Else
                    SearchInput = SearchInput & ",'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(tot1, 2) & "'"
                End If
            Next
        End If

        Dim Check3, Check4, Check5, Check7 As Double
        Dim Check6 As Integer

        Check3 = 0
        Check4 = 0
        Check5 = 0
        Check7 = 0

        ' This option is inverted: ticking row 1 sets Check3 to 0.
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
            Check3 = 0
        Else
            Check3 = 1
        End If
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
            Check4 = 1
        Else
            Check4 = 0
        End If
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 1 Then
            Check5 = 1
        Else
            Check5 = 0
        End If

        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(4, 1) = 1 Then
            Check6 = 1
        Else
            Check6 = 0
        End If

        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(5, 1) = 1 Then
            Check7 = 1
        Else
            Check7 = 0
        End If

        ' T is 1 when grid rows 1 and 2 are both ticked or both unticked, 2 when only row 1 is
        ' ticked, and 3 when only row 2 is ticked.
        If Not ((SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0)) Then
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                T = 2
            Else
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    T = 3
                End If
            End If
        Else
            T = 1
        End If

        If Check6 = 1 Then
            SK_FrmCusparty.MSHFlexGrid4.Visible = True
        End If

        Dim groupwise As Integer
        If SK_FrmCusparty.Check1.Checked = True Then
            groupwise = 1
        Else
            groupwise = 0
        End If

        ' Every selection must be read from the dialog before this point, because the form is
        ' closed here.
        SK_FrmCusparty.Close()
        cnnn.Close()


        ' Check7 picks the tax builders and Check6 picks the variant that also takes SearchInput.
        If Check7 = 1 Then
            If Check6 = 1 Then
                ' DispStack must stay within the first dimension of DispRecord. With the error
                ' handler active, an out-of-range write is skipped silently.
                DispStack = DispStack + 1

                ' Variants that take SearchInput store it at index 3 and shift every later field
                ' up by one, so they end at index 14 with tag 6. The others end at 13 with tag 5.
                ' Code that reopens a record must read the matching layout.
                DispRecord(DispStack, 0) = "Sales Report Party Product Wise Report" & "|PMS|" & 6
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = SearchInput
                DispRecord(DispStack, 4) = dt1
                DispRecord(DispStack, 5) = dt2
                DispRecord(DispStack, 6) = CStr(cdt1)
                DispRecord(DispStack, 7) = CStr(cdt2)
                DispRecord(DispStack, 8) = charge
                DispRecord(DispStack, 9) = CStr(Check3)
                DispRecord(DispStack, 10) = CStr(Check4)
                DispRecord(DispStack, 11) = CStr(Check5)
                DispRecord(DispStack, 12) = CStr(T)
                DispRecord(DispStack, 13) = CStr(groupwise)
                DispRecord(DispStack, 14) = CStr(openingaccount)

                Call MR_AnalysisSalesPaymenttax_Original(myform, constring, SearchInput, dt1, dt2, cdt1, cdt2, charge, Check3, Check4, Check5, T, groupwise, openingaccount, LoginOperator, RptMenuPath, RptLegend, letterformat)
            Else
                DispStack = DispStack + 1

                DispRecord(DispStack, 0) = "Product Wise Party Wise Sale Report" & "|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = dt1
                DispRecord(DispStack, 4) = dt2
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = charge
                DispRecord(DispStack, 8) = CStr(Check3)
                DispRecord(DispStack, 9) = CStr(Check4)
                DispRecord(DispStack, 10) = CStr(Check5)
                DispRecord(DispStack, 11) = CStr(T)
                DispRecord(DispStack, 12) = CStr(groupwise)
                DispRecord(DispStack, 13) = CStr(openingaccount)
                Call AnalysisSalesPaymenttax_Original( _
                        myform, constring, dt1, dt2, cdt1, cdt2, charge, _
                        Check3, Check4, Check5, T, _
                        groupwise, openingaccount, LoginOperator, RptMenuPath, RptLegend, letterformat)
            End If
        Else
            If Check6 = 1 Then
                DispStack = DispStack + 1

                DispRecord(DispStack, 0) = "Product Wise Party Wise Sale Report" & "|PMS|" & 6
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = SearchInput
                DispRecord(DispStack, 4) = dt1
                DispRecord(DispStack, 5) = dt2
                DispRecord(DispStack, 6) = CStr(cdt1)
                DispRecord(DispStack, 7) = CStr(cdt2)
                DispRecord(DispStack, 8) = charge
                DispRecord(DispStack, 9) = CStr(Check3)
                DispRecord(DispStack, 10) = CStr(Check4)
                DispRecord(DispStack, 11) = CStr(Check5)
                DispRecord(DispStack, 12) = CStr(T)
                DispRecord(DispStack, 13) = CStr(groupwise)
                DispRecord(DispStack, 14) = CStr(openingaccount)

                Call MR_AnalysisSalesPayment_Original(myform, constring, SearchInput, dt1, dt2, cdt1, cdt2, charge, Check3, Check4, Check5, T, groupwise, openingaccount, LoginOperator, RptMenuPath, RptLegend, letterformat)
            Else
                DispStack = DispStack + 1

                DispRecord(DispStack, 0) = "Product Wise Party Wise Sale Report" & "|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = dt1
                DispRecord(DispStack, 4) = dt2
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = charge
                DispRecord(DispStack, 8) = CStr(Check3)
                DispRecord(DispStack, 9) = CStr(Check4)
                DispRecord(DispStack, 10) = CStr(Check5)
                DispRecord(DispStack, 11) = CStr(T)
                DispRecord(DispStack, 12) = CStr(groupwise)
                DispRecord(DispStack, 13) = CStr(openingaccount)

                AnalysisSalesPayment_Original(myform, constring, dt1, dt2, cdt1, cdt2, charge, _
                        Check3, Check4, Check5, T, groupwise, openingaccount, LoginOperator, RptMenuPath, RptLegend, letterformat)
            End If
        End If

        ' retval11 must already exist before this call. The same shared instance is cleared and
        ' returned each time, so a caller holding an earlier result sees it overwritten.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        Return retval11

    End Function

End Class
