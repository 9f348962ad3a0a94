Imports System.Drawing

Partial Public Class ReportEssNet
    Public Sub SK_PurOutReportCompWise(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_RTYPE As Integer, ByVal P_TPROD1 As Object, ByVal ch_k As Integer, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional pmsUseFastMode As Boolean = False)
        'PURCHASE OUTSTANDING COMPANY WISE
        On Error Resume Next
        Dim ghg = New clsPmsErrorLog
        Dim scn As New ADODB.Connection
        scn.Open(constring)
        Dim SQLQUERY As String, SQLQUERY1 As String, SQLQUERY12 As String, SQLQUERY121(1) As String, SQLQUERY122 As String, sqlq1 As String, sqlq11 As String, SQLQUERY32 As String, SQLQUERY33 As String
        Dim sk, Dsl As String
        Dim srw, srd, srb As String
        Dim srw1, srd1, srb1 As String
        Dim srw2, srd2, srb2 As String
        Dim srw4, srd4, srb4 As String
        Dim srw_j, srd_j, srb_j As String
        Dim srw_j1, srd_j1, srb_j1 As String
        Dim srw5() As String, srd5() As String, srb5() As String
        Dim j, j1, L1, Lnt, Lnt1, i, sumq, newg, oldbl, lrow, y, y1, TB2, TB3, k, k1, p, p1 As String
        Dim L As Integer
        Dim CTRLNR_TB3_PNAME, X_TB3_PNAME As Object
        Dim DT1, DT2 As Integer
        Dim CD1, CD2 As Date
        Dim APRT1, APRT2, abc As String
        Dim PCODE, APCODE As String
        Dim apc As String
        Dim L3, L4, LX, LX1 As Integer
        Dim Pvcat, vcl As Object
        Dim BLS, BLS1 As Date
        Dim lvr As Integer
        Dim VDELDT As Date
        Dim gross, netgross, gross1, netgross1, gross2 As Double
        Dim gross3, netbal, gross4, n1bal1, gross5, n3bal1 As Double
        Dim gross6, gross7, gross8, bl1 As Double
        Dim pnp As Integer
        Dim TRDAdjust As Object
        Dim RRS As New ADODB.Recordset
        Dim RRS1 As New ADODB.Recordset
        Dim RRS2 As New ADODB.Recordset
        myform.text = "PURCHASE OUTSTANDING COMPANY WISE REPORT"
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Label3.text = "Company Wise Purchase Outstanding Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        With myform
            apc = "0"
            APCODE = P_TPROD1
            ' A nonzero letterformat builds the grid while the form stays hidden, and no progress
            ' window is shown.
            If letterformat = 0 Then
                myform.Show()
            Else
                myform.Hide()
            End If
            ' Rows starts at 2, and every append uses the current Rows count as its index. Row 1
            ' therefore stays blank under the header.
            .MSHFlexGrid1.Clear()
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.Cols = 11
            .MSHFlexGrid1.TextMatrix(0, 0) = "COMPANY / REC NO"
            .MSHFlexGrid1.ColWidth(0) = 4500
            .MSHFlexGrid1.ColAlignment(0) = 1
            .MSHFlexGrid1.ColAlignmentFixed(0) = 1
            .MSHFlexGrid1.TextMatrix(0, 1) = "REC DATE"
            .MSHFlexGrid1.ColWidth(1) = 1200
            .MSHFlexGrid1.ColAlignment(1) = 1
            .MSHFlexGrid1.ColAlignmentFixed(1) = 1
            .MSHFlexGrid1.TextMatrix(0, 2) = "INV NO"
            .MSHFlexGrid1.ColWidth(2) = 1000
            .MSHFlexGrid1.ColAlignment(2) = 1
            .MSHFlexGrid1.ColAlignmentFixed(2) = 1
            .MSHFlexGrid1.TextMatrix(0, 3) = "INV DATE"
            .MSHFlexGrid1.ColWidth(3) = 1100
            .MSHFlexGrid1.ColAlignment(3) = 1
            .MSHFlexGrid1.ColAlignmentFixed(3) = 1
            .MSHFlexGrid1.TextMatrix(0, 4) = "DUE DATE"
            .MSHFlexGrid1.ColWidth(4) = 1100
            .MSHFlexGrid1.ColAlignment(4) = 1
            .MSHFlexGrid1.ColAlignmentFixed(4) = 1
            .MSHFlexGrid1.TextMatrix(0, 5) = "DUE DAYS"
            .MSHFlexGrid1.ColWidth(5) = 1200
            .MSHFlexGrid1.ColAlignment(5) = 7
            .MSHFlexGrid1.ColAlignmentFixed(5) = 7
            .MSHFlexGrid1.TextMatrix(0, 6) = "GROSS"
            .MSHFlexGrid1.ColWidth(6) = 1500
            .MSHFlexGrid1.ColAlignment(6) = 7
            .MSHFlexGrid1.ColAlignmentFixed(6) = 7
            .MSHFlexGrid1.TextMatrix(0, 7) = "PAID"
            .MSHFlexGrid1.ColWidth(7) = 1500
            .MSHFlexGrid1.ColAlignment(7) = 7
            .MSHFlexGrid1.ColAlignmentFixed(7) = 7
            .MSHFlexGrid1.TextMatrix(0, 8) = "BALANCE"
            .MSHFlexGrid1.ColWidth(8) = 1500
            .MSHFlexGrid1.ColAlignment(8) = 7
            .MSHFlexGrid1.ColAlignmentFixed(8) = 7
            .MSHFlexGrid1.TextMatrix(0, 9) = "REMARKS"
            .MSHFlexGrid1.ColWidth(9) = 3000
            .MSHFlexGrid1.ColAlignment(9) = 1
            .MSHFlexGrid1.ColAlignmentFixed(9) = 1
            .MSHFlexGrid1.TextMatrix(0, 10) = "ADJUSTMENT"
            .MSHFlexGrid1.ColWidth(10) = 1500
            .MSHFlexGrid1.ColAlignment(10) = 1
            .MSHFlexGrid1.ColAlignmentFixed(10) = 1
            '----------------------------------------------------------------------------
            If pmsUseFastMode Then
                ' Turning redraw off avoids repainting the grid on every cell write. Every exit
                ' path in fast mode turns it back on.
                .MSHFlexGrid1.Redraw = False
                ' In fast mode every type 4 adjustment is read once into a dictionary keyed by
                ' tono. The value is the fromno list joined by commas in recordset order. This
                ' replaces one query per detail row at 244. Rows with a null tono or fromno are
                ' skipped, matching the null check in the per-row loop.
                TRDAdjust = CreateObject("Scripting.Dictionary")
                RRS = Nothing
                RRS = New ADODB.Recordset
                RRS.Open("select tono, fromno from adjustvalue where type=4", scn, 3, -1)
                Do While RRS.EOF = False
                    If IsDBNull(RRS.Fields("tono").Value) = False And IsDBNull(RRS.Fields("fromno").Value) = False Then
                        If TRDAdjust.Exists(CStr(RRS.Fields("tono").Value)) = False Then
                            TRDAdjust.Add(CStr(RRS.Fields("tono").Value), CStr(RRS.Fields("fromno").Value))
                        Else
                            ' A repeated tono appends to the existing entry rather than replacing
                            ' it, so the text matches what the per-row query at 244 would build.
                            TRDAdjust(CStr(RRS.Fields("tono").Value)) = TRDAdjust(CStr(RRS.Fields("tono").Value)) & "," & CStr(RRS.Fields("fromno").Value)
                        End If
                    End If
                    RRS.MoveNext()
                Loop
                If RRS.State = 1 Then RRS.Close()
            End If

            sqlq1 = "Select * From Party Where pcode in(" & PurOutCompCodeList(CStr(APCODE)) & ")order by pname"
            RRS2 = Nothing
            RRS2 = New ADODB.Recordset
            RRS2.Open(sqlq1, scn, 3, -1)
            If RRS2.RecordCount > 0 Then
                RRS2.MoveFirst()
                While RRS2.EOF = False
                    If letterformat = 0 Then
                        Dim xlrow As Long
                        LX = LX + 1
                        ' LX and xlrow take the 1-based position of the current party. Position 1
                        ' opens the progress window and later positions update it.
                        LX = RRS2.AbsolutePosition
                        xlrow = LX
                        Dim ptitle As String
                        ptitle = "Company Wise Purchase Outstanding Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                        If Val(xlrow) = 1 Then
                            pnp = pmsSetProcess("Please Wait !!! Preparing Report.....", ptitle)
                        ElseIf pmsUseFastMode = False OrElse Val(xlrow) Mod 25 = 0 OrElse Val(xlrow) = Val(RRS2.RecordCount) Then
                            If pmsProcessStatus(pnp, ptitle) = True Then
                                If pmsUseFastMode Then .MSHFlexGrid1.Redraw = True
                                If RRS2.State = 1 Then RRS2.Close()
                                scn.Close()
                                Exit Sub
                            End If
                        End If
                    End If


                    Dim PCODEIS As String = RRS2.Fields("Pcode").Value
                    ' Opening balances carry an empty RInv, so they never get an adjustment
                    ' lookup. Only rows where the credit amount exceeds Paid are listed.
                    SQLQUERY = "Select 'OPENING' + '-' + Openingbalance.[no1] As Sno ,'' as RInv, Openingbalance.[date] As Sdate , Openingbalance.no1 As Invno , Openingbalance.date As Invdate , Openingbalance.duedate As duedate , Openingbalance.Cramount As gross ,Openingbalance.Paid As Paid, Openingbalance.narration As Remarks From Openingbalance Where Openingbalance.Pcode = (" & Val(PCODEIS) & ") And Openingbalance.Cramount > Openingbalance.Paid And ltrim(rtrim(Openingbalance.Type)) = 'Purchase'" '20180924 For Age issue on Grid

                    SQLQUERY1 = "Select Purchase.Type + '-' + Purchase.Sno As Sno ,Purchase.Sno as RInv, Purchase.Sdate As Sdate , Purchase.Invno As Invno , Purchase.Invdate As Invdate , Purchase.duedate As duedate , Purchase.InvAmt As gross ,Purchase.Paid As Paid, Purchase.Remarks As Remarks From Purchase Where Purchase.Pcode = (" & Val(PCODEIS) & ") And Purchase.InvAmt > Purchase.Paid "

                    SQLQUERY32 = "Select Transferin.Type + '-' + Transferin.Sno As Sno ,Transferin.Sno as RInv, Transferin.Sdate As Sdate , Transferin.Invno As Invno , Transferin.Invdate As Invdate , Transferin.duedate As duedate , Transferin.InvAmt As gross ,Transferin.Paid As Paid, Transferin.Remarks As Remarks From Transferin Where Transferin.Pcode = (" & Val(PCODEIS) & ") And Transferin.InvAmt > Transferin.Paid"

                    SQLQUERY33 = "Select 'JRN-' + Journaldetail.Mno As Sno,'' as RInv, Journaldetail.Mdate As Sdate,'' As Invno,'' As Invdate,'' As Duedate,Journaldetail.Cramount As Gross,Journaldetail.Paid As Paid,Journal.Narration As Remarks From Journal INNER JOIN Journaldetail On Journal.Mno = Journaldetail.Mno Where Journaldetail.Pcode = (" & Val(PCODEIS) & ") And Journaldetail.Cramount > Journaldetail.Paid"
                    ' Journal debits are negated so they reduce the gross, paid and balance
                    ' totals. Example: Dramount 500 and Paid 200 give gross -500.00, paid -200.00
                    ' and balance -300.00.
                    sqlq11 = "Select 'JRN-' + Journaldetail.Mno As Sno,'' as RInv,Journaldetail.Mdate As Sdate,'' As Invno,'' As Invdate,'' As Duedate,(0-Journaldetail.Dramount) As Gross,(0-Journaldetail.Paid) As Paid,Journal.Narration As Remarks From Journal INNER JOIN Journaldetail On Journal.Mno = Journaldetail.Mno Where Journaldetail.Pcode = (" & Val(PCODEIS) & ") And Journaldetail.Dramount > Journaldetail.Paid"

                    ' P_RTYPE picks the sources: 1 adds purchases, 2 adds transfers in, 3 adds
                    ' both. Opening balances are always included.
                    If P_RTYPE = 1 Then
                        ' UNION drops rows that are identical in every column. The Sno prefixes
                        ' keep rows from different tables apart.
                        SK = SQLQUERY & " UNION " & SQLQUERY1 & ""
                    ElseIf P_RTYPE = 2 Then
                        SK = SQLQUERY & " UNION " & SQLQUERY32 & ""
                    ElseIf P_RTYPE = 3 Then
                        SK = SQLQUERY & " UNION " & SQLQUERY1 & " UNION " & SQLQUERY32 & ""
                    End If

                    ' Journals are included only when ch_k is 1, and then both credit and debit
                    ' journal lines are added.
                    If ch_k = 1 Then
                        SK = SK & " UNION " & SQLQUERY33 & " UNION " & sqlq11 & ""
                    End If

                    RRS1 = Nothing
                    RRS1 = New ADODB.Recordset
                    ' Rows are shown by record date, then by the prefixed number.
                    RRS1.Open(SK & " Order By Sdate,Sno", scn, 3, -1)
                    Dim nhb As Integer = RRS1.RecordCount
                    ' A party with no unpaid rows gets no heading and no stock or return lines,
                    ' and it is not counted in Dsl.
                    If nhb > 0 Then
                        ' Dsl counts the parties actually listed. The grand total block at 444
                        ' needs more than one.
                        Dsl = Val(Dsl) + 1
                        ' These three are the per-party totals and are reset here. gross2,
                        ' netgross1 and bl1 run across all parties and are never reset.
                        gross = 0
                        netgross = 0
                        netbal = 0
                        Dim RowsCount As Integer = 0
                        L = .MSHFlexGrid1.Rows
                        .MSHFlexGrid1.Rows = L + 1
                        .MSHFlexGrid1.TextMatrix(L, 0) = RRS2.Fields("pname").Value

                        .MSHFlexGrid1.Row = L
                        .MSHFlexGrid1.col = 0
                        .MSHFlexGrid1.CellBackColor = Color.Yellow


                        Do While RRS1.EOF = False
                            L = .MSHFlexGrid1.Rows
                            .MSHFlexGrid1.Rows = L + 1
                            .MSHFlexGrid1.TextMatrix(L, 0) = RRS1.Fields("Sno").Value
                            .MSHFlexGrid1.TextMatrix(L, 1) = Format(RRS1.Fields("Sdate").Value, "dd/MM/yy")
                            .MSHFlexGrid1.TextMatrix(L, 2) = RRS1.Fields("Invno").Value
                            .MSHFlexGrid1.TextMatrix(L, 3) = Format(CDate(RRS1.Fields("Invdate").Value), "dd/MM/yy")
                            If IsDBNull(RRS1.Fields("duedate").Value) = False Then
                                .MSHFlexGrid1.TextMatrix(L, 4) = Format(CDate(RRS1.Fields("duedate").Value), "dd/MM/yy")
                            End If
                            Dim BCB As Date
                            If IsDBNull(RRS1.Fields("Invdate").Value) = False Then
                                BCB = RRS1.Fields("Invdate").Value
                            End If
                            Dim myattr As String

                            If IsDBNull(RRS1.Fields("duedate").Value) = False AndAlso RRS1.Fields("duedate").Value.ToString() <> "" Then
                                VDELDT = RRS1.Fields("duedate").Value
                                ' Due days run from the due date to now: positive means overdue
                                ' and negative means not yet due. Without a due date the invoice
                                ' date is used, and failing that the record date.
                                myattr = DateDiff("d", VDELDT, Date.Now)
                            ElseIf IsDBNull(RRS1.Fields("Invdate").Value) = False AndAlso RRS1.Fields("Invdate").Value.ToString() <> "" Then
                                myattr = DateDiff("D", BCB, Date.Now)
                            Else
                                myattr = DateDiff("D", CDate(RRS1.Fields("Sdate").Value), Date.Now)
                            End If

                            .MSHFlexGrid1.TextMatrix(L, 5) = myattr
                            .MSHFlexGrid1.TextMatrix(L, 6) = Format(RRS1.Fields("gross").Value, "########0.00")
                            gross = Val(gross)
                            ' Totals are summed from the formatted cell text, so each total equals
                            ' the sum of the displayed two-decimal values.
                            gross = gross + Val(.MSHFlexGrid1.TextMatrix(L, 6))
                            gross2 = Val(gross2)
                            gross2 = gross2 + Val(.MSHFlexGrid1.TextMatrix(L, 6))
                            .MSHFlexGrid1.TextMatrix(L, 7) = Format(RRS1.Fields("Paid").Value, "########0.00")
                            netgross = Val(netgross)
                            netgross = netgross + Val(.MSHFlexGrid1.TextMatrix(L, 7))

                            netgross1 = Val(netgross1)
                            netgross1 = netgross1 + Val(.MSHFlexGrid1.TextMatrix(L, 7))

                            ' Balance is gross minus paid as shown. Example: 1000.00 - 250.00 =
                            ' 750.00.
                            n1bal1 = Val(.MSHFlexGrid1.TextMatrix(L, 6)) - Val(.MSHFlexGrid1.TextMatrix(L, 7))
                            .MSHFlexGrid1.TextMatrix(L, 8) = Format(Val(n1bal1), "########0.00")
                            netbal = Val(netbal)
                            netbal = netbal + Val(.MSHFlexGrid1.TextMatrix(L, 8))
                            bl1 = Val(bl1)
                            bl1 = bl1 + Val(.MSHFlexGrid1.TextMatrix(L, 8))

                            If IsDBNull(RRS1.Fields("remarks").Value) = False Then
                                .MSHFlexGrid1.TextMatrix(L, 9) = RRS1.Fields("remarks").Value
                            End If
                            Dim stext As String = ""
                            If (RRS1.Fields("RInv").Value).ToString <> "" Then
                                ' A reference that is not in the dictionary falls back to the
                                ' direct query. That query finds no fromno either, so both paths
                                ' give the same column text.
                                If pmsUseFastMode AndAlso Not IsNothing(TRDAdjust) AndAlso TRDAdjust.Exists(CStr(RRS1.Fields("RInv").Value)) Then
                                    stext = TRDAdjust(CStr(RRS1.Fields("RInv").Value))
                                Else
                                    RRS = Nothing
                                    RRS = New ADODB.Recordset
                                    ' Quotes in the reference are doubled so the value stays
                                    ' inside the SQL string literal.
                                    RRS.Open("select * from adjustvalue where type=4 and  tono='" & Replace(CStr(RRS1.Fields("RInv").Value), "'", "''") & "'", scn, 3, -1)
                                    Do While RRS.EOF = False
                                        If IsDBNull(RRS.Fields("fromno").Value) = False Then
                                            If stext = "" Then
                                                stext = RRS.Fields("fromno").Value
                                            Else
                                                stext = stext & "," & RRS.Fields("fromno").Value
                                            End If
                                        End If
                                        RRS.MoveNext()
                                    Loop
                                End If
                                ' The prefix is added once in front of the whole list, for example
                                ' "VHR-12,15".
                                If stext <> "" Then stext = "VHR-" & stext
                            End If
                            .MSHFlexGrid1.TextMatrix(L, 10) = stext
                            RowsCount = RowsCount + 1
                            RRS1.MoveNext()
                        Loop
                        If IsNothing(RRS) = False Then
                            If RRS.State = 1 Then RRS.Close()
                            RRS = Nothing
                        End If
                        If IsNothing(RRS1) = False Then
                            If RRS1.State = 1 Then RRS1.Close()
                            RRS1 = Nothing
                        End If
                        ' A party total row is written only when the party has more than one
                        ' detail row.
                        If Val(RowsCount) > 1 Then
                            L = .MSHFlexGrid1.Rows
                            .MSHFlexGrid1.Rows = L + 1
                            .mshflexgrid1.row = L
                            .mshflexgrid1.col = 0
                            .mshflexgrid1.cellfontbold = True
                            .MSHFlexGrid1.TextMatrix(L, 0) = "TOTAL : "
                            .mshflexgrid1.row = L
                            .mshflexgrid1.col = 6
                            .mshflexgrid1.cellfontbold = True
                            .MSHFlexGrid1.TextMatrix(L, 6) = Format(Val(gross), "########0.00")
                            .mshflexgrid1.row = L
                            .mshflexgrid1.col = 7
                            .mshflexgrid1.cellfontbold = True
                            .MSHFlexGrid1.TextMatrix(L, 7) = Format(Val(netgross), "########0.00")
                            .mshflexgrid1.row = L
                            .mshflexgrid1.col = 8
                            .mshflexgrid1.cellfontbold = True
                            .MSHFlexGrid1.TextMatrix(L, 8) = Format(Val(netbal), "########0.00")
                        End If
                        '-------------------------------- STOCK VALUE AS ON TODAY



                        L = .MSHFlexGrid1.Rows
                        ' Two rows are added in a row; the first is left blank as a spacer before
                        ' the stock section.
                        .MSHFlexGrid1.Rows = L + 1
                        L = .MSHFlexGrid1.Rows
                        .MSHFlexGrid1.Rows = L + 1
                        .mshflexgrid1.row = L
                        .mshflexgrid1.col = 0
                        .mshflexgrid1.cellfontbold = True
                        .MSHFlexGrid1.TextMatrix(L, 0) = "CURRENT STOCK VALUE AS ON " & Format(Date.Now, "dd/MM/yy")
                        RRS1 = Nothing
                        RRS1 = New ADODB.Recordset
                        ' Products are matched to the supplier through Product.Company equal to
                        ' the party code. An empty result sums to null, which is shown as 0.00.
                        RRS1.Open("Select Sum(Stock.Quantity * Stock.netrate) As Svalue From Stock,Product Where Stock.Pno1 = Product.Pno1 And Product.Company = (" & Val(PCODEIS) & ")", scn, 3, -1)
                        If IsDBNull(RRS1.Fields("Svalue").Value) = False Then
                            .MSHFlexGrid1.TextMatrix(L, 8) = Format(RRS1.Fields("Svalue").Value, "########0.00")
                        Else
                            .MSHFlexGrid1.TextMatrix(L, 8) = "0.00"
                        End If
                        If IsNothing(RRS1) = False Then
                            If RRS1.State = 1 Then RRS1.Close()
                            RRS1 = Nothing
                        End If
                        gross1 = Val(gross1)
                        gross1 = gross1 + Val(.MSHFlexGrid1.TextMatrix(L, 8))
                        '-------------------------------- STOCK EXPIRING WITHIN 6 MONTHS

                        Dim RFGHR As Object
                        ' Six months ahead is written as MM/dd/yy because the #...# date literal
                        ' reads month first. Expiry on or before that date also includes stock
                        ' that has already expired.
                        RFGHR = DateAdd("M", 6, Date.Now)
                        RFGHR = Format(CDate(RFGHR), "MM/dd/yy")
                        L = .MSHFlexGrid1.Rows
                        .MSHFlexGrid1.Rows = L + 1
                        .MSHFlexGrid1.TextMatrix(L, 0) = "EXPIRY (NEAR SIX MONTH)"
                        RRS1 = Nothing
                        RRS1 = New ADODB.Recordset
                        RRS1.Open("Select Sum(Stock.Quantity * Stock.netrate) As Svalue From Stock,Product Where Stock.Pno1 = Product.Pno1 And Product.Company = (" & Val(PCODEIS) & ") And Stock.expdate <= #" & RFGHR & "#", scn, 3, -1)
                        If IsDBNull(RRS1.Fields("Svalue").Value) = False Then
                            .MSHFlexGrid1.TextMatrix(L, 8) = Format(RRS1.Fields("Svalue").Value, "########0.00")
                        Else
                            .MSHFlexGrid1.TextMatrix(L, 8) = "0.00"
                        End If
                        gross4 = Val(gross4)
                        gross4 = gross4 + Val(.MSHFlexGrid1.TextMatrix(L, 8))
                        If IsNothing(RRS1) = False Then
                            If RRS1.State = 1 Then RRS1.Close()
                            RRS1 = Nothing
                        End If
                        '-------------------------------- STOCK VALUE AS ON 6 MONTH  BEFORE

                        Dim L76 As Object
                        L76 = DateAdd("M", -6, Date.Now)
                        Dim RFGHR1, RFGHR2 As String
                        RFGHR1 = Format(CDate(L76), "MM/dd/yy")
                        RFGHR2 = Format(Date.Now, "MM/dd/yy")
                        'DUMP
                        SQLQUERY1 = "Select Count(Saledetail.Pno1) From Sale INNER JOIN Saledetail On Sale.Invno = Saledetail.Invno Where Saledetail.Pno1 = Stock.Pno1 And Sale.Invdate Between #" & RFGHR1 & "# And #" & RFGHR2 & "#"
                        SQLQUERY32 = "Select Count(Transferoutdetail.Pno1) From Transferout INNER JOIN Transferoutdetail On Transferout.Invno = Transferoutdetail.Invno Where Transferoutdetail.Pno1 = Stock.Pno1 And Transferout.Invdate Between #" & RFGHR1 & "# And #" & RFGHR2 & "#"

                        L = .MSHFlexGrid1.Rows
                        .MSHFlexGrid1.Rows = L + 1
                        L = .MSHFlexGrid1.Rows
                        .MSHFlexGrid1.Rows = L + 1
                        .MSHFlexGrid1.TextMatrix(L, 0) = "DUMP STOCK VALUE (SIX MONTH)"
                        RRS1 = Nothing
                        RRS1 = New ADODB.Recordset
                        RRS1.Open("Select Sum(Stock.Quantity * Stock.netrate) As Svalue From Stock,Product Where Stock.Pno1 = Product.Pno1 And Product.Company = (" & Val(PCODEIS) & ") And iif(IsNull((" & SQLQUERY1 & ")),0,(" & SQLQUERY1 & ")) = (0) And iif(IsNull((" & SQLQUERY32 & ")),0,(" & SQLQUERY32 & ")) = (0)", scn, 3, -1)
                        If IsDBNull(RRS1.Fields("Svalue").Value) = False Then
                            .MSHFlexGrid1.TextMatrix(L, 8) = Format(RRS1.Fields("Svalue").Value, "########0.00")
                        Else
                            .MSHFlexGrid1.TextMatrix(L, 8) = "0.00"
                        End If
                        gross5 = Val(gross5)
                        gross5 = gross5 + Val(.MSHFlexGrid1.TextMatrix(L, 8))
                        If IsNothing(RRS1) = False Then
                            If RRS1.State = 1 Then RRS1.Close()
                            RRS1 = Nothing
                        End If
                        '-------------------------------- STOCK VALUE AS ON 3 MONTH  

                        L76 = DateAdd("M", -3, Date.Now)
                        ' This uses the same month-first order as above; only this literal uses a
                        ' four-digit year.
                        RFGHR1 = Format(CDate(L76), "MM/dd/yyyy")
                        RFGHR2 = Format(Date.Now, "MM/dd/yy")
                        'DUMP
                        SQLQUERY1 = "Select Count(Saledetail.Pno1) From Sale INNER JOIN Saledetail On Sale.Invno = Saledetail.Invno Where Saledetail.Pno1 = Stock.Pno1 And Sale.Invdate Between #" & RFGHR1 & "# And #" & RFGHR2 & "#"
                        SQLQUERY32 = "Select Count(Transferoutdetail.Pno1) From Transferout INNER JOIN Transferoutdetail On Transferout.Invno = Transferoutdetail.Invno Where Transferoutdetail.Pno1 = Stock.Pno1 And Transferout.Invdate Between #" & RFGHR1 & "# And #" & RFGHR2 & "#"

                        L = .MSHFlexGrid1.Rows
                        .MSHFlexGrid1.Rows = L + 1
                        .MSHFlexGrid1.TextMatrix(L, 0) = "DUMP STOCK VALUE (THREE MONTH)"
                        RRS1 = Nothing
                        RRS1 = New ADODB.Recordset
                        RRS1.Open("Select Sum(Stock.Quantity * Stock.netrate) As Svalue From Stock,Product Where Stock.Pno1 = Product.Pno1 And Product.Company = (" & Val(PCODEIS) & ") And iif(IsNull((" & SQLQUERY1 & ")),0,(" & SQLQUERY1 & ")) = (0) And iif(IsNull((" & SQLQUERY32 & ")),0,(" & SQLQUERY32 & ")) = (0)", scn, 3, -1)
                        If IsDBNull(RRS1.Fields("Svalue").Value) = False Then
                            .MSHFlexGrid1.TextMatrix(L, 8) = Format(RRS1.Fields("Svalue").Value, "########0.00")
                        Else
                            .MSHFlexGrid1.TextMatrix(L, 8) = "0.00"
                        End If
                        gross6 = Val(gross6)
                        gross6 = gross6 + Val(.MSHFlexGrid1.TextMatrix(L, 8))
                        If IsNothing(RRS1) = False Then
                            If RRS1.State = 1 Then RRS1.Close()
                            RRS1 = Nothing
                        End If

                        '------------------------------ RETURN TO SUPPLIER (NOT ADJUSTED)
                        L = .MSHFlexGrid1.Rows
                        .MSHFlexGrid1.Rows = L + 1
                        L = .MSHFlexGrid1.Rows
                        .MSHFlexGrid1.Rows = L + 1
                        .MSHFlexGrid1.TextMatrix(L, 0) = "RETURN TO SUPPLIER (NOT ADJUSTED)"
                        RRS1 = Nothing
                        RRS1 = New ADODB.Recordset
                        ' Only the unsettled part of each supplier return is summed, split by the
                        ' postinginaccount flag: true here and false at 421.
                        RRS1.Open("Select Sum(Debit.Gross - Debit.Paid) As Svalue From Debit,Party Where Debit.Pcode = Party.Pcode And Party.Pcode = (" & Val(PCODEIS) & ") And Debit.Gross > Debit.Paid And Debit.postinginaccount = True", scn, 3, -1)
                        If IsDBNull(RRS1.Fields("Svalue").Value) = False Then
                            .MSHFlexGrid1.TextMatrix(L, 8) = Format(RRS1.Fields("Svalue").Value, "########0.00")
                        Else
                            .MSHFlexGrid1.TextMatrix(L, 8) = "0.00"
                        End If
                        gross7 = Val(gross7)
                        gross7 = gross7 + Val(.MSHFlexGrid1.TextMatrix(L, 8))
                        If IsNothing(RRS1) = False Then
                            If RRS1.State = 1 Then RRS1.Close()
                            RRS1 = Nothing
                        End If
                        '------------------------------ RETURN TO SUPPLIER(NOT POSTED IN ACCOUNT)
                        L = .MSHFlexGrid1.Rows
                        .MSHFlexGrid1.Rows = L + 1
                        .MSHFlexGrid1.TextMatrix(L, 0) = "RETURN TO SUPPLIER (NOT POSTED IN A/C)"
                        RRS1 = Nothing
                        RRS1 = New ADODB.Recordset
                        RRS1.Open("Select Sum(Debit.Gross - Debit.Paid) As Svalue From Debit,Party Where Debit.Pcode = Party.Pcode And Party.Pcode = (" & Val(PCODEIS) & ") And Debit.Gross > Debit.Paid And Debit.postinginaccount = False", scn, 3, -1)
                        If IsDBNull(RRS1.Fields("Svalue").Value) = False Then
                            .MSHFlexGrid1.TextMatrix(L, 8) = Format(RRS1.Fields("Svalue").Value, "########0.00")
                        Else
                            .MSHFlexGrid1.TextMatrix(L, 8) = "0.00"
                        End If
                        gross8 = Val(gross8)
                        gross8 = gross8 + Val(.MSHFlexGrid1.TextMatrix(L, 8))
                        L = .MSHFlexGrid1.Rows
                        .MSHFlexGrid1.Rows = L + 1

                    End If
                    If IsNothing(RRS1) = False Then
                        If RRS1.State = 1 Then RRS1.Close()
                        RRS1 = Nothing
                    End If
                    RRS2.MoveNext()
                End While
            End If
            If IsNothing(RRS2) = False Then
                If RRS2.State = 1 Then RRS2.Close()
                RRS2 = Nothing
            End If
            ' The grand total and the summed stock and return lines appear only when more than one
            ' party was listed. Each figure is the sum of the per-party cells.
            If Val(Dsl) > 1 Then
                L = .MSHFlexGrid1.Rows
                .MSHFlexGrid1.Rows = L + 1
                .mshflexgrid1.row = L
                .mshflexgrid1.col = 0
                .mshflexgrid1.cellbackcolor = Color.Yellow
                .MSHFlexGrid1.TextMatrix(L, 0) = "GRAND TOTAL : "
                .mshflexgrid1.row = L
                .mshflexgrid1.col = 6
                .mshflexgrid1.cellbackcolor = Color.Yellow
                .MSHFlexGrid1.TextMatrix(L, 6) = Format(Val(gross2), "########0.00")
                .mshflexgrid1.row = L
                .mshflexgrid1.col = 7
                .mshflexgrid1.cellbackcolor = Color.Yellow
                .MSHFlexGrid1.TextMatrix(L, 7) = Format(Val(netgross1), "########0.00")
                .mshflexgrid1.row = L
                .mshflexgrid1.col = 8
                .mshflexgrid1.cellbackcolor = Color.Yellow
                .MSHFlexGrid1.TextMatrix(L, 8) = Format(Val(bl1), "########0.00")


                L = .MSHFlexGrid1.Rows
                .MSHFlexGrid1.Rows = L + 1
                L = .MSHFlexGrid1.Rows
                .MSHFlexGrid1.Rows = L + 1
                .mshflexgrid1.row = L
                .mshflexgrid1.col = 0
                .mshflexgrid1.cellfontbold = True
                .MSHFlexGrid1.TextMatrix(L, 0) = "CURRENT STOCK VALUE AS ON : " & Format(Date.Now, "dd/MM/yy")
                .MSHFlexGrid1.TextMatrix(L, 8) = Format(Val(gross1), "########0.00")
                L = .MSHFlexGrid1.Rows
                .MSHFlexGrid1.Rows = L + 1

                .MSHFlexGrid1.TextMatrix(L, 0) = "EXPIRY (NEAR SIX MONTH)"
                .MSHFlexGrid1.TextMatrix(L, 8) = Format(Val(gross4), "########0.00")
                L = .MSHFlexGrid1.Rows
                .MSHFlexGrid1.Rows = L + 1
                L = .MSHFlexGrid1.Rows
                .MSHFlexGrid1.Rows = L + 1
                .MSHFlexGrid1.TextMatrix(L, 0) = "DUMP STOCK VALUE (SIX MONTH)"
                .MSHFlexGrid1.TextMatrix(L, 8) = Format(Val(gross5), "########0.00")
                L = .MSHFlexGrid1.Rows
                .MSHFlexGrid1.Rows = L + 1
                .MSHFlexGrid1.TextMatrix(L, 0) = "DUMP STOCK VALUE (THREE MONTH)"
                .MSHFlexGrid1.TextMatrix(L, 8) = Format(Val(gross6), "########0.00")

                L = .MSHFlexGrid1.Rows
                .MSHFlexGrid1.Rows = L + 1
                L = .MSHFlexGrid1.Rows
                .MSHFlexGrid1.Rows = L + 1
                .MSHFlexGrid1.TextMatrix(L, 0) = "RETURN TO SUPPLIER (NOT ADJUSTED)"
                .MSHFlexGrid1.TextMatrix(L, 8) = Format(Val(gross7), "########0.00")

                L = .MSHFlexGrid1.Rows
                .MSHFlexGrid1.Rows = L + 1
                .MSHFlexGrid1.TextMatrix(L, 0) = "RETURN TO SUPPLIER (NOT POSTED IN A/C)"
                .MSHFlexGrid1.TextMatrix(L, 8) = Format(Val(gross8), "########0.00")
            End If
            L = .MSHFlexGrid1.Rows
            .MSHFlexGrid1.Rows = L + 1
            ' At least two rows exist here, so row 0 is always kept as the fixed header.
            If .MSHFlexGrid1.Rows > 1 Then
                .MSHFlexGrid1.FixedRows = 1
            Else
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                .MSHFlexGrid1.FixedRows = 1
            End If
            If pmsUseFastMode Then .MSHFlexGrid1.Redraw = True
            If pmsUseFastMode Then .MSHFlexGrid1.Redraw = True
            If pmsUseFastMode = False OrElse letterformat = 0 Then pmsCloseProcess(pnp)
            ' Only the first 200 characters of the caption are logged.
            WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)
        End With
        scn.Close()
        RRS = Nothing
        RRS1 = Nothing
        RRS2 = Nothing
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Builds the numeric IN list for the party query. Each comma-separated entry is trimmed of
    ''' spaces and of surrounding single or double quotes, then passed through Val, so only digits
    ''' reach the SQL. Example: " '12', 7x ,'' " gives "12,7"; Val reads "7x" as 7, the empty entry
    ''' is dropped, and text with no leading digits becomes 0. Blank input returns an empty string.
    ''' </summary>
    Private Function PurOutCompCodeList(ByVal codes As String) As String
        Dim parts As New System.Collections.Generic.List(Of String)
        For Each part As String In Split(codes, ",")
            Dim code As String = Trim(part).Trim("'"c, """"c)
            If code <> "" Then parts.Add(CStr(Val(code)))
        Next
        Return String.Join(",", parts.ToArray())
    End Function
End Class
