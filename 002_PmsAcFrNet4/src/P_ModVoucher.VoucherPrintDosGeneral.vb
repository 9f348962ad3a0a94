Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Partial Module P_ModVoucher
    Sub VoucherPrintDosGeneral(ByRef inv As Object, ByRef PrintDialog As PrintDialogJK)
        ' Any runtime error, such as a failed lookup or a null field, moves on to the next
        ' statement instead of stopping the print run.
        On Error Resume Next
        Dim x, n As Object
        Dim slaccount As Object
        Dim totalamt As Object
        Dim z As String
        Dim i As Short
        Dim accessory As New VB6.FixedLengthString(7)
        Dim mpart As New VB6.FixedLengthString(5)
        Dim item As Object
        Dim pname As Object
        Dim difference As New VB6.FixedLengthString(13)
        Dim closequantity As Object
        Dim closeqty2 As New VB6.FixedLengthString(11)
        Dim totalmrp, totaldis As Object
        Dim fromvoucher, tovoucher As Object
        Dim difference1, difference2 As Object
        Dim date1 As String
        Dim xline As New VB6.FixedLengthString(80)
        Dim adjustment As Object
        Dim VsVoucher As Object

        ' DAO Seek searches on the current index, so each table's index is set before any Seek
        ' below.
        Mytable11.Index = "voucher1"
        Mytable13.Index = "voucherdetail1"
        Mytable3.Index = "party1"
        Mytable901.Index = "distributionpara1"
        If VsVoucher = 8011 Then
            z = inv
            fromvoucher = z
            tovoucher = z
        ElseIf VsVoucher = 8012 Then
            z = inv
            fromvoucher = z
            tovoucher = z
        ElseIf VsVoucher = 8014 Then
            fromvoucher = InputBox("Enter the START Voucher No.", "", "")
            If fromvoucher = "" Then Exit Sub
            tovoucher = InputBox("Enter the END Voucher No.", "", fromvoucher)
            If tovoucher = "" Then tovoucher = fromvoucher
            If fromvoucher > tovoucher Then MsgBox("Wrong M.Receipt No.") : Exit Sub
        Else
            z = inv
            fromvoucher = z
            tovoucher = z
        End If
        ' Output mode replaces any earlier print.txt, so the file holds only this run's vouchers.
        FileOpen(1, WAreaAppPath & "\print.txt", OpenMode.Output)
        Dim voucherfileno As New VB6.FixedLengthString(6)
        ' The range is walked by numeric value, one number at a time; a number with no voucher
        ' record jumps to L1 and prints nothing.
        Do While Val(fromvoucher) <= Val(tovoucher)
            i = 0 : z = fromvoucher
            Mytable11.Seek("=", z)
            If Mytable11.NoMatch = True Then GoTo L1
            ' Printer control codes written ahead of the heading so the title is set in its own
            ' print mode.
            Print(1, Chr(18))
            Print(1, Chr(15))
            Print(1, Chr(14))
            Dim prname As String
            prname = "PAYMENT VOUCHER"
            Dim ChkWidth As Short
            ChkWidth = 78
            x = AlignCentre(prname, ChkWidth)
            Print(1, x)
            i = i + 1
            CompanyHeadDosGeneral()
            i = i + 3
            PrintLine(1, " ")
            Print(1, Chr(18))
            i = i + 1
            ' A positive numberd is shown as the voucher number; otherwise mno is used.
            If Mytable11.Fields("numberd").Value > 0 Then n = Mytable11.Fields("numberd").Value Else n = Mytable11.Fields("mno").Value
            Print(1, TAB(1), "V. No.:" & n)
            PrintLine(1, TAB(40), "Date:" & VB6.Format(Mytable11.Fields("mdate").Value, "DD/MM/YYYY"))
            Print(1, TAB(1), "S.No.", TAB(8), "Particulars")
            ' The 13-character field right-aligns each amount, so debits end at column 62 and
            ' credits at column 77.
            difference.Value = RSet("Debit", Len(difference.Value))
            Print(1, TAB(50), difference.Value)
            difference.Value = RSet("Credit", Len(difference.Value))
            Print(1, TAB(65), difference.Value)
            i = i + 1
            Print(1, Chr(18))
            PrintLine(1, TAB(1), New String("-", 80))
            i = i + 1
            ' Details are read from the first match on mno while mno stays equal, so one voucher's
            ' lines must sit together in voucherdetail1 order.
            Mytable13.Seek("=", Mytable11.Fields("mno").Value)
            item = 0 : closequantity = 0 : totaldis = 0 : totalmrp = 0 : adjustment = 0
            Do While Mytable13.NoMatch = False AndAlso Mytable13.Fields("mno").Value = Mytable11.Fields("mno").Value
                slaccount = Mytable13.Fields("pcode").Value
                Mytable3.Index = "party1"
                Mytable3.Seek("=", slaccount)
                ' The name is cut to 30 characters so that, starting at column 5, it ends before
                ' the debit column at 50.
                If Mytable3.NoMatch = False Then pname = Mid(LTrim(RTrim(Mytable3.Fields("pname").Value)), 1, 30) Else pname = " "

                voucherfileno.Value = RSet(LTrim(Str(item + 1)), Len(voucherfileno.Value))
                Print(1, TAB(1), item + 1, TAB(5), pname)

                If UCase(Mytable13.Fields("acctype").Value) = "DR" Then
                    ' The format always keeps one integer digit and two decimals, so 1234.5 prints
                    ' as 1234.50 and 0 as 0.00.
                    difference.Value = RSet(VB6.Format(LTrim(RTrim(Str(Mytable13.Fields("dramount").Value))), "########0.00"), Len(difference.Value))
                    Print(1, TAB(50), difference.Value)
                    totaldis = totaldis + Mytable13.Fields("dramount").Value
                    ' Only the last debit line's padjustment is kept, and it decides below whether
                    ' settled invoices are listed.
                    adjustment = Mytable13.Fields("padjustment").Value
                ElseIf UCase(Mytable13.Fields("acctype").Value) = "CR" Then
                    difference.Value = RSet(VB6.Format(LTrim(RTrim(Str(Mytable13.Fields("cramount").Value))), "########0.00"), Len(difference.Value))
                    Print(1, TAB(65), difference.Value)
                    totalmrp = totalmrp + Mytable13.Fields("cramount").Value
                End If
                Mytable13.MoveNext()
                item = item + 1
                i = i + 1
                ' Stops at the end of the detail table, since there is no next record to compare.
                If Mytable13.EOF Then Exit Do
            Loop
            PrintLine(1, TAB(1), New String("-", 80))
            i = i + 1
            Print(1, TAB(1), "No. Of Items:" & LTrim(RTrim(Mytable11.Fields("noofitem").Value)))
            difference.Value = RSet(LTrim(VB6.Format(Str(totaldis), "########0.00")), Len(difference.Value))
            Print(1, TAB(50), difference.Value)
            difference.Value = RSet(LTrim(VB6.Format(Str(totalmrp), "########0.00")), Len(difference.Value))
            Print(1, TAB(65), difference.Value)
            i = i + 1
            PrintLine(1, TAB(2), New String("-", 80))
            i = i + 1
            If Mytable11.Fields("mop").Value <> "C" Then
                Print(1, TAB(1), "CH / DD No.:" & Mytable11.Fields("mopno").Value)
                PrintLine(1, TAB(40), "Date      :" & VB6.Format(Mytable11.Fields("mopdate").Value, "DD/MM/YYYY"))
                i = i + 1
                Print(1, TAB(1), "Bank       :" & Mytable11.Fields("mopbank").Value)
                PrintLine(1, TAB(40), "Payable At:" & VB6.Format(Mytable11.Fields("moppay").Value, "DD/MM/YYYY"))
                i = i + 1
            End If
            ' Narration over 60 characters goes onto a second line, indented 12 spaces to sit
            ' under the text after the label.
            If Len(RTrim(Mytable11.Fields("narration").Value)) > 60 Then
                PrintLine(1, TAB(1), "Narration  :" & Mid(Mytable11.Fields("narration").Value, 1, 60))
                i = i + 1
                PrintLine(1, TAB(1), "            " & Mid(Mytable11.Fields("narration").Value, 61))
                i = i + 1
            Else
                PrintLine(1, TAB(1), "Narration  :" & Mytable11.Fields("narration").Value)
                i = i + 1
            End If
            Print(1, Chr(14))
            PrintLine(1, TAB(10), Mytable327.Fields("vouchermessage").Value)
            PrintLine(1, Chr(18))
            i = i + 1
            If adjustment > 0 Then
                mytemp = Nothing
                ' Single quotes in the voucher number are doubled so the SQL string literal stays
                ' intact.
                mytemp = Db.OpenRecordset("select adjustvalue.* from adjustvalue where fromno ='" & Replace(LTrim(RTrim(z)), "'", "''") & "' and type = 4", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
                If mytemp.RecordCount > 0 Then
                    mytemp.MoveFirst()
                    Do While Not mytemp.EOF
                        Dim totype As Object
                        totype = mytemp.Fields("totype").Value
                        Dim netamount As Object
                        Dim companyname As Object
                        Dim invoiceno As Object
                        ' Purchase entries are looked up in Mytable and Opening entries in
                        ' Mytable323; any other type prints nothing.
                        If LTrim(RTrim(totype)) = "Purchase" Then
                            Mytable.Seek("=", mytemp.Fields("tono").Value)
                            If Mytable.NoMatch = False Then
                                PrintLine(1, TAB(1), "[#]Inv. No.:" & AllTrim((Mytable.Fields("invno").Value)) & " Dt.:" & VB6.Format(Mytable.Fields("invdate").Value, "DD/MM/YY") & " Total:" & VB6.Format(AllTrimT((Mytable.Fields("invamt").Value)), "########0.00") & " Adj.Amt :" & VB6.Format(AllTrimT((mytemp.Fields("amount").Value)), "#######0.00"))
                            End If
                        ElseIf LTrim(RTrim(totype)) = "Opening" Then
                            Mytable323.Seek("=", mytemp.Fields("tono").Value)
                            If Mytable323.NoMatch = False Then
                                PrintLine(1, TAB(1), "[#]Inv. No.:" & AllTrim((mytemp.Fields("tono").Value)) & " Dt.:" & VB6.Format(Mytable323.Fields("date").Value, "DD/MM/YY") & " Total:" & VB6.Format(AllTrimT((Mytable323.Fields("dramount").Value)), "########0.00") & " Adj.Amt :" & VB6.Format(AllTrimT((mytemp.Fields("amount").Value)), "#######0.00"))
                            End If
                        End If
                        mytemp.MoveNext()
                    Loop
                End If
                mytemp.Close()
            End If

            PrintLine(1, " ")
            ' RSet pads on the left to 80 characters, which pushes the company line to the right
            ' margin.
            xline.Value = RSet("For " + Mytable1000.Fields("name").Value, Len(xline.Value))
            PrintLine(1, xline.Value)
            i = i + 1
            PrintLine(1, " ")
            i = i + 1
            PrintLine(1, " ")
            i = i + 1
            xline.Value = RSet("Authorised Signatory  ", Len(xline.Value))
            PrintLine(1, xline.Value)
            i = i + 1
            Dim srno As Object
            ' Four blank lines separate this voucher from the next one in the file.
            For srno = 1 To 4
                PrintLine(1, "  ")
            Next srno
L1:         fromvoucher = Val(fromvoucher) + 1
        Loop
        ' The file is closed before the dialog opens, so all vouchers are written out first.
        FileClose(1)
        PrintDialog.ShowDialog()
    End Sub
End Module
