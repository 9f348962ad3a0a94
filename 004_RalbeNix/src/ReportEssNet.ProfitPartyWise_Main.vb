Partial Public Class ReportEssNet
    Public Function ProfitPartyWise_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByRef cddt1 As Date, ByRef cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim k As New clsPmsErrorLog
        Dim cnnew As New ADODB.Connection

        cnnew.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0

        myform.Label3.Text = ""
        myform.Text = ""
        cdt1 = cddt1
        cdt2 = cddt2
        Dim ffrmdt As Date
        If UseReportDateUniv = False Then
            Dim rsCompany As New ADODB.Recordset
            Dim sql As String = "SELECT yearfrom, yearto,prefix From company"
            rsCompany.Open(sql, cnnew, ADODB.CursorTypeEnum.adOpenStatic)
            ' An unset Date equals CDate("12:00:00 AM"), so this treats a missing period as
            ' invalid and falls back to the company year.
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
                cdt1 = CDate(rsCompany.Fields("yearfrom").Value)
                cdt1.AddDays(-1)
                cdt2 = CDate(rsCompany.Fields("yearto").Value)
                cdt1.AddDays(1)
                ' ffrmdt is set only on this path. Otherwise it keeps the default Date, and that
                ' value is recorded in the history slot too.
                ffrmdt = CDate(rsCompany.Fields("yearfrom").Value)
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rsCompany.Close()
            ' A dialog result of 5 ends without building a report.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                cnnew.Close()
                Exit Function
            End If
        Else
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    cnnew.Close()
                    Exit Function
                End If
            End If
        End If
        Dim fdt As String
        ' Month-first text is used because these strings go inside # # date literals in the SQL.
        fdt = Format(cdt1, "MM/dd/yyyy")
        Dim todt As String
        todt = Format(cdt2, "MM/dd/yyyy")
        ' Writing back through ByRef lets the caller reuse the period that was finally chosen.
        cddt1 = cdt1
        cddt2 = cdt2

        Dim flist As String = "|SL|Sale, Transferout"
        Dim SQLView As String = "Select type"
        Dim FlColWidth As String = "2000"
        Dim FlColSnoMoreThan1 As String = "1"
        ' The accounttype = 1 test applies only to the transfer-out half. UNION lists a party once
        ' even if it has both sales and transfers in the period.
        Dim sq As String = "SELECT party.PNAME AS PNAME,party.PCODE AS PCODE FROM party LEFT JOIN sale ON sale.pcode=party.pcode where SALE.invdate between # " & fdt & "# and # " & todt & " # UNION SELECT party.PNAME AS PNAME,party.PCODE AS PCODE FROM party LEFT JOIN transferout ON transferout.pcode=party.pcode where TRANSFEROUT.invdate between # " & fdt & "# and # " & todt & " # AND party.accounttype=1 ORDER BY pname"
        Dim shortcutindexgrd2 As String = "Party Name, Pcode"
        Dim grd2 As String = "4000,1000"
        Dim allacgrd2 As String = "1,1"
        Dim FLCondition As String = "LESS CREDIT,LESS WITH TAX AMT,LESS SALE RETURN (F5),LESS CASH DISCOUNT"
        Dim shortcutindexgrd1 As String = "SELECT TYPE"
        Dim grd1 As String = "3500"
        Dim Allacgrd1 As String = "1"
        SK_FrmCusparty.Check1.Checked = True
        Sk_LoadCusparty(flist, 1, SQLView, FlColWidth, FlColSnoMoreThan1, 1, cnnew, 0, "", "Include Margin Column", sq, 0, shortcutindexgrd2, grd2, allacgrd2, 1, cnnew, FLCondition, 1, shortcutindexgrd1, grd1, Allacgrd1, 1, cnnew, "|SL|F5 GROSS,F5 NET", 1, "", "3000", "1", 2, cnnew, "", 0, 0, 0, 0, 0, 0, 0, True, "Select Invoice Type Party Wise ", "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cnnew.Close()
            Exit Function
        End If
        If SK_FrmCusparty.MSHFlexGrid1.Row = -1 Then
            cnnew.Close()
            Exit Function
        End If

        Dim plbk As Integer
        Dim plbkReturn As Integer
        Dim plbkSale As Integer
        ' And binds tighter than Or, so plbk is 1 when the first two rows are both ticked or both
        ' unticked, 2 when only row 1 is ticked, and 3 when only row 2 is ticked.
        If CDbl(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1)) = 1 And CDbl(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1)) = 1 Or CDbl(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1)) = 0 And CDbl(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1)) = 0 Then
            plbk = 1
        ElseIf CDbl(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1)) = 1 Then
            plbk = 2
            plbkReturn = 1
        ElseIf CDbl(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1)) = 1 Then
            plbk = 3
            plbkSale = 1
        End If


        Dim flpcode As String
        Dim sno As Integer
        Dim nsno As Integer
        Dim tsno As Integer
        ' One row is only the header, which means there are no parties to choose.
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            cnnew.Close()
            Exit Function
        End If

        For sno = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If CDbl(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(sno, 1)) = 1 Then
                If flpcode = "" Then
                    ' Column 3 holds the party code. Codes are joined with commas and no spaces.
                    flpcode = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(sno, 3)
                Else
                    flpcode = flpcode & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(sno, 3)
                End If
                nsno = nsno + 1
                tsno = tsno + 1
            End If
        Next
        ' When no party is ticked, every listed party code goes into the filter instead.
        If tsno = 0 Then
            For sno = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1

                If flpcode = "" Then
                    flpcode = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(sno, 3)
                Else
                    flpcode = flpcode & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(sno, 3)
                End If

            Next
        End If
        Dim sflag As Integer
        If SK_FrmCusparty.Check1.Checked = True Then
            sflag = 1
        Else
            sflag = 0
        End If
        Dim fnBt As Integer
        fnBt = 0
        Dim freturn As Boolean
        ' Ticking either return or margin sets fnBt to 1.
        If CDbl(SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1)) = 1 Then
            freturn = True
            fnBt = 1
        Else
            freturn = False
        End If
        Dim fsale As Boolean
        If CDbl(SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1)) = 1 Then
            fsale = True
        Else
            fsale = False
        End If
        Dim fmargin As Integer
        If CDbl(SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1)) = 1 Then
            fmargin = 1
            fnBt = 1
        Else
            fmargin = 0
        End If
        Dim fopeningcr As Integer
        If CDbl(SK_FrmCusparty.MSHFlexGrid3.TextMatrix(4, 1)) = 1 Then
            fopeningcr = 1
        Else
            fopeningcr = 0
        End If
        Dim Fdepartment As Integer
        Fdepartment = 0
        ' The flag is inverted: a ticked first row gives 0 and an unticked one gives 1.
        If CDbl(SK_FrmCusparty.MSHFlexGrid4.TextMatrix(1, 1)) = 1 Then
            Fdepartment = 0
        Else
            Fdepartment = 1
        End If
        ' When there are no codes, the function returns without touching the history stack.
        If flpcode = "" Then
            MsgBox("No Data In Selected Period")
            cnnew.Close()
        Else
            ' The selection form is closed only after every grid on it has been read.
            SK_FrmCusparty.Close()
            ' DispStack is passed ByVal, so the caller sees the new depth only through retval11
            ' entry "1".
            DispStack = DispStack + 1


            ' Slots 1 to 16 follow ProfitPartyWise's argument order, without LoginOperator.
            DispRecord(DispStack, 0) = "Party Wise Profit Analysis|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = fdt
            DispRecord(DispStack, 4) = todt
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(plbk)
            DispRecord(DispStack, 8) = flpcode
            DispRecord(DispStack, 9) = CStr(sflag)
            DispRecord(DispStack, 10) = CStr(freturn)
            DispRecord(DispStack, 11) = CStr(fsale)
            DispRecord(DispStack, 12) = CStr(ffrmdt)
            DispRecord(DispStack, 13) = CStr(fmargin)
            DispRecord(DispStack, 14) = CStr(fopeningcr)
            DispRecord(DispStack, 15) = CStr(fnBt)
            DispRecord(DispStack, 16) = CStr(Fdepartment)


            ProfitPartyWise(myform, constring, fdt, todt, cdt1, cdt2, plbk, flpcode, sflag, freturn, fsale, ffrmdt, fmargin, fopeningcr, fnBt, Fdepartment, LoginOperator)
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            cnnew.Close()
            Return retval11
        End If

    End Function

End Class
