' Produces the party-wise company sale report. It opens an ADO connection and settles the report
' period in the class-level cdt1 and cdt2. It then shows a selection dialog for invoice type,
' parties and companies, and turns the ticked grid rows into comma-joined code lists. Finally it
' records the run on the caller's display stack and passes everything to
' SK_CompanyPartySaleReport. The period must be fixed before the dialog, because the party list
' query is built from the formatted dates.
Partial Public Class ReportEssNet

    Public Function SK_CompanyPartySaleReport_main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object


        ' Any statement that fails is skipped and the run carries on with the next one; only a
        ' failed connection open is shown and ends the run.
        On Error Resume Next
        Dim rd As ADODB.Recordset

        Dim rdoCompany As Object
        Dim ErrLog As New clsPmsErrorLog
        Dim dbAccounts As New ADODB.Connection
        Dim ssql As String
        Dim FrmDate As String
        Dim ToDate As String
        Dim voucherlabel As String
        Dim Selectionstring1 As String
        Dim selecttable1 As String
        Dim selectdatabase1 As String
        Dim SelectHead1 As String
        Dim SelectColWidth1 As String
        Dim SelectAlign As String
        Dim Selectionstring2 As String
        Dim selecttable2 As String
        Dim selectdatabase2 As String
        Dim SelectHead2 As String
        Dim SelectColWidth2 As String
        Dim SelectAlign2 As String
        Dim SelectColWidth3 As String
        Dim SelectAlign3 As String
        Dim SelectionOrder As String
        Dim SelectionOrder2 As String
        Dim Heading As String
        Dim selectionstring As String
        Dim ReportType As Integer
        Dim CompanyStr As String
        Dim PartyStr As String
        Dim CmpCount As Integer
        Dim PrtCnt As Integer
        Dim i As Object

        ' The connection comes first because every later query and the dialog loader use it; if it
        ' fails, the function returns Nothing.
        dbAccounts.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Function
        End If
        ' Empties the target form's grid, label and caption so the report starts from a blank
        ' display.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.label3.text = ""
        myform.text = ""

        ' cdt1 and cdt2 are not declared here, so these writes change state outside the method
        ' that the date checks and the later report call read.
        cdt1 = cddt1
        cdt2 = cddt2

        Dim curfinyear As Date
        Dim cyear As String
        Dim tmpcdt1 As Date
        ' Without the universal report date, the company table supplies the financial year, which
        ' replaces the period whenever either date is unset.
        If UseReportDateUniv = False Then

            rd = New ADODB.Recordset
            cyear = "SELECT yearfrom, yearto,prefix From company"
            rd.Open(cyear, dbAccounts, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            ' An unset Date holds midnight of its default day, and comparing it with "12:00:00 AM"
            ' converts that string to the same value, so an unfilled date matches here.
            If Not (IsDate(cdt1)) Or cdt1 = "12:00:00 AM" Or Not (IsDate(cdt2)) Or cdt2 = "12:00:00 AM" Then
                cdt1 = rd.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rd.Fields("yearto").Value
                cdt1.AddDays(1)
                ' tmpcdt1 is set only in this branch; on every other path it keeps its default
                ' Date value when passed to the report.
                tmpcdt1 = rd.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            rd.Close()
            ' A dialog result of 5 ends the run with the connection closed and nothing returned.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                dbAccounts.Close()
                Exit Function
            End If
        Else
            If Not (IsDate(cdt1)) Or cdt1 = "12:00:00 AM" Or Not (IsDate(cdt2)) Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    dbAccounts.Close()
                    Exit Function
                End If
            End If
        End If

        ' The dates are formatted month first because the queries wrap them in # delimiters as
        ' date literals.
        FrmDate = Format(cdt1, "MM/dd/yyyy")
        ToDate = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        Dim showreject As String

        ' The voucher label holds pipe-separated parts, which give the first grid its two
        ' invoice-type rows.
        voucherlabel = "|SL|SALE, TRANSFEROUT"
        SelectHead1 = "Select type"
        SelectColWidth1 = "2000"
        SelectAlign = "1"
        ' Lists the parties that have a sale or a transfer-out in the period; UNION removes
        ' duplicates, so a party with both appears once.
        selectionstring = "SELECT Distinct Party.pname As Party, party.pcode as pcode FROM sale INNER JOIN party ON Sale.Pcode = party.pcode Where Sale.Invdate Between #" & FrmDate & "# And #" & ToDate & "# UNION SELECT Distinct Party.pname As Party, party.pcode as pcode FROM Transferout INNER JOIN party ON Transferout.Pcode = party.pcode Where Transferout.Invdate Between #" & FrmDate & "# And #" & ToDate & "# Order By Party"
        SelectionOrder = "SELECT PARTY,PCODE"
        SelectColWidth2 = "4000,2000"
        SelectAlign2 = "1,1"

        ' Lists as companies those parties that are referenced by Product.Company.
        selectionstring2 = "SELECT Distinct Party.pname As Company,PARTY.PCODE FROM Product INNER JOIN Party On Product.Company = Party.Pcode Order By Party.pname"
        SelectionOrder2 = "SELECT COMPANY, PCODE"
        SelectColWidth3 = "3000,2000"
        SelectAlign3 = "1,1"
        Dim rptcap As String
        rptcap = "Select Invoice Type Party / Company Wise"

        ' Sk_LoadCusparty fills SK_FrmCusparty, and everything below reads the user's choices back
        ' from that form's grids.
        Call Sk_LoadCusparty(voucherlabel, 1, SelectHead1, SelectColWidth1, SelectAlign, 1, dbAccounts, 0, "", "", selectionstring, 0, SelectionOrder, SelectColWidth2, SelectAlign2, 1, dbAccounts, selectionstring2, 0, SelectionOrder2, SelectColWidth3, SelectAlign3, 1, dbAccounts, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, rptcap, "", "", False)

        ' A ticked reject box counts as a cancel: the connection is closed and the function
        ' returns Nothing.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            dbAccounts.Close()
        Else
            ' Column 1 holds the tick flag. If both type rows are ticked, or neither is,
            ' ReportType is 3; if only row 1 is ticked it is 1, and if only row 2 is ticked it is
            ' 2.
            If (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 0) Then
                ReportType = 3
            Else
                If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                    ReportType = 1
                Else
                    If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                        ReportType = 2
                    End If
                End If
            End If

            Dim CmpFlag As Integer
            Dim PrtFlag As Integer

            CmpFlag = 0
            ' A grid with only its header row offers nothing to choose, so the run stops.
            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then dbAccounts.Close() : Exit Function
            ' Joins column 3 of the ticked rows; for example, ticked rows with codes 12 and 40
            ' give "12,40" and raise CmpCount by 2.
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 1) = 1 Then
                    If CompanyStr = "" Then
                        CompanyStr = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                    Else
                        CompanyStr = CompanyStr & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                    End If
                    CmpCount = CmpCount + 1
                    CmpFlag = CmpFlag + 1
                End If
            Next
            ' If nothing was ticked, every row is taken, so an empty selection means all
            ' companies.
            If CmpFlag = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If CompanyStr = "" Then
                        CompanyStr = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                    Else
                        CompanyStr = CompanyStr & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                    End If
                    CmpCount = CmpCount + 1
                Next
            End If

            ' The party grid follows the same rules: a header-only grid stops the run, and no
            ' ticks means all parties; its rows also add to CmpCount.
            PrtFlag = 0
            If SK_FrmCusparty.MSHFlexGrid3.Rows = 1 Then dbAccounts.Close() : Exit Function
            For i = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 1) = 1 Then
                    If PartyStr = "" Then
                        PartyStr = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 3)
                    Else
                        PartyStr = PartyStr & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 3)
                    End If
                    CmpCount = CmpCount + 1
                    PrtFlag = PrtFlag + 1
                End If
            Next
            If PrtFlag = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                    If PartyStr = "" Then
                        PartyStr = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 3)
                    Else
                        PartyStr = PartyStr & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 3)
                    End If
                    CmpCount = CmpCount + 1
                Next
            End If

            ' DispRecord is an array, so these writes land in the caller's array. Slot 0 holds the
            ' title with its tags, and slots 1 to 10 keep the arguments needed to rebuild this
            ' report.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Party Wise Company Sale Report|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = FrmDate
            DispRecord(DispStack, 4) = ToDate
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(ReportType)
            DispRecord(DispStack, 8) = CompanyStr
            DispRecord(DispStack, 9) = PartyStr
            DispRecord(DispStack, 10) = CStr(tmpcdt1)


            ' The report is built from the values gathered above, with the same period, type and
            ' code lists that were just stored on the stack.
            Call SK_CompanyPartySaleReport(myform, constring, FrmDate, ToDate, cdt1, cdt2, ReportType, CompanyStr, PartyStr, tmpcdt1, LoginOperator, RptMenuPath, RptLegend, letterformat)
            ' retval11 is cleared first so it holds only the pairs ("1", DispStack) and ("2",
            ' DispRecord) from this run when it is returned.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)

            dbAccounts.Close()

            Return retval11
        End If
    End Function

End Class
