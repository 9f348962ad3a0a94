' Runs a company, group and party product report. It opens an ADO connection, settles the date
' range in the shared cdt1 and cdt2, and lets the user pick invoice types and parties on the
' SK_FrmCusparty picker. The ticks become a criteria code and a comma-separated party list, which
' are stored in a new DispRecord row and passed to MR_CompGroupBillProd. The shared retval11 is
' refilled and returned, and every early exit closes the connection first.
Imports ADODB
Imports System.Data.OleDb
Partial Public Class ReportEssNet

    ''' <summary>
    ''' DispStack is taken ByVal, so the caller sees the new stack position only through the
    ''' returned retval11.
    ''' </summary>
    Function MR_CompGroupBillProd_Main_Original30122020(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any failing statement is skipped, and the next one runs; only a failed connection open or
        ' company query is shown and ends the report.
        On Error Resume Next
        Dim k As New clsPmsErrorLog
        Dim pcn As New Connection
        pcn.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Function
        End If

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        Dim whr, boxLegend, cb, dh, series, tablename, fields, fitemlen, Dim1, DimtitlesCode, dim1len, SelectCriteria, item As String
        Dim UserCriteriaColno3, ii As Integer

        Dim rs As New Recordset

        cdt1 = cddt1
        cdt2 = cddt2

        ' When UseReportDateUniv is False, missing dates fall back to the company's yearfrom and
        ' yearto. Either way, the date dialog can still run, and a result of 5 from it ends the
        ' report.
        If UseReportDateUniv = False Then
            Dim rs1 As New Recordset
            whr = "SELECT yearfrom, yearto,prefix From company"
            Err.Clear()
            rs1.Open(whr, pcn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                pcn.Close()
                Exit Function
            End If
            ' A Date left at its default shows as midnight with no day, so it counts here as not
            ' given.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs1.Fields("yearto").Value
                cdt1.AddDays(1)
                Dim d1 As Date
                d1 = rs1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs1.Close()
            If Sk_CallDateDialog(constring, 0) = 5 Then pcn.Close() : Exit Function
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then pcn.Close() : Exit Function
            End If
        End If

        ' MM/dd/yyyy text is needed for the #date# literals in the party query below, so 3 March
        ' 2020 becomes #03/03/2020#.
        cb = Format(cdt1, "MM/dd/yyyy")
        dh = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        'For Invoice Type
        series = "|SL|DISTRIBUTION,|CURP|TRANSFEROUT"
        fields = "SELECT"
        fitemlen = "3000"
        Dim1 = "1"
        ' UNION without ALL removes repeated rows, so a party with both sale and transfer-out
        ' invoices in the range is listed once.
        tablename = "SELECT distinct party.pname, party.pcode FROM sale INNER JOIN party ON sale.pcode = party.pcode where invdate between #" & cb & "# and #" & dh & "# union SELECT distinct party.pname, party.pcode FROM transferout INNER JOIN party ON transferout.pcode = party.pcode where invdate between #" & cb & "# and #" & dh & "# "
        DimtitlesCode = "SALES PARTY,CODE"
        dim1len = "3500"
        SelectCriteria = "1"
        boxLegend = "Select Invoice Type / Company / Group / Party "
        Call Sk_LoadCusparty(series, 1, fields, fitemlen, Dim1, 1, pcn, 0, "", "", tablename, 0, DimtitlesCode, dim1len, SelectCriteria, 2, pcn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, boxLegend, "", "", False)

        ' Ticking the reject box, or leaving a grid with only its header row, ends the report
        ' before anything is stored.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            pcn.Close()
            Exit Function
        End If
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            pcn.Close()
            Exit Function
        Else
            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                pcn.Close()
                Exit Function
            Else
                ' Row 1 and row 2 of the first grid give the code: only row 1 ticked gives 1, only
                ' row 2 gives 2, and both or neither give 3.
                If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                    If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                        UserCriteriaColno3 = 3 'both selected
                    Else
                        UserCriteriaColno3 = 1 'Only Saleselected
                    End If
                Else    'Sale NOT SELECTED CONSIDERING Picklist selected
                    If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                        UserCriteriaColno3 = 2 'Only pick list selected
                    Else
                        UserCriteriaColno3 = 3  'no selection
                    End If
                End If
                ' Joins column 3 of each ticked party row with commas, so ticked rows with codes
                ' 12 and 40 give "12,40".
                For ii = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(ii, 1) = 1 Then
                        If item = "" Then
                            item = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(ii, 3) 'pcode
                        Else
                            item = item & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(ii, 3)
                        End If
                    End If
                Next ii

                If item = "" Then
                    MsgBox("No Party Selected, Exiting")
                    pcn.Close()
                    Exit Function
                End If

                ' The picker is closed only after both grids have been read, since the code above
                ' depends on their contents.
                SK_FrmCusparty.Close()
                DispStack = DispStack + 1
                ' Slot 0 holds the report title and tag, and slots 1 to 8 keep the form,
                ' connection string, both date forms, criteria code and party list.
                DispRecord(DispStack, 0) = "Company Wise Group Wise Product Report|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring

                DispRecord(DispStack, 3) = cb
                DispRecord(DispStack, 4) = dh
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = CStr(UserCriteriaColno3)
                DispRecord(DispStack, 8) = item

                Call MR_CompGroupBillProd(myform, constring, cb, dh, cdt1, cdt2, UserCriteriaColno3, item, LoginOperator, RptMenuPath, RptLegend, letterformat)

                ' retval11 is cleared first, so it holds only this run's stack position and record
                ' array.
                retval11.Clear()
                retval11.Add("1", DispStack)
                retval11.Add("2", DispRecord)

                pcn.Close()
                Return retval11
            End If
        End If
    End Function
End Class
