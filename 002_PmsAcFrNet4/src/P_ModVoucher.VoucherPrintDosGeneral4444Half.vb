Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop.Access.Dao
Imports Microsoft.VisualBasic.Compatibility
Partial Module P_ModVoucher
    Public Sub VoucherPrintDosGeneral4444Half(ByRef inv As Object, ByRef PrintDialog As PrintDialogJK)
        ' Errors from any statement are skipped and execution continues with the next line. A
        ' failed Seek or field read leaves its variable holding its previous value.
        On Error Resume Next
        Dim Asp As Object
        Dim i As Short
        Dim aln As Object
        Dim printMode As Object
        Dim q As Object
        Dim Allrecord As String
        Dim rscustomrecord As Object
        Dim ch1 As Object
        Dim curpre As Object
        Dim AmendNo As Object
        Dim i1 As Object
        Dim AverageWise As Object
        Dim PartyName As Object
        Dim PrevAmendBal As Object
        Dim NextAmendBal As Object
        Dim CommonString As String
        Dim CommonLines As Short
        Dim temp1 As Object
        Dim rssetting As Object
        Dim rsPar As Recordset
        Dim rsProd As Recordset
        Dim rsTransInMonth As Recordset
        Dim k As String
        Dim C() As String
        Dim VouCounter() As Double
        Dim vouExpense() As Double
        Dim vl As Object
        Dim rsvoucher As Object
        Dim ps As Object
        Dim totalbillwisedr As Object
        Dim AmendPerBal As Object
        Dim totalbillwisecr As Object
        Dim Nvariable As Object
        Dim temp33 As Double
        Dim AmendBal As Double
        Dim totalperbillsales As Object
        Dim AverageMul As Object
        Dim SumQty As Object
        Dim taxadj As Object
        Dim tp As Object
        Dim k1 As Object
        Dim rsrewardamount As Object
        Dim Taxjk As Object
        Dim mpcd As Object
        Dim nv As Object
        Dim totalIncome As Object
        Dim Expences As Object
        Dim YBalance As Object
        Dim temp As Object
        Dim LCtr As Object
        Dim linectr As Object
        Dim bct As Object
        Dim ExpAmount As Object
        Dim BankName As Object
        Dim tmptmp As Object
        Dim tmp2 As New VB6.FixedLengthString(9)
        Dim rsd As Object
        Dim Mrsd As Recordset
        Dim temp11 As Object
        Dim temp22 As Object
        Dim tmpcode As Object
        Dim f As String
        Dim llimit As Object
        Dim gc1 As Object
        Dim CrBill As Object
        Dim ctemp1 As Object
        Dim Psize As Short
        Dim fc As Object
        Dim nc As Object
        Dim AccountGroup As Object
        Dim aty As Object
        Dim ScreenNoAsRecordNo As Object
        Dim c2 As Object
        Dim c1 As Object
        Dim VochPur As Object
        Dim Voucherstartingrowno As Object
        Dim Vochsal As Object
        Dim counter As Object
        Dim voucherrow As Object
        Dim voucher As Object
        Dim Pagerec As Object
        Dim vostart As Object
        Dim rsDistri As Recordset
        Dim LineCounter As Object
        Dim FixedTransStart As String, FixedTransEnd As String
        Dim r7 As Recordset, rs8 As Recordset
        Dim rsDetail As Recordset
        Dim mRecNo As Object
        Dim mprod As Object
        Dim linec As Object
        Dim ch As Object
        Dim csp As Object
        Dim vn As Object
        Dim AlwaysMoreTaxNo As Object

        Dim com1 As Object
        Dim com2 As Object
        Dim dc As Object
        Dim rsj As Object
        Dim rssales As Recordset
        Dim tmp7 As New VB6.FixedLengthString(7)
        Dim tmp10 As New VB6.FixedLengthString(10)
        Dim tmp6 As New VB6.FixedLengthString(6)
        Dim tmp5 As New VB6.FixedLengthString(5)
        Dim footAmt As New VB6.FixedLengthString(11)
        Dim footAmt2 As New VB6.FixedLengthString(11)
        Dim rect As New VB6.FixedLengthString(15)
        Dim cr As New VB6.FixedLengthString(80)
        Dim BankLines As Short
        Dim bar As New VB6.FixedLengthString(21)
        Dim rspers As Object
        Dim Pro As Object
        Dim ctaxcol(20) As Short
        Dim ctax(20) As Short
        Dim vc As Object
        Dim Tpos As Object
        Dim s As Object
        Dim s1 As Object
        Dim T As Object
        Dim rowctr As Object
        Dim rownum As Object
        Dim rcrdd As Object
        Dim rstempdb As Object
        Dim crd As Object
        Dim Address As Object
        Dim Cname(20) As String
        Dim Product(20) As String
        Dim noofitemcol1(10) As Short
        Dim noofitemprint1(10) As String
        Dim iweight As Object
        Dim tempprodline As Object
        Dim HeadingWithoutProduct As Object
        Dim ProductHead As Object
        Dim counter1 As Object
        Dim startline As Object
        Dim ExpAdjust As Object
        Dim ContrAdjust As Object
        Dim NoOfLineWiseBill As Object
        Dim r As Short
        Dim TotalItem As Object
        Dim FooterRecNo As Object
        Dim rowctr1() As String
        Dim rownum1() As Double
        Dim tempCname1() As String
        Dim pageTotal1() As Double
        Dim pageTotal2() As Double
        Dim pageTotal3() As Double


        ' ----------------------------------------------------------------------------------

        Mytable11.Index = "voucher1"
        ' Seek on a table-type recordset uses its current index, so these indexes must be set
        ' before any Seek below.
        Mytable13.Index = "voucherdetail1"
        Mytable32.Index = "msr1"
        Mytable31.Index = "asm1"
        Mytable70.Index = "taxplan1"
        Mytable3.Index = "Party1"
        Mytable901.Index = "distributionpara1"

        'TYPE IS 199 FOR FINAL PRINTING
        If aln = 199 Then
            rssales = Db.OpenRecordset("select voucher.* from voucher where mno in (select temp.dstring from temp) order by mdate,mno", RecordsetTypeEnum.dbOpenDynaset)
        ElseIf printMode = 8011 Then
            Allrecord = inv
            fc = Allrecord
            nc = Allrecord
            ' Single quotes are doubled so a quote inside a voucher number cannot end the SQL
            ' literal. fc and nc are the same value, so the range selects one voucher number.
            rssales = Db.OpenRecordset("select voucher.* from voucher where mno between '" & Replace(LTrim(fc), "'", "''") & "' and '" & Replace(LTrim(nc), "'", "''") & "' order by mdate,mno", RecordsetTypeEnum.dbOpenDynaset)
        ElseIf printMode = 8012 Then
            Allrecord = inv
            fc = Allrecord
            nc = Allrecord
            rssales = Db.OpenRecordset("select voucher.* from voucher where mno between '" & Replace(LTrim(fc), "'", "''") & "' and '" & Replace(LTrim(nc), "'", "''") & "' order by mdate,mno", RecordsetTypeEnum.dbOpenDynaset)
        Else
            Allrecord = inv
            fc = Allrecord
            nc = Allrecord
            ' Sorting by val(mno) orders numeric voucher numbers as numbers, so "10" comes after
            ' "9" and not after "1".
            rssales = Db.OpenRecordset("select voucher.* from voucher where mno between '" & Replace(LTrim(fc), "'", "''") & "' and '" & Replace(LTrim(nc), "'", "''") & "' order by mdate,val(mno)", RecordsetTypeEnum.dbOpenDynaset)
        End If
        If printMode = 8011 Or printMode = 8012 Then
            ' With format selection on, the layout row is the one whose recordname matches the
            ' dialog choice, ignoring case and surrounding spaces.
            If Mytable328.Fields("InvoiceFormatSelection").Value = True Then
                If PrintDialog.Frame8.Visible = True Then
                    If Mytable900.RecordCount > 0 Then Mytable900.MoveFirst()
                    Do While Not Mytable900.EOF
                        If LTrim(RTrim(UCase(Mytable900.Fields("recordname").Value))) = UCase(LTrim(RTrim(PrintDialog.Combo1.Text))) Then
                            Mytable901.Seek("=", UCase(LTrim(RTrim(PrintDialog.Combo1.Text))))
                            Exit Do
                        End If
                        Mytable900.MoveNext()
                    Loop
                End If
            Else
                ' When numberd is 0 the search for the "VOUCHER" layout starts from the first
                ' layout row. Otherwise it continues from the current position.
                If rssales.Fields("numberd").Value = 0 Then
                    Mytable900.MoveFirst()
                    If Mytable900.RecordCount > 0 Then
                        Mytable900.MoveFirst()
                        Do While Not Mytable900.EOF
                            If LTrim(RTrim(UCase(Mytable900.Fields("recordname").Value))) = "VOUCHER" Then
                                vostart = 1
                            End If
                            If vostart = 1 Then
                                Exit Do
                            Else
                                Mytable900.MoveNext()
                            End If
                        Loop
                    End If
                Else
                    Do While Not Mytable900.EOF
                        If LTrim(RTrim(UCase(Mytable900.Fields("recordname").Value))) = "VOUCHER" Then
                            Exit Do
                        Else
                            Mytable900.MoveNext()
                        End If
                    Loop
                End If
            End If
        End If
        vn = 0
        ch = 0
        CrBill = 0
        bct = 0
        temp = 0
        dc = 0
        nv = 0
        counter = 0
        com1 = 0
        com2 = 0
        bankname = 0
        tmpcode = 0
        LCtr = 0
        ProductHead = 0

        ProductHead = ProdColumnHeaderAccount(ctaxcol, Product)

        ' This selects accounts whose type is group 20 or a group directly under 20. Only one
        ' level below 20 is included.
        rssetting = Db.OpenRecordset("select party.* from party where accounttype in (select groupaccount.groupaccno from groupaccount where groupaccno = 20 or groupunder = 20) order by accountorder,pname", RecordsetTypeEnum.dbOpenDynaset)

        i = 0
        If rssetting.RecordCount > 0 Then
            rssetting.MoveFirst()
            Do While rssetting.EOF = False

                i = i + 1
                rssetting.MoveNext()
            Loop
        End If
        ' The rows were counted first to size these arrays. They are filled from index 1, so index
        ' 0 stays unused.
        ReDim C(i)
        ReDim VouCounter(i)
        ReDim vouExpense(i)
        c2 = 0
        If rssetting.RecordCount > 0 Then
            rssetting.MoveFirst()

            Do While rssetting.EOF = False
                c2 = c2 + 1
                ' Str puts a leading space before positive numbers, and LTrim removes it.
                C(c2) = LTrim(Str(rssetting.Fields("pcode").Value))
                rssetting.MoveNext()
            Loop
        End If
        ' Output mode replaces any earlier print.txt. Every write below uses file number 1.
        FileOpen(1, WAreaAppPath & "\print.txt", OpenMode.Output)
        TearOff()

        If rssales.RecordCount > 0 Then
            rssales.MoveFirst()
        End If
        Dim rstemp As Object
        Dim ai As New VB6.FixedLengthString(6)
        Do While Not rssales.EOF
            Allrecord = rssales.Fields("mno").Value
            Mytable11.Seek("=", Allrecord)
            r = 0
            ' Per-voucher counters are cleared before each voucher is printed.
            For k1 = 1 To i
                VouCounter(k1) = 0
                vouExpense(k1) = 0
            Next


            ' ...............Data Retrive From Voucher Table and Voucher Detail Table
            Pro = rssales.Fields("mno").Value
            rsDetail = Db.OpenRecordset("select voucherdetail.* from voucherdetail where mno ='" & Replace(LTrim(Pro), "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)


            If rsDetail.RecordCount > 0 Then
                rsDetail.MoveFirst()
            End If
            ' A page length of 0 turns off both the page break check and the final page padding.
            Nvariable = Mytable900.Fields("pagelength").Value
            totalperbillsales = 0
            AmendBal = 0
            AmendPerBal = 0
            AmendNo = 0
            temp11 = 0
            temp22 = 0
            PrevAmendBal = 0
            NextAmendBal = 0
            AverageWise = 0
            AverageMul = 0
            SumQty = 0
            taxadj = 0
            tp = 0
            totalIncome = 0
            Expences = 0
            YBalance = 0
            totalbillwisedr = 0
            totalbillwisecr = 0
            ExpAdjust = 0
            ' Page totals restart for each voucher.
            ReDim pageTotal1(20)
            ReDim pageTotal2(20)
            ReDim pageTotal3(20)

            Do While True
                r = 0
                If Mytable900.Fields("companyhead").Value = True Then
                    If Mytable900.Fields("customhead").Value = False Then
                        ' The heading routines return the number of lines they printed. r counts
                        ' the lines on the current page.
                        q = CompanyHeadDosGeneral4Half()
                    Else
                        q = HeaderDosGeneralCustom(Nothing, 0, Nothing)
                    End If
                    r = r + q
                End If


                Do While True

                    If Mytable900.Fields("productheader").Value = False Then

                        ' With product header off, the column header is skipped, but the rows
                        ' still print at their configured columns.
                        GoTo SKIPHEADE
                    End If


                    If Mytable900.Fields("pheadertype").Value = 1 Then
                        Asp = VoucherPrintDosGeneral4444HalfPageHead((rssales.Fields("mno").Value), ctaxcol, Product)
                    ElseIf Mytable900.Fields("pheadertype").Value = 2 Then

                    End If
                    r = r + Asp
SKIPHEADE:

                    ' The voucher is re-sought for each page so later reads use this voucher's
                    ' record.
                    Mytable11.Seek("=", rssales.Fields("mno").Value)
                    curpre = 0
                    ctemp1 = 0

                    ' The loop resumes from the current rsDetail position, so after a page break
                    ' it continues with the next unprinted row.
                    Do While rsDetail.EOF = False
                        mprod = rsDetail.Fields("pcode").Value
                        Mytable3.Seek("=", mprod)

                        aty = Mytable8.Fields("unit").Value
                        llimit = Mytable8.Fields("pno").Value
                        csp = " "
                        If Len(llimit) > 0 Then
                            llimit = Mid(LTrim(RTrim(llimit)), 1, 4)
                        Else
                            llimit = ""
                        End If
                        vl = " "
                        ai.Value = RSet(LTrim(Str(curpre + 1)), Len(ai.Value))
                        ' Slots are reset for each row and filled in a fixed order: serial,
                        ' product, net amount, then rate. Only the enabled fields take a slot.
                        ScreenNoAsRecordNo = 0
                        If Mytable900.Fields("sno").Value = True Then
                            ScreenNoAsRecordNo = ScreenNoAsRecordNo + 1
                            ctax(ScreenNoAsRecordNo) = Mytable900.Fields("snocol").Value
                            Cname(ScreenNoAsRecordNo) = LTrim(Str(curpre + 1)) & "."
                        End If

                        Psize = Mytable900.Fields("productprintsize").Value
                        If Mytable900.Fields("product").Value = True Then
                            ScreenNoAsRecordNo = ScreenNoAsRecordNo + 1
                            ctax(ScreenNoAsRecordNo) = Mytable900.Fields("productcol").Value


                            ' At most Psize - 1 characters of the name are kept, so the name never
                            ' fills the whole column width.
                            Cname(ScreenNoAsRecordNo) = AlignLeft(Mid(RTrim(Mytable3.Fields("pname").Value), 1, Psize - 1), Psize)
                        End If
                        If Mytable900.Fields("netsaleamount").Value = True Then
                            ExpAmount = rsDetail.Fields("cramount").Value

                            ' The 9-character fixed string right-aligns the amount. Formatted
                            ' values up to 999999.99 fit in that width.
                            tmp2.Value = RSet(VB6.Format(ExpAmount, "########0.00"), Len(tmp2.Value))
                            ScreenNoAsRecordNo = ScreenNoAsRecordNo + 1
                            ctax(ScreenNoAsRecordNo) = Mytable900.Fields("netsaleamountcol").Value
                            Cname(ScreenNoAsRecordNo) = tmp2.Value
                        End If
                        ' The formatted text is converted back to a number here, so the sum adds
                        ' amounts already rounded to two decimals.
                        AmendBal = AmendBal + VB6.Format(ExpAmount, "########0.00")

                        tmp2.Value = RSet(VB6.Format(LTrim(RTrim(Str(rsDetail.Fields("dramount").Value))), "########0.00"), Len(tmp2.Value))
                        If Mytable900.Fields("amountrate").Value = True Then

                            ScreenNoAsRecordNo = ScreenNoAsRecordNo + 1
                            ctax(ScreenNoAsRecordNo) = Mytable900.Fields("amountratecol").Value
                            Cname(ScreenNoAsRecordNo) = tmp2.Value
                        End If

                        ' Unlike AmendBal, this adds the raw dramount values without formatting.
                        totalperbillsales = totalperbillsales + rsDetail.Fields("dramount").Value
                        ' This sorts the row's fields by print column. TAB to a column left of the
                        ' current position moves to the next line, so the fields must be written
                        ' left to right.
                        For T = 1 To ScreenNoAsRecordNo
                            For s = 1 To T - 1
                                If ctax(T) < ctax(s) Then
                                    c2 = ctax(T)
                                    ctax(T) = ctax(s)
                                    ctax(s) = c2
                                    temp1 = Cname(T)
                                    Cname(T) = Cname(s)
                                    Cname(s) = temp1
                                End If
                            Next
                        Next
                        Call PrintStyle(Mytable900)
                        ' A field prints only if its column matches one of the header columns.
                        ' Fields with no matching column are left out.
                        For T = 1 To ProductHead
                            For s1 = 1 To ScreenNoAsRecordNo
                                If ctaxcol(T) = ctax(s1) Then

                                    If Mytable900.Fields("hline").Value = False Then
                                        Print(1, TAB(ctaxcol(T)), Cname(s1))
                                    Else
                                        Print(1, TAB(ctaxcol(T)), "|" & Cname(s1))
                                    End If
                                    ' ch1 is the position just past the last field printed. For
                                    ' example, a 9-character amount at column 10 with a "|" prefix
                                    ' gives 20, where the closing bar goes.
                                    ch1 = ctaxcol(T) + Len(Cname(s1)) + 1
                                    Exit For
                                End If
                            Next
                        Next
                        If Mytable900.Fields("hline").Value = False Then
                        Else
                            Print(1, TAB(ch1), "|")
                        End If


                        ' Repeats the same fields on the same line, shifted right by page2pos
                        ' columns.
                        If Mytable900.Fields("page2").Value = True Then
                            Tpos = Mytable900.Fields("page2pos").Value
                            For T = 1 To ProductHead
                                For s1 = 1 To ScreenNoAsRecordNo
                                    If ctaxcol(T) = ctax(s1) Then
                                        If Mytable900.Fields("hline").Value = False Then
                                            Print(1, TAB(Tpos + ctaxcol(T)), Cname(s1))
                                        Else
                                            Print(1, TAB(Tpos + ctaxcol(T)), "|" & Cname(s1))
                                        End If
                                        ch1 = Tpos + ctaxcol(T) + Len(Cname(s1)) + 1

                                        Exit For
                                    End If
                                Next
                            Next

                            If Mytable900.Fields("hline").Value = False Then
                            Else
                                Print(1, TAB(ch1), "|")

                            End If
                        End If


                        ' curpre is not reset at a page break, so serial numbers continue across
                        ' pages of one voucher.
                        curpre = curpre + 1
                        r = r + 1
                        ' ESC ! 0 and ESC - 0 are ESC/P printer codes that return to the default
                        ' print mode and switch underline off after each row, so styles from one
                        ' row do not carry into the next. The row is counted in r for page
                        ' breaking.
                        Print(1, Chr(27) + "!" + Chr(0) + Chr(27) + "-" + "0")
                        If Mytable900.Fields("vline").Value = True Then
                            ' A separator line is printed after every vlinesize rows. For example,
                            ' with 5 it comes after rows 5, 10 and 15. It also counts toward r.
                            If curpre Mod Mytable900.Fields("vlinesize").Value = 0 Then
                                PrintLine(1, TAB(1), New String("-"c, Mytable900.Fields("prodlinesize").Value))
                                r = r + 1
                            End If
                        End If


                        rsDetail.MoveNext()
                        ' A page break happens when the rows, the footer and the "Cont.." line
                        ' fill a whole page. For example, with pagelength 36 and footersize 5 it
                        ' breaks at r = 30, because 30 + 5 + 1 = 36. The MoveNext above has
                        ' already run, so the next page starts at the first row not yet printed.
                        If Nvariable > 0 AndAlso Not rsDetail.EOF AndAlso ((r + Mytable900.Fields("footersize").Value + 1) Mod Nvariable = 0) Then
                            PrintLine(1, TAB(60), "Cont.. on Next Page")
                            GoTo SKIPEU
                        End If
                        If rsDetail.EOF = True Then
                            Exit Do
                        End If

                    Loop
                    linec = 0

                    '------------------------- printing additional information part ------------------

                    If Len(LTrim(RTrim(Mytable900.Fields("noofitemprint").Value))) > 0 Then
                        linec = linec + 1
                        noofitemcol1(linec) = Mytable900.Fields("noofitemcol").Value
                        noofitemprint1(linec) = Mytable900.Fields("noofitemprint").Value
                    End If

                    For counter1 = 1 To linec
                        For c1 = 1 To linec - 1
                            If noofitemcol1(c1) > noofitemcol1(counter1) Then
                                c2 = noofitemcol1(counter1)
                                noofitemcol1(counter1) = noofitemcol1(c1)
                                noofitemcol1(c1) = c2
                                temp1 = noofitemprint1(counter1)
                                noofitemprint1(counter1) = noofitemprint1(c1)
                                noofitemprint1(c1) = temp1
                            End If
                        Next
                    Next

                    ' Chr(15) switches the printer to condensed print for the additional
                    ' information part. Chr(18) further down switches it off again before the next
                    ' page or voucher.
                    Print(1, Chr(15))
                    r = r + 1

                    For counter1 = 1 To linec
                        Print(1, TAB(noofitemcol1(counter1)), noofitemprint1(counter1))
                    Next
                    TotalItem = 0
                    For vc = 1 To i
                        If VouCounter(vc) > 0 Then
                            TotalItem = TotalItem + 1
                        End If
                    Next
                    Dim rsAjoin As Recordset
                    ReDim rowctr1(TotalItem + 16)
                    ReDim rownum1(TotalItem + 16)
                    ReDim tempCname1(TotalItem + 16)
                    rowctr = 0
                    linectr = TotalItem
                    FooterRecNo = 0
                    TotalItem = 0
                    temp33 = 0
                    Mytable.Index = "purchase1"
                    Mytable1201.Index = "purchase1"
                    If Mytable900.Fields("printpaymentadj").Value = True Then
                        If rssales.Fields("padjustment").Value <> 0 Then
                            mytemp = Nothing
                            ' fromno is matched as a number, so the voucher number is converted
                            ' with CDbl, and the leading space from Str is trimmed.
                            mytemp = Db.OpenRecordset("select adjustvalue.* from adjustvalue where fromno = " & LTrim(RTrim(Str(CDbl(Allrecord)))) & " and type = 1", RecordsetTypeEnum.dbOpenDynaset)

                            If mytemp.RecordCount > 0 Then
                                mytemp.MoveFirst()
                                Do While Not mytemp.EOF


                                    Mytable18.Seek("=", mytemp.Fields("tono").Value)
                                    If Not Mytable18.NoMatch Then
                                        rowctr = rowctr + 1

                                        ' Builds one adjustment line per credit note found, with
                                        ' dates as DD/MM/YY and amounts to two decimals.
                                        tempCname1(rowctr) = "[#]C.Note No.:" + AllTrimT((mytemp.Fields("tono").Value)) + " " + "Dt.:" + VB6.Format(Mytable18.Fields("creditdate").Value, "DD/MM/YY") + " Total:" + VB6.Format(AllTrimT((Mytable18.Fields("gross").Value)), "########0.00") + " " + "Adj.Amt.:" + VB6.Format(AllTrimT((mytemp.Fields("amount").Value)), "#######0.00")

                                        If FooterRecNo < TotalItem Then
                                            FooterRecNo = FooterRecNo + 1
                                            footAmt.Value = RSet(VB6.Format(AllTrimT(rownum1(FooterRecNo)), "########0.00"), Len(footAmt.Value))

                                        End If

                                    End If
                                    mytemp.MoveNext()
                                Loop
                            End If
                        End If
                    End If


                    Print(1, Chr(18))

SKIPEU:

                    ' If rows remain and pages repeat the heading, control leaves the inner loop
                    ' and the company heading is printed again. Otherwise only the column header
                    ' and the rows continue.
                    If Not rsDetail.EOF Then
                        startline = 1
                        If (Mytable900.Fields("pagewithoutheader").Value = 0) Then
                            GoTo xx
                        End If
                    Else
                        Exit Do
                    End If

                Loop


                Exit Do
xx:
                ' print the rest of page


            Loop

            ' Pads the last page with blank lines so the next voucher starts at the top of a page.
            ' For example, with pagelength 36 and r = 50, 50 Mod 36 = 14, so 22 blank lines are
            ' written. Nothing is added when r is already a multiple of the page length.
            If Mytable900.Fields("pagelength").Value > 0 Then
                If r Mod Mytable900.Fields("pagelength").Value = 0 Then GoTo ENDDDDDD
                T = r Mod Mytable900.Fields("pagelength").Value
                For i1 = 1 To Mytable900.Fields("pagelength").Value - T
                    PrintLine(1, " ")
                Next i1
            End If
ENDDDDDD:
            rsDetail.Close()
            rssales.MoveNext()
        Loop
        rssales.Close()
        rssetting.Close()

        TearOffPrint()
        aln = 0
        ' The file is closed before the print dialog opens, so the dialog sees the complete
        ' output.
        FileClose(1)
        PrintDialog.ShowDialog()
    End Sub

End Module
