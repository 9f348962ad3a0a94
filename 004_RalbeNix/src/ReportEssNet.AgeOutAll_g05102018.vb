#Region "IMPORTS"

Imports System
Imports System.Windows.Forms
Imports RalbeNix.SK_ModGlobal
#End Region

Partial Public Class ReportEssNet

#Region "AGENG OTSTA  GRAG"

    ''' <summary>
    ''' Fills myform.MSHFlexGrid1 with the age-wise outstanding of every party whose accounttype is
    ''' 1, grouped by district. myform is late bound and must expose MSHFlexGrid1, Label3, text and
    ''' Show. Open items are listed day by day from cdt1 to cdt2, but their age is always counted up
    ''' to today's date.
    ''' </summary>
    Public Function AgeOutAll_g05102018(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        ' Every runtime error is suppressed and execution resumes at the next statement. A failing
        ' query, a null field in a string concatenation or a bad conversion leaves the affected
        ' cell blank or a value unchanged instead of stopping the report.
        On Error Resume Next
        Dim k As New ADODB.Connection
        k.Open(constring)

        ' Rows and columns are cleared to zero before the layout is rebuilt, so nothing from an
        ' earlier run on the same form survives.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        Dim PrevPassbook, sno As Integer, MobileNo, Alldm, dm, [cdate], ConStr As String
        Dim pno As Integer, stax1, stax2, stax3 As Double
        Dim accname As String, stack(12) As String, propath As String
        Dim sledger, brokage, basic, amt, tot As Double
        Dim pblbal As String
        Dim Amt5, Amt6, Amt7, Amt8, Amt9, Amt10 As Double
        Dim Sacc, Pacc, Sacc1, Pacc1, Scr, Pcr, Scr1, Pcr1, Sbal, Pbal, Sbal1 As Double, Pbal1, Allbal As Double, Allbal1 As Double
        Dim rec1, rec2, rec3, rec4 As Integer
        Dim ipadd, portstring, msgstring, query, strsql As String
        Dim pscom As ADODB.Recordset = New ADODB.Recordset
        Dim outper, outper1 As Double
        Dim ageperiod, Agedate1, prevDate As Date
        Dim NoOfDaysOutstanding, ToTalNoOfDays, TotalAmt As Double
        Dim BalAge1, BalAge2, BalAge3 As Double
        Dim partyflag As Boolean
        Dim LessPrktPerCent, outper2 As Double
        Dim SubTotal As Double
        Dim amt4 As Double
        Dim GrandTotal As Double
        Dim d1, d2, d3, d4 As Double
        Dim rs2 As ADODB.Recordset = New ADODB.Recordset
        Dim rs As ADODB.Recordset = New ADODB.Recordset

        Dim rcom As ADODB.Recordset = New ADODB.Recordset
        Dim party As ADODB.Recordset = New ADODB.Recordset
        Dim party1 As ADODB.Recordset = New ADODB.Recordset
        Dim pass As ADODB.Recordset = New ADODB.Recordset
        Dim district As ADODB.Recordset = New ADODB.Recordset
        Dim sale As ADODB.Recordset = New ADODB.Recordset
        Dim credit As ADODB.Recordset = New ADODB.Recordset
        Dim openingbalance As ADODB.Recordset = New ADODB.Recordset
        Dim openingbalance1 As ADODB.Recordset = New ADODB.Recordset
        Dim transferout As ADODB.Recordset = New ADODB.Recordset
        Dim jour As ADODB.Recordset = New ADODB.Recordset
        Dim moneydetail As ADODB.Recordset = New ADODB.Recordset
        Dim journaldetail As ADODB.Recordset = New ADODB.Recordset
        Dim mjournaldetail As ADODB.Recordset = New ADODB.Recordset
        Dim RowNo, ColNo As Integer
        Dim rowcounter As Long
        Dim ProcessID As Integer
        Dim wd, CurrentRow, CurrentCol, RowCount, precount As Integer
        Dim amount1 As Double
        Dim Action1, Report1, ExportDir, AccountCode, CoName, fname, uname, feesbillName As String
        Dim Periods() As String


        ' Only the first row of the parameter table is read. It supplies the three age limits and
        ' the words used to label sale and transfer rows.
        rcom.Open("select * from parameter", k, 3, -1)


        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            Dim rs3 As New ADODB.Recordset
            Dim maillink As String
            strsql = "SELECT yearfrom, yearto,prefix From company"
            rs3.Open(strsql, k, 3, -1)
            ' Comparing with "12:00:00 AM" catches a Date argument left at its default value,
            ' which prints as midnight of the first possible day. In that case the company's
            ' financial year, yearfrom to yearto, becomes the report period.
            If (Not IsDate(cdt1) Or cdt1 = "12:00:00 AM") Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
                cdt1 = CDate(rs3.Fields("yearfrom").Value)
                cdt1.AddDays(-1)
                cdt2 = CDate(rs3.Fields("yearto").Value)
                cdt1.AddDays(+1)
                prevDate = CDate(rs3.Fields("yearfrom").Value)
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs3.Close()
            Sk_CallDateDialog(constring, 0)  ''purani programming
        Else
            ' With the universal report date in use, the date dialog is only shown when either
            ' date is missing.
            If (Not IsDate(cdt1) Or cdt1 = "12:00:00 AM") Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
                Sk_CallDateDialog(constring, 0)
            End If
        End If
        [cdate] = Format(cdt1, "MM/dd/yyyy")
        Alldm = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        stax1 = 0
        stax2 = 0
        stax3 = 0
        ' Row 0 holds the headings and is the only fixed row. Row 1 stays empty and the first
        ' party block starts at row 2. Further rows are added one at a time as the report grows.
        myform.MSHFlexGrid1.Rows = 5
        myform.MSHFlexGrid1.set_Cols(12)
        myform.MSHFlexGrid1.fixedrows = 1

        myform.text = "Age Wise Outstanding All"
        ' The "As On" date is today, which is the date every age below is counted to.
        myform.Label3.text = "All OutStanding From:" & Format(cdt1, "dd/MM/yyyy") & " To:" & Format(cdt2, "dd/MM/yyyy") & " As On:" & Format(Date.Today, "dd/MM/yyyy")

        Dim Age1, Age2, Age3 As String
        ' The limits are read as strings and converted to numbers when compared or added to. They
        ' must rise strictly, Age1 < Age2 < Age3, or a middle bucket can never be reached. With
        ' 30, 60 and 90 the headings read "30 DAYS", "31-60 DAYS", "61-90 DAYS" and "> 90 DAYS".
        Age1 = rcom.Fields("outstandingage1").Value
        Age2 = rcom.Fields("outstandingage2").Value
        Age3 = rcom.Fields("outstandingage3").Value

        stack(1) = "PARTY INFO"
        stack(2) = "NO"
        stack(3) = "AMT"
        stack(4) = "DATE"
        stack(5) = "LR DATE"
        stack(6) = "Due DATE"
        ' Str puts a leading space before a positive number, hence the trims.
        stack(7) = LTrim(RTrim(Str(Age1))) & " DAYS"
        stack(8) = LTrim(RTrim(Str(Age1 + 1))) & "-" & LTrim(RTrim(Str(Age2))) & " DAYS "
        stack(9) = LTrim(RTrim(Str(Age2 + 1))) & "-" & LTrim(RTrim(Str(Age3))) & " DAYS "
        stack(10) = "> " & LTrim(RTrim(Str(Age3))) & " DAYS "
        stack(11) = "TOTAL"
        stack(12) = "NARRATION"

        ' stack is filled from index 1, so heading n goes into column n - 1.
        For ColNo = 0 To 11
            myform.MSHFlexGrid1.set_TextMatrix(0, ColNo, stack(ColNo + 1))
        Next

        ' Alignment 1 is left-centred and 7 is right-centred. Amount and bucket columns are
        ' right-aligned; text and date columns are left-aligned.
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(2, 7)
        myform.MSHFlexGrid1.set_ColAlignment(3, 1)
        myform.MSHFlexGrid1.set_ColAlignment(4, 1)
        myform.MSHFlexGrid1.set_ColAlignment(5, 1)
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignment(9, 7)
        myform.MSHFlexGrid1.set_ColAlignment(10, 7)
        myform.MSHFlexGrid1.set_ColAlignment(11, 1)

        ' Widths are in twips.
        myform.MSHFlexGrid1.set_ColWidth(0, 4000)
        myform.MSHFlexGrid1.set_ColWidth(1, 1500)
        myform.MSHFlexGrid1.set_ColWidth(2, 1500)
        myform.MSHFlexGrid1.set_ColWidth(3, 1500)
        myform.MSHFlexGrid1.set_ColWidth(4, 1100)
        myform.MSHFlexGrid1.set_ColWidth(5, 1100)
        myform.MSHFlexGrid1.set_ColWidth(6, 1500)
        myform.MSHFlexGrid1.set_ColWidth(7, 1500)
        myform.MSHFlexGrid1.set_ColWidth(8, 1500)
        myform.MSHFlexGrid1.set_ColWidth(9, 1500)
        myform.MSHFlexGrid1.set_ColWidth(10, 1500)
        myform.MSHFlexGrid1.set_ColWidth(11, 3000)
        myform.Show()
        ' The inner join drops parties with no matching district, and ordering by district name
        ' keeps each district's parties together. Cursor type 3 is a static cursor, which gives
        ' the RecordCount and AbsolutePosition values the code below relies on.
        party.Open("select party.*,district.districtname from  party inner join district on party.partydistrict=district.districtno where accounttype=1 order by districtname,pname,city", k, 3, -1)
        If party.RecordCount > 0 Then
            party.MoveFirst()
        End If
        ' precount is the next row for the party's heading lines in column 0. RowCount is the last
        ' row used by detail lines in columns 1 to 11. Details start beside the heading lines
        ' rather than under them, and the two counters are merged at the party total.
        precount = 2
        RowCount = 1
        d1 = 0
        d2 = 0
        d3 = 0
        d4 = 0
        GrandTotal = 0
        Dim HQ As Integer
        Do While party.EOF = False
            Dim PartyCount As Integer, PartyForCount As Long
            PartyCount = party.AbsolutePosition
            PartyForCount = PartyCount
            Dim Processtitle1 As String
            Processtitle1 = "OutStandingAge Wise, ALL" & " From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            ' The progress window is opened for the first party only. From the second party on,
            ' pmsProcessStatus is polled, and a True result ends the function at once. The grid
            ' then keeps the rows built so far, and the progress window and connection are closed.
            If Val(PartyForCount) = 1 Then
                ProcessID = pmsSetProcess("Please Wait !!! Preparing Report.....", Processtitle1)
            Else
                If pmsProcessStatus(ProcessID, "") = True Then
                    If k.State = 1 Then k.Close()
                    Exit Function
                End If
            End If
            Dim processtext1 As String
            processtext1 = "Gathering Information....."
            Dim amt3 As Double
            Dim pcode As Integer
            pcode = party.Fields("pcode").Value

            Dim AccCount As Double
            AccCount = 0

            If party1.State = 1 Then party1.Close()
            party1.Open("select * from party where pcode=" & pcode, k, 3, -1)

            If openingbalance.State = 1 Then openingbalance.Close()
            ' An opening balance counts as open while paid is below dramount. pcode is formatted
            ' with Str, and LTrim removes its leading space.
            openingbalance.Open("select openingbalance.* from  openingbalance where paid < dramount and type = 'Distribution' and pcode = " & LTrim(Str(pcode)) & " order by date,[no1]", k, 3, -1)
            Dim rowcount4 As Integer
            rowcount4 = 0
            If openingbalance.RecordCount > 0 Then
                AccCount = AccCount + 1
                openingbalance.MoveFirst()
                Do While openingbalance.EOF = False
                    rowcount4 = rowcount4 + 1
                    openingbalance.MoveNext()
                Loop
            End If
            Dim rowcount5 As Integer
            rowcount5 = 0

            If openingbalance1.State = 1 Then openingbalance1.Close()
            ' Credit-type opening balances count as open while paid is below cramount. They are
            ' shown and totalled as negative amounts.
            openingbalance1.Open("select openingbalance.* from  openingbalance where paid < cramount and type = 'Credit' and pcode = " & LTrim(Str(pcode)) & " order by date,no1", k, 3, -1)

            If openingbalance1.RecordCount > 0 Then
                AccCount = AccCount + 1
                openingbalance1.MoveFirst()
                Do While openingbalance1.EOF = False
                    rowcount5 = rowcount5 + 1
                    openingbalance1.MoveNext()
                Loop
            End If

            If sale.State = 1 Then sale.Close()
            ' Val(invno) in the ORDER BY sorts invoice numbers numerically within a date, so 10
            ' follows 9 rather than 1.
            sale.Open("select sale.* from  sale where paid < gross  and pcode = " & LTrim(Str(pcode)) & " order by [invdate],val(invno)", k, 3, -1)
            If sale.RecordCount > 0 Then
                AccCount = AccCount + 1
                sale.MoveFirst()
                Do While sale.EOF = False
                    amt4 = amt4 + 1
                    sale.MoveNext()
                Loop
            End If

            If credit.State = 1 Then credit.Close()
            ' Unlike the other sources, a credit note is selected on paid <> gross, so one whose
            ' paid exceeds gross is also listed. Its negated open amount then shows as positive.
            credit.Open("select credit.* from  credit where paid <> gross and pcode = " & LTrim(Str(pcode)) & " order by [creditdate],val(creditno)", k, 3, -1)
            Dim rowcount7 As Integer
            rowcount7 = 0
            If credit.RecordCount > 0 Then
                AccCount = AccCount + 1
                credit.MoveFirst()
                Do While credit.EOF = False
                    rowcount7 = rowcount7 + 1
                    credit.MoveNext()
                Loop
            End If

            If transferout.State = 1 Then transferout.Close()
            transferout.Open("select transferout.* from  transferout where paid < gross and pcode = " & LTrim(Str(pcode)) & " Order by [invdate],val(invno)", k, 3, -1)
            Dim rowcount8 As Integer
            rowcount8 = 0
            If transferout.RecordCount > 0 Then
                AccCount = AccCount + 1
                transferout.MoveFirst()
                Do While transferout.EOF = False
                    amt4 = amt4 + 1
                    transferout.MoveNext()
                Loop
            End If

            Dim amt1, amt2 As Double
            Dim bc As Integer
            Dim rowcount9 As Integer
            rowcount9 = 0
            If moneydetail.State = 1 Then moneydetail.Close()
            ' Receipts count as open while paid is below cramount, and they reduce the balance.
            moneydetail.Open("select moneydetail.* from  moneydetail where paid < cramount and pcode = " & LTrim(Str(pcode)) & " order by [mdate],val(mno)", k, 3, -1)
            If moneydetail.RecordCount > 0 Then
                AccCount = AccCount + 1
                moneydetail.MoveFirst()
                Do While moneydetail.EOF = False
                    rowcount9 = rowcount9 + 1
                    moneydetail.MoveNext()
                Loop
            End If


            Dim newrowcount As Integer = 0

            If journaldetail.State = 1 Then
                journaldetail.Close()
            End If

            ' A journal line is selected when either its debit side or its credit side is not
            ' fully paid.
            journaldetail.Open("select journaldetail.* from  journaldetail where (paid < dramount or paid < cramount) and pcode = " & LTrim(Str(pcode)) & " order by [mdate],val(mno)", k, 3, -1)
            If journaldetail.RecordCount > 0 Then
                AccCount = AccCount + 1
                journaldetail.MoveFirst()
                Do While journaldetail.EOF = False
                    bc = bc + 1
                    journaldetail.MoveNext()
                Loop
            End If

            Dim flag As Integer = 0
            If mjournaldetail.State = 1 Then
                mjournaldetail.Close()
            End If
            mjournaldetail.Open("select mjournaldetail.* from  mjournaldetail where (paid < dramount or paid < cramount) and pcode = " & LTrim(Str(pcode)) & " order by [mdate],val(mno)", k, 3, -1)
            If mjournaldetail.RecordCount > 0 Then
                AccCount = AccCount + 1
                mjournaldetail.MoveFirst()
            End If

            ' AccCount counts how many of the seven sources returned open items for this party. A
            ' party with none gets no block at all, not even its balance lines.
            If AccCount > 0 Then

                If sale.RecordCount > 0 Then
                    sale.MoveFirst()
                End If

                If moneydetail.RecordCount > 0 Then
                    moneydetail.MoveFirst()
                End If

                Dim NewDateOut As Date
                ' NewDateOut walks from cdt1 to cdt2 inclusive, one day per pass.
                NewDateOut = cdt1

                SubTotal = 0
                Dim PartyAmt1 As Double = 0
                Dim PartyAmt2 As Double = 0
                Dim PartyAmt3 As Double = 0
                Dim PartyAmt4 As Double = 0
                Dim PartyTotal As Double = 0

                Dim borderClr, BaseClr, AlternateClr, LessPer As Integer
                ' CellBackColor colours only the cell at the current Row and col, so each heading
                ' line sets both first. The heading block takes five yellow rows in column 0: name
                ' and city, head quarters, phones, opening balance and closing balance.
                myform.MSHFlexGrid1.Row = precount
                myform.MSHFlexGrid1.col = 0
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow

                Dim M1 As String
                M1 = ""
                M1 = "Name:" + party1.Fields("pname").Value
                If Len(LTrim(RTrim(party1.Fields("pname").Value))) > 0 Then
                    M1 = M1 + ", " + party1.Fields("city").Value
                End If
                myform.MSHFlexGrid1.set_TextMatrix(precount, 0, M1)
                If district.State = 1 Then district.Close()
                district.Open("select * from district where districtno=" & Val(party1.Fields("partydistrict").Value), k, 3, -1)
                precount = precount + 1
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                If district.RecordCount > 0 Then
                    myform.MSHFlexGrid1.Row = precount
                    myform.MSHFlexGrid1.col = 0
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(precount, 0, "Head Qtr.:" + district.Fields("districtname").Value)
                Else
                    myform.MSHFlexGrid1.Row = precount
                    myform.MSHFlexGrid1.col = 0
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(precount, 0, "Head Qtr.:")
                End If
                precount = precount + 1
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                myform.MSHFlexGrid1.Row = precount
                myform.MSHFlexGrid1.col = 0
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(precount, 0, "Ph :" + party1.Fields("phone1").Value + "," + party1.Fields("phone2").Value)

                Dim OpBala As Double
                OpBala = ReturnBalance(pcode, cdt1, constring)
                precount = precount + 1
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                myform.MSHFlexGrid1.Row = precount
                myform.MSHFlexGrid1.col = 0
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(precount, 0, "Op. Bala.:" & Format(OpBala, "########0.00"))
                OpBala = 0
                ' The opening figure is asked for at cdt1 itself, the closing one at the day after
                ' cdt2.
                OpBala = ReturnBalance(pcode, cdt2.AddDays(+1), constring)
                precount = precount + 1
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                myform.MSHFlexGrid1.Row = precount
                myform.MSHFlexGrid1.col = 0
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(precount, 0, "Cl. Bala.:" & Format(OpBala, "########0.00"))

                If openingbalance.RecordCount > 0 Then
                    openingbalance.MoveFirst()
                End If
                ' Opening balances are listed first, before the day-by-day pass, whatever their
                ' date, even when it falls outside the report period.
                Do While openingbalance.EOF = False
                    RowCount = RowCount + 1
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    myform.MSHFlexGrid1.Row = precount
                    myform.MSHFlexGrid1.col = 0
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(RowCount, 1, "O-Dist-" + LTrim(openingbalance.Fields("no1").Value))
                    myform.MSHFlexGrid1.Row = precount
                    myform.MSHFlexGrid1.col = 0
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(RowCount, 2, Format(openingbalance.Fields("dramount").Value, "########0.00"))
                    myform.MSHFlexGrid1.Row = precount
                    myform.MSHFlexGrid1.col = 0
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(RowCount, 3, Format(openingbalance.Fields("date").Value, "dd/MM/yy"))
                    myform.MSHFlexGrid1.Row = precount
                    myform.MSHFlexGrid1.col = 0
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(RowCount, 5, Format(openingbalance.Fields("duedate").Value, "dd/MM/yy"))

                    ToTalNoOfDays = 0
                    ToTalNoOfDays = DateDiff(DateInterval.Day, openingbalance.Fields("date").Value, Date.Today)

                    ' Age is the number of days from the document date to today, not to cdt2, so
                    ' running the same period on a later day can move items between buckets. With
                    ' limits 30/60/90, a 45-day-old item goes to column 7, a 90-day-old one to
                    ' column 8 and a 91-day-old one to column 9. The open amount is also added to
                    ' the party total in column 10, to the bucket's grand sum d1..d4, and to
                    ' GrandTotal.
                    If ToTalNoOfDays <= Age1 Then

                        myform.MSHFlexGrid1.set_TextMatrix(RowCount, 6, Format(openingbalance.Fields("dramount").Value - openingbalance.Fields("paid").Value, "########0.00"))
                        PartyAmt1 = PartyAmt1 + (openingbalance.Fields("dramount").Value - openingbalance.Fields("paid").Value)
                        d1 = d1 + (openingbalance.Fields("dramount").Value - openingbalance.Fields("paid").Value)

                    ElseIf ToTalNoOfDays > Age1 And ToTalNoOfDays <= Age2 Then

                        myform.MSHFlexGrid1.set_TextMatrix(RowCount, 7, Format(openingbalance.Fields("dramount").Value - openingbalance.Fields("paid").Value, "########0.00"))
                        PartyAmt2 = PartyAmt2 + (openingbalance.Fields("dramount").Value - openingbalance.Fields("paid").Value)
                        d2 = d2 + (openingbalance.Fields("dramount").Value - openingbalance.Fields("paid").Value)

                    ElseIf ToTalNoOfDays > Age2 And ToTalNoOfDays <= Age3 Then
                        myform.MSHFlexGrid1.set_TextMatrix(RowCount, 8, Format(openingbalance.Fields("dramount").Value - openingbalance.Fields("paid").Value, "########0.00"))
                        PartyAmt3 = PartyAmt3 + (openingbalance.Fields("dramount").Value - openingbalance.Fields("paid").Value)
                        d3 = d3 + (openingbalance.Fields("dramount").Value - openingbalance.Fields("paid").Value)
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(RowCount, 9, Format(openingbalance.Fields("dramount").Value - openingbalance.Fields("paid").Value, "########0.00"))
                        PartyAmt4 = PartyAmt4 + (openingbalance.Fields("dramount").Value - openingbalance.Fields("paid").Value)
                        d4 = d4 + (openingbalance.Fields("dramount").Value - openingbalance.Fields("paid").Value)
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(RowCount, 10, Format(openingbalance.Fields("dramount").Value - openingbalance.Fields("paid").Value, "########0.00"))
                    PartyTotal = PartyTotal + (openingbalance.Fields("dramount").Value - openingbalance.Fields("paid").Value)
                    GrandTotal = GrandTotal + (openingbalance.Fields("dramount").Value - openingbalance.Fields("paid").Value)
                    myform.MSHFlexGrid1.set_TextMatrix(RowCount, 11, openingbalance.Fields("narration").Value)

                    openingbalance.MoveNext()
                Loop
                If openingbalance1.RecordCount > 0 Then
                    openingbalance1.MoveFirst()
                End If
                Do While openingbalance1.EOF = False
                    RowCount = RowCount + 1
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    myform.MSHFlexGrid1.set_TextMatrix(RowCount, 1, "O-Credit-" + LTrim(openingbalance1.Fields("no1").Value))
                    myform.MSHFlexGrid1.set_TextMatrix(RowCount, 2, Format(openingbalance1.Fields("cramount").Value, "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(RowCount, 3, Format(openingbalance1.Fields("date").Value, "dd/MM/yy"))
                    myform.MSHFlexGrid1.set_TextMatrix(RowCount, 5, Format(openingbalance1.Fields("duedate").Value, "dd/MM/yy"))
                    ToTalNoOfDays = 0
                    ToTalNoOfDays = DateDiff(DateInterval.Day, openingbalance1.Fields("date").Value, Date.Today)

                    If ToTalNoOfDays <= Age1 Then
                        myform.MSHFlexGrid1.set_TextMatrix(RowCount, 6, Format((openingbalance1.Fields("cramount").Value - openingbalance1.Fields("paid").Value) * -1, "########0.00"))
                        PartyAmt1 = PartyAmt1 - (openingbalance1.Fields("cramount").Value - openingbalance1.Fields("paid").Value)
                        d1 = d1 - (openingbalance1.Fields("cramount").Value - openingbalance1.Fields("paid").Value)
                    ElseIf ToTalNoOfDays > Age1 And ToTalNoOfDays <= Age2 Then

                        myform.MSHFlexGrid1.set_TextMatrix(RowCount, 7, Format((openingbalance1.Fields("cramount").Value - openingbalance1.Fields("paid").Value) * -1, "########0.00"))
                        PartyAmt2 = PartyAmt2 - (openingbalance1.Fields("cramount").Value - openingbalance1.Fields("paid").Value)
                        d2 = d2 - (openingbalance1.Fields("cramount").Value - openingbalance1.Fields("paid").Value)

                    ElseIf ToTalNoOfDays > Age2 And ToTalNoOfDays <= Age3 Then

                        myform.MSHFlexGrid1.set_TextMatrix(RowCount, 8, Format((openingbalance1.Fields("cramount").Value - openingbalance1.Fields("paid").Value) * -1, "########0.00"))
                        PartyAmt3 = PartyAmt3 - (openingbalance1.Fields("cramount").Value - openingbalance1.Fields("paid").Value)
                        d3 = d3 - (openingbalance1.Fields("cramount").Value - openingbalance1.Fields("paid").Value)
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(RowCount, 9, Format((openingbalance1.Fields("cramount").Value - openingbalance1.Fields("paid").Value) * -1, "########0.00"))
                        PartyAmt4 = PartyAmt4 - (openingbalance1.Fields("cramount").Value - openingbalance1.Fields("paid").Value)
                        d4 = d4 - (openingbalance1.Fields("cramount").Value - openingbalance1.Fields("paid").Value)

                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(RowCount, 10, Format((openingbalance1.Fields("cramount").Value - openingbalance1.Fields("paid").Value) * -1, "########0.00"))
                    PartyTotal = PartyTotal - (openingbalance1.Fields("cramount").Value - openingbalance1.Fields("paid").Value)
                    GrandTotal = GrandTotal - (openingbalance1.Fields("cramount").Value - openingbalance1.Fields("paid").Value)
                    myform.MSHFlexGrid1.set_TextMatrix(RowCount, 11, openingbalance1.Fields("narration").Value)
                    openingbalance1.MoveNext()

                Loop

                ' Each day rescans every source recordset from its first record, so the work grows
                ' with days times open items; a full year means 365 passes. Within one day the
                ' order is sales, transfers, credit notes, receipts, journals, then mjournal
                ' lines. Items dated outside cdt1..cdt2 are never listed here.
                Do Until NewDateOut > cdt2

                    If sale.RecordCount > 0 Then
                        sale.MoveFirst()
                    End If
                    Do While sale.EOF = False
                        ' The match compares whole Date values, time of day included. An item
                        ' appears only on the pass whose date equals its own exactly.
                        If CDate(sale.Fields("invdate").Value) = CDate(NewDateOut) Then
                            ' A new grid row is needed only once the detail lines have caught up
                            ' with the heading lines. Until then, details go into rows the heading
                            ' block already created.
                            If Not RowCount < precount Then
                                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            End If
                            RowCount = RowCount + 1
                            myform.MSHFlexGrid1.set_TextMatrix(RowCount, 1, rcom.Fields("salereportword").Value + "-" + LTrim(sale.Fields("invno").Value))

                            myform.MSHFlexGrid1.set_TextMatrix(RowCount, 2, Format(sale.Fields("gross").Value, "########0.00"))

                            myform.MSHFlexGrid1.set_TextMatrix(RowCount, 3, Format(sale.Fields("invdate").Value, "dd/MM/yy"))
                            If Not IsDBNull(sale.Fields("lrdate").Value) Then
                                myform.MSHFlexGrid1.set_TextMatrix(RowCount, 4, Format(sale.Fields("lrdate").Value, "dd/MM/yy"))
                            End If
                            myform.MSHFlexGrid1.set_TextMatrix(RowCount, 5, Format(sale.Fields("duedate").Value, "dd/MM/yy"))
                            ToTalNoOfDays = 0
                            ToTalNoOfDays = DateDiff(DateInterval.Day, sale.Fields("invdate").Value, Date.Today)

                            If ToTalNoOfDays <= Age1 Then

                                myform.MSHFlexGrid1.set_TextMatrix(RowCount, 6, Format(sale.Fields("gross").Value - sale.Fields("paid").Value, "########0.00"))
                                PartyAmt1 = PartyAmt1 + sale.Fields("gross").Value - sale.Fields("paid").Value
                                d1 = d1 + sale.Fields("gross").Value - sale.Fields("paid").Value

                            ElseIf ToTalNoOfDays > Age1 And ToTalNoOfDays <= Age2 Then

                                myform.MSHFlexGrid1.set_TextMatrix(RowCount, 7, Format(sale.Fields("gross").Value - sale.Fields("paid").Value, "########0.00"))
                                PartyAmt2 = PartyAmt2 + sale.Fields("gross").Value - sale.Fields("paid").Value
                                d2 = d2 + sale.Fields("gross").Value - sale.Fields("paid").Value

                            ElseIf ToTalNoOfDays > Age2 And ToTalNoOfDays <= Age3 Then

                                myform.MSHFlexGrid1.set_TextMatrix(RowCount, 8, Format(sale.Fields("gross").Value - sale.Fields("paid").Value, "########0.00"))
                                PartyAmt3 = PartyAmt3 + sale.Fields("gross").Value - sale.Fields("paid").Value
                                d3 = d3 + sale.Fields("gross").Value - sale.Fields("paid").Value
                            Else
                                myform.MSHFlexGrid1.set_TextMatrix(RowCount, 9, Format(sale.Fields("gross").Value - sale.Fields("paid").Value, "########0.00"))
                                PartyAmt4 = PartyAmt4 + sale.Fields("gross").Value - sale.Fields("paid").Value
                                d4 = d4 + sale.Fields("gross").Value - sale.Fields("paid").Value
                            End If
                            myform.MSHFlexGrid1.set_TextMatrix(RowCount, 10, Format(sale.Fields("gross").Value - sale.Fields("paid").Value, "########0.00"))
                            PartyTotal = PartyTotal + sale.Fields("gross").Value - sale.Fields("paid").Value
                            GrandTotal = GrandTotal + sale.Fields("gross").Value - sale.Fields("paid").Value
                            myform.MSHFlexGrid1.set_TextMatrix(RowCount, 11, sale.Fields("remarks").Value)

                        End If
                        sale.MoveNext()
                    Loop

                    If transferout.RecordCount > 0 Then
                        transferout.MoveFirst()
                    End If
                    Do While transferout.EOF = False
                        If CDate(transferout.Fields("invdate").Value) = CDate(NewDateOut) Then
                            If Not RowCount < precount Then
                                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            End If
                            RowCount = RowCount + 1
                            myform.MSHFlexGrid1.set_TextMatrix(RowCount, 1, rcom.Fields("toutreportword").Value + "-" + LTrim(transferout.Fields("invno").Value))

                            myform.MSHFlexGrid1.set_TextMatrix(RowCount, 2, Format(transferout.Fields("gross").Value, "########0.00"))

                            myform.MSHFlexGrid1.set_TextMatrix(RowCount, 3, Format(transferout.Fields("invdate").Value, "dd/MM/yy"))
                            If Not IsDBNull(transferout.Fields("lrdate").Value) Then
                                myform.MSHFlexGrid1.set_TextMatrix(RowCount, 4, Format(transferout.Fields("lrdate").Value, "dd/MM/yy"))
                            End If
                            If Not IsDBNull(transferout.Fields("duedate").Value) Then
                                myform.MSHFlexGrid1.set_TextMatrix(RowCount, 5, Format(transferout.Fields("duedate").Value, "dd/MM/yy"))
                            End If
                            ToTalNoOfDays = 0
                            ToTalNoOfDays = DateDiff(DateInterval.Day, transferout.Fields("invdate").Value, Date.Today)

                            If ToTalNoOfDays <= Age1 Then

                                myform.MSHFlexGrid1.set_TextMatrix(RowCount, 6, Format(transferout.Fields("gross").Value - transferout.Fields("paid").Value, "########0.00"))
                                PartyAmt1 = PartyAmt1 + transferout.Fields("gross").Value - transferout.Fields("paid").Value
                                d1 = d1 + transferout.Fields("gross").Value - transferout.Fields("paid").Value

                            ElseIf ToTalNoOfDays > Age1 And ToTalNoOfDays <= Age2 Then

                                myform.MSHFlexGrid1.set_TextMatrix(RowCount, 7, Format(transferout.Fields("gross").Value - transferout.Fields("paid").Value, "########0.00"))
                                PartyAmt2 = PartyAmt2 + transferout.Fields("gross").Value - transferout.Fields("paid").Value
                                d2 = d2 + transferout.Fields("gross").Value - transferout.Fields("paid").Value

                            ElseIf ToTalNoOfDays > Age2 And ToTalNoOfDays <= Age3 Then

                                myform.MSHFlexGrid1.set_TextMatrix(RowCount, 8, Format(transferout.Fields("gross").Value - transferout.Fields("paid").Value, "########0.00"))
                                PartyAmt3 = PartyAmt3 + transferout.Fields("gross").Value - transferout.Fields("paid").Value
                                d3 = d3 + transferout.Fields("gross").Value - transferout.Fields("paid").Value
                            Else
                                myform.MSHFlexGrid1.set_TextMatrix(RowCount, 9, Format(transferout.Fields("gross").Value - transferout.Fields("paid").Value, "########0.00"))
                                PartyAmt4 = PartyAmt4 + transferout.Fields("gross").Value - transferout.Fields("paid").Value
                                d4 = d4 + transferout.Fields("gross").Value - transferout.Fields("paid").Value
                            End If
                            myform.MSHFlexGrid1.set_TextMatrix(RowCount, 10, Format(transferout.Fields("gross").Value - transferout.Fields("paid").Value, "########0.00"))
                            PartyTotal = PartyTotal + transferout.Fields("gross").Value - transferout.Fields("paid").Value
                            GrandTotal = GrandTotal + transferout.Fields("gross").Value - transferout.Fields("paid").Value
                            myform.MSHFlexGrid1.set_TextMatrix(RowCount, 11, transferout.Fields("remarks").Value)

                        End If
                        transferout.MoveNext()
                    Loop

                    If credit.RecordCount > 0 Then
                        credit.MoveFirst()
                    End If
                    Do While credit.EOF = False

                        If CDate(credit.Fields("creditdate").Value) = CDate(NewDateOut) Then
                            If Not RowCount < precount Then
                                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            End If
                            RowCount = RowCount + 1
                            myform.MSHFlexGrid1.set_TextMatrix(RowCount, 1, "Credit-" + LTrim(RTrim(Str(credit.Fields("creditno").Value))))
                            myform.MSHFlexGrid1.set_TextMatrix(RowCount, 2, Format(credit.Fields("gross").Value, "########0.00"))
                            myform.MSHFlexGrid1.set_TextMatrix(RowCount, 3, Format(credit.Fields("creditdate").Value, "dd/MM/yy"))

                            ' Credit notes are not aged. Their open amount is negated and always
                            ' placed in the first bucket column.
                            myform.MSHFlexGrid1.set_TextMatrix(RowCount, 6, Format((credit.Fields("gross").Value - credit.Fields("paid").Value) * -1, "########0.00"))
                            PartyAmt1 = PartyAmt1 - (credit.Fields("gross").Value - credit.Fields("paid").Value)
                            d1 = d1 - (credit.Fields("gross").Value - credit.Fields("paid").Value)

                            myform.MSHFlexGrid1.set_TextMatrix(RowCount, 10, Format((credit.Fields("gross").Value - credit.Fields("paid").Value) * -1, "########0.00"))
                            PartyTotal = PartyTotal - (credit.Fields("gross").Value - credit.Fields("paid").Value)
                            GrandTotal = GrandTotal - (credit.Fields("gross").Value - credit.Fields("paid").Value)
                            If rs2.State = 1 Then rs2.Close()
                            ' A credit note's narration is looked up in [money] by its credit
                            ' number. Quotes are doubled so that an apostrophe in the number
                            ' cannot end the SQL string literal.
                            rs2.Open("select * from [money] where mno='" & Replace(credit.Fields("creditno").Value & "", "'", "''") & "'", k, 3, -1)
                            If rs2.RecordCount > 0 Then
                                myform.MSHFlexGrid1.set_TextMatrix(RowCount, 11, IIf(IsDBNull(rs2.Fields("narration").Value), "", rs2.Fields("narration").Value))
                            End If
                        End If
                        credit.MoveNext()
                    Loop

                    If moneydetail.RecordCount > 0 Then
                        moneydetail.MoveFirst()
                    End If
                    Do While moneydetail.EOF = False

                        If CDate(moneydetail.Fields("mdate").Value) = CDate(NewDateOut) Then

                            If moneydetail.Fields("pcode").Value = pcode Then
                                If Not RowCount < precount Then
                                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                                End If
                                RowCount = RowCount + 1
                                myform.MSHFlexGrid1.set_TextMatrix(RowCount, 1, "Money-" + LTrim(moneydetail.Fields("mno").Value))

                                myform.MSHFlexGrid1.set_TextMatrix(RowCount, 2, Format(moneydetail.Fields("cramount").Value, "########0.00"))
                                myform.MSHFlexGrid1.set_TextMatrix(RowCount, 3, Format(NewDateOut, "dd/MM/yy"))

                                ' Receipts, like credit notes, always go negated into the first
                                ' bucket column, whatever their age.
                                myform.MSHFlexGrid1.set_TextMatrix(RowCount, 6, Format((moneydetail.Fields("cramount").Value - moneydetail.Fields("paid").Value) * -1, "########0.00"))
                                PartyAmt1 = PartyAmt1 - (moneydetail.Fields("cramount").Value - moneydetail.Fields("paid").Value)
                                d1 = d1 - (moneydetail.Fields("cramount").Value - moneydetail.Fields("paid").Value)
                                myform.MSHFlexGrid1.set_TextMatrix(RowCount, 10, Format((moneydetail.Fields("cramount").Value - moneydetail.Fields("paid").Value) * -1, "########0.00"))
                                PartyTotal = PartyTotal - (moneydetail.Fields("cramount").Value - moneydetail.Fields("paid").Value)
                                GrandTotal = GrandTotal - (moneydetail.Fields("cramount").Value - moneydetail.Fields("paid").Value)
                                If rs2.State = 1 Then rs2.Close()
                                rs2.Open("SELECT * FROM [money] where mno='" & Replace(moneydetail.Fields("mno").Value & "", "'", "''") & "'", k, 3, -1)
                                If rs2.RecordCount > 0 Then
                                    myform.MSHFlexGrid1.set_TextMatrix(RowCount, 11, rs2.Fields("narration").Value)
                                End If
                            End If
                        End If
                        moneydetail.MoveNext()
                    Loop

                    tot = 0
                    If journaldetail.RecordCount > 0 Then
                        journaldetail.MoveFirst()
                    End If
                    If 1 > 0 Then
                        Do While journaldetail.EOF = False
                            Dim journaldate As Date
                            journaldate = CDate(journaldetail.Fields("mdate").Value)

                            If CDate(journaldetail.Fields("mdate").Value) = CDate(NewDateOut) Then

                                If journaldetail.Fields("pcode").Value = pcode Then
                                    If Not RowCount < precount Then
                                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                                    End If
                                    RowCount = RowCount + 1

                                    myform.MSHFlexGrid1.set_TextMatrix(RowCount, 3, Format(NewDateOut, "dd/MM/yy"))

                                    Dim Jno As String
                                    Jno = journaldetail.Fields("mno").Value
                                    myform.MSHFlexGrid1.set_TextMatrix(RowCount, 1, "Journal-" + LTrim(journaldetail.Fields("mno").Value))
                                    Dim paid1 As Double
                                    paid1 = Val(journaldetail.Fields("paid").Value)
                                    Dim DrAmount2 As Double
                                    ' A journal line with a positive cramount is taken as a credit
                                    ' and shown as negative; otherwise its debit side counts as
                                    ' positive. Either way the amount goes into the first bucket
                                    ' column.
                                    If Val(journaldetail.Fields("cramount").Value) > 0 Then
                                        DrAmount2 = (journaldetail.Fields("cramount").Value - paid1) * -1
                                        myform.MSHFlexGrid1.set_TextMatrix(RowCount, 2, Format(DrAmount2, "########0.00"))
                                    Else
                                        DrAmount2 = journaldetail.Fields("dramount").Value - paid1
                                        myform.MSHFlexGrid1.set_TextMatrix(RowCount, 2, Format(DrAmount2, "########0.00"))
                                    End If

                                    ' This row goes beyond what the detail counter uses. Surplus
                                    ' rows are cut off by the final Rows assignment after the
                                    ' grand total.
                                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                                    amount1 = 0
                                    amount1 = amount1 + DrAmount2
                                    myform.MSHFlexGrid1.set_TextMatrix(RowCount, 6, Format(DrAmount2, "########0.00"))
                                    PartyAmt1 = PartyAmt1 + DrAmount2
                                    d1 = d1 + DrAmount2
                                    myform.MSHFlexGrid1.set_TextMatrix(RowCount, 10, Format(DrAmount2, "########0.00"))
                                    PartyTotal = PartyTotal + DrAmount2
                                    GrandTotal = GrandTotal + DrAmount2
                                    If jour.State = 1 Then jour.Close()
                                    jour.Open("select * from journal where mno='" & Replace(journaldetail.Fields("mno").Value & "", "'", "''") & "'", k, 3, -1)

                                    If jour.RecordCount > 0 Then
                                        myform.MSHFlexGrid1.set_TextMatrix(RowCount, 11, jour.Fields("narration").Value)
                                    End If
                                End If
                            End If
                            journaldetail.MoveNext()
                        Loop
                    End If



                    tot = 0
                    If mjournaldetail.RecordCount > 0 Then
                        mjournaldetail.MoveFirst()
                    End If

                    If 1 > 0 Then
                        Do While mjournaldetail.EOF = False
                            Dim journaldate As Date
                            journaldate = CDate(mjournaldetail.Fields("mdate").Value)
                            If CDate(mjournaldetail.Fields("mdate").Value) = CDate(NewDateOut) Then


                                If mjournaldetail.Fields("pcode").Value = pcode Then
                                    If Not RowCount < precount Then
                                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                                    End If
                                    RowCount = RowCount + 1

                                    myform.MSHFlexGrid1.set_TextMatrix(RowCount, 3, Format(NewDateOut, "dd/MM/yy"))

                                    Dim Jno As String
                                    Jno = mjournaldetail.Fields("mno").Value
                                    myform.MSHFlexGrid1.set_TextMatrix(RowCount, 1, LTrim(mjournaldetail.Fields("mno").Value))
                                    Dim paid1 As Double
                                    paid1 = Val(mjournaldetail.Fields("paid").Value)
                                    Dim DrAmount2 As Double
                                    If Val(mjournaldetail.Fields("cramount").Value) > 0 Then
                                        DrAmount2 = (mjournaldetail.Fields("cramount").Value - paid1) * -1
                                        myform.MSHFlexGrid1.set_TextMatrix(RowCount, 2, Format(DrAmount2, "########0.00"))
                                    Else
                                        DrAmount2 = mjournaldetail.Fields("dramount").Value - paid1
                                        myform.MSHFlexGrid1.set_TextMatrix(RowCount, 2, Format(DrAmount2, "########0.00"))
                                    End If

                                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                                    amount1 = 0
                                    amount1 = amount1 + DrAmount2
                                    myform.MSHFlexGrid1.set_TextMatrix(RowCount, 6, Format(DrAmount2, "########0.00"))
                                    PartyAmt1 = PartyAmt1 + DrAmount2
                                    d1 = d1 + DrAmount2
                                    myform.MSHFlexGrid1.set_TextMatrix(RowCount, 10, Format(DrAmount2, "########0.00"))
                                    PartyTotal = PartyTotal + DrAmount2
                                    GrandTotal = GrandTotal + DrAmount2
                                    strsql = "select mjournal.* from mjournal where mno ='" & Replace(LTrim(mjournaldetail.Fields("mno").Value), "'", "''") & "'"
                                    ' rs is replaced by a new Recordset for each line and released
                                    ' after use, so no cursor from one line carries into the next.
                                    rs = Nothing
                                    rs = New ADODB.Recordset
                                    rs.Open(strsql, k, 3, -1)
                                    If rs.RecordCount > 0 Then

                                        myform.MSHFlexGrid1.set_TextMatrix(RowCount, 11, rs.Fields("narration").Value)
                                    End If

                                    If Not IsNothing(rs) Then
                                        If rs.State = 1 Then rs.Close()
                                        rs = Nothing
                                    End If

                                End If
                            End If
                            mjournaldetail.MoveNext()

                        Loop
                    End If


                    NewDateOut = NewDateOut.AddDays(+1)
                Loop

                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

                ' The total row goes to whichever is further down: the row after the last detail
                ' line or the next free heading row. Both counters are then set to it. With
                ' headings in rows 2 to 6 (precount 6) and two detail lines in rows 2 and 3, the
                ' total lands on row 6 beside the closing balance line.
                RowCount = RowCount + 1
                If RowCount < precount Then
                    RowCount = precount
                Else
                    precount = RowCount
                End If
                myform.MSHFlexGrid1.set_TextMatrix(RowCount, 3, "Total")

                myform.MSHFlexGrid1.set_TextMatrix(RowCount, 6, Format(PartyAmt1, "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(RowCount, 7, Format(PartyAmt2, "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(RowCount, 8, Format(PartyAmt3, "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(RowCount, 9, Format(PartyAmt4, "########0.00"))
                myform.MSHFlexGrid1.Row = RowCount
                myform.MSHFlexGrid1.col = 10
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(RowCount, 10, Format(PartyTotal, "########0.00"))
                ' Two rows must exist beyond the total: one for the blue separator and one for the
                ' first row of the next party.
                If myform.MSHFlexGrid1.Rows <= RowCount + 2 Then
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 2
                End If
                myform.MSHFlexGrid1.Row = RowCount + 1
                myform.MSHFlexGrid1.col = 0
                myform.MSHFlexGrid1.CellBackColor = Color.Blue
                ' The next party begins two rows below the total, after the blue separator.
                RowCount = RowCount + 2
                precount = RowCount

            End If

            party.MoveNext()
        Loop

        ' After the last party, RowCount points two rows below that party's total, so the grand
        ' total follows the last separator. With no parties at all it lands on row 1 with zeros,
        ' and ProcessID is still 0 when passed to pmsCloseProcess.
        myform.MSHFlexGrid1.set_TextMatrix(RowCount, 3, "G. Total")

        ' d1 to d4 are the bucket sums over every party, and GrandTotal is the sum of all open
        ' amounts. Every item adds the same amount to one bucket and to GrandTotal, so d1 + d2 +
        ' d3 + d4 equals GrandTotal.
        myform.MSHFlexGrid1.set_TextMatrix(RowCount, 6, Format(d1, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(RowCount, 7, Format(d2, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(RowCount, 8, Format(d3, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(RowCount, 9, Format(d4, "########0.00"))

        myform.MSHFlexGrid1.Row = RowCount
        myform.MSHFlexGrid1.col = 10
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(RowCount, 10, Format(GrandTotal, "########0.00"))
        ' Setting Rows to RowCount + 2 drops rows added in excess during the loop and leaves one
        ' empty row under the grand total.
        myform.MSHFlexGrid1.Rows = RowCount + 2

        pmsCloseProcess(ProcessID)
        If k.State = 1 Then k.Close()


    End Function
#End Region

End Class
