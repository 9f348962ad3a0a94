Partial Public Class ReportEssNet

    Sub PurchaseReportBillCopyByProductSingle(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Integer, ByVal p_Prod As String, ByVal ProdName As String, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        '-----------------------------------------------------------------------
        'Function Created on 05/03/2014
        'ReportName: Bill by Product
        '-----------------------------------------------------------------------
        On Error Resume Next
        Dim errlog As New clsPmsErrorLog
        Dim myConn As New ADODB.Connection
        myConn.Open(constring)
        Dim p_Process As Integer
        Dim p_Item, p_qty, p_qtyR, p_qtyF, p_qtyGrand, p_qtyRe, p_qtyM, p_totalamt, p_totaldiscper, p_totaldiscamt, p_netdisc As Double
        Dim p_t1, p_t2, p_t3, p_t4, p_t5, p_NeyPurRate, p_NetDiscAmt, p_totaltax As Double
        Dim p_ct = 0, p_counter = 0, p_ct2 = 0, p_RowNo As Integer
        Dim p_title, p_top, p_Gather, p_tmp, p_temp As String
        Dim p_Allnumeric, p_AllText As Boolean, p_LastValue As Double
        Dim p_dateAll, p_sSql As String
        Dim p_colType As Integer
        Dim p_netM, p_secondary, p_secondary2, p_prevsecondary As String
        Dim p_namePassed As String
        Dim p_nullValChk As Long
        Dim GH As New ADODB.Recordset
        Dim p_FldHead(24) As String
        If letterformat = 0 Then
            myform.Show()
        Else : myform.Hide()
        End If
        myform.Label3.Font = New Font(myform.Label3.Font.Name.ToString, myform.Label3.Font.Size, FontStyle.Bold)
        myform.Text = "Purchase Report Bill Copy,Bill by Single Product"
        If qtype = 1 Then
            If ProdName <> "" Then
                p_top = "Purchase Report Of- " & ProdName
            Else
                p_top = " Bill by Single Product [Purchase], Purchase Report"
            End If
        ElseIf qtype = 2 Then
            If ProdName <> "" Then
                p_top = "Tin Report Of- " & ProdName
            Else
                p_top = "Bill by Single Product [TransferIn], Purchase Report"
            End If
        ElseIf qtype = 3 Then
            If ProdName <> "" Then
                p_top = "Purchase/Tin Report Of- " & ProdName
            Else
                p_top = "Bill by Single Product [Purchase/TransferIn], Purchase Report"
            End If
        End If
        myform.Label3.Text = p_top & " From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        p_title = p_top & " From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        With myform
            p_FldHead(1) = "REC NO"
            p_FldHead(2) = "REC DATE"
            p_FldHead(3) = "INV NO"
            p_FldHead(4) = "INV DATE"
            p_FldHead(5) = "PRODUCT / COMPANY"
            p_FldHead(6) = BatchName(constring)
            p_FldHead(7) = "SCHEME"
            p_FldHead(8) = "ACTUAL RATE"
            p_FldHead(9) = "QTY"
            p_FldHead(10) = "FREE"
            p_FldHead(11) = "RPL"
            p_FldHead(12) = "NET RATE"
            p_FldHead(13) = "DISC %"
            p_FldHead(14) = "TOTAL AMT"
            p_FldHead(15) = "DISC AMT"
            p_FldHead(16) = "TAX AMT"
            p_FldHead(17) = "NET AMT"
            p_FldHead(18) = "NET DISC %"
            p_FldHead(19) = "MRP"
            p_FldHead(20) = "S RATE"
            p_FldHead(21) = "T RATE"
            p_FldHead(22) = "P TAX"
            p_RowNo = 0

            .MSHFlexGrid1.Rows = 3
            .MSHFlexGrid1.Cols = 22

            For p_RowNo = 1 To 22
                .MSHFlexGrid1.TextMatrix(0, p_RowNo - 1) = p_FldHead(p_RowNo)
            Next p_RowNo

            .MSHFlexGrid1.ColWidth(0) = 1000
            .MSHFlexGrid1.ColWidth(1) = 1100
            .MSHFlexGrid1.ColWidth(2) = 1000
            .MSHFlexGrid1.ColWidth(3) = 1100
            .MSHFlexGrid1.ColWidth(4) = 3000
            .MSHFlexGrid1.ColWidth(5) = 1200
            .MSHFlexGrid1.ColWidth(6) = 1200
            .MSHFlexGrid1.ColWidth(7) = 1500
            .MSHFlexGrid1.ColWidth(8) = 1000
            .MSHFlexGrid1.ColWidth(9) = 1000
            .MSHFlexGrid1.ColWidth(10) = 1000
            .MSHFlexGrid1.ColWidth(11) = 1500
            .MSHFlexGrid1.ColWidth(12) = 1000
            .MSHFlexGrid1.ColWidth(13) = 1500
            .MSHFlexGrid1.ColWidth(14) = 1500
            .MSHFlexGrid1.ColWidth(15) = 1500
            .MSHFlexGrid1.ColWidth(16) = 1500
            .MSHFlexGrid1.ColWidth(17) = 1400
            .MSHFlexGrid1.ColWidth(18) = 1200
            .MSHFlexGrid1.ColWidth(19) = 1200
            .MSHFlexGrid1.ColWidth(20) = 1200
            .MSHFlexGrid1.ColWidth(21) = 1200

            .MSHFlexGrid1.ColAlignment(0) = 1
            .MSHFlexGrid1.ColAlignmentFixed(0) = 1
            .MSHFlexGrid1.ColAlignment(1) = 1
            .MSHFlexGrid1.ColAlignmentFixed(1) = 1
            .MSHFlexGrid1.ColAlignment(2) = 1
            .MSHFlexGrid1.ColAlignmentFixed(2) = 1
            .MSHFlexGrid1.ColAlignment(3) = 1
            .MSHFlexGrid1.ColAlignmentFixed(3) = 1
            .MSHFlexGrid1.ColAlignment(4) = 1
            .MSHFlexGrid1.ColAlignmentFixed(4) = 1
            .MSHFlexGrid1.ColAlignment(5) = 1
            .MSHFlexGrid1.ColAlignmentFixed(5) = 1
            .MSHFlexGrid1.ColAlignment(6) = 1
            .MSHFlexGrid1.ColAlignmentFixed(6) = 1

            .MSHFlexGrid1.ColAlignment(7) = 7
            .MSHFlexGrid1.ColAlignmentFixed(7) = 7
            .MSHFlexGrid1.ColAlignment(8) = 7
            .MSHFlexGrid1.ColAlignmentFixed(8) = 7
            .MSHFlexGrid1.ColAlignment(9) = 7
            .MSHFlexGrid1.ColAlignmentFixed(9) = 7
            .MSHFlexGrid1.ColAlignment(10) = 7
            .MSHFlexGrid1.ColAlignmentFixed(10) = 7
            .MSHFlexGrid1.ColAlignment(11) = 7
            .MSHFlexGrid1.ColAlignmentFixed(11) = 7
            .MSHFlexGrid1.ColAlignment(12) = 7
            .MSHFlexGrid1.ColAlignmentFixed(12) = 7
            .MSHFlexGrid1.ColAlignment(13) = 7
            .MSHFlexGrid1.ColAlignmentFixed(13) = 7
            .MSHFlexGrid1.ColAlignment(14) = 7
            .MSHFlexGrid1.ColAlignmentFixed(14) = 7
            .MSHFlexGrid1.ColAlignment(15) = 7
            .MSHFlexGrid1.ColAlignmentFixed(15) = 7
            .MSHFlexGrid1.ColAlignment(16) = 7
            .MSHFlexGrid1.ColAlignmentFixed(16) = 7
            .MSHFlexGrid1.ColAlignment(17) = 7
            .MSHFlexGrid1.ColAlignmentFixed(17) = 7
            .MSHFlexGrid1.ColAlignment(18) = 7
            .MSHFlexGrid1.ColAlignmentFixed(18) = 7
            .MSHFlexGrid1.ColAlignment(19) = 7
            .MSHFlexGrid1.ColAlignmentFixed(19) = 7
            .MSHFlexGrid1.ColAlignment(20) = 7
            .MSHFlexGrid1.ColAlignmentFixed(20) = 7
            .MSHFlexGrid1.ColAlignment(21) = 1
            .MSHFlexGrid1.ColAlignmentFixed(21) = 1
            p_RowNo = 2 'Flexcell Line no
            If qtype = 3 Then
                p_sSql = "SELECT purchase.type AS p_type, purchase.sno AS p_sno, purchase.invno AS invno, purchase.invdate AS invdate, party.pname AS partyname, product.pname AS prodname, product.PURCHASETAX AS purchasetax, " & _
                 "purchasedetail.batchno, purchasedetail.scheme, purchasedetail.actualrate, purchasedetail.purchaserate, purchasedetail.qtybilled, purchasedetail.qtyfree, purchasedetail.qtyrepl, " & _
                 "purchasedetail.netrate, purchasedetail.discountper, purchasedetail.discountamount, purchasedetail.TAX, purchasedetail.mrp, purchasedetail.salerate, purchasedetail.traderate, purchase.sdate " & _
                 "FROM ((purchase LEFT JOIN purchasedetail ON purchase.sno = purchasedetail.sno) LEFT JOIN party ON purchase.pcode = party.pcode) LEFT JOIN product ON purchasedetail.pno1 = product.pno1 " & _
                 "WHERE  purchase.sdate BETWEEN #" & p_Dt1 & "# and #" & p_Dt2 & "# AND product.pno1 in (" & p_Prod & ") " & _
                 "Union SELECT transferin.type AS p_type, transferin.sno AS p_sno, transferin.invno AS invno, transferin.invdate AS invdate, party.pname AS partyname, product.pname AS prodname, product.PURCHASETAX AS purchasetax, " & _
                 "transferindetail.batchno , transferindetail.scheme, transferindetail.actualrate, transferindetail.purchaserate, transferindetail.qtybilled , " & _
                 "transferindetail.qtyfree, transferindetail.qtyrepl, transferindetail.netrate, transferindetail.discountper , " & _
                 "transferindetail.discountamount, transferindetail.TAX, transferindetail.mrp, transferindetail.salerate , " & _
                 "transferindetail.traderate, transferin.sdate " & _
                 "FROM ((transferin LEFT JOIN transferindetail ON transferin.sno = transferindetail.sno) LEFT JOIN party ON transferin.pcode = party.pcode) LEFT JOIN product ON transferindetail.pno1 = product.pno1 " & _
                 "WHERE  transferin.sdate BETWEEN #" & p_Dt1 & "# and #" & p_Dt2 & "# AND product.pno1 in (" & p_Prod & ") order by prodname,sdate,p_sno"

            ElseIf qtype = 1 Then
                p_sSql = "SELECT purchase.type AS p_type, purchase.sno AS p_sno, purchase.invno AS invno, purchase.invdate AS invdate, party.pname AS partyname, product.pname AS prodname, product.PURCHASETAX AS purchasetax, " & _
                 "purchasedetail.batchno, purchasedetail.scheme, purchasedetail.actualrate, purchasedetail.purchaserate, purchasedetail.qtybilled, purchasedetail.qtyfree, purchasedetail.qtyrepl, " & _
                 "purchasedetail.netrate, purchasedetail.discountper, purchasedetail.discountamount, purchasedetail.TAX, purchasedetail.mrp, purchasedetail.salerate, purchasedetail.traderate, purchase.sdate " & _
                 "FROM ((purchase LEFT JOIN purchasedetail ON purchase.sno = purchasedetail.sno) LEFT JOIN party ON purchase.pcode = party.pcode) LEFT JOIN product ON purchasedetail.pno1 = product.pno1 " & _
                 "WHERE purchase.sdate BETWEEN #" & p_Dt1 & "# and #" & p_Dt2 & "# AND product.pno1 in (" & p_Prod & ") order by product.pname,sdate,purchase.sno"
            ElseIf qtype = 2 Then
                p_sSql = "SELECT transferin.type AS p_type, transferin.sno AS p_sno, transferin.invno AS invno, transferin.invdate AS invdate, party.pname AS partyname, product.pname AS prodname, product.PURCHASETAX AS purchasetax, " & _
                "transferindetail.batchno, transferindetail.scheme, transferindetail.actualrate, transferindetail.purchaserate, transferindetail.qtybilled, " & _
                "transferindetail.qtyfree, transferindetail.qtyrepl, transferindetail.netrate, transferindetail.discountper, " & _
                "transferindetail.discountamount, transferindetail.TAX, transferindetail.mrp, transferindetail.salerate, " & _
                "transferindetail.traderate,transferin.sdate " & _
                "FROM ((transferin LEFT JOIN transferindetail ON transferin.sno = transferindetail.sno) LEFT JOIN party ON transferin.pcode = party.pcode) LEFT JOIN product ON transferindetail.pno1 = product.pno1 " & _
                "WHERE transferin.sdate BETWEEN #" & p_Dt1 & "# and #" & p_Dt2 & "# AND product.pno1 in (" & p_Prod & ") order by product.pname,sdate,transferin.sno"
            End If
            GH = Nothing
            GH = New ADODB.Recordset
            GH.Open(p_sSql, myConn, 3, -1)

            Dim p_RecNo, p_g1, p_g2, p_g3, p_g4 As Integer

            If GH.RecordCount > 0 Then GH.MoveFirst()
            Dim strbarcode As String
            While GH.EOF = False
                p_RecNo = GH.AbsolutePosition
                p_Item = p_RecNo
                p_title = "Bill by Single Product Purchase Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                If Val(p_Item) = 1 Then
                    p_Process = pmsSetProcess("Please Wait !!! Preparing Report.....", p_title)
                ElseIf pmsProcessStatus(p_Process, "") = True Then
                    GoTo FinalExit
                End If
                p_Gather = "Gathering Information....."
                p_tmp = GH.Fields("prodname").Value
                If LTrim(RTrim(p_tmp)) <> LTrim(RTrim(p_temp)) Then
                    If p_ct > 1 Then
                        myform.mshflexgrid1.row = p_RowNo
                        myform.mshflexgrid1.col = 4
                        myform.mshflexgrid1.CellFontBold = True
                        myform.MSHFlexGrid1.TextMatrix(p_RowNo, 4) = "TOTAL : " & p_ct

                        myform.mshflexgrid1.row = p_RowNo
                        myform.mshflexgrid1.col = 13
                        myform.mshflexgrid1.CellFontBold = True
                        myform.MSHFlexGrid1.TextMatrix(p_RowNo, 13) = Format(p_qty, "########0.00")

                        myform.mshflexgrid1.row = p_RowNo
                        myform.mshflexgrid1.col = 14
                        myform.mshflexgrid1.CellFontBold = True
                        myform.MSHFlexGrid1.TextMatrix(p_RowNo, 14) = Format(p_totaldiscamt, "########0.00")

                        myform.mshflexgrid1.row = p_RowNo
                        myform.mshflexgrid1.col = 15
                        myform.mshflexgrid1.CellFontBold = True
                        myform.MSHFlexGrid1.TextMatrix(p_RowNo, 15) = Format(p_totaltax, "########0.00")

                        myform.mshflexgrid1.row = p_RowNo
                        myform.mshflexgrid1.col = 16
                        myform.mshflexgrid1.CellFontBold = True
                        myform.MSHFlexGrid1.TextMatrix(p_RowNo, 16) = Format(p_NeyPurRate, "########0.00")
                        p_RowNo = p_RowNo + 1

                        myform.mshflexgrid1.Rows = myform.mshflexgrid1.Rows + 1
                    End If

                    myform.mshflexgrid1.Row = p_RowNo
                    myform.mshflexgrid1.Col = 4
                    myform.mshflexgrid1.CellFontBold = True
                    myform.mshflexgrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.TextMatrix(p_RowNo, 4) = GH.Fields("prodname").Value
                    p_RowNo = p_RowNo + 1

                    myform.mshflexgrid1.Rows = myform.mshflexgrid1.Rows + 1
                    p_ct = 0
                    p_qty = 0
                    p_totaldiscamt = 0
                    p_totaltax = 0
                    p_NeyPurRate = 0

                End If

                p_ct = p_ct + 1
                p_counter = p_counter + 1
                myform.MSHFlexGrid1.TextMatrix(p_RowNo, 0) = GH.Fields("p_type").Value + "-" + LTrim(RTrim(GH.Fields("p_sno").Value))
                myform.MSHFlexGrid1.TextMatrix(p_RowNo, 1) = Format(GH.Fields("sdate").Value, "dd/MM/yy")
                myform.MSHFlexGrid1.TextMatrix(p_RowNo, 2) = GH.Fields("invno").Value
                myform.MSHFlexGrid1.TextMatrix(p_RowNo, 3) = Format(GH.Fields("invdate").Value, "dd/MM/yy")
                myform.MSHFlexGrid1.TextMatrix(p_RowNo, 4) = GH.Fields("partyname").Value
                myform.MSHFlexGrid1.TextMatrix(p_RowNo, 5) = GH.Fields("batchno").Value
                myform.MSHFlexGrid1.TextMatrix(p_RowNo, 6) = GH.Fields("scheme").Value

                If GH.Fields("actualrate").Value > 0 Then
                    myform.MSHFlexGrid1.TextMatrix(p_RowNo, 7) = DecimalUpto24Num(GH.Fields("actualrate").Value)
                Else
                    myform.MSHFlexGrid1.TextMatrix(p_RowNo, 7) = DecimalUpto24Num(GH.Fields("purchaserate").Value)
                End If

                myform.MSHFlexGrid1.TextMatrix(p_RowNo, 8) = GH.Fields("qtybilled").Value
                myform.MSHFlexGrid1.TextMatrix(p_RowNo, 9) = GH.Fields("qtyfree").Value
                myform.MSHFlexGrid1.TextMatrix(p_RowNo, 10) = GH.Fields("qtyrepl").Value
                myform.MSHFlexGrid1.TextMatrix(p_RowNo, 11) = Format(GH.Fields("netrate").Value, "#######0.00")

                myform.MSHFlexGrid1.TextMatrix(p_RowNo, 12) = Format(GH.Fields("discountper").Value, "########0.00")
                myform.MSHFlexGrid1.TextMatrix(p_RowNo, 13) = Format((GH.Fields("purchaserate").Value * GH.Fields("qtybilled").Value), "########0.00")
                p_t1 = p_t1 + (GH.Fields("purchaserate").Value * GH.Fields("qtybilled").Value)
                p_qty = p_qty + (GH.Fields("purchaserate").Value * GH.Fields("qtybilled").Value)
                myform.MSHFlexGrid1.TextMatrix(p_RowNo, 14) = Format(GH.Fields("discountamount").Value, "########0.00")
                p_t2 = p_t2 + GH.Fields("discountamount").Value
                p_totaldiscamt = p_totaldiscamt + GH.Fields("discountamount").Value

                myform.MSHFlexGrid1.TextMatrix(p_RowNo, 15) = Format(GH.Fields("tax").Value, "########0.00")

                p_t3 = p_t3 + GH.Fields("tax").Value
                p_totaltax = p_totaltax + GH.Fields("tax").Value
                myform.MSHFlexGrid1.TextMatrix(p_RowNo, 16) = Format((GH.Fields("netrate").Value * GH.Fields("qtybilled").Value), "########0.00")
                p_t4 = p_t4 + (GH.Fields("netrate").Value * GH.Fields("qtybilled").Value)
                p_NeyPurRate = p_NeyPurRate + (GH.Fields("netrate").Value * GH.Fields("qtybilled").Value)
                p_netdisc = 0
                p_netdisc = 100 - ((GH.Fields("netrate").Value / GH.Fields("purchaserate").Value) * 100)
                myform.MSHFlexGrid1.TextMatrix(p_RowNo, 17) = Format(p_netdisc, "########0.00")
                myform.MSHFlexGrid1.TextMatrix(p_RowNo, 18) = Format(GH.Fields("mrp").Value, "########0.00")
                myform.MSHFlexGrid1.TextMatrix(p_RowNo, 19) = Format(GH.Fields("salerate").Value, "########0.00")
                myform.MSHFlexGrid1.TextMatrix(p_RowNo, 20) = Format(GH.Fields("traderate").Value, "########0.00")
                myform.MSHFlexGrid1.TextMatrix(p_RowNo, 21) = GH.Fields("purchasetax").Value
                p_temp = GH.Fields("prodname").Value

                GH.MoveNext()
                myform.mshflexgrid1.Rows = myform.mshflexgrid1.Rows + 1
                p_RowNo = p_RowNo + 1

            End While
            If p_ct > 1 Then
                myform.mshflexgrid1.row = p_RowNo
                myform.mshflexgrid1.col = 4
                myform.mshflexgrid1.CellFontBold = True
                myform.MSHFlexGrid1.TextMatrix(p_RowNo, 4) = "TOTAL : " & p_ct

                myform.mshflexgrid1.row = p_RowNo
                myform.mshflexgrid1.col = 13
                myform.mshflexgrid1.CellFontBold = True
                myform.MSHFlexGrid1.TextMatrix(p_RowNo, 13) = Format(p_qty, "########0.00")

                myform.mshflexgrid1.row = p_RowNo
                myform.mshflexgrid1.col = 14
                myform.mshflexgrid1.CellFontBold = True
                myform.MSHFlexGrid1.TextMatrix(p_RowNo, 14) = Format(p_totaldiscamt, "########0.00")

                myform.mshflexgrid1.row = p_RowNo
                myform.mshflexgrid1.col = 15
                myform.mshflexgrid1.CellFontBold = True
                myform.MSHFlexGrid1.TextMatrix(p_RowNo, 15) = Format(p_totaltax, "########0.00")

                myform.mshflexgrid1.row = p_RowNo
                myform.mshflexgrid1.col = 16
                myform.mshflexgrid1.CellFontBold = True
                myform.MSHFlexGrid1.TextMatrix(p_RowNo, 16) = Format(p_NeyPurRate, "########0.00")
                p_RowNo = p_RowNo + 1

                myform.mshflexgrid1.Rows = myform.mshflexgrid1.Rows + 1

            End If
            myform.mshflexgrid1.Rows = myform.mshflexgrid1.Rows + 1

            p_RowNo = p_RowNo + 1

            myform.mshflexgrid1.Row = p_RowNo
            myform.mshflexgrid1.Col = 4
            myform.mshflexgrid1.CellBackColor = Color.Yellow
            myform.mshflexgrid1.CellFontBold = True
            myform.MSHFlexGrid1.TextMatrix(p_RowNo, 4) = "GRAND TOTAL : " & p_counter

            myform.mshflexgrid1.Row = p_RowNo
            myform.mshflexgrid1.Col = 13
            myform.mshflexgrid1.CellBackColor = Color.Yellow
            myform.mshflexgrid1.CellFontBold = True
            myform.MSHFlexGrid1.TextMatrix(p_RowNo, 13) = Format(p_t1, "########0.00")

            myform.mshflexgrid1.Row = p_RowNo
            myform.mshflexgrid1.Col = 14
            myform.mshflexgrid1.CellBackColor = Color.Yellow
            myform.mshflexgrid1.CellFontBold = True
            myform.MSHFlexGrid1.TextMatrix(p_RowNo, 14) = Format(p_t2, "########0.00")

            myform.mshflexgrid1.Row = p_RowNo
            myform.mshflexgrid1.Col = 15
            myform.mshflexgrid1.CellBackColor = Color.Yellow
            myform.mshflexgrid1.CellFontBold = True
            myform.MSHFlexGrid1.TextMatrix(p_RowNo, 15) = Format(p_t3, "########0.00")

            myform.mshflexgrid1.Row = p_RowNo
            myform.mshflexgrid1.Col = 16
            myform.mshflexgrid1.CellBackColor = Color.Yellow
            myform.mshflexgrid1.CellFontBold = True
            myform.MSHFlexGrid1.TextMatrix(p_RowNo, 16) = Format(p_t4, "########0.00")

            myform.mshflexgrid1.Rows = myform.mshflexgrid1.Rows + 1
            p_RowNo = p_RowNo + 1

            WriteUserlog(myform.Text, Mid$(myform.Label3.Text, 1, 200), constring, LoginOperator)
        End With

FinalExit:
        If Not IsNothing(GH) Then
            If GH.State = ADODB.ObjectStateEnum.adStateOpen Then
                GH.Close()
            End If
            GH = Nothing
        End If

        Call pmsCloseProcess(p_Process)

        myConn.Close()
        GH = Nothing
        GC.Collect()


    End Sub

End Class
