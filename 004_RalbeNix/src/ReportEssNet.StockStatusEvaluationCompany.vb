Imports ADODB
Partial Public Class ReportEssNet

    Public Sub StockStatusEvaluationCompany(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal p_Company As String, ByVal C_Name As String, ByVal LoginOperator As String)
        On Error Resume Next
        Dim IsdrillDown
        Dim k As New clsPmsErrorLog
        Dim ptcon As ADODB.Connection
        ptcon = New ADODB.Connection
        ptcon.Open(constring)
        Dim I As Integer, pnt As Long, Cont As Integer
        Dim Eval As String, srep As String
        Dim XY As Integer
        Dim TotQty, GrandTotPurch, GrandTotSale, GrandTotMrp, GrandTotNet, GrandTotTR, GrandTotIR As Double
        Dim RS1 As ADODB.Recordset
        RS1 = New ADODB.Recordset
        Dim Idx As Integer
        Dim TmpCmp, NextTmpCmp, TmpProd, NextTmpProd As String
        Dim CmpCunt, ProdCount, TotalComCunt As Integer
        Dim GrandTotQty, CompTotQty As Double
        Dim GrandTotPurchev, CompTotPurchev, GrandTotSaleev, CompTotSaleev, GrandTotMrpEv, CompTotMrpEv, GrandTotNetEv, GrandTotTREv, GrandTotIREv As Double
        Dim CompTotNetEv, CompTotTREv, CompTotIREv As Double
        If IsdrillDown = 0 Then myform.Show() Else myform.Hide()
        myform.Text = "||Stock Evaluation, Company Batch Wise Report||"
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString(), myform.Label3.Font.size, FontStyle.Bold)
        myform.Label3.Text = "Company Batch Wise, Stock Evaluation : " & C_Name & " As On  " & Format(Now.Date, "dd/MM/yy")
        If C_Name <> "" Then
            Eval = "Company Batch Wise, Stock Evaluation : " & C_Name & " As On  " & Format(Now.Date, "dd/MM/yy")
        Else
            Eval = "Company Batch Wise, Stock Evaluation On  : " & Format(Now.Date, "dd/MM/yy")
        End If
        With myform
            Dim hd(21) As String
            hd(1) = "NO"
            hd(2) = "COMPANY / PRODUCT"
            hd(3) = "PACKING"
            hd(4) = "GROUP NAME"
            hd(5) = BatchName(constring)
            hd(6) = "EXP DATE"
            hd(7) = "QTY"
            hd(8) = "PUR RATE"
            hd(9) = "PUR EVAL"
            hd(10) = "SALE RATE"
            hd(11) = "SALE EVAL"
            hd(12) = "MRP"
            hd(13) = "MRP EVAL"
            hd(14) = "NET RATE"
            hd(15) = "NET EVAL"
            hd(16) = "TRADE RATE"
            hd(17) = "TRADE EVAL"
            hd(18) = "INST RATE"
            hd(19) = "INST EVAL"
            hd(20) = "S TAX"
            hd(21) = "P TAX"

            .MSHFlexGrid1.Rows = 3
            .MSHFlexGrid1.set_Cols(21)
            .MSHFlexGrid1.FixedROWS = 1
            .MSHFlexGrid1.set_ColWidth(0, 1000) 'NO
            .MSHFlexGrid1.set_ColWidth(1, 3000) 'COMPANY / PRODUCT
            .MSHFlexGrid1.set_ColWidth(2, 1200) 'PACKING
            .MSHFlexGrid1.set_ColWidth(3, 2000) 'GROUP NAME
            .MSHFlexGrid1.set_ColWidth(4, 1200) 'BATCH NO
            .MSHFlexGrid1.set_ColWidth(5, 1200) 'EXP DATE
            .MSHFlexGrid1.set_ColWidth(6, 1200) 'Qty
            .MSHFlexGrid1.set_ColWidth(7, 1200) 'PUR RATE
            .MSHFlexGrid1.set_ColWidth(8, 1500) 'PUR EVAL
            .MSHFlexGrid1.set_ColWidth(9, 1200) 'Sales-Rate
            .MSHFlexGrid1.set_ColWidth(10, 1500) 'Sales-Eval
            .MSHFlexGrid1.set_ColWidth(11, 1200) 'MRP
            .MSHFlexGrid1.set_ColWidth(12, 1500) 'MRP-Eval
            .MSHFlexGrid1.set_ColWidth(13, 1400) 'Net-Rate
            .MSHFlexGrid1.set_ColWidth(14, 1400) 'Net-Eval
            .MSHFlexGrid1.set_ColWidth(15, 1400) 'Trade-Rate
            .MSHFlexGrid1.set_ColWidth(16, 1400) 'Tr-Eval
            .MSHFlexGrid1.set_ColWidth(17, 1400) 'I.R
            .MSHFlexGrid1.set_ColWidth(18, 1400) 'I.R-EVal
            .MSHFlexGrid1.set_ColWidth(19, 1200) 'sTAX
            .MSHFlexGrid1.set_ColWidth(20, 1200) 'pTAX

            For I = 0 To 20
                .MSHFlexGrid1.set_TextMatrix(0, I, hd(I + 1))
            Next I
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
            .MSHFlexGrid1.set_ColAlignment(5, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(5, 1)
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
            .MSHFlexGrid1.set_ColAlignment(14, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(14, 7)
            .MSHFlexGrid1.set_ColAlignment(15, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(15, 7)

            .MSHFlexGrid1.set_ColAlignment(16, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(16, 7)
            .MSHFlexGrid1.set_ColAlignment(17, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(17, 7)
            .MSHFlexGrid1.set_ColAlignment(18, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(18, 7)
            .MSHFlexGrid1.set_ColAlignment(19, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(19, 1)
            .MSHFlexGrid1.set_ColAlignment(20, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(20, 1)
            Cont = 2

            Dim Sub1 As String

            Sub1 = "SELECT product.groupname, product.pname, product.pack1, product.pack2," & _
            "product.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate," & _
            "iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName FROM ( product " & _
            "LEFT JOIN stock  ON stock.pno1 = product.pno1) " & _
            "LEFT JOIN party ON product.company = party.pcode " & _
            "WHERE product.company in (" & p_Company & ") AND stock.quantity>0 order by party.pname,product.pname"
            RS1 = Nothing
            RS1 = New ADODB.Recordset
            RS1.Open(Sub1, ptcon, ADODB.CursorTypeEnum.adOpenStatic)
            If RS1.RecordCount > 0 Then RS1.MoveFirst()
            Do While Not RS1.EOF
                If IsdrillDown = 0 Then
                    XY = RS1.AbsolutePosition
                    pnt = XY
                    Eval = " Company BatchWise, Stock Evaluation From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                    If Val(pnt) = 1 Then Idx = pmsSetProcess("Please Wait !!! Preparing Report.....", Eval) Else If pmsProcessStatus(Idx, "") Then RS1.Close() : ptcon.Close() : Exit Sub
                    srep = "Gathering Information....."
                End If

                TmpCmp = RS1.Fields("CompanyName").Value
                TmpProd = RS1.Fields("pname").Value
                If LTrim(RTrim(TmpCmp)) <> LTrim(RTrim(NextTmpCmp)) Then
                    If CmpCunt > 0 Then

                        If LTrim(RTrim(TmpProd)) <> LTrim(RTrim(NextTmpProd)) Then
                            If ProdCount > 1 Then
                                .mshflexgrid1.row = Cont
                                .mshflexgrid1.col = 3
                                .mshflexgrid1.cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(Cont, 3, "TOTAL : " & ProdCount)
                                .mshflexgrid1.row = Cont
                                .mshflexgrid1.col = 6
                                .mshflexgrid1.cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(Cont, 6, Format(CompTotQty, "#######0.0"))
                                .mshflexgrid1.row = Cont
                                .mshflexgrid1.col = 8
                                .mshflexgrid1.cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(Cont, 8, Format(CompTotPurchev, "########0.00"))
                                .mshflexgrid1.row = Cont
                                .mshflexgrid1.col = 10
                                .mshflexgrid1.cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(Cont, 10, Format(CompTotSaleev, "########0.00"))
                                .mshflexgrid1.row = Cont
                                .mshflexgrid1.col = 12
                                .mshflexgrid1.cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(Cont, 12, Format(CompTotMrpEv, "########0.00"))
                                .mshflexgrid1.row = Cont
                                .mshflexgrid1.col = 14
                                .mshflexgrid1.cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(Cont, 14, Format(CompTotNetEv, "########0.00"))
                                .mshflexgrid1.row = Cont
                                .mshflexgrid1.col = 16
                                .mshflexgrid1.cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(Cont, 16, Format(CompTotTREv, "########0.00"))
                                .mshflexgrid1.row = Cont
                                .mshflexgrid1.col = 18
                                .mshflexgrid1.cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(Cont, 18, Format(CompTotIREv, "########0.00"))
                                Cont = Cont + 1
                                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                            End If
                            ProdCount = 0
                            CompTotQty = 0
                            CompTotPurchev = 0
                            CompTotSaleev = 0
                            CompTotMrpEv = 0
                            CompTotNetEv = 0
                            CompTotTREv = 0
                            CompTotIREv = 0
                        End If
                        If CmpCunt > 1 Then
                        .MSHFlexGrid1.Row = Cont
                        .MSHFlexGrid1.Col = 1
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.Row = Cont
                        .MSHFlexGrid1.Col = 6
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.Row = Cont
                        .MSHFlexGrid1.Col = 8
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.Row = Cont
                        .MSHFlexGrid1.Col = 10
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.Row = Cont
                        .MSHFlexGrid1.Col = 12
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.Row = Cont
                        .MSHFlexGrid1.Col = 14
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.Row = Cont
                        .MSHFlexGrid1.Col = 16
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.Row = Cont
                        .MSHFlexGrid1.Col = 18
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(Cont, 1, "TOTAL : " & CmpCunt)
                        .MSHFlexGrid1.set_TextMatrix(Cont, 6, Format(GrandTotQty, "#######0.0"))
                        .MSHFlexGrid1.set_TextMatrix(Cont, 8, Format(GrandTotPurchev, "########0.00"))
                        .MSHFlexGrid1.set_TextMatrix(Cont, 10, Format(GrandTotSaleev, "########0.00"))
                        .MSHFlexGrid1.set_TextMatrix(Cont, 12, Format(GrandTotMrpEv, "########0.00"))
                        .MSHFlexGrid1.set_TextMatrix(Cont, 14, Format(GrandTotNetEv, "########0.00"))
                        .MSHFlexGrid1.set_TextMatrix(Cont, 16, Format(GrandTotTREv, "########0.00"))
                        .MSHFlexGrid1.set_TextMatrix(Cont, 18, Format(GrandTotIREv, "########0.00"))
                        Cont = Cont + 1
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        End If
                    End If

                    .MSHFlexGrid1.Row = Cont
                    .MSHFlexGrid1.Col = 1
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(Cont, 1, RS1.Fields("CompanyName").Value)
                    Cont = Cont + 1
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                    CmpCunt = 0
                    GrandTotQty = 0
                    GrandTotPurchev = 0
                    GrandTotSaleev = 0
                    GrandTotMrpEv = 0
                    GrandTotNetEv = 0
                    GrandTotTREv = 0
                    GrandTotIREv = 0
                End If

                If LTrim(RTrim(TmpProd)) <> LTrim(RTrim(NextTmpProd)) Then

                    If ProdCount > 1 Then

                        .mshflexgrid1.row = Cont
                        .mshflexgrid1.col = 3
                        .mshflexgrid1.cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(Cont, 3, "TOTAL : " & ProdCount)

                        .mshflexgrid1.row = Cont
                        .mshflexgrid1.col = 6
                        .mshflexgrid1.cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(Cont, 6, Format(CompTotQty, "#######0.0"))
                        .mshflexgrid1.row = Cont
                        .mshflexgrid1.col = 8
                        .mshflexgrid1.cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(Cont, 8, Format(CompTotPurchev, "########0.00"))
                        .mshflexgrid1.row = Cont
                        .mshflexgrid1.col = 10
                        .mshflexgrid1.cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(Cont, 10, Format(CompTotSaleev, "########0.00"))
                        .mshflexgrid1.row = Cont
                        .mshflexgrid1.col = 12
                        .mshflexgrid1.cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(Cont, 12, Format(CompTotMrpEv, "########0.00"))
                        .mshflexgrid1.row = Cont
                        .mshflexgrid1.col = 14
                        .mshflexgrid1.cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(Cont, 14, Format(CompTotNetEv, "########0.00"))
                        .mshflexgrid1.row = Cont
                        .mshflexgrid1.col = 16
                        .mshflexgrid1.cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(Cont, 16, Format(CompTotTREv, "########0.00"))
                        .mshflexgrid1.row = Cont
                        .mshflexgrid1.col = 18
                        .mshflexgrid1.cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(Cont, 18, Format(CompTotIREv, "########0.00"))

                        Cont = Cont + 1
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                    End If
                    .MSHFlexGrid1.set_TextMatrix(Cont, 0, RS1.Fields("pno1").Value)
                    .MSHFlexGrid1.set_TextMatrix(Cont, 1, RS1.Fields("pname").Value)
                    .MSHFlexGrid1.set_TextMatrix(Cont, 2, RS1.Fields("pack1").Value & " X " & RS1.Fields("pack2").Value)
                    .MSHFlexGrid1.set_TextMatrix(Cont, 3, RS1.Fields("groupname").Value)
                    ProdCount = 0
                    CompTotQty = 0
                    CompTotPurchev = 0
                    CompTotSaleev = 0
                    CompTotMrpEv = 0
                    CompTotNetEv = 0
                    CompTotTREv = 0
                    CompTotIREv = 0
                    CmpCunt = CmpCunt + 1
                    TotalComCunt = TotalComCunt + 1
                End If
                .MSHFlexGrid1.set_TextMatrix(Cont, 4, RS1.Fields("batchno").Value)

                If (IsDBNull(RS1.Fields("expdate").Value)) = False Then .MSHFlexGrid1.set_TextMatrix(Cont, 5, Format(RS1.Fields("expdate").Value, "MM/yyyy"))
                If (IsDBNull(RS1.Fields("quantity").Value)) = False Then .MSHFlexGrid1.set_TextMatrix(Cont, 6, Format(RS1.Fields("quantity").Value, "########0.0##"))
                If (IsDBNull(RS1.Fields("purchaserate").Value)) = False Then .MSHFlexGrid1.set_TextMatrix(Cont, 7, Format(RS1.Fields("purchaserate").Value, "########0.0##"))
                If (IsDBNull(RS1.Fields("purchaserate").Value)) = False And (IsDBNull(RS1.Fields("quantity").Value)) = False Then .MSHFlexGrid1.set_TextMatrix(Cont, 8, Format((RS1.Fields("purchaserate").Value) * (RS1.Fields("quantity").Value), "########0.00"))

                .MSHFlexGrid1.set_TextMatrix(Cont, 9, Format(RS1.Fields("salerate").Value, "########0.0##"))
                .MSHFlexGrid1.set_TextMatrix(Cont, 10, Format((RS1.Fields("salerate").Value) * (RS1.Fields("quantity").Value), "########0.00"))

                .MSHFlexGrid1.set_TextMatrix(Cont, 11, Format(RS1.Fields("mrp").Value, "########0.00"))
                .MSHFlexGrid1.set_TextMatrix(Cont, 12, Format((RS1.Fields("mrp").Value) * (RS1.Fields("quantity").Value), "########0.00"))

                .MSHFlexGrid1.set_TextMatrix(Cont, 13, Format(Val(RS1.Fields("netrate").Value), "########0.00"))
                .MSHFlexGrid1.set_TextMatrix(Cont, 14, Format((Val(RS1.Fields("netrate").Value)) * (RS1.Fields("quantity").Value), "########0.00"))

                .MSHFlexGrid1.set_TextMatrix(Cont, 15, Format(RS1.Fields("traderate").Value, "########0.0##"))
                .MSHFlexGrid1.set_TextMatrix(Cont, 16, Format((RS1.Fields("traderate").Value) * (RS1.Fields("quantity").Value), "########0.00"))

                .MSHFlexGrid1.set_TextMatrix(Cont, 17, Format(RS1.Fields("instrate").Value, "########0.0##"))
                .MSHFlexGrid1.set_TextMatrix(Cont, 18, Format((RS1.Fields("instrate").Value) * (RS1.Fields("quantity").Value), "########0.00"))

                .MSHFlexGrid1.set_TextMatrix(Cont, 19, RS1.Fields("saletax").Value)
                .MSHFlexGrid1.set_TextMatrix(Cont, 20, RS1.Fields("purchasetax").Value)

                NextTmpCmp = RS1.Fields("CompanyName").Value
                NextTmpProd = RS1.Fields("pname").Value
                ProdCount = ProdCount + 1

                GrandTotQty = GrandTotQty + Val(RS1.Fields("quantity").Value)
                TotQty = TotQty + Val(RS1.Fields("quantity").Value)
                CompTotQty = CompTotQty + Val(RS1.Fields("quantity").Value)
                If (IsDBNull(RS1.Fields("purchaserate").Value)) = False And (IsDBNull(RS1.Fields("quantity").Value)) = False Then GrandTotPurchev = GrandTotPurchev + Val((RS1.Fields("purchaserate").Value) * (RS1.Fields("quantity").Value))
                If (IsDBNull(RS1.Fields("purchaserate").Value)) = False And (IsDBNull(RS1.Fields("quantity").Value)) = False Then GrandTotPurch = GrandTotPurch + Val((RS1.Fields("purchaserate").Value) * (RS1.Fields("quantity").Value))
                If (IsDBNull(RS1.Fields("purchaserate").Value)) = False And (IsDBNull(RS1.Fields("quantity").Value)) = False Then CompTotPurchev = CompTotPurchev + Val((RS1.Fields("purchaserate").Value) * (RS1.Fields("quantity").Value))
                GrandTotSaleev = GrandTotSaleev + Val((RS1.Fields("salerate").Value) * (RS1.Fields("quantity").Value))
                GrandTotSale = GrandTotSale + Val((RS1.Fields("salerate").Value) * (RS1.Fields("quantity").Value))
                CompTotSaleev = CompTotSaleev + Val((RS1.Fields("salerate").Value) * (RS1.Fields("quantity").Value))
                GrandTotMrpEv = GrandTotMrpEv + Val((RS1.Fields("mrp").Value) * (RS1.Fields("quantity").Value))
                GrandTotMrp = GrandTotMrp + Val((RS1.Fields("mrp").Value) * (RS1.Fields("quantity").Value))
                CompTotMrpEv = CompTotMrpEv + Val((RS1.Fields("mrp").Value) * (RS1.Fields("quantity").Value))
                GrandTotNetEv = GrandTotNetEv + Val(Format((Val(RS1.Fields("netrate").Value)) * (RS1.Fields("quantity").Value), "########0.00"))
                GrandTotNet = GrandTotNet + Val(Format((Val(RS1.Fields("netrate").Value)) * (RS1.Fields("quantity").Value), "########0.00"))
                CompTotNetEv = CompTotNetEv + Val(Format((Val(RS1.Fields("netrate").Value)) * (RS1.Fields("quantity").Value), "########0.00"))
                GrandTotTREv = GrandTotTREv + Val((RS1.Fields("traderate").Value) * (RS1.Fields("quantity").Value))
                GrandTotTR = GrandTotTR + Val((RS1.Fields("traderate").Value) * (RS1.Fields("quantity").Value))
                CompTotTREv = CompTotTREv + Val((RS1.Fields("traderate").Value) * (RS1.Fields("quantity").Value))
                GrandTotIREv = GrandTotIREv + Val((RS1.Fields("instrate").Value) * (RS1.Fields("quantity").Value))
                GrandTotIR = GrandTotIR + Val((RS1.Fields("instrate").Value) * (RS1.Fields("quantity").Value))
                CompTotIREv = CompTotIREv + Val((RS1.Fields("instrate").Value) * (RS1.Fields("quantity").Value))

                Cont = Cont + 1
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1

                RS1.MoveNext()
            Loop
            If ProdCount > 1 Then

                .mshflexgrid1.row = Cont
                .mshflexgrid1.col = 3
                .mshflexgrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(Cont, 3, "TOTAL : " & ProdCount)

                .mshflexgrid1.row = Cont
                .mshflexgrid1.col = 6
                .mshflexgrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(Cont, 6, Format(CompTotQty, "#######0.0"))

                .mshflexgrid1.row = Cont
                .mshflexgrid1.col = 8
                .mshflexgrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(Cont, 8, Format(CompTotPurchev, "########0.00"))

                .mshflexgrid1.row = Cont
                .mshflexgrid1.col = 10
                .mshflexgrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(Cont, 10, Format(CompTotSaleev, "########0.00"))

                .mshflexgrid1.row = Cont
                .mshflexgrid1.col = 12
                .mshflexgrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(Cont, 12, Format(CompTotMrpEv, "########0.00"))

                .mshflexgrid1.row = Cont
                .mshflexgrid1.col = 14
                .mshflexgrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(Cont, 14, Format(CompTotNetEv, "########0.00"))

                .mshflexgrid1.row = Cont
                .mshflexgrid1.col = 16
                .mshflexgrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(Cont, 16, Format(CompTotTREv, "########0.00"))

                .mshflexgrid1.row = Cont
                .mshflexgrid1.col = 18
                .mshflexgrid1.cellfontbold = True
                .MSHFlexGrid1.set_TextMatrix(Cont, 18, Format(CompTotIREv, "########0.00"))

                Cont = Cont + 1
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            End If

            If CmpCunt > 1 Then

                .MSHFlexGrid1.Row = Cont
                .MSHFlexGrid1.Col = 1
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.Row = Cont
                .MSHFlexGrid1.Col = 6
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.Row = Cont
                .MSHFlexGrid1.Col = 8
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.Row = Cont
                .MSHFlexGrid1.Col = 10
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.Row = Cont
                .MSHFlexGrid1.Col = 12
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.Row = Cont
                .MSHFlexGrid1.Col = 14
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.Row = Cont
                .MSHFlexGrid1.Col = 16
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.Row = Cont
                .MSHFlexGrid1.Col = 18
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(Cont, 1, "TOTAL : " & CmpCunt)

                .MSHFlexGrid1.set_TextMatrix(Cont, 6, Format(GrandTotQty, "#######0.0"))
                .MSHFlexGrid1.set_TextMatrix(Cont, 8, Format(GrandTotPurchev, "########0.00"))
                .MSHFlexGrid1.set_TextMatrix(Cont, 10, Format(GrandTotSaleev, "########0.00"))
                .MSHFlexGrid1.set_TextMatrix(Cont, 12, Format(GrandTotMrpEv, "########0.00"))
                .MSHFlexGrid1.set_TextMatrix(Cont, 14, Format(GrandTotNetEv, "########0.00"))
                .MSHFlexGrid1.set_TextMatrix(Cont, 16, Format(GrandTotTREv, "########0.00"))
                .MSHFlexGrid1.set_TextMatrix(Cont, 18, Format(GrandTotIREv, "########0.00"))

                Cont = Cont + 1
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            End If
            If Not IsNothing(RS1) Then
                If (RS1.State = ADODB.ObjectStateEnum.adStateOpen) Then RS1.Close()
                RS1 = Nothing
            End If

            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            Cont = Cont + 1
            .MSHFlexGrid1.Row = Cont
            .MSHFlexGrid1.Col = 1
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.Row = Cont
            .MSHFlexGrid1.Col = 6
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.Row = Cont
            .MSHFlexGrid1.Col = 8
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.Row = Cont
            .MSHFlexGrid1.Col = 10
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.Row = Cont
            .MSHFlexGrid1.Col = 12
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.Row = Cont
            .MSHFlexGrid1.Col = 14
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.Row = Cont
            .MSHFlexGrid1.Col = 16
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.Row = Cont
            .MSHFlexGrid1.Col = 18
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(Cont, 1, "GRAND TOTAL : " & TotalComCunt)
            .MSHFlexGrid1.set_TextMatrix(Cont, 6, Format(TotQty, "#######0.0"))
            .MSHFlexGrid1.set_TextMatrix(Cont, 8, Format(GrandTotPurch, "########0.00"))
            .MSHFlexGrid1.set_TextMatrix(Cont, 10, Format(GrandTotSale, "########0.00"))
            .MSHFlexGrid1.set_TextMatrix(Cont, 12, Format(GrandTotMrp, "########0.00"))
            .MSHFlexGrid1.set_TextMatrix(Cont, 14, Format(GrandTotNet, "########0.00"))
            .MSHFlexGrid1.set_TextMatrix(Cont, 16, Format(GrandTotTR, "########0.00"))
            .MSHFlexGrid1.set_TextMatrix(Cont, 18, Format(GrandTotIR, "########0.00"))
            Cont = Cont + 1
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1

            pmsCloseProcess(Idx)
            WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)
        End With
        ptcon.Close()
        RS1 = Nothing
        GC.Collect()
    End Sub

End Class
