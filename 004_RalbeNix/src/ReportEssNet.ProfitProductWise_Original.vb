Partial Public Class ReportEssNet


    Public Function ProfitProductWise_Original(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, _
                ByVal cdt2 As Date, ByVal qtype As Integer, ByVal p_tprod As Object, ByVal m_check As Object, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim k As New ADODB.Connection
        k.Open(constring)
        Dim Val_gross_total As Double
        Dim Val_tax As Double
        Dim Val_per As Double
        Dim Val_sale_total, Val_cost_total, Val_gross_margin_total, Val_margin_gross_total, Val_net_margin_sale_total, Val_net_margin_total As Double
        Dim Val_disc_total, Val_Tax_total As Double
        Dim dai_val_total, val_tot_cost_total, val_tot_gross_total, val_tot_tax_total, val_tot_net_sale_total, val_tot_net_margin_total, val_tot_qty_total As Double
        Dim sql, sql1, sql2, sqlsum, st1, st2 As String
        Dim i As Integer
        Dim st_val As String
        Dim cnt As Integer
        Dim uoption As Integer
        Dim rs, rs1, rs2, rs3, rs4, rs5 As New ADODB.Recordset
        Dim d1, d2 As Date
        Dim Val_det, Val_frate As Double
        Dim qty_total As Double
        Dim Val_net_sale_qty As Double
        Dim Val_FreeRate As Double
        Dim Val_margin_gross_value As Double
        Dim Val_gross_margin_value As Double
        Dim pval_net_column, pval_net_margin As Double
        Dim mrpena_total As Double
        Dim Val_Respercent As Double
        Dim Val_Pno1, company, pre_company As String
        Dim i1 As Integer
        Dim cnt11 As Integer

        st1 = Mid(p_Dt1, 4, 2) & "/" & Mid(p_Dt1, 1, 2) & "/" & Mid(p_Dt1, 9, 2)
        st2 = Mid(p_Dt2, 4, 2) & "/" & Mid(p_Dt2, 1, 2) & "/" & Mid(p_Dt2, 9, 2)

        '----------CODE FOR getting BILLSERIESSIZE value FROM PARAMETER TABLE
        Dim billseriessize As String
        sql = "select * from parameter"
        rs4 = Nothing
        rs4 = New ADODB.Recordset
        rs4.Open(sql, k, ADODB.CursorTypeEnum.adOpenStatic)
        billseriessize = rs4.Fields("billseriessize").Value
        If IsNothing(rs4) = False Then
            If rs4.State = 1 Then rs4.Close()
            rs4 = Nothing
        End If

        With myform
            Dim col(12) As String
            col(1) = "PRODUCT / COMPANY"
            col(2) = "PACKING"
            col(3) = "SALES VALUE"
            col(4) = "COST VALUE"
            col(5) = "MARGIN VALUE"
            col(6) = "MARGIN %"
            col(7) = "TAX VALUE"
            col(8) = "NET SALE VALUE"
            col(9) = "NET MARGIN %"
            col(10) = "MARGIN AMT"
            col(11) = "QTY"
            .text = "||Profit Analysis Product Wise ||"
            If cdt1 = h_cdt1 Then
                .Label3.Font = New Font(.Label3.Font.name.ToString, .Label3.Font.size, FontStyle.Bold)
                .Label3.text = "Product Wise Profit Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            Else
                .Label3.Font = New Font(.Label3.Font.name.ToString, .Label3.Font.size, FontStyle.Bold)
                .Label3.text = "Product Wise Profit Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            End If
            .MSHFlexGrid1.Rows = 3
            .MSHFlexGrid1.set_Cols(11)
            .mshflexgrid1.fixedrows = 1

            For i = 1 To 11
                .MSHFlexGrid1.set_TextMatrix(0, i - 1, col(i))
            Next
            .MSHFlexGrid1.set_ColWidth(0, 3000)
            .MSHFlexGrid1.set_ColWidth(1, 1000)
            .MSHFlexGrid1.set_ColWidth(2, 1600)
            .MSHFlexGrid1.set_ColWidth(3, 1600)
            .MSHFlexGrid1.set_ColWidth(4, 1600)
            .MSHFlexGrid1.set_ColWidth(5, 1300)
            .MSHFlexGrid1.set_ColWidth(6, 1400)
            .MSHFlexGrid1.set_ColWidth(7, 1800)
            .MSHFlexGrid1.set_ColWidth(8, 1700)
            .MSHFlexGrid1.set_ColWidth(9, 1600)

            .MSHFlexGrid1.set_ColWidth(10, 1300)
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

            .Show()
            d1 = cdt1
            d2 = cdt2
            i = 1
            Val_disc_total = 0
            Val_sale_total = 0
            Val_cost_total = 0
            Val_gross_margin_total = 0
            Val_margin_gross_total = 0
            Val_Tax_total = 0
            Val_net_margin_sale_total = 0
            Val_net_sale_qty = 0
            Val_net_margin_total = 0
            sql = "SELECT product.pname, product.pno1, product.pack1, product.pack2, party.pname AS company FROM product LEFT JOIN party ON party.pcode = product.company Where party.accounttype = 2 and product.company in (" & p_tprod & ") ORDER BY company,product.pname"
            rs = Nothing
            rs = New ADODB.Recordset
            rs.Open(sql, k, ADODB.CursorTypeEnum.adOpenStatic)
            i = 1
            If rs.RecordCount > 0 Then
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                i = i + 1
                rs.MoveFirst()
                Dim recCount As Long = rs.RecordCount
                While Not rs.EOF
                    If letterformat = 0 Then
                        Dim cnt11nn As Integer = rs.AbsolutePosition
                        Dim cnt22nn As Long = cnt11nn
                        Dim addwise As String
                        addwise = "Product Wise Profit Analysis From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                        If Val(cnt22nn) = 1 Then
                            uoption = pmsSetProcess("Please Wait !!! Preparing Report.....", addwise)
                        Else
                            If pmsProcessStatus(uoption, "") Then
                                rs.Close()
                                k.Close()
                                Exit Function
                            End If
                        End If
                        st_val = "Gathering Information....."
                    End If
                    Val_Pno1 = rs.Fields("pno1").Value
                    company = rs.Fields("company").Value
                    If company <> pre_company Then
                        If cnt > 1 Then
                            .MSHFlexGrid1.row = i
                            .MSHFlexGrid1.col = 0
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(i, 0, "TOTAL : " & CStr(cnt))
                            .MSHFlexGrid1.row = i
                            .MSHFlexGrid1.col = 2
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(i, 2, Format(Val_sale_total, "########0.00"))
                            .MSHFlexGrid1.row = i
                            .MSHFlexGrid1.col = 3
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(i, 3, Format(Val_cost_total, "########0.00"))
                            .MSHFlexGrid1.row = i
                            .MSHFlexGrid1.col = 4
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(i, 4, Format(Val_gross_margin_total, "########0.00"))
                            'Margin Percent
                            If Val_gross_margin_total <> 0 And Val_cost_total <> 0 Then
                                .MSHFlexGrid1.row = i
                                .MSHFlexGrid1.col = 5
                                .MSHFlexGrid1.CellFontBold = True
                                .MSHFlexGrid1.set_TextMatrix(i, 5, Format(Val_gross_margin_total / Val_cost_total * 100, "########0.00"))
                            ElseIf Val_cost_total = 0 Then
                                .MSHFlexGrid1.row = i
                                .MSHFlexGrid1.col = 5
                                .MSHFlexGrid1.CellFontBold = True
                                .MSHFlexGrid1.set_TextMatrix(i, 5, Format((100), "########0.00"))
                            ElseIf Val_gross_margin_total = 0 Then
                                .MSHFlexGrid1.row = i
                                .MSHFlexGrid1.col = 5
                                .MSHFlexGrid1.CellFontBold = True
                                .MSHFlexGrid1.set_TextMatrix(i, 5, Format(0, "########0.00"))
                            Else
                                .MSHFlexGrid1.row = i
                                .MSHFlexGrid1.col = 5
                                .MSHFlexGrid1.CellFontBold = True
                                .MSHFlexGrid1.set_TextMatrix(i, 5, Format(Val_gross_margin_total / Val_cost_total * 100, "########0.00"))
                            End If
                            'Margin % end

                            .MSHFlexGrid1.row = i
                            .MSHFlexGrid1.col = 6
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(i, 6, Format(Val_Tax_total, "########0.00"))

                            .MSHFlexGrid1.row = i
                            .MSHFlexGrid1.col = 7
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(i, 7, Format(Val_net_margin_sale_total, "########0.00"))

                            .MSHFlexGrid1.row = i
                            .MSHFlexGrid1.col = 8
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(i, 8, Format(If(Val_cost_total <> 0, Val_net_margin_total / Val_cost_total * 100, 100), "########0.00"))
                            .MSHFlexGrid1.row = i
                            .MSHFlexGrid1.col = 9
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(i, 9, Format(Val_net_margin_total, "########0.00"))
                            .MSHFlexGrid1.row = i
                            .MSHFlexGrid1.col = 10
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(i, 10, Format(qty_total, "########0.00"))
                            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                            i = i + 1

                        End If

                        i1 = i1 + cnt
                        dai_val_total = dai_val_total + Val_sale_total
                        val_tot_cost_total = val_tot_cost_total + Val_cost_total
                        val_tot_gross_total = val_tot_gross_total + Val_gross_margin_total
                        val_tot_tax_total = val_tot_tax_total + Val_Tax_total
                        val_tot_net_sale_total = val_tot_net_sale_total + Val_net_margin_sale_total
                        val_tot_net_margin_total = val_tot_net_margin_total + Val_net_margin_total
                        val_tot_qty_total = val_tot_qty_total + qty_total

                        Val_sale_total = 0
                        Val_cost_total = 0
                        Val_gross_margin_total = 0
                        Val_margin_gross_total = 0
                        Val_Tax_total = 0
                        Val_net_margin_sale_total = 0
                        Val_net_margin_total = 0
                        qty_total = 0
                        cnt11 = cnt11 + 1

                        .MSHFlexGrid1.Row = i
                        .MSHFlexGrid1.col = 0
                        .MSHFlexGrid1.CellBackColor = Color.Yellow
                        .MSHFlexGrid1.set_TextMatrix(i, 0, rs.Fields("company").Value)

                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        i = i + 1
                        cnt = 0
                    End If
                    pre_company = rs.Fields("company").Value


                    If qtype = 1 Then
                        sqlsum = "SELECT  sum((quantity*rate)-discount) AS m11,sum(tax) as m6 FROM (saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) where SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and pno1 = " & Val_Pno1 & ""
                        sql1 = "select sum((quantity*rate)-discount) as m11,sum(tax) as m6 from (transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno)WHERE transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " #  and pno1 = " & Val_Pno1 & ""
                        sqlsum = sqlsum & " UNION ALL " & sql1
                    ElseIf qtype = 2 Then
                        sqlsum = "SELECT  sum((quantity*rate)-discount) AS m11,sum(tax) as m6 FROM (saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) where SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and pno1 = " & Val_Pno1 & ""
                    ElseIf qtype = 3 Then
                        sqlsum = "select sum((quantity*rate)-discount) as m11,sum(tax) as m6 from (transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno)WHERE transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " #  and pno1 = " & Val_Pno1 & ""
                    End If
                    If IsNothing(rs1) = False Then
                        If rs1.State = 1 Then rs1.Close()
                    End If
                    rs1 = Nothing
                    rs1 = New ADODB.Recordset
                    rs1.Open(sqlsum, k, ADODB.CursorTypeEnum.adOpenStatic)
                    Val_gross_total = 0
                    Val_tax = 0
                    If rs1.RecordCount > 0 Then
                        Do While rs1.EOF = False
                            If IsDBNull(rs1.Fields("m11").Value) = False Then
                                Val_gross_total = Val_gross_total + rs1.Fields("m11").Value
                            End If
                            If IsDBNull(rs1.Fields("m6").Value) = False Then
                                Val_tax = Val_tax + rs1.Fields("m6").Value
                            End If
                            rs1.MoveNext()
                        Loop
                        If IsNothing(rs2) = False Then
                            If rs2.State = 1 Then rs2.Close()
                            rs2 = Nothing
                        End If
                        If Val_gross_total > 0 Then
                            If qtype = 2 Then
                                sql = "SELECT SALE.INVDATE, sale.invno, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, stock.netrate , saledetail.recpos FROM (saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and saledetail.batchno=stock.batchno) where sale.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and saledetail.pno1= " & Val_Pno1 & " ORDER BY sale.invdate"
                            ElseIf qtype = 3 Then
                                sql = "SELECT transferout.INVDATE, transferout.invno, transferoutdetail.pno1, transferoutdetail.QUANTITY, transferoutDETAIL.FREEQUANTITY, stock.netrate , transferoutdetail.recpos FROM (transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN stock ON (stock.PNO1=transferoutDETAIL.PNO1 and stock.batchno=transferoutdetail.batchno) where  transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and transferoutdetail.pno1= " & Val_Pno1 & " ORDER BY transferout.invdate"
                            Else
                                sql = "SELECT SALE.INVDATE, sale.invno, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, stock.netrate , saledetail.recpos FROM (saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and saledetail.batchno=stock.batchno) where sale.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and saledetail.pno1= " & Val_Pno1 & ""
                                sql2 = "SELECT transferout.INVDATE, transferout.invno, transferoutdetail.pno1, transferoutdetail.QUANTITY, transferoutDETAIL.FREEQUANTITY, stock.netrate , transferoutdetail.recpos FROM (transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN stock ON (stock.PNO1=transferoutDETAIL.PNO1 and stock.batchno=transferoutdetail.batchno) where  transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and transferoutdetail.pno1= " & Val_Pno1 & ""
                                sql = sql & " UNION " & sql2 & " ORDER BY invno"
                            End If
                            rs2 = Nothing
                            rs2 = New ADODB.Recordset
                            rs2.Open(sql, k, ADODB.CursorTypeEnum.adOpenStatic)
                            If rs2.RecordCount > 0 Then
                                rs2.MoveFirst()
                                mrpena_total = 0
                                Val_Respercent = 0
                                Do While rs2.EOF = False
                                    If IsDBNull(rs2.Fields("quantity").Value) = False Then
                                        Val_det = rs2.Fields("quantity").Value
                                    Else
                                        Val_det = 0
                                    End If
                                    If IsDBNull(rs2.Fields("freequantity").Value) = False Then
                                        Val_FreeRate = rs2.Fields("freequantity").Value
                                    Else
                                        Val_FreeRate = 0
                                    End If
                                    If IsDBNull(rs2.Fields("netrate").Value) = False Then
                                        Val_frate = rs2.Fields("netrate").Value
                                    Else
                                        Val_frate = 0
                                    End If
                                    mrpena_total = mrpena_total + (Val_det + Val_FreeRate) * Val_frate
                                    Val_Respercent = Val_Respercent + Val_det + Val_FreeRate
                                    rs2.MoveNext()
                                Loop
                            End If
                            If IsNothing(rs2) = False Then
                                If rs2.State = 1 Then rs2.Close()
                                rs2 = Nothing
                            End If
                            .MSHFlexGrid1.set_TextMatrix(i, 0, rs.Fields("pname").Value)
                            .MSHFlexGrid1.set_TextMatrix(i, 1, LTrim(Str(rs.Fields("pack1").Value)) & "*" & LTrim(Str(rs.Fields("pack2").Value)))

                            .MSHFlexGrid1.set_TextMatrix(i, 2, Format(Val(Val_gross_total), "########0.00"))
                            Val_sale_total = Val_sale_total + Val_gross_total

                            .MSHFlexGrid1.set_TextMatrix(i, 3, Format(mrpena_total, "########0.00"))
                            Val_cost_total = Val_cost_total + mrpena_total

                            Val_gross_margin_value = 0
                            Val_gross_margin_value = Val_gross_total - mrpena_total
                            .MSHFlexGrid1.set_TextMatrix(i, 4, Format(Val_gross_margin_value, "########0.00"))
                            Val_gross_margin_total = Val_gross_margin_total + Val_gross_margin_value

                            Val_margin_gross_value = 0


                            If Val_gross_margin_value <> 0 And mrpena_total <> 0 Then
                                Val_margin_gross_value = Val_gross_margin_value / mrpena_total * 100
                                .MSHFlexGrid1.set_TextMatrix(i, 5, Format(Val_margin_gross_value, "########0.00"))
                            ElseIf mrpena_total = 0 Then
                                .MSHFlexGrid1.set_TextMatrix(i, 5, Format(100, "########0.00"))
                            ElseIf Val_gross_margin_value = 0 Then
                                .MSHFlexGrid1.set_TextMatrix(i, 5, Format(0, "########0.00"))
                            End If
                            Val_margin_gross_total = Val_margin_gross_total + Val_margin_gross_value

                            .MSHFlexGrid1.set_TextMatrix(i, 6, Format(Val_tax, "########0.00"))
                            Val_Tax_total = Val_Tax_total + Val_tax

                            pval_net_column = 0

                            pval_net_column = Val_gross_total + Val_tax
                            .MSHFlexGrid1.set_TextMatrix(i, 7, Format(pval_net_column, "########0.00"))
                            Val_net_margin_sale_total = Val_net_margin_sale_total + Val_gross_total + Val_tax
                            Val_net_margin_total = Val_net_margin_total + (pval_net_column - mrpena_total)

                            pval_net_margin = 0

                            If mrpena_total <> 0 Then
                                pval_net_margin = (pval_net_column - mrpena_total) / mrpena_total * 100
                                .MSHFlexGrid1.set_TextMatrix(i, 8, Format(pval_net_margin, "########0.00"))
                            Else
                                .MSHFlexGrid1.set_TextMatrix(i, 8, Format(100, "########0.00"))
                            End If
                            Val_per = Val_per + pval_net_margin

                            .MSHFlexGrid1.set_TextMatrix(i, 9, Format(pval_net_column - mrpena_total, "########0.00"))

                            .MSHFlexGrid1.set_TextMatrix(i, 10, Format(Val_Respercent, "########0.00"))
                            qty_total = qty_total + Val_Respercent

                            cnt = cnt + 1

                            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                            i = i + 1

                        End If
                    End If
                    rs.MoveNext()
                End While
            End If
            If IsNothing(rs) = False Then
                If rs.State = 1 Then rs.Close()
                rs = Nothing
            End If

            If cnt > 1 Then
                .MSHFlexGrid1.row = i
                .MSHFlexGrid1.col = 0
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(i, 0, "TOTAL : " & CStr(cnt))
                .MSHFlexGrid1.row = i
                .MSHFlexGrid1.col = 2
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(i, 2, Format(Val_sale_total, "########0.00"))
                .MSHFlexGrid1.row = i
                .MSHFlexGrid1.col = 3
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(i, 3, Format(Val_cost_total, "########0.00"))
                .MSHFlexGrid1.row = i
                .MSHFlexGrid1.col = 4
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(i, 4, Format(Val_gross_margin_total, "########0.00"))
                'Margin Percent
                If Val_gross_margin_total <> 0 And Val_cost_total <> 0 Then
                    .MSHFlexGrid1.row = i
                    .MSHFlexGrid1.col = 5
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(i, 5, Format(Val_gross_margin_total / Val_cost_total * 100, "########0.00"))
                ElseIf Val_cost_total = 0 Then
                    .MSHFlexGrid1.row = i
                    .MSHFlexGrid1.col = 5
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(i, 5, Format((100), "########0.00"))
                ElseIf Val_gross_margin_total = 0 Then
                    .MSHFlexGrid1.row = i
                    .MSHFlexGrid1.col = 5
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(i, 5, Format(0, "########0.00"))
                Else
                    .MSHFlexGrid1.row = i
                    .MSHFlexGrid1.col = 5
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(i, 5, Format(Val_gross_margin_total / Val_cost_total * 100, "########0.00"))
                End If
                'Margin % end

                .MSHFlexGrid1.row = i
                .MSHFlexGrid1.col = 6
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(i, 6, Format(Val_Tax_total, "########0.00"))

                .MSHFlexGrid1.row = i
                .MSHFlexGrid1.col = 7
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(i, 7, Format(Val_net_margin_sale_total, "########0.00"))

                .MSHFlexGrid1.row = i
                .MSHFlexGrid1.col = 8
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(i, 8, Format(If(Val_cost_total <> 0, Val_net_margin_total / Val_cost_total * 100, 100), "########0.00"))
                .MSHFlexGrid1.row = i
                .MSHFlexGrid1.col = 9
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(i, 9, Format(Val_net_margin_total, "########0.00"))
                .MSHFlexGrid1.row = i
                .MSHFlexGrid1.col = 10
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(i, 10, Format(qty_total, "########0.00"))
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                i = i + 1
            End If

            i1 = i1 + cnt
            dai_val_total = dai_val_total + Val_sale_total
            val_tot_cost_total = val_tot_cost_total + Val_cost_total
            val_tot_gross_total = val_tot_gross_total + Val_gross_margin_total
            val_tot_tax_total = val_tot_tax_total + Val_Tax_total
            val_tot_net_sale_total = val_tot_net_sale_total + Val_net_margin_sale_total
            val_tot_net_margin_total = val_tot_net_margin_total + Val_net_margin_total
            val_tot_qty_total = val_tot_qty_total + qty_total
            If cnt11 > 1 Then
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                i = i + 1

                .MSHFlexGrid1.Row = i
                .MSHFlexGrid1.col = 0
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(i, 0, "GRAND TOTAL : " & CStr(i1))

                .MSHFlexGrid1.Row = i
                .MSHFlexGrid1.col = 2
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(i, 2, Format(dai_val_total, "########0.00"))

                .MSHFlexGrid1.Row = i
                .MSHFlexGrid1.col = 3
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(i, 3, Format(val_tot_cost_total, "########0.00"))

                .MSHFlexGrid1.Row = i
                .MSHFlexGrid1.col = 4
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(i, 4, Format(val_tot_gross_total, "########0.00"))

                .MSHFlexGrid1.Row = i
                .MSHFlexGrid1.col = 5
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(i, 5, Format(If(val_tot_cost_total <> 0, val_tot_gross_total / val_tot_cost_total * 100, 100), "########0.00"))

                .MSHFlexGrid1.Row = i
                .MSHFlexGrid1.col = 6
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(i, 6, Format(val_tot_tax_total, "########0.00"))

                .MSHFlexGrid1.Row = i
                .MSHFlexGrid1.col = 7
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(i, 7, Format(val_tot_net_sale_total, "########0.00"))

                .MSHFlexGrid1.Row = i
                .MSHFlexGrid1.col = 8
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(i, 8, Format(If(val_tot_cost_total <> 0, val_tot_net_margin_total / val_tot_cost_total * 100, 100), "########0.00"))

                .MSHFlexGrid1.Row = i
                .MSHFlexGrid1.col = 9
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(i, 9, Format(val_tot_net_margin_total, "########0.00"))
                .MSHFlexGrid1.set_TextMatrix(i, 10, Format(val_tot_qty_total, "########0.00"))
                .MSHFlexGrid1.Row = i
                .MSHFlexGrid1.col = 10
                .MSHFlexGrid1.CellBackColor = Color.Yellow

            End If

            If m_check = 0 Then
                .MSHFlexGrid1.set_ColWidth(4, 0)
                .MSHFlexGrid1.set_ColWidth(5, 0)
            End If
            Call pmsCloseProcess(uoption)
            Call WriteUserlog(.text, Mid(.Label3.text, 1, 200), "", "")
        End With

        k.Close()
        rs = Nothing
        rs1 = Nothing
        rs2 = Nothing
        rs3 = Nothing
        rs4 = Nothing
        rs5 = Nothing
        GC.Collect()
    End Function



End Class
