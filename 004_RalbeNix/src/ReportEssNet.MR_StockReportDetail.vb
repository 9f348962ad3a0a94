Option Strict Off
Option Explicit On
Partial Public Class ReportEssNet
    ''' <summary>
    ''' Fills myform.MSHFlexGrid1 with a batch-wise stock report for cdt1 to cdt2. It opens its own
    ''' connection from constring and closes it at the end.
    ''' </summary>
    Public Function MR_StockReportDetail(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_REPORT As Object, ByVal P_Rtype As Object, ByVal P_Rt2 As Object, ByVal P_Rt3 As Object, ByVal P_Rt4 As Object, ByVal P_NExpDays As Object, ByVal P_TName As Object, ByVal P_TName1 As Object, ByVal P_Rt5 As Object, ByVal P_Rt6 As Object, ByVal P_Rt7 As Object, ByVal P_Rt9 As Object, ByVal P_Rt10 As Object, ByVal P_IncDecQ As Object, ByVal P_IFRC As Object, ByVal P_Rt8 As Object, ByVal P_LRt As Object, ByVal UseNetRate As Boolean, ByVal w_tax As Object, ByVal P_HDR As Object, ByVal P_RTFLD As Object, ByVal P_STRV As Object, ByVal P_SRS As Object, ByVal P_SMVP As Object, ByVal wF_OPAMT As Object, ByVal LoginOperator As Object, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "") As Object
        ' From here on, a failing statement is skipped and the next one runs. A failed field read
        ' leaves the target variable with its previous value.
        On Error Resume Next
        Dim MyError As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)

        Dim I As Object
        Dim K As Object, K1 As Object

        Dim msg As String, mycaption As String
        Dim X As Integer, Rec As Long, prRec As Integer

        Dim SqlBatch As String, TabBatch As String
        Dim SqlProduct As String
        Dim SqlStock As String
        Dim SqlBatchIw As String, SqlBatchOw As String

        Dim purchaseInvDate As Date, purchaseInvDate1 As String
        Dim xDt2 As String, xDt1 As String
        Dim XMonth1 As String
        Dim XYear1 As String
        Dim Ndays As String

        Dim UseExpDt As Integer
        Dim ff As Integer
        Dim ff1 As Integer
        Dim F As Integer
        Dim rcnt As Integer, rcnt1 As Integer
        Dim MINV As Integer
        Dim nf1 As Integer
        Dim TotBt As Integer
        Dim Gnt As Integer
        Dim rowindx As Integer
        Dim XCol As Integer

        Dim Groupname As String, BCode As String
        Dim Pname As String, xProduct As String
        Dim BATCHNO As String, BATCHNO1 As String
        Dim PurTax As String
        Dim sqlc As String
        Dim cmdTax As ADODB.Command
        Dim Sno As String, Sdate As String, Invno As String, INVDATE As String

        Dim qty As Double, Fqty As Double, nf As Double
        Dim Rqty As Double, RFree As Double
        Dim oprate As Double, odamt As Double
        Dim IaP As Double, Xiaz As Double, IaM As Double
        Dim Amt As Double, Txamt As Double, CPt As Double
        Dim R2 As String, V2 As String
        Dim RR As Object
        Dim Ttd As Double, T1 As Double, T2 As Double, T3 As Double, T4 As Double
        Dim F0 As Double, F1 As Double, F2 As Double, F3 As Double
        Dim FR1 As Double, FR2 As Double, FR3 As Double, FR4 As Double, FT As Double

        Dim prate, Srate As Double
        Dim wF_MRP As Double
        Dim wF_INSTRATE As Double
        Dim wF_TRADERATE As Double
        Dim wF_NETRATE As Double
        Dim wF_PRATE As Double
        Dim wF_SRATE As Double

        Dim PNO1 As Double, Pno11 As Double, BPno1 As Double

        Dim BatQty, BatAmt, BatOp, PrdQty, PrdAmt, PrdOp As Double
        Dim GrpQty, GrpAmt, GrpOp, GrdQty, GrdAmt, GrdOp As Double
        Dim Totreceived, TotreceivedB, TotreceivedW, TotreceivedTW As Double
        Dim rcptt, Rcpttb, Rcpttw, Rcptttw As Double
        Dim Tot_AmtT1, Tot_AmtT2, Tot_AmtNT1, TAmt As Double
        Dim FR2T1, FR2T, FR2TB, FR2TT As Double
        Dim FR3T1, FR3T, FR3TB, FR3TT As Double
        Dim FT4T1, FT4T, FT4TB, FT4TT As Double
        Dim FTT, FTTW, FTTt, FTTTW As Double
        Dim NmQtyB, NmQtyP, NmQtyG, NmQtyT, NmAmtB, NmAmtP, NmAmtG, NmAmtT As Double
        Dim ExQtyB, ExQtyP, ExQtyG, ExQtyT, ExAmtB, ExAmtP, ExAmtG, ExAmtT As Double
        Dim Totissued As Double
        Dim TotOpBat, TotOpT1, TotOpT2, Tot_Pt, Tot_PT1, Tot_PT2, Tot_MRPt As Double
        Dim Isst, Isstb, Isstw, Isstt, Acl1, Acl1t, Acl1w, Acl1b, Rcpt1, Rcpt1b As Double
        Dim ADR, ADR1, ADRT, ADR1T As Double
        Dim ARS() As Double, Prs() As Double, CSTR1() As Double

        Dim BC As Double, ColVal As Double
        Dim NC, Mi, pmm As Double
        Dim mm As Object
        Dim dd, dj, rj, rk As Double
        Dim ah As String

        With myform
            mycaption = "Stock Report From " & Format(CDate(cdt1), "dd/MM/yy") & " To " & Format(CDate(cdt2), "dd/MM/yy")

            Dim rs As New ADODB.Recordset
            Dim rscst As New ADODB.Recordset
            Dim rs10 As New ADODB.Recordset
            Dim rs2 As New ADODB.Recordset
            Dim Rs3 As New ADODB.Recordset
            Dim rs1 As New ADODB.Recordset

            rs.Open("Select * From Parameter", cn, ADODB.CursorTypeEnum.adOpenStatic)
            If rs.Fields("Useexpdate").Value = True Then
                UseExpDt = 1
            Else
                UseExpDt = 0
            End If
            rs.Close()

            myform.Label3.Font = New Font(myform.Label3.Font.name.ToString(), CSng(myform.Label3.Font.size), FontStyle.Bold)

            'CONVERT NO.OF DAYS TO CURENT DATE ACCORDING TO SATUS
            xDt2 = DateAdd("d", Val(P_NExpDays), cdt2)
            XMonth1 = Format(xDt2, "MM")
            XYear1 = Format(xDt2, "yyyy")
            xDt2 = DateSerial(Val(XYear1), Val(XMonth1), 1)
            ' Jet/Access reads # date literals month first, so the SQL dates are written as
            ' MM/dd/yyyy. The captions use dd/MM/yy for display only.
            xDt1 = Format(CDate(cdt2), "MM/dd/yyyy")
            '' currently selling date applicable for sale only
            purchaseInvDate = DateAdd("d", Val(P_SMVP), cdt2)
            purchaseInvDate1 = Format(purchaseInvDate, "MM/dd/yyyy")
            ' Counts sale lines per product inside the selling window, for product types 'G',
            ' blank or NULL. Lines whose Pno1 has no product row also pass, because the joined
            ' producttype is then NULL.
            SqlBatch = "Select Saledetail.Pno1 As Pno1,Count(Saledetail.Pno1) As Nitem From (Saledetail " & _
                    " INNER JOIN Sale On Sale.Invno = Saledetail.Invno) left join product on saledetail.pno1=product.pno1 Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Sale.Invdate Between #" & purchaseInvDate1 & "# And #" & xDt1 & "#" & _
                    " Group By Saledetail.Pno1"
            TabBatch = "Select Transferoutdetail.Pno1 As Pno1,Count(Transferoutdetail.Pno1) As Nitem From (Transferoutdetail" & _
                " INNER JOIN Transferout On Transferout.Invno = Transferoutdetail.Invno)left join product on Transferoutdetail.pno1=product.pno1 Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Transferout.Invdate Between #" & purchaseInvDate1 & "# And #" & xDt1 & "#" & _
                " Group By Transferoutdetail.Pno1"
            If P_Rtype = 1 Then
                rscst.Open(SqlBatch & " Order By Saledetail.Pno1", cn, ADODB.CursorTypeEnum.adOpenStatic)
            ElseIf P_Rtype = 2 Then
                rscst.Open(TabBatch & " Order By TRANSFEROUTDETAIL.Pno1", cn, ADODB.CursorTypeEnum.adOpenStatic)
            ElseIf P_Rtype = 3 Then
                ' UNION can merge a sales row and a transfer row that are identical. Only "any
                ' Nitem > 0" is tested later, so the merge does not change the result.
                rscst.Open(SqlBatch & " UNION " & TabBatch & " Order By Pno1", cn, ADODB.CursorTypeEnum.adOpenStatic)
            End If
            .Show()

            rcnt = rscst.RecordCount
            SqlProduct = MR_StockReportDetailSql(.MSHFlexGrid1, P_Rtype, P_SRS, P_Dt1, P_Dt2, w_tax, P_Rt10, P_Rt2, P_Rt3, P_IFRC, mycaption, .Label3, UseNetRate, wF_OPAMT, constring)

            ff = 26
            ' The arrays get one slot per grid column as counted at this point, so they are
            ' indexed by grid column number, for example ARS(5) and ARS(8).
            ff1 = .MSHFlexGrid1.Cols - 1
            ReDim ARS(ff1)
            ReDim Prs(ff1)
            ReDim CSTR1(ff1)
            ' Rs3 holds the last stock rates per product and batch; rs4, opened below, holds them
            ' per product.
            SqlStock = "SELECT product.pname As Pname, stock.pno1 As Pno1,stock.batchno, Last(stock.entdate) AS entdate, Last(stock.purchaserate) AS Prate, Last(stock.salerate) AS Srate, Last(stock.mrp) AS mrp, Last(stock.instrate) AS instrate, Last(stock.netrate) AS netrate, Last(stock.traderate) AS traderate FROM product INNER JOIN stock ON product.pno1 = stock.pno1 where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  GROUP BY product.pname, stock.pno1,stock.batchno ORDER BY Last(stock.entdate)"

            Rs3 = Nothing
            Rs3 = New ADODB.Recordset
            Rs3.Open(SqlStock, cn, ADODB.CursorTypeEnum.adOpenStatic)
            SqlStock = "SELECT product.pname As Pname, stock.pno1 As Pno1, Last(stock.entdate) AS entdate, Last(stock.purchaserate) AS Prate, Last(stock.salerate) AS Srate, Last(stock.mrp) AS mrp, Last(stock.instrate) AS instrate, Last(stock.netrate) AS netrate, Last(stock.traderate) AS traderate FROM product INNER JOIN stock ON product.pno1 = stock.pno1 where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  GROUP BY product.pname, stock.pno1 ORDER BY Last(stock.entdate)"
            Dim rs4 As New ADODB.Recordset

            rs4 = Nothing
            rs4 = New ADODB.Recordset
            rs4.Open(SqlStock, cn, ADODB.CursorTypeEnum.adOpenStatic)

            ' Rows must arrive sorted by group, then product, then batch. The loop starts a new
            ' group, product or batch only when the value differs from the previous row, so an
            ' unsorted input would split one product or batch across several grid rows.
            If P_Rt2 = 1 Then
                rs.Open(SqlProduct & " Order By Company,Product,Batchno,Type1,Type", cn, ADODB.CursorTypeEnum.adOpenStatic)
            Else
                rs.Open(SqlProduct & " Order By Groupname,Product,Batchno,Type1,Type", cn, ADODB.CursorTypeEnum.adOpenStatic)
            End If

            ' P_TName further filters the product rows, and RecordCount reflects that filter.
            rs.Filter = P_TName

            rcnt = rs.RecordCount

            If rcnt > 0 Then

                SqlBatchIw = "SELECT purchasedetail.pno1 As Pno1, purchasedetail.batchno As batchno, party.pname As Party, party.bstno As bstno, purchase.sno As Sno, purchase.sdate As Sdate, purchase.invno As Invno, purchase.invdate As Invdate" & _
                                " FROM ((purchase INNER JOIN purchasedetail ON purchase.sno = purchasedetail.sno) INNER JOIN party ON purchase.pcode = party.pcode)" & _
                                " left join product on purchasedetail.pno1=product.pno1 " & _
                                " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )"
                SqlBatchOw = "SELECT Transferindetail.pno1 As Pno1, Transferindetail.batchno As batchno, party.pname As Party, party.bstno As bstno, Transferin.sno As sno, Transferin.sdate As Sdate, Transferin.invno As Invno, Transferin.invdate As Invdate" & _
                                " FROM ((Transferin INNER JOIN Transferindetail ON Transferin.sno = Transferindetail.sno) INNER JOIN party ON Transferin.pcode = party.pcode)" & _
                                " left join product on Transferindetail.pno1=product.pno1  " & _
                                " where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )"
                ' Within each product and batch, receipts are sorted newest first, so after the
                ' filter below the current row is the latest purchase or transfer-in for that
                ' batch.
                rs2.Open(SqlBatchIw & " UNION " & SqlBatchOw & " Order By Pno1,Batchno,Sdate DESC", cn, ADODB.CursorTypeEnum.adOpenStatic)

                ' Counts days inclusively, so 01/04 to 30/04 gives 30. This is the divisor for the
                ' daily issue rate.
                Ndays = DateDiff("d", cdt1, cdt2) + 1

                Do While rs.State = ADODB.ObjectStateEnum.adStateOpen AndAlso Not rs.EOF
                    X = rs.AbsolutePosition
                    Rec = X
                    msg = "Stock Report Detail(Batchwise) From - " & Format(CDate(cdt1), "dd/MM/yy") & " To " & Format(CDate(cdt2), "dd/MM/yy")
                    ' The first row opens the progress display. Every later row polls it, and a
                    ' True result closes the recordsets and the connection and returns, before the
                    ' user log is handled.
                    If Val(Rec) = 1 Then
                        prRec = pmsSetProcess("Please Wait !!! Preparing Report.....", msg)
                    Else
                        If pmsProcessStatus(prRec, "") = True Then
                            rs.Close()
                            rscst.Close()
                            rs10.Close()
                            rs2.Close()
                            Rs3.Close()
                            rs4.Close()
                            cn.Close()
                            Exit Function
                        End If
                    End If
                    mycaption = "Gathering Information....."

                    ' Quantities are rounded to 2 places. Rows whose qty + free is not positive
                    ' are skipped entirely.
                    If rs.Fields("Qty").Value <> 0 Then
                        qty = Format(rs.Fields("Qty").Value, "########0.00")
                    Else
                        qty = 0
                    End If
                    If rs.Fields("Free").Value <> 0 Then
                        Fqty = Format(rs.Fields("Free").Value, "########0.00")
                    Else
                        Fqty = 0
                    End If
                    nf = Val(qty) + Val(Fqty)
                    If Val(nf) > 0 Then
                        If P_Rt2 = 1 Then
                            Groupname = rs.Fields("Company").Value
                        Else
                            Groupname = rs.Fields("Groupname").Value
                        End If
                        ' The group change is case-insensitive. BCode starts empty, so the first
                        ' row always opens a group.
                        If UCase(Groupname) <> UCase(BCode) Then
                            ' The previous group's TOTAL row is written only when P_Rt7 = 2 and
                            ' P_Rt3 is 1 or 2, and the group had more than one product (nf1 > 1).
                            ' A blank separator row follows when the group had any products.
                            If P_Rt7 = 2 Then
                                If P_Rt3 = 1 Or P_Rt3 = 2 Then
                                    If nf1 > 1 Then
                                        ' CellFontBold applies to the grid's current cell, so Row
                                        ' and Col must be set before each call. TextMatrix writes
                                        ' to any cell without moving the current cell.
                                        rowindx = .MSHFlexGrid1.Rows
                                        .MSHFlexGrid1.Rows = rowindx + 1
                                        .MSHFlexGrid1.row = rowindx
                                        .MSHFlexGrid1.col = 1
                                        .MSHFlexGrid1.CellFontBold = True
                                        .MSHFlexGrid1.TextMatrix(rowindx, 1) = "TOTAL"

                                        .MSHFlexGrid1.row = rowindx
                                        .MSHFlexGrid1.col = 4
                                        .MSHFlexGrid1.CellFontBold = True
                                        .MSHFlexGrid1.TextMatrix(rowindx, 4) = Format(GrpQty, "########0.0###")

                                        .MSHFlexGrid1.row = rowindx
                                        .MSHFlexGrid1.col = 5
                                        .MSHFlexGrid1.CellFontBold = True
                                        .MSHFlexGrid1.TextMatrix(rowindx, 5) = Format(ARS(5), "########0.0###")

                                        .MSHFlexGrid1.row = rowindx
                                        .MSHFlexGrid1.col = 6
                                        .MSHFlexGrid1.CellFontBold = True
                                        .MSHFlexGrid1.TextMatrix(rowindx, 6) = Format(ADR, "########0.0###")

                                        .MSHFlexGrid1.row = rowindx
                                        .MSHFlexGrid1.col = 7
                                        .MSHFlexGrid1.CellFontBold = True
                                        .MSHFlexGrid1.TextMatrix(rowindx, 7) = Format(ADR1, "########0.0###")

                                        .MSHFlexGrid1.row = rowindx
                                        .MSHFlexGrid1.col = 8
                                        .MSHFlexGrid1.CellFontBold = True
                                        .MSHFlexGrid1.TextMatrix(rowindx, 8) = Format(ARS(8), "########0.0###")

                                        .MSHFlexGrid1.row = rowindx
                                        .MSHFlexGrid1.col = 11
                                        .MSHFlexGrid1.CellFontBold = True
                                        .MSHFlexGrid1.TextMatrix(rowindx, 11) = Format(rcptt, "########0.0###")
                                    End If

                                    If nf1 > 0 Then
                                        rowindx = .MSHFlexGrid1.Rows
                                        .MSHFlexGrid1.Rows = rowindx + 1
                                    End If
                                End If
                            End If

                            If P_Rt7 = 2 Then
                                rowindx = .MSHFlexGrid1.Rows
                                .MSHFlexGrid1.Rows = rowindx + 1
                                ' The group name row is highlighted in yellow unless P_Rt3 = 3.
                                .MSHFlexGrid1.TextMatrix(rowindx, 1) = Groupname
                                If P_Rt3 <> 3 Then
                                    .MSHFlexGrid1.Row = rowindx
                                    .MSHFlexGrid1.col = 1
                                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                                End If
                            End If
                            ' GrdAmt and Rcptttw are not reset at a group change. They run across
                            ' the whole report and are only rounded to 2 places here.
                            GrpAmt = Format(GrpAmt, "########0.00")
                            Rcpttb = Format(Rcpttb, "########0.00")
                            GrdAmt = Format(GrdAmt, "########0.00")
                            Rcptttw = Format(Rcptttw, "########0.00")

                            nf1 = 0
                            TotBt = 0
                            Pname = ""
                            xProduct = ""
                            BATCHNO1 = ""
                            BATCHNO = ""
                            ' Gnt counts groups. The GRAND TOTAL row is added only when there is
                            ' more than one group.
                            Gnt = Gnt + 1
                            BatQty = 0
                            BatAmt = 0
                            BatOp = 0
                            Totreceived = 0
                            TotreceivedB = 0
                            PrdQty = 0
                            PrdAmt = 0
                            PrdOp = 0
                            TotreceivedW = 0
                            TotreceivedTW = 0
                            rcptt = 0
                            Rcpttb = 0
                            GrpQty = 0
                            GrpAmt = 0
                            GrpOp = 0
                            NmQtyB = 0
                            ExQtyB = 0
                            NmQtyP = 0
                            ExQtyP = 0
                            NmQtyG = 0
                            ExQtyG = 0
                            NmAmtB = 0
                            ExAmtB = 0
                            NmAmtP = 0
                            ExAmtP = 0
                            NmAmtG = 0
                            ExAmtG = 0
                            FR2T1 = 0
                            FR3T1 = 0
                            FT4T1 = 0
                            Tot_AmtT1 = 0
                            FR2T = 0
                            FR3T = 0
                            FT4T = 0
                            FR2TB = 0
                            FR3TB = 0
                            FT4TB = 0
                            Totissued = 0
                            TotOpBat = 0
                            TotOpT1 = 0
                            TotOpT2 = 0
                            Tot_Pt = 0
                            Tot_PT1 = 0
                            Tot_PT2 = 0
                            Tot_MRPt = 0
                            Tot_AmtT2 = 0
                            Tot_AmtNT1 = 0
                            FTT = 0
                            FTTW = 0
                            FTTt = 0
                            ' ARS and Prs are cleared at each group change. CSTR1 is not cleared
                            ' here, because it carries the grand totals.
                            For I = 1 To .MSHFlexGrid1.Cols - 1
                                ARS(I) = 0
                                Prs(I) = 0
                            Next
                            ADR = 0
                            ADR1 = 0
                        End If 'ucase

                        If P_Rt2 = 1 Then
                            BCode = rs.Fields("Company").Value
                        Else
                            BCode = rs.Fields("Groupname").Value
                        End If
                        Pname = rs.Fields("Product").Value

                        ' When P_Rt3 <> 3, each new product gets its own grid row holding Pno1 and
                        ' the name. rowindx then points at that row for the batch values written
                        ' below. nf1 counts products in the current group.
                        If UCase(Pname) <> UCase(xProduct) Then
                            If P_Rt3 <> 3 Then
                                TotBt = 0
                                rowindx = .MSHFlexGrid1.Rows
                                .MSHFlexGrid1.Rows = rowindx + 1
                                .MSHFlexGrid1.TextMatrix(rowindx, 0) = rs.Fields("PNO1").Value
                                .MSHFlexGrid1.TextMatrix(rowindx, 1) = rs.Fields("Product").Value
                                BatQty = 0
                                BatAmt = 0
                                BatOp = 0
                                Totreceived = 0
                                TotreceivedB = 0
                                nf1 = nf1 + 1
                                PrdQty = 0
                                PrdAmt = 0
                                PrdOp = 0
                                TotreceivedW = 0
                                TotreceivedTW = 0
                                NmQtyB = 0
                                ExQtyB = 0
                                NmQtyP = 0
                                ExQtyP = 0
                                NmAmtB = 0
                                ExAmtB = 0
                                NmAmtP = 0
                                ExAmtP = 0
                                GrpAmt = Format(GrpAmt, "########0.000")
                                Rcpttb = Format(Rcpttb, "########0.00")
                                GrdAmt = Format(GrdAmt, "########0.000")
                                Rcptttw = Format(Rcptttw, "########0.00")
                                FR2T = 0
                                FR3T = 0
                                FT4T = 0
                                Totissued = 0
                                FR2T1 = 0
                                FR3T1 = 0
                                FT4T1 = 0
                                Tot_AmtT1 = 0
                                TotOpBat = 0
                                TotOpT1 = 0
                                Tot_Pt = 0
                                Tot_PT1 = 0
                                Tot_AmtT2 = 0
                                FTT = 0
                                FTTW = 0

                                If IsdbNull(rs.Fields("PurTax").Value) = False Then
                                    PurTax = rs.Fields("PurTax").Value
                                Else
                                    PurTax = ""
                                End If

                                F = Val(.MSHFlexGrid1.Cols) - Val(ff)
                            End If

                            prate = 0
                            Srate = 0
                            wF_MRP = 0
                            wF_NETRATE = 0
                            wF_INSTRATE = 0

                            ' Product-level rates come from rs4 only for P_Rt3 = 2 or 3.
                            ' wF_INSTRATE takes the rate named by P_HDR, which must match exactly;
                            ' otherwise it stays at the 0 set above.
                            If P_Rt3 = 2 Or P_Rt3 = 3 Then
                                If rs.Fields("Pno1").Value > 0 Then
                                    PNO1 = rs.Fields("Pno1").Value
                                Else
                                    PNO1 = 0
                                End If
                                rs4.Filter = "Pno1 = (" & Val(PNO1) & ")"
                                If Not rs4.EOF Then
                                    prate = Format(rs4.Fields("Prate").Value, "########0.00##")
                                    Srate = Format(rs4.Fields("Srate").Value, "########0.00##")
                                    wF_MRP = Format(rs4.Fields("Mrp").Value, "########0.00##")
                                    wF_NETRATE = Format(rs4.Fields("Netrate").Value, "########0.00##")
                                    wF_PRATE = Format(rs4.Fields("Prate").Value, "########0.00##")
                                    wF_SRATE = Format(rs4.Fields("Srate").Value, "########0.00##")
                                    wF_TRADERATE = Format(rs4.Fields("Traderate").Value, "########0.00##")
                                    If P_HDR = "PUR RATE" Then
                                        wF_INSTRATE = Format(rs4.Fields("Prate").Value, "########0.00##")
                                    End If
                                    If P_HDR = "SALE RATE" Then
                                        wF_INSTRATE = Format(rs4.Fields("Srate").Value, "########0.00##")
                                    End If
                                    If P_HDR = "TRADE RATE" Then
                                        wF_INSTRATE = Format(rs4.Fields("Traderate").Value, "########0.00##")
                                    End If
                                    If P_HDR = "INST RATE" Then
                                        wF_INSTRATE = Format(rs4.Fields("Instrate").Value, "########0.00##")
                                    End If
                                    If P_HDR = "NET RATE" Then
                                        wF_INSTRATE = Format(rs4.Fields("Netrate").Value, "########0.00##")
                                    End If
                                    If P_HDR = "M.R.P." Then
                                        wF_INSTRATE = Format(rs4.Fields("Mrp").Value, "########0.00##")
                                    End If
                                End If
                            End If

                            BATCHNO1 = ""
                            BATCHNO = ""
                            Pno11 = rs.Fields("Pno1").Value

                            ' MINV = 5 marks a product with no sale or transfer row in the selling
                            ' window. It drops to 0 as soon as one rscst row for this Pno1 has
                            ' Nitem > 0. The non-moving totals (Nm*) are added to only while MINV
                            ' > 0.
                            MINV = 5

                            rscst.Filter = "Pno1 = (" & Val(Pno11) & ")"
                            rcnt1 = rscst.RecordCount
                            If Val(rcnt1) > 0 Then
                                Do While Not rscst.EOF
                                    If rscst.Fields("Nitem").Value > 0 Then
                                        MINV = 0
                                        Exit Do
                                    End If
                                    rscst.MoveNext()
                                Loop
                            End If

                            ' The tax plan in rs10 is reopened only when PurTax differs from the
                            ' previous product's value, held in sqlc. Consecutive products with
                            ' the same tax name reuse the open recordset.
                            If rs.Fields("PurTax").Value <> "" Then
                                PurTax = rs.Fields("PurTax").Value
                            Else
                                PurTax = ""
                            End If
                            If PurTax <> sqlc Then
                                If rs10.State = 1 Then rs10.Close()
                                cmdTax = New ADODB.Command
                                cmdTax.ActiveConnection = cn
                                cmdTax.CommandText = "Select * From Taxplan Where Taxname = ? Order By [orderby]"
                                cmdTax.Parameters.Append(cmdTax.CreateParameter("Taxname", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, PurTax))
                                rs10.Open(cmdTax, , ADODB.CursorTypeEnum.adOpenStatic)
                            End If

                            sqlc = PurTax
                        End If 'UCase

                        If rs.Fields("Batchno").Value <> "" Then
                            BATCHNO1 = rs.Fields("Batchno").Value
                        Else
                            BATCHNO1 = ""
                        End If

                        ' Batch numbers are compared trimmed and case-insensitively. With P_Rt3 =
                        ' 1, the first batch shares the product row, and each later batch of the
                        ' same product gets a new row.
                        If UCase(LTrim(RTrim(BATCHNO1))) <> UCase(LTrim(RTrim(BATCHNO))) Then
                            If P_Rt3 = 1 Then
                                If UCase(Pname) = UCase(xProduct) Then
                                    rowindx = .MSHFlexGrid1.Rows
                                    .MSHFlexGrid1.Rows = rowindx + 1
                                End If
                                NmAmtB = 0
                                ExAmtB = 0
                                NmQtyB = 0
                                ExQtyB = 0
                                BatQty = 0
                                BatAmt = 0
                                BatOp = 0
                                Totreceived = 0
                                TotreceivedB = 0
                                Isst = 0
                                Isstb = 0
                                Isstw = 0
                                Acl1 = 0
                                Acl1t = 0
                                Acl1w = 0
                                Acl1b = 0
                                Totissued = 0
                                TotOpBat = 0
                                TotOpT1 = 0
                                TotOpT2 = 0
                                Isstt = 0
                                Rcpt1 = 0
                                Rcpt1b = 0
                                FR2T1 = 0
                                FR3T1 = 0
                                FT4T1 = 0
                                Tot_AmtT1 = 0
                                FTT = 0
                                TotBt = TotBt + 1
                                GrpAmt = Format(GrpAmt, "########0.00")
                                Rcpttb = Format(Rcpttb, "########0.00")
                                GrdAmt = Format(GrdAmt, "########0.00")
                                Rcptttw = Format(Rcptttw, "########0.00")
                            End If  'P_Rt3
                            If rs.Fields("Pno1").Value > 0 Then
                                BPno1 = rs.Fields("Pno1").Value
                            Else
                                BPno1 = 0
                            End If
                            ' If no receipt matches this product and batch, Sno, Sdate, Invno and
                            ' INVDATE keep the values from the previous batch.
                            rs2.Filter = "pno1 = (" & Val(BPno1) & ") And Batchno = '" & Replace(BATCHNO1, "'", "''") & "'"

                            F = .MSHFlexGrid1.Cols - Val(ff)

                            If rs2.EOF = False Then
                                If IsdbNull(rs2.Fields("Sno").Value) = False Then
                                    Sno = rs2.Fields("Sno").Value
                                Else
                                    Sno = ""
                                End If
                                If IsdbNull(rs2.Fields("Sdate").Value) = False Then
                                    Sdate = Format(rs2.Fields("Sdate").Value, "dd/MM/yy")
                                Else
                                    Sdate = ""
                                End If
                                If IsdbNull(rs2.Fields("Invno").Value) = False Then
                                    Invno = rs2.Fields("Invno").Value
                                Else
                                    Invno = ""
                                End If
                                If IsdbNull(rs2.Fields("Invdate").Value) = False Then
                                    INVDATE = Format(rs2.Fields("Invdate").Value, "dd/MM/yy")
                                Else
                                    INVDATE = ""
                                End If
                            End If
                        End If 'BATCHNO1 <> BATCHNO

                        If rs.Fields("Batchno").Value <> "" Then
                            BATCHNO = rs.Fields("Batchno").Value
                        Else
                            BATCHNO = ""
                        End If

                        xProduct = rs.Fields("Product").Value

                        ' Negative quantity, amount, tax and MRP values are treated as 0 from here
                        ' on.
                        If rs.Fields("Qty").Value > 0 Then
                            Rqty = rs.Fields("Qty").Value
                        Else
                            Rqty = 0
                        End If
                        If rs.Fields("opamt").Value > 0 Then
                            oprate = rs.Fields("opamt").Value
                        Else
                            oprate = 0
                        End If
                        If rs.Fields("Free").Value > 0 Then
                            RFree = rs.Fields("Free").Value
                        Else
                            RFree = 0
                        End If

                        ' Xiaz always holds qty + free, but IaP is assigned it only when P_Rt5 =
                        ' 1. IaP is the quantity used in the rate products and totals below.
                        If P_Rt5 = 1 Then
                            IaP = Rqty + RFree
                        End If
                        Xiaz = Rqty + RFree

                        If rs.Fields("Amount").Value > 0 Then
                            Amt = rs.Fields("Amount").Value
                        Else
                            Amt = 0
                        End If
                        If rs.Fields("tax").Value > 0 Then
                            Txamt = rs.Fields("tax").Value
                        Else
                            Txamt = 0
                        End If

                        ' The Rate field packs several values separated by ":$:": T1, T2, T3, T4
                        ' and Ttd at indexes 0 to 4, and an optional expiry date at index 5. For
                        ' example, "10:$:12:$:11:$:9:$:10.5" gives T1 = 10, T2 = 12, T3 = 11, T4 =
                        ' 9 and Ttd = 10.5, and V2 stays blank.
                        If IsDBNull(rs.Fields("Rate").Value) = False Then
                            R2 = rs.Fields("Rate").Value
                        Else
                            R2 = ""
                        End If

                        Ttd = 0
                        V2 = ""
                        T1 = 0
                        T2 = 0
                        T3 = 0
                        T4 = 0
                        Ttd = 0
                        V2 = ""
                        T1 = 0
                        T2 = 0
                        T3 = 0
                        T4 = 0
                        If R2 <> "" Then
                            RR = Split(R2, ":$:")
                            If UBound(RR) > 0 Then
                                T1 = Format(Val(RR(0)), "########0.00##")
                                T2 = Format(Val(RR(1)), "########0.00##")
                                T3 = Format(Val(RR(2)), "########0.00##")
                                T4 = Format(Val(RR(3)), "########0.00##")
                                Ttd = Format(Val(RR(4)), "########0.00##")
                            End If
                            If UBound(RR) >= 5 Then
                                If LTrim(RTrim(RR(5))) <> "" Then
                                    V2 = RR(5)
                                Else
                                    V2 = ""
                                End If
                            Else
                                V2 = ""
                            End If
                        Else
                            Ttd = 0
                            V2 = ""
                            T1 = 0
                            T2 = 0
                            T3 = 0
                            T4 = 0
                        End If 'R2 <> ""

                        If rs.Fields("Mrp").Value > 0 Then
                            CPt = rs.Fields("Mrp").Value
                        Else
                            CPt = 0
                        End If
                        ' The amount uses Xiaz (qty + free) times Ttd, rounded to 2 places. For
                        ' example, 10 + 2 units at 10.5 gives 126.00.
                        IaM = Format(Xiaz * Ttd, "########0.00")

                        IaP = Format(IaP, "########0.0###")

                        odamt = rs.Fields("OPAMT").Value

                        F0 = Val(IaP)
                        F1 = 0
                        F2 = Ttd
                        F3 = T3

                        FR1 = 0
                        FR2 = 0
                        FR3 = 0
                        FR4 = 0

                        ' FR1 comes from the tax plan in rs10 and is computed only for a positive
                        ' quantity with a non-blank tax name. Otherwise it stays 0.
                        If (Val(F0) > 0) And (LTrim(RTrim(PurTax)) <> "") Then
                            FR1 = Sk_StockClTax_100909(rs10, F0, F1, F2, F3)
                        End If

                        ' These are per-rate values for the row, each being a rate times IaP and
                        ' rounded to 2 places. For example, T3 = 11 and IaP = 12 give FR2 =
                        ' 132.00.
                        FR2 = Format(Val(T3) * Val(IaP), "########0.00")
                        FR3 = Format(Val(T1) * Val(IaP), "########0.00")
                        FR4 = Format(Val(T2) * Val(IaP), "########0.00")
                        FT = Format(Val(T4) * Val(IaP), "########0.00")

                        ' Type "A" rows add to the running totals and type "B" rows subtract from
                        ' them. Rows of any other type leave every total unchanged.
                        If rs.Fields("Type").Value = "A" Then
                            Totreceived = Totreceived + IaP
                            TotreceivedB = TotreceivedB + IaM
                            TotreceivedW = TotreceivedW + IaP
                            TotreceivedTW = TotreceivedTW + IaM
                            rcptt = rcptt + IaP
                            Rcpttb = Rcpttb + IaM
                            Rcpttw = Rcpttw + IaP
                            Rcptttw = Rcptttw + IaM
                            Tot_AmtT1 = Val(Tot_AmtT1) + Val(FR1)
                            Tot_AmtT2 = Val(Tot_AmtT2) + Val(FR1)
                            Tot_AmtNT1 = Val(Tot_AmtNT1) + Val(FR1)
                            TAmt = Val(TAmt) + Val(FR1)
                            FR2T1 = Val(FR2T1) + Val(FR2)
                            FR2T = Val(FR2T) + Val(FR2)
                            FR2TB = Val(FR2TB) + Val(FR2)
                            FR2TT = Val(FR2TT) + Val(FR2)
                            FR3T1 = Val(FR3T1) + Val(FR3)
                            FR3T = Val(FR3T) + Val(FR3)
                            FR3TB = Val(FR3TB) + Val(FR3)
                            FR3TT = Val(FR3TT) + Val(FR3)
                            FT4T1 = Val(FT4T1) + Val(FR4)
                            FT4T = Val(FT4T) + Val(FR4)
                            FT4TB = Val(FT4TB) + Val(FR4)
                            FT4TT = Val(FT4TT) + Val(FR4)
                            FTT = Val(FTT) + Val(FT)
                            FTTW = Val(FTTW) + Val(FT)
                            FTTt = Val(FTTt) + Val(FT)
                            FTTTW = Val(FTTTW) + Val(FT)
                        Else
                            If rs.Fields("Type").Value = "B" Then
                                Totreceived = Totreceived - IaP
                                TotreceivedB = TotreceivedB - IaM
                                TotreceivedW = TotreceivedW - IaP
                                TotreceivedTW = TotreceivedTW - IaM
                                rcptt = rcptt - IaP
                                Rcpttb = Rcpttb - IaM
                                Rcpttw = Rcpttw - IaP
                                Rcptttw = Rcptttw - IaM
                                Tot_AmtT1 = Val(Tot_AmtT1) - Val(FR1)
                                Tot_AmtT2 = Val(Tot_AmtT2) - Val(FR1)
                                Tot_AmtNT1 = Val(Tot_AmtNT1) - Val(FR1)
                                TAmt = Val(TAmt) - Val(FR1)
                                FR2T1 = Val(FR2T1) - Val(FR2)
                                FR2T = Val(FR2T) - Val(FR2)
                                FR2TB = Val(FR2TB) - Val(FR2)
                                FR2TT = Val(FR2TT) - Val(FR2)
                                FR3T1 = Val(FR3T1) - Val(FR3)
                                FR3T = Val(FR3T) - Val(FR3)
                                FR3TB = Val(FR3TB) - Val(FR3)
                                FR3TT = Val(FR3TT) - Val(FR3)
                                FT4T1 = Val(FT4T1) - Val(FR4)
                                FT4T = Val(FT4T) - Val(FR4)
                                FT4TB = Val(FT4TB) - Val(FR4)
                                FT4TT = Val(FT4TT) - Val(FR4)
                                FTT = Val(FTT) - Val(FT)
                                FTTW = Val(FTTW) - Val(FT)
                                FTTt = Val(FTTt) - Val(FT)
                                FTTTW = Val(FTTTW) - Val(FT)
                            End If
                        End If

                        ' Only Type1 "0" rows feed the batch, product, group and grand quantity
                        ' and amount totals.
                        If rs.Fields("Type1").Value = "0" Then
                            If rs.Fields("Type").Value = "A" Then
                                BatQty = BatQty + IaP
                                BatAmt = BatAmt + IaM
                                BatOp = BatOp + odamt
                                PrdQty = PrdQty + IaP
                                PrdAmt = PrdAmt + IaM
                                PrdOp = PrdOp + odamt
                                GrpQty = GrpQty + IaP
                                GrpAmt = GrpAmt + IaM
                                GrpOp = GrpOp + odamt
                                GrdQty = GrdQty + IaP
                                GrdAmt = GrdAmt + IaM
                                GrdOp = GrdOp + odamt
                            Else
                                If rs.Fields("Type").Value = "B" Then
                                    BatQty = BatQty - IaP
                                    BatAmt = BatAmt - IaM
                                    BatOp = BatOp - odamt
                                    PrdQty = PrdQty - IaP
                                    PrdAmt = PrdAmt - IaM
                                    PrdOp = PrdOp - odamt
                                    GrpQty = GrpQty - IaP
                                    GrpAmt = GrpAmt - IaM
                                    GrpOp = GrpOp - odamt
                                    GrdQty = GrdQty - IaP
                                    GrdAmt = GrdAmt - IaM
                                    GrdOp = GrdOp - odamt
                                End If
                            End If
                        End If
                        ' Type2 values 25, 26 and 27 count as issued quantity. Only these feed the
                        ' days-of-stock estimate below.
                        If rs.Fields("Type2").Value = "25" Or rs.Fields("Type2").Value = "26" Or rs.Fields("Type2").Value = "27" Then
                            Totissued = Val(Totissued) + Val(IaP)
                        End If

                        If Val(MINV) > 0 Then
                            If rs.Fields("Type").Value = "A" Then
                                NmQtyB = NmQtyB + IaP
                                NmQtyP = NmQtyP + IaP
                                NmQtyG = NmQtyG + IaP
                                NmQtyT = NmQtyT + IaP
                                NmAmtB = NmAmtB + IaM
                                NmAmtP = NmAmtP + IaM
                                NmAmtG = NmAmtG + IaM
                                NmAmtT = NmAmtT + IaM
                            Else
                                If rs.Fields("Type").Value = "B" Then
                                    NmQtyB = NmQtyB - IaP
                                    NmQtyP = NmQtyP - IaP
                                    NmQtyG = NmQtyG - IaP
                                    NmQtyT = NmQtyT - IaP
                                    NmAmtB = NmAmtB - IaM
                                    NmAmtP = NmAmtP - IaM
                                    NmAmtG = NmAmtG - IaM
                                    NmAmtT = NmAmtT - IaM
                                End If
                            End If
                        End If
                        If V2 <> "" Then
                            If CDate(V2) <= CDate(xDt2) Then
                                If rs.Fields("Type").Value = "A" Then
                                    ExQtyB = ExQtyB + IaP
                                    ExQtyP = ExQtyP + IaP
                                    ExQtyG = ExQtyG + IaP
                                    ExQtyT = ExQtyT + IaP
                                    ExAmtB = ExAmtB + IaM
                                    ExAmtP = ExAmtP + IaM
                                    ExAmtG = ExAmtG + IaM
                                    ExAmtT = ExAmtT + IaM
                                Else
                                    If rs.Fields("Type").Value = "B" Then
                                        ExQtyB = ExQtyB - IaP
                                        ExQtyP = ExQtyP - IaP
                                        ExQtyG = ExQtyG - IaP
                                        ExQtyT = ExQtyT - IaP
                                        ExAmtB = ExAmtB - IaM
                                        ExAmtP = ExAmtP - IaM
                                        ExAmtG = ExAmtG - IaM
                                        ExAmtT = ExAmtT - IaM
                                    End If
                                End If       'Type = A
                            End If
                        End If
                        If P_Rt3 = 1 Then
                            If rs.Fields("Batchno").Value <> "" Then
                                .MSHFlexGrid1.TextMatrix(rowindx, 2) = rs.Fields("Batchno").Value
                            End If
                            wF_PRATE = 0
                            wF_SRATE = 0
                            wF_TRADERATE = 0
                            If Rs3.EOF = False Then
                                If rs.Fields("Pno1").Value > 0 Then
                                    K = rs.Fields("Pno1").Value
                                    K1 = rs.Fields("batchno").Value
                                Else
                                    K = 0
                                    K1 = ""
                                End If

                                ' Per-batch rates for P_Rt3 = 1 come from the last stock row for
                                ' this product and batch.
                                Rs3.Filter = "Pno1 = (" & Val(K) & ") AND batchno='" & Replace(K1 & "", "'", "''") & "'"
                                wF_PRATE = Format(Rs3.Fields("Prate").Value, "########0.00##")
                                wF_SRATE = Format(Rs3.Fields("Srate").Value, "########0.00##")
                                wF_TRADERATE = Format(Rs3.Fields("Traderate").Value, "########0.00##")
                            End If
                        End If

                        .MSHFlexGrid1.TextMatrix(rowindx, 3) = Format(wF_PRATE, "########0.00##")

                        .MSHFlexGrid1.TextMatrix(rowindx, 4) = Format(BatQty, "########0.0###")

                        ' This maps the row's Type1 to the grid column whose ColData matches,
                        ' searching columns 1 to Cols-6. If several columns match, the last one
                        ' wins.
                        BC = rs.Fields("Type1").Value
                        For I = 1 To Val(.MSHFlexGrid1.Cols) - 6
                            ColVal = .MSHFlexGrid1.ColData(I)
                            If Val(BC) = Val(ColVal) Then
                                XCol = I
                            End If
                        Next I
                        ' Only rows mapped to column 5 write the supplier and GSTIN into columns
                        ' 12 and 13.
                        If XCol = 5 Then
                            .MSHFlexGrid1.TextMatrix(rowindx, 12) = rs.Fields("supplier").Value
                            .MSHFlexGrid1.TextMatrix(rowindx, 13) = rs.Fields("gstin").Value
                        End If
                        ' Only columns 5 and 8 accumulate. ARS holds the group sums for the TOTAL
                        ' row, and CSTR1 is never cleared, so it holds report-wide sums for the
                        ' GRAND TOTAL.
                        If Val(XCol) > 0 And (XCol = 5 Or XCol = 8) Then
                            ' Columns 6 and 7 accumulate slrqty and tdrqty per row. ADR and ADR1
                            ' hold the group sums, and ADRT and ADR1T hold the report sums.
                            .MSHFlexGrid1.TextMatrix(rowindx, 6) = Val(.MSHFlexGrid1.TextMatrix(rowindx, 6)) + Format(Val(rs.Fields("slrqty").Value), "########0.0###")
                            ADR = ADR + Val(rs.Fields("slrqty").Value)
                            ADRT = ADRT + Val(rs.Fields("slrqty").Value)
                            .MSHFlexGrid1.TextMatrix(rowindx, 7) = Val(.MSHFlexGrid1.TextMatrix(rowindx, 7)) + Format(Val(rs.Fields("tdrqty").Value), "########0.0###")
                            ADR1 = ADR1 + Val(rs.Fields("tdrqty").Value)
                            ADR1T = ADR1T + Val(rs.Fields("tdrqty").Value)
                            .MSHFlexGrid1.TextMatrix(rowindx, XCol) = Val(.MSHFlexGrid1.TextMatrix(rowindx, XCol)) + Val(IaP)
                            .MSHFlexGrid1.TextMatrix(rowindx, XCol) = Format(Val(.MSHFlexGrid1.TextMatrix(rowindx, XCol)), "########0.0###")
                            ARS(XCol) = Val(ARS(XCol)) + Val(IaP)
                            ARS(XCol) = Format(Val(ARS(XCol)), "########0.0###")
                            Prs(XCol) = Val(Prs(XCol)) + Val(IaP)
                            Prs(XCol) = Format(Val(Prs(XCol)), "########0.0###")
                            CSTR1(XCol) = Val(CSTR1(XCol)) + Val(IaP)
                            CSTR1(XCol) = Format(Val(CSTR1(XCol)), "########0.0###")
                        End If

                        ' XCol is reset after each row, so a row with no matching column cannot
                        ' reuse the previous row's column.
                        XCol = 0
                        F = Val(.MSHFlexGrid1.Cols) - 6
                        .MSHFlexGrid1.TextMatrix(rowindx, 9) = Format(wF_SRATE, "########0.0###")
                        .MSHFlexGrid1.TextMatrix(rowindx, 10) = Format(wF_TRADERATE, "########0.0###")

                        ' Column 11 shows the running received quantity (A minus B). With P_Rt3 =
                        ' 1 it is reset per batch.
                        .MSHFlexGrid1.TextMatrix(rowindx, 11) = Format(Totreceived, "########0.0###")

                        If rs.Fields("NCases").Value > 0 Then
                            NC = rs.Fields("NCases").Value
                        Else
                            NC = 0
                        End If

                        ' This splits the received quantity into whole cases and loose units. For
                        ' example, 50 units with 12 per case gives 4 cases and 2 units, shown as
                        ' "4-2".
                        If Val(NC) > 0 And Val(Totreceived) > 0 Then
                            Mi = Val(Totreceived) / Val(NC)
                            Mi = Fix(Val(Mi))
                            pmm = Val(Totreceived) Mod Val(NC)
                            pmm = Fix(Val(pmm))
                            If Val(pmm) > 0 Then
                                mm = Val(Mi) & "-" & Val(pmm)
                            Else
                                mm = Val(Mi)
                            End If
                        Else
                            Mi = 0
                            pmm = 0
                            mm = 0
                        End If

                        ' This estimates how long the received stock lasts at the average daily
                        ' issue rate, shown as months-days with 30-day months. For example, 60
                        ' issued over 30 days gives 2 per day, and 100 received / 2 = 50 days,
                        ' shown as "1-20". Under one day shows "<0-1". Received stock with no
                        ' issues shows ">".
                        If Val(Totissued) > 0 And Val(Totreceived) > 0 Then
                            dd = Val(Totissued) / Val(Ndays)
                            dj = Val(Totreceived) / Val(dd)
                            dj = Fix(Val(dj))
                            If Val(dj) >= 1 Then
                                rj = Val(dj) / 30
                                rj = Fix(Val(rj))
                                rk = Val(dj) Mod 30
                                rk = Fix(Val(rk))
                                If Val(rk) > 0 Then
                                    ah = Val(rj) & "-" & Val(rk)
                                Else
                                    ah = Val(rj)
                                End If
                            Else
                                ah = "<0-1"
                            End If
                        Else
                            If Val(Totreceived) > 0 Then
                                ah = ">"
                            Else
                                ah = ""
                            End If
                        End If
                    End If 'Val(nf) > 0
                    rs.MoveNext()
                Loop

                ' This is the final group's TOTAL row. Unlike the group change, it does not test
                ' P_Rt7 or P_Rt3, but nf1 stays 0 when P_Rt3 = 3, so none is written then.
                If nf1 > 1 Then
                    rowindx = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = rowindx + 1
                    .MSHFlexGrid1.row = rowindx
                    .MSHFlexGrid1.col = 1
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.TextMatrix(rowindx, 1) = "TOTAL"

                    .MSHFlexGrid1.row = rowindx
                    .MSHFlexGrid1.col = 4
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.TextMatrix(rowindx, 4) = Format(GrpQty, "########0.0###")

                    .MSHFlexGrid1.row = rowindx
                    .MSHFlexGrid1.col = 5
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.TextMatrix(rowindx, 5) = Format(ARS(5), "########0.0###")

                    .MSHFlexGrid1.row = rowindx
                    .MSHFlexGrid1.col = 6
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.TextMatrix(rowindx, 6) = Format(ADR, "########0.0###")

                    .MSHFlexGrid1.row = rowindx
                    .MSHFlexGrid1.col = 7
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.TextMatrix(rowindx, 7) = Format(ADR1, "########0.0###")

                    .MSHFlexGrid1.row = rowindx
                    .MSHFlexGrid1.col = 8
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.TextMatrix(rowindx, 8) = Format(ARS(8), "########0.0###")

                    .MSHFlexGrid1.row = rowindx
                    .MSHFlexGrid1.col = 11
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.TextMatrix(rowindx, 11) = Format(rcptt, "########0.0###")
                End If

                ' A blank row is added first, then the GRAND TOTAL row, built from the report-wide
                ' sums GrdQty, CSTR1, ADRT, ADR1T and Rcpttw.
                If Gnt > 1 Then
                    rowindx = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = rowindx + 1
                    rowindx = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = rowindx + 1
                    .MSHFlexGrid1.row = rowindx
                    .MSHFlexGrid1.col = 1
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.TextMatrix(rowindx, 1) = "GRAND TOTAL"

                    .MSHFlexGrid1.row = rowindx
                    .MSHFlexGrid1.col = 4
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.TextMatrix(rowindx, 4) = Format(GrdQty, "########0.0###")

                    .MSHFlexGrid1.row = rowindx
                    .MSHFlexGrid1.col = 5
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.TextMatrix(rowindx, 5) = Format(CSTR1(5), "########0.0###")

                    .MSHFlexGrid1.row = rowindx
                    .MSHFlexGrid1.col = 6
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.TextMatrix(rowindx, 6) = Format(ADRT, "########0.0###")

                    .MSHFlexGrid1.row = rowindx
                    .MSHFlexGrid1.col = 7
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.TextMatrix(rowindx, 7) = Format(ADR1T, "########0.0###")

                    .MSHFlexGrid1.row = rowindx
                    .MSHFlexGrid1.col = 8
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.TextMatrix(rowindx, 8) = Format(CSTR1(8), "########0.0###")

                    .MSHFlexGrid1.row = rowindx
                    .MSHFlexGrid1.col = 11
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.TextMatrix(rowindx, 11) = Format(Rcpttw, "########0.0###")
                End If
            End If 'rcnt > 0
            rs.Close()
            rscst.Close()
            rs10.Close()
            rs2.Close()
            cn.Close()
            .MSHFlexGrid1.Row = 1
            .MSHFlexGrid1.Col = 0

            ' One blank row is added at the end, and the first row is kept as the fixed header.
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1

            .MSHFlexGrid1.FixedRows = 1

            pmsCloseProcess(prRec)

            ' Logs the form caption and the first 200 characters of Label3 for LoginOperator.
            Call WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)
        End With
    End Function
End Class
