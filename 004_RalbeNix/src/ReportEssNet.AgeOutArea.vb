Imports VB = Microsoft.VisualBasic
Partial Public Class ReportEssNet
    ''' <summary>
    ''' Builds the area-wise ageing grid on myform. P_TCOM holds comma-separated area numbers. cdt1
    ''' to cdt2 bounds the dated documents, and opening-balance items are listed whatever their
    ''' date. pmsUseFastMode turns off grid redraw and the progress bar.
    ''' </summary>
    Sub AgeOutArea(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TCOM As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal pmsUseFastMode As Boolean = False)
        ' Any failing statement is skipped and the next one runs. A missing column or a failed
        ' query therefore leaves cells blank or a total unchanged instead of stopping the report.
        On Error Resume Next
        Dim I As Object
        Dim K As New clsPmsErrorLog
        Dim Cn As New ADODB.Connection
        Cn.Open(constring)
        Dim dr1 As String
        Dim P_String(12) As String
        Dim t As Double
        Dim L_TotalWith As Double
        Dim tempsortname2 As String
        Dim Key As String
        Dim Date4 As Date
        Dim tempPname As String
        Dim AreaOutstandingdays As String
        Dim TempField16 As String
        Dim TempField17 As String
        Dim Sum5 As Double
        Dim Sum6 As Double
        Dim Sum9 As Double
        Dim Sum10 As Double
        Dim Sum13 As Double
        Dim Sum14 As Double
        Dim Sum17 As Double
        Dim Sum18 As Double
        Dim Gsum5 As Double
        Dim Gsum6 As Double
        Dim Gsum9 As Double
        Dim Gsum10 As Double
        Dim Gsum14 As Double
        Dim GTotal As Double
        Dim Days As Double
        Dim Amount As Double
        Dim tempPcode As Integer
        Dim T1 As Double
        Dim T2 As Double
        Dim T3 As Double
        Dim T4 As Double
        Dim T12 As Double
        Dim T13 As Double
        Dim T14 As Double
        Dim tempArea As String
        Dim tempsql As String
        Dim Indate As Date
        Dim TEMPbala As Double
        Dim GROW As Integer
        Dim FLXROW As Integer
        Dim PPBARKEY As Integer
        Dim J As Integer
        Dim PROCESSID As Integer
        Dim TOTALrecords As Long
        Dim RSDIST As New ADODB.Recordset
        Dim RSCREDIT As New ADODB.Recordset
        Dim RSSALE As New ADODB.Recordset
        Dim RSSECOND As New ADODB.Recordset
        Dim RSJOURNAL As New ADODB.Recordset
        Dim RSTRANSFER As New ADODB.Recordset
        Dim RSMJOURNAL As New ADODB.Recordset
        Dim RSAREA As New ADODB.Recordset
        Dim RSMONEY As New ADODB.Recordset
        Dim RSOPDIST As New ADODB.Recordset
        Dim RSPARAM1 As New ADODB.Recordset

        If I = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Text = "|| Analysis, OutstandingAge Wise Area ||"
        myform.Label3.Text = " Area Wise OutstandingAge From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy") & " As On:" & Format(Date.Today, "dd/MM/yy")

        ' The first parameter row supplies the bracket limits and the report words used for sale
        ' and transfer labels. It stays open until the end for that reason.
        tempsql = "select * from parameter"
        RSPARAM1 = Nothing
        RSPARAM1 = New ADODB.Recordset
        RSPARAM1.Open(tempsql, Cn, 3, -1)
        T2 = 0
        T3 = 0
        T4 = 0
        ' The three bracket limits are read as strings but are added to and compared with numbers,
        ' so each must parse as a number and they must rise in order. With 30, 60 and 90 the
        ' headers read "30 DAYS", "31-60 DAYS", "61-90 DAYS" and "> 90 DAYS".
        AreaOutstandingdays = RSPARAM1("outstandingage1").Value
        TempField16 = RSPARAM1("outstandingage2").Value
        TempField17 = RSPARAM1("outstandingage3").Value
        ' Row 0 is the fixed header row. GROW starts at 2 and FLXROW at 1, so the first party
        ' header and its first line both land on row 2.
        myform.MSHFlexGrid1.Rows = 5
        myform.MSHFlexGrid1.set_Cols(12)
        myform.MSHFlexGrid1.fixedrows = 1
        P_String(1) = "PARTY INFO"
        P_String(2) = "NO"
        P_String(3) = "AMT"
        P_String(4) = "DATE"
        P_String(5) = "LR DATE"
        P_String(6) = "DUE DATE"
        P_String(7) = LTrim(RTrim(Str(AreaOutstandingdays))) & " DAYS"
        P_String(8) = LTrim(RTrim(Str(AreaOutstandingdays + 1))) & "-" & LTrim(RTrim(Str(TempField16))) & " DAYS"
        P_String(9) = LTrim(RTrim(Str(TempField16 + 1))) & "-" & LTrim(RTrim(Str(TempField17))) & " DAYS"
        P_String(10) = "> " & LTrim(RTrim(Str(TempField17))) & " DAYS"
        P_String(11) = "TOTAL"
        P_String(12) = "NARRATION"

        ' P_String is filled from index 1, so column J takes entry J + 1.
        For J = 0 To 11
            myform.MSHFlexGrid1.set_TextMatrix(0, J, P_String((J + 1)))
        Next

        ' Text columns use left-centre alignment (1) and amount columns right-centre alignment
        ' (7), in both the fixed and the data cells.
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(2, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 7)
        myform.MSHFlexGrid1.set_ColAlignment(3, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
        myform.MSHFlexGrid1.set_ColAlignment(4, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 1)
        myform.MSHFlexGrid1.set_ColAlignment(5, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 1)
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 7)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(7, 7)
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(8, 7)
        myform.MSHFlexGrid1.set_ColAlignment(9, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(9, 7)
        myform.MSHFlexGrid1.set_ColAlignment(10, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(10, 7)
        myform.MSHFlexGrid1.set_ColAlignment(11, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(11, 1)
        myform.MSHFlexGrid1.set_ColWidth(0, 4000)
        myform.MSHFlexGrid1.set_ColWidth(1, 1300)
        myform.MSHFlexGrid1.set_ColWidth(2, 1500)
        myform.MSHFlexGrid1.set_ColWidth(3, 1600)
        myform.MSHFlexGrid1.set_ColWidth(4, 1100)
        myform.MSHFlexGrid1.set_ColWidth(5, 1100)
        myform.MSHFlexGrid1.set_ColWidth(6, 1500)
        myform.MSHFlexGrid1.set_ColWidth(7, 1500)
        myform.MSHFlexGrid1.set_ColWidth(8, 1500)
        myform.MSHFlexGrid1.set_ColWidth(9, 1500)
        myform.MSHFlexGrid1.set_ColWidth(10, 1500)
        myform.MSHFlexGrid1.set_ColWidth(11, 2500)
        ' Two row cursors run side by side. GROW writes the party header block in column 0, and
        ' FLXROW writes transaction lines in columns 1 to 11. A party's lines start beside its
        ' header rather than below it.
        GROW = 2
        FLXROW = 1
        If pmsUseFastMode = True Then myform.MSHFlexGrid1.Redraw = False

        Dim areaCmd As New ADODB.Command
        Dim areaMarks As String = ""
        ' Each area number is bound as a double parameter through Val, one "?" per item. For
        ' example, "3, 7" becomes "IN (?,?)" with 3 and 7. There is no ORDER BY, so the order in
        ' which areas are processed is not fixed.
        For Each areaItem As String In CStr(P_TCOM).Split(","c)
            If areaMarks.Length > 0 Then areaMarks = areaMarks & ","
            areaMarks = areaMarks & "?"
            areaCmd.Parameters.Append(areaCmd.CreateParameter("", ADODB.DataTypeEnum.adDouble, ADODB.ParameterDirectionEnum.adParamInput, , Val(Trim(areaItem))))
        Next
        tempsql = "SELECT AREA.* FROM AREA WHERE AREANO IN (" & areaMarks & ")"
        areaCmd.ActiveConnection = Cn
        areaCmd.CommandText = tempsql
        RSAREA = Nothing
        RSAREA = New ADODB.Recordset
        RSAREA.Open(areaCmd, , 3, -1)
        RSAREA.MoveFirst()
        Do While RSAREA.EOF = False
            ' The progress bar is created on the first area. On later areas a True status ends the
            ' report at once, without area or grand totals, after closing the progress bar, the
            ' open recordsets and the connection.
            PROCESSID = RSAREA.AbsolutePosition
            TOTALrecords = PROCESSID
            Key = "Area Wise AgeOutstanding From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            ' Fast mode never creates a progress bar, so the status check is skipped.
            If pmsUseFastMode = True Then GoTo skiptest
            If Val(TOTALrecords) = 1 Then
                PPBARKEY = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", Key) 'CREATE PROCESS BAR
            Else
                If SK_ModGlobal.pmsProcessStatus(PPBARKEY, "") = True Then
                    If pmsUseFastMode = True Then myform.MSHFlexGrid1.Redraw = True
                    If Not IsNothing(RSDIST) Then If RSDIST.State = 1 Then RSDIST.Close()
                    If RSAREA.State = 1 Then RSAREA.Close()
                    If RSPARAM1.State = 1 Then RSPARAM1.Close()
                    Cn.Close()
                    Exit Sub
                End If
            End If
skiptest:
            tempArea = "Gathering Information....."
            tempsortname2 = RSAREA("AREANO").Value

            ' Parties reach the area through their district, so a party without a matching
            ' district never appears. The ordering keeps each headquarters' parties together,
            ' sorted by city.
            tempsql = "select party.*,district.districtname from ((party INNER JOIN district ON district.districtno=party.partydistrict)INNER JOIN area ON area.areano=district.areano) WHERE AREA.AREANO IN(" & tempsortname2 & " ) ORDER BY partydistrict,CITY"
            RSDIST = Nothing
            RSDIST = New ADODB.Recordset
            RSDIST.Open(tempsql, Cn, 3, -1)
            If RSDIST.RecordCount > 0 Then RSDIST.MoveFirst()
            ' Area bracket totals and the area total restart for each area. Gsum5 to Gsum10 and
            ' GTotal carry on across all areas.
            Sum13 = 0
            Sum14 = 0
            Sum17 = 0
            Sum18 = 0
            Gsum14 = 0
            Do While RSDIST.EOF = False
                ' Amount only counts how many of the eight sources have unsettled items for this
                ' party. A party is printed only when at least one source has rows.
                Amount = 0
                tempPcode = RSDIST("pcode").Value
                ' Opening debit items of type Distribution that are not fully paid. Their open
                ' part is dramount minus paid.
                tempsql = "select openingbalance.* from openingbalance where paid < dramount and type = 'Distribution' and pcode = " & LTrim(Str(tempPcode)) & " order by date,[no1]"
                RSOPDIST = Nothing
                RSOPDIST = New ADODB.Recordset
                RSOPDIST.Open(tempsql, Cn, 3, -1)
                If RSOPDIST.RecordCount > 0 Then
                    Amount = Amount + 1
                    RSOPDIST.MoveFirst()
                End If

                tempsql = "select openingbalance.* from openingbalance where paid < cramount and type = 'Credit' and pcode = " & LTrim(Str(tempPcode)) & " order by date,no1"
                RSCREDIT = Nothing
                RSCREDIT = New ADODB.Recordset
                RSCREDIT.Open(tempsql, Cn, 3, -1)
                If RSCREDIT.RecordCount > 0 Then
                    Amount = Amount + 1
                    RSCREDIT.MoveFirst()
                End If

                ' A null Cancel counts as not cancelled. Only rows marked 'Y' are left out.
                tempsql = "select sale.* from sale where paid < gross And (Sale.Cancel Is Null Or Sale.Cancel <> 'Y') and pcode = " & LTrim(Str(tempPcode)) & " order by [invdate],autoinc"
                RSSALE = Nothing
                RSSALE = New ADODB.Recordset
                RSSALE.Open(tempsql, Cn, 3, -1)
                If RSSALE.RecordCount > 0 Then
                    Amount = Amount + 1
                    RSSALE.MoveFirst()
                End If

                tempsql = "select credit.* from credit where paid <> gross and pcode = " & LTrim(Str(tempPcode)) & " order by [creditdate],val(creditno)"
                RSSECOND = Nothing
                RSSECOND = New ADODB.Recordset
                RSSECOND.Open(tempsql, Cn, 3, -1)
                If RSSECOND.RecordCount > 0 Then
                    Amount = Amount + 1
                    RSSECOND.MoveFirst()
                End If

                tempsql = "select transferout.* from transferout where paid < gross and pcode = " & LTrim(Str(tempPcode)) & " Order by [invdate],val(invno)"
                RSTRANSFER = Nothing
                RSTRANSFER = New ADODB.Recordset
                RSTRANSFER.Open(tempsql, Cn, 3, -1)
                If RSTRANSFER.RecordCount > 0 Then
                    Amount = Amount + 1
                    RSTRANSFER.MoveFirst()
                End If

                ' The LEFT JOIN keeps receipt lines that have no header row, with a null
                ' narration.
                tempsql = "select moneydetail.*,money.narration from moneydetail LEFT JOIN [money] ON [money].mno=moneydetail.mno where paid < cramount and pcode = " & LTrim(Str(tempPcode)) & " order by moneydetail.[mdate],val(moneydetail.mno)"
                RSMONEY = Nothing
                RSMONEY = New ADODB.Recordset
                RSMONEY.Open(tempsql, Cn, 3, -1)
                If RSMONEY.RecordCount > 0 Then
                    Amount = Amount + 1
                    RSMONEY.MoveFirst()
                End If

                ' A journal line is open if either side is unpaid.
                tempsql = "select journaldetail.*,journal.narration from journaldetail LEFT JOIN journal ON journal.mno=journaldetail.mno where (paid < dramount or paid < cramount) and pcode = " & LTrim(Str(tempPcode)) & " order by journaldetail.[mdate],val(journaldetail.mno)"
                RSJOURNAL = Nothing
                RSJOURNAL = New ADODB.Recordset
                RSJOURNAL.Open(tempsql, Cn, 3, -1)
                If RSJOURNAL.RecordCount > 0 Then
                    Amount = Amount + 1
                    RSJOURNAL.MoveFirst()
                End If

                tempsql = "select mjournaldetail.*,Mjournal.narration from mjournaldetail LEFT JOIN Mjournal ON Mjournal.mno=Mjournaldetail.mno where (paid < dramount or paid < cramount) and pcode = " & LTrim(Str(tempPcode)) & " order by mjournaldetail.[mdate],val(mjournaldetail.mno)"
                RSMJOURNAL = Nothing
                RSMJOURNAL = New ADODB.Recordset
                RSMJOURNAL.Open(tempsql, Cn, 3, -1)
                If RSMJOURNAL.RecordCount > 0 Then
                    Amount = Amount + 1
                    RSMJOURNAL.MoveFirst()
                End If

                If Amount > 0 Then

                    If RSSALE.RecordCount > 0 Then RSSALE.MoveFirst()
                    If RSMONEY.RecordCount > 0 Then RSMONEY.MoveFirst()
                    Date4 = cdt1
                    T1 = 0
                    Sum5 = 0
                    Sum6 = 0
                    Sum9 = 0
                    Sum10 = 0
                    T14 = 0
                    myform.MSHFlexGrid1.Row = GROW
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    tempPname = ""
                    tempPname = "NAME: " + RSDIST("pname").Value
                    If VB.Len(LTrim(RTrim(RSDIST("city").Value))) > 0 Then tempPname = tempPname + ", " + RSDIST("city").Value
                    myform.MSHFlexGrid1.set_TextMatrix(GROW, 0, tempPname)
                    GROW = GROW + 1
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    myform.MSHFlexGrid1.Row = GROW
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(GROW, 0, "HQtr: " + RSDIST("districtname").Value)
                    GROW = GROW + 1
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    myform.MSHFlexGrid1.Row = GROW
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(GROW, 0, "PH: " + RSDIST("phone1").Value + "," + RSDIST("phone2").Value)
                    ' Opening balance is taken for cdt1.
                    TEMPbala = ReturnBalance(tempPcode, cdt1, constring)
                    GROW = GROW + 1

                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    myform.MSHFlexGrid1.Row = GROW
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(GROW, 0, "OP BALA: " & Format(TEMPbala, "########0.00"))
                    TEMPbala = 0
                    ' Closing balance is requested one day past cdt2, the same way the opening
                    ' figure is requested for cdt1.
                    TEMPbala = ReturnBalance(tempPcode, cdt2.AddDays(1), constring)
                    GROW = GROW + 1

                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    myform.MSHFlexGrid1.Row = GROW
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(GROW, 0, "CL BALA: " & Format(TEMPbala, "########0.00"))

                    ' Opening items are not limited to the date range. Debits add to the party
                    ' bracket, the area bracket and both totals, and every row also repeats its
                    ' open amount in column 10.
                    If RSOPDIST.RecordCount > 0 Then RSOPDIST.MoveFirst()
                    Do While RSOPDIST.EOF = False

                        FLXROW = FLXROW + 1
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        myform.MSHFlexGrid1.Row = GROW
                        myform.MSHFlexGrid1.Col = 0
                        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                        myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 1, "O-Dist.-" & LTrim(RSOPDIST("no1").Value))
                        myform.MSHFlexGrid1.Row = GROW
                        myform.MSHFlexGrid1.Col = 0
                        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                        myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 2, Format(RSOPDIST("dramount").Value, "########0.00"))
                        myform.MSHFlexGrid1.Row = GROW
                        myform.MSHFlexGrid1.Col = 0
                        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                        myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 3, Format(RSOPDIST("date").Value, "dd/MM/yy"))
                        myform.MSHFlexGrid1.Row = GROW
                        myform.MSHFlexGrid1.Col = 0
                        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                        myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 5, Format(RSOPDIST("duedate").Value, "dd/MM/yy"))

                        Days = 0
                        Days = DateDiff(DateInterval.Day, RSOPDIST("date").Value, Date.Today)
                        ' Age is counted from the document date to today, not to cdt2, so the same
                        ' range run on a later day can move amounts into older brackets. With
                        ' limits 30/60/90, 30 days goes to column 6, 31 to column 7, and 91 or
                        ' more to column 9. A future-dated item gives negative days and lands in
                        ' the first bracket.
                        If Days <= AreaOutstandingdays Then
                            myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 6, Format(RSOPDIST("dramount").Value - RSOPDIST("paid").Value, "########0.00"))
                            Sum5 = Sum5 + (RSOPDIST("dramount").Value - RSOPDIST("paid").Value)
                            Sum13 = Sum13 + (RSOPDIST("dramount").Value - RSOPDIST("paid").Value)

                        ElseIf Days > AreaOutstandingdays And Days <= TempField16 Then
                            myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 7, Format(RSOPDIST("dramount").Value - RSOPDIST("paid").Value, "########0.00"))
                            Sum6 = Sum6 + (RSOPDIST("dramount").Value - RSOPDIST("paid").Value)
                            Sum14 = Sum14 + (RSOPDIST("dramount").Value - RSOPDIST("paid").Value)

                        ElseIf Days > TempField16 And Days <= TempField17 Then
                            myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 8, Format(RSOPDIST("dramount").Value - RSOPDIST("paid").Value, "########0.00"))
                            Sum9 = Sum9 + (RSOPDIST("dramount").Value - RSOPDIST("paid").Value)
                            Sum17 = Sum17 + (RSOPDIST("dramount").Value - RSOPDIST("paid").Value)

                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 9, Format(RSOPDIST("dramount").Value - RSOPDIST("paid").Value, "########0.00"))
                            Sum10 = Sum10 + (RSOPDIST("dramount").Value - RSOPDIST("paid").Value)
                            Sum18 = Sum18 + (RSOPDIST("dramount").Value - RSOPDIST("paid").Value)

                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 10, Format(RSOPDIST("dramount").Value - RSOPDIST("paid").Value, "########0.00"))
                        T14 = T14 + (RSOPDIST("dramount").Value - RSOPDIST("paid").Value)
                        Gsum14 = Gsum14 + (RSOPDIST("dramount").Value - RSOPDIST("paid").Value)
                        myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 11, RSOPDIST("narration").Value)
                        RSOPDIST.MoveNext()
                    Loop
                    If Not IsNothing(RSOPDIST) Then
                        If RSOPDIST.State = 1 Then RSOPDIST.Close()
                        RSOPDIST = Nothing
                    End If

                    ' Opening credit items are aged like the debits but subtracted, and they are
                    ' shown negative.
                    If RSCREDIT.RecordCount > 0 Then RSCREDIT.MoveFirst()
                    Do While RSCREDIT.EOF = False
                        FLXROW = FLXROW + 1
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 1, "O-Credit-" & LTrim(RSCREDIT("no1").Value))
                        myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 2, Format(RSCREDIT("cramount").Value, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 3, Format(RSCREDIT("date").Value, "dd/MM/yy"))
                        myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 5, Format(RSCREDIT("duedate").Value, "dd/MM/yy"))

                        Days = 0
                        Days = DateDiff(DateInterval.Day, RSCREDIT("date").Value, Date.Today)
                        If Days <= AreaOutstandingdays Then
                            myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 6, Format((RSCREDIT("cramount").Value - RSCREDIT("paid").Value) * -1, "########0.00"))
                            Sum5 = Sum5 - (RSCREDIT("cramount").Value - RSCREDIT("paid").Value)
                            Sum13 = Sum13 - (RSCREDIT("cramount").Value - RSCREDIT("paid").Value)

                        ElseIf Days > AreaOutstandingdays And Days <= TempField16 Then
                            myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 7, Format((RSCREDIT("cramount").Value - RSCREDIT("paid").Value) * -1, "########0.00"))
                            Sum6 = Sum6 - (RSCREDIT("cramount").Value - RSCREDIT("paid").Value)
                            Sum14 = Sum14 - (RSCREDIT("cramount").Value - RSCREDIT("paid").Value)

                        ElseIf Days > TempField16 And Days <= TempField17 Then
                            myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 8, Format((RSCREDIT("cramount").Value - RSCREDIT("paid").Value) * -1, "########0.00"))
                            Sum9 = Sum9 - (RSCREDIT("cramount").Value - RSCREDIT("paid").Value)
                            Sum17 = Sum17 - (RSCREDIT("cramount").Value - RSCREDIT("paid").Value)

                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 9, Format((RSCREDIT("cramount").Value - RSCREDIT("paid").Value) * -1, "########0.00"))
                            Sum10 = Sum10 - (RSCREDIT("cramount").Value - RSCREDIT("paid").Value)
                            Sum18 = Sum18 - (RSCREDIT("cramount").Value - RSCREDIT("paid").Value)

                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 10, Format((RSCREDIT("cramount").Value - RSCREDIT("paid").Value) * -1, "########0.00"))
                        T14 = T14 - (RSCREDIT("cramount").Value - RSCREDIT("paid").Value)
                        Gsum14 = Gsum14 - (RSCREDIT("cramount").Value - RSCREDIT("paid").Value)
                        myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 11, RSCREDIT("narration").Value)
                        RSCREDIT.MoveNext()
                    Loop
                    If Not IsNothing(RSCREDIT) Then
                        If RSCREDIT.State = 1 Then RSCREDIT.Close()
                        RSCREDIT = Nothing
                    End If

                    ' Each pass of this loop handles one day from cdt1 to cdt2 and rescans every
                    ' in-range source, so lines come out by date and, within a day, in the order
                    ' sales, transfers, credit notes, money, journals, M-journals. Open items
                    ' dated outside the range are fetched but never shown or totalled. For
                    ' example, a 31-day range with 200 sale rows means 6,200 date checks for sales
                    ' alone.
                    Do Until Date4 > cdt2
                        If RSSALE.RecordCount > 0 Then RSSALE.MoveFirst()
                        Do Until RSSALE.EOF = True
                            ' The match is exact equality with Date4, so invdate must hold a plain
                            ' date with no time part to be picked up.
                            If RSSALE("invdate").Value = Date4 Then
                                ' The party header block has already added rows down to GROW, so a
                                ' new row is needed only once the detail cursor has caught up with
                                ' it.
                                If FLXROW >= GROW Then
                                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                                End If
                                FLXROW = FLXROW + 1
                                ' The sale prefix comes from the parameter table, so its wording
                                ' is configurable.
                                myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 1, RSPARAM1("salereportword").Value + "-" + LTrim(RSSALE("invno").Value))
                                myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 2, Format(RSSALE("gross").Value, "########0.00"))
                                myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 3, Format(RSSALE("invdate").Value, "dd/MM/yy"))

                                If IsDBNull(RSSALE("lrdate").Value) = False Then
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 4, Format(RSSALE("lrdate").Value, "dd/MM/yy"))
                                End If

                                If IsDBNull(RSSALE("duedate").Value) = False Then
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 5, Format(RSSALE("duedate").Value, "dd/MM/yy"))
                                End If

                                Days = 0
                                Days = DateDiff(DateInterval.Day, RSSALE("invdate").Value, Date.Today)
                                If Days <= AreaOutstandingdays Then
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 6, Format(RSSALE("gross").Value - RSSALE("paid").Value, "########0.00"))
                                    Sum5 = Sum5 + RSSALE("gross").Value - RSSALE("paid").Value
                                    Sum13 = Sum13 + RSSALE("gross").Value - RSSALE("paid").Value

                                ElseIf Days > AreaOutstandingdays And Days <= TempField16 Then
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 7, Format(RSSALE("gross").Value - RSSALE("paid").Value, "########0.00"))
                                    Sum6 = Sum6 + RSSALE("gross").Value - RSSALE("paid").Value
                                    Sum14 = Sum14 + RSSALE("gross").Value - RSSALE("paid").Value

                                ElseIf Days > TempField16 And Days <= TempField17 Then
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 8, Format(RSSALE("gross").Value - RSSALE("paid").Value, "########0.00"))
                                    Sum9 = Sum9 + RSSALE("gross").Value - RSSALE("paid").Value
                                    Sum17 = Sum17 + RSSALE("gross").Value - RSSALE("paid").Value

                                Else
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 9, Format(RSSALE("gross").Value - RSSALE("paid").Value, "########0.00"))
                                    Sum10 = Sum10 + RSSALE("gross").Value - RSSALE("paid").Value
                                    Sum18 = Sum18 + RSSALE("gross").Value - RSSALE("paid").Value

                                End If
                                myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 10, Format(RSSALE("gross").Value - RSSALE("paid").Value, "########0.00"))
                                T14 = T14 + RSSALE("gross").Value - RSSALE("paid").Value
                                Gsum14 = Gsum14 + RSSALE("gross").Value - RSSALE("paid").Value
                                myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 11, RSSALE("remarks").Value)
                            End If
                            RSSALE.MoveNext()
                        Loop

                        If RSTRANSFER.RecordCount > 0 Then RSTRANSFER.MoveFirst()
                        Do Until RSTRANSFER.EOF = True
                            If RSTRANSFER("invdate").Value = Date4 Then
                                If FLXROW >= GROW Then
                                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                                End If
                                FLXROW = FLXROW + 1
                                ' Transfers follow the same dated walk and aging rules as sales,
                                ' with their own prefix word.
                                myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 1, RSPARAM1("toutreportword").Value + "-" + LTrim(RSTRANSFER("invno").Value))
                                myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 2, Format(RSTRANSFER("gross").Value, "########0.00"))
                                myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 3, Format(RSTRANSFER("invdate").Value, "dd/MM/yy"))

                                If IsDBNull(RSTRANSFER("lrdate").Value) = False Then
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 4, Format(RSTRANSFER("lrdate").Value, "dd/MM/yy"))
                                End If

                                If IsDBNull(RSTRANSFER("duedate").Value) = False Then
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 5, Format(RSTRANSFER("duedate").Value, "dd/MM/yy"))
                                End If

                                Days = 0
                                Days = DateDiff(DateInterval.Day, RSTRANSFER("invdate").Value, Date.Today)
                                If Days <= AreaOutstandingdays Then
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 6, Format(RSTRANSFER("gross").Value - RSTRANSFER("paid").Value, "########0.00"))
                                    Sum5 = Sum5 + RSTRANSFER("gross").Value - RSTRANSFER("paid").Value
                                    Sum13 = Sum13 + RSTRANSFER("gross").Value - RSTRANSFER("paid").Value

                                ElseIf Days > AreaOutstandingdays And Days <= TempField16 Then
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 7, Format(RSTRANSFER("gross").Value - RSTRANSFER("paid").Value, "########0.00"))
                                    Sum6 = Sum6 + RSTRANSFER("gross").Value - RSTRANSFER("paid").Value
                                    Sum14 = Sum14 + RSTRANSFER("gross").Value - RSTRANSFER("paid").Value

                                ElseIf Days > TempField16 And Days <= TempField17 Then
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 8, Format(RSTRANSFER("gross").Value - RSTRANSFER("paid").Value, "########0.00"))
                                    Sum9 = Sum9 + RSTRANSFER("gross").Value - RSTRANSFER("paid").Value
                                    Sum17 = Sum17 + RSTRANSFER("gross").Value - RSTRANSFER("paid").Value

                                Else
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 9, Format(RSTRANSFER("gross").Value - RSTRANSFER("paid").Value, "########0.00"))
                                    Sum10 = Sum10 + RSTRANSFER("gross").Value - RSTRANSFER("paid").Value
                                    Sum18 = Sum18 + RSTRANSFER("gross").Value - RSTRANSFER("paid").Value

                                End If
                                myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 10, Format(RSTRANSFER("gross").Value - RSTRANSFER("paid").Value, "########0.00"))
                                T14 = T14 + RSTRANSFER("gross").Value - RSTRANSFER("paid").Value
                                Gsum14 = Gsum14 + RSTRANSFER("gross").Value - RSTRANSFER("paid").Value
                                myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 11, RSTRANSFER("remarks").Value)
                            End If
                            RSTRANSFER.MoveNext()
                        Loop

                        ' Credit notes are not aged. Their open part always goes into the first
                        ' bracket and is subtracted. The filter is paid <> gross, so a note paid
                        ' beyond its gross also appears, with the opposite sign.
                        If RSSECOND.RecordCount > 0 Then RSSECOND.MoveFirst()
                        Do Until RSSECOND.EOF = True
                            If RSSECOND("creditdate").Value = Date4 Then
                                If FLXROW >= GROW Then
                                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                                End If
                                FLXROW = FLXROW + 1
                                myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 1, "Credit-" & LTrim(RTrim(Str(RSSECOND("creditno").Value))))
                                myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 2, Format(RSSECOND("gross").Value, "########0.00"))
                                myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 3, Format(RSSECOND("creditdate").Value, "dd/MM/yy"))
                                myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 6, Format((RSSECOND("gross").Value - RSSECOND("paid").Value) * -1, "########0.00"))
                                Sum5 = Sum5 - (RSSECOND("gross").Value - RSSECOND("paid").Value)
                                Sum13 = Sum13 - (RSSECOND("gross").Value - RSSECOND("paid").Value)
                                myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 10, Format((RSSECOND("gross").Value - RSSECOND("paid").Value) * -1, "########0.00"))
                                T14 = T14 - (RSSECOND("gross").Value - RSSECOND("paid").Value)
                                Gsum14 = Gsum14 - (RSSECOND("gross").Value - RSSECOND("paid").Value)
                                myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 11, RSSECOND("REMARKS").Value)
                            End If
                            RSSECOND.MoveNext()
                        Loop

                        ' Money receipts are not aged either. The open part always goes into the
                        ' first bracket and reduces the party total.
                        If RSMONEY.RecordCount > 0 Then RSMONEY.MoveFirst()
                        Do Until RSMONEY.EOF = True
                            If RSMONEY("mdate").Value = Date4 Then
                                If RSMONEY("pcode").Value = tempPcode Then
                                    If FLXROW >= GROW Then
                                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                                    End If
                                    FLXROW = FLXROW + 1
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 1, "Money-" + LTrim(RSMONEY("mno").Value))
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 2, Format(RSMONEY("cramount").Value, "########0.00"))
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 3, Format(Date4, "dd/MM/yy"))
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 6, Format((RSMONEY("cramount").Value - RSMONEY("paid").Value) * -1, "########0.00"))
                                    Sum5 = Sum5 - (RSMONEY("cramount").Value - RSMONEY("paid").Value)
                                    Sum13 = Sum13 - (RSMONEY("cramount").Value - RSMONEY("paid").Value)
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 10, Format((RSMONEY("cramount").Value - RSMONEY("paid").Value) * -1, "########0.00"))
                                    T14 = T14 - (RSMONEY("cramount").Value - RSMONEY("paid").Value)
                                    Gsum14 = Gsum14 - (RSMONEY("cramount").Value - RSMONEY("paid").Value)
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 11, RSMONEY("narration").Value)
                                End If
                            End If
                            RSMONEY.MoveNext()
                        Loop

                        T12 = 0
                        If RSJOURNAL.RecordCount > 0 Then RSJOURNAL.MoveFirst()
                        Do Until RSJOURNAL.EOF = True
                            Indate = RSJOURNAL("mdate").Value
                            If RSJOURNAL("mdate").Value = Date4 Then
                                If RSJOURNAL("pcode").Value = tempPcode Then
                                    If FLXROW >= GROW Then
                                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                                    End If
                                    FLXROW = FLXROW + 1
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 3, Format(Date4, "dd/MM/yy"))
                                    dr1 = RSJOURNAL("mno").Value
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 1, "Journal-" + LTrim(RSJOURNAL("mno").Value))
                                    t = Val(RSJOURNAL("paid").Value)
                                    ' A journal line with any credit amount counts as a credit and
                                    ' is shown negative, otherwise its debit side is used. For
                                    ' example, cramount 500 with paid 200 gives -300. Column 2
                                    ' shows this open amount, not the gross.
                                    If Val(RSJOURNAL("cramount").Value) > 0 Then
                                        L_TotalWith = (RSJOURNAL("cramount").Value - t) * -1
                                        myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 2, Format(L_TotalWith, "########0.00"))
                                    Else
                                        L_TotalWith = RSJOURNAL("dramount").Value - t
                                        myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 2, Format(L_TotalWith, "########0.00"))
                                    End If
                                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                                    T13 = 0
                                    T13 = T13 + L_TotalWith
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 6, Format(L_TotalWith, "########0.00"))
                                    Sum5 = Sum5 + L_TotalWith
                                    Sum13 = Sum13 + L_TotalWith
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 10, Format(L_TotalWith, "########0.00"))
                                    T14 = T14 + L_TotalWith
                                    Gsum14 = Gsum14 + L_TotalWith
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 11, RSJOURNAL("narration").Value)
                                End If
                            End If
                            RSJOURNAL.MoveNext()
                        Loop

                        T12 = 0
                        If RSMJOURNAL.RecordCount > 0 Then RSMJOURNAL.MoveFirst()
                        Do Until RSMJOURNAL.EOF = True
                            Indate = RSMJOURNAL("mdate").Value
                            If RSMJOURNAL("mdate").Value = Date4 Then
                                If RSMJOURNAL("pcode").Value = tempPcode Then
                                    If FLXROW >= GROW Then
                                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                                    End If
                                    FLXROW = FLXROW + 1
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 3, Format(Date4, "dd/MM/yy"))
                                    dr1 = RSMJOURNAL("mno").Value
                                    ' M-journal lines carry only the number in column 1, with no
                                    ' prefix word.
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 1, LTrim(RSMJOURNAL("mno").Value))
                                    t = Val(RSMJOURNAL("paid").Value)
                                    If Val(RSMJOURNAL("cramount").Value) > 0 Then
                                        L_TotalWith = (RSMJOURNAL("cramount").Value - t) * -1
                                        myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 2, Format(L_TotalWith, "########0.00"))
                                    Else
                                        L_TotalWith = RSMJOURNAL("dramount").Value - t
                                        myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 2, Format(L_TotalWith, "########0.00"))
                                    End If
                                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                                    T13 = 0
                                    T13 = T13 + L_TotalWith
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 6, Format(L_TotalWith, "########0.00"))
                                    Sum5 = Sum5 + L_TotalWith
                                    Sum13 = Sum13 + L_TotalWith
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 10, Format(L_TotalWith, "########0.00"))
                                    T14 = T14 + L_TotalWith
                                    Gsum14 = Gsum14 + L_TotalWith
                                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 11, RSMJOURNAL("narration").Value)
                                End If
                            End If
                            RSMJOURNAL.MoveNext()
                        Loop

                        ' Move on to the next day. The walk stops once Date4 passes cdt2.
                        Date4 = Date4.AddDays(1)
                    Loop
                    If Not IsNothing(RSMJOURNAL) Then
                        If RSMJOURNAL.State = 1 Then RSMJOURNAL.Close()
                        RSMJOURNAL = Nothing
                    End If

                    If Not IsNothing(RSJOURNAL) Then
                        If RSJOURNAL.State = 1 Then RSJOURNAL.Close()
                        RSJOURNAL = Nothing
                    End If

                    If Not IsNothing(RSMONEY) Then
                        If RSMONEY.State = 1 Then RSMONEY.Close()
                        RSMONEY = Nothing
                    End If

                    If Not IsNothing(RSSECOND) Then
                        If RSSECOND.State = 1 Then RSSECOND.Close()
                        RSSECOND = Nothing
                    End If

                    If Not IsNothing(RSTRANSFER) Then
                        If RSTRANSFER.State = 1 Then RSTRANSFER.Close()
                        RSTRANSFER = Nothing
                    End If

                    If Not IsNothing(RSSALE) Then
                        If RSSALE.State = 1 Then RSSALE.Close()
                        RSSALE = Nothing
                    End If

                    ' One more row is added so the total row that follows always exists.
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

                    FLXROW = FLXROW + 1

                    ' The total row goes on whichever cursor is further down, so it sits below
                    ' both the header block and the lines. For example, a header on rows 2 to 6
                    ' (GROW = 6) with lines on rows 2 to 3 gives FLXROW = 4, so the total goes on
                    ' row 6. It shares that row with CL BALA, which uses only column 0. With lines
                    ' on rows 2 to 11, FLXROW becomes 12 and GROW follows it.
                    If FLXROW < GROW Then
                        FLXROW = GROW
                    Else
                        GROW = FLXROW
                    End If

                    myform.MSHFlexGrid1.row = FLXROW
                    myform.MSHFlexGrid1.col = 3
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 3, "TOTAL:")

                    myform.MSHFlexGrid1.row = FLXROW
                    myform.MSHFlexGrid1.col = 6
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 6, Format(Sum5, "########0.00"))

                    myform.MSHFlexGrid1.row = FLXROW
                    myform.MSHFlexGrid1.col = 7
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 7, Format(Sum6, "########0.00"))

                    myform.MSHFlexGrid1.row = FLXROW
                    myform.MSHFlexGrid1.col = 8
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 8, Format(Sum9, "########0.00"))

                    myform.MSHFlexGrid1.row = FLXROW
                    myform.MSHFlexGrid1.col = 9
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 9, Format(Sum10, "########0.00"))

                    myform.MSHFlexGrid1.Row = FLXROW
                    myform.MSHFlexGrid1.Col = 10
                    myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 10, Format(T14, "########0.00"))

                    ' Two spare rows are kept below the total, and the first of them is marked
                    ' blue in column 0 as a separator.
                    If myform.MSHFlexGrid1.Rows <= FLXROW + 2 Then
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 2
                    End If
                    myform.MSHFlexGrid1.Row = FLXROW + 1
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Blue

                    ' Both cursors restart two rows below the total, leaving the blue-marked row
                    ' between parties. The next party's name goes on GROW and its first line on
                    ' GROW + 1.
                    FLXROW = FLXROW + 2
                    GROW = FLXROW

                Else
                    If RSOPDIST.State = 1 Then RSOPDIST.Close()
                    If RSCREDIT.State = 1 Then RSCREDIT.Close()
                    If RSSALE.State = 1 Then RSSALE.Close()
                    If RSSECOND.State = 1 Then RSSECOND.Close()
                    If RSTRANSFER.State = 1 Then RSTRANSFER.Close()
                    If RSMONEY.State = 1 Then RSMONEY.Close()
                    If RSJOURNAL.State = 1 Then RSJOURNAL.Close()
                    If RSMJOURNAL.State = 1 Then RSMJOURNAL.Close()
                End If 'For Check Record Aviavility.

                RSDIST.MoveNext()
            Loop
            If Not IsNothing(RSDIST) Then
                If RSDIST.State = 1 Then RSDIST.Close()
                RSDIST = Nothing
            End If

            ' The area total lands on the separator row after the last printed party's total.
            If FLXROW < 2 Then FLXROW = 2
            myform.MSHFlexGrid1.row = FLXROW - 1
            myform.MSHFlexGrid1.col = 3
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(FLXROW - 1, 3, "AREA TOTAL:")
            myform.MSHFlexGrid1.row = FLXROW - 1
            myform.MSHFlexGrid1.col = 6
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(FLXROW - 1, 6, Format(Sum13, "########0.00"))
            Gsum5 = Gsum5 + Sum13
            myform.MSHFlexGrid1.row = FLXROW - 1
            myform.MSHFlexGrid1.col = 7
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(FLXROW - 1, 7, Format(Sum14, "########0.00"))
            Gsum6 = Gsum6 + Sum14
            myform.MSHFlexGrid1.row = FLXROW - 1
            myform.MSHFlexGrid1.col = 8
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(FLXROW - 1, 8, Format(Sum17, "########0.00"))
            Gsum9 = Gsum9 + Sum17
            myform.MSHFlexGrid1.row = FLXROW - 1
            myform.MSHFlexGrid1.col = 9
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(FLXROW - 1, 9, Format(Sum18, "########0.00"))
            Gsum10 = Gsum10 + Sum18
            myform.MSHFlexGrid1.Row = FLXROW - 1
            myform.MSHFlexGrid1.Col = 10
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(FLXROW - 1, 10, Format(Gsum14, "########0.00"))
            GTotal = GTotal + Gsum14
            RSAREA.MoveNext()
            ' One row is added and the detail cursor moves past the area total before the next
            ' area starts.
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            FLXROW = FLXROW + 1
        Loop
        ' The grand total row follows the last area. Its brackets are sums of the area brackets,
        ' and its total is the sum of the area totals.
        myform.MSHFlexGrid1.row = FLXROW
        myform.MSHFlexGrid1.col = 3
        myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 3, "GRAND TOTAL:")
        myform.MSHFlexGrid1.row = FLXROW
        myform.MSHFlexGrid1.col = 6
        myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 6, Format(Gsum5, "########0.00"))
        myform.MSHFlexGrid1.row = FLXROW
        myform.MSHFlexGrid1.col = 7
        myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 7, Format(Gsum6, "########0.00"))
        myform.MSHFlexGrid1.row = FLXROW
        myform.MSHFlexGrid1.col = 8
        myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 8, Format(Gsum9, "########0.00"))
        myform.MSHFlexGrid1.row = FLXROW
        myform.MSHFlexGrid1.col = 9
        myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 9, Format(Gsum10, "########0.00"))
        myform.MSHFlexGrid1.Row = FLXROW
        myform.MSHFlexGrid1.Col = 10
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(FLXROW, 10, Format(GTotal, "########0.00"))
        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
        FLXROW = FLXROW + 1
        If pmsUseFastMode = True Then myform.MSHFlexGrid1.Redraw = True
        ' Only normal mode opened a progress bar, so only normal mode closes it.
        If pmsUseFastMode = False Then SK_ModGlobal.pmsCloseProcess(PPBARKEY)
        ' The log gets the window title and at most the first 200 characters of the heading.
        SK_ModGlobal.WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        If Not IsNothing(RSAREA) Then
            If RSAREA.State = 1 Then RSAREA.Close()
            RSAREA = Nothing
        End If

        If Not IsNothing(RSPARAM1) Then
            If RSPARAM1.State = 1 Then RSPARAM1.Close()
            RSPARAM1 = Nothing
        End If

        ' Most of these were already closed after each party. Clearing them here drops the last
        ' references before the connection closes.
        RSDIST = Nothing
        RSCREDIT = Nothing
        RSSALE = Nothing
        RSSECOND = Nothing
        RSJOURNAL = Nothing
        RSTRANSFER = Nothing
        RSMJOURNAL = Nothing
        RSAREA = Nothing
        RSMONEY = Nothing
        RSOPDIST = Nothing
        RSPARAM1 = Nothing
        Cn.Close()

    End Sub

End Class
