Partial Public Class ReportEssNet

    ''' <summary>
    ''' Fills MSHFlexGrid1 on myform with challan lines for every party in each district listed in
    ''' P_TCOM, dated between p_Dt1 and p_Dt2. It adds totals per challan, party and district, then
    ''' the breakage/expiry and sales-return credits and the net. cdt1 and cdt2 are used only in the
    ''' captions, and a nonzero letterformat hides the form and skips the progress dialog.
    ''' </summary>
    Public Sub ChallanAnalysisByChallanHead(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TCOM As Object, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' With this in force, any statement that raises an error is skipped and execution goes on
        ' with the next one rather than stopping the report.
        On Error Resume Next

        Dim LogError As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim n, q, mprocess, d As Integer
        Dim u, ActChn As Long
        Dim PrevInv, m, chn, strsql, By, pc, PDT As String
        Dim Tamt, Tnetamt, Camt, Tamt1, Tnetamt1, Gamt, Gnetamt, Gamt1, Gamt2, Deamt As Double
        Dim Tamt3, Tnetamt3, Tamt4, Tnetamt4, Tamt5 As Double
        Dim BrAmt, BrTax, BrDisc, BrTotal, BrNet, SrAmt, SrTax, SrDisc, SrTotal, SrNet As Double
        Dim Rs1 As New ADODB.Recordset
        Dim Rs2 As New ADODB.Recordset
        Dim Rs3 As New ADODB.Recordset
        Dim Rs4 As New ADODB.Recordset
        Dim Rs5 As New ADODB.Recordset
        Dim Rs6 As New ADODB.Recordset


        Dim Myheading(18) As String

        myform.Text = "SALE REPORT, PACK/CHALLAN/SALE, BY CHALLAN HQtr WISE"
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, (CType(myform.Label3.Font.size, Single)), FontStyle.Bold)
        myform.Label3.Text = " By Challan HQtr Wise, Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        ' With letterformat 0 the form is shown; any other value keeps it hidden while the grid is
        ' filled.
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        With myform
            Myheading(1) = "CH NO"
            Myheading(2) = "CH DATE"
            Myheading(3) = "PARTY / HQtr"
            Myheading(4) = "PRODUCT"
            Myheading(5) = BatchName(constring)
            Myheading(6) = "QTY"
            Myheading(7) = "FREE"
            Myheading(8) = "RPL"
            Myheading(9) = "RATE"
            Myheading(10) = "NET AMT"
            Myheading(11) = "DISC %"
            Myheading(12) = "TAX PLAN"
            Myheading(13) = "AMT"
            Myheading(14) = "NET AMT"

            Tamt = 0
            Tnetamt = 0
            Camt = 0
            Tamt1 = 0
            Gamt = 0
            Gnetamt = 0
            Gamt1 = 0
            Gamt2 = 0
            Deamt = 0
            Tamt3 = 0
            Tnetamt3 = 0
            Tamt4 = 0
            Tnetamt4 = 0
            Tamt5 = 0
            Tnetamt1 = 0

            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.set_Cols(14)
            .MSHFlexGrid1.Fixedrows = 1
            n = 0

            n = 1
            ' Heading slots 1 to 14 go to grid columns 0 to 13.
            For n = 1 To 14
                .MSHFlexGrid1.set_TextMatrix(0, n - 1, Myheading(n))

            Next n

            .MSHFlexGrid1.set_ColWidth(0, 900)
            .MSHFlexGrid1.set_ColWidth(1, 1100)
            .MSHFlexGrid1.set_ColWidth(2, 2800)
            .MSHFlexGrid1.set_ColWidth(3, 2800)
            .MSHFlexGrid1.set_ColWidth(4, 1200)
            .MSHFlexGrid1.set_ColWidth(5, 1000)
            .MSHFlexGrid1.set_ColWidth(6, 1000)
            .MSHFlexGrid1.set_ColWidth(7, 1000)
            .MSHFlexGrid1.set_ColWidth(8, 1000)
            .MSHFlexGrid1.set_ColWidth(9, 1500)
            .MSHFlexGrid1.set_ColWidth(10, 1200)
            .MSHFlexGrid1.set_ColWidth(11, 1200)
            .MSHFlexGrid1.set_ColWidth(12, 1200)
            .MSHFlexGrid1.set_ColWidth(13, 1500)

            ' Alignment 1 is left-centre, used for the text columns, and 7 is right-centre, used
            ' for the numeric columns, in both the header and the body.
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
            .MSHFlexGrid1.set_ColAlignment(2, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
            .MSHFlexGrid1.set_ColAlignment(3, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
            .MSHFlexGrid1.set_ColAlignment(4, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(4, 1)
            .MSHFlexGrid1.set_ColAlignment(5, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(5, 7)
            .MSHFlexGrid1.set_ColAlignment(6, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(6, 7)
            .MSHFlexGrid1.set_ColAlignment(7, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(7, 7)
            .MSHFlexGrid1.set_ColAlignment(8, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(8, 7)
            .MSHFlexGrid1.set_ColAlignment(9, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(9, 7)
            .MSHFlexGrid1.set_ColAlignment(10, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(10, 7)
            .MSHFlexGrid1.set_ColAlignment(11, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(11, 7)
            .MSHFlexGrid1.set_ColAlignment(12, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(12, 7)
            .MSHFlexGrid1.set_ColAlignment(13, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(13, 7)


            n = 1
            ' Only numeric tokens of P_TCOM reach the IN clause. When none remain, the report
            ' stops with a message and adds no data rows.
            If P_TCOM = "" OrElse DistrictNoList(P_TCOM) = "" Then
                MsgBox("No Record")
                cn.Close()
                Exit Sub
            Else
                strsql = "SELECT DISTRICT.DISTRICTNAME,DISTRICT.DISTRICTNO FROM DISTRICT WHERE DISTRICTNO IN(" & DistrictNoList(P_TCOM) & ") ORDER BY DISTRICTNAME"

                Rs6 = Nothing
                Rs6 = New ADODB.Recordset
                ' A static cursor (3) is used so that RecordCount and AbsolutePosition hold real
                ' values for the progress handling below.
                Rs6.Open(strsql, cn, 3)

                If Rs6.RecordCount > 0 Then Rs6.MoveFirst()
                ActChn = Rs6.RecordCount
                Do Until RsDone(Rs6)
                    If letterformat = 0 Then
                        ' AbsolutePosition is 1-based, so the progress dialog is created only for
                        ' the first district. Each later district polls it and leaves the routine
                        ' when the poll returns True.
                        mprocess = Rs6.AbsolutePosition
                        u = mprocess

                        By = "By Challan HQtr Wise, Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

                        If Val(u) = 1 Then

                            q = pmsSetProcess("Please Wait !!! Preparing Report.....", By)
                        Else
                            If pmsProcessStatus(q, "") Then
                                Rs6.Close()
                                cn.Close()
                                Exit Sub
                            End If
                        End If
                        PDT = "Gathering Information....."
                    End If

                    ' District sums restart for each district. Party and challan sums are already
                    ' zero here because they are cleared after each roll-up.
                    Tamt3 = 0
                    Tnetamt3 = 0
                    Tamt4 = 0
                    Tnetamt4 = 0
                    Tamt5 = 0
                    ' The row counter n and the grid's row count move together so that Rows always
                    ' equals n + 1. Every write lands on row n, which already exists, and a row is
                    ' added each time n advances, which keeps that true.
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                    n = n + 1

                    chn = Rs6.Fields("DISTRICTNO").Value

                    ' Cellfontbold and CellBackColor act on the current cell, so Row and Col must
                    ' be set first.
                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 2
                    .MSHFlexGrid1.Cellfontbold = True
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(n, 2, Rs6.Fields("DISTRICTNAME").Value)
                    n = n + 1
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                    strsql = "Select party.* from party where partydistrict=" & LTrim(RTrim(Str(chn))) & " ORDER BY pname"

                    Rs1 = Nothing
                    Rs1 = New ADODB.Recordset
                    Rs1.Open(strsql, cn, 3)
                    If Rs1.RecordCount > 0 Then Rs1.MoveFirst()

                    Do Until RsDone(Rs1)
                        pc = Rs1.Fields("pcode").Value

                        strsql = "Select pack.*,party.pname from pack LEFT JOIN party On party.pcode=pack.pcode where " & _
                        "invdate between ? And ?  And PACK.pcode=" & LTrim(RTrim(Str(pc))) & " ORDER BY invdate,val(invno)"
                        Rs2 = Nothing
                        Rs2 = OpenByDateRange(cn, strsql, p_Dt1, p_Dt2)

                        PrevInv = ""
                        If Rs2.RecordCount > 0 Then Rs2.MoveFirst()

                        ' A party with no challans in the range adds no rows and no "P TOTAL"
                        ' line.
                        If Rs2.RecordCount > 0 Then

                            Do Until RsDone(Rs2)

                                m = Rs2.Fields("invno").Value

                                ' Apostrophes in the challan number are doubled so the value stays
                                ' inside the quoted SQL literal.
                                strsql = "Select packdetail.*,PRODUCT.PNAME As PNAME from packdetail LEFT JOIN product On product.pno1=packdetail.pno1 WHERE INVNO ='" & Replace(LTrim(RTrim(m)), "'", "''") & "'"
                                Rs3 = Nothing
                                Rs3 = New ADODB.Recordset
                                Rs3.Open(strsql, cn, 3)
                                If Rs3.RecordCount > 0 Then Rs3.MoveFirst()

                                Do Until RsDone(Rs3)
                                    ' The challan number, date and party name are written only on
                                    ' the first detail line of each challan. PrevInv is cleared
                                    ' for each party.
                                    If PrevInv <> m Then
                                        PrevInv = m
                                        .MSHFlexGrid1.set_TextMatrix(n, 0, LTrim(RTrim(Rs2.Fields("invno").Value)))
                                        .MSHFlexGrid1.set_TextMatrix(n, 1, Format(Rs2.Fields("invdate").Value, "dd/MM/yy"))
                                        .MSHFlexGrid1.set_TextMatrix(n, 2, Rs2.Fields("pname").Value)
                                    End If

                                    .MSHFlexGrid1.set_TextMatrix(n, 3, Rs3.Fields("pname").Value)
                                    .MSHFlexGrid1.set_TextMatrix(n, 4, Rs3.Fields("batchno").Value)

                                    ' A fractional quantity is shown with one decimal, so 2.5
                                    ' appears as "2.5", while a whole one is written as is, so 3
                                    ' appears as "3". The free and replacement columns follow the
                                    ' same rule.
                                    If Int(Rs3.Fields("quantity").Value) - Rs3.Fields("quantity").Value <> 0 Then
                                        .MSHFlexGrid1.set_TextMatrix(n, 5, Format(Rs3.Fields("quantity").Value, "########0.0"))
                                    Else
                                        .MSHFlexGrid1.set_TextMatrix(n, 5, Rs3.Fields("quantity").Value)
                                    End If
                                    If Int(Rs3.Fields("freequantity").Value) - Rs3.Fields("freequantity").Value <> 0 Then
                                        .MSHFlexGrid1.set_TextMatrix(n, 6, Format(Rs3.Fields("freequantity").Value, "########0.0"))
                                    Else
                                        .MSHFlexGrid1.set_TextMatrix(n, 6, Rs3.Fields("freequantity").Value)
                                    End If
                                    If Int(Rs3.Fields("repqty").Value) - Rs3.Fields("repqty").Value <> 0 Then
                                        .MSHFlexGrid1.set_TextMatrix(n, 7, Format(Rs3.Fields("repqty").Value, "########0.0"))
                                    Else
                                        .MSHFlexGrid1.set_TextMatrix(n, 7, Rs3.Fields("repqty").Value)
                                    End If
                                    .MSHFlexGrid1.set_TextMatrix(n, 8, DecimalUpto24Num(CDbl(Rs3.Fields("rate").Value)))

                                    .MSHFlexGrid1.set_TextMatrix(n, 9, Format(Rs3.Fields("rate").Value * Rs3.Fields("quantity").Value, "########0.00"))
                                    Tamt = Tamt + Rs3.Fields("rate").Value * Rs3.Fields("quantity").Value
                                    d = 0
                                    .MSHFlexGrid1.set_TextMatrix(n, 10, Format(Rs3.Fields("discount").Value, "########0.00"))
                                    Tnetamt = Tnetamt + Rs3.Fields("discount").Value

                                    .MSHFlexGrid1.set_TextMatrix(n, 11, Format(Rs3.Fields("tax").Value, "########0.00"))
                                    Camt = Camt + Rs3.Fields("tax").Value

                                    ' Column 12 is rate × quantity − discount + tax, and column 13
                                    ' is the same without tax; the discount is subtracted as an
                                    ' amount. Example: rate 12.5, quantity 4, discount 5 and tax
                                    ' 2.7 give 50 in column 9, 47.7 in column 12 and 45 in column
                                    ' 13.
                                    .MSHFlexGrid1.set_TextMatrix(n, 12, Format(Rs3.Fields("rate").Value * Rs3.Fields("quantity").Value - Rs3.Fields("discount").Value + Rs3.Fields("tax").Value, "########0.00"))

                                    Tamt1 = Tamt1 + Rs3.Fields("rate").Value * Rs3.Fields("quantity").Value - Rs3.Fields("discount").Value + Rs3.Fields("tax").Value
                                    .MSHFlexGrid1.set_TextMatrix(n, 13, Format(Rs3.Fields("rate").Value * Rs3.Fields("quantity").Value - Rs3.Fields("discount").Value, "########0.00"))
                                    Tnetamt1 = Tnetamt1 + Rs3.Fields("rate").Value * Rs3.Fields("quantity").Value - Rs3.Fields("discount").Value

                                    Rs3.MoveNext()
                                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                                    n = n + 1

                                Loop
                                If Not IsNothing(Rs3) Then
                                    If Rs3.State = 1 Then Rs3.Close()
                                    Rs3 = Nothing
                                End If

                                ' The challan total goes on the row after its last detail line. A
                                ' challan with no detail lines still gets a total row of zeros.
                                .MSHFlexGrid1.Row = n
                                .MSHFlexGrid1.Col = 2
                                .MSHFlexGrid1.Cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(n, 2, "TOTAL : ")

                                .MSHFlexGrid1.Row = n
                                .MSHFlexGrid1.Col = 9
                                .MSHFlexGrid1.Cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(n, 9, Format(Tamt, "########0.00"))

                                .MSHFlexGrid1.Row = n
                                .MSHFlexGrid1.Col = 10
                                .MSHFlexGrid1.Cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(n, 10, Format(Tnetamt, "########0.00"))

                                .MSHFlexGrid1.Row = n
                                .MSHFlexGrid1.Col = 11
                                .MSHFlexGrid1.Cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(n, 11, Format(Camt, "########0.00"))

                                .MSHFlexGrid1.Row = n
                                .MSHFlexGrid1.Col = 12
                                .MSHFlexGrid1.Cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(n, 12, Format(Tamt1, "########0.00"))

                                .MSHFlexGrid1.Row = n
                                .MSHFlexGrid1.Col = 13
                                .MSHFlexGrid1.Cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(n, 13, Format(Tnetamt1, "########0.00"))
                                ' Totals roll up three levels by column: challan (Tamt, Tnetamt,
                                ' Camt, Tamt1, Tnetamt1) into party (Gamt, Gnetamt, Gamt1, Gamt2,
                                ' Deamt) into district (Tamt3, Tnetamt3, Tamt4, Tnetamt4, Tamt5).
                                ' Each level is cleared right after it is added upward, so nothing
                                ' carries into the next challan.
                                Gamt = Gamt + Tamt
                                Gnetamt = Gnetamt + Tnetamt
                                Gamt1 = Gamt1 + Camt
                                Gamt2 = Gamt2 + Tamt1
                                Deamt = Deamt + Tnetamt1

                                Tamt = 0
                                Tnetamt = 0
                                Camt = 0
                                Tamt1 = 0
                                Tnetamt1 = 0

                                ' Skipping two rows leaves a blank row between one challan's total
                                ' and the next challan.
                                n = n + 2
                                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 2
                                Rs2.MoveNext()
                            Loop

                            .MSHFlexGrid1.Row = n
                            .MSHFlexGrid1.Col = 2
                            .MSHFlexGrid1.Cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(n, 2, "P TOTAL : ")

                            .MSHFlexGrid1.Row = n
                            .MSHFlexGrid1.Col = 9
                            .MSHFlexGrid1.Cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(n, 9, Format(Gamt, "########0.00"))

                            .MSHFlexGrid1.Row = n
                            .MSHFlexGrid1.Col = 10
                            .MSHFlexGrid1.Cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(n, 10, Format(Gnetamt, "########0.00"))

                            .MSHFlexGrid1.Row = n
                            .MSHFlexGrid1.Col = 11
                            .MSHFlexGrid1.Cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(n, 11, Format(Gamt1, "########0.00"))

                            .MSHFlexGrid1.Row = n
                            .MSHFlexGrid1.Col = 12
                            .MSHFlexGrid1.Cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(n, 12, Format(Gamt2, "########0.00"))

                            .MSHFlexGrid1.Row = n
                            .MSHFlexGrid1.Col = 13
                            .MSHFlexGrid1.Cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(n, 13, Format(Deamt, "########0.00"))
                            ' Party sums move into the district sums here and are then zeroed. The
                            ' names do not line up with the columns: Gamt2 feeds Tnetamt4 (column
                            ' 12) and Deamt feeds Tamt5 (column 13).
                            Tamt3 = Tamt3 + Gamt
                            Tnetamt3 = Tnetamt3 + Gnetamt
                            Tamt4 = Tamt4 + Gamt1
                            Tnetamt4 = Tnetamt4 + Gamt2
                            Tamt5 = Tamt5 + Deamt

                            Gamt = 0
                            Gnetamt = 0
                            Gamt1 = 0
                            Gamt2 = 0
                            Deamt = 0

                            n = n + 2
                            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 2
                        End If
                        If Not IsNothing(Rs2) Then
                            If Rs2.State = 1 Then Rs2.Close()
                            Rs2 = Nothing
                        End If
                        Rs1.MoveNext()
                    Loop

                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 2
                    .MSHFlexGrid1.Cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(n, 2, "H TOTAL : ")

                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 9
                    .MSHFlexGrid1.Cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(n, 9, Format(Tamt3, "########0.00"))

                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 10
                    .MSHFlexGrid1.Cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(n, 10, Format(Tnetamt3, "########0.00"))

                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 11
                    .MSHFlexGrid1.Cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(n, 11, Format(Tamt4, "########0.00"))

                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 12
                    .MSHFlexGrid1.Cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(n, 12, Format(Tnetamt4, "########0.00"))

                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 13
                    .MSHFlexGrid1.Cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(n, 13, Format(Tamt5, "########0.00"))

                    ' The party recordset is walked a second time, this time for credits. This
                    ' only works because it was opened with the static cursor (3), which can move
                    ' back to the first row.
                    If Rs1.RecordCount > 0 Then Rs1.MoveFirst()
                    BrAmt = 0
                    BrTax = 0
                    BrDisc = 0
                    SrAmt = 0
                    SrTax = 0
                    SrDisc = 0

                    ' Credits are summed across all parties of the district and shown only as two
                    ' district rows, never per party.
                    Do Until RsDone(Rs1)
                        pc = Rs1.Fields("pcode").Value

                        strsql = "select credit.* from credit where creditdate between ? and ?  and pcode=" & LTrim(RTrim(Str(pc)))
                        Rs2 = Nothing
                        Rs2 = OpenByDateRange(cn, strsql, p_Dt1, p_Dt2)

                        PrevInv = ""
                        If Rs2.RecordCount > 0 Then Rs2.MoveFirst()

                        Do Until RsDone(Rs2)
                            m = Rs2.Fields("creditno").Value

                            ' Lines with status B or E go into the "Less Br / Exp Amt" row and
                            ' lines with status F into the "Less Sales Return Amt" row. A line
                            ' with any other status is counted in neither.
                            strsql = "select sum(amount) as qas,sum(discount) as qas1,sum(taxamount) as qas2 from creditdetail WHERE (creditno ='" & Replace(LTrim(RTrim(m)), "'", "''") & "' and (status ='B' or status='E'))"
                            Rs3 = Nothing
                            Rs3 = New ADODB.Recordset
                            Rs3.Open(strsql, cn, 3)
                            ' SUM over no matching detail rows gives NULL, so a credit note with
                            ' no lines of this status adds nothing. Only the amount sum is tested;
                            ' the discount and tax sums are added without their own check.
                            If Not IsDBNull(Rs3.Fields("qas").Value) Then
                                BrAmt = BrAmt + Rs3.Fields("qas").Value
                                BrDisc = BrDisc + Rs3.Fields("qas1").Value
                                BrTax = BrTax + Rs3.Fields("qas2").Value
                            End If
                            If Not IsNothing(Rs3) Then
                                If Rs3.State = 1 Then Rs3.Close()
                                Rs3 = Nothing
                            End If

                            strsql = "select sum(amount) as was,sum(discount) as was1,sum(taxamount) as was2 from creditdetail WHERE (creditno ='" & Replace(LTrim(RTrim(m)), "'", "''") & "' and (status ='F'))"
                            Rs3 = Nothing
                            Rs3 = New ADODB.Recordset
                            Rs3.Open(strsql, cn, 3)
                            If Not IsDBNull(Rs3.Fields("was").Value) Then
                                SrAmt = SrAmt + Rs3.Fields("was").Value
                                SrDisc = SrDisc + Rs3.Fields("was1").Value
                                SrTax = SrTax + Rs3.Fields("was2").Value
                            End If
                            If Not IsNothing(Rs3) Then
                                If Rs3.State = 1 Then Rs3.Close()
                                Rs3 = Nothing
                            End If

                            Rs2.MoveNext()
                        Loop
                        If Not IsNothing(Rs2) Then
                            If Rs2.State = 1 Then Rs2.Close()
                            Rs2 = Nothing
                        End If
                        Rs1.MoveNext()
                    Loop
                    If Not IsNothing(Rs1) Then
                        If Rs1.State = 1 Then Rs1.Close()
                        Rs1 = Nothing
                    End If

                    n = n + 2
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 2

                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 2
                    .MSHFlexGrid1.Cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(n, 2, "Less Br / Exp Amt")
                    .MSHFlexGrid1.set_TextMatrix(n, 9, Format(BrAmt, "########0.00"))
                    .MSHFlexGrid1.set_TextMatrix(n, 10, Format(BrDisc, "########0.00"))
                    .MSHFlexGrid1.set_TextMatrix(n, 11, Format(BrTax, "########0.00"))
                    ' These follow the same formulas as the line columns. Example: amount 200,
                    ' discount 10 and tax 9.5 give a total of 199.5 and a net of 190.
                    BrTotal = BrAmt - BrDisc + BrTax
                    .MSHFlexGrid1.set_TextMatrix(n, 12, Format(BrTotal, "########0.00"))
                    BrNet = BrAmt - BrDisc
                    .MSHFlexGrid1.set_TextMatrix(n, 13, Format(BrNet, "########0.00"))

                    n = n + 1
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1

                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 2
                    .MSHFlexGrid1.Cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(n, 2, "Less Sales Return Amt ")
                    .MSHFlexGrid1.set_TextMatrix(n, 9, Format(SrAmt, "########0.00"))
                    .MSHFlexGrid1.set_TextMatrix(n, 10, Format(SrDisc, "########0.00"))
                    .MSHFlexGrid1.set_TextMatrix(n, 11, Format(SrTax, "########0.00"))
                    SrTotal = SrAmt - SrDisc + SrTax
                    .MSHFlexGrid1.set_TextMatrix(n, 12, Format(SrTotal, "########0.00"))
                    SrNet = SrAmt - SrDisc
                    .MSHFlexGrid1.set_TextMatrix(n, 13, Format(SrNet, "########0.00"))

                    n = n + 2
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 2

                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 2
                    .MSHFlexGrid1.Cellfontbold = True
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(n, 2, "TOTAL AMT : ")

                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 9
                    .MSHFlexGrid1.Cellfontbold = True
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    ' Each net column is the district sum less the breakage/expiry and
                    ' sales-return figures in the same column. Example: a district amount of 1000,
                    ' a breakage amount of 50 and a return amount of 30 give 920.
                    .MSHFlexGrid1.set_TextMatrix(n, 9, Format(Tamt3 - BrAmt - SrAmt, "########0.00"))

                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 10
                    .MSHFlexGrid1.Cellfontbold = True
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(n, 10, Format(Tnetamt3 - BrDisc - SrDisc, "########0.00"))

                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 11
                    .MSHFlexGrid1.Cellfontbold = True
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(n, 11, Format(Tamt4 - BrTax - SrTax, "########0.00"))

                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 12
                    .MSHFlexGrid1.Cellfontbold = True
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(n, 12, Format(Tnetamt4 - BrTotal - SrTotal, "########0.00"))

                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 13
                    .MSHFlexGrid1.Cellfontbold = True
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(n, 13, Format(Tamt5 - BrNet - SrNet, "########0.00"))

                    n = n + 1
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1

                    Rs6.MoveNext()
                Loop
                If Not IsNothing(Rs6) Then
                    If Rs6.State = 1 Then Rs6.Close()
                    Rs6 = Nothing
                End If
                ' Only the first 200 characters of the caption are passed to the log.
                WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)
                pmsCloseProcess(q)
            End If


        End With

        cn.Close()
        Rs1 = Nothing
        Rs2 = Nothing
        Rs3 = Nothing
        Rs4 = Nothing
        Rs5 = Nothing
        Rs6 = Nothing

        GC.Collect()
    End Sub

    ''' <summary>
    ''' Runs a query whose text holds two ? placeholders, binding p_Dt1 to the first and p_Dt2 to
    ''' the second as ADO date parameters. Both strings are parsed with the invariant culture, so a
    ''' slash-separated date is read month first. A string that does not parse raises an error
    ''' instead of returning a recordset.
    ''' </summary>
    Private Function OpenByDateRange(ByVal cn As ADODB.Connection, ByVal sql As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String) As ADODB.Recordset
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = cn
        cmd.CommandText = sql
        cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        cmd.Parameters.Append(cmd.CreateParameter("dt1", ADODB.DataTypeEnum.adDate, ADODB.ParameterDirectionEnum.adParamInput, , DateTime.Parse(Trim(p_Dt1), System.Globalization.CultureInfo.InvariantCulture)))
        cmd.Parameters.Append(cmd.CreateParameter("dt2", ADODB.DataTypeEnum.adDate, ADODB.ParameterDirectionEnum.adParamInput, , DateTime.Parse(Trim(p_Dt2), System.Globalization.CultureInfo.InvariantCulture)))
        Dim rs As New ADODB.Recordset
        ' Cursor type 3 is a static cursor, which gives the RecordCount the callers test and lets
        ' them move back to the first row.
        rs.Open(cmd, , 3)
        Return rs
    End Function

    Private Function RsDone(ByVal rs As ADODB.Recordset) As Boolean
        Return rs Is Nothing OrElse rs.State <> 1 OrElse rs.EOF
    End Function
End Class
