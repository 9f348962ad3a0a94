' Builds a party-wise profit report in a flexgrid on a form passed in by the caller, reading
' through one ADODB connection with Access-style SQL that wraps dates in # marks. A summary query
' sums gross and tax per party name and a second query sums line value per party name. For each
' summary row, a detail query prices quantities at the stock net rate to get cost, and one grid
' row is written; a yellow total row follows. Later passes add credit-note, return and
' cash-discount columns to each row and, when EXCOL is nonzero, fill their totals on the total
' row. Running totals are locals shared by these passes, so the passes must run in this order, and
' a progress window opened on the first party can cancel the run part way.
Imports ADODB
Imports System.Drawing

Partial Public Class ReportEssNet

    ''' <summary>
    ''' P_Dt1 and P_Dt2 are pasted into every query between # marks, so they must already be in a
    ''' date form the database accepts; cdt1 and cdt2 only feed the captions. qtype chooses the
    ''' source: 1 merges sales and transfer-outs, 2 uses sales only, 3 uses transfer-outs only.
    ''' p_tprod is inserted as-is into an IN list of party codes, so it must be a comma-separated
    ''' list. m_check, EXCOL and Stp are strings compared with 0, which VB converts to numbers.
    ''' </summary>
    Public Function ProfitPartyWise(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Integer, ByVal p_tprod As String, ByVal m_check As String, ByVal IN_CDT As Boolean, ByVal W_CTAX As Boolean, ByVal H_CDT1 As String, ByVal S_RET As Integer, ByVal CDIS As Integer, ByVal EXCOL As String, ByVal Stp As String, ByVal LoginOperator As String)
        ' With On Error Resume Next in force, a failing statement is skipped and the next one
        ' runs. Only the connection open and the summary query test Err, so a failed lookup
        ' elsewhere leaves the previous value of its variable in place.
        On Error Resume Next
        Dim I As Integer
        Dim errlog As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        ' If the connection cannot open, the user sees the error text and the function returns
        ' before the form or grid is touched.
        cn.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Function
        End If
        Dim typequerystr As String
        Dim billseriessize As String
        Dim processmessage As String
        Dim mTotalRecords As Long
        Dim M18 As Double
        Dim M211 As Double
        Dim d_gt As Double
        Dim D_ct As Double
        Dim D_vt As Double
        Dim D_N7 As Double
        Dim D_N8 As Double
        Dim D_N9 As Double
        Dim D_N10 As Double
        Dim D_N16 As Double
        Dim mp As Double
        Dim rowno As Integer
        Dim ledger As String
        ' Rebuilds P_Dt1 from characters 4–5, then 1–2, then 9–10, with slashes between them; d3
        ' does the same for P_Dt2.
        Dim d1 As String = Mid(P_Dt1, 4, 2) & "/" & Mid(P_Dt1, 1, 2) & "/" & Mid(P_Dt1, 9, 2)
        Dim ledger1 As String
        Dim ledger2 As String
        Dim ledger3 As String
        Dim Ledger4 As String
        Dim d3 As String = Mid(P_Dt2, 4, 2) & "/" & Mid(P_Dt2, 1, 2) & "/" & Mid(P_Dt2, 9, 2)
        Dim tots As Double
        Dim RecFound As String
        Dim RecFound1 As String
        Dim Rs1 As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim rs3 As New ADODB.Recordset
        Dim rs4 As New ADODB.Recordset
        Dim rs5 As New ADODB.Recordset
        Dim rs6 As New ADODB.Recordset
        Dim rs7 As New ADODB.Recordset
        Dim Totrow As String
        Dim MM As Double
        Dim M201 As Double
        Dim M24 As Double
        Dim M26 As Double
        Dim M12M16 As Double
        Dim frmdate As Date
        Dim todate As Date
        Dim M As Integer
        Dim dbldiff As Double
        Dim tdiff As Double
        Dim M1t As Double
        Dim tcdis As Double
        Dim m_billwisecdis As Double
        Dim qty As Double
        Dim lfqty As Double
        Dim drate As Double
        Dim M12t As Double
        Dim M12tt As Double
        Dim m12m16m15 As Double
        Dim D_S1 As String
        Dim Dec As Double
        Dim ExC As Integer
        Dim S_FRET As Integer
        Dim mCrM12 As Double

        typequerystr = "select * from parameter"
        rs7 = Nothing
        rs7 = New ADODB.Recordset
        ' A static cursor is used so the first row of the parameter table can be read at once; the
        ' recordset is closed again straight after.
        rs7.Open(typequerystr, cn, CursorTypeEnum.adOpenStatic)
        billseriessize = CStr(rs7.Fields!billseriessize.Value)
        If Not IsNothing(rs7) Then
            If (rs7.State = ADODB.ObjectStateEnum.adStateOpen) Then rs7.Close()
            rs7 = Nothing
        End If
        With myform
            ' Slot 0 is left empty; header texts sit in slots 1 to 11, and the loop below copies
            ' them to grid columns 0 to 10.
            Dim strings(11) As String
            Dim row As Integer
            strings(1) = "PARTY NAME"
            strings(2) = "CITY"
            strings(3) = "GROSS VALUE"
            strings(4) = "SALES VALUE"
            strings(5) = "COST VALUE"
            strings(6) = "MARGIN VALUE"
            strings(7) = "MARGIN %"
            strings(8) = "TAX VALUE"
            strings(9) = "NET SALE VALUE"
            strings(10) = "NET MARGIN %"
            strings(11) = "MARGIN AMT"


            ' S_FRET is a local that starts at 0 and is not assigned before this test, so the Show
            ' branch runs.
            If S_FRET = 0 Then
                myform.Show()
            Else
                myform.Hide()
            End If
            myform.Text = "|| Customer Wise Profit Analysis ||"
            .Label3.Font = New Font(.Label3.Font.name.ToString, .Label3.Font.size, FontStyle.Bold)
            ' Both branches set the same caption, which shows the cdt1 to cdt2 range as dd/MM/yy.
            If H_CDT1 = cdt1 Then
                .Label3.Text = "Party Wise Profit Analysis From : " & Format$(cdt1, "dd/MM/yy") & " To " & Format$(cdt2, "dd/MM/yy")
            Else
                .Label3.Text = "Party Wise Profit Analysis From : " & Format$(cdt1, "dd/MM/yy") & " To " & Format$(cdt2, "dd/MM/yy")
            End If
            ' Row 0 is the header and rows 1–2 start empty; each party written later adds a row.
            ' With 3 parties the grid reaches 6 rows, so row 4 stays blank and row 5 takes the
            ' total.
            .MSHFlexGrid1.Rows = 3
            .MSHFlexGrid1.Cols = 11
            .mshflexgrid1.fixedrows = 1
            For row = 1 To 11
                .MSHFlexGrid1.TextMatrix(0, row - 1) = strings(row)
            Next row

            .MSHFlexGrid1.ColWidth(0) = 3000
            .MSHFlexGrid1.ColWidth(1) = 1500
            .MSHFlexGrid1.ColWidth(2) = 1600
            .MSHFlexGrid1.ColWidth(3) = 1600
            .MSHFlexGrid1.ColWidth(4) = 1600
            .MSHFlexGrid1.ColWidth(5) = 1600
            .MSHFlexGrid1.ColWidth(6) = 1200
            .MSHFlexGrid1.ColWidth(7) = 1400
            .MSHFlexGrid1.ColWidth(8) = 1800
            .MSHFlexGrid1.ColWidth(9) = 1600
            .MSHFlexGrid1.ColWidth(10) = 1600
            ' A zero width hides MARGIN VALUE and MARGIN % without removing them, so the later
            ' code that reads column 5 still works. The same hiding is applied again after the
            ' totals are written.
            If m_check = 0 Then
                .MSHFlexGrid1.ColWidth(5) = 0
                .MSHFlexGrid1.ColWidth(6) = 0
            End If
            ' Alignment 1 is left-centre for the two text columns and 7 is right-centre for the
            ' amount columns, for both body and fixed cells.
            .MSHFlexGrid1.ColAlignment(0) = 1
            .MSHFlexGrid1.ColAlignmentFixed(0) = 1
            .MSHFlexGrid1.ColAlignment(1) = 1
            .MSHFlexGrid1.ColAlignmentFixed(1) = 1
            .MSHFlexGrid1.ColAlignment(2) = 7
            .MSHFlexGrid1.ColAlignmentFixed(2) = 7
            .MSHFlexGrid1.ColAlignment(3) = 7
            .MSHFlexGrid1.ColAlignmentFixed(3) = 7
            .MSHFlexGrid1.ColAlignment(4) = 7
            .MSHFlexGrid1.ColAlignmentFixed(4) = 7
            .MSHFlexGrid1.ColAlignment(5) = 7
            .MSHFlexGrid1.ColAlignmentFixed(5) = 7
            .MSHFlexGrid1.ColAlignment(6) = 7
            .MSHFlexGrid1.ColAlignmentFixed(6) = 7
            .MSHFlexGrid1.ColAlignment(7) = 7
            .MSHFlexGrid1.ColAlignmentFixed(7) = 7
            .MSHFlexGrid1.ColAlignment(8) = 7
            .MSHFlexGrid1.ColAlignmentFixed(8) = 7
            .MSHFlexGrid1.ColAlignment(9) = 7
            .MSHFlexGrid1.ColAlignmentFixed(9) = 7
            .MSHFlexGrid1.ColAlignment(10) = 7
            .MSHFlexGrid1.ColAlignmentFixed(10) = 7
            frmdate = cdt1
            todate = cdt2


            ' Grand totals for the total row: d_gt gross, D_ct sales value, D_N7 cost, D_vt
            ' margin, D_N16 tax, D_N10 net sale. Totrow keeps the summed net margin as a string.
            row = 1
            d_gt = 0
            D_ct = 0
            D_N7 = 0
            D_vt = 0
            mp = 0
            D_N16 = 0
            D_N10 = 0
            D_N8 = 0
            M24 = 0
            Totrow = CStr(0)
            row = 1

            ' For qtype 1, each query is first built per table and then wrapped in an outer query
            ' that regroups by pname, so a party found in both sales and transfer-outs ends up as
            ' one row.
            If qtype = 1 Then
                ' Sums header gross as M11 and prodwisetax as M6 per party name. The IN filter on
                ' party.pcode drops sales whose party has no match, even though the join is a LEFT
                ' JOIN.
                ledger = "select party.pname,sum(sale.gross)as M11,sum(sale.prodwisetax) as M6 FROM sale LEFT JOIN PARTY ON PARTY.PCODE=SALE.PCODE where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # and party.pcode in ( " & p_tprod & " ) GROUP BY PARTY.PNAME ORDER BY PARTY.PNAME"
                ' Sums quantity*rate-discount over the detail lines per party name. This becomes
                ' SALES VALUE, while M11 from the header query becomes GROSS VALUE.
                ledger1 = "SELECT party.pname, sum((quantity*rate)-discount) AS m11 FROM (saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN party ON party.pcode=sale.pcode where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # and party.pcode in ( " & p_tprod & " ) GROup by PARTY.PNAME ORDER BY PARTY.PNAME"

                Ledger4 = "select party.pname,sum(transferout.gross)as M11,sum(transferout.prodwisetax) as M6 FROM (transferout LEFT JOIN PARTY ON PARTY.PCODE=transferout.PCODE) WHERE  transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # and party.pcode in ( " & p_tprod & " ) group by party.pname  ORDER BY  party.pname"
                ledger3 = "SELECT party.pname, sum((quantity*rate)-discount) AS m11  FROM (transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN party ON party.pcode=transferout.pcode WHERE  transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # and party.pcode in ( " & p_tprod & " ) GROUP BY  party.pname ORDER BY  party.pname"

                ' UNION ALL keeps equal rows from both sources. A party with sale gross 500 and
                ' transfer gross 500 therefore gets M11 = 1000, not 500.
                ledger = "SELECT SUM(M11) AS M11,SUM(M6) AS M6,pname FROM (" & ledger & " UNION ALL " & Ledger4 & " ) GROUP BY pname ORDER BY pname"
                ledger1 = "SELECT SUM(M11) AS M11,pname FROM (" & ledger1 & " UNION ALL " & ledger3 & " ) GROUP BY pname ORDER BY pname"
            ElseIf qtype = 2 Then
                ' qtype 2 keeps the sales queries only, with no outer regrouping.
                ledger = "select party.pname,sum(sale.gross)as M11,sum(sale.prodwisetax) as M6 FROM sale LEFT JOIN PARTY ON PARTY.PCODE=SALE.PCODE where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # and party.pcode in ( " & p_tprod & " ) GROUP BY PARTY.PNAME ORDER BY PARTY.PNAME"
                ledger1 = "SELECT party.pname, sum((quantity*rate)-discount) AS m11 FROM (saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN party ON party.pcode=sale.pcode where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # and party.pcode in ( " & p_tprod & " ) GROup by PARTY.PNAME ORDER BY PARTY.PNAME"

            ElseIf qtype = 3 Then
                ' qtype 3 reads transfer-outs only, with the same column names, so the loop below
                ' works unchanged.
                ledger = "select party.pname,sum(transferout.gross)as M11,sum(transferout.prodwisetax) as M6 FROM (transferout LEFT JOIN PARTY ON PARTY.PCODE=transferout.PCODE) WHERE  transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # and party.pcode in ( " & p_tprod & " ) group by party.pname  ORDER BY  party.pname"
                ledger1 = "SELECT party.pname, sum((quantity*rate)-discount) AS m11  FROM (transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN party ON party.pcode=transferout.pcode WHERE  transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # and party.pcode in ( " & p_tprod & " ) GROUP BY  party.pname ORDER BY  party.pname"

            End If

            ' Err is cleared first so the check after the open only reflects this query. On
            ' failure the user sees the message, the connection is closed and the function exits.
            rs2 = Nothing
            rs2 = New ADODB.Recordset
            Err.Clear()
            rs2.Open(ledger, cn, CursorTypeEnum.adOpenStatic)
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                cn.Close()
                Exit Function
            End If

            ' When no party matches, the loop is skipped, but a total row of zeros is still
            ' written further down.
            If rs2.RecordCount > 0 Then
                rs2.MoveFirst()
                rs3 = Nothing
                rs3 = New ADODB.Recordset
                ' rs3 is opened once without a filter; each pass of the loop below narrows it to
                ' the current party.
                rs3.Open(ledger1, cn, CursorTypeEnum.adOpenStatic)
                If rs3.RecordCount > 0 Then
                    rs3.MoveFirst()
                End If

                If rs2.RecordCount = 1 Then
                    rowno = 1
                End If

                ' Per-party accumulators. They are reset only after a row is written, so any
                ' amount added on a pass that writes no row carries into the next written row.
                M1t = 0
                M12t = 0
                M18 = 0
                Do Until rs2.EOF
                    ' AbsolutePosition 1 means the first party, which opens the progress window
                    ' and keeps its handle in ExC. Every later party polls that window; a True
                    ' result closes both recordsets and the connection and exits with no totals
                    ' and no user log.
                    I = rs2.AbsolutePosition
                    mTotalRecords = I
                    processmessage = " Party Wise Profit Analysis From : " & Format$(cdt1, "dd/MM/yy") & " To " & Format$(cdt2, "dd/MM/yy")
                    If Val(mTotalRecords) = 1 Then
                        ExC = pmsSetProcess("Please Wait !!! Preparing Report.....", processmessage)
                    Else
                        If pmsProcessStatus(ExC, "") Then
                            If (rs2.State = ADODB.ObjectStateEnum.adStateOpen) Then rs2.Close()
                            If (rs3.State = ADODB.ObjectStateEnum.adStateOpen) Then rs3.Close()
                            cn.Close()
                            Exit Function
                        End If
                    End If
                    processmessage = "Gathering Information....."
                    M1t = M1t + rs2.Fields!M11.Value
                    ' The filter keeps only the rs3 rows whose pname matches the summary row.
                    ' Quotes are doubled so a name containing an apostrophe still parses. With no
                    ' match rs3 is at EOF and the sales value adds nothing.
                    rs3.Filter = "pname = '" & Replace(CStr(rs2.Fields!pname.Value), "'", "''") & "'"
                    If Not rs3.EOF Then M12t = M12t + rs3.Fields!M11.Value
                    M18 = M18 + rs2.Fields!m6.Value
                    D_S1 = rs2.Fields!pname.Value
                    ledger2 = D_S1
                    ' RecFound holds the name read from rs3 on the previous pass. A party equal to
                    ' it writes no row, and its amounts stay in M1t, M12t and M18 for the next
                    ' party.
                    If ledger2 = RecFound Then
                    Else
                        tots = 0
                        ' The detail query is per party name over the same date range. qtype 2
                        ' reads sale lines, qtype 3 reads transfer-out lines, and any other value
                        ' merges both.
                        If qtype = 2 Then
                            ledger = "SELECT SALE.INVDATE, sale.invno, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, stock.netrate , saledetail.recpos,party.pname,party.city FROM ((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and saledetail.batchno=stock.batchno))left join party on party.pcode=sale.pcode  where party.pname = '" & Replace(D_S1, "'", "''") & "' and sale.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #  ORDER BY party.pname,sale.invdate"
                        ElseIf qtype = 3 Then
                            ledger = "SELECT transferout.INVDATE, transferout.invno, transferoutdetail.pno1, transferoutdetail.QUANTITY, transferoutDETAIL.FREEQUANTITY, stock.netrate , transferoutdetail.recpos,party.pname,party.city FROM ((transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN stock ON (stock.PNO1=transferoutDETAIL.PNO1 and stock.batchno=transferoutdetail.batchno))left join party on party.pcode=transferout.pcode  where   party.pname = '" & Replace(D_S1, "'", "''") & "' and transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #  ORDER BY party.pname,transferout.invdate"
                        Else

                            ledger = "SELECT SALE.INVDATE, sale.invno, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, stock.netrate , saledetail.recpos,party.pname,party.city FROM ((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and saledetail.batchno=stock.batchno))left join party on party.pcode=sale.pcode  where party.pname = '" & Replace(D_S1, "'", "''") & "' and sale.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #"
                            Ledger4 = "SELECT transferout.INVDATE, transferout.invno, transferoutdetail.pno1, transferoutdetail.QUANTITY, transferoutDETAIL.FREEQUANTITY, stock.netrate , transferoutdetail.recpos,party.pname,party.city FROM ((transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN stock ON (stock.PNO1=transferoutDETAIL.PNO1 and stock.batchno=transferoutdetail.batchno))left join party on party.pcode=transferout.pcode where  party.pname = '" & Replace(D_S1, "'", "''") & "' and transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #  "
                            ' UNION, unlike UNION ALL, drops rows that repeat in every selected
                            ' column. The ORDER BY then applies to the merged result.
                            ledger = ledger & " UNION " & Ledger4 & " ORDER BY party.pname,invno"

                        End If
                        rs4 = Nothing
                        rs4 = New ADODB.Recordset
                        ' A static cursor gives a usable RecordCount, which the test below relies
                        ' on.
                        rs4.Open(ledger, cn, CursorTypeEnum.adOpenStatic)
                        If rs4.RecordCount > 0 Then
                            rs4.MoveFirst()
                            Do Until rs4.EOF

                                ' Null quantity, free quantity or net rate counts as 0. For
                                ' example, a line whose batch has no stock row gets a null netrate
                                ' from the LEFT JOIN and adds no cost.
                                If Not IsDBNull(rs4.Fields("quantity").Value) Then
                                    qty = rs4.Fields("quantity").Value
                                Else
                                    qty = 0
                                End If
                                If Not IsDBNull(rs4.Fields("freequantity").Value) Then
                                    lfqty = rs4.Fields("freequantity").Value
                                Else
                                    lfqty = 0
                                End If

                                If Not IsDBNull(rs4.Fields("netrate").Value) Then
                                    drate = rs4.Fields("netrate").Value
                                Else
                                    drate = 0
                                End If


                                ' Free goods are costed like sold goods: 10 sold plus 2 free at a
                                ' net rate of 5.00 adds 60.00 to tots.
                                tots = tots + ((qty + lfqty) * drate)
                                ' City is written for each detail line, so the last line's city is
                                ' the one left in the cell.
                                .MSHFlexGrid1.TextMatrix(row, 1) = rs4.Fields("city").Value

                                rs4.MoveNext()
                            Loop

                        End If
                        If Not IsNothing(rs4) Then
                            If (rs4.State = ADODB.ObjectStateEnum.adStateOpen) Then rs4.Close()
                            rs4 = Nothing
                        End If

                        ' This row is written only after all detail lines for the party are read,
                        ' because cost (tots) is needed for the margin columns.
                        .MSHFlexGrid1.TextMatrix(row, 0) = D_S1

                        ' The "########0.00" format gives two decimals, no thousands separator and
                        ' at least one integer digit.
                        .MSHFlexGrid1.TextMatrix(row, 2) = Format$(M1t, "########0.00")
                        d_gt = d_gt + M1t
                        .MSHFlexGrid1.TextMatrix(row, 3) = Format$(M12t, "########0.00")
                        D_ct = D_ct + M12t

                        .MSHFlexGrid1.TextMatrix(row, 4) = Format$(tots, "########0.00")
                        D_N7 = D_N7 + tots

                        ' Margin is sales value minus cost: sales 1200.00 and cost 1000.00 give
                        ' 200.00.
                        MM = 0
                        MM = M12t - tots

                        .MSHFlexGrid1.TextMatrix(row, 5) = Format$(MM, "########0.00")
                        D_vt = D_vt + MM

                        ' Margin % is taken on cost, so the example gives 200/1000*100 = 20.00. It
                        ' stays 0 when cost is zero or negative, which avoids dividing by zero.
                        M201 = 0
                        If tots > 0 Then
                            M201 = (MM / tots) * 100
                        End If

                        .MSHFlexGrid1.TextMatrix(row, 6) = Format$(M201, "########0.00")
                        mp = mp + M201

                        .MSHFlexGrid1.TextMatrix(row, 7) = Format$(M18, "########0.00")

                        D_N16 = D_N16 + M18
                        ' Net sale adds the party's tax to its sales value: 1200.00 + 60.00 =
                        ' 1260.00.
                        M211 = M12t + M18

                        .MSHFlexGrid1.TextMatrix(row, 8) = Format$(M211, "########0.00")
                        D_N10 = D_N10 + M12t + M18

                        M24 = 0

                        ' MARGIN AMT is net sale minus cost, so it includes tax: 1260.00 - 1000.00
                        ' = 260.00, and the NET MARGIN % below is 26.00.
                        M24 = M24 + (M211 - tots)

                        ' Totrow is converted to Double, added to, and stored back as a string on
                        ' each pass; it feeds both the net margin % total and the margin amount
                        ' total.
                        Totrow = CDbl(Totrow) + CDbl((M211 - tots))
                        M26 = 0
                        If tots > 0 Then
                            M26 = ((M211 - tots) / tots) * 100
                        End If

                        .MSHFlexGrid1.TextMatrix(row, 9) = Format$(M26, "########0.00")
                        D_N9 = D_N9 + M26

                        .MSHFlexGrid1.TextMatrix(row, 10) = Format$(M24, "########0.00")

                        ' When EXCOL is 0 and CDIS is 1, the party's cash discount is deducted
                        ' from MARGIN AMT here and summed into tcdis. When EXCOL is nonzero, the
                        ' deduction happens in the later pass instead.
                        If EXCOL = 0 Then
                            If CDIS = 1 Then
                                Rs1 = Nothing
                                Rs1 = New ADODB.Recordset
                                Rs1.Open("select sum(cashdiscount) as cdis from sale " & _
                                "LEFT JOIN party on sale.pcode=party.pcode " & _
                                "where party.pname = '" & Replace(D_S1, "'", "''") & "' and sale.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & "# ", cn, CursorTypeEnum.adOpenStatic)
                                dbldiff = 0
                                ' The amount is read back from the formatted cell with Val, so the
                                ' deduction works on the two-decimal value.
                                dbldiff = Val(.MSHFlexGrid1.TextMatrix(row, 10))
                                dbldiff = dbldiff - Rs1.Fields("cdis").Value
                                .MSHFlexGrid1.TextMatrix(row, 10) = Format$(Val(dbldiff), "########0.00")
                                tcdis = tcdis + Rs1.Fields("cdis").Value
                            End If
                            If Not IsNothing(Rs1) Then
                                If (Rs1.State = ADODB.ObjectStateEnum.adStateOpen) Then Rs1.Close()
                                Rs1 = Nothing
                            End If
                        End If
                        ' The grid grows by one row before row advances, so the next party always
                        ' has a row to write into.
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        row = row + 1
                        ' The per-party sums are cleared so the next party starts from zero.
                        M1t = 0
                        M12t = 0
                        M18 = 0
                        M18 = 0
                        M211 = 0
                    End If
                    ' RecFound is read from the filtered rs3, and MoveNext then moves within that
                    ' filtered set; the next pass sets a new filter anyway.
                    RecFound = rs3.Fields!pname.Value

                    rs2.MoveNext()
                    rs3.MoveNext()
                Loop
            End If
            ' After the last party, row already points at an empty row; stepping once more leaves
            ' a blank spacer row. With 3 parties the total goes in row 5.
            row = row + 1
            .MSHFlexGrid1.Row = row
            .MSHFlexGrid1.Col = 0
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            ' row - 2 equals the number of party rows written, so 3 parties show "TOTAL : 3".
            .MSHFlexGrid1.TextMatrix(row, 0) = "TOTAL : " & CStr(row - 2)
            .MSHFlexGrid1.Row = row
            .MSHFlexGrid1.Col = 2
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.TextMatrix(row, 2) = Format$(d_gt, "########0.00")
            .MSHFlexGrid1.Row = row
            .MSHFlexGrid1.Col = 3
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.TextMatrix(row, 3) = Format$(D_ct, "########0.00")
            .MSHFlexGrid1.Row = row
            .MSHFlexGrid1.Col = 4
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.TextMatrix(row, 4) = Format$(D_N7, "########0.00")
            .MSHFlexGrid1.Row = row
            .MSHFlexGrid1.Col = 5
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.TextMatrix(row, 5) = Format$(D_vt, "########0.00")
            .MSHFlexGrid1.Row = row
            .MSHFlexGrid1.Col = 6
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            ' The total margin % is the summed margin over the summed cost, not an average of the
            ' row percentages. The cell stays blank when total cost is not positive.
            If D_N7 > 0 Then
                .MSHFlexGrid1.TextMatrix(row, 6) = Format$((D_vt / D_N7) * 100, "########0.00")
            End If
            .MSHFlexGrid1.Row = row
            .MSHFlexGrid1.Col = 7
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.TextMatrix(row, 7) = Format$(D_N16, "########0.00")
            .MSHFlexGrid1.Row = row
            .MSHFlexGrid1.Col = 8
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.TextMatrix(row, 8) = Format$(D_N10, "########0.00")
            .MSHFlexGrid1.Row = row
            .MSHFlexGrid1.Col = 9
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            ' The total net margin % uses the summed net margin (Totrow) over the summed cost, the
            ' same way.
            If D_N7 > 0 Then
                .MSHFlexGrid1.TextMatrix(row, 9) = Format$((Totrow / D_N7) * 100, "########0.00")
            End If
            .MSHFlexGrid1.Row = row
            .MSHFlexGrid1.Col = 10
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            ' tcdis only grows on the EXCOL = 0 path, so with EXCOL nonzero this total equals
            ' Totrow.
            .MSHFlexGrid1.TextMatrix(row, 10) = Format$(Totrow - tcdis, "########0.00")
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            row = row + 1
            ' The margin columns are hidden again because the grid has been reshaped since the
            ' first hiding.
            If m_check = 0 Then
                .MSHFlexGrid1.ColWidth(5) = 0
                .MSHFlexGrid1.ColWidth(6) = 0
            End If
            If Not IsNothing(rs2) Then
                If (rs2.State = ADODB.ObjectStateEnum.adStateOpen) Then rs2.Close()
                rs2 = Nothing
            End If
            If Not IsNothing(rs3) Then
                If (rs3.State = ADODB.ObjectStateEnum.adStateOpen) Then rs3.Close()
                rs3 = Nothing
            End If
            ' The four credit-note columns take indexes 11 to 14, right after the eleven base
            ' columns.
            If IN_CDT = True Then
                .MSHFlexGrid1.Cols = .MSHFlexGrid1.Cols + 4

                .MSHFlexGrid1.TextMatrix(0, 11) = "CR GROSS"
                .MSHFlexGrid1.TextMatrix(0, 12) = "CR COST"
                .MSHFlexGrid1.TextMatrix(0, 13) = "CR MARGIN"
                .MSHFlexGrid1.TextMatrix(0, 14) = "S-C MARGIN"
                .MSHFlexGrid1.ColWidth(11) = 1500
                .MSHFlexGrid1.ColWidth(12) = 1500
                .MSHFlexGrid1.ColWidth(13) = 1500
                .MSHFlexGrid1.ColWidth(14) = 1500

                .MSHFlexGrid1.ColAlignment(11) = 7
                .MSHFlexGrid1.ColAlignmentFixed(11) = 7
                .MSHFlexGrid1.ColAlignment(12) = 7
                .MSHFlexGrid1.ColAlignmentFixed(12) = 7
                .MSHFlexGrid1.ColAlignment(13) = 7
                .MSHFlexGrid1.ColAlignmentFixed(13) = 7
                .MSHFlexGrid1.ColAlignment(14) = 7
                .MSHFlexGrid1.ColAlignmentFixed(14) = 7
            End If
            ' The upper bound is computed once. With n parties the grid has n + 4 rows, so M runs
            ' from 1 to n + 1: every party row plus the blank spacer row, but not the total row.
            For M = 1 To (.MSHFlexGrid1.Rows - 3)
                ' The party name is taken back from column 0 and its quotes are doubled for the
                ' SQL literal.
                RecFound1 = Replace(CStr(.MSHFlexGrid1.TextMatrix(M, 0)), "'", "''")
                If IN_CDT = True Then
                    ' Sums credit-note gross per party over the same date range, joining on party
                    ' name through pcode.
                    Ledger4 = "SELECT SUM(CREDIT.GROSS) AS AMT,SUM(CREDIT.AMOUNT) AS AMT1 FROM (CREDIT left join party on party.pcode=credit.pcode) WHERE party.pname ='" & RecFound1 & "' and creditdate between #" & P_Dt1 & "# and #" & P_Dt2 & "# "

                    rs4 = Nothing
                    rs4 = New ADODB.Recordset
                    rs4.Open(Ledger4, cn, CursorTypeEnum.adOpenStatic)

                    ' A null sum, meaning no credit notes, shows 0.00 and adds nothing to the
                    ' mCrM12 total.
                    If Not IsDBNull(rs4.Fields("AMT").Value) Then
                        .MSHFlexGrid1.TextMatrix(M, 11) = Format(rs4.Fields("AMT").Value, "#######0.00")
                        mCrM12 = mCrM12 + rs4.Fields("AMT").Value
                    Else
                        .MSHFlexGrid1.TextMatrix(M, 11) = "0.00"
                    End If

                    ' With W_CTAX, the detail tax amount is included in credit cost; both versions
                    ' skip lines whose STATUS is 'P' and cost quantity plus free quantity at the
                    ' stock net rate.
                    If W_CTAX = True Then
                        Ledger4 = "SELECT SUM(((creditdetail.quantity+creditdetail.quantityfree)*stock.netrate)+creditdetail.taxamount-creditdetail.discount) AS AMT " & _
                                           "FROM ((creditdetail LEFT JOIN credit ON creditdetail.creditno = credit.creditno) LEFT JOIN stock ON (creditdetail.pno1 = stock.pno1) AND " & _
                                           "(creditdetail.batchno = stock.batchno)) LEFT JOIN party ON credit.pcode = party.pcode WHERE party.pname ='" & RecFound1 & "' AND creditdetail.STATUS<>'P' and creditdate between #" & P_Dt1 & "# and #" & P_Dt2 & "# "
                    Else
                        Ledger4 = "SELECT SUM(((creditdetail.quantity+creditdetail.quantityfree)*stock.netrate)-creditdetail.discount) AS AMT " & _
                                           "FROM ((creditdetail LEFT JOIN credit ON creditdetail.creditno = credit.creditno) LEFT JOIN stock ON (creditdetail.pno1 = stock.pno1) AND " & _
                                           "(creditdetail.batchno = stock.batchno)) LEFT JOIN party ON credit.pcode = party.pcode WHERE party.pname ='" & RecFound1 & "' AND creditdetail.STATUS<>'P' and creditdate between #" & P_Dt1 & "# and #" & P_Dt2 & "#"
                    End If

                    ' The first rs4 is closed before the variable is reused for the cost query.
                    If (rs4.State = ADODB.ObjectStateEnum.adStateOpen) Then rs4.Close()
                    rs4 = Nothing
                    rs4 = New ADODB.Recordset
                    rs4.Open(Ledger4, cn, CursorTypeEnum.adOpenStatic)

                    If Not IsDBNull(rs4.Fields("AMT").Value) Then
                        .MSHFlexGrid1.TextMatrix(M, 12) = Format(rs4.Fields("AMT").Value, "#######0.00")
                        M12M16 = M12M16 + rs4.Fields("AMT").Value
                    Else
                        .MSHFlexGrid1.TextMatrix(M, 12) = "0.00"
                    End If
                    ' CR MARGIN is CR COST minus CR GROSS, read back from the formatted cells.
                    .MSHFlexGrid1.TextMatrix(M, 13) = Format(Val(.MSHFlexGrid1.TextMatrix(M, 12)) - Val(.MSHFlexGrid1.TextMatrix(M, 11)), "########0.00")

                    ' tdiff is the absolute CR MARGIN: cost 250.00 and gross 300.00 give -50.00,
                    ' so tdiff = 50.00.
                    tdiff = 0
                    If .MSHFlexGrid1.TextMatrix(M, 13) < 0 Then
                        tdiff = Val(.MSHFlexGrid1.TextMatrix(M, 13))
                        tdiff = -tdiff
                    Else
                        tdiff = Val(.MSHFlexGrid1.TextMatrix(M, 13))
                    End If
                    ' S-C MARGIN subtracts tdiff from MARGIN AMT (column 10) when tax is included,
                    ' otherwise from MARGIN VALUE (column 5). In the example, 260.00 - 50.00 =
                    ' 210.00.
                    If W_CTAX = True Then
                        .MSHFlexGrid1.TextMatrix(M, 14) = Format(Val(.MSHFlexGrid1.TextMatrix(M, 10)) - Val(tdiff), "########0.00")
                    Else
                        .MSHFlexGrid1.TextMatrix(M, 14) = Format(Val(.MSHFlexGrid1.TextMatrix(M, 5)) - Val(tdiff), "########0.00")
                    End If

                End If
                If Not IsNothing(rs4) Then
                    If (rs4.State = ADODB.ObjectStateEnum.adStateOpen) Then rs4.Close()
                    rs4 = Nothing
                End If

                ' Dec is the first free column: 15 after the credit columns, 11 without them.
                M12tt = 0
                If IN_CDT = True Then
                    Dec = 15
                Else
                    Dec = 11
                End If
                If S_RET = 1 Then
                    ' The two return columns are added only on the first pass, though their
                    ' headers and widths are set again on every pass.
                    If M = 1 Then
                        .MSHFlexGrid1.Cols = .MSHFlexGrid1.Cols + 2

                    End If
                    .MSHFlexGrid1.TextMatrix(0, Dec) = "F5 GROSS"
                    .MSHFlexGrid1.TextMatrix(0, Dec + 1) = "S-F5 MARGIN"
                    .MSHFlexGrid1.ColWidth(Dec) = 1500
                    .MSHFlexGrid1.ColWidth(Dec + 1) = 1500

                    .MSHFlexGrid1.ColAlignment(Dec) = 7
                    .MSHFlexGrid1.ColAlignmentFixed(Dec) = 7
                    .MSHFlexGrid1.ColAlignment(Dec + 1) = 7
                    .MSHFlexGrid1.ColAlignmentFixed(Dec + 1) = 7

                    ' With Stp = 0 the return amount is the summed cgross of the party's sales.
                    ' Otherwise it is sales-return quantity priced at the stock net rate, with
                    ' return lines joined where creditno equals the sale invno.
                    If Stp = 0 Then
                        Ledger4 = "SELECT SUM(SALE.cgross) AS AMT,SUM(sale.camount) AS AMT1 FROM sale  left join party on sale.pcode=party.pcode WHERE party.pname ='" & RecFound1 & "' and invdate between #" & P_Dt1 & "# and #" & P_Dt2 & "# "
                    Else
                        Ledger4 = "SELECT sum(salesreturndetail.quantity * stock.netrate) as AMT FROM ((SALE LEFT JOIN salesreturndetail ON SALE.invno = salesreturndetail.creditno) LEFT JOIN stock ON (salesreturndetail.batchno = stock.batchno) AND (salesreturndetail.pno1 = stock.pno1))  left join party on sale.pcode=party.pcode WHERE party.pname ='" & RecFound1 & "' and invdate between #" & P_Dt1 & "# and #" & P_Dt2 & "# "
                    End If
                    Rs1 = Nothing
                    Rs1 = New ADODB.Recordset
                    Rs1.Open(Ledger4, cn, CursorTypeEnum.adOpenStatic)

                    ' A null sum leaves M12tt at the 0 set above.
                    If Not IsDBNull(Rs1.Fields("AMT").Value) Then
                        M12tt = Rs1.Fields("AMT").Value
                    End If
                    If Not IsNothing(Rs1) Then
                        If (Rs1.State = ADODB.ObjectStateEnum.adStateOpen) Then Rs1.Close()
                        Rs1 = Nothing
                    End If

                    ' Column Dec shows the return amount, and Dec + 1 shows the margin minus that
                    ' amount, using the same W_CTAX choice as S-C MARGIN.
                    .MSHFlexGrid1.TextMatrix(M, Dec) = Format$(Val(M12tt), "########0.00")
                    m12m16m15 = m12m16m15 + M12tt
                    If W_CTAX = True Then
                        .MSHFlexGrid1.TextMatrix(M, Dec + 1) = Format(Val(.MSHFlexGrid1.TextMatrix(M, 10)) - Val(M12tt), "########0.00")
                    Else
                        .MSHFlexGrid1.TextMatrix(M, Dec + 1) = Format(Val(.MSHFlexGrid1.TextMatrix(M, 5)) - Val(M12tt), "########0.00")
                    End If
                    ' Dec moves past the two new columns, so Dec - 1 below points at S-F5 MARGIN.
                    Dec = Dec + 2
                End If
                ' With EXCOL nonzero, the cash discount comes off the last extra column written:
                ' S-F5 MARGIN when S_RET is 1, else S-C MARGIN (14) with credit columns, else
                ' MARGIN AMT (10). A null discount counts as 0 here.
                If CDIS = 1 And EXCOL <> 0 Then
                    Rs1 = Nothing
                    Rs1 = New ADODB.Recordset
                    Rs1.Open("select sum(cashdiscount) as cdis from sale " & _
                    "LEFT JOIN party on sale.pcode=party.pcode " & _
                    "where party.pname = '" & RecFound1 & "' and sale.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & "# ", cn, CursorTypeEnum.adOpenStatic)
                    dbldiff = 0
                    dbldiff = Val(.MSHFlexGrid1.TextMatrix(M, Dec - 1))
                    dbldiff = dbldiff - IIf(IsDBNull(Rs1.Fields("cdis").Value), 0, Rs1.Fields("cdis").Value)
                    m_billwisecdis = m_billwisecdis + IIf(IsDBNull(Rs1.Fields("cdis").Value), 0, Rs1.Fields("cdis").Value)
                    .MSHFlexGrid1.TextMatrix(M, Dec - 1) = Format$(Val(dbldiff), "########0.00")
                End If

                If Not IsNothing(Rs1) Then
                    If (Rs1.State = ADODB.ObjectStateEnum.adStateOpen) Then Rs1.Close()
                    Rs1 = Nothing
                End If
            Next
            'TOTAL WITH CREDIT NOTE
            If EXCOL <> 0 Then
                ' row was moved one past the total row, so row - 1 is the total row again; with 3
                ' parties, M = 5.
                M = row - 1
                If IN_CDT = True Then


                    .MSHFlexGrid1.Row = M
                    .MSHFlexGrid1.Col = 11
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.Row = M
                    .MSHFlexGrid1.Col = 12
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.Row = M
                    .MSHFlexGrid1.Col = 13
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.Row = M
                    .MSHFlexGrid1.Col = 14
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    ' The total row gets the summed credit gross and cost, then their difference,
                    ' the same way the per-party rows did.
                    .MSHFlexGrid1.TextMatrix(M, 11) = Format$(Val(mCrM12), "#######0.00")
                    .MSHFlexGrid1.TextMatrix(M, 12) = Format$(Val(M12M16), "#######0.00")
                    .MSHFlexGrid1.TextMatrix(M, 13) = Format(Val(.MSHFlexGrid1.TextMatrix(M, 12)) - Val(.MSHFlexGrid1.TextMatrix(M, 11)), "########0.00")

                    tdiff = 0
                    If .MSHFlexGrid1.TextMatrix(M, 13) < 0 Then
                        tdiff = Val(.MSHFlexGrid1.TextMatrix(M, 13))
                        tdiff = -tdiff
                    Else
                        tdiff = Val(.MSHFlexGrid1.TextMatrix(M, 13))
                    End If
                    If W_CTAX = True Then
                        .MSHFlexGrid1.TextMatrix(M, 14) = Format(Val(.MSHFlexGrid1.TextMatrix(M, 10)) - Val(tdiff), "########0.00")
                    Else
                        .MSHFlexGrid1.TextMatrix(M, 14) = Format(Val(.MSHFlexGrid1.TextMatrix(M, 5)) - Val(tdiff), "########0.00")
                    End If
                    ' The total S-C MARGIN also drops the summed cash discount, matching the
                    ' per-row deductions made in the loop above.
                    .MSHFlexGrid1.TextMatrix(M, 14) = Format(Val(.MSHFlexGrid1.TextMatrix(M, 14)) - m_billwisecdis, "########0.00")

                    ' Both sets of extra columns exist, so the return totals go in columns 15 and
                    ' 16.
                    If S_RET = 1 And IN_CDT = True Then

                        .MSHFlexGrid1.Row = M
                        .MSHFlexGrid1.Col = 15
                        .MSHFlexGrid1.CellBackColor = Color.Yellow
                        .MSHFlexGrid1.Row = M
                        .MSHFlexGrid1.Col = 16
                        .MSHFlexGrid1.CellBackColor = Color.Yellow
                        ' m12m16m15 is the sum of the per-party return amounts.
                        .MSHFlexGrid1.TextMatrix(M, 15) = Format$(m12m16m15, "#######0.00")

                        If W_CTAX = True Then
                            ' The total S-F5 margin takes both the summed returns and the summed
                            ' cash discount off the total margin.
                            .MSHFlexGrid1.TextMatrix(M, 16) = Format$(Val(.MSHFlexGrid1.TextMatrix(M, 10)) - (m12m16m15 + m_billwisecdis), "########0.00")
                        Else
                            .MSHFlexGrid1.TextMatrix(M, 16) = Format$(Val(.MSHFlexGrid1.TextMatrix(M, 5)) - (m12m16m15 + m_billwisecdis), "########0.00")

                        End If

                    End If
                Else

                    ' Without credit columns, the return totals use columns 11 and 12, the
                    ' positions the return pass took when Dec started at 11.
                    .MSHFlexGrid1.Row = M
                    .MSHFlexGrid1.Col = 11
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.Row = M
                    .MSHFlexGrid1.Col = 12
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.TextMatrix(M, 11) = Format$(m12m16m15, "#######0.00")

                    If W_CTAX = True Then
                        .MSHFlexGrid1.TextMatrix(M, 12) = Format$(Val(.MSHFlexGrid1.TextMatrix(M, 10)) - (m12m16m15 + m_billwisecdis), "########0.00")
                    Else
                        .MSHFlexGrid1.TextMatrix(M, 12) = Format$(Val(.MSHFlexGrid1.TextMatrix(M, 5)) - (m12m16m15 + m_billwisecdis), "########0.00")
                    End If
                End If

                ' One more empty row is added below the total row.
                .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
                M = M + 1
            End If

            ' Closes the progress window opened on the first party, then logs the form title and
            ' at most 200 characters of the caption for the operator.
            pmsCloseProcess(ExC)
            WriteUserlog(.Text, Mid(CStr(.Label3.Text), 1, 200), constring, LoginOperator)
        End With

        ' The connection is closed and every recordset variable is released before a forced
        ' garbage collection.
        cn.Close()
        Rs1 = Nothing
        rs2 = Nothing
        rs3 = Nothing
        rs4 = Nothing
        rs5 = Nothing
        rs6 = Nothing
        rs7 = Nothing
        GC.Collect()
    End Function

End Class
