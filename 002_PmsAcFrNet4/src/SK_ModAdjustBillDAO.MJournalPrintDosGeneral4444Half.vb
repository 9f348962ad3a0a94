Imports Microsoft.Office.Interop
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Module SK_ModAdjustBillDAO
    ''' <summary>
    ''' Prints the voucher whose number equals the trimmed inv, since the range start and end are
    ''' both that same value. Because of On Error Resume Next, any statement that fails is skipped
    ''' and execution carries on with the next one.
    ''' </summary>
    Public Sub MJournalPrintDosGeneral4444Half(ByRef inv)
        On Error Resume Next
        Dim SNo, pxcount, TokenNo, J, strHead, PreColumn As Object
        Dim PrintStr As Object, SPos As New VB6.FixedLengthString(21)
        Dim AStDt, AEnDt As Object
        Dim ArrNoOfItemPrint(10) As String
        Dim zcode As Object, TotalBoxes As Double
        Dim targetname As New VB6.FixedLengthString(11)
        Dim zprintdetails As New VB6.FixedLengthString(11)
        Dim i As Object, mno As Object
        Dim zw As Object
        Dim taxcaption As Object
        Dim lineprint As New VB6.FixedLengthString(80)
        Dim xhline As New VB6.FixedLengthString(5)
        Dim arri, arrj, arrk As Object
        Dim ProdColumnts As Object
        Dim ArrProdCol(20) As Short
        Dim Temp As Object, Temp1 As Object
        Dim ZProdColNO As Object
        Dim ArrProdColumn(20) As Short
        Dim BillType As Object
        Dim RecCountinterval As Object
        Dim zx As Object
        Dim ArrRoundOff() As Double, zxx As Object
        Dim itemno As Object
        Dim z As Object
        Dim pramount As New VB6.FixedLengthString(9), ArrPrtAmount As New VB6.FixedLengthString(10), product_str As New VB6.FixedLengthString(15), i4 As Object
        Dim ArrStr(), ArrStr1() As String, J8 As Short
        Dim ArrNoCol(10) As Short
        Dim CurBNO As Object
        Dim ArrB1() As String
        Dim rate100 As Object
        Dim PrintMrp, i1 As Object
        Dim getbal, ktotal As Object
        Dim TotPckQty As New VB6.FixedLengthString(7)
        Dim cgr As Object
        Dim ArrProdColheader(20), ArrProdColheaderCol(20) As String
        Dim Prn As New VB6.FixedLengthString(6)
        Dim lst, ansamt As Object
        Dim ArrDr() As Double, ArrCr() As Double, ArrDr1() As Double, ArrCr1() As Double, ArrCl1() As Double
        Dim PrintComHead, PrintCustomHead, x As Object
        Dim frmJournalEntry As Object = PrintDialog
        Dim Mytable1, Mytable2, Mytable4, Mytable5, Mytable901 As Object
        Dim CompHead As Short, zHCol As Short
        Dim HColCnt, BlnkLineVar, ProductVar, zArrCtr, productheaderA, ZTemp, z1 As Object
        Dim ztpcode, zUnit, zpno, zbrand, zNo1, ZcramountA As Object

        ' DAO Seek searches on the current Index of a table-type recordset, so each Index must be
        ' set before the Seek calls below.
        Mytable1.Index = "journal1"
        Mytable2.Index = "journaldetail1"
        Mytable5.Index = "msr1"
        Mytable4.Index = "asm1"
        Module2.Mytable70.Index = "taxplan1"
        Module2.Mytable3.Index = "Party1"
        Mytable901.Index = "distributionpara1"

        Dim str1 As String
        str1 = LTrim(RTrim(inv))
        AStDt = str1
        AEnDt = str1
        Dim myrsJournal As Dao.Recordset
        ' Single quotes are doubled so that a quote in the voucher number stays inside the SQL
        ' literal. BETWEEN on text compares as strings, not numbers.
        myrsJournal = db.OpenRecordset("select mjournal.* from mjournal where mno between '" & Replace(LTrim(AStDt), "'", "''") & "' and '" & Replace(LTrim(AEnDt), "'", "''") & "' order by mdate,mno", Dao.RecordsetTypeEnum.dbOpenDynaset)
        ' Picks the layout row in Mytable900. This is either the row named in Combo1 when Frame8
        ' is shown, or the first row named MJOURNAL. All later layout fields are read from
        ' whatever row the cursor is left on.
        If (Module2.Mytable328.Fields("InvoiceFormatSelection").Value = True) Then
            If frmJournalEntry.Frame8.Visible = True Then
                If (Module2.Mytable900.RecordCount > 0) Then
                    Module2.Mytable900.MoveFirst()
                End If
                Do While Not Module2.Mytable900.EOF
                    If LTrim(RTrim(UCase(Module2.Mytable900.Fields("recordname").Value))) = UCase(LTrim(RTrim(frmJournalEntry.Combo1.Text))) Then
                        Mytable901.Seek("=", UCase(LTrim(RTrim(frmJournalEntry.Combo1.Text))))
                        Exit Do
                    Else
                        Module2.Mytable900.MoveNext()
                    End If
                Loop
            End If
        Else
            Module2.Mytable900.MoveFirst()
            If Module2.Mytable900.RecordCount > 0 Then
                Module2.Mytable900.MoveFirst()
                Do While Not Module2.Mytable900.EOF
                    If LTrim(RTrim(UCase(Module2.Mytable900.Fields("recordname").Value))) = "MJOURNAL" Then
                        Mytable901.Seek("=", "MJOURNAL")
                        x = 1
                    End If
                    ' x acts as a found flag, so the scan stops at the first matching row.
                    If x = 1 Then
                        Exit Do
                    End If
                    Module2.Mytable900.MoveNext()
                Loop
            End If
        End If
        zcode = 0
        zw = 0
        CurBNO = 0
        zxx = 0
        PrintStr = 0
        rate100 = 0
        BillType = 0
        mno = 0
        strHead = 0
        PrintMrp = 0
        cgr = 0
        taxcaption = 0
        TokenNo = 0
        ProdColumnts = 0
        ' The count returned here bounds the column loops that print each line.
        ProdColumnts = ProdColumnHeaderAccount(ArrProdColumn, ArrProdColheader)
        Dim rsgroup As Object
        ' These are accounts whose type is group 20 or a group directly under 20. The first pass
        ' only counts them, so the arrays can be sized before the second pass fills them.
        rsgroup = db.OpenRecordset("select party.* from party where accounttype in (select groupaccount.groupaccno from groupaccount where groupaccno = 20 or groupunder = 20) order by accountorder,pname", Dao.RecordsetTypeEnum.dbOpenDynaset)
        J8 = 0
        If rsgroup.RecordCount > 0 Then
            rsgroup.MoveFirst()
            Do While rsgroup.EOF = False
                J8 = J8 + 1
                rsgroup.MoveNext()
            Loop
        End If
        ' Arrays are used from index 1 to J8, so index 0 stays unused.
        ReDim ArrStr(J8), ArrDr(J8), ArrCr(J8)
        RecCountinterval = 0
        If rsgroup.RecordCount > 0 Then
            rsgroup.MoveFirst()
            Do While rsgroup.EOF = False
                RecCountinterval = RecCountinterval + 1
                ArrStr(RecCountinterval) = LTrim(Str(rsgroup.Fields("pcode").Value))
                rsgroup.MoveNext()
            Loop
        End If
        ' Output mode replaces any earlier print.txt, so the file holds only this run.
        FileOpen(1, WAreaAppPath & "\print.txt", OpenMode.Output)
        If myrsJournal.RecordCount > 0 Then
            myrsJournal.MoveFirst()
        End If
        Dim DrCrLine As Object
        Dim zcramount As Double
        Dim dbCrAmount As Object
        Dim dbDrAmount As Object
        Dim lastdramount As Object
        Dim lastcramount As Object
        Dim lastclamount As Object
        Dim PlValue, PLvalue1 As Object
        Dim zdrcr As Object, nominal As Object
        Dim ArrNo1 As New VB6.FixedLengthString(6)
        Do While myrsJournal.EOF = False
            str1 = myrsJournal.Fields("mno").Value
            Mytable1.Seek("=", str1)
            CompHead = 0
            ' Per-account totals restart for every voucher.
            For i1 = 1 To J8
                ArrDr(i1) = 0
                ArrCr(i1) = 0
            Next
            SNo = myrsJournal.Fields("mno").Value
            Dim myrsJournal2 As Dao.Recordset
            myrsJournal2 = db.OpenRecordset("select mjournaldetail.* from mjournaldetail where mno ='" & Replace(LTrim(SNo), "'", "''") & "'", Dao.RecordsetTypeEnum.dbOpenDynaset)
            If myrsJournal2.RecordCount > 0 Then
                myrsJournal2.MoveFirst()
            End If

            Dim pagelength As Object
            Dim SubHeadTotal As Object, SubJTotal As Object, SubJColTotal As Object, buildCol, buildamt As Object, tempshowthis As Object
            pagelength = Module2.Mytable900.Fields("pagelength").Value
            lastdramount = 0
            zcramount = 0
            SubHeadTotal = 0
            buildCol = 0
            pxcount = 0
            buildamt = 0
            SubJColTotal = 0
            SubJTotal = 0
            tempshowthis = 0
            lastcramount = 0
            lastclamount = 0
            PlValue = 0
            PLvalue1 = 0
            zdrcr = 0
            DrCrLine = 0
            dbCrAmount = 0
            dbDrAmount = 0
            getbal = 0
            ktotal = 0
            ' ReDim clears these totals for every voucher.
            ReDim ArrDr1(20), ArrCr1(20), ArrCl1(20)
LineA:
            Do While True
                CompHead = 0
                ' CompHead counts the lines used on the current page. The header height is added
                ' first, so the page-break test includes it.
                If Module2.Mytable900.Fields("companyhead").Value = True Then
                    If Module2.Mytable900.Fields("customhead").Value = False Then
                        zx = PrintComHead
                    Else
                        zx = PrintCustomHead
                    End If
                    CompHead = CompHead + zx
                End If
HeaderA:
                Do
                    If Module2.Mytable900.Fields("productheader").Value = False Then
                    Else
                        If Module2.Mytable900.Fields("pheadertype").Value = 1 Then
                            ZTemp = myrsJournal.Fields("mno").Value
                            productheaderA = VoucherPrintDosGeneral4444HalfPageHead(ZTemp, ArrProdColumn, ArrProdColheader)
                        ElseIf Module2.Mytable900.Fields("pheadertype").Value = 2 Then
                        End If
                        CompHead = CompHead + productheaderA
                    End If
                    Mytable1.Seek("=", myrsJournal.Fields("mno").Value)
                    BlnkLineVar = 0
                    ProductVar = 0
                    Do While myrsJournal2.EOF = False
                        ztpcode = myrsJournal2.Fields("pcode").Value

                        Module2.Mytable3.Seek("=", ztpcode)
                        zUnit = Module2.Mytable8.Fields("unit").Value
                        zpno = Module2.Mytable8.Fields("pno").Value
                        zbrand = " "
                        If Len(zpno) > 0 Then
                            zpno = Mid(LTrim(RTrim(zpno)), 1, 4)
                        Else
                            zpno = ""
                        End If
                        zNo1 = " "
                        ArrNo1.Value = RSet(LTrim(Str(BlnkLineVar + 1)), Len(ArrNo1.Value))
                        HColCnt = 0
                        If Module2.Mytable900.Fields("sno").Value = True Then
                            HColCnt = HColCnt + 1
                            ArrProdCol(HColCnt) = Module2.Mytable900.Fields("snocol").Value

                            ArrProdColheaderCol(HColCnt) = LTrim(Str(BlnkLineVar + 1)) & "."
                        End If
                        zHCol = Module2.Mytable900.Fields("productprintsize").Value
                        If Module2.Mytable900.Fields("product").Value = True Then
                            HColCnt = HColCnt + 1
                            ArrProdCol(HColCnt) = Module2.Mytable900.Fields("productcol").Value
                            ' The name is cut to zHCol - 1 characters and padded to zHCol, which
                            ' leaves at least one blank before the next column. With size 20, at
                            ' most 19 characters print.
                            ArrProdColheaderCol(HColCnt) = AlignLeft(Mid(RTrim(Module2.Mytable3.Fields("pname").Value), 1, zHCol - 1), zHCol)
                        End If
                        If Module2.Mytable900.Fields("netsaleamount").Value = True Then
                            ZcramountA = myrsJournal2.Fields("cramount").Value
                            ' This gives two decimals, right-aligned in nine characters: 1234.5
                            ' becomes "  1234.50". RSet keeps only the leftmost nine characters,
                            ' so 1234567.89 prints as "1234567.8".
                            pramount.Value = RSet(VB6.Format(ZcramountA, "########0.00"), Len(pramount.Value))
                            HColCnt = HColCnt + 1
                            ArrProdCol(HColCnt) = Module2.Mytable900.Fields("netsaleamountcol").Value
                            ArrProdColheaderCol(HColCnt) = pramount.Value
                        End If
                        zcramount = zcramount + VB6.Format(ZcramountA, "########0.00")

                        pramount.Value = RSet(VB6.Format(LTrim(RTrim(Str(myrsJournal2.Fields("dramount").Value))), "########0.00"), Len(pramount.Value))
                        If Module2.Mytable900.Fields("amountrate").Value = True Then
                            HColCnt = HColCnt + 1
                            ArrProdCol(HColCnt) = Module2.Mytable900.Fields("amountratecol").Value
                            ArrProdColheaderCol(HColCnt) = pramount.Value
                        End If

                        lastdramount = lastdramount + myrsJournal2.Fields("dramount").Value

                        ' Sorts fields by column position and swaps the text along with it, so
                        ' each position stays paired with its text. Print's TAB to a column left
                        ' of the current position moves to the next line, so fields must go out
                        ' left to right.
                        For i = 1 To HColCnt
                            For arrj = 1 To i - 1
                                If ArrProdCol(i) < ArrProdCol(arrj) Then
                                    Temp = ArrProdCol(i)
                                    ArrProdCol(i) = ArrProdCol(arrj)
                                    ArrProdCol(arrj) = Temp
                                    temp1 = ArrProdColheaderCol(i)
                                    ArrProdColheaderCol(i) = ArrProdColheaderCol(arrj)
                                    ArrProdColheaderCol(arrj) = temp1
                                End If
                            Next
                        Next
                        PrintStyle(Module2.Mytable900)

                        ' A field prints only if its column appears in both the header list and
                        ' this line's set. ZProdColNO ends just past the last field printed, which
                        ' is where the closing bar goes.
                        For i = 1 To ProdColumnts
                            For j = 1 To HColCnt
                                If ArrProdColumn(i) = ArrProdCol(j) Then
                                    If Not Module2.Mytable900.Fields("hline").Value = False Then
                                        Print(1, TAB(ArrProdColumn(i)), "|" & ArrProdColheaderCol(j))
                                    Else
                                        Print(1, TAB(ArrProdColumn(i)), ArrProdColheaderCol(j))
                                    End If
                                    ZProdColNO = ArrProdColumn(i) + Len(ArrProdColheaderCol(j)) + 1
                                    Exit For
                                End If
                            Next
                        Next
                        If Not Module2.Mytable900.Fields("hline").Value = False Then
                            Print(1, TAB(ZProdColNO), "|")
                        End If
                        ' A second copy of the line is printed side by side, shifted right by
                        ' page2pos.
                        If Module2.Mytable900.Fields("page2").Value = True Then
                            PreColumn = Module2.Mytable900.Fields("page2pos").Value
                            For i = 1 To ProdColumnts
                                For j = 1 To HColCnt
                                    If ArrProdColumn(i) = ArrProdCol(j) Then
                                        If Not Module2.Mytable900.Fields("hline").Value = False Then
                                            Print(1, TAB(PreColumn + ArrProdColumn(i)), "|" & ArrProdColheaderCol(j))
                                        Else
                                            Print(1, TAB(PreColumn + ArrProdColumn(i)), ArrProdColheaderCol(j))
                                        End If
                                        ZProdColNO = PreColumn + ArrProdColumn(i) + Len(ArrProdColheaderCol(j)) + 1
                                        Exit For
                                    End If
                                Next
                            Next
                            If Not Module2.Mytable900.Fields("hline").Value = False Then
                                Print(1, TAB(ZProdColNO), "|")
                            End If
                        End If

                        BlnkLineVar = BlnkLineVar + 1
                        CompHead = CompHead + 1
                        ' ESC ! 0 resets the printer's print mode, and ESC - 0 turns underlining
                        ' off.
                        Print(1, Chr(27) & Chr(33) & Chr(0) & Chr(27) & Chr(45) & Chr(48) & "")

                        If Module2.Mytable900.Fields("vline").Value = True Then
                            If (BlnkLineVar Mod Module2.Mytable900.Fields("vlinesize").Value) = 0 Then
                                PrintLine(1, TAB(1), New String("-"c, Module2.Mytable900.Fields("prodlinesize").Value))
                                CompHead = CompHead + 1
                            End If
                        End If

                        myrsJournal2.MoveNext()

                        ' A continuation page starts when used lines plus footer plus one reach a
                        ' multiple of pagelength. With pagelength 33 and footersize 4, this
                        ' happens at CompHead 28 (28 + 4 + 1 = 33).
                        If pagelength > 0 AndAlso (((CompHead + Module2.Mytable900.Fields("footersize").Value + 1) Mod pagelength) = 0) Then
                            PrintLine(1, TAB(60), "Cont.. on Next Page")
                            GoTo L10
                        Else
                            If myrsJournal2.EOF = True Then
                                Exit Do
                            End If
                        End If
                    Loop
                    zArrCtr = 0
ArrPrBl:
                    ' Only one footer text is configured, so zArrCtr is at most 1 here.
                    If Len(LTrim(RTrim(Module2.Mytable900.Fields("noofitemprint").Value))) > 0 Then
                        zArrCtr = zArrCtr + 1
                        ArrNoCol(zArrCtr) = Module2.Mytable900.Fields("noofitemcol").Value
                        ArrNoOfItemPrint(zArrCtr) = Module2.Mytable900.Fields("noofitemprint").Value
                    End If


                    ' Footer texts are put in column order for the same TAB reason as the line
                    ' fields.
                    For arri = 1 To zArrCtr
                        For arrk = 1 To zArrCtr - 1
                            If ArrNoCol(arrk) > ArrNoCol(arri) Then
                                Temp = ArrNoCol(arri)
                                ArrNoCol(arri) = ArrNoCol(arrk)
                                ArrNoCol(arrk) = Temp
                                temp1 = ArrNoOfItemPrint(arri)
                                ArrNoOfItemPrint(arri) = ArrNoOfItemPrint(arrk)
                                ArrNoOfItemPrint(arrk) = temp1

                            End If
                        Next
                    Next

                    ' Chr(15) switches ESC/P printers to condensed print. Chr(18) below cancels
                    ' it.
                    Print(1, Chr(15))
                    CompHead = CompHead + 1

                    For arri = 1 To zArrCtr
                        Print(1, TAB(ArrNoCol(arri)), ArrNoOfItemPrint(arri))
                    Next
ArrPr:
                    itemno = 0
                    ' Counts group accounts with a debit on this voucher, which sizes the arrays
                    ' below with 16 spare slots.
                    For z = 1 To J8
                        If ArrDr(z) > 0 Then
                            itemno = itemno + 1
                        End If
                    Next

                    ReDim ArrB1(itemno + 16), ArrRoundOff(itemno + 16), ArrStr1(itemno + 16)
                    ansamt = 0
                    nominal = itemno
                    i4 = 0
                    itemno = 0
                    TotalBoxes = 0
                    Print(1, Chr(18))
L10:
                    ' When pagewithoutheader is 0, the header height is counted again for the next
                    ' page.
                    If Module2.Mytable900.Fields("pagewithoutheader").Value = 0 Then
                        CompHead = CompHead + zx
                    End If
                    ' Another page is started only when cashcredit is set and detail lines remain.
                    ' Otherwise the voucher ends here.
                    If Module2.Mytable900.Fields("cashcredit").Value = True Then
                        If Not myrsJournal2.EOF Then
                            z1 = 1
                            If Module2.Mytable900.Fields("pagewithoutheader").Value = 0 Then
                                GoTo LineA
                            End If
                        Else
                            Exit Do
                        End If
                    Else
                        Exit Do
                    End If
                Loop
                Exit Do
            Loop
            ' Pads the voucher to the next multiple of pagelength so the next one starts on a new
            ' form. With pagelength 33 and CompHead 40, 40 Mod 33 = 7, giving 26 blank lines.
            If Module2.Mytable900.Fields("pagelength").Value > 0 Then
                If (CompHead Mod Module2.Mytable900.Fields("pagelength").Value) = 0 Then
                Else
                    i = CompHead Mod Module2.Mytable900.Fields("pagelength").Value
                    For lst = 1 To Module2.Mytable900.Fields("pagelength").Value - i
                        PrintLine(1, " ")
                    Next
                End If
            End If
10:
            myrsJournal2.Close()
            myrsJournal.MoveNext()
        Loop
        rsgroup.Close()
        myrsJournal.Close()
        ' Closing the file first writes all output before the print form opens.
        FileClose(1)
        frmJournalEntry.ShowDialog()
    End Sub
End Module
