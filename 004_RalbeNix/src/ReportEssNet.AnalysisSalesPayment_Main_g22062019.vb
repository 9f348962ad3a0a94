Partial Public Class ReportEssNet

    ''' <summary>
    ''' Runs the sales analysis launch. It fixes the period, shows the selection dialog, and pushes
    ''' one record onto DispRecord. It then runs one of four report routines and returns retval11
    ''' holding the new stack depth and the record array.
    ''' </summary>
    Function AnalysisSalesPayment_Main_g22062019(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        ' Any statement that raises an error is skipped and execution goes on, so a failed query
        ' or grid read leaves variables at their defaults rather than stopping.
        On Error Resume Next
        Dim cn As New ADODB.Connection
        ADOStrcnn = constring
        cn.Open(constring)
        Dim sqlstr As String
        Dim rs As ADODB.Recordset

        Dim pcode As String
        Dim i, j, k As Integer

        Dim cnt As Integer

        Dim pp, projectname As String
        Dim strpcode, bc As String

        Dim bc1, bc2, bc3, bc4, bc5, bc6, bc7, bc8 As String
        Dim cusparty1 As String = ""
        Dim ssprty, tabtypestr, ssmk As String
        Dim group1 As String
        Dim cgroup As String
        Dim sspname1 As String
        Dim sspname As String
        Dim dt1, dt2 As String
        Dim cdt1orgDate As Date


        Dim checkparty1 As String
        Dim checkmategroup As Double
        Dim CheckItemWise1 As Double
        Dim CheckItemWise2 As Double
        Dim oldnew As Double
        Dim zz, NoHistory, withtax As Integer
        Dim saletype, groupwise As Integer
        Dim checkgroup As Double
        Dim checkgroup2 As Integer
        Dim implodestr As String

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        cdt1 = cddt1
        cdt2 = cddt2

        ' When the universal report date is off, unset dates fall back to the company financial
        ' year. The date dialog is then shown every time, and a return of 5 abandons the report.
        If UseReportDateUniv = False Then
            rs = New ADODB.Recordset
            sqlstr = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(sqlstr, cn, ADODB.CursorTypeEnum.adOpenStatic)
            ' Comparing with "12:00:00 AM" catches a Date left at its default value, which the
            ' caller passes when no period is set.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or (IsDate(cdt2) = False Or cdt2 = "12:00:00 AM") Then
                cdt1 = rs("yearfrom").Value
                Dim cdtStartDate As Date
                cdtStartDate = cdt1.AddDays(-1)
                cdt2 = rs("yearto").Value
                Dim cdt1EndDate As Date
                cdt1EndDate = cdt1.AddDays(1)

                ' cdt1orgDate is only filled here. On every other path it stays at the default
                ' Date and is passed on that way.
                cdt1orgDate = rs("yearfrom").Value

                Dim cdtStartOrgDate As Date
                cdtStartOrgDate = cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs.Close()
            If Sk_CallDateDialog(constring, 0) = 5 Then cn.Close() : Exit Function
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or (IsDate(cdt2) = False Or cdt2 = "12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then cn.Close() : Exit Function
            End If
        End If

        ' The month-first text goes into the # date literals of buildstr. BETWEEN includes both
        ' end dates.
        dt1 = Format(cdt1, "MM/dd/yyyy")
        dt2 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        '---------------------------------------

        Dim buildstr, reportstype, nextcontrol, tablename1, reportname, scriptname, pccode1, ledname, tabtypestr1, tabtypestr2, strreportstype1, reportstype1 As String
        Dim strtablename, strtablename1, nextscript As String

        tablename1 = "|SL|Sale, TransferOut"
        strtablename = "3000"
        pccode1 = "1"
        scriptname = "Select Type"

        ' Lists each account-type-1 party that has a sale or a transfer-out in the period. UNION
        ' drops parties found in both tables, and the list is ordered by name.
        buildstr = "SELECT party.pname AS pname , party.pcode as pcode FROM party inner join sale on sale.pcode=party.pcode WHERE accounttype=1 and sale.invdate between # " & dt1 & "# and # " & dt2 & "#  union SELECT party.pname AS pname , party.pcode as pcode FROM party inner join transferout on transferout.pcode=party.pcode WHERE accounttype=1 and transferout.invdate between # " & dt1 & "# and # " & dt2 & "#ORDER BY pname"

        ledname = "Party Name , pcode"

        tabtypestr = "3500,1000"
        checkparty1 = "1,1"

        ' The dialog shows these options as MSHFlexGrid3 rows 1 to 6 in this order. The flags
        ' below are read by row number, so reordering the labels changes which flag each tick
        ' sets.
        strreportstype1 = "|SL|Incl. Free In Net Wt., Inc. Credit Return , Inc. Sales Return(F5), Inc. Tout Return(F5),Group Wise,With Tax"
        reportstype1 = "Select type"

        strtablename1 = "3000"
        nextscript = "1"

        reportname = "Invoice Type Party/Group/Cases Wise Report"

        ' SK_FrmCusparty is left open after this call, and all choices are read back from its
        ' grids below.
        Call Sk_LoadCusparty(tablename1, 1, scriptname, strtablename, pccode1, 1, cn, 0, "", "SHOW CASES", buildstr, 0, ledname, tabtypestr, checkparty1, 1, cn, strreportstype1, 1, reportstype1, strtablename1, nextscript, 1, cn, "Select groupname,gno from [group] order by groupname", 0, "Group,Code", "1200,800", "1,1", 1, cn, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
            Exit Function
        End If
        ' A type grid holding only its header row is treated as a user abort.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            MsgBox("User has aborted report preparation!", vbInformation, "Report Cancel")
            cn.Close()
            Exit Function
        End If

        SK_FrmCusparty.MSHFlexGrid4.Visible = False
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            cn.Close()
            Exit Function
        End If
        ' Column 1 holds 1 for a ticked row and column 3 the party code. Ticked codes are joined
        ' with commas, for example 12,15,40.
        For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then
                If cusparty1 = "" Then
                    cusparty1 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                Else
                    cusparty1 = cusparty1 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                End If
                zz = zz + 1
                NoHistory = NoHistory + 1
            End If
        Next i
        ' When no party is ticked, every listed party is used.
        If NoHistory = 0 Then
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If cusparty1 = "" Then
                    cusparty1 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                Else
                    cusparty1 = cusparty1 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                End If
                zz = zz + 1
            Next i
        End If
        If cusparty1 = "" Then cn.Close() : Exit Function
        NoHistory = 0
        ' Group codes from column 2 are quoted for an SQL IN list, for example '4','7'. As with
        ' parties, no tick means all groups.
        For i = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(i, 1) = 1 Then
                If implodestr = "" Then
                    implodestr = "'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(i, 2) & "'"
                Else
                    implodestr = implodestr & ",'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(i, 2) & "'"
                End If
                NoHistory = 1
            End If
        Next i
        If NoHistory = 0 Then
            For i = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                If implodestr = "" Then
                    implodestr = "'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(i, 2) & "'"
                Else
                    implodestr = implodestr & ",'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(i, 2) & "'"
                End If
            Next i
        End If

        oldnew = 0
        checkitemwise1 = 0
        checkitemwise2 = 0
        checkgroup = 0
        ' oldnew is the inverse of row 1: ticked gives 0, unticked gives 1.
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
            oldnew = 0
        Else
            oldnew = 1
        End If

        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
            withtax = 1
        Else
            withtax = 0
        End If

        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 1 Then
            checkitemwise1 = 1
        Else
            checkitemwise1 = 0
        End If

        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(4, 1) = 1 Then
            checkitemwise2 = 1
        Else
            checkitemwise2 = 0
        End If

        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(5, 1) = 1 Then
            groupwise = 1
        Else
            groupwise = 0
        End If

        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(6, 1) = 1 Then
            checkgroup = 1
        Else
            checkgroup = 0
        End If
        ' Rows 1 and 2 are Sale and TransferOut. Both or neither ticked gives 1, Sale only gives
        ' 2, and TransferOut only gives 3.
        If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0) Then
            saletype = 1
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            saletype = 2
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            saletype = 3
        End If
        If groupwise = 1 Then
            SK_FrmCusparty.MSHFlexGrid4.Visible = True
        End If
        If SK_FrmCusparty.Check1.Checked = True Then
            checkgroup2 = 1
        Else
            checkgroup2 = 0
        End If
        ' Every grid value is read before this Close, and nothing later touches the form.
        SK_FrmCusparty.Close()


        ' checkgroup picks the routines with tax in their name. groupwise picks the MR_ routines,
        ' which also take the group list.
        If checkgroup = 1 Then
            If groupwise = 1 Then
                ' The record holds the report title plus the values passed to the call, in the
                ' same order. In the group-wise variant the group list sits at index 3 and shifts
                ' the rest up by one. DispRecord must have a row for DispStack + 1 and at least 15
                ' columns.
                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "Sales Report Party Product Wise Report|PMS|" & 6
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = implodestr
                DispRecord(DispStack, 4) = dt1
                DispRecord(DispStack, 5) = dt2

                DispRecord(DispStack, 6) = CStr(cdt1)
                DispRecord(DispStack, 7) = CStr(cdt2)
                DispRecord(DispStack, 8) = cusparty1
                DispRecord(DispStack, 9) = CStr(oldnew)
                DispRecord(DispStack, 10) = CStr(checkitemwise1)
                DispRecord(DispStack, 11) = CStr(checkitemwise2)
                DispRecord(DispStack, 12) = CStr(saletype)
                DispRecord(DispStack, 13) = CStr(checkgroup2)
                DispRecord(DispStack, 14) = CStr(cdt1orgDate)
                Call MR_AnalysisSalesPaymenttax_Original(myform, constring, implodestr, dt1, dt2, cdt1, cdt2, cusparty1, oldnew, checkitemwise1, checkitemwise2, withtax, saletype, cdt1, LoginOperator, RptMenuPath, RptLegend, letterformat)
            Else
                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "Product Wise Party Wise Sale Report|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = dt1
                DispRecord(DispStack, 4) = dt2
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = cusparty1
                DispRecord(DispStack, 8) = CStr(oldnew)
                DispRecord(DispStack, 9) = CStr(checkitemwise1)
                DispRecord(DispStack, 10) = CStr(checkitemwise2)
                DispRecord(DispStack, 11) = CStr(saletype)
                DispRecord(DispStack, 12) = CStr(checkgroup2)
                DispRecord(DispStack, 13) = CStr(cdt1orgDate)
                Call AnalysisSalesPaymenttax_Original(myform, constring, dt1, dt2, cdt1, cdt2, cusparty1, oldnew, checkitemwise1, checkitemwise2, withtax, saletype, cdt1, LoginOperator, RptMenuPath, RptLegend, letterformat)
            End If
        Else
            If groupwise = 1 Then
                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "Product Wise Party Wise Sale Report|PMS|" & 6
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = implodestr
                DispRecord(DispStack, 4) = dt1
                DispRecord(DispStack, 5) = dt2

                DispRecord(DispStack, 6) = CStr(cdt1)
                DispRecord(DispStack, 7) = CStr(cdt2)
                DispRecord(DispStack, 8) = cusparty1
                DispRecord(DispStack, 9) = CStr(oldnew)
                DispRecord(DispStack, 10) = CStr(checkitemwise1)
                DispRecord(DispStack, 11) = CStr(checkitemwise2)
                DispRecord(DispStack, 12) = CStr(saletype)
                DispRecord(DispStack, 13) = CStr(checkgroup2)
                DispRecord(DispStack, 14) = CStr(cdt1orgDate)
                Call MR_AnalysisSalesPayment_Original(myform, constring, implodestr, dt1, dt2, cdt1, cdt2, cusparty1, oldnew, checkitemwise1, checkitemwise2, withtax, saletype, cdt1, LoginOperator, RptMenuPath, RptLegend, letterformat)
            Else
                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "Product Wise Party Wise Sale Report|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = dt1
                DispRecord(DispStack, 4) = dt2
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = cusparty1
                DispRecord(DispStack, 8) = CStr(oldnew)
                DispRecord(DispStack, 9) = CStr(checkitemwise1)
                DispRecord(DispStack, 10) = CStr(checkitemwise2)
                DispRecord(DispStack, 11) = CStr(saletype)
                DispRecord(DispStack, 12) = CStr(checkgroup2)
                DispRecord(DispStack, 13) = CStr(cdt1orgDate)
                Call AnalysisSalesPayment_Original(myform, constring, dt1, dt2, cdt1, cdt2, cusparty1, oldnew, checkitemwise1, checkitemwise2, withtax, saletype, cdt1, LoginOperator, RptMenuPath, RptLegend, letterformat)
            End If
        End If
        ' retval11 is a shared field that each call clears and refills, so it must exist before
        ' the first call. DispStack is passed by value, so the caller gets the new depth only
        ' through key "1".
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        cn.Close()
        Return retval11
    End Function

End Class
