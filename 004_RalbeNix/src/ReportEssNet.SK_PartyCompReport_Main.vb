' Builds a party-by-company or company-by-party product sale report over a date range, from sales,
' transfer-outs or both. One ADODB connection is opened first and serves every query; then the
' date range is settled from the passed dates, the company year or a date dialog. Two rounds of
' the SK_FrmCusparty selection dialog follow: the first picks the grouping, the invoice type and
' the net-amount flag, and the second lists the parties and companies active in the range. The
' chosen codes go to SK_PartyCompReport, and the run's parameters are pushed onto the DispRecord
' stack, which is returned through retval11.
Imports ADODB
Imports System.Math
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Returns retval11 holding the incremented DispStack under key "1" and DispRecord under key
    ''' "2", or Nothing when the connection fails, a dialog is cancelled or nothing is available to
    ''' pick. DispStack is passed ByVal, so the caller sees the new depth only through this return.
    ''' </summary>
    Function SK_PartyCompReport_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        ' Any failing statement is skipped and the next one runs; only a failed con.Open or
        ' company year query is shown and ends the report.
        On Error Resume Next
        Dim err_handler As New clsPmsErrorLog
        Dim SqlText As String
        Dim con As New ADODB.Connection
        Dim rs As ADODB.Recordset
        Dim strpno As String
        Dim strcom As String, strparty As String
        Dim dt1 As String
        Dim dt2 As String
        Dim Searchstr As String
        Dim gridcon As String
        Dim gridcon1 As String
        Dim gridcon7 As String
        Dim gridcon8 As String
        Dim cbSplReportONQS As String
        Dim cbSplReportMARG As String
        Dim ans As Integer
        Dim I As Object
        Dim CountI As Integer
        Dim Counti1 As Integer
        Dim company As Integer
        Dim j As Integer
        'select company or party wise
        Dim k2, c2, comp As Object
        Dim k1, c1 As String
        Dim party As Integer
        Dim sale As String
        Dim temp As Object
        Dim shownetamt As Double
        Dim fdate As String
        Dim edate As String
        Dim fdatesendtorpt As Date
        Dim CheckR As Object

        ' This open is the one failure that is checked; every later query and dialog relies on
        ' this connection.
        con.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Function
        End If
        ' Empties the caller's grid and captions before any data is gathered, so a cancelled run
        ' leaves the form blank.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""
        ' cdt1 and cdt2 are class-level dates, which Sk_CallDateDialog and the report call below
        ' also work with.
        cdt1 = cddt1
        cdt2 = cddt2

        '**********Date Selection**********

        'when false it brings the date range from the company year or the passed dates
        'in case true it calls the date dialog only when no date is set
        If UseReportDateUniv = False Then
            ' Only the first row of the company table is read for yearfrom and yearto.
            rs = New ADODB.Recordset
            SqlText = "SELECT yearfrom, yearto,prefix From company"
            Err.Clear()
            rs.Open(SqlText, con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                con.Close()
                Exit Function
            End If

            ' An unset Date converts to the bare string "12:00:00 AM", so this test catches a
            ' missing date as well as an invalid one.
            If (Not IsDate(cdt1)) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2)) Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs("yearto").Value
                cdt1.AddDays(1)
                ' fdatesendtorpt is only set here; when dates are passed in, or UseReportDateUniv
                ' is True, it keeps its default value when handed to the report.
                fdatesendtorpt = rs("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs.Close()
            ' In this branch the date dialog always opens, with the range above filled in; a
            ' return of 5 ends the report.
            ans = Sk_CallDateDialog(constring, 0)
            If ans = 5 Then con.Close() : Exit Function
        Else
            ' Here the dialog opens only when a date is missing, so valid passed dates skip it.
            If (Not IsDate(cdt1)) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2)) Or cdt2 = "12:00:00 AM" Then
                ans = Sk_CallDateDialog(constring, 0)
                If ans = 5 Then con.Close() : Exit Function
            End If
        End If

        ' Month-first text matches the #...# date literals built into the queries below.
        dt1 = Format(cdt1, "MM\/dd\/yyyy")
        dt2 = Format(cdt2, "MM\/dd\/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        shownetamt = 0
        '*************************************************************
        SqlText = ""
        ' Each pipe-prefixed list gives the rows of one choice grid; rows 1 and 2 are read back by
        ' index after the dialog, so their order must not change.
        SqlText = "|SL|PARTY / COMPANY, COMPANY / PARTY"
        Dim Sk_strcriteria3, Sk_strcriteria4, Sk_strcriteria5, captionname As String
        Dim Sk_strcriteria6, Sk_strcriteria7, Sk_strcriteria8 As String
        Dim Sk_strcriteria9, Sk_strcriteria10, Sk_strcriteria11, Sk_strcriteria12, Sk_strcriteria13, Sk_strcriteria14 As String

        Sk_strcriteria3 = "Select type"
        Sk_strcriteria4 = "2000"
        Sk_strcriteria5 = "1"
        Sk_strcriteria6 = "|SL|SALE, TRANSFEROUT"
        Sk_strcriteria7 = "Select type"
        Sk_strcriteria8 = "2000"
        Sk_strcriteria9 = "1"
        Sk_strcriteria10 = "SHOW NET AMT"
        Sk_strcriteria11 = "Select:"
        Sk_strcriteria12 = "2100"
        Sk_strcriteria13 = "1"
        captionname = "Select Invoice Type / Company Or Party Wise / Show Amt"
        ' Opens the first selection dialog with three grids: grouping order, invoice type and the
        ' show-net-amount switch.
        Sk_LoadCusparty(SqlText, 1, Sk_strcriteria3, Sk_strcriteria4, Sk_strcriteria5, 2, con, 0, "", "", Sk_strcriteria6, 1, Sk_strcriteria7, Sk_strcriteria8, Sk_strcriteria9, 1, con, Sk_strcriteria10, 1, Sk_strcriteria11, Sk_strcriteria12, Sk_strcriteria13, 2, con, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, captionname, "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked Then
            con.Close()
            Exit Function
        Else
            ' A TextMatrix value of 1 in column 1 marks a ticked row; row 1 means party then
            ' company, and row 2 means company then party.
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                company = 1
            Else
                company = 0
            End If

            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                party = 1
            Else
                party = 0
            End If

            ' Ticking both invoice types or neither gives "Both". For example, with SALE ticked
            ' and TRANSFEROUT not, sale becomes "Distribution".
            If (SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(2, 1) = 0) Then
                sale = "Both"
            ElseIf SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(1, 1) = 1 Then
                sale = "Distribution"
            ElseIf SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(2, 1) = 1 Then
                sale = "TransferOut"
            End If
            'show net amt
            If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1) = 1 Then
                shownetamt = 1
            Else
                shownetamt = 0
            End If

            ' Clears the first dialog's answers so that the next dialog's grids are read fresh.
            SK_FrmCusparty.MSHFlexGrid1.Clear()
            SK_FrmCusparty.MSHFlexGrid2.Clear()
            SK_FrmCusparty.MSHFlexGrid3.Clear()
            SK_FrmCusparty.MSHFlexGrid4.Clear()
            ' gridcon8 lists parties billed in the range, and gridcon lists companies whose
            ' products appear on those invoices. A company is a Party row that is linked through
            ' Product.Company.
            If sale = "Distribution" Then
                gridcon8 = "Select Distinct Party.Pname As Party, party.pcode From Party INNER Join sale On sale.pcode = Party.Pcode Where sale.invdate between #" & dt1 & "# And #" & dt2 & "# Order By Party.Pname "
                gridcon = "Select Distinct Party.pname As Company, party.pcode From Party ,Product ,saledetail,Sale Where Sale.invno = Saledetail.invno And saledetail.Pno1 = Product.pno1 And Product.Company = Party.Pcode And sale.invdate between #" & dt1 & "# And #" & dt2 & "#  order by Party.Pname"
            ElseIf sale = "TransferOut" Then
                gridcon8 = "Select Distinct Party.Pname As Party, party.pcode From Party INNER Join transferout On transferout.pcode = Party.Pcode Where transferout.invdate between #" & dt1 & "# And #" & dt2 & "# Order By Party.Pname "
                gridcon = "Select Distinct Party.pname As Company, party.pcode From Party ,Product ,transferoutdetail,transferout Where transferout.invno = transferoutdetail.invno And transferoutdetail.Pno1 = Product.pno1 And Product.Company = Party.Pcode And transferout.invdate between #" & dt1 & "# And #" & dt2 & "#  order by Party.Pname"
            ElseIf sale = "Both" Then
                ' For "Both", UNION merges the sale and transfer-out lists, so a code found in
                ' both appears once.
                gridcon8 = "Select Distinct Party.Pname As Party, party.pcode From Party INNER Join sale On sale.pcode = Party.Pcode Where sale.invdate between #" & dt1 & "# And #" & dt2 & "# Union " & _
                            "Select Distinct Party.Pname As Party, party.pcode From Party INNER Join transferout On transferout.pcode = Party.Pcode Where transferout.invdate between #" & dt1 & "# And #" & dt2 & "# "
                gridcon = "Select Distinct Party.pname As Company, party.pcode From Party ,Product ,saledetail,Sale Where Sale.invno = Saledetail.invno And saledetail.Pno1 = Product.pno1 And Product.Company = Party.Pcode And sale.invdate between #" & dt1 & "# And #" & dt2 & "#  Union " & _
                "Select Distinct Party.pname As Company, party.pcode From Party ,Product ,transferoutdetail,transferout Where transferout.invno = transferoutdetail.invno And transferoutdetail.Pno1 = Product.pno1 And Product.Company = Party.Pcode And transferout.invdate between #" & dt1 & "# And #" & dt2 & "#"
            End If

            ' The party list goes in the first grid and the company list in the second, so c1
            ' below carries parties and k1 carries companies.
            If company = 1 Then
                captionname = "Select Party Company Wise Report"
                Sk_LoadCusparty(gridcon8, 0, "SELECT PARTY,PCODE", "5000,1500", "1,1", 1, con, 0, "", "", gridcon, 0, "SELECT COMPANY,PCODE", "5000,1500", "1,1", 1, con, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, captionname, "", "", False)
            End If

            ' Reverses the grids: companies become c1 and parties become k1. If both grouping rows
            ' were ticked, this second dialog also runs, and its picks are the ones read.
            If party = 1 Then
                captionname = "Select Company Party Wise"
                Sk_LoadCusparty(gridcon, 0, "SELECT COMPANY,PCODE", "5000,1500", "1,1", 1, con, 0, "", "", gridcon8, 0, "SELECT PARTY,PCODE", "5000,1500", "1,1", 1, con, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, captionname, "", "", False)
            End If

            ' Rejecting the second dialog ends the report, as the first one does.
            If SK_FrmCusparty.cbCheckReject.Checked Then con.Close() : Exit Function

            Dim m As Integer
            m = 0
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then con.Close() : Exit Function

            ' Column 3 holds the code. For example, with three rows coded A, B and C and rows 1
            ' and 3 ticked, c1 becomes "A,C".
            For I = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(I, 1) = 1 Then
                    If c1 = "" Then
                        c1 = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(I, 3)
                    Else
                        c1 = c1 & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(I, 3)
                    End If
                    CountI = CountI + 1
                    m = m + 1
                End If
            Next
            'if no record selected then send all
            If m = 0 Then
                ' With nothing ticked, every listed code is sent, so "no choice" means all.
                For I = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If c1 = "" Then
                        c1 = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(I, 3)
                    Else
                        c1 = c1 & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(I, 3)
                    End If
                    CountI = CountI + 1
                Next
            End If

            ' m is reset so that the second grid's all-or-ticked choice is made on its own, apart
            ' from the first grid's.
            m = 0
            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then con.Close() : Exit Function
            ' Same collection as for c1, building k1 from the second grid.
            For I = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(I, 1) = 1 Then
                    If k1 = "" Then
                        k1 = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(I, 3)
                    Else
                        k1 = k1 & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(I, 3)
                    End If
                    CountI = CountI + 1
                    m = m + 1
                End If
            Next
            'if nothing selected then send all
            If m = 0 Then
                For I = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If k1 = "" Then
                        k1 = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(I, 3)
                    Else
                        k1 = k1 & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(I, 3)
                    End If
                    CountI = CountI + 1
                Next
            End If

            ' An empty list on either side ends the report without pushing a stack entry.
            If k1 = "" Then con.Close() : Exit Function
            If c1 = "" Then con.Close() : Exit Function
            ' Pushes one entry per run; the fields are stored in the same order as the arguments
            ' given to SK_PartyCompReport.
            DispStack = DispStack + 1
            ' The title carries a "|PMS|5" suffix, and columns 10 to 13 hold the grouping and
            ' net-amount flags as text.
            DispRecord(DispStack, 0) = "Party Wise/Company Wise Product Sale Report" & "|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = dt1
            DispRecord(DispStack, 4) = dt2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = c1
            DispRecord(DispStack, 8) = k1
            DispRecord(DispStack, 9) = sale
            DispRecord(DispStack, 10) = CStr(company)
            DispRecord(DispStack, 11) = CStr(party)
            DispRecord(DispStack, 12) = CStr(fdatesendtorpt)
            DispRecord(DispStack, 13) = CStr(shownetamt)
            Call SK_PartyCompReport(myform, constring, dt1, dt2, cdt1, cdt2, c1, k1, sale, company, party, fdatesendtorpt, shownetamt, LoginOperator, RptMenuPath, RptLegend, letterformat)

            ' retval11 is shared class state, cleared first so that it only holds this run's
            ' results.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)

            con.Close()
            ' The connection is closed before returning, and the returned collection holds no open
            ' recordset.
            Return retval11
        End If
    End Function

End Class
