Imports RalbeNix.SK_ModGlobal
Imports System
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Drawing.Printing
Imports System.Drawing
Imports ADODB
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Linq
Partial Public Class ReportEssNet

    Function ProfitCompanyWise(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Integer, ByVal p_tprod As Object, ByVal m_check As Object, ByVal in_cdt As Boolean, ByVal w_ctax As Boolean, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        On Error Resume Next
        Dim obj As New clsPmsErrorLog
        Dim pms_cn As Connection
        pms_cn = New Connection
        pms_cn.Open(constring)
        Dim total_sale, total_cost, total_margin, total_tax, total_margin_amt As Double
        Dim total_sale_qty, total_sale_free, total_credit_gross, total_credit_amount, total_margin_percent As Double
        Dim netmarginpercent, total_marginSP As Double
        Dim pitmname, itm_Cat, pdate As String
        Dim pSql, pSqlx, pSqly, selQuery, strSQL, pquery, pInvnos As String
        Dim pringForm, setPrgressBarCap As String
        Dim pCurDate, pcdt2y As String
        Dim pfqty, pfree, pnetrate As Double
        Dim RowIndex As Long, MyFrequency As Long
        Dim pcount, prowcount, pval, pr_count1, yline, total_qty As Integer
        Dim setPrgressBar As Integer
        Dim myfrom, myto As Date
        Dim rec As New ADODB.Recordset
        Dim rec1 As New ADODB.Recordset
        Dim rec2 As New ADODB.Recordset
        pCurDate = Mid(p_Dt1, 4, 2) & "/" & Mid(p_Dt1, 1, 2) & "/" & Mid(p_Dt1, 9, 2)
        pcdt2y = Mid(p_Dt2, 4, 2) & "/" & Mid(p_Dt2, 1, 2) & "/" & Mid(p_Dt2, 9, 2)
        myform.Text = "||Profit Analysis Company Wise||"
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        If cdt1 = h_cdt1 Then
            myform.Label3.Text = "Company Wise Profit Analysis From : " + Format(cdt1, "dd/MM/yy") + " To " + Format(cdt2, "dd/MM/yy")
        Else
            myform.Label3.Text = "Company Wise Profit Analysis From : " + Format(cdt1, "dd/MM/yy") + " To " + Format(cdt2, "dd/MM/yy")
        End If
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        selQuery = "select * from parameter"
        rec2 = Nothing
        rec2 = New ADODB.Recordset
        rec2.Open(selQuery, pms_cn, 3)
        pval = rec2!billseriessize
        If Not IsNothing(rec2) Then
            If rec2.State = 1 Then
                rec2.Close()
            End If
            rec2 = Nothing
        End If
        With myform
            Dim arrHeaders() As String = {Nothing, "COMPANY NAME", "SALES VALUE", "COST VALUE", "MARGIN VALUE", _
                                            "MARGIN %", "TAX VALUE", "NET SALE VALUE", "NET MARGIN %", "MARGIN AMT", Nothing}
            .MSHFlexGrid1.Rows = 3
            .MSHFlexGrid1.set_Cols(9)
            .mshflexgrid1.fixedrows = 1
            For yline = 1 To 9
                .MSHFlexGrid1.set_TextMatrix(0, yline - 1, arrHeaders(yline))
            Next yline
            .MSHFlexGrid1.set_ColWidth(0, 3000)
            .MSHFlexGrid1.set_ColWidth(1, 1600)
            .MSHFlexGrid1.set_ColWidth(2, 1600)
            .MSHFlexGrid1.set_ColWidth(3, 1600)
            .MSHFlexGrid1.set_ColWidth(4, 1400)
            .MSHFlexGrid1.set_ColWidth(5, 1600)
            .MSHFlexGrid1.set_ColWidth(6, 1800)
            .MSHFlexGrid1.set_ColWidth(7, 1700)
            .MSHFlexGrid1.set_ColWidth(8, 1600)
            If m_check = 0 Then
                .MSHFlexGrid1.set_ColWidth(3, 0)
                .MSHFlexGrid1.set_ColWidth(4, 0)
            End If
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            .MSHFlexGrid1.set_ColAlignment(1, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(1, 7)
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
            myfrom = cdt1
            myto = cdt2
            yline = 1
            Dim total_valueS As Double = 0
            Dim total_svalue As Double = 0
            Dim total_cvalue As Double = 0
            Dim total_marginCV As Double = 0
            Dim total_marginCP As Double = 0
            Dim total_TaxV As Double = 0
            Dim total_Tax12 As Double = 0
            Dim total_valueC As Double = 0
            Dim total_marginSV As Double = 0
            yline = 1

            total_sale = 0
            If qtype = 1 Then
                pSql = "SELECT  PARTY.PNAME,sum((quantity*rate)-discount) AS m11,sum(tax) as m6 FROM (((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno)LEFT JOIN product ON product.pno1=saledetail.pno1)LEFT JOIN party ON party.pcode=product.company)" & _
                    "where SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and PARTY.PCODE IN (" & p_tprod & ")" & _
                    " GROUP BY party.pname"
                pSqlx = "SELECT  PARTY.PNAME,sum((quantity*rate)-discount) AS m11,sum(tax) as m6 FROM (((transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno)LEFT JOIN product ON product.pno1=transferoutdetail.pno1)LEFT JOIN party ON party.pcode=product.company) WHERE transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " #  and PARTY.PCODE IN (" & p_tprod & ")" & _
                    " GROUP BY party.pname"
                pSql = pSql & " UNION all " & pSqlx & " ORDER BY PARTY.PNAME "
            Else
                If qtype = 2 Then
                    pSql = "SELECT  PARTY.PNAME,sum((quantity*rate)-discount) AS m11,sum(tax) as m6 FROM (((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno)LEFT JOIN product ON product.pno1=saledetail.pno1)LEFT JOIN party ON party.pcode=product.company)" & _
                    "where SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and PARTY.PCODE IN (" & p_tprod & ")" & _
                    " GROUP BY party.pname ORDER BY PARTY.PNAME"
                ElseIf qtype = 3 Then
                    pSql = "SELECT  PARTY.PNAME,sum((quantity*rate)-discount) AS m11,sum(tax) as m6 FROM (((transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno)LEFT JOIN product ON product.pno1=transferoutdetail.pno1)LEFT JOIN party ON party.pcode=product.company) WHERE transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " #  and PARTY.PCODE IN (" & p_tprod & ")" & _
                    " GROUP BY party.pname ORDER BY PARTY.PNAME"
                End If
            End If
            rec = Nothing
            rec = New ADODB.Recordset
            rec.Open(pSql, pms_cn, 3)
            If rec.RecordCount > 0 Then
                If rec.RecordCount = 1 Then
                    pcount = 1
                End If
                rec.MoveFirst()
                MyFrequency = rec.RecordCount
                Do While Not rec.EOF
                    If Not letterformat = 0 Then
                    Else
                        prowcount = rec.AbsolutePosition
                        RowIndex = prowcount
                        pringForm = "Profit Analysis, Company Wise From : " + Format(cdt1, "dd/MM/yy") + " To " & Format(cdt2, "dd/MM/yy")
                        If Val(RowIndex) = 1 Then
                            setPrgressBar = pmsSetProcess("Please Wait !!! Preparing Report.....", pringForm)
                        Else
                            If pmsProcessStatus(setPrgressBar, "") Then
                                rec.Close()
                                pms_cn.Close()
                                Exit Function
                            End If
                        End If

                        setPrgressBarCap = "Gathering Information....."
                    End If
                    If Not IsDBNull(rec!m11) Then
                        total_sale = total_sale + rec!m11
                    End If
                    If Not IsDBNull(rec!M6) Then
                        total_tax = total_tax + rec!M6
                    End If
                    total_cost = 0
                    pitmname = rec!pname
                    rec.MoveNext()
                    If Not rec.EOF Then
                        itm_Cat = rec!pname
                    End If
                    If pitmname = itm_Cat Then
                    Else
                        total_cost = 0
                        If qtype = 2 Then
                            selQuery = "SELECT saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, stock.netrate , saledetail.recpos FROM ((((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and saledetail.batchno=stock.batchno))LEFT JOIN product ON product.pno1=saledetail.pno1 )LEFT JOIN party ON party.pcode=product.company) where party.pname = '" & Replace(pitmname, "'", "''") & "' AND SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # "
                        ElseIf qtype = 3 Then
                            selQuery = "SELECT transferoutdetail.QUANTITY, transferoutDETAIL.FREEQUANTITY, stock.netrate , transferoutdetail.recpos FROM ((((transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN stock ON (stock.PNO1=transferoutDETAIL.PNO1 and stock.batchno=transferoutdetail.batchno))LEFT JOIN product ON product.pno1=transferoutdetail.pno1 )LEFT JOIN party ON party.pcode=product.company)  where  party.pname = '" & Replace(pitmname, "'", "''") & "'AND TRANSFEROUT.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # "
                        Else
                            selQuery = "SELECT saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, stock.netrate , saledetail.recpos FROM ((((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and saledetail.batchno=stock.batchno))LEFT JOIN product ON product.pno1=saledetail.pno1 )LEFT JOIN party ON party.pcode=product.company) where party.pname = '" & Replace(pitmname, "'", "''") & "' AND SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # "

                            pSqly = "SELECT transferoutdetail.QUANTITY, transferoutDETAIL.FREEQUANTITY, stock.netrate , transferoutdetail.recpos FROM ((((transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN stock ON (stock.PNO1=transferoutDETAIL.PNO1 and stock.batchno=transferoutdetail.batchno))LEFT JOIN product ON product.pno1=transferoutdetail.pno1 )LEFT JOIN party ON party.pcode=product.company)  where  party.pname = '" & Replace(pitmname, "'", "''") & "'AND TRANSFEROUT.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # "
                            selQuery = selQuery & " UNION " & pSqly
                        End If
                        rec1 = Nothing
                        rec1 = New ADODB.Recordset
                        rec1.Open(selQuery, pms_cn, 3)
                        If rec1.RecordCount > 0 Then
                            rec1.MoveFirst()
                            Do While Not rec1.EOF
                                If Not IsDBNull(rec1!quantity) Then
                                    pfqty = rec1!quantity
                                Else
                                    pfqty = 0
                                End If
                                If Not IsDBNull(rec1!freequantity) Then
                                    pfree = rec1!freequantity
                                Else
                                    pfree = 0
                                End If
                                If Not IsDBNull(rec1!netrate) Then
                                    pnetrate = rec1!netrate
                                Else
                                    pnetrate = 0
                                End If
                                total_cost = total_cost + (pfqty + pfree) * pnetrate
                                rec1.MoveNext()
                            Loop
                        End If
                        If Not IsNothing(rec1) Then
                            If rec1.State = 1 Then
                                rec1.Close()
                            End If
                            rec1 = Nothing
                        End If

                        .MSHFlexGrid1.set_TextMatrix(yline, 0, pitmname)
                        .MSHFlexGrid1.set_TextMatrix(yline, 1, Format(total_sale, "########0.00"))
                        total_svalue = total_svalue + total_sale
                        .MSHFlexGrid1.set_TextMatrix(yline, 2, Format(total_cost, "########0.00"))
                        total_cvalue = total_cvalue + total_cost
                        total_margin = 0
                        total_margin = total_sale - total_cost
                        .MSHFlexGrid1.set_TextMatrix(yline, 3, Format(total_margin, "########0.00"))
                        total_marginCV = total_marginCV + total_margin
                        total_margin_percent = 0
                        If total_cost > 0 Then
                            total_margin_percent = (total_margin / total_cost * 100)
                        End If

                        .MSHFlexGrid1.set_TextMatrix(yline, 4, Format(total_margin_percent, "########0.00"))
                        total_marginCP = total_marginCP + total_margin_percent
                        .MSHFlexGrid1.set_TextMatrix(yline, 5, Format(total_tax, "########0.00"))
                        total_TaxV = total_TaxV + total_tax
                        total_margin_amt = total_sale + total_tax

                        .MSHFlexGrid1.set_TextMatrix(yline, 6, Format(total_margin_amt, "########0.00"))
                        total_Tax12 = total_Tax12 + total_sale + total_tax
                        total_marginSV = total_marginSV + (total_margin_amt - total_cost)
                        netmarginpercent = 0
                        If total_cost > 0 Then
                            netmarginpercent = (total_margin_amt - total_cost) / total_cost * 100
                        End If

                        .MSHFlexGrid1.set_TextMatrix(yline, 7, Format(netmarginpercent, "########0.00"))
                        total_marginSP = total_marginSP + netmarginpercent
                        .MSHFlexGrid1.set_TextMatrix(yline, 8, Format(total_margin_amt - total_cost, "########0.00"))
                        total_sale = 0
                        total_cost = 0
                        total_tax = 0
                        total_margin_amt = 0
                        netmarginpercent = 0
                        total_margin_percent = 0
                        total_margin = 0
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        yline = yline + 1
                        total_qty = total_qty + 1
                    End If
                Loop
            End If
            If Not IsNothing(rec) Then
                If rec.State = 1 Then
                    rec.Close()
                End If
                rec = Nothing
            End If
            If Not pcount = 1 AndAlso MyFrequency > 0 Then
                total_cost = 0
                If qtype = 2 Then
                    selQuery = "SELECT saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, stock.netrate , saledetail.recpos FROM ((((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and saledetail.batchno=stock.batchno))LEFT JOIN product ON product.pno1=saledetail.pno1 )LEFT JOIN party ON party.pcode=product.company) where party.pname = '" & Replace(pitmname, "'", "''") & "' AND SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # "
                ElseIf qtype = 3 Then
                    selQuery = "SELECT transferoutdetail.QUANTITY, transferoutDETAIL.FREEQUANTITY, stock.netrate , transferoutdetail.recpos FROM ((((transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN stock ON (stock.PNO1=transferoutDETAIL.PNO1 and stock.batchno=transferoutdetail.batchno))LEFT JOIN product ON product.pno1=transferoutdetail.pno1 )LEFT JOIN party ON party.pcode=product.company)  where  party.pname = '" & Replace(pitmname, "'", "''") & "'AND TRANSFEROUT.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # "
                Else
                    selQuery = "SELECT saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, stock.netrate , saledetail.recpos FROM ((((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and saledetail.batchno=stock.batchno))LEFT JOIN product ON product.pno1=saledetail.pno1 )LEFT JOIN party ON party.pcode=product.company) where party.pname = '" & Replace(pitmname, "'", "''") & "' AND SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # "

                    pSqly = "SELECT transferoutdetail.QUANTITY, transferoutDETAIL.FREEQUANTITY, stock.netrate , transferoutdetail.recpos FROM ((((transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno) LEFT JOIN stock ON (stock.PNO1=transferoutDETAIL.PNO1 and stock.batchno=transferoutdetail.batchno))LEFT JOIN product ON product.pno1=transferoutdetail.pno1 )LEFT JOIN party ON party.pcode=product.company)  where  party.pname = '" & Replace(pitmname, "'", "''") & "'AND TRANSFEROUT.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # "
                    selQuery = selQuery & " UNION " & pSqly
                End If
                rec1 = Nothing
                rec1 = New ADODB.Recordset
                rec1.Open(selQuery, pms_cn, 3)
                If rec1.RecordCount > 0 Then
                    rec1.MoveFirst()
                    Do While Not rec1.EOF
                        pfqty = 0
                        pfree = 0
                        pnetrate = 0
                        If Not IsDBNull(rec1!quantity) Then pfqty = rec1!quantity
                        If Not IsDBNull(rec1!freequantity) Then pfree = rec1!freequantity
                        If Not IsDBNull(rec1!netrate) Then pnetrate = rec1!netrate
                        total_cost = total_cost + (pfqty + pfree) * pnetrate
                        rec1.MoveNext()
                    Loop
                End If
                If Not IsNothing(rec1) Then
                    If rec1.State = 1 Then
                        rec1.Close()
                    End If
                    rec1 = Nothing
                End If
                .MSHFlexGrid1.set_TextMatrix(yline, 0, pitmname)
                .MSHFlexGrid1.set_TextMatrix(yline, 1, Format(total_sale, "########0.00"))
                total_svalue = total_svalue + total_sale
                .MSHFlexGrid1.set_TextMatrix(yline, 2, Format(total_cost, "########0.00"))
                total_cvalue = total_cvalue + total_cost
                total_margin = 0
                total_margin = total_sale - total_cost
                .MSHFlexGrid1.set_TextMatrix(yline, 3, Format(total_margin, "########0.00"))
                total_marginCV = total_marginCV + total_margin
                total_margin_percent = 0
                If total_cost > 0 Then
                    total_margin_percent = total_margin / total_cost * 100
                End If
                .MSHFlexGrid1.set_TextMatrix(yline, 4, Format(total_margin_percent, "########0.00"))
                total_marginCP = total_marginCP + total_margin_percent
                .MSHFlexGrid1.set_TextMatrix(yline, 5, Format(total_tax, "########0.00"))
                total_TaxV = total_TaxV + total_tax
                total_margin_amt = total_sale + total_tax
                .MSHFlexGrid1.set_TextMatrix(yline, 6, Format(total_margin_amt, "########0.00"))
                total_Tax12 = total_Tax12 + total_sale + total_tax
                total_marginSV = total_marginSV + (total_margin_amt - total_cost)
                netmarginpercent = 0
                If total_cost > 0 Then
                    netmarginpercent = (total_margin_amt - total_cost) / total_cost * 100
                End If
                .MSHFlexGrid1.set_TextMatrix(yline, 7, Format(netmarginpercent, "########0.00"))
                total_marginSP = total_marginSP + netmarginpercent
                .MSHFlexGrid1.set_TextMatrix(yline, 8, Format(total_margin_amt - total_cost, "########0.00"))
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                total_sale = 0
                total_cost = 0
                total_tax = 0
                total_margin_amt = 0
                netmarginpercent = 0
                total_margin_percent = 0
                total_margin = 0
                yline = yline + 1
                total_qty = total_qty + 1
            End If
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            yline = yline + 1
            .MSHFlexGrid1.Row = yline
            .MSHFlexGrid1.Col = 0
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(yline, 0, "TOTAL : ")
            .MSHFlexGrid1.Row = yline
            .MSHFlexGrid1.Col = 1
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(yline, 1, Format(total_svalue, "########0.00"))
            .MSHFlexGrid1.Row = yline
            .MSHFlexGrid1.Col = 2
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(yline, 2, Format(total_cvalue, "########0.00"))
            .MSHFlexGrid1.Row = yline
            .MSHFlexGrid1.Col = 3
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(yline, 3, Format(total_marginCV, "########0.00"))
            .MSHFlexGrid1.Row = yline
            .MSHFlexGrid1.Col = 4
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(yline, 4, Format(If(total_cvalue <> 0, total_marginCV / total_cvalue * 100, 0), "########0.00"))
            .MSHFlexGrid1.Row = yline
            .MSHFlexGrid1.Col = 5
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(yline, 5, Format(total_TaxV, "########0.00"))
            .MSHFlexGrid1.Row = yline
            .MSHFlexGrid1.Col = 6
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(yline, 6, Format(total_Tax12, "########0.00"))
            .MSHFlexGrid1.Row = yline
            .MSHFlexGrid1.Col = 7
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(yline, 7, Format(If(total_cvalue <> 0, total_marginSV / total_cvalue * 100, 0), "########0.00"))
            .MSHFlexGrid1.Row = yline
            .MSHFlexGrid1.Col = 8
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(yline, 8, Format(total_marginSV, "########0.00"))
            If m_check = 0 Then
                .MSHFlexGrid1.set_ColWidth(3, 0)
                .MSHFlexGrid1.set_ColWidth(4, 0)
            End If
            If in_cdt = True Then
                .MSHFlexGrid1.set_Cols(.MSHFlexGrid1.get_Cols + 4)
                .MSHFlexGrid1.set_TextMatrix(0, 9, "CR GROSS")
                .MSHFlexGrid1.set_TextMatrix(0, 10, "CR COST")
                .MSHFlexGrid1.set_TextMatrix(0, 11, "CR MARGIN")
                .MSHFlexGrid1.set_TextMatrix(0, 12, "S-C MARGIN")
                .MSHFlexGrid1.set_ColWidth(9, 1500)
                .MSHFlexGrid1.set_ColWidth(10, 1500)
                .MSHFlexGrid1.set_ColWidth(11, 1500)
                .MSHFlexGrid1.set_ColWidth(12, 1500)
                .MSHFlexGrid1.set_ColAlignment(9, 7)
                .MSHFlexGrid1.set_ColAlignmentFixed(9, 7)
                ' CR COST
                .MSHFlexGrid1.set_ColAlignment(10, 7)
                .MSHFlexGrid1.set_ColAlignmentFixed(10, 7)
                ' CR MARGIN
                .MSHFlexGrid1.set_ColAlignment(11, 7)
                .MSHFlexGrid1.set_ColAlignmentFixed(11, 7)
                ' S-C MARGIN
                .MSHFlexGrid1.set_ColAlignment(12, 7)
                .MSHFlexGrid1.set_ColAlignmentFixed(12, 7)
                pr_count1 = 1

                pquery = "SELECT SALE.INVNO as invno FROM (SALE INNER JOIN SALEDETAIL ON SALEDETAIL.INVNO=SALE.INVNO) INNER JOIN PRODUCT ON PRODUCT.PNO1=SALEDETAIL.PNO1 WHERE SALE.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# AND PRODUCT.COMPANY IN (" & p_tprod & ")"
                rec = Nothing
                rec = New ADODB.Recordset
                rec.Open(pquery, pms_cn, 3)
                Do While Not rec.EOF
                    If pInvnos = "" Then
                        pInvnos = "'SALE-" & rec!invno & "'"
                    Else
                        pInvnos = pInvnos & ",'SALE-" & rec!invno & "'"
                    End If
                    rec.MoveNext()
                Loop
                If Not IsNothing(rec) Then
                    If rec.State = 1 Then
                        rec.Close()
                    End If
                    rec = Nothing
                End If
                strSQL = "SELECT  SALE.INVDATE FROM (SALE INNER JOIN SALEDETAIL ON SALEDETAIL.INVNO=SALE.INVNO) INNER JOIN PRODUCT ON PRODUCT.PNO1=SALEDETAIL.PNO1 WHERE SALE.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# AND PRODUCT.COMPANY IN (" & p_tprod & ")"
                If pInvnos = "" Then
                    pInvnos = "''"
                End If
                Dim gcnt1 As Integer = (.MSHFlexGrid1.Rows - 4)
                pr_count1 = 1

                Do While pr_count1 <= gcnt1
                    pdate = .MSHFlexGrid1.get_TextMatrix(pr_count1, 0)
                    selQuery = "SELECT SUM(CREDIT.GROSS) AS AMT,SUM(CREDIT.AMOUNT) AS AMT1 FROM credit WHERE credit.creditno IN (SELECT creditdetail.creditno FROM (creditdetail left join product on product.pno1=creditdetail.pno1) left join party on party.pcode=product.company" & _
                        "  where CREDITDETAIL.RETINVNO IN(" & pInvnos & ") AND party.pname ='" & Replace(pdate, "'", "''") & "') and CREDIT.CREDITDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# "
                    If Not IsNothing(rec) Then
                        If rec.State = 1 Then
                            rec.Close()
                        End If
                    End If
                    rec = Nothing
                    rec = New ADODB.Recordset
                    rec.Open(selQuery, pms_cn, 3)
                    If Not IsDBNull(rec!AMT) Then
                        .MSHFlexGrid1.set_TextMatrix(pr_count1, 9, Format(rec!AMT, "#######0.00"))
                        total_credit_gross = total_credit_gross + rec!AMT
                    Else
                        .MSHFlexGrid1.set_TextMatrix(pr_count1, 9, "0.00")
                    End If
                    If w_ctax = True Then
                        selQuery = "SELECT SUM(((creditdetail.quantity+creditdetail.quantityfree)*creditdetail.rate1)+creditdetail.taxamount-creditdetail.discount) AS AMT FROM ((creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) left join product on product.pno1=creditdetail.pno1) left join party on party.pcode=product.company WHERE CREDITDETAIL.RETINVNO IN(" & pInvnos & ")  AND CREDIT.CREDITDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# AND party.pname ='" & Replace(pdate, "'", "''") & "' AND creditdetail.STATUS<>'P'"
                    Else
                        selQuery = "SELECT SUM(((creditdetail.quantity+creditdetail.quantityfree)*creditdetail.rate1)-creditdetail.discount) AS AMT FROM ((creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) left join product on product.pno1=creditdetail.pno1) left join party on party.pcode=product.company WHERE CREDITDETAIL.RETINVNO IN(" & pInvnos & ") AND CREDIT.CREDITDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# AND party.pname ='" & Replace(pdate, "'", "''") & "' AND creditdetail.STATUS<>'P'"
                    End If
                    If rec.State = 1 Then
                        rec.Close()
                    End If
                    rec = Nothing
                    rec = New ADODB.Recordset
                    rec.Open(selQuery, pms_cn, 3)
                    If Not IsDBNull(rec!AMT) Then
                        .MSHFlexGrid1.set_TextMatrix(pr_count1, 10, Format(rec!AMT, "#######0.00"))
                        total_credit_amount = total_credit_amount + rec!AMT
                    Else
                        .MSHFlexGrid1.set_TextMatrix(pr_count1, 10, "0.00")
                    End If
                    .MSHFlexGrid1.set_TextMatrix(pr_count1, 11, Format(Val(.MSHFlexGrid1.get_TextMatrix(pr_count1, 10)) - Val(.MSHFlexGrid1.get_TextMatrix(pr_count1, 9)), "########0.00"))
                    If w_ctax = True Then
                        .MSHFlexGrid1.set_TextMatrix(pr_count1, 12, Format(Val(.MSHFlexGrid1.get_TextMatrix(pr_count1, 8)) - Val(.MSHFlexGrid1.get_TextMatrix(pr_count1, 11)), "########0.00"))
                    Else
                        .MSHFlexGrid1.set_TextMatrix(pr_count1, 12, Format(Val(.MSHFlexGrid1.get_TextMatrix(pr_count1, 3)) - Val(.MSHFlexGrid1.get_TextMatrix(pr_count1, 11)), "########0.00"))
                    End If
                    pr_count1 = pr_count1 + 1
                Loop
                pr_count1 = pr_count1 + 1
                .MSHFlexGrid1.Row = pr_count1
                .MSHFlexGrid1.Col = 9
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.Row = pr_count1
                .MSHFlexGrid1.Col = 10
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.Row = pr_count1
                .MSHFlexGrid1.Col = 11
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.Row = pr_count1
                .MSHFlexGrid1.Col = 12
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(pr_count1, 9, Format(total_credit_gross, "#######0.00"))
                .MSHFlexGrid1.set_TextMatrix(pr_count1, 10, Format(total_credit_amount, "#######0.00"))
                .MSHFlexGrid1.set_TextMatrix(pr_count1, 11, Format(Val(.MSHFlexGrid1.get_TextMatrix(pr_count1, 10)) - Val(.MSHFlexGrid1.get_TextMatrix(pr_count1, 9)), "########0.00"))
                If w_ctax = True Then
                    .MSHFlexGrid1.set_TextMatrix(pr_count1, 12, Format(Val(.MSHFlexGrid1.get_TextMatrix(pr_count1, 8)) - Val(.MSHFlexGrid1.get_TextMatrix(pr_count1, 11)), "########0.00"))
                Else
                    .MSHFlexGrid1.set_TextMatrix(pr_count1, 12, Format(Val(.MSHFlexGrid1.get_TextMatrix(pr_count1, 3)) - Val(.MSHFlexGrid1.get_TextMatrix(pr_count1, 11)), "########0.00"))
                End If
            End If
            If Not IsNothing(rec) Then
                If rec.State = 1 Then
                    rec.Close()
                End If
                rec = Nothing
            End If
            SK_ModGlobal.pmsCloseProcess(setPrgressBar)
            WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)
        End With

        pms_cn.Close()

        rec = Nothing
        rec1 = Nothing
        rec2 = Nothing

        GC.Collect()


    End Function

End Class
