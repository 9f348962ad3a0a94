Imports SK_ModGlobal
Imports DrillDown
Imports System.Math
Imports System.Drawing.Color
Imports System.Drawing.Printing.PrinterSettings
Imports System.Drawing.Printing.PaperSize
Imports SKAutoFillReport
Imports PmsReport.ExcelClass

Partial Public Class ReportEssNet
    ''' <summary>
    ''' Fills myform's grid with an ageing listing of open items for each party, with opening and
    ''' closing balances for cdt1 to cdt2, per-party totals and grand totals. It returns no value.
    ''' </summary>
    Function AgeOutAllSub(ByVal myform As Object, ByVal constring As String, ByVal cddt1 As String, ByVal cddt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal loginoperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False)
        'handles error part
        On Error Resume Next

        Dim mclserr As New clsPmsErrorLog

        'Opens Connection
        Dim myco As New ADODB.Connection
        myco.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Function
        End If

        ' Clears the grid before rebuilding, so a rerun does not mix with earlier output.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        Dim rssale As New ADODB.Recordset
        Dim rsage As New ADODB.Recordset
        Dim rsdistrict As New ADODB.Recordset
        Dim rsopbal As New ADODB.Recordset
        Dim rstransfer As New ADODB.Recordset
        Dim rscredit As New ADODB.Recordset
        Dim moneyrs As New ADODB.Recordset
        Dim rsjournal As New ADODB.Recordset
        Dim rsjournaldetail As New ADODB.Recordset
        Dim rsmoneydetail As New ADODB.Recordset
        Dim rsmjournaldetail As New ADODB.Recordset
        Dim rsmjournal As New ADODB.Recordset
        Dim rs As New ADODB.Recordset
        Dim rspartyc, rsdistrict1 As New ADODB.Recordset
        Dim remarks As String, remarks2 As String

        myform.label3.font = New Font(myform.label3.font.name.ToString, myform.label3.font.size, FontStyle.Bold)
        myform.text = "|| Age Wise Outstanding All ||"
        myform.label3.text = "OutStandingAge Wise, ALL From : " & Format(cdt1, "dd/MM/yy") & "" & " To " & Format(cdt2, "dd/MM/yy") & " As On:" & Format(Date.Today, "dd/MM/yy")
        ' letterformat 0 shows the form. Any other value keeps it hidden while the grid is still
        ' filled.
        If (letterformat = 0) Then
            myform.show()
        Else
            myform.hide()
        End If
        ' The parameter row stays open for the whole run. Its salereportword and toutreportword
        ' fields prefix the sale and transfer numbers.
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open("select * from parameter", myco, ADODB.CursorTypeEnum.adOpenStatic)
        Dim chksale As Double = 0
        Dim chkcredit As Double = 0
        Dim chkothers As Double = 0
        ' Starts with header row 0 fixed. Rows are added as parties and items are written.
        myform.mshflexgrid1.Rows = 5
        myform.mshflexgrid1.set_Cols(12)
        myform.mshflexgrid1.fixedrows = 1
        Dim days1, days2, days3 As String
        ' Ageing limits come from the parameter table. With 30, 60 and 90 the headers read "30
        ' DAYS", "31-60 DAYS", "61-90 DAYS" and "> 90 DAYS". The middle columns can only be filled
        ' when days1 < days2 < days3. The values are Strings, and VB converts them to numbers for
        ' the +1 and for the comparisons below.
        days1 = rs.Fields("outstandingage1").Value
        days2 = rs.Fields("outstandingage2").Value
        days3 = rs.Fields("outstandingage3").Value
        ' Slots 1 to 12 are used. The loop below copies slot i + 1 into grid column i.
        Dim myaray(12) As String
        myaray(1) = "PARTY INFO"
        myaray(2) = "NO"
        myaray(3) = "AMT"
        myaray(4) = "DATE"
        myaray(5) = "LR DATE"
        myaray(6) = "Due DATE"
        myaray(7) = LTrim(RTrim(Str(days1))) & " DAYS"
        myaray(8) = LTrim(RTrim(Str(days1 + 1))) & "-" & LTrim(RTrim(Str(days2))) & " DAYS "
        myaray(9) = LTrim(RTrim(Str(days2 + 1))) & "-" & LTrim(RTrim(Str(days3))) & " DAYS "
        myaray(10) = "> " & LTrim(RTrim(Str(days3))) & " DAYS "
        myaray(11) = "TOTAL"
        myaray(12) = "NARRATION"
        For i = 0 To 11
            myform.mshflexgrid1.set_TextMatrix(0, i, myaray(i + 1))
        Next
        ' Alignment 1 is left-centre and 7 is right-centre. Columns 2 and 6 to 10 hold amounts and
        ' are right-aligned; the rest are left-aligned.
        myform.mshflexgrid1.set_ColAlignment(0, 1)
        myform.mshflexgrid1.set_ColAlignmentfixed(0, 1)

        myform.mshflexgrid1.set_ColAlignment(1, 1)
        myform.mshflexgrid1.set_ColAlignmentfixed(1, 1)

        myform.mshflexgrid1.set_ColAlignment(2, 7)
        myform.mshflexgrid1.set_ColAlignmentfixed(2, 7)

        myform.mshflexgrid1.set_ColAlignment(3, 1)
        myform.mshflexgrid1.set_ColAlignmentfixed(3, 1)

        myform.mshflexgrid1.set_ColAlignment(4, 1)
        myform.mshflexgrid1.set_ColAlignmentfixed(4, 1)

        myform.mshflexgrid1.set_ColAlignment(5, 1)
        myform.mshflexgrid1.set_ColAlignmentfixed(5, 1)

        myform.mshflexgrid1.set_ColAlignment(6, 7)
        myform.mshflexgrid1.set_ColAlignmentfixed(6, 7)

        myform.mshflexgrid1.set_ColAlignment(7, 7)
        myform.mshflexgrid1.set_ColAlignmentfixed(7, 7)

        myform.mshflexgrid1.set_ColAlignment(8, 7)
        myform.mshflexgrid1.set_ColAlignmentfixed(8, 7)

        myform.mshflexgrid1.set_ColAlignment(9, 7)
        myform.mshflexgrid1.set_ColAlignmentfixed(9, 7)

        myform.mshflexgrid1.set_ColAlignment(10, 7)
        myform.mshflexgrid1.set_ColAlignmentfixed(10, 7)

        myform.mshflexgrid1.set_ColAlignment(11, 1)
        myform.mshflexgrid1.set_ColAlignmentfixed(11, 1)

        myform.mshflexgrid1.set_ColWidth(0, 4000)
        myform.mshflexgrid1.set_ColWidth(1, 1300)
        myform.mshflexgrid1.set_ColWidth(2, 1500)
        myform.mshflexgrid1.set_ColWidth(3, 1600)
        myform.mshflexgrid1.set_ColWidth(4, 1100)
        myform.mshflexgrid1.set_ColWidth(5, 1100)
        myform.mshflexgrid1.set_ColWidth(6, 1500)
        myform.mshflexgrid1.set_ColWidth(7, 1500)
        myform.mshflexgrid1.set_ColWidth(8, 1500)
        myform.mshflexgrid1.set_ColWidth(9, 1500)
        myform.mshflexgrid1.set_ColWidth(10, 1500)
        myform.mshflexgrid1.set_ColWidth(11, 2500)

        rspartyc = Nothing
        rspartyc = New ADODB.Recordset
        ' Only parties with accounttype 1 and a matching district are listed, grouped by district
        ' name, then by name and city.
        Err.Clear()
        rspartyc.Open("select party.*,district.districtname from  party inner join district on party.partydistrict=district.districtno where accounttype=1 order by districtname,pname,city", myco, ADODB.CursorTypeEnum.adOpenStatic)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            myco.Close()
            Exit Function
        End If
        If rspartyc.RecordCount > 0 Then
            rspartyc.MoveFirst()
        End If
        Dim myrow As Integer = 2
        Dim p As Integer = 1
        Dim pproc As Integer
        Dim tatotd, taamtd, ta1dayd, ta2dayd, ta3dayd As Double
        tatotd = 0
        taamtd = 0
        ta1dayd = 0
        ta2dayd = 0
        ta3dayd = 0

        ' Repainting is suspended while the grid fills and switched back on at the end.
        If pmsUseFastMode = True Then
            myform.mshflexgrid1.Redraw = False
        End If

        While rspartyc.EOF = False
            Dim processsub As Integer = rspartyc.AbsolutePosition
            Dim ppm As Long = processsub
            Dim pnnx1 As String = "OutStandingAge Wise, ALL From : " & Format(cdt1, "dd/MM/yy") & "" & " To " & Format(cdt2, "dd/MM/yy")
            ' Fast mode uses no progress window. Otherwise the first party opens the window and
            ' each later party polls it. When the poll reports true, the function returns at once,
            ' leaving the grand total and the user log entry unwritten.
            If pmsUseFastMode Then
            ElseIf Val(ppm) = 1 Then
                pproc = pmsSetProcess("Please Wait !!! Preparing Report.....", pnnx1)
            Else
                If pmsProcessStatus(pproc, "") = True Then
                    'Exits Flexgrid
                    If pmsUseFastMode = True Then
                        myform.mshflexgrid1.Redraw = True
                    End If
                    myco.close()
                    Exit Function
                End If
            End If
            Dim strsend2j As String = "Gathering Information....."
            Dim tot4dayd As Double
            ' Counts how many of the eight open-item queries returned rows. A party with none is
            ' skipped entirely: no header, totals or separator are written for it.
            tot4dayd = 0
            Dim pc As Integer = rspartyc.Fields("pcode").Value
            CloseRecordset(rsdistrict)
            rsdistrict = Nothing
            rsdistrict = New ADODB.Recordset
            ' Re-reads this party's own row by pcode. It supplies the name, city, phones and
            ' district for the header lines.
            rsdistrict.Open("select * from party where pcode=" & pc, myco, ADODB.CursorTypeEnum.adOpenStatic)
            Dim rowdel As Integer = 0

            CloseRecordset(rsopbal)
            rsopbal = Nothing
            rsopbal = New ADODB.Recordset
            rsopbal.Open("select openingbalance.* from  openingbalance where paid < dramount and type = 'Distribution' and pcode = " & LTrim(Str(pc)) & " order by date,[no1]", myco, ADODB.CursorTypeEnum.adOpenStatic)
            If rsopbal.RecordCount > 0 Then
                tot4dayd = tot4dayd + 1
                rsopbal.MoveFirst()
                While rsopbal.EOF = False
                    rowdel = rowdel + 1
                    rsopbal.MoveNext()
                End While
            End If

            Dim rowcr As Integer = 0

            CloseRecordset(rscredit)
            rscredit = Nothing
            rscredit = New ADODB.Recordset
            rscredit.Open("select openingbalance.* from  openingbalance where paid < cramount and type = 'Credit' and pcode = " & LTrim(Str(pc)) & " order by date,no1", myco, ADODB.CursorTypeEnum.adOpenStatic)
            If rscredit.RecordCount > 0 Then
                tot4dayd = tot4dayd + 1
                rscredit.MoveFirst()
                While rscredit.EOF = False
                    rowcr = rowcr + 1
                    rscredit.MoveNext()
                End While
            End If
            CloseRecordset(rssale)
            rssale = Nothing
            rssale = New ADODB.Recordset
            ' A Null Cancel counts as not cancelled; only rows marked 'Y' are left out.
            rssale.Open("select sale.* from  sale where paid < gross And (Sale.Cancel Is Null Or Sale.Cancel <> 'Y') and pcode = " & LTrim(Str(pc)) & " order by [invdate],val(invno)", myco, ADODB.CursorTypeEnum.adOpenStatic)
            If rssale.RecordCount > 0 Then
                tot4dayd = tot4dayd + 1
                rssale.MoveFirst()
                While rssale.EOF = False

                    chksale = chksale + 1

                    rssale.MoveNext()
                End While
            End If

            Dim rowsale As Integer = 0
            CloseRecordset(rsage)
            rsage = Nothing
            rsage = New ADODB.Recordset
            ' The filter is paid <> gross rather than paid < gross, so an over-settled credit also
            ' appears, and it shows a positive figure after the sign flip.
            rsage.Open("select credit.* from  credit where paid <> gross and pcode = " & LTrim(Str(pc)) & " order by [creditdate],val(creditno)", myco, ADODB.CursorTypeEnum.adOpenStatic)
            If rsage.RecordCount > 0 Then
                tot4dayd = tot4dayd + 1
                rsage.MoveFirst()
                While rsage.EOF = False
                    rowsale = rowsale + 1
                    rsage.MoveNext()
                End While
            End If

            Dim rowtran As Integer = 0
            CloseRecordset(rstransfer)
            rstransfer = Nothing
            rstransfer = New ADODB.Recordset
            rstransfer.Open("select transferout.* from  transferout where paid < gross and pcode = " & LTrim(Str(pc)) & " Order by [invdate],val(invno)", myco, ADODB.CursorTypeEnum.adOpenStatic)
            If rstransfer.RecordCount > 0 Then
                tot4dayd = tot4dayd + 1
                rstransfer.MoveFirst()
                While rstransfer.EOF = False
                    chksale = chksale + 1
                    rstransfer.MoveNext()
                End While
            End If

            Dim rowmoneyd As Integer = 0
            CloseRecordset(rsmoneydetail)
            rsmoneydetail = Nothing
            rsmoneydetail = New ADODB.Recordset
            rsmoneydetail.Open("select moneydetail.* from  moneydetail where paid < cramount and pcode = " & LTrim(Str(pc)) & " order by [mdate],val(mno)", myco, ADODB.CursorTypeEnum.adOpenStatic)
            If rsmoneydetail.RecordCount > 0 Then
                tot4dayd = tot4dayd + 1
                rsmoneydetail.MoveFirst()
                While rsmoneydetail.EOF = False
                    rowmoneyd = rowmoneyd + 1
                    rsmoneydetail.MoveNext()
                End While
            End If

            Dim rowjournald As Integer = 0
            CloseRecordset(rsjournaldetail)
            rsjournaldetail = Nothing
            rsjournaldetail = New ADODB.Recordset
            ' A row qualifies when either dramount or cramount exceeds paid.
            rsjournaldetail.Open("select journaldetail.* from  journaldetail where (paid < dramount or paid < cramount) and pcode = " & LTrim(Str(pc)) & " order by [mdate],val(mno)", myco, ADODB.CursorTypeEnum.adOpenStatic)
            If rsjournaldetail.RecordCount > 0 Then
                tot4dayd = tot4dayd + 1
                rsjournaldetail.MoveFirst()
                While rsjournaldetail.EOF = False
                    rowjournald = rowjournald + 1
                    rsjournaldetail.MoveNext()
                End While
            End If
            Dim rowmjournald As Integer = 0
            CloseRecordset(rsmjournaldetail)
            rsmjournaldetail = Nothing
            rsmjournaldetail = New ADODB.Recordset
            rsmjournaldetail.Open("select mjournaldetail.* from  mjournaldetail where (paid < dramount or paid < cramount) and pcode = " & LTrim(Str(pc)) & " order by [mdate],val(mno)", myco, ADODB.CursorTypeEnum.adOpenStatic)
            If rsmjournaldetail.RecordCount > 0 Then
                tot4dayd = tot4dayd + 1
                rsmjournaldetail.MoveFirst()
            End If
            If tot4dayd > 0 Then
                If rssale.RecordCount > 0 Then
                    rssale.MoveFirst()
                End If
                If rsmoneydetail.RecordCount > 0 Then
                    rsmoneydetail.MoveFirst()
                End If

                Dim m As Date = cdt1
                Dim totbaladist, amtdist, amt1dayd, amt2dayd, amt3dayd, amt4dayd As Double
                totbaladist = 0
                amtdist = 0
                amt1dayd = 0
                amt2dayd = 0
                amt3dayd = 0
                amt4dayd = 0
                myform.mshflexgrid1.Row = myrow
                myform.mshflexgrid1.col = 0
                myform.mshflexgrid1.CellBackColor = Color.Yellow
                remarks = ""
                remarks = "NAME: " + rsdistrict.Fields("pname").Value

                ' The city is appended only when the name is not blank.
                If Len(LTrim(RTrim(rsdistrict.Fields("pname").Value))) > 0 Then
                    remarks = remarks + ", " + rsdistrict.Fields("city").Value
                End If
                myform.mshflexgrid1.set_TextMatrix(myrow, 0, remarks)
                CloseRecordset(rsdistrict1)
                rsdistrict1 = Nothing
                rsdistrict1 = New ADODB.Recordset
                ' If the party's district is not found, the line shows "HQtr:" with nothing after
                ' it.
                rsdistrict1.Open("select * from district where districtno=" & rsdistrict.Fields("partydistrict").Value, myco, ADODB.CursorTypeEnum.adOpenStatic)
                myrow = myrow + 1
                myform.mshflexgrid1.Rows = myform.mshflexgrid1.Rows + 1
                If rsdistrict1.RecordCount > 0 Then
                    myform.mshflexgrid1.Row = myrow
                    myform.mshflexgrid1.col = 0
                    myform.mshflexgrid1.CellBackColor = Color.Yellow
                    myform.mshflexgrid1.set_TextMatrix(myrow, 0, "HQtr: " + rsdistrict1.Fields("districtname").Value)
                Else
                    myform.mshflexgrid1.Row = myrow
                    myform.mshflexgrid1.col = 0
                    myform.mshflexgrid1.CellBackColor = Color.Yellow
                    myform.mshflexgrid1.set_TextMatrix(myrow, 0, "HQtr:")
                End If
                myrow = myrow + 1
                myform.mshflexgrid1.Rows = myform.mshflexgrid1.Rows + 1
                myform.mshflexgrid1.Row = myrow
                myform.mshflexgrid1.col = 0
                myform.mshflexgrid1.CellBackColor = Color.Yellow
                myform.mshflexgrid1.set_TextMatrix(myrow, 0, "PH: " + rsdistrict.Fields("phone1").Value + "," + rsdistrict.Fields("phone2").Value)
                Dim balop As Double
                ' Gives the opening balance as at cdt1. The closing call below passes the day
                ' after cdt2 (01/04 for a range ending 31/03), so it uses the same kind of
                ' boundary as the opening call.
                balop = ReturnBalance(pc, cdt1, constring)
                myrow = myrow + 1
                myform.mshflexgrid1.Rows = myform.mshflexgrid1.Rows + 1
                myform.mshflexgrid1.Row = myrow
                myform.mshflexgrid1.col = 0
                myform.mshflexgrid1.CellBackColor = Color.Yellow
                myform.mshflexgrid1.set_TextMatrix(myrow, 0, "OP BALA: " & Format(balop, "########0.00"))
                balop = 0
                balop = ReturnBalance(pc, cdt2.AddDays(1), constring)
                myrow = myrow + 1
                myform.mshflexgrid1.Rows = myform.mshflexgrid1.Rows + 1
                myform.mshflexgrid1.Row = myrow
                myform.mshflexgrid1.col = 0
                myform.mshflexgrid1.CellBackColor = Color.Yellow
                myform.mshflexgrid1.set_TextMatrix(myrow, 0, "CL BALA: " & Format(balop, "########0.00"))
                If rsopbal.RecordCount > 0 Then
                    rsopbal.MoveFirst()
                End If


                ' Opening distribution items are listed before the day walk and without any date
                ' filter, so every unpaid one shows regardless of cdt1 and cdt2.
                While rsopbal.EOF = False
                    p = p + 1
                    myform.mshflexgrid1.Rows = myform.mshflexgrid1.Rows + 1
                    myform.mshflexgrid1.Row = myrow
                    myform.mshflexgrid1.col = 0
                    myform.mshflexgrid1.CellBackColor = Color.Yellow
                    myform.mshflexgrid1.set_TextMatrix(p, 1, "O-Dist-" & LTrim(rsopbal.Fields("no1").Value))
                    myform.mshflexgrid1.Row = myrow
                    myform.mshflexgrid1.col = 0
                    myform.mshflexgrid1.CellBackColor = Color.Yellow
                    myform.mshflexgrid1.set_TextMatrix(p, 2, Format(rsopbal.Fields("dramount").Value, "########0.00"))
                    myform.mshflexgrid1.Row = myrow
                    myform.mshflexgrid1.col = 0
                    myform.mshflexgrid1.CellBackColor = Color.Yellow
                    myform.mshflexgrid1.set_TextMatrix(p, 3, Format(rsopbal.Fields("date").Value, "dd/MM/yy"))
                    myform.mshflexgrid1.Row = myrow
                    myform.mshflexgrid1.col = 0
                    myform.mshflexgrid1.CellBackColor = Color.Yellow
                    myform.mshflexgrid1.set_TextMatrix(p, 5, Format(rsopbal.Fields("duedate").Value, "dd/MM/yy"))
                    Dim dif As Double = 0
                    ' Age is counted in days from the document date to today's date, not to cdt2,
                    ' so the same report run on a later day moves amounts into older columns. With
                    ' limits 30, 60 and 90, a document 45 days old lands in column 7. One exactly
                    ' 30 days old stays in column 6 because the test is inclusive.
                    dif = DateDiff(DateInterval.Day, rsopbal.Fields("date").Value, Date.Today(), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                    If dif <= days1 Then
                        myform.mshflexgrid1.set_TextMatrix(p, 6, Format(rsopbal.Fields("dramount").Value - rsopbal.Fields("paid").Value, "########0.00"))
                        ' Each figure is added three times: to its row, to the party's column
                        ' total and to the grand total for that column.
                        amtdist = amtdist + (rsopbal.Fields("dramount").Value - rsopbal.Fields("paid").Value)
                        tatotd = tatotd + (rsopbal.Fields("dramount").Value - rsopbal.Fields("paid").Value)
                    ElseIf dif > days1 And dif <= days2 Then
                        myform.mshflexgrid1.set_TextMatrix(p, 7, Format(rsopbal.Fields("dramount").Value - rsopbal.Fields("paid").Value, "########0.00"))
                        amt1dayd = amt1dayd + (rsopbal.Fields("dramount").Value - rsopbal.Fields("paid").Value)
                        ta1dayd = ta1dayd + (rsopbal.Fields("dramount").Value - rsopbal.Fields("paid").Value)
                    ElseIf dif > days2 And dif <= days3 Then
                        myform.mshflexgrid1.set_TextMatrix(p, 8, Format(rsopbal.Fields("dramount").Value - rsopbal.Fields("paid").Value, "########0.00"))
                        amt2dayd = amt2dayd + (rsopbal.Fields("dramount").Value - rsopbal.Fields("paid").Value)
                        ta2dayd = ta2dayd + (rsopbal.Fields("dramount").Value - rsopbal.Fields("paid").Value)
                    Else
                        myform.mshflexgrid1.set_TextMatrix(p, 9, Format(rsopbal.Fields("dramount").Value - rsopbal.Fields("paid").Value, "########0.00"))
                        amt3dayd = amt3dayd + (rsopbal.Fields("dramount").Value - rsopbal.Fields("paid").Value)
                        ta3dayd = ta3dayd + (rsopbal.Fields("dramount").Value - rsopbal.Fields("paid").Value)
                    End If
                    ' Column 10 always gets the full outstanding amount, whichever age column
                    ' received it.
                    myform.mshflexgrid1.set_TextMatrix(p, 10, Format(rsopbal.Fields("dramount").Value - rsopbal.Fields("paid").Value, "########0.00"))
                    totbaladist = totbaladist + (rsopbal.Fields("dramount").Value - rsopbal.Fields("paid").Value)
                    taamtd = taamtd + (rsopbal.Fields("dramount").Value - rsopbal.Fields("paid").Value)
                    myform.mshflexgrid1.set_TextMatrix(p, 11, rsopbal.Fields("narration").Value)
                    rsopbal.MoveNext()
                End While


                If rscredit.RecordCount > 0 Then
                    rscredit.MoveFirst()
                End If
                While rscredit.EOF = False
                    p = p + 1
                    myform.mshflexgrid1.Rows = myform.mshflexgrid1.Rows + 1
                    ' Opening credits mirror the distribution loop with the sign reversed: the
                    ' unpaid part is shown negative and subtracted from every total. For example,
                    ' cramount 1000 with paid 250 shows -750.
                    myform.mshflexgrid1.set_TextMatrix(p, 1, "O-Credit-" & LTrim(rscredit.Fields("no1").Value))
                    myform.mshflexgrid1.set_TextMatrix(p, 2, Format(rscredit.Fields("cramount").Value, "########0.00"))
                    myform.mshflexgrid1.set_TextMatrix(p, 3, Format(rscredit.Fields("date").Value, "dd/MM/yy"))
                    myform.mshflexgrid1.set_TextMatrix(p, 5, Format(rscredit.Fields("duedate").Value, "dd/MM/yy"))
                    Dim dif As Double = 0
                    dif = DateDiff(DateInterval.Day, rscredit.Fields("date").Value, Date.Today(), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                    If dif <= days1 Then
                        myform.mshflexgrid1.set_TextMatrix(p, 6, Format((rscredit.Fields("cramount").Value - rscredit.Fields("paid").Value) * -1, "########0.00"))
                        amtdist = amtdist - (rscredit.Fields("cramount").Value - rscredit.Fields("paid").Value)
                        tatotd = tatotd - (rscredit.Fields("cramount").Value - rscredit.Fields("paid").Value)
                    ElseIf dif > days1 And dif <= days2 Then
                        myform.mshflexgrid1.set_TextMatrix(p, 7, Format((rscredit.Fields("cramount").Value - rscredit.Fields("paid").Value) * -1, "########0.00"))
                        amt1dayd = amt1dayd - (rscredit.Fields("cramount").Value - rscredit.Fields("paid").Value)
                        ta1dayd = ta1dayd - (rscredit.Fields("cramount").Value - rscredit.Fields("paid").Value)
                    ElseIf dif > days2 And dif <= days3 Then
                        myform.mshflexgrid1.set_TextMatrix(p, 8, Format((rscredit.Fields("cramount").Value - rscredit.Fields("paid").Value) * -1, "########0.00"))
                        amt2dayd = amt2dayd - (rscredit.Fields("cramount").Value - rscredit.Fields("paid").Value)
                        ta2dayd = ta2dayd - (rscredit.Fields("cramount").Value - rscredit.Fields("paid").Value)
                    Else
                        myform.mshflexgrid1.set_TextMatrix(p, 9, Format((rscredit.Fields("cramount").Value - rscredit.Fields("paid").Value) * -1, "########0.00"))
                        amt3dayd = amt3dayd - (rscredit.Fields("cramount").Value - rscredit.Fields("paid").Value)
                        ta3dayd = ta3dayd - (rscredit.Fields("cramount").Value - rscredit.Fields("paid").Value)
                    End If
                    myform.mshflexgrid1.set_TextMatrix(p, 10, Format((rscredit.Fields("cramount").Value - rscredit.Fields("paid").Value) * -1, "########0.00"))
                    totbaladist = totbaladist - (rscredit.Fields("cramount").Value - rscredit.Fields("paid").Value)
                    taamtd = taamtd - (rscredit.Fields("cramount").Value - rscredit.Fields("paid").Value)
                    myform.mshflexgrid1.set_TextMatrix(p, 11, rscredit.Fields("narration").Value)
                    rscredit.MoveNext()
                End While

                ' Walks each day from cdt1 through cdt2 inclusive and rescans every open-item
                ' recordset from its first row on each day. Items therefore come out in date order
                ' and, within one day, always in the order sales, transfers, credits, receipts,
                ' journals, mjournal rows. Items dated outside the range were fetched but are
                ' never listed. The work grows as days times rows: a 365-day range with 40 open
                ' rows makes 14,600 row visits for that party.
                While m <= cdt2

                    If rssale.RecordCount > 0 Then
                        rssale.MoveFirst()
                    End If
                    While rssale.EOF = False
                        ' The match is an exact Date equality against midnight of day m, so a
                        ' stored value carrying a time of day never matches any day.
                        If CDate(rssale.Fields("invdate").Value) = m Then
                            ' Rows were already added for the party-info lines, so the grid grows
                            ' only once the item counter has caught up with myrow.
                            If p >= myrow Then
                                myform.mshflexgrid1.rows = myform.mshflexgrid1.rows + 1
                            End If
                            p = p + 1
                            myform.mshflexgrid1.set_TextMatrix(p, 1, rs.Fields("salereportword").Value + "-" + LTrim(rssale.Fields("invno").Value))
                            myform.mshflexgrid1.set_TextMatrix(p, 2, Format(rssale.Fields("gross").Value, "########0.00"))
                            myform.mshflexgrid1.set_TextMatrix(p, 3, Format(rssale.Fields("invdate").Value, "dd/MM/yy"))
                            ' The LR date is left blank when Null. The sale due date is formatted
                            ' without that check, while transfers check both dates.
                            If IsDBNull(rssale.Fields("lrdate").Value) = False Then
                                myform.mshflexgrid1.set_TextMatrix(p, 4, Format(rssale.Fields("lrdate").Value, "dd/MM/yy"))
                            End If
                            myform.mshflexgrid1.set_TextMatrix(p, 5, Format(rssale.Fields("duedate").Value, "dd/MM/yy"))
                            Dim dif As Double = 0
                            dif = DateDiff(DateInterval.Day, rssale.Fields("invdate").Value, Date.Today(), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                            If dif <= days1 Then
                                myform.mshflexgrid1.set_TextMatrix(p, 6, Format((rssale.Fields("gross").Value - rssale.Fields("paid").Value), "########0.00"))
                                amtdist = amtdist + rssale.Fields("gross").Value - rssale.Fields("paid").Value
                                tatotd = tatotd + rssale.Fields("gross").Value - rssale.Fields("paid").Value
                            ElseIf dif > days1 And dif <= days2 Then
                                myform.mshflexgrid1.set_TextMatrix(p, 7, Format(rssale.Fields("gross").Value - rssale.Fields("paid").Value, "########0.00"))
                                amt1dayd = amt1dayd + rssale.Fields("gross").Value - rssale.Fields("paid").Value
                                ta1dayd = ta1dayd + rssale.Fields("gross").Value - rssale.Fields("paid").Value
                            ElseIf dif > days2 And dif <= days3 Then
                                myform.mshflexgrid1.set_TextMatrix(p, 8, Format(rssale.Fields("gross").Value - rssale.Fields("paid").Value, "########0.00"))
                                amt2dayd = amt2dayd + rssale.Fields("gross").Value - rssale.Fields("paid").Value
                                ta2dayd = ta2dayd + rssale.Fields("gross").Value - rssale.Fields("paid").Value
                            Else
                                myform.mshflexgrid1.set_TextMatrix(p, 9, Format(rssale.Fields("gross").Value - rssale.Fields("paid").Value, "########0.00"))
                                amt3dayd = amt3dayd + rssale.Fields("gross").Value - rssale.Fields("paid").Value
                                ta3dayd = ta3dayd + rssale.Fields("gross").Value - rssale.Fields("paid").Value
                            End If
                            myform.mshflexgrid1.set_TextMatrix(p, 10, Format(rssale.Fields("gross").Value - rssale.Fields("paid").Value, "########0.00"))
                            totbaladist = totbaladist + rssale.Fields("gross").Value - rssale.Fields("paid").Value
                            taamtd = taamtd + rssale.Fields("gross").Value - rssale.Fields("paid").Value
                            myform.mshflexgrid1.set_TextMatrix(p, 11, rssale.Fields("remarks").Value)
                        End If
                        rssale.MoveNext()
                    End While
                    If rstransfer.RecordCount > 0 Then
                        rstransfer.MoveFirst()
                    End If
                    While rstransfer.EOF = False
                        If CDate(rstransfer.Fields("invdate").Value) = m Then
                            If p >= myrow Then
                                myform.mshflexgrid1.rows = myform.mshflexgrid1.rows + 1
                            End If

                            p = p + 1
                            myform.mshflexgrid1.set_TextMatrix(p, 1, rs.Fields("toutreportword").Value + "-" + LTrim(rstransfer.Fields("invno").Value))
                            myform.mshflexgrid1.set_TextMatrix(p, 2, Format(rstransfer.Fields("gross").Value, "########0.00"))
                            myform.mshflexgrid1.set_TextMatrix(p, 3, Format(rstransfer.Fields("invdate").Value, "dd/MM/yy"))
                            If IsDBNull(rstransfer.Fields("lrdate").Value) = False Then
                                myform.mshflexgrid1.set_TextMatrix(p, 4, Format(rstransfer.Fields("lrdate").Value, "dd/MM/yy"))
                            End If
                            If IsDBNull(rstransfer.Fields("duedate").Value) = False Then
                                myform.mshflexgrid1.set_TextMatrix(p, 5, Format(rstransfer.Fields("duedate").Value, "dd/MM/yy"))
                            End If
                            Dim dif As Double = 0
                            dif = DateDiff(DateInterval.Day, rstransfer.Fields("invdate").Value, Date.Today(), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                            If dif <= days1 Then
                                myform.mshflexgrid1.set_TextMatrix(p, 6, Format((rstransfer.Fields("gross").Value - rstransfer.Fields("paid").Value), "########0.00"))
                                amtdist = amtdist + rstransfer.Fields("gross").Value - rstransfer.Fields("paid").Value
                                tatotd = tatotd + rstransfer.Fields("gross").Value - rstransfer.Fields("paid").Value
                            ElseIf dif > days1 And dif <= days2 Then
                                myform.mshflexgrid1.set_TextMatrix(p, 7, Format(rstransfer.Fields("gross").Value - rstransfer.Fields("paid").Value, "########0.00"))
                                amt1dayd = amt1dayd + rstransfer.Fields("gross").Value - rstransfer.Fields("paid").Value
                                ta1dayd = ta1dayd + rstransfer.Fields("gross").Value - rstransfer.Fields("paid").Value
                            ElseIf dif > days2 And dif <= days3 Then
                                myform.mshflexgrid1.set_TextMatrix(p, 8, Format(rstransfer.Fields("gross").Value - rstransfer.Fields("paid").Value, "########0.00"))
                                amt2dayd = amt2dayd + rstransfer.Fields("gross").Value - rstransfer.Fields("paid").Value
                                ta2dayd = ta2dayd + rstransfer.Fields("gross").Value - rstransfer.Fields("paid").Value
                            Else
                                myform.mshflexgrid1.set_TextMatrix(p, 9, Format(rstransfer.Fields("gross").Value - rstransfer.Fields("paid").Value, "########0.00"))
                                amt3dayd = amt3dayd + rstransfer.Fields("gross").Value - rstransfer.Fields("paid").Value
                                ta3dayd = ta3dayd + rstransfer.Fields("gross").Value - rstransfer.Fields("paid").Value
                            End If
                            myform.mshflexgrid1.set_TextMatrix(p, 10, Format(rstransfer.Fields("gross").Value - rstransfer.Fields("paid").Value, "########0.00"))
                            totbaladist = totbaladist + rstransfer.Fields("gross").Value - rstransfer.Fields("paid").Value
                            taamtd = taamtd + rstransfer.Fields("gross").Value - rstransfer.Fields("paid").Value
                            myform.mshflexgrid1.set_TextMatrix(p, 11, rstransfer.Fields("remarks").Value)
                        End If
                        rstransfer.MoveNext()
                    End While

                    If rsage.RecordCount > 0 Then
                        rsage.MoveFirst()
                    End If

                    While rsage.EOF = False

                        If CDate(rsage.Fields("creditdate").Value) = m Then
                            If p >= myrow Then
                                myform.mshflexgrid1.rows = myform.mshflexgrid1.rows + 1
                            End If
                            p = p + 1
                            myform.mshflexgrid1.set_TextMatrix(p, 1, "Credit-" + LTrim(RTrim(Str(rsage.Fields("creditno").Value))))
                            myform.mshflexgrid1.set_TextMatrix(p, 2, Format(rsage.Fields("gross").Value, "########0.00"))
                            myform.mshflexgrid1.set_TextMatrix(p, 3, Format(rsage.Fields("creditdate").Value, "dd/MM/yy"))
                            ' Credit notes always go to the first ageing column and are
                            ' subtracted, whatever their date. The same holds for receipts and
                            ' journal items below. Only opening items, sales and transfers are
                            ' spread by age.
                            myform.mshflexgrid1.set_TextMatrix(p, 6, Format((rsage.Fields("gross").Value - rsage.Fields("paid").Value) * -1, "########0.00"))
                            amtdist = amtdist - (rsage.Fields("gross").Value - rsage.Fields("paid").Value)
                            tatotd = tatotd - (rsage.Fields("gross").Value - rsage.Fields("paid").Value)
                            myform.mshflexgrid1.set_TextMatrix(p, 10, Format((rsage.Fields("gross").Value - rsage.Fields("paid").Value) * -1, "########0.00"))
                            totbaladist = totbaladist - (rsage.Fields("gross").Value - rsage.Fields("paid").Value)
                            taamtd = taamtd - (rsage.Fields("gross").Value - rsage.Fields("paid").Value)
                            CloseRecordset(moneyrs)
                            moneyrs = Nothing
                            moneyrs = New ADODB.Recordset
                            ' The credit number is looked up as a receipt number in [money] to get
                            ' the narration. & "" turns Null into an empty string, and single
                            ' quotes are doubled so the literal stays intact.
                            moneyrs.Open("select * from [money] where mno='" & Replace(rsage.Fields("creditno").Value & "", "'", "''") & "'", myco, ADODB.CursorTypeEnum.adOpenStatic)
                            If moneyrs.RecordCount > 0 Then
                                myform.mshflexgrid1.set_TextMatrix(p, 11, IIf(IsDBNull(moneyrs.Fields("narration").Value), "", moneyrs.Fields("narration").Value))
                            End If
                        End If
                        rsage.MoveNext()
                    End While
                    If rsmoneydetail.RecordCount > 0 Then
                        rsmoneydetail.MoveFirst()
                    End If

                    While rsmoneydetail.EOF = False
                        If CDate(rsmoneydetail.Fields("mdate").Value) = m Then
                            If (rsmoneydetail.Fields("pcode").Value = pc) Then
                                If p >= myrow Then
                                    myform.mshflexgrid1.rows = myform.mshflexgrid1.rows + 1
                                End If
                                p = p + 1
                                myform.mshflexgrid1.set_TextMatrix(p, 1, "Money-" + LTrim(rsmoneydetail.Fields("mno").Value))
                                myform.mshflexgrid1.set_TextMatrix(p, 2, Format(rsmoneydetail.Fields("cramount").Value, "########0.00"))
                                myform.mshflexgrid1.set_TextMatrix(p, 3, Format(m, "dd/MM/yy"))
                                myform.mshflexgrid1.set_TextMatrix(p, 6, Format((rsmoneydetail.Fields("cramount").Value - rsmoneydetail.Fields("paid").Value) * -1, "########0.00"))
                                amtdist = amtdist - (rsmoneydetail.Fields("cramount").Value - rsmoneydetail.Fields("paid").Value)
                                tatotd = tatotd - (rsmoneydetail.Fields("cramount").Value - rsmoneydetail.Fields("paid").Value)
                                myform.mshflexgrid1.set_TextMatrix(p, 10, Format((rsmoneydetail.Fields("cramount").Value - rsmoneydetail.Fields("paid").Value) * -1, "########0.00"))
                                totbaladist = totbaladist - (rsmoneydetail.Fields("cramount").Value - rsmoneydetail.Fields("paid").Value)
                                taamtd = taamtd - (rsmoneydetail.Fields("cramount").Value - rsmoneydetail.Fields("paid").Value)
                                CloseRecordset(moneyrs)
                                moneyrs = Nothing
                                moneyrs = New ADODB.Recordset
                                moneyrs.Open("SELECT * FROM [money] where mno='" & Replace(rsmoneydetail.Fields("mno").Value & "", "'", "''") & "'", myco, ADODB.CursorTypeEnum.adOpenStatic)
                                If moneyrs.RecordCount > 0 Then
                                    myform.mshflexgrid1.set_TextMatrix(p, 11, moneyrs.Fields("narration").Value)
                                End If
                            End If
                        End If
                        rsmoneydetail.MoveNext()
                    End While
                    Dim cramt As Double = 0
                    Dim vdamt As Double
                    If rsjournaldetail.RecordCount > 0 Then
                        rsjournaldetail.MoveFirst()
                    End If
                    While rsjournaldetail.EOF = False
                        Dim chkdate1 As Date = rsjournaldetail.Fields("mdate").Value
                        If CDate(rsjournaldetail.Fields("mdate").Value) = m Then
                            If rsjournaldetail.Fields("pcode").Value = pc Then
                                If p >= myrow Then
                                    myform.mshflexgrid1.rows = myform.mshflexgrid1.rows + 1
                                End If
                                p = p + 1

                                myform.mshflexgrid1.set_TextMatrix(p, 3, Format(m, "dd/MM/yy"))
                                Dim mn As String = rsjournaldetail.Fields("mno").Value
                                myform.mshflexgrid1.set_TextMatrix(p, 1, "Journal-" + LTrim(rsjournaldetail.Fields("mno").Value))
                                ' Val turns a blank paid value into 0 before the subtraction.
                                vdamt = Val(rsjournaldetail.Fields("paid").Value)
                                ' A row with a positive cramount is taken as a credit and shown
                                ' negative; otherwise dramount is used as a debit. For example,
                                ' cramount 500 with paid 200 gives -300, and dramount 800 with
                                ' paid 300 gives 500. Column 2 shows this outstanding figure, not
                                ' the document amount as it does for the other types.
                                If Val(rsjournaldetail.Fields("cramount").Value) > 0 Then
                                    vdamt = (rsjournaldetail.Fields("cramount").Value - vdamt) * (-1)
                                    myform.mshflexgrid1.set_TextMatrix(p, 2, Format(vdamt, "########0.00"))
                                Else
                                    vdamt = rsjournaldetail.Fields("dramount").Value - vdamt
                                    myform.mshflexgrid1.set_TextMatrix(p, 2, Format(vdamt, "########0.00"))
                                End If
                                ' A row is added for every journal item on top of the conditional
                                ' growth above. Any spare rows are cut off at the end.
                                myform.mshflexgrid1.Rows = myform.mshflexgrid1.Rows + 1


                                cramt = 0
                                cramt = cramt + vdamt
                                myform.mshflexgrid1.set_TextMatrix(p, 6, Format(vdamt, "########0.00"))

                                amtdist = amtdist + vdamt

                                tatotd = tatotd + vdamt

                                myform.mshflexgrid1.set_TextMatrix(p, 10, Format(vdamt, "########0.00"))
                                totbaladist = totbaladist + vdamt
                                taamtd = taamtd + vdamt

                                CloseRecordset(rsjournal)
                                rsjournal = Nothing
                                rsjournal = New ADODB.Recordset
                                rsjournal.Open("select * from journal where mno='" & Replace(rsjournaldetail.Fields("mno").Value & "", "'", "''") & "'", myco, ADODB.CursorTypeEnum.adOpenStatic)
                                If rsjournal.RecordCount > 0 Then
                                    myform.mshflexgrid1.set_TextMatrix(p, 11, rsjournal.Fields("narration").Value)

                                End If

                            End If
                        End If
                        rsjournaldetail.MoveNext()
                    End While
                    cramt = 0
                    If rsmjournaldetail.RecordCount > 0 Then
                        rsmjournaldetail.MoveFirst()
                    End If
                    While rsmjournaldetail.EOF = False
                        Dim chkdate As Date = rsmjournaldetail.Fields("mdate").Value
                        If CDate(rsmjournaldetail.Fields("mdate").Value) = m Then
                            If rsmjournaldetail.Fields("pcode").Value = pc Then
                                If p >= myrow Then
                                    myform.mshflexgrid1.rows = myform.mshflexgrid1.rows + 1
                                End If
                                p = p + 1
                                myform.mshflexgrid1.set_TextMatrix(p, 3, Format(m, "dd/MM/yy"))
                                Dim mn As String = rsmjournaldetail.Fields("mno").Value
                                ' Unlike the other item types, no prefix is added to the number.
                                myform.mshflexgrid1.set_TextMatrix(p, 1, LTrim(rsmjournaldetail.Fields("mno").Value))
                                vdamt = Val(rsmjournaldetail.Fields("paid").Value)
                                If Val(rsmjournaldetail.Fields("cramount").Value) > 0 Then
                                    vdamt = (rsmjournaldetail.Fields("cramount").Value - vdamt) * (-1)
                                    myform.mshflexgrid1.set_TextMatrix(p, 2, Format(vdamt, "########0.00"))
                                Else
                                    vdamt = rsmjournaldetail.Fields("dramount").Value - vdamt
                                    myform.mshflexgrid1.set_TextMatrix(p, 2, Format(vdamt, "########0.00"))
                                End If
                                myform.mshflexgrid1.Rows = myform.mshflexgrid1.Rows + 1


                                cramt = 0
                                cramt = cramt + vdamt
                                myform.mshflexgrid1.set_TextMatrix(p, 6, Format(vdamt, "########0.00"))

                                amtdist = amtdist + vdamt

                                tatotd = tatotd + vdamt

                                myform.mshflexgrid1.set_TextMatrix(p, 10, Format(vdamt, "########0.00"))
                                totbaladist = totbaladist + vdamt
                                taamtd = taamtd + vdamt
                                ' Leading spaces are trimmed from the number before this lookup,
                                ' unlike the journal lookup above.
                                strsend2j = "select mjournal.* from mjournal where mno ='" + Replace(LTrim(rsmjournaldetail.Fields("mno").Value), "'", "''") + "'"
                                rsmjournal = Nothing
                                rsmjournal = New ADODB.Recordset
                                rsmjournal.Open(strsend2j, myco, ADODB.CursorTypeEnum.adOpenStatic)
                                If rsmjournal.RecordCount > 0 Then
                                    myform.mshflexgrid1.set_TextMatrix(p, 11, rsmjournal.Fields("narration").Value)

                                End If
                                ' Closed after each use, because it is reopened for every matching
                                ' row.
                                If Not IsNothing(rsmjournal) Then
                                    If rsmjournal.State = 1 Then
                                        rsmjournal.Close()
                                    End If
                                    rsmjournal = Nothing
                                End If
                            End If
                        End If
                        rsmjournaldetail.MoveNext()
                    End While
                    m = m.AddDays(1)
                End While
                ' The per-party recordsets are closed here. The next party reopens them with its
                ' own pcode.
                If Not IsNothing(rsage) Then
                    If rsage.State = 1 Then
                        rsage.Close()
                    End If
                    rsage = Nothing
                End If

                If Not IsNothing(rsmoneydetail) Then
                    If rsmoneydetail.State = 1 Then
                        rsmoneydetail.Close()
                    End If
                    rsmoneydetail = Nothing
                End If
                If Not IsNothing(rssale) Then
                    If rssale.State = 1 Then
                        rssale.Close()
                    End If
                    rssale = Nothing
                End If
                If Not IsNothing(rsmjournaldetail) Then
                    If rsmjournaldetail.State = 1 Then
                        rsmjournaldetail.Close()
                    End If
                    rsmjournaldetail = Nothing
                End If
                If Not IsNothing(rsjournaldetail) Then
                    If rsjournaldetail.State = 1 Then
                        rsjournaldetail.Close()
                    End If
                    rsjournaldetail = Nothing
                End If
                If Not IsNothing(rscredit) Then
                    If rscredit.State = 1 Then
                        rscredit.Close()
                    End If
                    rscredit = Nothing
                End If
                If Not IsNothing(rsopbal) Then
                    If rsopbal.State = 1 Then
                        rsopbal.Close()
                    End If
                    rsopbal = Nothing
                End If
                If Not IsNothing(rsjournal) Then
                    If rsjournal.State = 1 Then
                        rsjournal.Close()
                    End If
                    rsjournal = Nothing
                End If
                myform.mshflexgrid1.Rows = myform.mshflexgrid1.Rows + 1
                p = p + 1
                ' Party info fills column 0 downward from myrow, while items fill columns 1 to 11
                ' downward from p, side by side. The TOTAL row goes below whichever of the two ran
                ' longer. With party info ending on row 6 and the last item on row 3, p becomes 4
                ' and is raised to 6, so TOTAL shares its row with the CL BALA line.
                If p < myrow Then
                    p = myrow
                Else
                    myrow = p
                End If
                myform.mshflexgrid1.row = p
                myform.mshflexgrid1.col = 3
                myform.mshflexgrid1.cellfontbold = True
                myform.mshflexgrid1.set_TextMatrix(p, 3, "TOTAL:")

                myform.mshflexgrid1.row = p
                myform.mshflexgrid1.col = 6
                myform.mshflexgrid1.cellfontbold = True
                myform.mshflexgrid1.set_TextMatrix(p, 6, Format(amtdist, "########0.00"))

                myform.mshflexgrid1.row = p
                myform.mshflexgrid1.col = 7
                myform.mshflexgrid1.cellfontbold = True
                myform.mshflexgrid1.set_TextMatrix(p, 7, Format(amt1dayd, "########0.00"))

                myform.mshflexgrid1.row = p
                myform.mshflexgrid1.col = 8
                myform.mshflexgrid1.cellfontbold = True
                myform.mshflexgrid1.set_TextMatrix(p, 8, Format(amt2dayd, "########0.00"))

                myform.mshflexgrid1.row = p
                myform.mshflexgrid1.col = 9
                myform.mshflexgrid1.cellfontbold = True
                myform.mshflexgrid1.set_TextMatrix(p, 9, Format(amt3dayd, "########0.00"))

                myform.mshflexgrid1.Row = p
                myform.mshflexgrid1.col = 10
                myform.mshflexgrid1.CellBackColor = Color.Yellow
                myform.mshflexgrid1.set_TextMatrix(p, 10, Format(totbaladist, "########0.00"))

                ' Keeps at least two rows beyond the TOTAL row, for the separator and the next
                ' party.
                If myform.mshflexgrid1.Rows <= p + 2 Then
                    myform.mshflexgrid1.Rows = myform.mshflexgrid1.Rows + 2
                End If
                myform.mshflexgrid1.Row = p + 1
                myform.mshflexgrid1.col = 0
                myform.mshflexgrid1.CellBackColor = Color.Blue
                ' One row is skipped and painted blue as a separator. myrow and p are then set
                ' equal, so the next party's info starts here and its first item goes one row
                ' lower, at p + 1.
                p = p + 2
                myrow = p
            End If
            rspartyc.MoveNext()
        End While


        ' Grand totals go on the row after the last separator. If no party had items, p is still 1
        ' and they land on the first data row.
        myform.mshflexgrid1.row = p
        myform.mshflexgrid1.col = 3
        myform.mshflexgrid1.cellbackcolor = Color.Yellow
        myform.mshflexgrid1.set_TextMatrix(p, 3, "GRAND TOTAL:")

        myform.mshflexgrid1.row = p
        myform.mshflexgrid1.col = 6
        myform.mshflexgrid1.cellbackcolor = Color.Yellow
        myform.mshflexgrid1.set_TextMatrix(p, 6, Format(tatotd, "########0.00"))


        myform.mshflexgrid1.row = p
        myform.mshflexgrid1.col = 7
        myform.mshflexgrid1.cellbackcolor = Color.Yellow
        myform.mshflexgrid1.set_TextMatrix(p, 7, Format(ta1dayd, "########0.00"))

        myform.mshflexgrid1.row = p
        myform.mshflexgrid1.col = 8
        myform.mshflexgrid1.cellbackcolor = Color.Yellow
        myform.mshflexgrid1.set_TextMatrix(p, 8, Format(ta2dayd, "########0.00"))

        myform.mshflexgrid1.row = p
        myform.mshflexgrid1.col = 9
        myform.mshflexgrid1.cellbackcolor = Color.Yellow
        myform.mshflexgrid1.set_TextMatrix(p, 9, Format(ta3dayd, "########0.00"))
        myform.mshflexgrid1.Row = p
        myform.mshflexgrid1.col = 10
        myform.mshflexgrid1.cellbackcolor = Color.Yellow
        myform.mshflexgrid1.set_TextMatrix(p, 10, Format(taamtd, "########0.00"))
        ' Cuts the grid back so it ends one row after the grand total, dropping spare rows added
        ' along the way.
        myform.mshflexgrid1.rows = p + 2
        If pmsUseFastMode = True Then
            myform.mshflexgrid1.Redraw = True
        End If
        If pmsUseFastMode = False Then
            pmsCloseProcess(pproc)
        End If
        ' Logs the window title and at most the first 200 characters of the heading.
        WriteUserlog(myform.text, Mid(CStr(myform.label3.text), 1, 200), constring, loginoperator)
        CloseRecordset(rsdistrict)
        CloseRecordset(rsdistrict1)
        CloseRecordset(rspartyc)
        CloseRecordset(rstransfer)
        CloseRecordset(rsopbal)
        CloseRecordset(rscredit)
        CloseRecordset(rssale)
        CloseRecordset(rsage)
        CloseRecordset(rsmoneydetail)
        CloseRecordset(rsjournaldetail)
        CloseRecordset(rsmjournaldetail)
        CloseRecordset(moneyrs)
        CloseRecordset(rsjournal)
        myco.close()

        rsdistrict = Nothing
        rsage = Nothing
        rspartyc = Nothing
        rssale = Nothing
        rs = Nothing
        moneyrs = Nothing
        rstransfer = Nothing
        rsmjournal = Nothing
        rsmjournaldetail = Nothing
        rsmoneydetail = Nothing
        rsjournaldetail = Nothing
        rscredit = Nothing
        rsopbal = Nothing
        rsjournal = Nothing
        rsdistrict1 = Nothing

        ' Forces a collection after all recordset references have been dropped.
        GC.Collect()
    End Function

    Private Sub CloseRecordset(ByVal r As ADODB.Recordset)
        If Not IsNothing(r) Then
            If r.State = 1 Then
                r.Close()
            End If
        End If
    End Sub


End Class
