Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Drawing
Imports System.Globalization

Partial Public Class ReportEssNet
    ''' <summary>
    ''' Errors do not stop the report: a failing statement is skipped and the next one runs, so a
    ''' failed lookup leaves its variable at the value it last held.
    ''' </summary>
    Public Function ProfitPartyBillWise(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Integer, ByVal p_tprod As Object, ByVal P_TPROD1 As Object, ByVal m_check As Object, ByVal h_cdt1 As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim var As clsPmsErrorLog = New clsPmsErrorLog
        Dim i As Integer
        Dim cn As Connection
        Dim stQuery As String
        Dim stgetdate As String
        Dim stgetdate1 As String
        Dim Cnt As Integer
        Dim Cnt1 As Integer
        Dim Cnt30 As Integer
        Dim H40 As Double, H1 As Double, B1 As Double, c1 As Double, d1 As Double, e1 As Double, f1 As Double, f2 As Double, m1 As Double, n1 As Double, o1 As Double, u1 As Double
        Dim billty As String
        Dim vndcode As String
        Dim m_v_date, stpdate1, stpdate As String
        Dim rs11, rs13, rs2 As Recordset
        Dim MSHFlexGrid1 As Object
        Dim memv_varsize As String
        Dim m_acno As String
        Dim m_temp As String
        Dim m_acname As String
        Dim m_rcptno As String
        Dim mvar As Double
        Dim I1, I2 As Integer
        Dim m_tab As String
        Dim m_pdate As String
        Dim m_pparty As String
        Dim m_pcheqd As String
        Dim m_psize As Integer
        Dim Mvar1 As Double
        Dim m_temp1 As String
        Dim rscheq As Recordset
        Dim dbFName As String
        Dim rssett As Recordset
        Dim stgetdate2, ipv_fld, m_get As String, qrydef As Object
        Dim wkbook As Object
        Dim xlSheet As Object
        Dim n As Single
        Dim I11 As Integer
        Dim m_party As String
        Dim cdate1, cdate2 As Date
        Dim ser As String
        Dim srw As String
        Dim listrow As Integer
        Dim pbook, psheet As String
        Dim pdate1, pdate2 As Date
        Dim m4 As Double
        Dim Jscn As Integer
        Dim RSAQ As Recordset
        Dim rfqsr, rfqsr1, micmic, micmic1, micmic2, SRW3, SRW4 As String
        Dim m_cal As Double
        Dim j As Integer
        Dim rsmr As Recordset
        Dim m_discount As Double
        Dim x_totdisc As Double
        Dim rssale As Recordset
        Dim rst As Recordset

        '***********SALES VARIABLES*********************
        Dim p_gross, P_tax, p_narr, p_dptaxamt As Double
        Dim m_party1 As String
        Dim m_batch, m_pno As String
        Dim rs5, rs6 As Recordset
        Dim m_billseriessize As String
        Dim SCN As Integer
        Dim qty_rcd As Double
        Dim vndinvno As String
        Dim m_startdate, m_enddate As Date
        Dim m_vdate1 As Date
        Dim m_vendor1 As String
        Dim mrate As Double, m_sp As Double, m_gp As Double, m_qty As Double
        Dim R17 As Double, r18 As Double, R19 As Double, R20 As Double, R21 As Double
        Dim j1 As Integer
        Dim varqty1 As Double
        Dim billamt, netamt As Double
        Dim varqty2, varqty3 As Double
        Dim m_po As String
        Dim m_podate As String
        Dim y5 As String
        Dim rspo As Recordset
        Dim m_ccode, m_pname As String
        Dim x3 As Double
        Dim x2 As Double
        Dim flg As Integer
        Dim rsdcn As Recordset
        Dim m_billno As Double, m_rectdate, y As String
        Dim SRW1 As String
        Dim mstr, m_saleac As String
        Dim m_disc As Double, m_slcode, m_slman As String
        Dim x As Integer
        Dim m_day As Double
        Dim m_month, m_year As Double
        Dim m_calday As Double
        Dim m_camt As Double
        Dim m_sgroup, m_code, m_date As String
        Dim m_days As Double
        Dim m_salebillamt As Double
        Dim rstemp As Recordset
        Dim m_exp1 As String
        Dim m_exp As String
        Dim m_sale As Double
        Dim tcode, qrycode, wherecode, conname As String
        Dim cflg, i213, SRW2 As Integer
        Dim tper As Double
        Dim mpre As Double
        Dim rsacc As Recordset
        Dim m_top As Double
        Dim p_net As Double
        Dim c_gross, c_cost, c_taxonsale, c_sale As Double
        Dim c_taxoncost, c_rate, c_pgross, c_billnet, p_billnet As Double
        Dim m_vno As String
        Dim m_vdate As Date
        Dim AQ As String
        Dim m4a As Double
        Dim Chk As Integer
        Dim rsac As Recordset
        Dim gtg As String
        Dim m_vrno As String
        Dim m_party2 As String
        Dim m_saleamt As Double
        Dim m_mrptax As Double
        Dim m_saletax As Double
        Dim m_tc As Double
        Dim viewtype As Integer
        Dim mm As String
        Dim mytrndate As String
        Dim myetrndate As String
        Dim m_srno, m_grno1 As Double
        Dim RFQSR2 As String
        Dim NmspcNum As String
        Dim chk1 As Boolean
        Dim m_freeqty As Double
        Dim m_mrptax1 As Double
        Dim m_margin, m_creditval As Double
        Dim date1, date2, date3 As Date
        Dim margin1, creditval1 As Double
        Dim c_margin, m3, m2 As Double, rsdf1 As Recordset
        Dim newprofit As String, grandnet As Double
        Dim chk2 As Boolean
        Dim lvcount1 As Integer

        Dim lvcount, lvcount2, lvcount3, lvcount4 As Integer
        Dim gnt, cnt2 As Double
        Dim gmargin, q1, q2, q3, q4, q5, q6 As Double, rs60 As Recordset
        Dim totalgnet, totalgmargin, totalgmarging, totalgca, totalgng, totalgcreditval, totalgnetmargin As Double, rsddf As Recordset
        Dim rs6431 As Recordset
        Dim pfd1, ptd1 As Date
        Dim rs23 As Recordset
        Dim m_gnt, m_gc, m_gm_value, m_gmp_value, m_gtx, m_gns, m_gmpf_value, m_net_margin As Double
        Dim c_avgval, c_avgpred, c_billgst, c_avgpredf, m_creding, m_cl As Double
        Dim m_gcn, m_gca, m_gmarginv, m_gtxa, m_gng As Double

        cn = New ADODB.Connection
        cn.Open(constring)

        stpdate = Mid(p_Dt1, 4, 2) & "/" & Mid(p_Dt1, 1, 2) & "/" & Mid(p_Dt1, 9, 2)
        stpdate1 = Mid(p_Dt2, 4, 2) & "/" & Mid(p_Dt2, 1, 2) & "/" & Mid(p_Dt2, 9, 2)
        Dim rsmain As New ADODB.Recordset
        Dim rs1 As New ADODB.Recordset
        Dim rs10 As New ADODB.Recordset
        Dim rs3 As New ADODB.Recordset
        Dim rs4 As New ADODB.Recordset
        Dim rs_parameter As New ADODB.Recordset
        Dim rs30 As New ADODB.Recordset
        stQuery = "select * from parameter"
        rs_parameter = Nothing
        rs_parameter = New ADODB.Recordset
        rs_parameter.Open(stQuery, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        m_billseriessize = rs_parameter.Fields("billseriessize").Value
        If IsNothing(rs_parameter) = False Then
            If rs_parameter.State = 1 Then rs_parameter.Close()
            rs_parameter = Nothing
        End If

        ' When letterformat is not 0 the grid is still filled, but on a hidden form.
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        myform.Text = "|| Profit Analysis Party Bill Wise ||"

        If cdt1 = h_cdt1 Then
            myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
            myform.Label3.Text = "Profit Party Bill Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        Else
            myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
            myform.Label3.Text = "Profit Party Bill Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If
        ' Row 0 is the fixed header; data starts at row 2, so row 1 stays blank.
        myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.set_Cols(13)
        myform.mshflexgrid1.fixedrows = 1
        For i = 1 To 13
            Dim Temp As String
            Select Case i
                Case 1
                    Temp = "PARTY / BILL NO"
                Case 2
                    Temp = "DATE"
                Case 3
                    Temp = "GROSS VALUE"
                Case 4
                    Temp = "SALES VALUE"
                Case 5
                    Temp = "COST VALUE"
                Case 6
                    Temp = "MARGIN VALUE"
                Case 7
                    Temp = "MARGIN %"
                Case 8
                    Temp = "TAX VALUE"
                Case 9
                    Temp = "NET SALE VALUE"
                Case 10
                    Temp = "NET MARGIN %"
                Case 11
                    Temp = "MARGIN AMT"
                Case 12
                    Temp = "LESS CREDIT"
                Case 13
                    Temp = "NET MARGIN"
            End Select
            myform.MSHFlexGrid1.set_TextMatrix(0, i - 1, Temp)
        Next
        myform.MSHFlexGrid1.set_ColWidth(0, 2000)
        myform.MSHFlexGrid1.set_ColWidth(1, 1100)
        myform.MSHFlexGrid1.set_ColWidth(2, 1600)
        myform.MSHFlexGrid1.set_ColWidth(3, 1600)
        myform.MSHFlexGrid1.set_ColWidth(4, 1600)
        myform.MSHFlexGrid1.set_ColWidth(5, 1600)
        myform.MSHFlexGrid1.set_ColWidth(6, 1200)
        myform.MSHFlexGrid1.set_ColWidth(7, 1600)
        myform.MSHFlexGrid1.set_ColWidth(8, 1800)
        myform.MSHFlexGrid1.set_ColWidth(9, 1700)
        myform.MSHFlexGrid1.set_ColWidth(10, 1500)
        myform.MSHFlexGrid1.set_ColWidth(11, 1500)
        myform.MSHFlexGrid1.set_ColWidth(12, 1500)


        ' When m_check is 0, the margin value, margin %, net margin % and margin amount columns
        ' are hidden by giving them zero width. The data is still written to those cells.
        If m_check = 0 Then
            myform.MSHFlexGrid1.set_ColWidth(5, 0)
            myform.MSHFlexGrid1.set_ColWidth(6, 0)
            myform.MSHFlexGrid1.set_ColWidth(9, 0)
            myform.MSHFlexGrid1.set_ColWidth(10, 0)
        End If
        ' MSHFlexGrid alignment 1 is left-centre and 7 is right-centre: text columns go left and
        ' amount columns go right.
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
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
        myform.MSHFlexGrid1.set_ColAlignment(10, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(10, 7)
        myform.MSHFlexGrid1.set_ColAlignment(11, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(11, 7)
        myform.MSHFlexGrid1.set_ColAlignment(12, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(12, 7)


        cdate1 = cdt1
        cdate2 = cdt2

        lvcount1 = 1
        m_creditval = 0
        m_cl = 0
        m_gp = 0
        m_gnt = 0
        m_gc = 0
        m_gm_value = 0
        m_gmp_value = 0
        m_gtx = 0
        m_gns = 0
        m_cal = 0
        grandnet = 0
        ' A trailing comma makes Split yield one empty last item, so UBound equals the number of
        ' real codes; for example "12,34" becomes "12,34," and splits into three items, giving
        ' UBound 2 and a loop over indexes 0 and 1.
        p_tprod = p_tprod & ","
        Dim P_member1() As String = Split(p_tprod, ",")

        ' The names list is split the same way and read with the same index, so it must hold the
        ' same number of entries in the same order as the codes.
        P_TPROD1 = P_TPROD1 & ","
        Dim P_member11() As String = Split(P_TPROD1, ",")
        lvcount1 = 2
        Dim TotalSrNo As Long
        TotalSrNo = UBound(P_member1)
        TotalSrNo = UBound(P_member1)
        Dim SrNoLimit As Long = TotalSrNo

        Dim SrNoNew As Long
        Dim SALection As Integer
        SALection = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", "Profit Party Bill Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy"))
        For I = 0 To TotalSrNo - 1
            SrNoNew += 1
            SrNoNew = I
            ' A true result from pmsProcessStatus ends the function at once; rows already added
            ' stay in the grid and none of the steps after the loop run.
            If SK_ModGlobal.pmsProcessStatus(SALection, "") Then
                Exit Function
            End If
            Dim billArgs As Object() = New Object() {}
            If qtype = 1 Then
                stQuery = "select sale.AutoInc,sale.type,sale.invno,sale.invdate,sale.pcode,sale.gross from sale where sale.invdate between ? and ? and pcode = ?"
                stgetdate = "select transferout.AutoInc,transferout.type,transferout.invno, transferout.invdate,transferout.pcode,transferout.gross from transferout where invdate between ? and ?  and pcode = ?"
                stQuery = stQuery & " Union " & stgetdate & " Order By invdate,autoinc "
                ' The union query has six placeholders and ADO binds them by position, so the date
                ' range and party code are given twice, sale part first, then transferout part.
                billArgs = New Object() {ToBillDate(p_Dt1), ToBillDate(p_Dt2), CDbl(Trim(P_member1(I))), ToBillDate(p_Dt1), ToBillDate(p_Dt2), CDbl(Trim(P_member1(I)))}
            ElseIf qtype = 2 Then
                stQuery = "select sale.AutoInc,sale.type,sale.invno,sale.invdate,sale.pcode,sale.gross from sale where sale.invdate between ? and ? and pcode = ? order by invdate,autoinc"
                billArgs = New Object() {ToBillDate(p_Dt1), ToBillDate(p_Dt2), CDbl(Trim(P_member1(I)))}
            ElseIf qtype = 3 Then
                stQuery = "select transferout.AutoInc,transferout.type,transferout.invno, transferout.invdate,transferout.pcode,transferout.gross from transferout where invdate between ? and ?  and pcode = ? order by invdate,autoinc"
                billArgs = New Object() {ToBillDate(p_Dt1), ToBillDate(p_Dt2), CDbl(Trim(P_member1(I)))}
            End If

            rs1 = Nothing
            ' OpenPartyBills opens a static cursor, which reports a real RecordCount; a
            ' forward-only cursor would return -1 here and every party would be skipped.
            rs1 = OpenPartyBills(cn, stQuery, billArgs)
            If rs1.RecordCount > 0 Then

                ' Rows is kept one more than lvcount1, so the row about to be written always
                ' exists; each write is followed by growing Rows and lvcount1 together.
                myform.MSHFlexGrid1.Row = lvcount1
                myform.MSHFlexGrid1.Col = 0
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 0, P_member11(I))
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                lvcount1 = lvcount1 + 1

                While (rs1.EOF <> True)

                    billty = rs1.Fields("invno").Value
                    vndcode = rs1.Fields("type").Value

                    ' Each bill row is labelled type-number, for example SALE-123, and sits under
                    ' the yellow row that names its party.
                    myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 0, rs1.Fields("type").Value + "-" + LTrim(rs1.Fields("invno").Value))

                    myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 1, Format(rs1.Fields("invdate").Value, "dd/MM/yy"))

                    c_gross = 0
                    myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 2, Format(rs1.Fields("gross").Value, "########0.00"))

                    ' Gross comes from the bill header and is summed for the party subtotal.
                    m_gp = m_gp + rs1.Fields("gross").Value

                    If vndcode = "SALE" Then
                        ' The sales value is the bill's detail lines at quantity times rate less
                        ' line discount; for example 10×5−2 plus 3×4−0 gives 60. With no detail
                        ' rows SUM returns NULL, which the DBNull check turns into 0.
                        stQuery = "select sum((quantity*rate)-discount) as m11 from (saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) WHERE sale.invno ='" & Replace(LTrim(billty), "'", "''") & "'"
                    ElseIf vndcode = "TOUT" Then
                        stQuery = "select sum((quantity*rate)-discount) as m11 from (transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) WHERE transferout.invno = '" & Replace(LTrim(billty), "'", "''") & "'"
                    End If
                    rs10 = Nothing
                    rs10 = New ADODB.Recordset
                    rs10.Open(stQuery, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

                    Dim m_total As Double
                    m_total = 0
                    If Not IsDBNull(rs10.Fields("m11").Value) Then
                        m_total = m_total + rs10.Fields("m11").Value
                    End If

                    myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 3, Format(m_total, "########0.00"))
                    ' The per-party totals m_gp, m_gnt, m_gc, m_gm_value, m_gtx, m_gns and
                    ' grandnet grow with each bill and are cleared after the party's subtotal row.
                    m_gnt = m_gnt + m_total

                    If IsNothing(rs10) = False Then
                        If rs10.State = 1 Then rs10.Close()
                        rs10 = Nothing
                    End If
                    Dim m_avgrate As Double
                    Dim m_pno1, m_batchno As String
                    m_avgrate = 0

                    If vndcode = "SALE" Then
                        stQuery = "select saledetail.* from (saledetail LEFT JOIN SALE ON SALE.INVNO=SALEDETAIL.INVNO) where  SALE.invno ='" & Replace(LTrim(billty), "'", "''") & "'"
                        rs3 = Nothing
                        rs3 = New ADODB.Recordset
                        rs3.Open(stQuery, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                        If rs3.RecordCount > 0 Then rs3.MoveFirst()
                        While (rs3.EOF <> True)
                            m_pno1 = rs3.Fields("pno1").Value
                            m_batchno = rs3.Fields("batchno").Value
                            ' Str puts a leading space before positive numbers, so the product
                            ' number is trimmed before it goes into the SQL text.
                            stQuery = "select stock.* from stock where pno1=" & LTrim(RTrim(Str(m_pno1))) & " and batchno='" & Replace(LTrim(m_batchno), "'", "''") & "'"
                            rs4 = Nothing
                            rs4 = New ADODB.Recordset
                            rs4.Open(stQuery, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                            If rs4.RecordCount > 0 Then
                                ' Cost counts free quantity at the stock net rate even though free
                                ' items add nothing to the sales value; for example quantity 10,
                                ' free 2 and net rate 4 give a cost of 48. Detail lines with no
                                ' matching stock row add no cost.
                                m_avgrate = m_avgrate + (Val(rs3.Fields("quantity").Value.ToString) + Val(rs3.Fields("freequantity").Value.ToString)) * Val(rs4.Fields("netrate").Value.ToString)
                            End If
                            If IsNothing(rs4) = False Then
                                If rs4.State = 1 Then rs4.Close()
                                rs4 = Nothing
                            End If
                            rs3.MoveNext()
                        End While
                        If IsNothing(rs3) = False Then
                            If rs3.State = 1 Then rs3.Close()
                            rs3 = Nothing
                        End If

                    ElseIf vndcode = "TOUT" Then
                        stQuery = "select transferoutdetail.* from (transferoutdetail LEFT JOIN TRANSFEROUT ON TRANSFEROUT.INVNO=TRANSFEROUTDETAIL.INVNO) where TRANSFEROUT.invno ='" & Replace(LTrim(billty), "'", "''") & "' "
                        rs3 = Nothing
                        rs3 = New ADODB.Recordset
                        rs3.Open(stQuery, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                        If rs3.RecordCount > 0 Then rs3.MoveFirst()
                        While (rs3.EOF <> True)
                            m_pno = rs3.Fields("pno1").Value
                            m_batch = rs3.Fields("batchno").Value
                            stQuery = "select stock.* from stock where pno1=" & LTrim(RTrim(Str(m_pno))) & " and batchno='" & Replace(LTrim(m_batch), "'", "''") & "'"
                            rs4 = Nothing
                            rs4 = New ADODB.Recordset
                            rs4.Open(stQuery, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

                            If rs4.RecordCount > 0 Then
                                m_avgrate = m_avgrate + (Val(rs3.Fields("quantity").Value.ToString) + Val(rs3.Fields("freequantity").Value.ToString)) * Val(rs4.Fields("netrate").Value.ToString)
                            End If
                            If IsNothing(rs4) = False Then
                                If rs4.State = 1 Then rs4.Close()
                                rs4 = Nothing
                            End If
                            rs3.MoveNext()
                        End While
                        If IsNothing(rs3) = False Then
                            If rs3.State = 1 Then rs3.Close()
                            rs3 = Nothing
                        End If
                    End If

                    myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 4, Format(m_avgrate, "########0.00"))
                    m_gc = m_gc + m_avgrate

                    c_avgval = 0
                    c_avgval = m_total - m_avgrate
                    myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 5, Format(c_avgval, "########0.00"))
                    m_gm_value = m_gm_value + c_avgval

                    c_avgpred = 0
                    ' Margin percent is taken on cost, not on sales; for example sales 60 and cost
                    ' 48 give a margin of 12, which is 25%. A bill with zero or negative cost
                    ' shows 0.
                    If m_avgrate > 0 Then
                        c_avgpred = (c_avgval / m_avgrate) * 100
                    End If

                    myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 6, Format(c_avgpred, "########0.00"))
                    m_gmp_value = m_gmp_value + c_avgpred

                    c_billgst = 0
                    If vndcode = "SALE" Then
                        ' Tax is the sum of prodwisetax on the bill header rows with this invoice
                        ' number; NULL counts as 0.
                        stQuery = "select sum(prodwisetax) as m11 from sale where invno ='" & Replace(LTrim(billty), "'", "''") & "'"
                        rs4 = Nothing
                        rs4 = New ADODB.Recordset
                        rs4.Open(stQuery, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                        If Not IsDBNull(rs4.Fields("m11").Value) Then
                            c_billgst = c_billgst + rs4.Fields("M11").Value
                        End If
                        If IsNothing(rs4) = False Then
                            If rs4.State = 1 Then rs4.Close()
                            rs4 = Nothing
                        End If

                    ElseIf vndcode = "TOUT" Then
                        stQuery = "select sum(prodwisetax) as m11 from transferout where invno ='" & Replace(LTrim(billty), "'", "''") & "'"
                        rs4 = Nothing
                        rs4 = New ADODB.Recordset
                        rs4.Open(stQuery, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                        If Not IsDBNull(rs4.Fields("m11").Value) Then
                            c_billgst = c_billgst + rs4.Fields("m11").Value
                        End If

                        If IsNothing(rs4) = False Then
                            If rs4.State = 1 Then rs4.Close()
                            rs4 = Nothing
                        End If

                    End If


                    myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 7, Format(c_billgst, "########0.00"))
                    m_gtx = m_gtx + c_billgst
                    ' Net sale is the sales value plus the bill's tax; with sales 60 and tax 6 the
                    ' net sale is 66, so against a cost of 48 the net margin is 18, which is
                    ' 37.50%.
                    c_billnet = m_total + c_billgst

                    myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 8, Format(c_billnet, "########0.00"))
                    m_gns = m_gns + m_total + c_billgst
                    ' grandnet adds up each bill's net sale less cost, which is the party's net
                    ' margin amount.
                    grandnet = grandnet + (c_billnet - m_avgrate)
                    c_avgpredf = 0
                    If m_avgrate > 0 Then
                        c_avgpredf = (c_billnet - m_avgrate) / m_avgrate * 100
                    End If

                    myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 9, Format(c_avgpredf, "########0.00"))
                    m_gmpf_value = m_gmpf_value + c_avgpredf

                    myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 10, Format(c_billnet - m_avgrate, "########0.00"))

                    m_creding = 0
                    rs30 = Nothing
                    rs30 = New ADODB.Recordset
                    ' Credit notes are matched by RetInvno in the form SALE-<invno>. Each credit
                    ' is amount plus tax less discount, and it is kept both for the party subtotal
                    ' and in m_cl for the grand total.
                    rs30.Open("select sum((amount+taxamount)-discount) as tt from creditdetail where RetInvno='SALE-" & Replace(billty, "'", "''") & "'", cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

                    If rs30.RecordCount > 0 Then
                        If Not IsDBNull(rs30.Fields("tt").Value) Then
                            m_creding = Val(rs30.Fields("tt").Value)
                        End If
                    End If
                    If IsNothing(rs30) = False Then
                        If rs30.State = 1 Then rs30.Close()
                        rs30 = Nothing
                    End If
                    m_creditval = m_creditval + Val(m_creding)
                    m_cl = m_cl + Val(m_creding)
                    myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 11, Format(Val(m_creding), "########0.00"))

                    ' The net margin is read back from column 10 as text, so that column must keep
                    ' the plain "########0.00" format; thousand separators or a currency sign
                    ' would make Val stop early.
                    myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 12, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(lvcount1, 10)) - Val(m_creding), "########0.00"))


                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    lvcount1 = lvcount1 + 1
                    lvcount2 = lvcount2 + 1
                    rs1.MoveNext()
                End While
            End If
            If IsNothing(rs1) = False Then
                If rs1.State = 1 Then rs1.Close()
                rs1 = Nothing
            End If
            If lvcount2 > 1 Then

                myform.MSHFlexGrid1.row = lvcount1
                myform.MSHFlexGrid1.col = 0
                myform.MSHFlexGrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 0, "TOTAL : " & Val(lvcount2))

                myform.MSHFlexGrid1.row = lvcount1
                myform.MSHFlexGrid1.col = 2
                myform.MSHFlexGrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 2, Format(m_gp, "########0.00"))


                myform.MSHFlexGrid1.row = lvcount1
                myform.MSHFlexGrid1.col = 3
                myform.MSHFlexGrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 3, Format(m_gnt, "########0.00"))

                myform.MSHFlexGrid1.row = lvcount1
                myform.MSHFlexGrid1.col = 4
                myform.MSHFlexGrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 4, Format(m_gc, "########0.00"))

                myform.MSHFlexGrid1.row = lvcount1
                myform.MSHFlexGrid1.col = 5
                myform.MSHFlexGrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 5, Format(m_gm_value, "########0.00"))

                myform.MSHFlexGrid1.row = lvcount1
                myform.MSHFlexGrid1.col = 6
                myform.MSHFlexGrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 6, Format(m_gmp_value / lvcount2, "########0.00"))

                ' The percent shown is total margin over total cost, so each bill counts by its
                ' cost rather than by an equal share.
                myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 6, Format(Val(m_gm_value / m_gc) * 100, "########0.00"))

                myform.MSHFlexGrid1.row = lvcount1
                myform.MSHFlexGrid1.col = 7
                myform.MSHFlexGrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 7, Format(m_gtx, "########0.00"))

                myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 8, Format(m_gns, "########0.00"))

                If m_gc > 0 Then
                    ' This is the party's net margin over its total cost; the guard skips the cell
                    ' when the party's cost is zero.
                    myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 9, Format(grandnet / m_gc * 100, "########0.00"))
                End If

                m_net_margin = myform.MSHFlexGrid1.get_TextMatrix(lvcount1, 8)

                myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 10, Format(grandnet, "########0.00"))

                myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 11, Format(m_creditval, "########0.00"))

                ' The party's net margin is its net margin amount less all its credit notes.
                myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 12, Format(Val(grandnet) - m_creditval, "########0.00"))

                lvcount1 = lvcount1 + 1
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

            End If

            ' The party totals are added into the grand accumulators here, before they are reset
            ' below; reversing these two steps would leave the grand total at zero.
            totalgmarging = totalgmarging + m_gmp_value
            lvcount3 = lvcount3 + lvcount2
            m_gcn = m_gcn + m_gp
            cnt2 = cnt2 + m_gnt
            m_gca = m_gca + m_gc
            m_gmarginv = m_gmarginv + m_gm_value
            m_gtxa = m_gtxa + m_gtx
            m_gng = m_gng + m_gns
            totalgnetmargin = totalgnetmargin + grandnet

            ' Only per-party accumulators are reset; m_cl holds credits for the whole report and
            ' carries across parties.
            m_creditval = 0
            m_gp = 0
            m_gnt = 0
            m_gc = 0
            m_gm_value = 0
            m_gtx = 0
            m_gns = 0
            grandnet = 0

            lvcount4 = lvcount4 + lvcount2
            lvcount2 = 0
            lvcount = lvcount + 1
        Next

        ' lvcount counts every party in the list, including parties with no bills, so the grand
        ' total row is written whenever more than one party was chosen.
        If lvcount > 1 Then

            ' The extra increment leaves one blank row between the last party and the grand total.
            lvcount1 = lvcount1 + 1

            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

            myform.MSHFlexGrid1.Row = lvcount1
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 0, "GRAND TOTAL:" & Val(lvcount4))

            myform.MSHFlexGrid1.Row = lvcount1
            myform.MSHFlexGrid1.Col = 2
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 2, Format(Val(m_gcn), "########0.00"))

            myform.MSHFlexGrid1.Row = lvcount1
            myform.MSHFlexGrid1.Col = 3
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 3, Format(Val(cnt2), "########0.00"))

            myform.MSHFlexGrid1.Row = lvcount1
            myform.MSHFlexGrid1.Col = 4
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 4, Format(Val(m_gca), "########0.00"))

            myform.MSHFlexGrid1.Row = lvcount1
            myform.MSHFlexGrid1.Col = 5
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 5, Format(Val(m_gmarginv), "########0.00"))

            myform.MSHFlexGrid1.Row = lvcount1
            myform.MSHFlexGrid1.Col = 6
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 6, Format(totalgmarging / lvcount3, "########0.00"))

            ' As with the party row, the grand margin percent is total margin over total cost.
            myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 6, Format(Val(m_gmarginv / m_gca) * 100, "########0.00"))

            myform.MSHFlexGrid1.Row = lvcount1
            myform.MSHFlexGrid1.Col = 7
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 7, Format(Val(m_gtxa), "########0.00"))

            myform.MSHFlexGrid1.Row = lvcount1
            myform.MSHFlexGrid1.Col = 8
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 8, Format(Val(m_gng), "########0.00"))

            myform.MSHFlexGrid1.Row = lvcount1
            myform.MSHFlexGrid1.Col = 9
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 9, Format(Val(totalgnetmargin / m_gca * 100), "########0.00"))

            myform.MSHFlexGrid1.Row = lvcount1
            myform.MSHFlexGrid1.Col = 10
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 10, Format(totalgnetmargin, "########0.00"))

            myform.MSHFlexGrid1.Row = lvcount1
            myform.MSHFlexGrid1.Col = 11
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 11, Format(m_cl, "########0.00"))

            myform.MSHFlexGrid1.Row = lvcount1
            myform.MSHFlexGrid1.Col = 12
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            ' The grand net margin is the report's net margin amount less every credit note
            ' counted across all parties.
            myform.MSHFlexGrid1.set_TextMatrix(lvcount1, 12, Format(Val(totalgnetmargin) - m_cl, "########0.00"))

            lvcount1 = lvcount1 + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        End If

        If m_check = 0 Then
            myform.MSHFlexGrid1.set_ColWidth(5, 0)
            myform.MSHFlexGrid1.set_ColWidth(6, 0)
            myform.MSHFlexGrid1.set_ColWidth(9, 0)
            myform.MSHFlexGrid1.set_ColWidth(10, 0)
        End If

        SK_ModGlobal.pmsCloseProcess(SALection)


        SK_ModGlobal.WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)


        cn.Close()
        rsmain = Nothing
        rs1 = Nothing
        rs10 = Nothing
        rs3 = Nothing
        rs4 = Nothing
        rs30 = Nothing
        rs_parameter = Nothing
        GC.Collect()
    End Function

    ''' <summary>
    ''' A Date value passes through unchanged. A string is parsed with the invariant culture, which
    ''' reads month before day, so a day-first string is misread when the day is 12 or less and
    ''' fails to parse when it is higher.
    ''' </summary>
    Private Function ToBillDate(ByVal value As Object) As Date
        If TypeOf value Is Date Then Return CDate(value)
        Return Date.Parse(Trim(CStr(value)), CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Runs a query whose parameters are bound by position. Date values are sent as adDate and
    ''' every other value as adDouble, so party codes must be numeric. The static cursor lets
    ''' callers use RecordCount.
    ''' </summary>
    Private Function OpenPartyBills(ByVal cn As Connection, ByVal sql As String, ByVal args As Object()) As Recordset
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = cn
        cmd.CommandText = sql
        cmd.CommandType = CommandTypeEnum.adCmdText
        Dim k As Integer
        For k = 0 To args.Length - 1
            If TypeOf args(k) Is Date Then
                cmd.Parameters.Append(cmd.CreateParameter("p" & k, DataTypeEnum.adDate, ParameterDirectionEnum.adParamInput, , args(k)))
            Else
                cmd.Parameters.Append(cmd.CreateParameter("p" & k, DataTypeEnum.adDouble, ParameterDirectionEnum.adParamInput, , args(k)))
            End If
        Next
        Dim rs As New ADODB.Recordset
        ' The connection argument is Type.Missing because the command already carries its
        ' connection.
        rs.Open(cmd, Type.Missing, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        Return rs
    End Function
End Class
