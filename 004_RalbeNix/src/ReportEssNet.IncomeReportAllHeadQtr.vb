Option Strict Off
Option Explicit On

Imports ADODB
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class ReportEssNet
    Sub IncomeReportAllHeadQtr(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TCOM As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' With On Error Resume Next, a failing statement is skipped and the report carries on. A
        ' bad field read or grid write leaves that cell unchanged instead of stopping the report.
        On Error Resume Next
        Dim sk As New clsPmsErrorLog
        Dim ag_cn As New ADODB.Connection
        ag_cn.Open(constring)
        Dim district, sSql, strmno, strbillno, strbillamt, strOpeningno, strbilldate, Msg, message As String
        Dim recordcounting, lngcurrentposition As Long
        Dim count, currentposition, prow, ctr, i As Integer
        Dim temp_area, totamt, grandtotal, gtotcount, areatotamt As Double
        Dim headers(12) As String
        Dim ag_recfac, ag_recadjust, ag_recmoney, ag_rectemp, ag_recbank, ag_RecDist As New ADODB.Recordset

        myform.Show()
        ' Sorting by areaname keeps each area's districts together. The area header and area total
        ' are only emitted when areano changes, so any other order would split an area into
        ' several blocks. The left join keeps districts that have no area.
        sSql = "select district.*,area.areaname from  (district left join area on area.areano=district.areano) order by areaname"
        ag_RecDist = Nothing
        ag_RecDist = New ADODB.Recordset
        ag_RecDist.Open(sSql, ag_cn, ADODB.CursorTypeEnum.adOpenStatic)
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, Drawing.FontStyle.Bold)
        myform.Text = "|| Analysis Collection Report All HQtr ||"
        myform.Label3.Text = "Collection Report ALL HQtr Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

        myform.MSHFlexGrid1.Rows = 2
        myform.MSHFlexGrid1.set_Cols(12)
        myform.MSHFlexGrid1.FixedRows = 1

        ' The static cursor gives a real RecordCount, so MoveFirst is only called when rows exist.
        ' On an empty table the loop body never runs.
        If ag_RecDist.RecordCount > 0 Then ag_RecDist.MoveFirst()

        '*************** Prepare The Header For Report *********************************
        headers(1) = "DATE"
        headers(2) = "PARTICULARS"
        headers(3) = "MNO"
        headers(4) = "AMT"
        headers(5) = "PAY MODE"
        headers(6) = "DD/CH NO"
        headers(7) = "DD/CH DATE"
        headers(8) = "AGT INV"
        headers(9) = "INV DATE"
        headers(10) = "INV AMT"
        headers(11) = "NARRATION"
        headers(12) = "BANK NAME"
        ' headers is filled from index 1, so headers(i + 1) maps entries 1 to 12 onto grid columns
        ' 0 to 11. Each column gets a default width of 1500 that the lines below override.
        For i = 0 To 11
            myform.MSHFlexGrid1.set_TextMatrix(0, i, headers(i + 1))
            myform.MSHFlexGrid1.set_ColWidth(i, 1500)
        Next
        myform.MSHFlexGrid1.set_ColWidth(0, 1100)
        myform.MSHFlexGrid1.set_ColWidth(1, 3000)
        myform.MSHFlexGrid1.set_ColWidth(2, 1300)
        myform.MSHFlexGrid1.set_ColWidth(3, 1500)
        myform.MSHFlexGrid1.set_ColWidth(4, 1200)
        myform.MSHFlexGrid1.set_ColWidth(5, 1300)
        myform.MSHFlexGrid1.set_ColWidth(6, 1300)
        myform.MSHFlexGrid1.set_ColWidth(7, 1500)
        myform.MSHFlexGrid1.set_ColWidth(8, 1100)
        myform.MSHFlexGrid1.set_ColWidth(9, 1500)
        myform.MSHFlexGrid1.set_ColWidth(10, 1800)
        myform.MSHFlexGrid1.set_ColWidth(11, 1800)
        ' Alignment 1 is left-centre and 7 is right-centre. Only the amount columns 3 and 9 are
        ' right-aligned.
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
        myform.MSHFlexGrid1.set_ColAlignment(3, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 7)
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
        myform.MSHFlexGrid1.set_ColAlignment(9, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(9, 7)
        myform.MSHFlexGrid1.set_ColAlignment(10, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(10, 1)
        myform.MSHFlexGrid1.set_ColAlignment(11, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(11, 1)

        grandtotal = 0
        ' Row 0 is the fixed header and the grid starts with Rows = 2. Every prow increment is
        ' paired with Rows + 1, so prow is always the last row index (Rows - 1). Keep the two in
        ' step or TextMatrix will write past the grid.
        prow = 1
        count = 0
        gtotcount = 0
        temp_area = 0
        areatotamt = 0
        recordcounting = ag_RecDist.RecordCount
        Do While Not ag_RecDist.EOF
            currentposition = ag_RecDist.AbsolutePosition
            lngcurrentposition = currentposition
            message = "Collection Report All HQtr From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            ' AbsolutePosition is 1-based. The progress window is opened on the first district
            ' only; every later district polls it, and a True status ends the method at once,
            ' skipping all totals.
            If Val(lngcurrentposition) = 1 Then
                ctr = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", message)
            ElseIf SK_ModGlobal.pmsProcessStatus(ctr, "") Then
                ag_RecDist.Close()
                ag_cn.Close()
                Exit Sub
            End If
            Msg = "Gathering Information....."
            district = ag_RecDist.Fields("districtno").Value
            ' Dates have any '#' stripped and are re-wrapped as #...# date literals, so p_Dt1 and
            ' p_Dt2 must already be in a form the database reads as dates; cdt1 and cdt2 are only
            ' used for display. Str adds a leading space for positive numbers (Str(5) = " 5"),
            ' hence the trim. Sorting on val(mno) orders receipts numerically, so "10" follows
            ' "9".
            sSql = "select moneydetail.*,[money].mop,[money].mopno,[money].mopdate,party.pname,[MONEY].NARRATION from (moneydetail left join [money] on [money].mno=moneydetail.mno) left join party on party.pcode=moneydetail.pcode where (moneydetail.mdate between # " & Replace(p_Dt1, "#", "") & "# and # " & Replace(p_Dt2, "#", "") & "#  and moneydetail.pcode in (select party.pcode from party where (accounttype=1 and partydistrict=" & LTrim(RTrim(Str(district))) & "))) order by moneydetail.mdate,val(moneydetail.mno)"
            ag_recmoney = Nothing
            ag_recmoney = New ADODB.Recordset
            ag_recmoney.Open(sSql, ag_cn, ADODB.CursorTypeEnum.adOpenStatic)
            ' A district with no receipts in the range adds no rows at all and does not count as
            ' an area change.
            If ag_recmoney.RecordCount > 0 Then
                ' temp_area = 0 means no area is open yet, so an areano of 0 is treated as no
                ' area. The previous area's total is written before the new area header, and only
                ' if an area was already open or an amount is still pending.
                If temp_area = 0 Or temp_area <> ag_RecDist.Fields("areano").Value Then
                    If temp_area > 0 Or areatotamt <> 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(prow, 1, "Area Total :")
                        myform.MSHFlexGrid1.set_TextMatrix(prow, 3, Format(areatotamt, "#########0.00"))
                        areatotamt = 0
                        prow = prow + 1
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    End If
                    temp_area = ag_RecDist.Fields("areano").Value
                    prow = prow + 1
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    myform.MSHFlexGrid1.set_TextMatrix(prow, 0, "Area Name")
                    myform.MSHFlexGrid1.Row = prow
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(prow, 1, ag_RecDist.Fields("areaname").Value)
                    myform.MSHFlexGrid1.Row = prow
                    myform.MSHFlexGrid1.Col = 1
                    myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                End If
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                prow = prow + 1
                myform.MSHFlexGrid1.Row = prow
                myform.MSHFlexGrid1.Col = 0
                myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(prow, 0, "HQtr")
                myform.MSHFlexGrid1.Row = prow
                myform.MSHFlexGrid1.Col = 1
                myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(prow, 1, ag_RecDist.Fields("districtname").Value)
                prow = prow + 1
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                totamt = 0
                Do While Not ag_recmoney.EOF
                    count = count + 1
                    myform.MSHFlexGrid1.set_TextMatrix(prow, 0, Format(ag_recmoney.Fields("mdate").Value, "dd/MM/yy"))
                    strmno = ag_recmoney.Fields("mno").Value
                    ' Only "Cr" rows fill the particulars and amount columns and add to the total.
                    ' Other rows still get a line and still raise count, so the row count can
                    ' exceed the number of amounts shown.
                    If ag_recmoney.Fields("acctype").Value = "Cr" Then
                        myform.MSHFlexGrid1.set_TextMatrix(prow, 1, ag_recmoney.Fields("pname").Value)
                        myform.MSHFlexGrid1.set_TextMatrix(prow, 3, Format(ag_recmoney.Fields("cramount").Value, "########0.00"))
                        totamt = totamt + ag_recmoney.Fields("cramount").Value
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(prow, 2, "MRT -" & LTrim(RTrim(ag_recmoney.Fields("mno").Value)))
                    ' Only codes C, D and H are named. Only D and H fill the instrument number and
                    ' date; any other code leaves columns 4 to 6 blank.
                    If ag_recmoney.Fields("mop").Value.ToString = "C" Then
                        myform.MSHFlexGrid1.set_TextMatrix(prow, 4, "Cash")
                    ElseIf ag_recmoney.Fields("mop").Value.ToString = "D" Then
                        myform.MSHFlexGrid1.set_TextMatrix(prow, 4, "Draft")
                        myform.MSHFlexGrid1.set_TextMatrix(prow, 5, ag_recmoney.Fields("mopno").Value)
                        myform.MSHFlexGrid1.set_TextMatrix(prow, 6, Format(ag_recmoney.Fields("mopdate").Value, "dd/MM/yy"))
                    ElseIf ag_recmoney.Fields("mop").Value.ToString = "H" Then
                        myform.MSHFlexGrid1.set_TextMatrix(prow, 4, "Chq.")
                        myform.MSHFlexGrid1.set_TextMatrix(prow, 5, ag_recmoney.Fields("mopno").Value)
                        myform.MSHFlexGrid1.set_TextMatrix(prow, 6, Format(ag_recmoney.Fields("mopdate").Value, "dd/MM/yy"))
                    End If
                    ' Adjusted invoices are looked up only when paid is positive, so columns 7 to
                    ' 9 stay empty otherwise.
                    If ag_recmoney.Fields("paid").Value > 0 Then
                        strbillno = ""
                        strbillamt = ""
                        strbilldate = ""
                        ' Type 11 rows hold this receipt in tono and the adjusted document in
                        ' fromno; type 15 rows are the other way round. Sorting by orderby fixes
                        ' the order of the comma lists in columns 7 to 9. Example: "O12,D345" with
                        ' "500.00,1200.00".
                        sSql = "select adjustvalue.* from adjustvalue where ((tono ='" & Replace(LTrim(RTrim(strmno)), "'", "''") & "' and type=11) or (fromno ='" & Replace(LTrim(RTrim(strmno)), "'", "''") & "' and type=15)) order by orderby"
                        If Not IsNothing(ag_recadjust) AndAlso ag_recadjust.State = 1 Then ag_recadjust.Close()
                        ag_recadjust = Nothing
                        ag_recadjust = New ADODB.Recordset
                        ag_recadjust.Open(sSql, ag_cn, ADODB.CursorTypeEnum.adOpenStatic)
                        If ag_recadjust.RecordCount > 0 Then ag_recadjust.MoveFirst()
                        Do While Not ag_recadjust.EOF
                            If ag_recadjust.Fields("type").Value = 11 Then
                                If Len(LTrim(RTrim(strbillno))) > 0 Then strbillno = strbillno & ","
                                If Len(LTrim(RTrim(strbilldate))) > 0 Then strbilldate = strbilldate & ","
                                ' Opening entries get an "O" prefix and their date from
                                ' openingbalance, and Distribution entries get "D" and the invoice
                                ' date from sale. Any other totype is listed bare and adds no
                                ' date.
                                If ag_recadjust.Fields("totype").Value = "Opening" Then
                                    strbillno = strbillno & "O" & LTrim(RTrim(ag_recadjust.Fields("fromno").Value))
                                    strOpeningno = ag_recadjust.Fields("fromno").Value
                                    sSql = "select openingbalance.* from openingbalance where no1='" & Replace(LTrim(RTrim(strOpeningno)), "'", "''") & "' and type='Distribution'"
                                    If Not IsNothing(ag_rectemp) AndAlso ag_rectemp.State = 1 Then ag_rectemp.Close()
                                    ag_rectemp = Nothing
                                    ag_rectemp = New ADODB.Recordset
                                    ag_rectemp.Open(sSql, ag_cn, ADODB.CursorTypeEnum.adOpenStatic)
                                    If ag_rectemp.RecordCount > 0 Then
                                        ag_rectemp.MoveFirst()
                                        strbilldate = strbilldate & Format(ag_rectemp.Fields("date").Value, "dd/MM/yy")
                                    End If
                                ElseIf ag_recadjust.Fields("totype").Value = "Distribution" Then
                                    strbillno = strbillno & "D" & LTrim(RTrim(ag_recadjust.Fields("fromno").Value))
                                    sSql = "select sale.* from sale where sale.invno= '" & Replace(ag_recadjust.Fields("fromno").Value & "", "'", "''") & "' "
                                    If Not IsNothing(ag_rectemp) AndAlso ag_rectemp.State = 1 Then ag_rectemp.Close()
                                    ag_rectemp = Nothing
                                    ag_rectemp = New ADODB.Recordset
                                    ag_rectemp.Open(sSql, ag_cn, ADODB.CursorTypeEnum.adOpenStatic)
                                    If ag_rectemp.RecordCount > 0 Then
                                        ag_rectemp.MoveFirst()
                                        strbilldate = strbilldate & Format(ag_rectemp.Fields("invdate").Value, "dd/MM/yy")
                                    End If
                                Else
                                    strbillno = strbillno & LTrim(RTrim(ag_recadjust.Fields("fromno").Value))
                                End If
                                If Len(LTrim(RTrim(strbillamt))) > 0 Then strbillamt = strbillamt & ","
                                ' Val turns a null or non-numeric amount into 0 before formatting;
                                ' for example, 1500 becomes "1500.00".
                                strbillamt = strbillamt & Format(Val(ag_recadjust.Fields("amount").Value), "########0.00")
                            ElseIf ag_recadjust.Fields("type").Value = 15 Then
                                If Len(LTrim(RTrim(strbillno))) > 0 Then strbillno = strbillno & ","
                                If Len(LTrim(RTrim(strbilldate))) > 0 Then strbilldate = strbilldate & ","
                                If ag_recadjust.Fields("totype").Value = "Opening" Then
                                    strbillno = strbillno & "O" & LTrim(RTrim(ag_recadjust.Fields("tono").Value))
                                    strOpeningno = ag_recadjust.Fields("tono").Value
                                    sSql = "select openingbalance.* from openingbalance where no1='" & Replace(LTrim(RTrim(strOpeningno)), "'", "''") & "' and type='Distribution'"
                                    If Not IsNothing(ag_rectemp) AndAlso ag_rectemp.State = 1 Then ag_rectemp.Close()
                                    ag_rectemp = Nothing
                                    ag_rectemp = New ADODB.Recordset
                                    ag_rectemp.Open(sSql, ag_cn, ADODB.CursorTypeEnum.adOpenStatic)
                                    If ag_rectemp.RecordCount > 0 Then
                                        ag_rectemp.MoveFirst()
                                        strbilldate = strbilldate & Format(ag_rectemp.Fields("date").Value, "dd/MM/yy")
                                    End If
                                ElseIf ag_recadjust.Fields("totype").Value = "Distribution" Then
                                    strbillno = strbillno & "D" & LTrim(RTrim(ag_recadjust.Fields("tono").Value))
                                    sSql = "select sale.* from sale where sale.invno= '" & Replace(ag_recadjust.Fields("tono").Value & "", "'", "''") & "'"
                                    If Not IsNothing(ag_rectemp) AndAlso ag_rectemp.State = 1 Then ag_rectemp.Close()
                                    ag_rectemp = Nothing
                                    ag_rectemp = New ADODB.Recordset
                                    ag_rectemp.Open(sSql, ag_cn, ADODB.CursorTypeEnum.adOpenStatic)
                                    If ag_rectemp.RecordCount > 0 Then
                                        ag_rectemp.MoveFirst()
                                        strbilldate = strbilldate & Format(ag_rectemp.Fields("invdate").Value, "dd/MM/yy")
                                    End If
                                Else
                                    strbillno = strbillno & LTrim(RTrim(ag_recadjust.Fields("tono").Value))
                                End If
                                If Len(LTrim(RTrim(strbillamt))) > 0 Then strbillamt = strbillamt & ","
                                strbillamt = strbillamt & Format(Val(ag_recadjust.Fields("amount").Value), "########0.00")
                            End If
                            ag_recadjust.MoveNext()
                        Loop
                        myform.MSHFlexGrid1.set_TextMatrix(prow, 7, strbillno)
                        myform.MSHFlexGrid1.set_TextMatrix(prow, 8, strbilldate)
                        myform.MSHFlexGrid1.set_TextMatrix(prow, 9, strbillamt)
                    End If
                    If Not IsDBNull(ag_recmoney.Fields("narration").Value) Then
                        myform.MSHFlexGrid1.set_TextMatrix(prow, 10, ag_recmoney.Fields("narration").Value)
                    End If
                    ' The bank is the party with accounttype 17 on the same receipt number. If
                    ' several match, only the first is shown.
                    sSql = "select moneydetail.*,party.pname as pname from (moneydetail left join party on party.pcode=moneydetail.pcode) where (mno ='" & Replace(LTrim(RTrim(strmno)), "'", "''") & "' and moneydetail.pcode in (select party.pcode from party where accounttype=17))"
                    If Not IsNothing(ag_recbank) AndAlso ag_recbank.State = 1 Then ag_recbank.Close()
                    ag_recbank = Nothing
                    ag_recbank = New ADODB.Recordset
                    ag_recbank.Open(sSql, ag_cn, ADODB.CursorTypeEnum.adOpenStatic)
                    If ag_recbank.RecordCount > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(prow, 11, ag_recbank.Fields("pname").Value)
                    End If
                    ' The next receipt is fetched before the row advances, so each receipt gets
                    ' exactly one grid line.
                    ag_recmoney.MoveNext()
                    prow = prow + 1
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                Loop
                myform.MSHFlexGrid1.Row = prow
                myform.MSHFlexGrid1.Col = 1
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.set_TextMatrix(prow, 1, "TOTAL : ")
                myform.MSHFlexGrid1.Row = prow
                myform.MSHFlexGrid1.Col = 2
                myform.MSHFlexGrid1.CellFontBold = True
                ' Str keeps a leading space on the count, for example " 12".
                myform.MSHFlexGrid1.set_TextMatrix(prow, 2, Str(count))
                myform.MSHFlexGrid1.Row = prow
                myform.MSHFlexGrid1.Col = 3
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.set_TextMatrix(prow, 3, Format(totamt, "#########0.00"))
                ' The district total rolls into both the area total and the grand total. count is
                ' cleared so that each district's TOTAL line shows only its own receipts.
                areatotamt = areatotamt + totamt
                prow = prow + 1
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                grandtotal = grandtotal + totamt
                gtotcount = gtotcount + count
                count = 0
            End If
            ' The per-district recordsets are closed on every pass; State 1 is the ADO open state.
            ' Closing them keeps open cursors from piling up over many districts.
            If Not IsNothing(ag_rectemp) Then
                If ag_rectemp.State = 1 Then ag_rectemp.Close()
                ag_rectemp = Nothing
            End If
            If Not IsNothing(ag_recadjust) Then
                If ag_recadjust.State = 1 Then ag_recadjust.Close()
                ag_recadjust = Nothing
            End If
            If Not IsNothing(ag_recbank) Then
                If ag_recbank.State = 1 Then ag_recbank.Close()
                ag_recbank = Nothing
            End If
            If Not IsNothing(ag_recmoney) Then
                If ag_recmoney.State = 1 Then ag_recmoney.Close()
                ag_recmoney = Nothing
            End If
            ag_RecDist.MoveNext()
        Loop
        ' The in-loop area total only fires on an area change, so the last area's total is written
        ' here. With no receipts at all it shows 0.00.
        myform.MSHFlexGrid1.Row = prow
        myform.MSHFlexGrid1.Col = 1
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.set_TextMatrix(prow, 1, "AREA TOTAL : ")
        myform.MSHFlexGrid1.Row = prow
        myform.MSHFlexGrid1.Col = 3
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.set_TextMatrix(prow, 3, Format(areatotamt, "#########0.00"))
        prow = prow + 1
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        ' An extra empty row separates the last area total from the grand total.
        prow = prow + 1
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        myform.MSHFlexGrid1.set_TextMatrix(prow, 1, "GRAND TOTAL : ")
        myform.MSHFlexGrid1.Row = prow
        myform.MSHFlexGrid1.Col = 1
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(prow, 2, Str(gtotcount))
        myform.MSHFlexGrid1.Row = prow
        myform.MSHFlexGrid1.Col = 2
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(prow, 3, Format(grandtotal, "#########0.00"))
        myform.MSHFlexGrid1.Row = prow
        myform.MSHFlexGrid1.Col = 3
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        If Not IsNothing(ag_RecDist) Then
            If ag_RecDist.State = 1 Then ag_RecDist.Close()
            ag_RecDist = Nothing
        End If
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        prow = prow + 1
        SK_ModGlobal.pmsCloseProcess(ctr)
        ' The log text is cut to its first 200 characters.
        SK_ModGlobal.WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        ' This only drops the local reference; the form shown at the start stays open for the
        ' caller.
        myform = Nothing
        ag_cn.Close()
        ag_recfac = Nothing
        ag_recadjust = Nothing
        ag_recmoney = Nothing
        ag_rectemp = Nothing
        ag_recbank = Nothing
        ag_RecDist = Nothing
        GC.Collect()
    End Sub

End Class
