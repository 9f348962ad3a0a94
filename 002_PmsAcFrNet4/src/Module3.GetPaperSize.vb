Imports System.Math
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports PmsAcFrNet4.Module2
Imports System.Drawing.Printing

Partial Module Module3
    ''' <summary>
    ''' Adds up the column widths to be printed, each divided by 135, and picks a paper size from
    ''' that total. The options on P_ModVoucher.PrintDialog choose both the columns and the size
    ''' limits.
    ''' </summary>
    Public Function GetPaperSize(ByRef tar As Object) As Object
        'Purpose    :To Get the Maximum Size of the Pages

        On Error Resume Next
        Dim PgSize, i, PrintSize, Prtsiz, GetSiz, tempSize As Object
        Dim arcnt, crow, igva As Object
        ' trow is a Short, so each running sum is rounded as it is stored. Widths 1000 and 1000
        ' give 7.41 → 7, then 14.41 → 14.
        Dim trow As Short
        Dim tgrd As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
        tgrd = tar
        PgSize = 0
        trow = 0
        ' Option3 counts all columns. Option4 counts fixed columns plus red-marked ones, or every
        ' column if none is red. Option5 counts fixed columns plus red ones. With no option
        ' checked, trow stays 0.
        If P_ModVoucher.PrintDialog.Option3.Checked = True Then
            PrintSize = 1
        ElseIf P_ModVoucher.PrintDialog.Option4.Checked = True Then
            PrintSize = 2
        ElseIf P_ModVoucher.PrintDialog.Option5.Checked = True Then
            PrintSize = 3
        End If
        arcnt = tgrd.Row
        crow = tgrd.RowSel
        If PrintSize = 1 Then
            For Prtsiz = 0 To tgrd.Cols - 1
                tgrd.Row = 1
                tgrd.Col = Prtsiz
                PgSize = tgrd.ColWidth(Prtsiz) / 135
                trow = trow + PgSize
            Next

        ElseIf PrintSize = 2 Then
            GrdPrint = 0
            ' The loops below move Row to 1, so the current Row and RowSel are kept here and put
            ' back after the loops.
            arcnt = tgrd.Row
            crow = tgrd.RowSel
            For GetSiz = 0 To tgrd.FixedCols - 1
                GrdPrint = GrdPrint + 1
                PgSize = tgrd.ColWidth(GetSiz) / 135
                trow = trow + PgSize
            Next GetSiz
            igva = 0
            For tempSize = 0 To tgrd.Cols - 1
                tgrd.Row = 1
                tgrd.Col = tempSize
                ' A column is chosen for printing when its cell in row 1 has a red back color.
                If tgrd.CellBackColor.Equals(System.Drawing.Color.Red) Then
                    GrdPrint = GrdPrint + 1
                    PgSize = tgrd.ColWidth(tempSize) / 135
                    trow = trow + PgSize
                    igva = 1
                End If
            Next tempSize
            If igva = 0 Then
                ' GrdPrint equals FixedCols here because no red cell was found, so starting at
                ' GrdPrint keeps the fixed columns from being counted twice.
                For tempSize = GrdPrint To tgrd.Cols - 1
                    tgrd.Row = 1
                    tgrd.Col = tempSize
                    PgSize = tgrd.ColWidth(tempSize) / 135
                    trow = trow + PgSize
                    igva = 1
                Next tempSize
            End If
            tgrd.Row = arcnt
            tgrd.RowSel = crow
        ElseIf PrintSize = 3 Then
            For Prtsiz = 0 To tgrd.FixedCols - 1
                tgrd.Row = 0
                tgrd.Col = Prtsiz
                PgSize = tgrd.ColWidth(Prtsiz) / 135
                trow = trow + PgSize
            Next

            For tempSize = 0 To tgrd.Cols - 1
                tgrd.Row = 1
                tgrd.Col = tempSize
                If tgrd.CellBackColor.Equals(System.Drawing.Color.Red) Then
                    PgSize = tgrd.ColWidth(tempSize) / 135
                    trow = trow + PgSize
                End If
            Next tempSize
        End If


        tgrd.Row = arcnt
        tgrd.RowSel = crow
        ' GrdPrint is shared at module level, so it is cleared after use.
        GrdPrint = 0

        ' Option1 returns 1 up to 80, 2 up to 132, else 3. Option2 returns 1 up to 120, 2 up to
        ' 190, else the total itself. A total of 100 gives 2 under Option1 and 1 under Option2.
        ' With neither checked, the result is Nothing.
        If P_ModVoucher.PrintDialog.Option1.Checked = True Then
            If trow <= 80 Then
                GetPaperSize = 1
            ElseIf trow > 80 And trow <= 132 Then
                GetPaperSize = 2
            Else
                GetPaperSize = 3
            End If
        ElseIf P_ModVoucher.PrintDialog.Option2.Checked = True Then
            If trow <= 120 Then
                GetPaperSize = 1
            ElseIf trow > 120 And trow <= 190 Then
                GetPaperSize = 2
            Else
                GetPaperSize = trow
            End If
        End If

    End Function

    ''' <summary>
    ''' Pads on the right to within columns. The padding uses the trimmed length, but the untrimmed
    ''' text is kept, so "ab", 5 gives "ab   ". If the trimmed text is longer than within, the
    ''' text comes back unpadded.
    ''' </summary>
    Public Function AlignLeft(ByRef txt As String, ByRef within As Short) As Object
        Dim withinC, expString As String
        Dim i As Short
        On Error Resume Next
        expString = txt & VB.Space(within - Len(LTrim(RTrim(txt))))
        If within < Len(LTrim(RTrim(txt))) Then expString = txt
        AlignLeft = expString
    End Function

    Public Function AlignRight(ByRef txt As String, ByRef within As Short) As Object
        'Purpose : To Print The Text Right to Left with Vaiable Length ..
        'Example    : alignright var.variable , 20
        'Return     : will print in 20 Colums Right to Left Align from Current Print Cursor Position.

        On Error Resume Next
        Dim withinC, expString, i, TmpVar As Object
        Dim vv2 As New FixedLengthString(2)
        Dim vv3 As New FixedLengthString(3)
        Dim vv4 As New FixedLengthString(4)
        Dim vv5 As New FixedLengthString(5)
        Dim vv6 As New FixedLengthString(6)
        Dim vv7 As New FixedLengthString(7)
        Dim vv8 As New FixedLengthString(8)
        Dim vv9 As New FixedLengthString(9)
        Dim vv10 As New FixedLengthString(10)
        Dim vv11 As New FixedLengthString(11)
        Dim vv12 As New FixedLengthString(12)
        Dim vv13 As New FixedLengthString(13)
        Dim vv14 As New FixedLengthString(14)
        Dim vv15 As New FixedLengthString(15)
        Dim vv16 As New FixedLengthString(16)
        Dim vv17 As New FixedLengthString(17)
        Dim vv18 As New FixedLengthString(18)
        Dim vv19 As New FixedLengthString(19)
        Dim vv20 As New FixedLengthString(20)
        Dim vv21 As New FixedLengthString(21)
        Dim vv22 As New FixedLengthString(22)
        Dim vv23 As New FixedLengthString(23)
        Dim vv24 As New FixedLengthString(24)
        Dim vv25 As New FixedLengthString(25)
        Dim vv26 As New FixedLengthString(26)
        Dim vv27 As New FixedLengthString(27)
        Dim vv28 As New FixedLengthString(28)
        Dim vv29 As New FixedLengthString(29)
        Dim vv30 As New FixedLengthString(30)
        Dim vv31 As New FixedLengthString(31)
        Dim vv32 As New FixedLengthString(32)
        Dim vv33 As New FixedLengthString(33)
        Dim vv34 As New FixedLengthString(34)
        Dim vv35 As New FixedLengthString(35)
        Dim vv36 As New FixedLengthString(36)
        Dim vv37 As New FixedLengthString(37)
        Dim vv38 As New FixedLengthString(38)
        Dim vv39 As New FixedLengthString(39)
        Dim vv40 As New FixedLengthString(40)
        Dim vv41 As New FixedLengthString(41)
        Dim vv42 As New FixedLengthString(42)
        Dim vv43 As New FixedLengthString(43)
        Dim vv44 As New FixedLengthString(44)
        Dim vv45 As New FixedLengthString(45)
        Dim vv46 As New FixedLengthString(46)
        Dim vv47 As New FixedLengthString(47)
        Dim vv48 As New FixedLengthString(48)
        Dim vv49 As New FixedLengthString(49)
        Dim vv50 As New FixedLengthString(50)
        Dim vv51 As New FixedLengthString(51)
        Dim vv52 As New FixedLengthString(52)
        Dim vv53 As New FixedLengthString(53)
        Dim vv54 As New FixedLengthString(54)
        Dim vv55 As New FixedLengthString(55)
        Dim vv56 As New FixedLengthString(56)
        Dim vv57 As New FixedLengthString(57)
        Dim vv58 As New FixedLengthString(58)
        Dim vv59 As New FixedLengthString(59)
        Dim vv60 As New FixedLengthString(60)
        Dim ii As Object
        For ii = 2 To 60
            If within = ii Then
                i = 1
                TmpVar = "vv" & LTrim(Str(ii))
                Exit For
            End If
        Next ii
        ' Same padding as AlignLeft, but placed in front, so "12.50", 8 gives "   12.50".
        expString = VB.Space(within - Len(LTrim(RTrim(txt)))) & txt
        If within < Len(LTrim(RTrim(txt))) Then expString = txt
        AlignRight = expString
    End Function
    Public Function WindowsPrinting(ByRef TxFile As Object) As Object
        On Error Resume Next
        Dim tempInStr, pUdfLine, CntLine As Object
        Dim TmpPfile As String
        ' The file is always looked up under WArea, and K_Change_Text_File is run on it before it
        ' is opened.
        TmpPfile = WArea + TxFile
        K_Change_Text_File(TmpPfile)
        ' Uses file number 4, so no other open file may hold that number.
        Err.Clear()
        FileOpen(4, WArea + TxFile, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number <> 0 Then Exit Function
            CntLine = 1
            Do While Not EOF(4)
                pUdfLine = LineInput(4)
                If CntLine = 1 Then
                    ' Only the first line checks the tearoff setting, and CntLine moves past 1
                    ' only when it is True.
                    If Mytable328.Fields("tearoff").Value = True Then
                        CntLine = (CntLine + 1)
                    End If
                End If
            Loop
            FileClose(4)
    End Function
    ''' <summary>
    ''' Maps PrintDialog.Tag, trimmed and compared case-insensitively, to a print-format code. This
    ''' happens only when InvoiceFormatSelection is True.
    ''' </summary>
    Public Function PrintDialogLoad() As Object
        On Error Resume Next
        Dim CmqTmp As Long

        If Mytable328.Fields("InvoiceFormatSelection").Value = True Then
            If Len(LTrim(RTrim(P_ModVoucher.PrintDialog.Tag))) = 0 Then
                ' An empty Tag gives 0, and so does any Tag not listed, since CmqTmp starts at 0.
                CmqTmp = 0
            ElseIf UCase(LTrim(RTrim(P_ModVoucher.PrintDialog.Tag))) = "DISTRIBUTION" Then
                CmqTmp = 11
            ElseIf UCase(LTrim(RTrim(P_ModVoucher.PrintDialog.Tag))) = "PACKINGSLIP" Then
                CmqTmp = 12
            ElseIf UCase(LTrim(RTrim(P_ModVoucher.PrintDialog.Tag))) = "SAMPLE" Then
                CmqTmp = 14
            ElseIf UCase(LTrim(RTrim(P_ModVoucher.PrintDialog.Tag))) = "MONEYRECEIPT" Then
                CmqTmp = 15
            ElseIf UCase(LTrim(RTrim(P_ModVoucher.PrintDialog.Tag))) = "PURCHASE" Then
                CmqTmp = 21
            ElseIf UCase(LTrim(RTrim(P_ModVoucher.PrintDialog.Tag))) = "CHALLAN" Then
                CmqTmp = 22
            ElseIf UCase(LTrim(RTrim(P_ModVoucher.PrintDialog.Tag))) = "ORDERFORM" Then
                CmqTmp = 24
            ElseIf UCase(LTrim(RTrim(P_ModVoucher.PrintDialog.Tag))) = "CREDITNOTE" Then
                CmqTmp = 31
            ElseIf UCase(LTrim(RTrim(P_ModVoucher.PrintDialog.Tag))) = "TRANSFERIN" Then
                CmqTmp = 32
            ElseIf UCase(LTrim(RTrim(P_ModVoucher.PrintDialog.Tag))) = "TRANSFEROUT" Then
                CmqTmp = 33
            ElseIf UCase(LTrim(RTrim(P_ModVoucher.PrintDialog.Tag))) = "REPLACEIN" Then
                CmqTmp = 34
            ElseIf UCase(LTrim(RTrim(P_ModVoucher.PrintDialog.Tag))) = "REPLACEOUT" Then
                CmqTmp = 35
            ElseIf UCase(LTrim(RTrim(P_ModVoucher.PrintDialog.Tag))) = "SHORTAGE" Then
                CmqTmp = 36
            ElseIf UCase(LTrim(RTrim(P_ModVoucher.PrintDialog.Tag))) = "SURPLUS" Then
                CmqTmp = 37
            ElseIf UCase(LTrim(RTrim(P_ModVoucher.PrintDialog.Tag))) = "BREAKAGE" Then
                CmqTmp = 38
            ElseIf UCase(LTrim(RTrim(P_ModVoucher.PrintDialog.Tag))) = "GODOWNTRANSFER" Then
                CmqTmp = 39
            ElseIf UCase(LTrim(RTrim(P_ModVoucher.PrintDialog.Tag))) = "QUOTATION" Then
                CmqTmp = 310
            ElseIf UCase(LTrim(RTrim(P_ModVoucher.PrintDialog.Tag))) = "DEBITNOTE" Then
                CmqTmp = 313
            ElseIf UCase(LTrim(RTrim(P_ModVoucher.PrintDialog.Tag))) = "VOUCHER" Then
                CmqTmp = 51
            ElseIf UCase(LTrim(RTrim(P_ModVoucher.PrintDialog.Tag))) = "JOURNAL" Then
                CmqTmp = 52
            ElseIf UCase(LTrim(RTrim(P_ModVoucher.PrintDialog.Tag))) = "MJOURNAL" Then
                ' MJOURNAL, CHECKIN and CHECKOUT all share code 53.
                CmqTmp = 53
            ElseIf UCase(LTrim(RTrim(P_ModVoucher.PrintDialog.Tag))) = "CHECKIN" Then
                CmqTmp = 53
            ElseIf UCase(LTrim(RTrim(P_ModVoucher.PrintDialog.Tag))) = "CHECKOUT" Then
                CmqTmp = 53
            End If
            PrintDialogLoad = CmqTmp
        End If
    End Function
End Module
