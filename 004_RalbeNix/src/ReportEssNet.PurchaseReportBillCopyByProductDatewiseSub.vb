' Fills the form's MSHFlexGrid with a line-by-line purchase report for bills whose invoice date
' falls between p_Dt1 and p_Dt2, reading purchase bills, transfer-in bills or both according to
' qtype. Each bill comes from RS7, its detail lines from RS1, and each line's tax plan rows from
' RS5. Every plan row's taxed amount and tax go into the three-column block of the matching
' accounttype 20 party in RS, and that party's position in RS also indexes the per-account total
' arrays. A bill with one line gets its totals on that line, a bill with several gets a bold TOTAL
' row, and a yellow GRAND TOTAL row closes the grid. Column positions depend on the parameter
' row's godown flag and on the number of accounttype 20 parties, so the header building, column
' formatting and every later write must follow the same layout.
Imports RalbeNix.Module1
Imports System.Math
Partial Public Class ReportEssNet

    Public Sub PurchaseReportBillCopyByProductDatewiseSub(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional pmsUseFastMode As Boolean = False)
        ' With this, a failing statement is skipped and the next one runs, so a failed query or
        ' missing field leaves cells blank instead of stopping the report; only a failed connection
        ' open or bill query is shown and ends the report.
        On Error Resume Next

        Dim g As New clsPmsErrorLog
        ' Every query in the report runs on this one connection, and it is closed on each exit
        ' path that follows a successful open.
        Dim myconn As ADODB.Connection = New ADODB.Connection()
        myconn.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If

        Dim taxno, S, delqry, actsdate, dd1, Sno, RecNo, SEL, ActionCaption, T, caption, datefld As String
        Dim d, rowincr, Intcol, ctr, ROW, rowincr1, prgbar2, dd, td, x, ii, ontype, beforepur As Integer
        ' Numeric locals start at zero. EXC, vatoth1, vatoth2, DELTOT and joint1 are never reset,
        ' so they add up across the whole report rather than per bill or per line.
        Dim snoPRN, billtot, totalamount, vat3, framt, taxableAMOUNT, DELTOT, EXC, vatoth2, vatoth1, joint1, disper, tot1, tot2, Expired, grossamt, nooftrow, dtotal, dtotal1, billqty, grosstot As Double
        Dim exdisper, schondisc, pdisc, srate, fmrp, tot_qty1, totaltax, tqty, totdis, tamt, totaldtot, amtqty, totalvat1, totalamtqty, totaldis, grantot, billvat, grossvat, tax1, dtot, amt As Double
        Dim vat8, vat5, vat7, taxAmount, vat6, surcharge, afbef, taxonrate, disamt, taxonfree, TaxCal_On, taxrate, tot_ontax, tot_qtytax, jointvat, joint, normaltax, taxoneamt, movseqdis, divi As Double
        Dim gsub, gtot, grandsub, grandtot, taxonamt As Double
        Dim ccnt As Object

        Dim RS As ADODB.Recordset = New ADODB.Recordset
        Dim RS1 As ADODB.Recordset = New ADODB.Recordset
        Dim RS2 As ADODB.Recordset = New ADODB.Recordset
        Dim RS3 As ADODB.Recordset = New ADODB.Recordset
        Dim RS4 As ADODB.Recordset = New ADODB.Recordset
        Dim RS5 As ADODB.Recordset = New ADODB.Recordset
        Dim RS6 As ADODB.Recordset = New ADODB.Recordset
        Dim RS7 As ADODB.Recordset = New ADODB.Recordset
        Dim RS8 As ADODB.Recordset = New ADODB.Recordset

        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Text = "Purchase Report Bill Copy, Bill By Product[Datewise / Detail]"
        myform.Label3.Text = "Bill By Product [Datewise / Detail] Purchase Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        ' RS8.mr is the number of taxplanstructure rows. Further down, the CGST/SGST/IGST/CESS
        ' amounts are collected only when this count is above zero.
        S = "select count(structurename) as mr from taxplanstructure"
        RS8 = Nothing
        RS8 = New ADODB.Recordset
        RS8.Open(S, myconn, ADODB.CursorTypeEnum.adOpenStatic)

        myform.MSHFlexGrid1.Rows = 0
        ' RS6 holds the parameter row. Its godown flag adds one column after EXP DATE, so it is
        ' read again everywhere a column index is picked (21 or 22, 19 or 20).
        S = "select * from parameter"
        RS6 = Nothing
        RS6 = New ADODB.Recordset
        RS6.Open(S, myconn, ADODB.CursorTypeEnum.adOpenStatic)

        RS = Nothing
        RS = New ADODB.Recordset
        ' ccnt becomes three times the number of accounttype 20 parties, because each party gets
        ' an ON AMT, name and ON AMT+name column. For 4 parties ccnt is 12.
        RS.Open("select count(*) as qq from  party where accounttype=20", myconn, ADODB.CursorTypeEnum.adOpenStatic)
        ccnt = RS.Fields("qq").Value
        ccnt = ccnt * 3

        ' strarr is filled from index 1 with 21 or 22 fixed headers, 3 per party and 8 trailing
        ' ones, so its highest index is at most 30 + ccnt and fits the bound ccnt + 31. With 4
        ' parties and godown on, the last header lands at index 42 of 43.
        Dim strarr(ccnt + 31) As Object

        Dim strbatch As String = "Batch"
        RS = Nothing
        RS = New ADODB.Recordset
        ' RS now lists the accounttype 20 parties ordered by pcode. This order fixes both the
        ' order of the header triples and the index each party gets in the per-account arrays, so
        ' every later walk over RS must start from MoveFirst and keep the same order.
        RS.Open("select party.* from  party where accounttype=20 order by pcode", myconn, ADODB.CursorTypeEnum.adOpenStatic)
        If RS.RecordCount > 0 Then
            RS.MoveFirst()
        End If

        S = " select BatchPrintName from parameter"
        RS4 = Nothing
        RS4 = New ADODB.Recordset
        RS4.Open(S, myconn, ADODB.CursorTypeEnum.adOpenStatic)

        ' A null BatchPrintName gives an empty string through ToString, so both null and empty
        ' values fall to the Else branch and the header stays "Batch".
        If (RS4.Fields("BatchPrintName").Value).ToString <> "" And Not IsDBNull(RS4.Fields("BatchPrintName").Value) Then
            strbatch = RS4.Fields("BatchPrintName").Value
        Else
            strbatch = "Batch"
        End If

        ' rowincr counts headers from 1. Header n is later written to grid column n - 1, so SNO is
        ' column 0 and PRODUCT is column 7.
        rowincr = 1
        strarr(rowincr) = "SNO"
        rowincr = rowincr + 1
        strarr(rowincr) = "S DATE"
        rowincr = rowincr + 1
        strarr(rowincr) = "INV NO"
        rowincr = rowincr + 1
        strarr(rowincr) = "INV DATE"
        rowincr = rowincr + 1
        strarr(rowincr) = "SUPPLIER"
        rowincr = rowincr + 1
        strarr(rowincr) = "CITY"
        rowincr = rowincr + 1
        strarr(rowincr) = "TIN VAT"
        rowincr = rowincr + 1
        strarr(rowincr) = "PRODUCT"
        rowincr = rowincr + 1
        strarr(rowincr) = "COMPANY"
        rowincr = rowincr + 1
        strarr(rowincr) = strbatch

        rowincr = rowincr + 1
        strarr(rowincr) = "EXP DATE"

        ' rowincr always advances past EXP DATE. With godown on, Godown takes that slot and
        ' advances it once more, which pushes SCHEME and every column after it one place to the
        ' right.
        rowincr = rowincr + 1
        If RS6.Fields("godown").Value = True Then
            strarr(rowincr) = "Godown"
            rowincr = rowincr + 1
        End If

        strarr(rowincr) = "SCHEME"
        rowincr = rowincr + 1
        strarr(rowincr) = "ACTUAL RATE"
        rowincr = rowincr + 1
        strarr(rowincr) = "QTY"

        rowincr = rowincr + 1
        strarr(rowincr) = "FREE"
        rowincr = rowincr + 1
        strarr(rowincr) = "RPL"
        rowincr = rowincr + 1
        strarr(rowincr) = "TOTAL QTY"

        rowincr = rowincr + 1
        strarr(rowincr) = "NET RATE"
        rowincr = rowincr + 1
        strarr(rowincr) = "DISC %"
        rowincr = rowincr + 1
        strarr(rowincr) = "TOTAL AMT"
        rowincr = rowincr + 1
        strarr(rowincr) = "DISC AMT"

        ' Adds one triple per party in pcode order. With godown off, the first triple occupies
        ' grid columns 21 to 23 and the next one 24 to 26.
        If RS.RecordCount > 0 Then
            RS.MoveFirst()
            Do While Not RS.EOF
                rowincr = rowincr + 1
                strarr(rowincr) = "ON AMT"
                rowincr = rowincr + 1
                strarr(rowincr) = RS.Fields("pname").Value
                rowincr = rowincr + 1
                strarr(rowincr) = "ON AMT" & "+" & RS.Fields("pname").Value
                RS.MoveNext()
            Loop
        End If
        ' These eight headers are always the last eight grid columns. Later code reaches them from
        ' the end: Cols-8 ON AMT(T), Cols-7 TOTAL TAX, Cols-6 P CODE, Cols-5 GROSS, Cols-4 CGST,
        ' Cols-3 SGST, Cols-2 IGST, Cols-1 CESS.
        rowincr = rowincr + 1
        strarr(rowincr) = "ON AMT(T)"
        rowincr = rowincr + 1
        strarr(rowincr) = "TOTAL TAX"

        rowincr = rowincr + 1
        strarr(rowincr) = "P CODE"

        rowincr = rowincr + 1
        strarr(rowincr) = "GROSS"

        rowincr = rowincr + 1
        strarr(rowincr) = "CGST"

        rowincr = rowincr + 1
        strarr(rowincr) = "SGST"

        rowincr = rowincr + 1
        strarr(rowincr) = "IGST"

        rowincr = rowincr + 1
        strarr(rowincr) = "CESS"

        ' Empties the temp table on this connection before the report is built.
        delqry = "delete * from temp"
        myconn.Execute(delqry)

        ii = 0
        Intcol = 0

        amt = 0
        dtot = 0
        tax1 = 0
        grossvat = 0
        billvat = 0
        grantot = 0
        totaldis = 0
        totalamtqty = 0
        totalvat1 = 0
        grosstot = 0

        ' Indexed 1 to n by the party's position in RS. gcamt, hdamt, hshamt and hdgr are reset
        ' for each bill, while grgdtot, grtot and hgrtot are never reset and hold report-wide
        ' sums. Their Object elements start as Nothing, which late-bound addition treats as zero.
        Dim gcamt(ccnt) As Object
        Dim hdamt(ccnt) As Object
        Dim grgdtot(ccnt) As Object
        Dim hshamt(ccnt) As Object
        Dim grtot(ccnt) As Object
        Dim hdgr(ccnt) As Object
        Dim hgrtot(ccnt) As Object

        ROW = 0

        ' Starts with three rows, with ROW = 1 as the first data row. Every later ROW + 1 is
        ' paired with Rows + 1, so Rows stays equal to ROW + 2 until the grand total step.
        myform.MSHFlexGrid1.Rows = 3
        ' The column count equals the number of headers, which is what lets the Cols - k offsets
        ' below land on the trailing headers.
        myform.MSHFlexGrid1.set_Cols(rowincr)
        myform.MSHFlexGrid1.Fixedrows = 1

        ' Header row 0 receives strarr(1) to strarr(rowincr) in columns 0 to rowincr - 1;
        ' strarr(0) is not used.
        For ROW = 1 To rowincr
            myform.MSHFlexGrid1.set_TextMatrix(0, ROW - 1, strarr(ROW))
        Next

        ' Widths are in twips. Columns 0 to 11 hold text and are left-centred (alignment 1); from
        ' column 12 on, values are numeric and right-centred (alignment 7), in both the body and
        ' the fixed header row.
        myform.MSHFlexGrid1.set_ColWidth(0, 1100)
        myform.MSHFlexGrid1.set_ColWidth(1, 1100)
        myform.MSHFlexGrid1.set_ColWidth(2, 900)
        myform.MSHFlexGrid1.set_ColWidth(3, 1100)
        myform.MSHFlexGrid1.set_ColWidth(4, 2000)
        myform.MSHFlexGrid1.set_ColWidth(5, 1500)
        myform.MSHFlexGrid1.set_ColWidth(6, 1200)
        myform.MSHFlexGrid1.set_ColWidth(7, 3000)
        myform.MSHFlexGrid1.set_ColWidth(8, 1500)
        myform.MSHFlexGrid1.set_ColWidth(9, 1200)
        myform.MSHFlexGrid1.set_ColWidth(10, 1100)
        myform.MSHFlexGrid1.set_ColWidth(11, 1200)
        myform.MSHFlexGrid1.set_ColWidth(12, 1500)
        myform.MSHFlexGrid1.set_ColWidth(13, 1000)
        myform.MSHFlexGrid1.set_ColWidth(14, 1000)
        myform.MSHFlexGrid1.set_ColWidth(15, 1000)
        myform.MSHFlexGrid1.set_ColWidth(16, 1200)
        myform.MSHFlexGrid1.set_ColWidth(17, 1500)
        myform.MSHFlexGrid1.set_ColWidth(18, 1200)
        myform.MSHFlexGrid1.set_ColWidth(19, 1500)
        myform.MSHFlexGrid1.set_ColWidth(21, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
        myform.MSHFlexGrid1.set_ColAlignment(3, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
        myform.MSHFlexGrid1.set_ColAlignment(4, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 1)
        myform.MSHFlexGrid1.set_ColAlignment(5, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 1)
        myform.MSHFlexGrid1.set_ColAlignment(6, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 1)
        myform.MSHFlexGrid1.set_ColAlignment(7, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(7, 1)
        myform.MSHFlexGrid1.set_ColAlignment(8, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(8, 1)
        myform.MSHFlexGrid1.set_ColAlignment(9, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(9, 1)
        myform.MSHFlexGrid1.set_ColAlignment(10, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(10, 1)
        myform.MSHFlexGrid1.set_ColAlignment(11, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(11, 1)
        myform.MSHFlexGrid1.set_ColAlignment(12, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(12, 7)
        myform.MSHFlexGrid1.set_ColAlignment(13, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(13, 7)
        myform.MSHFlexGrid1.set_ColAlignment(14, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(14, 7)
        myform.MSHFlexGrid1.set_ColAlignment(15, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(15, 7)
        myform.MSHFlexGrid1.set_ColAlignment(16, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(16, 7)
        myform.MSHFlexGrid1.set_ColAlignment(17, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(17, 7)
        myform.MSHFlexGrid1.set_ColAlignment(18, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(18, 7)
        myform.MSHFlexGrid1.set_ColAlignment(19, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(19, 7)
        myform.MSHFlexGrid1.set_ColAlignment(21, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(21, 7)

        ' Because Cols equals rowincr, this loop covers column 22 through Cols-2. The three calls
        ' after it make sure the last three columns are right-aligned as well.
        For ctr = 22 To rowincr - 2
            myform.MSHFlexGrid1.set_ColWidth(ctr, 1500)
            myform.MSHFlexGrid1.set_ColAlignment(ctr, 7)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(ctr, 7)
        Next
        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 3, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(myform.MSHFlexGrid1.get_Cols - 3, 7)
        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 2, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(myform.MSHFlexGrid1.get_Cols - 2, 7)
        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 1, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(myform.MSHFlexGrid1.get_Cols - 1, 7)

        ctr = 0

        ROW = 1
        nooftrow = 0
        grandsub = 0
        grandtot = 0
        grossamt = 0
        ' datefld takes the BillSeriesSize parameter value.
        datefld = RS6.Fields("BillSeriesSize").Value
        Expired = 0
        ' The date filter and the sort both use the invdate field, the invoice date, not sdate.
        actsdate = "invdate"

        ' Clears any error left over from the setup, so the check after the query reacts only to a
        ' failure while opening RS7.
        Err.Clear()
        ' qtype 1 reads purchase, 2 reads transferin, and 3 reads the union of both. Each row's
        ' type field, "PUR" or "TIN", later chooses which detail table to read.
        If qtype = 1 Then
            RS7 = Nothing
            RS7 = New ADODB.Recordset
            ' Any # in the passed date strings is removed before they are wrapped in # date
            ' delimiters. Bills are ordered by invoice date, then by the numeric value of sno, so
            ' "9" comes before "10".
            RS7.Open("select purchase.* from  purchase where (" & actsdate & " between #" & Replace(p_Dt1, "#", "") & "# and #" & Replace(p_Dt2, "#", "") & "#) order by " & actsdate & " , val(sno)", myconn, ADODB.CursorTypeEnum.adOpenStatic)
        ElseIf qtype = 2 Then
            RS7 = Nothing
            RS7 = New ADODB.Recordset
            RS7.Open("select transferin.* from  transferin where (" & actsdate & " between #" & Replace(p_Dt1, "#", "") & "# and #" & Replace(p_Dt2, "#", "") & "#) order by " & actsdate & " , val(sno)", myconn, ADODB.CursorTypeEnum.adOpenStatic)
        ElseIf qtype = 3 Then
            ' The union selects only the RS7 fields this method reads later (type, sno, sdate,
            ' invno, invdate, pcode, gross) and is ordered by invoice date only.
            SEL = "select purchase.type,purchase.sno as Sno ,purchase.sdate as Sdate,purchase.invno,purchase.invdate ,purchase.pcode,purchase.gross from  purchase where (" & actsdate & " between #" & Replace(p_Dt1, "#", "") & "# and #" & Replace(p_Dt2, "#", "") & "#)"
            T = "union (select transferin.type,transferin.sno as Sno ,transferin.sdate as SDate, transferin.invno ,transferin.invdate,transferin.pcode,transferin.gross from  transferin where (" & actsdate & " between #" & Replace(p_Dt1, "#", "") & "# and #" & Replace(p_Dt2, "#", "") & "#))"
            RS7 = Nothing
            RS7 = New ADODB.Recordset
            RS7.Open(SEL & T & " order by " & actsdate & "", myconn, ADODB.CursorTypeEnum.adOpenStatic)
        End If
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            myconn.Close()
            Exit Sub
        End If

        ' MoveFirst is skipped on an empty result; EOF is then already True and the bill loop does
        ' not run.
        If RS7.RecordCount > 0 Then
            RS7.MoveFirst()
        End If
        gsub = 0
        gtot = 0
        Sno = ""
        ' One pass per bill. The per-bill totals (gsub, gtot, amtqty, totaldtot, tot1, tot2,
        ' dtotal, dtotal1, nooftrow) are cleared at the end of each pass, after they have been
        ' written.
        While Not RS7.EOF
            If letterformat = 0 Then
                If pmsUseFastMode = False Then
                    dd = dd + 1
                    dd = RS7.AbsolutePosition
                    td = dd
                    caption = " By Product Date Wise Purchase Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                    ActionCaption = "Gathering Information....."
                    ' The first record opens the progress display. Because this block runs only
                    ' when pmsUseFastMode is False, the ElseIf condition holds for every record
                    ' after the first, so the status is updated once per bill. When
                    ' pmsProcessStatus returns True, the connection is closed and the method exits
                    ' with the grid only partly filled.
                    If Val(td) = 1 Then
                        prgbar2 = pmsSetProcess("Please Wait !!! Preparing Report.....", caption)
                    ElseIf Not (pmsUseFastMode = True AndAlso Val(td) Mod 25 <> 0) OrElse Val(td) = Val(RS7.RecordCount) Then
                        If pmsProcessStatus(prgbar2, ActionCaption) Then
                            If pmsUseFastMode = True Then
                                myform.MSHFlexGrid1.Redraw = True
                            End If
                            myconn.Close()
                            Exit Sub
                        End If
                    End If
                End If
            End If

            ' Rewinds RS and resets the per-bill per-account arrays. rowincr1 ends at n + 1, which
            ' later serves as the exclusive bound of the d loops that write the TOTAL and GRAND
            ' TOTAL triples.
            rowincr1 = 1
            If RS.RecordCount > 0 Then
                RS.MoveFirst()
                While Not RS.EOF
                    gcamt(rowincr1) = RS.Fields("pname").Value
                    hdamt(rowincr1) = 0
                    hshamt(rowincr1) = 0
                    hdgr(rowincr1) = 0
                    tot1 = 0
                    tot2 = 0
                    dtotal = 0
                    dtotal1 = 0

                    rowincr1 = rowincr1 + 1

                    RS.MoveNext()
                End While
            End If

            ' RecNo is the bill's sno. It is trimmed, has single quotes doubled and is quoted to
            ' select this bill's detail lines.
            RecNo = RS7.Fields("sno").Value
            If RS7.Fields("type").Value = "PUR" Then
                If Not IsNothing(RS1) AndAlso RS1.State = ADODB.ObjectStateConstants.adStateOpen Then RS1.Close()
                RS1 = Nothing
                RS1 = New ADODB.Recordset
                RS1.Open("select purchasedetail.* from  purchasedetail where sno =" & "'" & Replace(LTrim(RTrim(RecNo)), "'", "''") & "'", myconn, ADODB.CursorTypeEnum.adOpenStatic)
            ElseIf RS7.Fields("type").Value = "TIN" Then
                If Not IsNothing(RS1) AndAlso RS1.State = ADODB.ObjectStateConstants.adStateOpen Then RS1.Close()
                RS1 = Nothing
                RS1 = New ADODB.Recordset
                RS1.Open("select transferindetail.* from  transferindetail where sno =" & "'" & Replace(LTrim(RTrim(RecNo)), "'", "''") & "'", myconn, ADODB.CursorTypeEnum.adOpenStatic)
            End If
            If RS1.RecordCount > 0 Then
                RS1.MoveFirst()
            End If
            ' Setting Sno to RecNo makes only the first detail line of the bill print the bill
            ' header and supplier; Sno is then blanked, so later lines leave columns 0 to 6 empty.
            Sno = RecNo
            While Not RS1.EOF

                If RecNo = Sno Then
                    Sno = ""
                    ' Column 0 joins type and sno, for example "PUR-15", so purchase and
                    ' transfer-in bills with the same number stay apart.
                    myform.MSHFlexGrid1.set_TextMatrix(ROW, 0, RS7.Fields("type").Value & "-" & RS7.Fields("sno").Value)
                    myform.MSHFlexGrid1.set_TextMatrix(ROW, 1, Format(RS7.Fields("sdate").Value, "dd/MM/yy"))
                    myform.MSHFlexGrid1.set_TextMatrix(ROW, 2, RS7.Fields("invno").Value)
                    myform.MSHFlexGrid1.set_TextMatrix(ROW, 3, Format(RS7.Fields("invdate").Value, "dd/MM/yy"))

                    ' The supplier is looked up by pcode, which is placed unquoted in the query.
                    ' Name, city and bstno fill columns 4 to 6 only when the party exists.
                    S = "Select * from party where pcode=" & RS7.Fields("pcode").Value
                    If Not IsNothing(RS2) AndAlso RS2.State = ADODB.ObjectStateConstants.adStateOpen Then RS2.Close()
                    RS2 = Nothing
                    RS2 = New ADODB.Recordset
                    RS2.Open(S, myconn, ADODB.CursorTypeEnum.adOpenStatic)

                    If RS2.RecordCount > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(ROW, 4, (RS2.Fields("pname").Value).ToString)
                        myform.MSHFlexGrid1.set_TextMatrix(ROW, 5, (RS2.Fields("city").Value).ToString)
                        myform.MSHFlexGrid1.set_TextMatrix(ROW, 6, (RS2.Fields("bstno").Value).ToString)
                    End If
                End If
                ' nooftrow counts the bill's detail lines. Its value after the loop decides
                ' whether totals go on the single line or on a separate TOTAL row.
                nooftrow = nooftrow + 1

                ' The product is looked up by pno1. Its name goes to PRODUCT, and its pno is kept
                ' in dd1 for the P CODE column written after the tax loop.
                S = "Select * from product where pno1=" & RS1.Fields("pno1").Value
                RS3 = Nothing
                RS3 = New ADODB.Recordset
                RS3.Open(S, myconn, ADODB.CursorTypeEnum.adOpenStatic)

                ' x starts at PRODUCT (column 7) and advances once per column whether or not a
                ' value was written, so a missing product or expiry date does not shift the
                ' columns after it.
                x = 7

                If RS3.RecordCount > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(ROW, x, RS3.Fields("pname").Value)
                    x = x + 1
                    dd1 = RS3.Fields("pno").Value
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(ROW, x, "")
                    x = x + 1
                    dd1 = ""
                End If
                ' The company name is the pname of the party whose pcode equals the product's
                ' company field.
                S = "Select * from party where pcode=" & RS3.Fields("company").Value

                If Not IsNothing(RS2) AndAlso RS2.State = ADODB.ObjectStateConstants.adStateOpen Then RS2.Close()
                RS2 = Nothing
                RS2 = New ADODB.Recordset
                RS2.Open(S, myconn, ADODB.CursorTypeEnum.adOpenStatic)

                If RS2.RecordCount > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(ROW, x, (RS2.Fields("pname").Value))
                    x = x + 1
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(ROW, x, "")
                    x = x + 1
                End If

                If Not IsNothing(RS3) Then
                    If RS3.State = ADODB.ObjectStateConstants.adStateOpen Then
                        RS3.Close()
                    End If
                    RS3 = Nothing
                End If

                myform.MSHFlexGrid1.set_TextMatrix(ROW, x, RS1.Fields("batchno").Value)
                x = x + 1

                ' The expiry date is shown as dd/MM/yy when UseDateInDMY is set and as MM/yy
                ' otherwise. A null expiry leaves the cell blank, and x still advances.
                If Not IsDBNull(RS1.Fields("expdate").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(ROW, x, IIf(IsDBNull(RS1.Fields("expdate").Value.ToString), "", Format(RS1.Fields("expdate").Value, If(UseDateInDMY, "dd/MM/yy", "MM/yy"))))
                End If
                x = x + 1
                If RS6.Fields("godown").Value = True Then
                    myform.MSHFlexGrid1.set_TextMatrix(ROW, x, RS1.Fields("godownname").Value)
                    x = x + 1
                End If

                myform.MSHFlexGrid1.set_TextMatrix(ROW, x, RS1.Fields("scheme").Value)
                x = x + 1

                ' ACTUAL RATE shows actualrate when it is positive and otherwise purchaserate +
                ' excise. For example, rate 10 with excise 0.5 and actualrate 0 shows 10.5.
                If RS1.Fields("actualrate").Value > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(ROW, x, DecimalUpto24Num(RS1.Fields("actualrate").Value))
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(ROW, x, DecimalUpto24Num(RS1.Fields("purchaserate").Value + RS1.Fields("excise").Value))
                End If
                x = x + 1

                myform.MSHFlexGrid1.set_TextMatrix(ROW, x, RS1.Fields("qtybilled").Value)
                x = x + 1

                ' A fractional free quantity is shown with one decimal (2.5 stays "2.5"), and a
                ' whole one is shown as stored (3 shows "3").
                If (Int(RS1.Fields("qtyfree").Value) <> RS1.Fields("qtyfree").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(ROW, x, Format(RS1.Fields("qtyfree").Value, "########0.0"))
                    x = x + 1
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(ROW, x, RS1.Fields("qtyfree").Value)
                    x = x + 1
                End If
                myform.MSHFlexGrid1.set_TextMatrix(ROW, x, RS1.Fields("qtyrepl").Value)
                x = x + 1
                ' TOTAL QTY adds billed, free and replacement quantities, for example 10 + 2 + 1 =
                ' 13.
                myform.MSHFlexGrid1.set_TextMatrix(ROW, x, RS1.Fields("qtybilled").Value + RS1.Fields("qtyfree").Value + RS1.Fields("qtyrepl").Value)
                x = x + 1

                myform.MSHFlexGrid1.set_TextMatrix(ROW, x, DecimalUpto24Num(RS1.Fields("purchaserate").Value))
                x = x + 1
                myform.MSHFlexGrid1.set_TextMatrix(ROW, x, Format(RS1.Fields("discountper").Value, "########0.00"))
                x = x + 1
                ' TOTAL AMT is (purchaserate + excise) × qtybilled, so free and replacement units
                ' are not charged: rate 10, excise 0.5 and 4 billed give 42.00.
                myform.MSHFlexGrid1.set_TextMatrix(ROW, x, Format(((RS1.Fields("purchaserate").Value + RS1.Fields("excise").Value) * RS1.Fields("qtybilled").Value), "########0.00"))
                x = x + 1
                ' The same amount goes into amt, which runs for the whole report, and amtqty,
                ' which is cleared per bill and shown on the bill's TOTAL row.
                amt = amt + (((RS1.Fields("purchaserate").Value + RS1.Fields("excise").Value) * RS1.Fields("qtybilled").Value))
                amtqty = amtqty + (((RS1.Fields("purchaserate").Value + RS1.Fields("excise").Value) * RS1.Fields("qtybilled").Value))

                myform.MSHFlexGrid1.set_TextMatrix(ROW, x, Format(RS1.Fields("discountamount").Value, "########0.00"))
                x = x + 1
                ' dtot runs for the whole report, while totaldtot is cleared per bill and shown in
                ' the DISC AMT column of the TOTAL row.
                dtot = dtot + RS1.Fields("discountamount").Value
                totaldtot = totaldtot + RS1.Fields("discountamount").Value
                ' Copies the line values that the tax loop below reads: billed quantity, free
                ' quantity, rate, discount percent and tax plan name.
                tamt = RS1.Fields("total").Value
                totdis = RS1.Fields("discountamount").Value
                totaltax = 0
                taxno = RS1.Fields("taxper").Value
                tqty = RS1.Fields("qtybilled").Value
                tot_qty1 = RS1.Fields("qtyfree").Value
                srate = RS1.Fields("purchaserate").Value
                pdisc = RS1.Fields("discountper").Value
                schondisc = 0
                ' orgmrp is used as the MRP when it is non-zero; otherwise mrp is used. The MRP is
                ' the base for taxonrate 2 and 3.
                schondisc = RS1.Fields("orgmrp").Value
                If schondisc <> 0 Then
                    fmrp = schondisc
                Else
                    fmrp = RS1.Fields("mrp").Value
                End If

                ' exdisper is excise plus CstSuffered per unit. It is added to the taxable base
                ' once per tax plan row, multiplied by the billed quantity.
                exdisper = RS1.Fields("Excise").Value + RS1.Fields("CstSuffered").Value
                If Not IsNothing(RS5) AndAlso RS5.State = ADODB.ObjectStateConstants.adStateOpen Then RS5.Close()
                RS5 = Nothing
                RS5 = New ADODB.Recordset
                ' Loads the line's tax plan rows in orderby order, each joined to its account
                ' party and, when one exists, to a taxplanstructure row that supplies GSTTYPE. The
                ' order matters because each row can compound on the tax of the row before it.
                RS5.Open("select distinct taxplan.*,party.pname as tx, taxplanstructure.GSTTYPE from (taxplan inner join party on taxplan.account=party.pcode) LEFT JOIN taxplanstructure ON party.pcode = taxplanstructure.AccountNo where taxname ='" & Replace(LTrim(RTrim(taxno)), "'", "''") & "' order by orderby", myconn, ADODB.CursorTypeEnum.adOpenStatic)

                If RS5.RecordCount > 0 Then
                    RS5.MoveFirst()
                End If
                ' These per-line tax values are cleared once per detail line so that compounding
                ' and the GST columns start fresh.
                divi = 0
                movseqdis = 0
                jointvat = 0
                taxoneamt = 0
                normaltax = 0
                joint = 0
                totaltax = 0
                taxonamt = 0
                taxAmount = 0
                tot_qtytax = 0
                tot_ontax = 0
                vat5 = 0
                vat6 = 0
                vat7 = 0
                vat8 = 0

                ' Each plan row builds a taxable base, applies its percent, and posts the result
                ' to its account's triple.
                Do While Not RS5.EOF
                    tot_qtytax = tot_qtytax + normaltax

                    surcharge = RS5.Fields("taxsur").Value
                    afbef = RS5.Fields("afterbefore").Value
                    taxonrate = RS5.Fields("taxonrate").Value
                    taxonfree = RS5.Fields("taxonfree").Value
                    TaxCal_On = RS5.Fields("calculateon").Value
                    taxrate = RS5.Fields("lessperonamt").Value

                    ' taxonrate 1 taxes the purchase rate × billed quantity, or × billed + free
                    ' when taxonfree is non-zero. For example, rate 10 with 5 billed and 1 free
                    ' gives 50, or 60 when free units are taxed. The discount is disamt when
                    ' positive, otherwise that base × discount percent / 100.
                    If taxonrate = 1 Then
                        If taxonfree = 0 Then
                            taxAmount = srate * tqty
                            tax1 = srate * tqty
                        Else
                            taxAmount = (srate) * (tqty + tot_qty1)
                            tax1 = (srate) * (tqty + tot_qty1)
                        End If
                        If disamt > 0 Then
                            totdis = disamt
                        Else
                            totdis = ((tax1) * (pdisc) / 100)
                        End If
                    ElseIf taxonrate = 2 Then
                        ' taxonrate 2 taxes MRP × quantity and uses no discount.
                        If taxonfree = 0 Then
                            taxAmount = fmrp * tqty
                        Else
                            taxAmount = fmrp * (tqty + tot_qty1)
                        End If
                        totdis = 0
                    ElseIf taxonrate = 3 Then
                        If taxonfree = 0 Then
                            taxAmount = ((100 / (100 + Val(RS5.Fields("percent").Value))) * fmrp) * tqty
                        Else
                            taxAmount = ((100 / (100 + Val(RS5.Fields("percent").Value))) * fmrp) * (tqty + tot_qty1)
                        End If
                        totdis = 0
                    End If

                    ' Unless calculateon is 2, the previous plan row's tax (normaltax, still
                    ' holding it here) is added to the base. This makes a row tax on top of the
                    ' earlier tax.
                    If TaxCal_On = 2 Then
                        taxAmount = taxAmount
                    Else
                        taxAmount = taxAmount + normaltax
                    End If
                    ' lessperonamt cuts the base by that percent, for example 1000 with 30 becomes
                    ' 700.
                    If taxrate <> 0 Then
                        taxAmount = taxAmount - (taxAmount * taxrate / 100)
                    End If

                    If exdisper <> 0 Then
                        taxAmount = taxAmount + (exdisper * tqty)
                    End If
                    If disper > 0 Then
                        totdis = totdis - (totdis * disper / 100)
                    End If
                    ' normaltax has been used for compounding, so it is cleared to hold this row's
                    ' own tax.
                    normaltax = 0
                    taxableAMOUNT = taxAmount
                    taxoneamt = taxableAMOUNT
                    ' Only rows whose percent is zero or more produce tax and reach the account
                    ' columns; the others only move the base values above.
                    If (Val(RS5.Fields("percent").Value) >= 0) Then
                        ' With taxsur 2, the row is taxed on earlier tax rather than on the base:
                        ' on joint (the first tax found on this line) when calculateon is 2, and
                        ' otherwise on totaltax.
                        If RS5.Fields("taxsur").Value = 2 Then
                            If (TaxCal_On) = 2 Then
                                taxoneamt = joint
                            Else
                                taxoneamt = totaltax
                            End If
                        End If

                        ' afterbefore 1 taxes the amount after the discount. For example, base
                        ' 1000, discount 50 and 5% give 950 × 5 / 100 = 47.50 of tax, and divi,
                        ' shown as ON AMT, is 950.
                        If RS5.Fields("afterbefore").Value = 1 Then
                            If RS5.Fields("taxsur").Value = 3 Then
                                ' taxsur 3 puts its amount into taxonamt and joint1 and lowers
                                ' taxableAMOUNT by it. normaltax stays zero, so this row shows no
                                ' tax of its own.
                                taxonamt = totaltax - taxonamt + ((taxoneamt - totdis) * RS5.Fields("percent").Value / 100)
                                joint1 = joint1 + ((taxoneamt - totdis) * RS5.Fields("percent").Value / 100)
                                taxableAMOUNT = taxableAMOUNT - ((taxoneamt - totdis) * RS5.Fields("percent").Value / 100)
                            Else
                                ' totaltax takes this row's tax after taking off taxonamt, which
                                ' stays zero unless an earlier row had taxsur 3.
                                totaltax = totaltax - taxonamt + ((taxoneamt - totdis) * RS5.Fields("percent").Value / 100)
                                normaltax = normaltax + ((taxoneamt - totdis) * RS5.Fields("percent").Value / 100)
                                taxableAMOUNT = taxableAMOUNT + ((taxoneamt - totdis) * RS5.Fields("percent").Value / 100)
                                divi = taxoneamt - totdis
                            End If
                        Else
                            If RS5.Fields("taxsur").Value = 3 Then
                                taxonamt = totaltax - taxonamt + ((taxoneamt - totdis) * RS5.Fields("percent").Value / 100)
                                joint1 = joint1 + ((taxoneamt - totdis) * RS5.Fields("percent").Value / 100)
                                taxableAMOUNT = taxableAMOUNT - ((taxoneamt - totdis) * RS5.Fields("percent").Value / 100)
                            Else
                                ' Here the discount is not taken off: base 1000 at 5% gives 50 of
                                ' tax, and divi is 1000.
                                totaltax = totaltax - taxonamt + ((taxoneamt) * RS5.Fields("percent").Value / 100)
                                normaltax = normaltax + ((taxoneamt) * RS5.Fields("percent").Value / 100)
                                taxableAMOUNT = taxableAMOUNT + ((taxoneamt) * RS5.Fields("percent").Value / 100)
                                divi = taxoneamt
                            End If
                        End If
                        ' joint holds the first non-zero tax on the line, which later taxsur 2
                        ' rows with calculateon 2 use as their base.
                        If joint = 0 Then
                            joint = normaltax
                        End If
                        If RS5.Fields("taxsur").Value = 1 Then
                            taxoneamt = taxableAMOUNT
                        Else
                            If RS5.Fields("taxsur").Value = 3 Then
                                taxoneamt = taxableAMOUNT
                            End If
                        End If
                        framt = 0

                        ' A positive TAXINQTY replaces the percentage tax with a per-unit amount:
                        ' 10 billed at 2 gives 20. divi is left as it was.
                        framt = IIf(IsDBNull(RS5.Fields("TAXINQTY").Value), 0, RS5.Fields("TAXINQTY").Value)
                        If framt > 0 Then
                            normaltax = 0
                            normaltax = tqty * RS5.Fields("TAXINQTY").Value
                        End If

                        ' RS2 is the plan row's account party. Its pname is compared with the
                        ' names in RS to find the triple this tax belongs to.
                        S = "Select * from party where pcode=" & RS5.Fields("account").Value
                        If Not IsNothing(RS2) AndAlso RS2.State = ADODB.ObjectStateConstants.adStateOpen Then RS2.Close()
                        RS2 = Nothing
                        RS2 = New ADODB.Recordset
                        RS2.Open(S, myconn, ADODB.CursorTypeEnum.adOpenStatic)
                        vat3 = 0
                        rowincr1 = 1
                        ' Starts at the first party triple, which is the column just after DISC
                        ' AMT.
                        If RS6.Fields("godown").Value = True Then
                            x = 22
                        Else
                            x = 21
                        End If

                        If RS.RecordCount > 0 Then
                            RS.MoveFirst()
                        End If
                        ' Walks RS in header order. rowincr1 and x advance together, so the
                        ' matching party's array index and columns line up. A party whose name
                        ' does not match only moves x on by three.
                        Do While Not RS.EOF
                            If RS2.Fields("pname").Value = RS.Fields("pname").Value Then
                                ' GST amounts are collected only when taxplanstructure has rows
                                ' and this plan row has a GSTTYPE. Each amount is rounded to two
                                ' places through Format and Val, and GSTTYPE 2, 0, 1 and 4 are
                                ' shown in the CGST, SGST, IGST and CESS columns respectively.
                                ' vat5 to vat8 are per line, tot1, tot2, dtotal and dtotal1 are
                                ' per bill, and EXC, vatoth1, vatoth2 and DELTOT cover the whole
                                ' report.
                                If RS8.Fields("mr").Value > 0 Then
                                    If Not IsDBNull(RS5.Fields("GSTTYPE").Value) Then
                                        If Val(RS5.Fields("GSTTYPE").Value) = 0 Then
                                            vat6 = Val(vat6) + Val(Format(Val(normaltax), "########0.00"))
                                            tot2 = tot2 + Val(vat6)
                                            vatoth1 = Val(vatoth1) + Val(Format(Val(normaltax), "########0.00"))
                                        ElseIf Val(RS5.Fields("GSTTYPE").Value) = 1 Then
                                            vat7 = Val(vat7) + Val(Format(Val(normaltax), "########0.00"))
                                            dtotal = dtotal + Val(vat7)
                                            vatoth2 = Val(vatoth2) + Val(Format(Val(normaltax), "########0.00"))
                                        ElseIf Val(RS5.Fields("GSTTYPE").Value) = 2 Then
                                            vat5 = Val(vat5) + Val(Format(Val(normaltax), "########0.00"))
                                            tot1 = tot1 + Val(vat5)
                                            EXC = Val(EXC) + Val(Format(Val(normaltax), "########0.00"))
                                        ElseIf Val(RS5.Fields("GSTTYPE").Value) = 4 Then
                                            vat8 = Val(vat8) + Val(Format(Val(normaltax), "########0.00"))
                                            dtotal1 = dtotal1 + Val(vat8)
                                            DELTOT = Val(DELTOT) + Val(Format(Val(normaltax), "########0.00"))
                                        End If
                                    End If
                                End If
                                ' The triple gets the taxed amount, the tax, and a third value
                                ' built from them.
                                myform.MSHFlexGrid1.set_TextMatrix(ROW, x, Format(divi, "########0.00"))
                                x = x + 1

                                myform.MSHFlexGrid1.set_TextMatrix(ROW, x, Format(normaltax, "########0.00"))
                                x = x + 1
                                ' ontype is not assigned in this method, so it stays 0 and the
                                ' Else branch writes divi + normaltax. For example, 950 + 47.50
                                ' gives 997.50.
                                If ontype = 1 Then
                                    myform.MSHFlexGrid1.set_TextMatrix(ROW, x, Format(RS1.Fields("amount").Value + normaltax, "########0.00"))
                                ElseIf ontype = 2 Then
                                    myform.MSHFlexGrid1.set_TextMatrix(ROW, x, Format(RS1.Fields("amount").Value - RS1.Fields("discount").Value + normaltax, "########0.00"))
                                Else
                                    myform.MSHFlexGrid1.set_TextMatrix(ROW, x, Format(divi + normaltax, "########0.00"))
                                End If
                                x = x + 1
                                ' These columns are overwritten on every matching plan row with
                                ' the line's running vat5 to vat8. After the last row they hold
                                ' the line's full amount for each GST type.
                                myform.MSHFlexGrid1.set_TextMatrix(ROW, myform.MSHFlexGrid1.get_Cols - 4, Format(vat5, "########0.00"))
                                myform.MSHFlexGrid1.set_TextMatrix(ROW, myform.MSHFlexGrid1.get_Cols - 3, Format(vat6, "########0.00"))
                                myform.MSHFlexGrid1.set_TextMatrix(ROW, myform.MSHFlexGrid1.get_Cols - 2, Format(vat7, "########0.00"))
                                myform.MSHFlexGrid1.set_TextMatrix(ROW, myform.MSHFlexGrid1.get_Cols - 1, Format(vat8, "########0.00"))

                                ' The per-bill arrays and gsub/gtot add values rounded to two
                                ' places, while grgdtot, grtot and hgrtot add the unrounded values
                                ' for the grand total row.
                                hdamt(rowincr1) = hdamt(rowincr1) + Format(normaltax, "########0.00")
                                hshamt(rowincr1) = hshamt(rowincr1) + Format(divi, "########0.00")
                                gsub = gsub + CDbl(Format(divi, "########0.00"))
                                gtot = gtot + CDbl(Format(normaltax, "########0.00"))
                                hdgr(rowincr1) = hdgr(rowincr1) + Format(divi + normaltax, "########0.00")
                                grgdtot(rowincr1) = grgdtot(rowincr1) + Val(normaltax)
                                grtot(rowincr1) = grtot(rowincr1) + Val(divi)
                                hgrtot(rowincr1) = hgrtot(rowincr1) + Val(divi + normaltax)
                            Else
                                ' Skips the three columns of a party that is not this plan row's
                                ' account.
                                x = x + 3
                            End If
                            rowincr1 = rowincr1 + 1
                            RS.MoveNext()
                        Loop

                    End If

                    RS5.MoveNext()
                Loop
                ' P CODE is the sixth column from the end, whether or not a taxplan row set x.
                x = myform.MSHFlexGrid1.get_Cols - 6
                myform.MSHFlexGrid1.set_TextMatrix(ROW, x, dd1.ToString)
                RS1.MoveNext()
                ' Adds a row together with each ROW step, keeping a spare row below the one being
                ' filled.
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                ROW = ROW + 1
            End While
            ' RS5 and RS2 are closed once per bill, after all its lines are done, and are reopened
            ' on the next use.
            If Not IsNothing(RS5) Then
                If RS5.State = ADODB.ObjectStateConstants.adStateOpen Then
                    RS5.Close()
                End If
                RS5 = Nothing
            End If

            If Not IsNothing(RS2) Then
                If RS2.State = ADODB.ObjectStateConstants.adStateOpen Then
                    RS2.Close()
                End If
                RS2 = Nothing
            End If

            ' A single-line bill gets its ON AMT(T), TOTAL TAX and GROSS values on that same line
            ' instead of on a separate TOTAL row.
            If nooftrow = 1 Then
                myform.MSHFlexGrid1.set_TextMatrix(ROW - 1, myform.MSHFlexGrid1.get_Cols - 8, Format(gsub, "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(ROW - 1, myform.MSHFlexGrid1.get_Cols - 7, Format(gtot, "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(ROW - 1, myform.MSHFlexGrid1.get_Cols - 5, Format(RS7.Fields("gross").Value, "########0.00"))
            End If

            ' A bill with two or more lines gets an extra bold TOTAL row. A bill with no detail
            ' lines gets neither, but its gross is still added to the grand total.
            If nooftrow > 1 Then
                myform.mshflexgrid1.row = ROW
                myform.mshflexgrid1.col = 4
                myform.mshflexgrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(ROW, 4, "TOTAL : ")

                ' Picks the TOTAL AMT column (19, or 20 with godown); DISC AMT is the next column.
                If RS6.Fields("godown").Value = True Then
                    beforepur = 20
                Else
                    beforepur = 19
                End If

                myform.mshflexgrid1.row = ROW
                myform.mshflexgrid1.col = beforepur
                myform.mshflexgrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(ROW, beforepur, Format(Val(amtqty), "########0.00"))

                beforepur = beforepur + 1

                myform.mshflexgrid1.row = ROW
                myform.mshflexgrid1.col = beforepur
                myform.mshflexgrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(ROW, beforepur, Format(Val(totaldtot), "########0.00"))

                If RS.RecordCount > 0 Then
                    RS.MoveFirst()
                End If

                snoPRN = 0

                d = 1

                If RS6.Fields("godown").Value = True Then
                    x = 22
                Else
                    x = 21
                End If

                ' Writes the bill's per-party ON AMT, tax and sum triples, starting at the same
                ' column as the line rows.
                Do While d < rowincr1
                    myform.mshflexgrid1.row = ROW
                    myform.mshflexgrid1.col = x
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(ROW, x, Format(Val(hshamt(d)), "########0.00"))

                    x = x + 1

                    myform.mshflexgrid1.row = ROW
                    myform.mshflexgrid1.col = x
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(ROW, x, Format(Val(hdamt(d)), "########0.00"))

                    x = x + 1

                    myform.mshflexgrid1.row = ROW
                    myform.mshflexgrid1.col = x
                    myform.mshflexgrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(ROW, x, Format(Val(hdgr(d)), "########0.00"))

                    x = x + 1
                    d = d + 1
                Loop

                myform.mshflexgrid1.row = ROW
                myform.mshflexgrid1.col = x
                myform.mshflexgrid1.cellfontbold = True
                ' After n triples, x reaches Cols-8, so gsub lands in ON AMT(T) and gtot in TOTAL
                ' TAX.
                myform.MSHFlexGrid1.set_TextMatrix(ROW, x, Format(Val(gsub), "########0.00"))

                x = x + 1

                myform.mshflexgrid1.row = ROW
                myform.mshflexgrid1.col = x
                myform.mshflexgrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(ROW, x, Format(Val(gtot), "########0.00"))

                ' Adding 2 skips P CODE, so the bill's gross goes into GROSS at Cols-5.
                x = x + 2

                myform.mshflexgrid1.row = ROW
                myform.mshflexgrid1.col = x
                myform.mshflexgrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(ROW, x, Format(Val(RS7.Fields("gross").Value), "########0.00"))

                x = x + 1

                myform.mshflexgrid1.row = ROW
                myform.mshflexgrid1.col = myform.MSHFlexGrid1.get_Cols - 4
                myform.mshflexgrid1.cellfontbold = True
                ' The GST columns show the bill totals tot1, tot2, dtotal and dtotal1, in CGST,
                ' SGST, IGST and CESS order.
                myform.MSHFlexGrid1.set_TextMatrix(ROW, myform.MSHFlexGrid1.get_Cols - 4, Format(tot1, "########0.00"))

                myform.mshflexgrid1.row = ROW
                myform.mshflexgrid1.col = myform.MSHFlexGrid1.get_Cols - 3
                myform.mshflexgrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(ROW, myform.MSHFlexGrid1.get_Cols - 3, Format(tot2, "########0.00"))

                myform.mshflexgrid1.row = ROW
                myform.mshflexgrid1.col = myform.MSHFlexGrid1.get_Cols - 2
                myform.mshflexgrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(ROW, myform.MSHFlexGrid1.get_Cols - 2, Format(dtotal, "########0.00"))

                myform.mshflexgrid1.row = ROW
                myform.mshflexgrid1.col = myform.MSHFlexGrid1.get_Cols - 1
                myform.mshflexgrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(ROW, myform.MSHFlexGrid1.get_Cols - 1, Format(dtotal1, "########0.00"))

                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                ROW = ROW + 1
            End If

            ' The bill's totals are added to the report totals before the per-bill values are
            ' cleared for the next bill.
            grandsub = grandsub + gsub
            grandtot = grandtot + gtot
            grossamt = grossamt + RS7.Fields("gross").Value
            amtqty = 0
            totaldtot = 0
            billqty = 0
            billtot = 0
            nooftrow = 0
            billvat = 0
            gsub = 0
            gtot = 0
            tot1 = 0
            tot2 = 0
            dtotal = 0
            dtotal1 = 0

            RS7.MoveNext()
        End While

        If Not IsNothing(RS1) Then
            If RS1.State = ADODB.ObjectStateConstants.adStateOpen Then
                RS1.Close()
            End If
            RS1 = Nothing
        End If
        If Not IsNothing(RS7) Then
            If RS7.State = ADODB.ObjectStateConstants.adStateOpen Then
                RS7.Close()
            End If
            RS7 = Nothing
        End If
        ' Adds the report-wide running amounts into their grand accumulators, then clears them.
        grantot = grantot + amt
        totaldis = totaldis + dtot
        totalamtqty = totalamtqty + totalamount
        totalvat1 = totalvat1 + tax1
        grosstot = grosstot + grossvat
        amt = 0
        dtot = 0
        totalamount = 0
        tax1 = 0
        grossvat = 0
        ' Leaves one blank row before GRAND TOTAL. Rows was ROW + 2, so this ROW is now the last
        ' row of the grid.
        ROW = ROW + 1
        myform.mshflexgrid1.row = ROW
        myform.mshflexgrid1.col = 4
        myform.mshflexgrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(ROW, 4, "GRAND TOTAL : ")

        If RS.RecordCount > 0 Then
            RS.MoveFirst()
        End If

        snoPRN = 0
        d = 1

        If RS6.Fields("godown").Value = True Then
            x = 22
        Else
            x = 21
        End If

        ' Writes the report-wide per-party triples from grtot, grgdtot and hgrtot, in the same
        ' column order as the bill TOTAL rows.
        Do While d < rowincr1
            myform.mshflexgrid1.row = ROW
            myform.mshflexgrid1.col = x
            myform.mshflexgrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(ROW, x, Format(Val(grtot(d)), "########0.00"))

            x = x + 1

            myform.mshflexgrid1.row = ROW
            myform.mshflexgrid1.col = x
            myform.mshflexgrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(ROW, x, Format(Val(grgdtot(d)), "########0.00"))

            x = x + 1

            myform.mshflexgrid1.row = ROW
            myform.mshflexgrid1.col = x
            myform.mshflexgrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(ROW, x, Format(Val(hgrtot(d)), "########0.00"))

            x = x + 1
            d = d + 1
        Loop

        ' Closes the shared recordsets once no later step reads them; RS6 and RS are last used by
        ' the godown check and the party walk just above.
        If Not IsNothing(RS6) Then
            If RS6.State = ADODB.ObjectStateConstants.adStateOpen Then
                RS6.Close()
            End If
            RS6 = Nothing
        End If
        If Not IsNothing(RS) Then
            If RS.State = ADODB.ObjectStateConstants.adStateOpen Then
                RS.Close()
            End If
            RS = Nothing
        End If
        If Not IsNothing(RS8) Then
            If RS8.State = ADODB.ObjectStateConstants.adStateOpen Then
                RS8.Close()
            End If
            RS8 = Nothing
        End If
        If Not IsNothing(RS4) Then
            If RS4.State = ADODB.ObjectStateConstants.adStateOpen Then
                RS4.Close()
            End If
            RS4 = Nothing
        End If

        myform.mshflexgrid1.row = ROW
        myform.mshflexgrid1.col = x
        myform.mshflexgrid1.cellbackcolor = Color.Yellow
        ' x has reached ON AMT(T) again, so grandsub and grandtot fill ON AMT(T) and TOTAL TAX,
        ' and grossamt goes into GROSS after P CODE is skipped.
        myform.MSHFlexGrid1.set_TextMatrix(ROW, x, Format(Val(grandsub), "########0.00"))

        x = x + 1

        myform.mshflexgrid1.row = ROW
        myform.mshflexgrid1.col = x
        myform.mshflexgrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(ROW, x, Format(Val(grandtot), "########0.00"))

        x = x + 2

        myform.mshflexgrid1.row = ROW
        myform.mshflexgrid1.col = x
        myform.mshflexgrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(ROW, x, Format(Val(grossamt), "########0.00"))

        myform.mshflexgrid1.row = ROW
        myform.mshflexgrid1.col = myform.MSHFlexGrid1.get_Cols - 4
        myform.mshflexgrid1.cellbackcolor = Color.Yellow
        ' The GST grand totals come from the report-wide EXC, vatoth1, vatoth2 and DELTOT, shown
        ' in the CGST, SGST, IGST and CESS columns.
        myform.MSHFlexGrid1.set_TextMatrix(ROW, myform.MSHFlexGrid1.get_Cols - 4, Format(EXC, "########0.00"))

        myform.mshflexgrid1.row = ROW
        myform.mshflexgrid1.col = myform.MSHFlexGrid1.get_Cols - 3
        myform.mshflexgrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(ROW, myform.MSHFlexGrid1.get_Cols - 3, Format(vatoth1, "########0.00"))

        myform.mshflexgrid1.row = ROW
        myform.mshflexgrid1.col = myform.MSHFlexGrid1.get_Cols - 2
        myform.mshflexgrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(ROW, myform.MSHFlexGrid1.get_Cols - 2, Format(vatoth2, "########0.00"))

        myform.mshflexgrid1.row = ROW
        myform.mshflexgrid1.col = myform.MSHFlexGrid1.get_Cols - 1
        myform.mshflexgrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(ROW, myform.MSHFlexGrid1.get_Cols - 1, Format(DELTOT, "########0.00"))

        myform.mshflexgrid1.rows = myform.mshflexgrid1.rows + 1
        ROW = ROW + 1

        ' Closes the progress display opened for the first bill. prgbar2 stays zero when no
        ' progress was shown.
        pmsCloseProcess(prgbar2)
        ' Logs the run with the form title and the first 200 characters of the heading, which
        ' includes the date range.
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        myconn.Close()
        RS7 = Nothing
        RS1 = Nothing
        RS3 = Nothing
        RS = Nothing
        RS2 = Nothing
        RS4 = Nothing
        RS5 = Nothing
        RS6 = Nothing
        RS8 = Nothing

        ' Forces a collection so that the released ADODB objects are finalised.
        GC.Collect()

    End Sub
End Class
