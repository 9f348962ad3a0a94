Imports System.Drawing

Partial Public Class ReportEssNet
    Public Function nk_ProfitProductWiseBatch_Original(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, _
                                               ByVal p_Dt2 As Object, ByVal cdt1 As Date, _
                                               ByVal cdt2 As Date, ByVal qtype As Integer, ByVal p_tprod As Object, _
                                               ByVal P_TPROD1 As Object, ByVal m_check As Object, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim mcn As New ADODB.Connection
        mcn.Open(constring)
        Dim Dt1 As String = Mid(p_Dt1, 4, 2) & "/" & Mid(p_Dt1, 1, 2) & "/" & Mid(p_Dt1, 9, 2)
        Dim Dt2 As String
        Dt2 = Mid(p_Dt2, 4, 2) & "/" & Mid(p_Dt2, 1, 2) & "/" & Mid(p_Dt2, 9, 2)
        Dim sql As String
        Dim sql1 As String
        Dim billseries As String
        Dim P As Integer
        Dim n As Integer
        Dim m As Long
        Dim pbit As Integer
        Dim fdt As Date, edt As Date
        Dim rs As New ADODB.Recordset
        Dim rs1 As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim rs3 As New ADODB.Recordset
        Dim rs4 As New ADODB.Recordset
        Dim rs5 As New ADODB.Recordset
        sql = "select * from parameter"
        rs5 = Nothing
        rs5 = New ADODB.Recordset
        rs5.Open(sql, mcn, 3, -1)
        billseries = (rs5.Fields("billseriessize").Value)
        If Not IsNothing(rs5) Then
            If (rs5.State = 1) Then rs5.Close()
            rs5 = Nothing
        End If

        With myform
            Dim a(12) As String
            a(1) = "PRODUCT / COMPANY"
            a(2) = "PACKING"
            a(3) = "SALES VALUE"
            a(4) = "COST VALUE"
            a(5) = "MARGIN VALUE"
            a(6) = "MARGIN %"
            a(7) = "TAX VALUE"
            a(8) = "NET SALE VALUE"
            a(9) = "NET MARGIN %"
            a(10) = "MARGIN AMT"
            a(11) = "QTY"
            a(12) = "BATCH NO "
            .text = "|| Profit Analysis, Product Wise ||"
            If cdt1 = h_cdt1 Then
                .Label3.Font = New Font(.Label3.Font.name.ToString, .Label3.Font.size, FontStyle.Bold)
                .Label3.text = "Product Wise[Batch], Profit Analysis From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            Else
                .Label3.Font = New Font(.Label3.Font.name.ToString, .Label3.Font.size, FontStyle.Bold)
                .Label3.text = "Product Wise[Batch], Profit Analysis From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            End If
            .MSHFlexGrid1.Rows = 3
            .MSHFlexGrid1.set_Cols(12)
            .mshflexgrid1.fixedrows = 1
            For n = 1 To 12
                .MSHFlexGrid1.set_TextMatrix(0, n - 1, a(n))
            Next
            .MSHFlexGrid1.set_ColWidth(0, 3000)
            .MSHFlexGrid1.set_ColWidth(1, 1000)
            .MSHFlexGrid1.set_ColWidth(2, 1600)
            .MSHFlexGrid1.set_ColWidth(3, 1600)
            .MSHFlexGrid1.set_ColWidth(4, 1600)
            .MSHFlexGrid1.set_ColWidth(5, 1400)
            .MSHFlexGrid1.set_ColWidth(6, 1400)
            .MSHFlexGrid1.set_ColWidth(7, 1800)
            .MSHFlexGrid1.set_ColWidth(8, 1700)
            .MSHFlexGrid1.set_ColWidth(9, 1600)
            .MSHFlexGrid1.set_ColWidth(10, 1300)
            .MSHFlexGrid1.set_ColWidth(11, 1300)
            If m_check = 0 Then
                .MSHFlexGrid1.set_ColWidth(4, 0)
                .MSHFlexGrid1.set_ColWidth(5, 0)
            End If
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
            .MSHFlexGrid1.set_ColAlignment(2, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(2, 7)
            .MSHFlexGrid1.set_ColAlignment(3, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(3, 7)
            .MSHFlexGrid1.set_ColAlignment(4, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
            .MSHFlexGrid1.set_ColAlignment(5, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(5, 7)
            .MSHFlexGrid1.set_ColAlignment(6, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
            .MSHFlexGrid1.set_ColAlignment(7, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(7, 7)
            .MSHFlexGrid1.set_ColAlignment(8, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(8, 7)
            .MSHFlexGrid1.set_ColAlignment(9, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(9, 7)
            .MSHFlexGrid1.set_ColAlignment(10, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(10, 7)
            .MSHFlexGrid1.set_ColAlignment(11, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(11, 1)
            .Show()

            fdt = cdt1
            edt = cdt2
            n = 1

            Dim totalsaleqty As Double, totalvalue As Double, totalnettax As Double
            Dim totalcostvalue As Double, totalqty As Double, totalfreeqty As Double
            Dim totalsalevalue As Double, totalamt As Double
            Dim m_salevalue As Double, m_taxvalue As Double
            Dim m_netmarginvalue As Double, m_marginvalueafter As Double
            Dim m_netvalueaftertax As Double
            Dim p_Apx As String, p_Apx1 As String
            Dim m_pnobuy As String
            Dim m_pnobuy1 As String, m_company As String
            Dim C As Integer, w As Integer
            Dim x As Long
            totalsaleqty = 0
            totalvalue = 0
            totalcostvalue = 0
            m_netmarginvalue = 0
            m_marginvalueafter = 0
            totalnettax = 0
            totalsalevalue = 0
            totalfreeqty = 0
            totalamt = 0
            Dim Grand_value, Grand_batch_cost, Grand_Margin, Grand_tax, Grand_tot_sale, Grand_netmargin, Grand_qty As Double
            If qtype = 2 Then
                sql = "SELECT DISTINCT product.pname, product.pno1, product.pack1, product.pack2, party.pname AS company, SALEDETAIL.BATCHNO as BATCHNO " & _
                      "FROM ((product LEFT JOIN party ON party.pcode = product.company) LEFT JOIN SALEDETAIL ON SALEDETAIL.PNO1=PRODUCT.PNO1) LEFT JOIN SALE ON SALE.INVNO=SALEDETAIL.INVNO " & _
                      "WHERE party.accounttype = 2 and product.company in (" & (p_tprod) & ")" & _
                      "AND SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and product.pno1 in(" & P_TPROD1 & ") ORDER BY PARTY.PNAME,product.pname,SALEDETAIL.BATCHNO"
            ElseIf qtype = 3 Then
                sql = "SELECT DISTINCT product.pname, product.pno1, product.pack1, product.pack2, party.pname AS company, TRANSFEROUTDETAIL.BATCHNO as BATCHNO " & _
                    "FROM ((product LEFT JOIN party ON party.pcode = product.company) LEFT JOIN TRANSFEROUTDETAIL ON TRANSFEROUTDETAIL.PNO1=PRODUCT.PNO1) LEFT JOIN TRANSFEROUT ON TRANSFEROUT.INVNO=TRANSFEROUTDETAIL.INVNO " & _
                    "WHERE party.accounttype = 2 and product.company in (" & (p_tprod) & ")" & _
                     " AND TRANSFEROUT.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and product.pno1 in(" & P_TPROD1 & ") ORDER BY PARTY.PNAME,product.pname,TRANSFEROUTDETAIL.BATCHNO"
            Else
                sql = "SELECT DISTINCT product.pname, product.pno1, product.pack1, product.pack2, party.pname AS company, SALEDETAIL.BATCHNO as BATCHNO " & _
                     "FROM ((product LEFT JOIN party ON party.pcode = product.company) LEFT JOIN SALEDETAIL ON SALEDETAIL.PNO1=PRODUCT.PNO1) LEFT JOIN SALE ON SALE.INVNO=SALEDETAIL.INVNO " & _
                     "WHERE party.accounttype = 2 and product.company in (" & (p_tprod) & ")" & _
                    "AND SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and product.pno1 in(" & P_TPROD1 & ")"
                sql = sql & " UNION SELECT DISTINCT product.pname, product.pno1, product.pack1, product.pack2, party.pname AS company, TRANSFEROUTDETAIL.BATCHNO as BATCHNO " & _
                     "FROM ((product LEFT JOIN party ON party.pcode = product.company) LEFT JOIN TRANSFEROUTDETAIL ON TRANSFEROUTDETAIL.PNO1=PRODUCT.PNO1) LEFT JOIN TRANSFEROUT ON TRANSFEROUT.INVNO=TRANSFEROUTDETAIL.INVNO " & _
                     "WHERE party.accounttype = 2 and product.company in (" & (p_tprod) & ")" & _
                      " AND TRANSFEROUT.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and product.pno1 in(" & P_TPROD1 & ") ORDER BY company,product.pname,BATCHNO"
            End If

            rs1 = Nothing
            rs1 = New ADODB.Recordset
            rs1.Open(sql, mcn, 3, -1)

            n = 1

            If rs1.RecordCount > 0 Then
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                n = n + 1
                rs1.MoveFirst()
                m = rs1.RecordCount
                While Not rs1.EOF
                    Dim k As Integer
                    Dim h_pno1 As String
                    Dim h_batchno As String
                    Dim p_company As String

                    If letterformat = 0 Then
                        k = rs1.AbsolutePosition
                        x = k
                        p_Apx = "ProductWise [Batch], Profit Analysis From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                        If Val(x) = 1 Then
                            pbit = pmsSetProcess("Please Wait !!! Preparing Report.....", p_Apx)
                        Else
                            If pmsProcessStatus(pbit, "") Then
                                If (rs1.State = 1) Then rs1.Close()
                                mcn.Close()
                                Exit Function
                            End If
                        End If
                        p_Apx1 = "Gathering Information....."
                    End If
                    h_pno1 = rs1.Fields("pno1").Value
                    h_batchno = Replace(CStr(rs1.Fields("BATCHNO").Value), "'", "''")
                    p_company = rs1.Fields("company").Value
                    If p_company <> m_company Then
                        If C > 1 Then
                            .MSHFlexGrid1.row = n
                            .MSHFlexGrid1.col = 0
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(n, 0, "TOTAL : " & CStr(C))
                            .MSHFlexGrid1.row = n
                            .MSHFlexGrid1.col = 2
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(n, 2, Format(totalvalue, "########0.00"))
                            .MSHFlexGrid1.row = n
                            .MSHFlexGrid1.col = 3
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(n, 3, Format(totalcostvalue, "########0.00"))
                            .MSHFlexGrid1.row = n
                            .MSHFlexGrid1.col = 4
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(n, 4, Format(m_netmarginvalue, "########0.00"))
                            If m_netmarginvalue <> 0 And totalcostvalue <> 0 Then
                                .MSHFlexGrid1.row = n
                                .MSHFlexGrid1.col = 5
                                .MSHFlexGrid1.CellFontBold = True
                                .MSHFlexGrid1.set_TextMatrix(n, 5, Format((m_netmarginvalue / totalcostvalue) * 100, "########0.00"))
                            ElseIf totalcostvalue = 0 Then
                                .MSHFlexGrid1.row = n
                                .MSHFlexGrid1.col = 5
                                .MSHFlexGrid1.CellFontBold = True
                                .MSHFlexGrid1.set_TextMatrix(n, 5, Format(100, "########0.00"))
                            ElseIf m_netmarginvalue = 0 Then
                                .MSHFlexGrid1.row = n
                                .MSHFlexGrid1.col = 5
                                .MSHFlexGrid1.CellFontBold = True
                                .MSHFlexGrid1.set_TextMatrix(n, 5, Format(0, "########0.00"))
                            Else
                                .MSHFlexGrid1.row = n
                                .MSHFlexGrid1.col = 5
                                .MSHFlexGrid1.CellFontBold = True
                                .MSHFlexGrid1.set_TextMatrix(n, 5, Format((m_netmarginvalue / totalcostvalue) * 100, "########0.00"))
                            End If
                            .MSHFlexGrid1.row = n
                            .MSHFlexGrid1.col = 6
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(n, 6, Format(totalnettax, "########0.00"))
                            .MSHFlexGrid1.row = n
                            .MSHFlexGrid1.col = 7
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(n, 7, Format(totalsalevalue, "########0.00"))
                            .MSHFlexGrid1.row = n
                            .MSHFlexGrid1.col = 8
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(n, 8, Format(If(totalcostvalue <> 0, (totalamt / totalcostvalue) * 100, 100), "########0.00"))
                            .MSHFlexGrid1.row = n
                            .MSHFlexGrid1.col = 9
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(n, 9, Format(totalamt, "########0.00"))
                            .MSHFlexGrid1.row = n
                            .MSHFlexGrid1.col = 10
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(n, 10, Format(totalqty, "########0.00"))
                            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                            n = n + 1
                        End If
                        P = P + C
                        Grand_value = Grand_value + totalvalue
                        Grand_batch_cost = Grand_batch_cost + totalcostvalue
                        Grand_Margin = Grand_Margin + m_netmarginvalue
                        Grand_tax = Grand_tax + totalnettax
                        Grand_tot_sale = Grand_tot_sale + totalsalevalue
                        Grand_netmargin = Grand_netmargin + totalamt
                        Grand_qty = Grand_qty + totalqty

                        totalvalue = 0
                        totalcostvalue = 0
                        m_netmarginvalue = 0
                        m_marginvalueafter = 0
                        totalnettax = 0
                        totalsalevalue = 0
                        totalamt = 0
                        totalqty = 0
                        w = w + 1
                        .MSHFlexGrid1.Row = n
                        .MSHFlexGrid1.col = 0
                        .MSHFlexGrid1.CellBackColor = Color.Yellow
                        .MSHFlexGrid1.set_TextMatrix(n, 0, rs1.Fields("company").Value)
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        n = n + 1
                        C = 0
                    End If

                    m_company = CStr(rs1.Fields("company").Value)

                    '*************FOR SELECT PRODUCT

                    If qtype = 1 Then
                        m_pnobuy = "SELECT  sum((quantity*rate)-discount) AS m11,sum(tax) as m6 FROM (saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) where SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and pno1 = " & h_pno1 & " AND SALEDETAIL.BATCHNO = '" & (h_batchno) & "'"
                        m_pnobuy1 = "select sum((quantity*rate)-discount) as m11,sum(tax) as m6 from (transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno)WHERE transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " #  and pno1 = " & h_pno1 & " AND TRANSFEROUTDETAIL.BATCHNO = '" & (h_batchno) & "'"
                        m_pnobuy = m_pnobuy & " UNION ALL " & m_pnobuy1
                    ElseIf qtype = 2 Then
                        m_pnobuy = "SELECT  sum((quantity*rate)-discount) AS m11,sum(tax) as m6 FROM (saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) where SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and pno1 = " & h_pno1 & " AND SALEDETAIL.BATCHNO = '" & (h_batchno) & "'"
                    ElseIf qtype = 3 Then
                        m_pnobuy = "select sum((quantity*rate)-discount) as m11,sum(tax) as m6 from (transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno)WHERE transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " #  and pno1 = " & h_pno1 & " AND TRANSFEROUTDETAIL.BATCHNO = '" & (h_batchno) & "'"
                    End If

                    rs2 = Nothing
                    rs2 = New ADODB.Recordset
                    rs2.Open(m_pnobuy, mcn, 3, -1)
                    m_salevalue = 0
                    m_taxvalue = 0
                    If rs2.RecordCount > 0 Then
                        While Not rs2.EOF
                            If Not IsDBNull(rs2.Fields("m11").Value) Then
                                m_salevalue = m_salevalue + rs2.Fields("m11").Value
                            End If
                            If Not IsDBNull(rs2.Fields("m6").Value) Then
                                m_taxvalue = m_taxvalue + rs2.Fields("m6").Value
                            End If
                            rs2.MoveNext()
                        End While
                        If Not IsNothing(rs2) Then
                            If (rs2.State = 1) Then rs2.Close()
                            rs2 = Nothing
                        End If
                        If m_salevalue > 0 Then
                            If qtype = 2 Then
                                sql = "SELECT SALE.INVDATE, sale.invno, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, stock.netrate , saledetail.recpos" & _
                                    " FROM (saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and saledetail.batchno=stock.batchno)" & _
                                    " where sale.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and saledetail.pno1= " & h_pno1 & " AND SALEDETAIL.BATCHNO = '" & (h_batchno) & "' ORDER BY sale.invdate"
                            ElseIf qtype = 3 Then
                                sql = "SELECT transferout.INVDATE, transferout.invno, transferoutdetail.pno1, transferoutdetail.QUANTITY," & _
                                    " transferoutDETAIL.FREEQUANTITY, stock.netrate , transferoutdetail.recpos" & _
                                    " FROM (transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN stock ON (stock.PNO1=transferoutDETAIL.PNO1 and stock.batchno=transferoutdetail.batchno)" & _
                                    " where  transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and transferoutdetail.pno1= " & h_pno1 & " AND TRANSFEROUTDETAIL.BATCHNO = '" & (h_batchno) & "' ORDER BY transferout.invdate"
                            Else
                                sql = "SELECT SALE.INVDATE, sale.invno, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, stock.netrate , saledetail.recpos" & _
                                  " FROM (saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and saledetail.batchno=stock.batchno)" & _
                                  " where sale.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and saledetail.pno1= " & h_pno1 & " AND SALEDETAIL.BATCHNO = '" & (h_batchno) & "'"
                                sql1 = "SELECT transferout.INVDATE, transferout.invno, transferoutdetail.pno1, transferoutdetail.QUANTITY," & _
                                    " transferoutDETAIL.FREEQUANTITY, stock.netrate , transferoutdetail.recpos" & _
                                    " FROM (transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN stock ON (stock.PNO1=transferoutDETAIL.PNO1 and stock.batchno=transferoutdetail.batchno)" & _
                                    " where  transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and transferoutdetail.pno1= " & h_pno1 & " AND TRANSFEROUTDETAIL.BATCHNO = '" & (h_batchno) & "'"
                                sql = sql & " UNION " & sql1 & " ORDER BY invno"
                            End If

                            rs3 = Nothing
                            rs3 = New ADODB.Recordset
                            rs3.Open(sql, mcn, 3, -1)
                            Dim m_totcost As Double
                            Dim fr As Double
                            If rs3.RecordCount > 0 Then
                                rs3.MoveFirst()
                                m_totcost = 0
                                fr = 0
                                While Not rs3.EOF
                                    Dim quant As Double
                                    Dim freequnat As Double
                                    Dim netrate As Double
                                    If Not IsDBNull(rs3.Fields("quantity").Value) Then
                                        quant = rs3.Fields("quantity").Value
                                    Else
                                        quant = 0
                                    End If

                                    If Not IsDBNull(rs3.Fields("freequantity").Value) Then
                                        freequnat = rs3.Fields("freequantity").Value
                                    Else
                                        freequnat = 0
                                    End If

                                    If Not IsDBNull(rs3.Fields("netrate").Value) Then
                                        netrate = rs3.Fields("netrate").Value
                                    Else
                                        netrate = 0
                                    End If

                                    m_totcost = m_totcost + ((quant + freequnat) * netrate)
                                    fr = fr + quant + freequnat
                                    rs3.MoveNext()
                                End While
                            End If
                            If Not IsNothing(rs3) Then
                                If (rs3.State = 1) Then rs3.Close()
                                rs3 = Nothing
                            End If
                            .MSHFlexGrid1.set_TextMatrix(n, 0, rs1.Fields("pname").Value)
                            .MSHFlexGrid1.set_TextMatrix(n, 1, LTrim(Str(rs1.Fields("pack1").Value)) & "*" & LTrim(Str(rs1.Fields("pack2").Value)))
                            .MSHFlexGrid1.set_TextMatrix(n, 2, Format(Val(m_salevalue), "########0.00"))
                            totalvalue = totalvalue + m_salevalue
                            .MSHFlexGrid1.set_TextMatrix(n, 3, Format(m_totcost, "########0.00"))
                            totalcostvalue = totalcostvalue + m_totcost
                            Dim m_tocost As Double
                            m_tocost = 0
                            m_tocost = m_salevalue - m_totcost
                            .MSHFlexGrid1.set_TextMatrix(n, 4, Format(m_tocost, "########0.00"))
                            m_netmarginvalue = m_netmarginvalue + m_tocost
                            Dim m_perc As Double
                            m_perc = 0

                            If m_tocost <> 0 And m_totcost <> 0 Then
                                m_perc = m_tocost / m_totcost * 100
                                .MSHFlexGrid1.set_TextMatrix(n, 5, Format((m_perc), "########0.00"))
                            ElseIf m_totcost = 0 Then
                                .MSHFlexGrid1.set_TextMatrix(n, 5, Format(100, "########0.00"))
                            ElseIf m_tocost = 0 Then
                                .MSHFlexGrid1.set_TextMatrix(n, 5, Format(0, "########0.00"))
                            End If
                            m_marginvalueafter = m_marginvalueafter + m_perc
                            .MSHFlexGrid1.set_TextMatrix(n, 6, Format(m_taxvalue, "########0.00"))
                            totalnettax = totalnettax + m_taxvalue
                            Dim m_marginc As Double
                            m_marginc = 0
                            m_marginc = m_salevalue + m_taxvalue
                            .MSHFlexGrid1.set_TextMatrix(n, 7, Format(m_marginc, "########0.00"))
                            totalsalevalue = totalsalevalue + m_salevalue + m_taxvalue
                            totalamt = totalamt + (m_marginc - m_totcost)
                            Dim m_netmargin As Double
                            m_netmargin = 0
                            If m_totcost <> 0 Then
                                m_netmargin = (m_marginc - m_totcost) / m_totcost * 100
                                .MSHFlexGrid1.set_TextMatrix(n, 8, Format(m_netmargin, "########0.00"))
                            Else
                                .MSHFlexGrid1.set_TextMatrix(n, 8, Format(100, "########0.00"))
                            End If
                            m_netvalueaftertax = m_netvalueaftertax + m_netmargin
                            .MSHFlexGrid1.set_TextMatrix(n, 9, Format(m_marginc - m_totcost, "########0.00"))
                            .MSHFlexGrid1.set_TextMatrix(n, 10, Format(fr, "########0.00"))
                            totalqty = totalqty + fr
                            .MSHFlexGrid1.set_TextMatrix(n, 11, rs1.Fields("batchno").Value)
                            C = C + 1
                            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                            n = n + 1
                        End If
                    End If
                    rs1.MoveNext()
                End While
            End If
            If Not IsNothing(rs1) Then
                If (rs1.State = 1) Then rs1.Close()
                rs1 = Nothing
            End If

            If C > 1 Then
                .MSHFlexGrid1.row = n
                .MSHFlexGrid1.col = 0
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(n, 0, "TOTAL : " & CStr(C))
                .MSHFlexGrid1.row = n
                .MSHFlexGrid1.col = 2
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(n, 2, Format(totalvalue, "########0.00"))
                .MSHFlexGrid1.row = n
                .MSHFlexGrid1.col = 3
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(n, 3, Format(totalcostvalue, "########0.00"))
                .MSHFlexGrid1.row = n
                .MSHFlexGrid1.col = 4
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(n, 4, Format(m_netmarginvalue, "########0.00"))
                If m_netmarginvalue <> 0 And totalcostvalue <> 0 Then
                    .MSHFlexGrid1.row = n
                    .MSHFlexGrid1.col = 5
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(n, 5, Format((m_netmarginvalue / totalcostvalue) * 100, "########0.00"))
                ElseIf totalcostvalue = 0 Then
                    .MSHFlexGrid1.row = n
                    .MSHFlexGrid1.col = 5
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(n, 5, Format(100, "########0.00"))
                ElseIf m_netmarginvalue = 0 Then
                    .MSHFlexGrid1.row = n
                    .MSHFlexGrid1.col = 5
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(n, 5, Format(0, "########0.00"))
                Else
                    .MSHFlexGrid1.row = n
                    .MSHFlexGrid1.col = 5
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(n, 5, Format((m_netmarginvalue / totalcostvalue) * 100, "########0.00"))
                End If
                .MSHFlexGrid1.row = n
                .MSHFlexGrid1.col = 6
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(n, 6, Format(totalnettax, "########0.00"))

                .MSHFlexGrid1.row = n
                .MSHFlexGrid1.col = 7
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(n, 7, Format(totalsalevalue, "########0.00"))
                .MSHFlexGrid1.row = n
                .MSHFlexGrid1.col = 8
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(n, 8, Format(If(totalcostvalue <> 0, (totalamt / totalcostvalue) * 100, 100), "########0.00"))
                .MSHFlexGrid1.row = n
                .MSHFlexGrid1.col = 9
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(n, 9, Format(totalamt, "########0.00"))
                .MSHFlexGrid1.row = n
                .MSHFlexGrid1.col = 10
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(n, 10, Format(totalqty, "########0.00"))
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                n = n + 1
            End If

            P = P + C
            Grand_value = Grand_value + totalvalue
            Grand_batch_cost = Grand_batch_cost + totalcostvalue
            Grand_Margin = Grand_Margin + m_netmarginvalue
            Grand_tax = Grand_tax + totalnettax
            Grand_tot_sale = Grand_tot_sale + totalsalevalue
            Grand_netmargin = Grand_netmargin + totalamt
            Grand_qty = Grand_qty + totalqty
            If w > 1 Then
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                n = n + 1

                .MSHFlexGrid1.Row = n
                .MSHFlexGrid1.col = 0
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(n, 0, "GRAND TOTAL : " & CStr(P))
                .MSHFlexGrid1.Row = n
                .MSHFlexGrid1.col = 2
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(n, 2, Format(Grand_value, "########0.00"))
                .MSHFlexGrid1.Row = n
                .MSHFlexGrid1.col = 3
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(n, 3, Format(Grand_batch_cost, "########0.00"))
                .MSHFlexGrid1.Row = n
                .MSHFlexGrid1.col = 4
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(n, 4, Format(Grand_Margin, "########0.00"))
                .MSHFlexGrid1.Row = n
                .MSHFlexGrid1.col = 5
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(n, 5, Format(If(Grand_batch_cost <> 0, (Grand_Margin / Grand_batch_cost) * 100, 100), "########0.00"))
                .MSHFlexGrid1.Row = n
                .MSHFlexGrid1.col = 6
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(n, 6, Format(Grand_tax, "########0.00"))
                .MSHFlexGrid1.Row = n
                .MSHFlexGrid1.col = 7
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(n, 7, Format(Grand_tot_sale, "########0.00"))

                .MSHFlexGrid1.Row = n
                .MSHFlexGrid1.col = 8
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(n, 8, Format(If(Grand_batch_cost <> 0, Grand_netmargin / Grand_batch_cost * 100, 100), "########0.00"))
                .MSHFlexGrid1.Row = n
                .MSHFlexGrid1.col = 9
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(n, 9, Format(Grand_netmargin, "########0.00"))
                .MSHFlexGrid1.Row = n
                .MSHFlexGrid1.col = 10
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(n, 10, Format(Grand_qty, "########0.00"))
                .MSHFlexGrid1.Row = n
                .MSHFlexGrid1.col = 10
                .MSHFlexGrid1.CellBackColor = Color.Yellow
            End If
            If m_check = 0 Then
                .MSHFlexGrid1.set_ColWidth(4, 0)
                .MSHFlexGrid1.set_ColWidth(5, 0)
            End If
            pmsCloseProcess(pbit)
            WriteUserlog(.text, Mid(.Label3.text, 1, 200), "", "")
        End With

        mcn.Close()
        rs = Nothing
        rs1 = Nothing
        rs2 = Nothing
        rs3 = Nothing
        rs4 = Nothing
        rs5 = Nothing
        GC.Collect()

    End Function

End Class
