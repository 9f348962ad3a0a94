Option Strict Off
Option Explicit On

Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports VB6 = Microsoft.VisualBasic.Compatibility
Imports System.Linq
Imports ADODB
Partial Public Class ReportEssNet


#Region "Prfit Analysis Party Date Wise"
    ''' <summary>
    ''' Builds the party date-wise profit grid. Each selected party gets a yellow header row, then
    ''' one row per invoice date, then a bold subtotal row, and a grand total row follows the last
    ''' party. Margins are measured against cost, which is the stock net rate times all quantity
    ''' including free quantity.
    ''' </summary>
    Function ProfitPartyDateWiseSingle(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Integer, ByVal p_tprod As Object, ByVal P_TPROD1 As Object, ByVal m_check As Object, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' With Resume Next, a failing query, field read or conversion does not stop the report.
        ' The next statement runs with whatever values the variables still hold.
        On Error Resume Next
        Dim errs As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim amount1, amt1, amt2, amt3, amt4, amt5, amt6, amt7, amt8, amt9, amt10, amt11, amt12, amt13, amt14 As Double
        Dim amt15, amt16, amt17, amt18, amt19, amt20, amt21, amt22, amt23, amt24, amt25, amt26, amt27 As Double
        Dim cnt, cnt1, cnt2, cnt3 As Integer
        Dim d1 As String = Mid(p_Dt1, 4, 2) & "/" & Mid(p_Dt1, 1, 2) & "/" & Mid(p_Dt1, 9, 2)
        Dim d2 As String = Mid(p_Dt2, 4, 2) & "/" & Mid(p_Dt2, 1, 2) & "/" & Mid(p_Dt2, 9, 2)
        Dim str, str2, st1, st2 As String
        Dim i, j As Long
        Dim billformat As String
        Dim rs As New ADODB.Recordset
        Dim rs1 As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim rsopbal As New ADODB.Recordset

        str = "select * from parameter"
        rsopbal = Nothing
        rsopbal = New ADODB.Recordset
        rsopbal.Open(str, cn, ADODB.CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        billformat = rsopbal.Fields("billseriessize").Value
        If Not IsNothing(rsopbal) Then
            If rsopbal.State = ADODB.ObjectStateEnum.adStateOpen Then
                rsopbal.Close()
            End If
            rsopbal = Nothing
        End If


        myform.text = "Profit Analysis, Party Date Wise "
        If DateTime.Compare(cdt1, h_cdt1) = 0 Then
            myform.Label3.Font = New System.Drawing.Font(CType(myform.Label3.Font.name.ToString, String), CType(myform.Label3.Font.size, Single), System.Drawing.FontStyle.Bold)
            myform.Label3.text = "Profit Party Date Wise From : " & VB.Format(cdt1, "dd/MM/yy") & " To " & VB.Format(cdt2, "dd/MM/yy")
        Else
            myform.Label3.Font = New System.Drawing.Font(CType(myform.Label3.Font.name.ToString, String), CType(myform.Label3.Font.size, Single), System.Drawing.FontStyle.Bold)
            myform.Label3.text = "Profit Party Date Wise From : " & VB.Format(cdt1, "dd/MM/yy") & " To " & VB.Format(cdt2, "dd/MM/yy")
        End If
        ' A nonzero letterformat fills the grid on a hidden form.
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        ' Row 0 holds the headings. Row 1 stays empty, and data starts at row 2.
        myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.set_Cols(10)
        myform.MSHFlexGrid1.Fixedrows = 1
        Dim column(10) As String
        column(1) = "PARTY / DATE"
        column(2) = "GROSS VALUE"
        column(3) = "SALES VALUE"
        column(4) = "COST VALUE"
        column(5) = "MARGIN VALUE"
        column(6) = "MARGIN %"
        column(7) = "TAX VALUE"
        column(8) = "NET SALE VALUE"
        column(9) = "NET MARGIN %"
        column(10) = "MARGIN AMT"


        ' Headings are stored from index 1, while grid columns start at 0.
        For i = 1 To 10
            myform.MSHFlexGrid1.set_TextMatrix(0, i - 1, column(i))
        Next i
        myform.MSHFlexGrid1.set_ColWidth(0, 2000)
        myform.MSHFlexGrid1.set_ColWidth(1, 1500)
        myform.MSHFlexGrid1.set_ColWidth(2, 1500)
        myform.MSHFlexGrid1.set_ColWidth(3, 1500)
        myform.MSHFlexGrid1.set_ColWidth(4, 1500)
        myform.MSHFlexGrid1.set_ColWidth(5, 1200)
        myform.MSHFlexGrid1.set_ColWidth(6, 1600)
        myform.MSHFlexGrid1.set_ColWidth(7, 1800)
        myform.MSHFlexGrid1.set_ColWidth(8, 1500)
        myform.MSHFlexGrid1.set_ColWidth(9, 1500)
        ' When m_check is 0, margin value and margin % are hidden by setting their widths to zero.
        ' The same rule is applied again after the grid is filled.
        If m_check = 0 Then
            myform.MSHFlexGrid1.set_ColWidth(4, 0)
            myform.MSHFlexGrid1.set_ColWidth(5, 0)
        End If

        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)

        myform.MSHFlexGrid1.set_ColAlignment(1, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 7)

        myform.MSHFlexGrid1.set_ColAlignment(2, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 7)

        myform.MSHFlexGrid1.set_ColAlignment(3, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(3, 7)

        myform.MSHFlexGrid1.set_ColAlignment(4, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)

        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)

        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(8, 7)
        myform.MSHFlexGrid1.set_ColAlignment(9, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(9, 7)


        'end of setting grid

        Dim rsdate As New ADODB.Recordset
        Dim dt1, dt2, dt3 As Date
        Dim dt_masterdt As Object
        dt1 = cdt1
        dt2 = cdt2
        ' The trailing comma makes Split return one extra empty element, so UBound equals the
        ' number of codes. For example, "12,15" becomes {"12","15",""}, UBound is 2, and the loop
        ' visits indexes 0 and 1.
        p_tprod = p_tprod & ","
        dt_masterdt = Split(p_tprod, ",")
        ' Names are split the same way and are matched to the codes by index, so both lists must
        ' be in the same order.
        P_TPROD1 = P_TPROD1 & ","
        Dim P_TPROD1_masterdt As Object
        P_TPROD1_masterdt = Split(P_TPROD1, ",")

        Dim m_row As Integer
        m_row = 2
        Dim maxrow As Long
        maxrow = UBound(dt_masterdt)

        Dim str3 As String
        Dim errorid As Integer
        Dim pGridLop As Long
        ' These are the bound range parameters. The header label shows cdt1 and cdt2 instead.
        Dim fromDate As Date = ReportQueryDate(p_Dt1)
        Dim toDate As Date = ReportQueryDate(p_Dt2)
        Dim partyCode As Double
        Dim rangeArgs() As Object = Nothing
        Dim detailArgs() As Object = Nothing

        errorid = (pmsSetProcess("Please Wait !!! Preparing Report.....", "Profit Party Date Wise From : " & VB.Format(cdt1, "dd/MM/yy") & " To " & VB.Format(cdt2, "dd/MM/yy")))

        ' Parties whose range query returns no rows get no header, lines or subtotal, and they are
        ' not counted toward the grand total.
        For pGridLop = 0 To maxrow - 1
            j = j + 1
            j = pGridLop
            ' Cancelling from the progress window leaves at once, before the grand total, closing
            ' the progress window and the user log.
            If pmsProcessStatus(errorid, "") = True Then
                Exit Function
            End If
            cnt = 0
            partyCode = 0
            ' The code is passed as a Double because OpenReportQuery binds every non-date value as
            ' adDouble.
            partyCode = CDbl(dt_masterdt(pGridLop))
            ' qtype 2 reads sales only, qtype 3 reads stock transfers only, and any other value
            ' reads both through UNION.
            If qtype = 2 Then
                ' str gives gross and tax per date. str3 gives the sales value per date as
                ' quantity times rate less discount.
                str = "select invdate,party.pname,sum(sale.gross)as M11,sum(sale.prodwisetax) as M6 FROM sale LEFT JOIN PARTY ON PARTY.PCODE=SALE.PCODE where SALE.invdate between ? and ? and party.pcode = ? GROUP BY invdate, PARTY.PNAME ORDER BY PARTY.PNAME, invdate"
                str3 = "SELECT SALE.INVDATE,party.pname, sum((quantity*rate)-discount) AS m11 FROM (saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN party ON party.pcode=sale.pcode where SALE.invdate between ? and ? and party.pcode = ? GROUP BY invdate, PARTY.PNAME ORDER BY PARTY.PNAME, invdate"
                rangeArgs = New Object() {fromDate, toDate, partyCode}
                detailArgs = New Object() {partyCode}
            ElseIf qtype = 3 Then
                str = "select invdate,party.pname,sum(transferout.gross)as M11,sum(transferout.prodwisetax) as M6 FROM (transferout LEFT JOIN PARTY ON PARTY.PCODE=transferout.PCODE) WHERE transferout.invdate between ? and ? and party.pcode = ? group by invdate, party.pname ORDER BY invdate , party.pname"
                str3 = "SELECT transferout.INVDATE,party.pname, sum((quantity*rate)-discount) AS m11 FROM (transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN party ON party.pcode=transferout.pcode WHERE transferout.invdate between ? and ? and party.pcode = ? GROUP BY transferout.INVDATE, party.pname ORDER BY transferout.INVDATE, party.pname"
                rangeArgs = New Object() {fromDate, toDate, partyCode}
                detailArgs = New Object() {partyCode}
            Else
                str = "select invdate,party.pname,sum(sale.gross)as M11,sum(sale.prodwisetax) as M6 FROM sale LEFT JOIN PARTY ON PARTY.PCODE=SALE.PCODE where SALE.invdate between ? and ? and party.pcode = ? GROUP BY invdate, PARTY.PNAME "
                str2 = "select invdate,party.pname,sum(transferout.gross)as M11,sum(transferout.prodwisetax) as M6 FROM transferout LEFT JOIN PARTY ON PARTY.PCODE=transferout.PCODE WHERE transferout.invdate between ? and ? and party.pcode = ? group by invdate,party.pname"
                ' ORDER BY here sorts the whole UNION. A date that has both sales and transfers
                ' comes back as two rows with the same invdate, and the date check below merges
                ' them into one grid line.
                str = str & " UNION " & str2 & " ORDER BY invdate,party.pname"

                str3 = "SELECT SALE.INVDATE,party.pname, sum((quantity*rate)-discount) AS m11 FROM (saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN party ON party.pcode=sale.pcode where SALE.invdate between ? and ? and party.pcode = ? GROUP BY invdate, PARTY.PNAME "
                str2 = "SELECT transferout.INVDATE,party.pname, sum((quantity*rate)-discount) AS m11 FROM (transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN party ON party.pcode=transferout.pcode WHERE transferout.invdate between ? and ? and party.pcode = ? GROUP BY transferout.INVDATE,party.pname "
                str3 = str3 & " UNION " & str2 & " ORDER BY INVDATE,party.pname "
                ' The UNION text has six ? placeholders, so the date range and party code are
                ' supplied twice, in placeholder order.
                rangeArgs = New Object() {fromDate, toDate, partyCode, fromDate, toDate, partyCode}
                detailArgs = New Object() {partyCode, partyCode}

            End If

            rs = Nothing
            rs = New ADODB.Recordset
            OpenReportQuery(rs, cn, str, rangeArgs)
            If rs.RecordCount > 0 Then

                rs.MoveFirst()
                rs2 = Nothing
                rs2 = New ADODB.Recordset
                OpenReportQuery(rs2, cn, str3, rangeArgs)
                If rs2.RecordCount > 0 Then
                    rs2.MoveFirst()
                End If
                myform.MSHFlexGrid1.Row = m_row
                myform.MSHFlexGrid1.Col = 0
                myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(m_row, 0, P_TPROD1_masterdt(pGridLop))
                ' The party name is inlined into the SQL, so embedded quotes are doubled. When
                ' several parties share a name, the city is taken from the first row returned.
                str = "SELECT PARTY.CITY  AS CITY FROM PARTY WHERE PARTY.PNAME='" & Replace(P_TPROD1_masterdt(pGridLop), "'", "''") & "'"

                rsdate = Nothing
                rsdate = New ADODB.Recordset
                rsdate.Open(str, cn, ADODB.CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                If rsdate.RecordCount > 0 Then
                    myform.MSHFlexGrid1.Row = m_row
                    myform.MSHFlexGrid1.Col = 1
                    myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(m_row, 1, rsdate.Fields("CITY").Value)
                End If
                If Not IsNothing(rsdate) Then
                    If rsdate.State = ADODB.ObjectStateEnum.adStateOpen Then
                        rsdate.Close()
                    End If
                    rsdate = Nothing
                End If
                ' The row count is always kept one ahead of m_row so that the next TextMatrix
                ' write has a row to land on.
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                m_row = m_row + 1
                While rs.EOF = False
                    amt13 = amt13 + rs.Fields("m11").Value
                    amt14 = amt14 + rs.Fields("m6").Value
                    ' rs2 is read at the same position as rs and both advance together. Each query
                    ' must therefore return the same dates in the same order, one row per date and
                    ' source.
                    amt22 = amt22 + rs2.Fields("M11").Value
                    dt3 = Format(CDate(rs.Fields("invdate").Value), "dd/MM/yy")
                    ' st1 is written month first because it is placed inside a # # date literal,
                    ' and Access/Jet reads such literals month first.
                    st1 = Format(CDate(rs.Fields("invdate").Value), "MM/dd/yy")
                    rs.MoveNext()
                    rs2.MoveNext()
                    ' On the last row st2 is not refreshed and keeps its earlier value. The final
                    ' date group is then written inside the loop only when that value differs from
                    ' st1; otherwise it is left for the block after the loop.
                    If rs.EOF = False Then
                        If IsDBNull(rs.Fields("invdate").Value) = False Then
                            st2 = Format(CDate(rs.Fields("invdate").Value), "MM/dd/yy")
                        End If
                    End If
                    ' A change of date closes the group for st1. All the rows of that date have
                    ' already been added into amt13, amt14 and amt22.
                    If st1 <> st2 Then
                        cnt = cnt + 1
                        If qtype = 2 Then
                            ' Cost for one date is (quantity + free quantity) * stock.netrate,
                            ' with stock matched on both product and batch. The date is a literal,
                            ' so only the party code is bound.
                            str = "SELECT SALE.INVDATE, sale.invno, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, stock.netrate , saledetail.recpos,party.pname FROM ((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and saledetail.batchno=stock.batchno))left join party on party.pcode=sale.pcode  where sale.invdate = # " & st1 & " # and party.pcode = ? ORDER BY party.pname,sale.invdate"
                        ElseIf qtype = 3 Then
                            str = "SELECT transferout.INVDATE, transferout.invno, transferoutdetail.pno1, transferoutdetail.QUANTITY, transferoutDETAIL.FREEQUANTITY, stock.netrate , transferoutdetail.recpos,party.pname FROM ((transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN stock ON (stock.PNO1=transferoutDETAIL.PNO1 and stock.batchno=transferoutdetail.batchno))left join party on party.pcode=transferout.pcode  where transferout.invdate = # " & st1 & " # and party.pcode = ? ORDER BY party.pname,transferout.invdate"
                        Else
                            str = "SELECT SALE.INVDATE, sale.invno, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, stock.netrate , saledetail.recpos,party.pname FROM ((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and saledetail.batchno=stock.batchno))left join party on party.pcode=sale.pcode  where sale.invdate = # " & st1 & " # and party.pcode = ?"
                            str3 = "SELECT transferout.INVDATE, transferout.invno, transferoutdetail.pno1, transferoutdetail.QUANTITY, transferoutDETAIL.FREEQUANTITY, stock.netrate , transferoutdetail.recpos,party.pname FROM ((transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN stock ON (stock.PNO1=transferoutDETAIL.PNO1 and stock.batchno=transferoutdetail.batchno))left join party on party.pcode=transferout.pcode where transferout.invdate = # " & st1 & " # and party.pcode = ? "
                            str = str & " UNION " & str3 & " ORDER BY party.pname,invno"
                        End If

                        rs1 = Nothing
                        rs1 = New ADODB.Recordset
                        ' detailArgs holds one party code for each ? in the text, which means two
                        ' codes for the UNION form.
                        OpenReportQuery(rs1, cn, str, detailArgs)
                        If rs1.RecordCount > 0 Then
                            rs1.MoveFirst()
                            While rs1.EOF = False
                                ' Null quantity, free quantity or net rate counts as zero, so a
                                ' line with no matching stock batch adds no cost.
                                If IsDBNull(rs1.Fields("quantity").Value) = False Then amt2 = rs1.Fields("quantity").Value Else amt2 = 0
                                If IsDBNull(rs1.Fields("freequantity").Value) = False Then amt3 = rs1.Fields("freequantity").Value Else amt3 = 0
                                If IsDBNull(rs1.Fields("netrate").Value) = False Then amt4 = rs1.Fields("netrate").Value Else amt4 = 0
                                ' For example, 10 sold plus 2 free at a net rate of 5 adds 60 to
                                ' the cost.
                                amt20 = amt20 + (amt2 + amt3) * amt4
                                rs1.MoveNext()
                            End While
                        End If

                        If Not IsNothing(rs1) Then
                            If rs1.State = ADODB.ObjectStateEnum.adStateOpen Then
                                rs1.Close()
                            End If
                            rs1 = Nothing
                        End If
                        amt6 = amt6 + amt20
                        ' Margin is sales value less cost. With sales of 100 and cost of 80, the
                        ' margin is 20.
                        amt7 = amt22 - amt20
                        amt10 = amt10 + amt7
                        myform.MSHFlexGrid1.set_TextMatrix(m_row, 0, Format(CDate(dt3), "dd/MM/yy"))
                        myform.MSHFlexGrid1.set_TextMatrix(m_row, 1, Format(amt13, "########0.00"))
                        amt16 = amt16 + amt13
                        myform.MSHFlexGrid1.set_TextMatrix(m_row, 2, Format(amt22, "########0.00"))
                        amt23 = amt23 + amt22
                        myform.MSHFlexGrid1.set_TextMatrix(m_row, 3, Format(amt20, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(m_row, 4, Format(amt7, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(m_row, 6, Format(amt14, "########0.00"))
                        amt11 = amt11 + amt14
                        amt5 = 0
                        ' Margin % is taken on cost, not on sales: 20 / 80 * 100 = 25. A zero or
                        ' negative cost leaves it at 0.
                        If amt20 > 0 Then
                            amt5 = amt7 / amt20 * 100
                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(m_row, 5, Format(amt5, "########0.00"))
                        amt12 = amt12 + amt5
                        ' Net sale is sales value plus tax. With sales of 100 and tax of 5, net
                        ' sale is 105.
                        amt1 = amt22 + amt14
                        myform.MSHFlexGrid1.set_TextMatrix(m_row, 7, Format(amt1, "########0.00"))
                        amt8 = amt8 + amt22 + amt14
                        amt9 = 0
                        If amt20 > 0 Then
                            ' Net margin % is also on cost: (105 - 80) / 80 * 100 = 31.25.
                            amt9 = (amt1 - amt20) / amt20 * 100
                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(m_row, 8, Format(amt9, "########0.00"))
                        amt21 = amt21 + amt9
                        ' The rounded two-decimal value is added, so the subtotal equals the sum
                        ' of the printed cells.
                        amt24 = amt24 + CDbl(Format(amt1 - amt20, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(m_row, 9, Format(amt1 - amt20, "########0.00"))
                        ' The per-date accumulators are cleared so the next date starts from zero.
                        ' The party totals carry on.
                        amt13 = 0
                        amt14 = 0
                        amt20 = 0
                        amt22 = 0
                        amt1 = 0
                        amt5 = 0
                        amt9 = 0
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        cnt1 = cnt1 + 1
                        m_row = m_row + 1
                    End If
                End While
                If Not IsNothing(rs) Then
                    If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                        rs.Close()
                    End If
                    rs = Nothing
                End If
                If Not IsNothing(rs2) Then
                    If rs2.State = ADODB.ObjectStateEnum.adStateOpen Then
                        rs2.Close()
                    End If
                    rs2 = Nothing
                End If
                ' This writes the date group still pending after the loop, using dt3 and st1 from
                ' the last row. It is pending when the loop's last date check found no change.
                If st1 = st2 Then


                    If qtype = 2 Then
                        str = "SELECT SALE.INVDATE, sale.invno, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, stock.netrate , saledetail.recpos,party.pname FROM ((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and saledetail.batchno=stock.batchno))left join party on party.pcode=sale.pcode  where sale.invdate = # " & st1 & " # and party.pcode = ? ORDER BY party.pname,sale.invdate"
                    ElseIf qtype = 3 Then
                        str = "SELECT transferout.INVDATE, transferout.invno, transferoutdetail.pno1, transferoutdetail.QUANTITY, transferoutDETAIL.FREEQUANTITY, stock.netrate , transferoutdetail.recpos,party.pname FROM ((transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN stock ON (stock.PNO1=transferoutDETAIL.PNO1 and stock.batchno=transferoutdetail.batchno))left join party on party.pcode=transferout.pcode  where transferout.invdate = # " & st1 & " # and party.pcode = ? ORDER BY party.pname,transferout.invdate"
                    Else
                        str = "SELECT SALE.INVDATE, sale.invno, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, stock.netrate , saledetail.recpos,party.pname FROM ((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and saledetail.batchno=stock.batchno))left join party on party.pcode=sale.pcode  where sale.invdate = # " & st1 & " # and party.pcode = ?"
                        str3 = "SELECT transferout.INVDATE, transferout.invno, transferoutdetail.pno1, transferoutdetail.QUANTITY, transferoutDETAIL.FREEQUANTITY, stock.netrate , transferoutdetail.recpos,party.pname FROM ((transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN stock ON (stock.PNO1=transferoutDETAIL.PNO1 and stock.batchno=transferoutdetail.batchno))left join party on party.pcode=transferout.pcode where transferout.invdate = # " & st1 & " # and party.pcode = ? "
                        str = str & " UNION " & str3 & " ORDER BY party.pname,invno"
                    End If

                    rs1 = Nothing
                    rs1 = New ADODB.Recordset
                    OpenReportQuery(rs1, cn, str, detailArgs)
                    If rs1.RecordCount > 0 Then
                        rs1.MoveFirst()
                        While rs1.EOF = False
                            If IsDBNull(rs1.Fields("quantity").Value) = False Then amt2 = rs1.Fields("quantity").Value Else amt2 = 0
                            If IsDBNull(rs1.Fields("freequantity").Value) = False Then amt3 = rs1.Fields("freequantity").Value Else amt3 = 0
                            If IsDBNull(rs1.Fields("netrate").Value) = False Then amt4 = rs1.Fields("netrate").Value Else amt4 = 0
                            amt20 = amt20 + (amt2 + amt3) * amt4
                            rs1.MoveNext()
                        End While
                    End If
                    If Not IsNothing(rs1) Then
                        If rs1.State = ADODB.ObjectStateEnum.adStateOpen Then
                            rs1.Close()
                        End If
                        rs1 = Nothing
                    End If
                    amt6 = amt6 + amt20
                    amt7 = amt22 - amt20
                    amt10 = amt10 + amt7
                    myform.MSHFlexGrid1.set_TextMatrix(m_row, 0, Format(CDate(dt3), "dd/MM/yy"))
                    myform.MSHFlexGrid1.set_TextMatrix(m_row, 1, Format(amt13, "########0.00"))
                    amt16 = amt16 + amt13
                    myform.MSHFlexGrid1.set_TextMatrix(m_row, 2, Format(amt22, "########0.00"))
                    amt23 = amt23 + amt22
                    myform.MSHFlexGrid1.set_TextMatrix(m_row, 3, Format(amt20, "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(m_row, 4, Format(amt7, "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(m_row, 6, Format(amt14, "########0.00"))
                    amt11 = amt11 + amt14
                    amt5 = 0
                    If amt20 > 0 Then
                        amt5 = amt7 / amt20 * 100
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(m_row, 5, Format(amt5, "########0.00"))
                    amt12 = amt12 + amt5
                    amt1 = amt22 + amt14
                    myform.MSHFlexGrid1.set_TextMatrix(m_row, 7, Format(amt1, "########0.00"))
                    amt8 = amt8 + amt22 + amt14
                    amt9 = 0
                    If amt20 > 0 Then
                        amt9 = (amt1 - amt20) / amt20 * 100
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(m_row, 8, Format(amt9, "########0.00"))
                    amt21 = amt21 + amt9
                    amt24 = amt24 + CDbl(Format(amt1 - amt20, "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(m_row, 9, Format(amt1 - amt20, "########0.00"))


                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

                    amt13 = 0
                    amt22 = 0
                    amt20 = 0
                    amt14 = 0
                    amt1 = 0
                    amt5 = 0
                    amt9 = 0


                    cnt1 = cnt1 + 1
                    m_row = m_row + 1

                End If
                ' A subtotal is written only when the party has more than one date line.
                If cnt1 > 1 Then
                    myform.MSHFlexGrid1.row = m_row
                    myform.MSHFlexGrid1.col = 0
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(m_row, 0, "TOTAL : " & CStr(Val(cnt1)))
                    myform.MSHFlexGrid1.row = m_row
                    myform.MSHFlexGrid1.col = 1
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(m_row, 1, Format(amt16, "########0.00"))
                    myform.MSHFlexGrid1.row = m_row
                    myform.MSHFlexGrid1.col = 2
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(m_row, 2, Format(amt23, "########0.00"))
                    myform.MSHFlexGrid1.row = m_row
                    myform.MSHFlexGrid1.col = 3
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(m_row, 3, Format(amt6, "########0.00"))
                    myform.MSHFlexGrid1.row = m_row
                    myform.MSHFlexGrid1.col = 4
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(m_row, 4, Format(amt10, "########0.00"))
                    myform.MSHFlexGrid1.row = m_row
                    myform.MSHFlexGrid1.col = 5
                    myform.MSHFlexGrid1.cellfontbold = True
                    ' The subtotal percentages are recomputed from the summed margin and cost
                    ' rather than averaged from the daily percentages. The cell is left blank when
                    ' total cost is not positive.
                    If amt6 > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(m_row, 5, Format((amt10 / amt6) * 100, "########0.00"))
                    End If
                    myform.MSHFlexGrid1.row = m_row
                    myform.MSHFlexGrid1.col = 6
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(m_row, 6, Format(amt11, "########0.00"))
                    myform.MSHFlexGrid1.row = m_row
                    myform.MSHFlexGrid1.col = 7
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(m_row, 7, Format(amt8, "########0.00"))
                    myform.MSHFlexGrid1.row = m_row
                    myform.MSHFlexGrid1.col = 8
                    myform.MSHFlexGrid1.cellfontbold = True
                    If amt6 > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(m_row, 8, Format((amt24 / amt6) * 100, "########0.00"))
                    End If
                    myform.MSHFlexGrid1.row = m_row
                    myform.MSHFlexGrid1.col = 9
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(m_row, 9, Format(amt24, "########0.00"))
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    m_row = m_row + 1
                End If
                ' Party totals are rolled into the grand totals and then reset for the next party.
                ' cnt3 counts date lines, and cnt2 counts parties that had rows.
                cnt3 = cnt3 + cnt1
                cnt2 = cnt2 + 1
                cnt1 = 0
                amt15 = amt15 + amt16
                amt26 = amt26 + amt23
                amt25 = amt25 + amt6
                amt18 = amt18 + amt10
                amt19 = amt19 + amt11
                amt17 = amt17 + amt8
                amt27 = amt27 + amt24
                amt16 = 0
                amt23 = 0
                amt6 = 0
                amt10 = 0
                amt12 = 0
                amt11 = 0
                amt8 = 0
                amount1 = 0
                amt24 = 0
            End If
        Next pGridLop
        ' The grand total appears only when more than one party produced rows, and a blank row is
        ' left above it.
        If cnt2 > 1 Then
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            m_row = m_row + 1
            myform.MSHFlexGrid1.Row = m_row
            myform.MSHFlexGrid1.col = 0
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(m_row, 0, "GRAND TOTAL:" & CStr(Val(cnt3)))
            myform.MSHFlexGrid1.Row = m_row
            myform.MSHFlexGrid1.col = 1
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(m_row, 1, Format(amt15, "########0.00"))
            myform.MSHFlexGrid1.Row = m_row
            myform.MSHFlexGrid1.col = 2
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(m_row, 2, Format(amt26, "########0.00"))
            myform.MSHFlexGrid1.col = 3
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(m_row, 3, Format(amt25, "########0.00"))
            myform.MSHFlexGrid1.col = 4
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(m_row, 4, Format(amt18, "########0.00"))
            myform.MSHFlexGrid1.col = 5
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            If amt25 > 0 Then
                myform.MSHFlexGrid1.set_TextMatrix(m_row, 5, Format((amt18 / amt25) * 100, "########0.00"))
            End If
            myform.MSHFlexGrid1.col = 6
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(m_row, 6, Format(amt19, "########0.00"))
            myform.MSHFlexGrid1.col = 7
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(m_row, 7, Format(amt17, "########0.00"))
            myform.MSHFlexGrid1.col = 8
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            If amt25 > 0 Then
                myform.MSHFlexGrid1.set_TextMatrix(m_row, 8, Format((amt27 / amt25) * 100, "########0.00"))
            End If
            myform.MSHFlexGrid1.col = 9
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(m_row, 9, Format(amt27, "########0.00"))
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            m_row = m_row + 1
        End If

        ' This repeats the zero-width rule once the rows are in place.
        If m_check = 0 Then
            myform.MSHFlexGrid1.set_ColWidth(4, 0)
            myform.MSHFlexGrid1.set_ColWidth(5, 0)
        End If
        ' The user log receives the form title and at most the first 200 characters of the label.
        Call pmsCloseProcess(errorid)
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        ' myform is passed ByVal, so this clears only the local reference and not the caller's.
        myform = Nothing
        cn.Close()
        rs = Nothing
        rs2 = Nothing
        rs1 = Nothing
        rsopbal = Nothing
        GC.Collect()
    End Function

    ''' <summary>
    ''' A Date passes straight through. A string is parsed with the invariant culture, which reads
    ''' numeric dates month first: "03/04/2024" becomes March 4. An unparseable string throws.
    ''' </summary>
    Private Function ReportQueryDate(ByVal value As Object) As Date
        If TypeOf value Is Date Then Return CDate(value)
        Return DateTime.Parse(CStr(value).Trim(), System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Binds the values positionally, one for each ? in the text and in the same order. A Date
    ''' becomes adDate, and any other value becomes adDouble, so it must convert to a number. A
    ''' static cursor is used so that callers can rely on RecordCount. Passing an Object() array
    ''' binds it as the whole list.
    ''' </summary>
    Private Sub OpenReportQuery(ByVal rs As ADODB.Recordset, ByVal cn As ADODB.Connection, ByVal sql As String, ByVal ParamArray values() As Object)
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = cn
        cmd.CommandText = sql
        cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        For Each v As Object In values
            If TypeOf v Is Date Then
                cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adDate, ADODB.ParameterDirectionEnum.adParamInput, 0, v))
            Else
                cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adDouble, ADODB.ParameterDirectionEnum.adParamInput, 0, v))
            End If
        Next
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
    End Sub
#End Region


End Class
