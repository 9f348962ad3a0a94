Imports VB = Microsoft.VisualBasic
Partial Public Class ReportEssNet
    ''' <summary>
    ''' Builds and returns the text of one Jet SQL statement for the batch-wise stock report, and
    ''' lays out the 14 header columns (0 to 13) of P_Tgt and the caption in P_Lbl. The statement is
    ''' opening stock (sql1) UNION the movements dated before P_Dt1 UNION the movements dated from
    ''' P_Dt1 to P_Dt2. P_Rtype picks which movement sources are used, and P_Rt3 and P_Rt2 pick the
    ''' grid layout and caption. P_SRS is pasted into every Rate subquery as a column expression of
    ''' Stock. P_Dt1 and P_Dt2 are pasted inside # delimiters. Apart from refilling TEMP4 when
    ''' P_Rtype is 3, nothing is written to the database here.
    ''' </summary>
    Public Function MR_StockReportDetailSql(ByVal P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByVal P_Rtype As Object, ByVal P_SRS As Object, ByVal P_Dt1 As Object, ByVal P_Dt2 As Object, ByVal w_tax As Object, ByVal P_Rt10 As Object, ByVal P_Rt2 As Object, ByVal P_Rt3 As Object, ByVal P_IFRC As Object, ByVal P_Head As Object, ByVal P_Lbl As Object, ByVal UseNetRate As Boolean, ByVal wF_OPAMT As Object, ByVal constr As String)
        ' Any failing statement is skipped and the next one runs. A failed Open or query still
        ' falls through to building and returning the SQL text, and no error reaches the caller
        ' from here.
        On Error Resume Next
        Dim clsError As New clsPmsErrorLog

        Dim Con As New ADODB.Connection
        ' This connection serves the sale test and, for P_Rtype 3, the filling of TEMP4. The SQL
        ' returned at the end is not run on it here.
        Con.Open(constr, "", "", -1)

        Dim rssls As New ADODB.Recordset

        Dim Sqlcount As Object
        Dim sql1 As Object
        Dim sql2 As Object
        Dim sql3 As Object
        Dim sql5 As Object
        Dim sql5a As Object
        Dim sql6 As Object
        Dim sql7 As Object
        Dim sql8 As Object
        Dim sql9 As Object
        Dim sql10 As Object
        Dim sql11 As Object
        Dim sql12 As Object
        Dim sql13 As Object
        Dim sql14 As Object
        Dim sql15 As Object
        Dim sql16 As Object
        Dim sql17 As Object
        Dim sql18 As Object
        Dim sql19 As Object
        Dim sql20 As Object
        Dim sql21 As Object
        Dim sql22 As Object
        Dim sql23 As Object
        Dim sql24 As Object
        Dim sql25 As Object
        Dim sql26 As Object
        Dim sql27 As Object
        Dim sql28 As Object
        Dim sql29 As Object
        Dim sql30 As Object
        Dim sql31 As Object
        Dim sql32 As Object
        Dim sql33 As Object
        Dim sql34 As Object
        Dim sql35 As Object
        Dim sql36 As Object
        Dim sql37 As Object
        Dim sql38 As Object
        Dim sql39 As Object
        Dim sql40 As Object
        Dim sql41 As Object
        Dim sql42 As Object
        Dim sql43 As Object

        Dim countsql As Object
        Dim counttrans As Object
        Dim slrQty As String = ""
        Dim tdrQty As String = ""

        ' Only whether any sale exists between P_Dt1 and P_Dt2 matters here. The outcome decides
        ' which billingon column every sale and transfer-out query groups on and tests in its iif.
        countsql = "select sale.billingon from sale where invdate between #" & P_Dt1 & "# And #" & P_Dt2 & "#"

        rssls = Nothing
        rssls = New ADODB.Recordset
        ' The dates are pasted inside # delimiters as Jet date literals, here and in every query
        ' below. Jet reads an ambiguous literal month first. P_Dt1 and P_Dt2 must therefore turn
        ' into text that Jet parses as the intended dates.
        rssls.Open(countsql, Con, ADODB.CursorTypeEnum.adOpenStatic, -1)
        If rssls.EOF <> True Then
            If rssls.RecordCount > 0 Then
                ' When sales exist in the period, sale rows are split by the sale header's
                ' billingon and transfer-out rows by the transfer-out header's billingon. The
                ' transfer choice follows this sale test, not a count of transfers. With no sales,
                ' both fall back to the billingon of the product's company party.
                slrQty = "sale.billingon"
                tdrQty = "Transferout.billingon"
            Else
                slrQty = "party.billingon"
                tdrQty = "party.billingon"
            End If
        Else
            slrQty = "party.billingon"
            tdrQty = "party.billingon"
        End If
        rssls.Close()

        ' P_Rt3 selects the layout. 3 leaves only the header row, while 2 and 1 keep one data row.
        ' For any other value the grid is neither cleared nor resized and the caption is left as
        ' it was, while the column setup below still addresses columns 1 to 13.
        If P_Rt3 = 3 Then
            P_Tgt.Clear()
            P_Tgt.Rows = 1
            P_Tgt.Cols = 14
            P_Tgt.Set_TextMatrix(0, 0, "PNO")
            P_Tgt.Set_ColWidth(0, 800)
            P_Tgt.Set_ColAlignment(0, 1)
            P_Tgt.Set_ColAlignmentFixed(0, 1)

            ' P_Rt2 = 1 labels by company; any other value labels by group.
            If P_Rt2 = 1 Then
                P_Tgt.Set_TextMatrix(0, 1, "COMPANY NAME")
            Else
                P_Tgt.Set_TextMatrix(0, 1, "GROUP NAME")
            End If

            If P_Rt2 = 1 Then
                P_Lbl.text = P_Head & " (Company Summary)"
            Else
                P_Lbl.text = P_Head & " (Group Summary)"
            End If

        Else
            If P_Rt3 = 2 Then
                P_Tgt.Clear()
                P_Tgt.Rows = 2
                P_Tgt.Cols = 14
                P_Tgt.Set_TextMatrix(0, 0, "PNO")
                P_Tgt.Set_ColWidth(0, 800)
                P_Tgt.Set_ColAlignment(0, 1)
                P_Tgt.Set_ColAlignmentFixed(0, 1)
                If P_Rt2 = 1 Then
                    P_Tgt.Set_TextMatrix(0, 1, "COMPANY NAME")
                Else
                    P_Tgt.Set_TextMatrix(0, 1, "GROUP NAME")
                End If
                If P_Rt2 = 1 Then
                    P_Lbl.text = P_Head & " (Company Wise Summary)"
                Else
                    P_Lbl.text = P_Head & " (Group Wise Summary)"
                End If

            Else
                ' In the batch-wise layout, column 1 carries the company or group name together
                ' with product names.
                If P_Rt3 = 1 Then
                    P_Tgt.Clear()
                    P_Tgt.Rows = 2
                    P_Tgt.Cols = 14
                    P_Tgt.Set_TextMatrix(0, 0, "PNO")
                    P_Tgt.Set_ColWidth(0, 800)
                    P_Tgt.Set_ColAlignment(0, 1)
                    P_Tgt.Set_ColAlignmentFixed(0, 1)
                    If P_Rt2 = 1 Then
                        P_Tgt.Set_TextMatrix(0, 1, "COMPANY / PRODUCT NAME")
                    Else
                        P_Tgt.Set_TextMatrix(0, 1, "GROUP / PRODUCT NAME")
                    End If
                    If P_Rt2 = 1 Then
                        P_Lbl.text = P_Head & " (Company/Batch Wise Summary)"
                    Else
                        P_Lbl.text = P_Head & " (Group/Batch Wise Summary)"
                    End If

                End If
            End If
        End If

        ' Widths are in twips. Alignment 1 is left-centre and 7 is right-centre, so text columns
        ' sit left and quantity and rate columns right. All fixed header cells are left-centre.
        P_Tgt.Set_ColWidth(1, 3500)
        P_Tgt.Set_ColAlignment(1, 1)
        P_Tgt.Set_ColAlignmentFixed(1, 1)

        P_Tgt.Set_TextMatrix(0, 2, "BATCH NO")
        P_Tgt.Set_ColWidth(2, 1300)
        P_Tgt.Set_ColAlignment(2, 1)
        P_Tgt.Set_ColAlignmentFixed(2, 1)


        P_Tgt.Set_TextMatrix(0, 3, "PUR RATE")
        P_Tgt.Set_ColWidth(3, 1200)
        P_Tgt.Set_ColAlignment(3, 7)
        P_Tgt.Set_ColAlignmentFixed(3, 1)

        P_Tgt.Set_TextMatrix(0, 4, "OP QTY")
        P_Tgt.Set_ColWidth(4, 1200)
        P_Tgt.Set_ColAlignment(4, 7)
        P_Tgt.Set_ColAlignmentFixed(4, 1)

        P_Tgt.Set_TextMatrix(0, 5, "PUR QTY")
        P_Tgt.Set_ColWidth(5, 1200)
        P_Tgt.Set_ColAlignment(5, 7)
        P_Tgt.Set_ColAlignmentFixed(5, 1)
        ' ColData 2 on PUR QTY equals the Type1 code of in-period purchase rows (sql23).
        P_Tgt.Set_ColData(5, 2)

        P_Tgt.Set_TextMatrix(0, 6, "QTY ON SALE RATE")
        P_Tgt.Set_ColWidth(6, 2200)
        P_Tgt.Set_ColAlignment(6, 7)
        P_Tgt.Set_ColAlignmentFixed(6, 1)

        P_Tgt.Set_TextMatrix(0, 7, "QTY ON TRADE RATE")
        P_Tgt.Set_ColWidth(7, 2200)
        P_Tgt.Set_ColAlignment(7, 7)
        P_Tgt.Set_ColAlignmentFixed(7, 1)

        P_Tgt.Set_TextMatrix(0, 8, "TOTAL SALE QTY")
        P_Tgt.Set_ColWidth(8, 1800)
        P_Tgt.Set_ColAlignment(8, 7)
        P_Tgt.Set_ColAlignmentFixed(8, 1)
        ' ColData 13 on TOTAL SALE QTY equals the Type1 code of in-period sale rows (sql25).
        P_Tgt.Set_ColData(8, 13)

        P_Tgt.Set_TextMatrix(0, 9, "SALE RATE")
        P_Tgt.Set_ColWidth(9, 1500)
        P_Tgt.Set_ColAlignment(9, 7)
        P_Tgt.Set_ColAlignmentFixed(9, 1)

        P_Tgt.Set_TextMatrix(0, 10, "TRADE RATE")
        P_Tgt.Set_ColWidth(10, 1500)
        P_Tgt.Set_ColAlignment(10, 7)
        P_Tgt.Set_ColAlignmentFixed(10, 1)

        P_Tgt.Set_TextMatrix(0, 11, "CL QTY")
        P_Tgt.Set_ColWidth(11, 1500)
        P_Tgt.Set_ColAlignment(11, 7)
        P_Tgt.Set_ColAlignmentFixed(11, 1)



        P_Tgt.Set_TextMatrix(0, 12, "SUPPLIER")
        P_Tgt.Set_ColWidth(12, 1500)
        P_Tgt.Set_ColAlignment(12, 1)
        P_Tgt.Set_ColAlignmentFixed(12, 1)

        P_Tgt.Set_TextMatrix(0, 13, "GSTIN")
        P_Tgt.Set_ColWidth(13, 1500)
        P_Tgt.Set_ColAlignment(13, 7)
        P_Tgt.Set_ColAlignmentFixed(13, 1)

        ' qtyStr and freeqty hold the line-amount expressions for sale and transfer-out rows. By
        ' default the amount is Amount less discount, for example 130.00 - 5.00 = 125.00. With
        ' UseNetRate it is quantity times netrate, for example 10 x 12.50 = 125.00.
        Dim qtyStr As String = ""
        Dim freeqty As String = ""
        qtyStr = "saledetail.Amount - saledetail.discount"
        freeqty = "transferoutdetail.Amount - transferoutdetail.discount"
        ' Both expressions switch together, so sale and transfer-out amounts are always computed
        ' the same way.
        If UseNetRate = True Then
            qtyStr = "saledetail.quantity* saledetail.netrate"
            freeqty = "transferoutdetail.quantity* transferoutdetail.netrate"
        End If

        ' Opening stock, Type2 '1': every prodstockopening row with quantity above zero. There is
        ' no date filter, so these rows count toward every period. All 43 SELECTs in this function
        ' return these same 26 columns in this order, because UNION pairs columns by position.
        ' Adding, removing or moving a column means changing every SELECT and the TEMP4 select
        ' near the end. Only products whose producttype is 'G', empty or NULL are taken, and that
        ' filter is repeated in every query, so a change to it has to be made in all of them. Type
        ' is 'A' on opening, purchase, transfer-in, challan, credit, replace-in, surplus, release,
        ' sales-return, pack-return and transfer-out-return rows. It is 'B' on sale, transfer-out,
        ' pack, sample, replace-out, shortage, breakage, hold, debit, transfer-in-return and
        ' purchase-return rows.
        sql1 = "SELECT SUM(0) AS TAX,'1' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName,Prodstockopening.Batchno As Batchno,Prodstockopening.Expdate As Expdate, Sum(prodstockopening.quantity) As Qty , Sum(prodstockopening.quantityfree) As Free, Sum(prodstockopening.quantity * prodstockopening.purchaserate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Prodstockopening.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Prodstockopening.Batchno))) As Rate,prodstockopening.Mrp As Mrp,sum(prodstockopening.quantityfree*prodstockopening.purchaserate) as opamt,0 as slrqty ,0 as tdrqty " & _
               " FROM Party INNER JOIN (product INNER JOIN prodstockopening ON product.pno1 = prodstockopening.pno1) On Party.Pcode = Product.Company WHERE (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and format( prodstockopening.quantity,'#####0.00')>0 Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Prodstockopening.Batchno,Prodstockopening.Expdate,Prodstockopening.Mrp,Product.Groupname,Prodstockopening.Pno1"


        ' Purchases dated strictly before P_Dt1. sql23 takes the same source from P_Dt1 to P_Dt2
        ' with Between, which includes both ends, so each purchase date falls in exactly one part.
        ' Each line amount is passed through Format to two decimals before Sum: three lines of
        ' 1.004 total 3.00, not 3.012. Supplier and gstin come from a second join to Party,
        ' aliased SUPPL, on the purchase header's PCODE. Only the purchase and transfer-in queries
        ' fill them; every other query returns '' for both.
        sql2 = "SELECT SUM(0) AS TAX,'2' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,SUPPL.PNAME AS supplier,SUPPL.bstno as gstin,Product.GroupName As GroupName, Purchasedetail.Batchno As Batchno,Purchasedetail.Expdate As Expdate,Sum(Purchasedetail.Qtybilled) As Qty, Sum(Purchasedetail.qtyfree + Purchasedetail.qtyRepl) As Free, Sum(Format((Purchasedetail.Total + Purchasedetail.ExciseCstAmt - Purchasedetail.discountamount),'########0.00')) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Purchasedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purchasedetail.Batchno))) As Rate,Purchasedetail.Mrp As Mrp ,sum(purchasedetail.qtyfree*purchasedetail.purchaserate) as opamt,0 as slrqty ,0 as tdrqty" & _
              " FROM (((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Purchasedetail ON product.pno1 = Purchasedetail.pno1)INNER JOIN Purchase ON Purchasedetail.Sno = Purchase.Sno)INNER JOIN PARTY AS SUPPL ON PURCHASE.PCODE=SUPPL.PCODE Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Purchase.Sdate < #" & P_Dt1 & "#  Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,SUPPL.PNAME,SUPPL.bstno,product.pno1,Purchasedetail.Batchno,Purchasedetail.Expdate,Purchasedetail.Mrp,Product.Groupname,Purchasedetail.Pno1"

        ' Transfers in dated before P_Dt1. Here and in every other query, Rate is the P_SRS value
        ' of the Stock row with the same Pno1 and batch number. Both batch numbers are trimmed
        ' before comparing, so padded values still match. The subquery must find at most one Stock
        ' row for a product and batch. The detail table's own Pno1 and Batchno are in GROUP BY so
        ' the subquery can refer to them from inside an aggregate query.
        sql3 = "SELECT SUM(0) AS TAX,'3' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,SUPPL.PNAME AS supplier,SUPPL.bstno as gstin,Product.GroupName As GroupName,Transferindetail.Batchno As Batchno,Transferindetail.Expdate As Expdate, Sum(Transferindetail.Qtybilled) As Qty, Sum(Transferindetail.qtyfree + Transferindetail.qtyRepl) As Free, Sum(Transferindetail.Total + Transferindetail.ExciseCstAmt - Transferindetail.discountamount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Transferindetail.Pno1 And Ltrim(rtrim(Stock.Batchno)) = Ltrim(rtrim(Transferindetail.Batchno))) As Rate,Transferindetail.Mrp As Mrp,sum(transferindetail.qtyfree*transferindetail.purchaserate) as opamt,0 as slrqty ,0 as tdrqty " & _
                " FROM (((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferindetail ON product.pno1 = Transferindetail.pno1) INNER JOIN Transferin ON Transferindetail.Sno = Transferin.Sno)INNER JOIN PARTY AS SUPPL ON transferin.PCODE=SUPPL.PCODE Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Transferin.Sdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,SUPPL.PNAME,SUPPL.bstno,product.pno1,Transferindetail.Batchno,Transferindetail.Expdate,Transferindetail.Mrp,Product.Groupname,Transferindetail.Pno1"

        ' Sales dated before P_Dt1. slrqty and tdrqty split quantity plus freequantity plus RepQty
        ' by the billingon column chosen above. With 10 sold, 2 free and 1 replaced, a group whose
        ' billingon is 'SaleRate' gets slrqty 13 and tdrqty 0, and 'TradeRate' gets the reverse.
        ' Any other value gives 0 in both. slrQty is appended to GROUP BY so that the iif can read
        ' that column outside an aggregate.
        sql5 = "SELECT SUM(0) AS TAX,'4' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName,Saledetail.Batchno As Batchno,Saledetail.Expdate As Expdate, Sum(saledetail.quantity) As Qty , Sum(saledetail.freequantity + saledetail.RepQty) As Free, Sum(" & qtyStr & ") As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Saledetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Saledetail.Batchno))) As Rate,Saledetail.Mrp As Mrp,sum(saledetail.freequantity*saledetail.rate) as opamt,iif(" & slrQty & "='SaleRate',sum(quantity+freequantity+saledetail.RepQty),0) as slrqty ,iif(" & slrQty & "='TradeRate',sum(quantity+freequantity+saledetail.RepQty),0) as tdrqty " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN saledetail ON product.pno1 = saledetail.pno1) INNER JOIN sale ON saledetail.invno = sale.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Sale.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Saledetail.Batchno,Saledetail.Expdate,Saledetail.Mrp,Product.Groupname,Saledetail.Pno1," & slrQty & ""


        ' Transfers out dated before P_Dt1. They are split into slrqty and tdrqty the same way as
        ' sales, but on tdrQty. That is the transfer-out header's billingon only when sales exist
        ' in the period.
        sql5a = "SELECT SUM(0) AS TAX, '5' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName,Transferoutdetail.Batchno As Batchno,Transferoutdetail.Expdate As Expdate,Sum(Transferoutdetail.quantity) As Qty,Sum(Transferoutdetail.freequantity + Transferoutdetail.RepQty) As Free,Sum(" & freeqty & ") As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Transferoutdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Transferoutdetail.Batchno))) As Rate,Transferoutdetail.Mrp As Mrp,sum(transferoutdetail.freequantity*transferoutdetail.rate) as opamt,iif(" & tdrQty & "='SaleRate',sum(quantity+freequantity+Transferoutdetail.RepQty),0) as slrqty ,iif(" & tdrQty & "='TradeRate',sum(quantity+freequantity+Transferoutdetail.RepQty),0) as tdrqty " & _
                " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferoutdetail ON product.pno1 = Transferoutdetail.pno1) INNER JOIN Transferout ON Transferoutdetail.invno = Transferout.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Transferout.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Transferoutdetail.Batchno,Transferoutdetail.Expdate,Transferoutdetail.Mrp,Product.Groupname,Transferoutdetail.Pno1," & tdrQty & ""
        ' Pack rows count quantity less ConvQty: 50 with 20 converted gives Qty 30. Free still
        ' adds freequantity and RepQty in full.
        sql6 = "SELECT SUM(0) AS TAX,'6' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName,Packdetail.Batchno As Batchno,Packdetail.Expdate As Expdate, Sum(Packdetail.quantity - Packdetail.ConvQty) As Qty, Sum(Packdetail.freequantity + Packdetail.RepQty) As Free, Sum(Packdetail.quantity * Packdetail.rate - Packdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Packdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packdetail.Batchno))) As Rate,Packdetail.Mrp As Mrp ,sum(packdetail.freequantity*packdetail.rate) as opamt,0 as slrqty ,0 as tdrqty " & _
                " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packdetail ON product.pno1 = Packdetail.pno1) INNER JOIN Pack ON Packdetail.invno = Pack.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Pack.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Packdetail.Batchno,Packdetail.Expdate,Packdetail.Mrp,Product.Groupname,Packdetail.Pno1"


        ' opamt, here and on every source, is free quantity times the line rate: 5 free at 20.00
        ' gives 100.00. It values free goods only.
        sql7 = "SELECT SUM(0) AS TAX,'7' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName,Sampledetail.Batchno As Batchno,Sampledetail.Expdate As Expdate, Sum(Sampledetail.quantity) As Qty , Sum(Sampledetail.freequantity) As Free, Sum(Sampledetail.quantity * Sampledetail.rate - sampledetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Sampledetail.Pno1 And Ltrim(rtrim(Stock.Batchno)) = Ltrim(Rtrim(Sampledetail.Batchno))) As Rate,Sampledetail.Mrp As Mrp,sum(sampledetail.freequantity*sampledetail.rate) as opamt,0 as slrqty ,0 as tdrqty " & _
              " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Sampledetail ON product.pno1 = Sampledetail.pno1) INNER JOIN Sample ON Sampledetail.invno = Sample.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Sample.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Sampledetail.Batchno,Sampledetail.Expdate,Sampledetail.Mrp,Product.Groupname,Sampledetail.Pno1"

        ' Challan rows also subtract ConvQty, from Qtybilled. Their amount is Qtybilled times
        ' Purchaserate less discountamount.
        sql8 = "SELECT SUM(0) AS TAX,'8' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName,Challandetail.Batchno As Batchno,Challandetail.Expdate As Expdate, Sum(Challandetail.Qtybilled - Challandetail.ConvQty) As Qty, Sum(Challandetail.qtyfree + Challandetail.qtyRepl) As Free, Sum(Challandetail.Qtybilled * Challandetail.Purchaserate - Challandetail.discountamount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Challandetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(rtrim(Challandetail.Batchno))) As Rate,Challandetail.Mrp As Mrp, sum(challandetail.qtyfree*challandetail.purchaserate) as opamt,0 as slrqty ,0 as tdrqty " & _
              " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Challandetail ON product.pno1 = Challandetail.pno1) INNER JOIN Challan ON Challandetail.Sno = Challan.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Challan.Sdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Challandetail.Batchno,Challandetail.Expdate,Challandetail.Mrp,Product.Groupname,Challandetail.Pno1"


        ' Credit, replace-in, debit and all return queries take only detail rows whose Status is
        ' 'F'. Rows with any other status never reach the report.
        sql9 = "SELECT SUM(0) AS TAX,'9' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName,Creditdetail.Batchno As Batchno,Creditdetail.Expdate As Expdate, Sum(creditdetail.quantity) As Qty, Sum(creditdetail.quantityfree) As Free, Sum(creditdetail.Amount - creditdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Creditdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Creditdetail.Batchno))) As Rate,Creditdetail.Mrp As Mrp , sum(creditdetail.quantityfree*creditdetail.rate1) as opamt,0 as slrqty ,0 as tdrqty" & _
             " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN creditdetail ON product.pno1 = creditdetail.pno1) INNER JOIN credit ON creditdetail.creditno = credit.creditno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Creditdetail.Status = 'F' And  Credit.Creditdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Creditdetail.Batchno,Creditdetail.Expdate,Creditdetail.Mrp,Product.GroupName,Creditdetail.Pno1"

        ' Replace-in lines are dated by the Replacein header's Creditdate. They are valued at
        ' quantity times rate1 less discount: 4 x 25.00 - 10.00 = 90.00.
        sql10 = "SELECT SUM(0) AS TAX,'10' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName,Replaceindetail.Batchno As Batchno,Replaceindetail.Expdate As Expdate,Sum(Replaceindetail.quantity) As Qty,Sum(Replaceindetail.quantityfree) As Free,Sum(Replaceindetail.quantity*Replaceindetail.rate1-Replaceindetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Replaceindetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceindetail.Batchno))) As Rate,Replaceindetail.Mrp As Mrp,sum(Replaceindetail.quantityfree*Replaceindetail.rate1) as opamt,0 as slrqty ,0 as tdrqty FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceindetail ON product.pno1 = Replaceindetail.pno1) INNER JOIN Replacein ON Replaceindetail.creditno = Replacein.creditno " & _
    "Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Replaceindetail.Status = 'F' And Replacein.Creditdate < #" & P_Dt1 & "#  Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Replaceindetail.Batchno,Replaceindetail.Expdate,Replaceindetail.Mrp,Product.Groupname,Replaceindetail.Pno1"

        sql11 = "SELECT SUM(0) AS TAX,'11' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName,Replaceoutdetail.Batchno As Batchno,Replaceoutdetail.Expdate As Expdate, Sum(Replaceoutdetail.quantity) As Qty, Sum(Replaceoutdetail.freequantity) As Free, Sum(Replaceoutdetail.quantity * Replaceoutdetail.rate - Replaceoutdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Replaceoutdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceoutdetail.Batchno))) As Rate,Replaceoutdetail.Mrp As Mrp,sum(Replaceoutdetail.freequantity*Replaceoutdetail.rate) as opamt,0 as slrqty ,0 as tdrqty " & _
    " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceoutdetail ON product.pno1 = Replaceoutdetail.pno1) INNER JOIN Replaceout ON Replaceoutdetail.invno = Replaceout.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Replaceout.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Replaceoutdetail.Batchno,Replaceoutdetail.Expdate,Replaceoutdetail.Mrp,Product.Groupname,Replaceoutdetail.Pno1"

        ' The pre-period shortage, surplus, breakage, hold and release queries drop lines where
        ' neither quantity nor freequantity is above zero.
        sql12 = "SELECT SUM(0) AS TAX,'12' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName,Shortagedetail.Batchno As Batchno,Shortagedetail.Expdate As Expdate, Sum(Shortagedetail.quantity) As Qty, Sum(Shortagedetail.freequantity) As Free, Sum(Shortagedetail.quantity * Shortagedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Shortagedetail.Pno1 And Ltrim(rtrim(Stock.Batchno)) = Ltrim(Rtrim(Shortagedetail.Batchno))) As Rate,Shortagedetail.Mrp As Mrp,sum(shortagedetail.freequantity*shortagedetail.rate) as opamt,0 as slrqty ,0 as tdrqty " & _
    " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Shortagedetail ON product.pno1 = Shortagedetail.pno1) INNER JOIN Shortage ON Shortagedetail.invno = Shortage.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Shortage.Invdate < #" & P_Dt1 & "# and (Shortagedetail.quantity>0 or Shortagedetail.freequantity>0)  Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Shortagedetail.Batchno,Shortagedetail.Expdate,Shortagedetail.Mrp,Product.Groupname,Shortagedetail.Pno1"

        sql13 = "SELECT SUM(0) AS TAX,'13' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName,Surplusdetail.Batchno As Batchno,Surplusdetail.Expdate As Expdate, Sum(Surplusdetail.quantity) As Qty, Sum(Surplusdetail.freequantity) As Free, Sum(Surplusdetail.quantity * Surplusdetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Surplusdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Surplusdetail.Batchno))) As Rate,Surplusdetail.Mrp As Mrp,sum(surplusdetail.freequantity*surplusdetail.rate) as opamt,0 as slrqty ,0 as tdrqty " & _
    " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Surplusdetail ON product.pno1 = Surplusdetail.pno1) INNER JOIN Surplus ON Surplusdetail.invno = Surplus.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Surplus.Invdate < #" & P_Dt1 & "# and (Surplusdetail.quantity>0 or Surplusdetail.freequantity>0)  Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Surplusdetail.Batchno,Surplusdetail.Expdate,Surplusdetail.Mrp,Product.Groupname,Surplusdetail.Pno1"

        sql14 = "SELECT SUM(0) AS TAX,'14' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName,Breakagedetail.Batchno As Batchno,Breakagedetail.Expdate As Expdate, Sum(Breakagedetail.quantity) As Qty, Sum(Breakagedetail.freequantity) As Free, Sum(Breakagedetail.quantity * Breakagedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Breakagedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(rtrim(Breakagedetail.Batchno))) As Rate,Breakagedetail.Mrp As Mrp,sum(breakagedetail.freequantity*breakagedetail.rate) as opamt,0 as slrqty ,0 as tdrqty " & _
    " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Breakagedetail ON product.pno1 = Breakagedetail.pno1) INNER JOIN Breakage ON Breakagedetail.invno = Breakage.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Breakage.Invdate < #" & P_Dt1 & "# and (breakagedetail.quantity>0 or breakagedetail.freequantity>0) Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Breakagedetail.Batchno,Breakagedetail.Expdate,Breakagedetail.Mrp,Product.Groupname,Breakagedetail.Pno1"

        sql15 = "SELECT SUM(0) AS TAX,'15' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName,Holddetail.Batchno As Batchno,Holddetail.Expdate As Expdate, Sum(Holddetail.quantity) As Qty, Sum(Holddetail.freequantity) As Free, Sum(Holddetail.quantity * Holddetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Holddetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(rtrim(Holddetail.Batchno))) As Rate,Holddetail.Mrp As Mrp,sum(holddetail.freequantity*holddetail.rate) as opamt,0 as slrqty ,0 as tdrqty " & _
    " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Holddetail ON product.pno1 = Holddetail.pno1) INNER JOIN Hold ON Holddetail.invno = Hold.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Hold.Invdate < #" & P_Dt1 & "# and (Holddetail.quantity>0 or Holddetail.freequantity>0)  Group By product.pname,product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Holddetail.Batchno,Holddetail.Expdate,Holddetail.Mrp,Product.Groupname,Holddetail.Pno1"

        sql16 = "SELECT SUM(0) AS TAX,'16' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName,Releasedetail.Batchno As Batchno,Releasedetail.Expdate As Expdate, Sum(Releasedetail.quantity) As Qty, Sum(Releasedetail.freequantity) As Free, Sum(Releasedetail.quantity * Releasedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Releasedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Releasedetail.Batchno))) As Rate,Releasedetail.Mrp As Mrp,sum(releasedetail.freequantity*releasedetail.rate) as opamt,0 as slrqty ,0 as tdrqty " & _
    " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Releasedetail ON product.pno1 = Releasedetail.pno1) INNER JOIN Release ON Releasedetail.invno = Release.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Release.Invdate < #" & P_Dt1 & "# and (Releasedetail.quantity>0 or Releasedetail.freequantity>0)  Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Releasedetail.Batchno,Releasedetail.Expdate,Releasedetail.Mrp,Product.Groupname,Releasedetail.Pno1"

        sql17 = "SELECT SUM(0) AS TAX,'17' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName,Debitdetail.Batchno As Batchno,Debitdetail.Expdate As Expdate, Sum(Debitdetail.quantity) As Qty, Sum(Debitdetail.quantityfree) As Free, Sum(Debitdetail.Amount - Debitdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Debitdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Debitdetail.Batchno))) As Rate,Debitdetail.Mrp As Mrp,sum(debitdetail.quantityfree*debitdetail.rate1) as opamt,0 as slrqty ,0 as tdrqty " & _
    " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Debitdetail ON product.pno1 = Debitdetail.pno1) INNER JOIN Debit ON Debitdetail.creditno = Debit.creditno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Debitdetail.Status = 'F' And Debit.Creditdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Debitdetail.Batchno,Debitdetail.Expdate,Debitdetail.Mrp,Product.Groupname,Debitdetail.Pno1"

        ' Sales returns are joined to sale through Creditno = invno and filtered on Sale.Invdate.
        ' A return is therefore dated by the sale invoice it belongs to, not by a date of its own.
        ' Only detail rows with Status 'F' are taken.
        sql18 = "SELECT SUM(0) AS TAX,'18' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName,Salesreturndetail.Batchno As Batchno,Salesreturndetail.Expdate As Expdate, Sum(Salesreturndetail.quantity) As Qty , Sum(Salesreturndetail.quantityfree) As Free, Sum(Salesreturndetail.quantity * Salesreturndetail.rate1 - Salesreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Salesreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Salesreturndetail.Batchno))) As Rate,Salesreturndetail.Mrp As Mrp,sum(salesreturndetail.quantityfree*salesreturndetail.rate1) as opamt,0 as slrqty ,0 as tdrqty " & _
    " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Salesreturndetail ON product.pno1 = Salesreturndetail.pno1) INNER JOIN sale ON Salesreturndetail.Creditno = sale.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Salesreturndetail.Status = 'F' And Sale.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Salesreturndetail.Batchno,Salesreturndetail.Expdate,Salesreturndetail.Mrp,Product.Groupname,Salesreturndetail.Pno1"

        ' Pack returns join Pack on Creditno = invno and are dated by the pack's Invdate.
        sql19 = "SELECT SUM(0) AS TAX,'19' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName,Packreturndetail.Batchno As Batchno,Packreturndetail.Expdate As Expdate, Sum(Packreturndetail.quantity) As Qty, Sum(Packreturndetail.quantityfree) As Free, Sum(Packreturndetail.quantity * Packreturndetail.rate1 - Packreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Packreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packreturndetail.Batchno))) As Rate,Packreturndetail.Mrp As Mrp,sum(PackReturnDetail.quantityfree*PackReturnDetail.rate1) as opamt,0 as slrqty ,0 as tdrqty " & _
    " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packreturndetail ON product.pno1 = Packreturndetail.pno1) INNER JOIN Pack ON Packreturndetail.Creditno = Pack.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Packreturndetail.Status = 'F' And Pack.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Packreturndetail.Batchno,Packreturndetail.Expdate,Packreturndetail.Mrp,Product.Groupname,Packreturndetail.Pno1"

        ' Transfer-in returns join Transferin on Creditno = Sno and are dated by the transfer-in
        ' Sdate.
        sql20 = "SELECT SUM(0) AS TAX,'20' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName,TinReturnDetail.Batchno As Batchno,TinReturnDetail.Expdate As Expdate, Sum(TinReturnDetail.quantity) As Qty, Sum(TinReturnDetail.quantityfree) As Free, Sum(TinReturnDetail.quantity * TinReturnDetail.rate1 - TinReturnDetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Tinreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Tinreturndetail.Batchno))) As Rate,TinReturnDetail.Mrp As Mrp,sum(TinReturnDetail.quantityfree*TinReturnDetail.rate1) as opamt,0 as slrqty ,0 as tdrqty " & _
    " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN TinReturnDetail ON product.pno1 = TinReturnDetail.pno1) INNER JOIN Transferin ON TinReturnDetail.Creditno = Transferin.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Tinreturndetail.Status = 'F' And Transferin.Sdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,TinReturnDetail.Batchno,TinReturnDetail.Expdate,TinReturnDetail.Mrp,Product.Groupname,Tinreturndetail.Pno1"

        ' Transfer-out returns join Transferout on Creditno = invno and are dated by its Invdate.
        sql21 = "SELECT SUM(0) AS TAX,'21' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName,toutreturndetail.Batchno As Batchno,toutreturndetail.Expdate As Expdate, Sum(toutreturndetail.quantity) As Qty, Sum(toutreturndetail.quantityfree) As Free, Sum(toutreturndetail.quantity * toutreturndetail.rate1 - toutreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = toutreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(toutreturndetail.Batchno))) As Rate,toutreturndetail.Mrp As Mrp,sum(toutreturndetail.quantityfree*toutreturndetail.rate1) as opamt,0 as slrqty ,0 as tdrqty " & _
    " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN toutreturndetail ON product.pno1 = toutreturndetail.pno1) INNER JOIN Transferout ON toutreturndetail.Creditno = Transferout.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and toutreturndetail.Status = 'F' And Transferout.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,toutreturndetail.Batchno,toutreturndetail.Expdate,toutreturndetail.Mrp,Product.Groupname,Toutreturndetail.Pno1"

        ' Purchase returns join Purchase on Creditno = Sno and are dated by the purchase Sdate.
        sql22 = "SELECT SUM(0) AS TAX,'22' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName,PurReturnDetail.Batchno As Batchno,PurReturnDetail.Expdate As Expdate, Sum(PurReturnDetail.quantity) As Qty, Sum(PurReturnDetail.quantityfree) As Free, Sum(PurReturnDetail.quantity * PurReturnDetail.rate1 - PurReturnDetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Purreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purreturndetail.Batchno))) As Rate,PurReturnDetail.Mrp As Mrp,sum(PurReturnDetail.quantityfree*PurReturnDetail.rate1) as opamt,0 as slrqty ,0 as tdrqty " & _
    " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN PurReturnDetail ON product.pno1 = PurReturnDetail.pno1) INNER JOIN Purchase ON PurReturnDetail.Creditno = Purchase.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Purreturndetail.Status = 'F' And Purchase.Sdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,PurReturnDetail.Batchno,PurReturnDetail.Expdate,PurReturnDetail.Mrp,Product.Groupname,Purreturndetail.Pno1"

        ' From here on the queries cover P_Dt1 to P_Dt2 inclusive. Their Type1 codes are all
        ' distinct and nonzero, while every opening and pre-period row carries Type1 '0'. That is
        ' how in-period rows can be told from earlier ones after the UNION. Tax is summed only on
        ' in-period purchase, transfer-in, sale, transfer-out, debit and return rows; every other
        ' row reports SUM(0).
        sql23 = "SELECT SUM(purchasedetail.TAX) AS TAX,'23' As Type2,'2' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,SUPPL.PNAME AS supplier,SUPPL.bstno as gstin,Product.GroupName As GroupName, Purchasedetail.Batchno As Batchno,Purchasedetail.Expdate As Expdate,Sum(Purchasedetail.Qtybilled) As Qty, Sum(Purchasedetail.qtyfree + Purchasedetail.qtyRepl) As Free, Sum(Format((Purchasedetail.Total + Purchasedetail.ExciseCstAmt - Purchasedetail.discountamount),'########0.00')) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Purchasedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purchasedetail.Batchno))) As Rate,Purchasedetail.Mrp As Mrp,sum(purchasedetail.qtyfree*purchasedetail.purchaserate) as opamt,0 as slrqty ,0 as tdrqty " & _
               " FROM (((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Purchasedetail ON product.pno1 = Purchasedetail.pno1) INNER JOIN Purchase ON Purchasedetail.Sno = Purchase.Sno)INNER JOIN PARTY AS SUPPL ON PURCHASE.PCODE=SUPPL.PCODE Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Purchase.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,SUPPL.PNAME,SUPPL.bstno,product.pno1,Purchasedetail.Batchno,Purchasedetail.Expdate,Purchasedetail.Mrp,Product.Groupname,Purchasedetail.Pno1"
        ' In-period transfers in round each line amount to two decimals before Sum, as sql23 does.
        ' They fill supplier and gstin from the transfer-in header's PCODE.
        sql24 = "SELECT SUM(transferindetail.TAX) AS TAX,'24' As Type2,'3' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,SUPPL.PNAME AS supplier,SUPPL.bstno as gstin,Product.GroupName As GroupName, Transferindetail.Batchno As Batchno,Transferindetail.Expdate As Expdate,Sum(Transferindetail.Qtybilled) As Qty, Sum(Transferindetail.qtyfree + Transferindetail.qtyRepl) As Free, Sum(Format((Transferindetail.Total + Transferindetail.ExciseCstAmt - Transferindetail.discountamount),'########0.00')) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Transferindetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Transferindetail.Batchno))) As Rate,Transferindetail.Mrp As Mrp,sum(transferindetail.qtyfree*transferindetail.purchaserate) as opamt,0 as slrqty ,0 as tdrqty  FROM (((Party INNER JOIN product On Party.Pcode = Product.Company)inner join transferindetail on Product.pno1=Transferindetail.pno1) " & _
              "INNER JOIN Transferin ON Transferindetail.Sno = Transferin.Sno)INNER JOIN PARTY AS SUPPL ON transferin.PCODE=SUPPL.PCODE Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Transferin.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,SUPPL.PNAME,SUPPL.bstno,product.pno1,Transferindetail.Batchno,Transferindetail.Expdate,Transferindetail.Mrp,Product.Groupname,Transferindetail.Pno1"

        ' In-period sales use the same amount expression and billingon split as sql5. Apart from
        ' the date test, only the summed tax differs.
        sql25 = "SELECT SUM(saledetail.tax) AS TAX,'25' As Type2,'13' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName, Saledetail.Batchno As Batchno,Saledetail.Expdate As Expdate,Sum(saledetail.quantity) As Qty, Sum(saledetail.freequantity + saledetail.RepQty) As Free, Sum(" & qtyStr & ") As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Saledetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Saledetail.Batchno))) As Rate,Saledetail.Mrp As Mrp,sum(saledetail.freequantity*saledetail.rate) as opamt,iif(" & slrQty & "='SaleRate',sum(quantity+freequantity+saledetail.RepQty),0) as slrqty ,iif(" & slrQty & "='TradeRate',sum(quantity+freequantity+saledetail.RepQty),0) as tdrqty " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN saledetail ON product.pno1 = saledetail.pno1) INNER JOIN sale ON saledetail.invno = sale.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Sale.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Saledetail.Batchno,Saledetail.Expdate,Saledetail.Mrp,Product.Groupname,Saledetail.Pno1," & slrQty & ""


        ' In-period transfers out mirror sql5a and split on tdrQty.
        sql26 = "Select SUM(TRANSFEROUTDETAIL.tax) As TAX,'26' As Type2,'14' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName, Transferoutdetail.Batchno As Batchno,Transferoutdetail.Expdate As Expdate,Sum(Transferoutdetail.quantity) As Qty, Sum(Transferoutdetail.freequantity + Transferoutdetail.RepQty) As Free, Sum(" & freeqty & ") As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Transferoutdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Transferoutdetail.Batchno))) As Rate,Transferoutdetail.Mrp As Mrp,sum(transferoutdetail.freequantity*transferoutdetail.rate) as opamt,iif(" & tdrQty & "='SaleRate',sum(quantity+freequantity+Transferoutdetail.RepQty),0) as slrqty ,iif(" & tdrQty & "='TradeRate',sum(quantity+freequantity+Transferoutdetail.RepQty),0) as tdrqty FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferoutdetail ON product.pno1 = Transferoutdetail.pno1) INNER JOIN Transferout ON Transferoutdetail.invno = Transferout.invno " & _
                " Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Transferout.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Transferoutdetail.Batchno,Transferoutdetail.Expdate,Transferoutdetail.Mrp,Product.Groupname,Transferoutdetail.Pno1," & tdrQty & ""

        ' In-period pack rows subtract ConvQty as sql6 does.
        sql27 = "SELECT SUM(0) AS TAX,'27' As Type2,'12' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName, Packdetail.Batchno As Batchno,Packdetail.Expdate As Expdate,Sum(Packdetail.quantity - Packdetail.ConvQty) As Qty, Sum(Packdetail.freequantity + Packdetail.RepQty) As Free, Sum(Packdetail.quantity * Packdetail.rate - Packdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Packdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packdetail.Batchno))) As Rate,Packdetail.Mrp As Mrp ,sum(packdetail.freequantity*packdetail.rate) as opamt,0 as slrqty ,0 as tdrqty" & _
                " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packdetail ON product.pno1 = Packdetail.pno1) INNER JOIN Pack ON Packdetail.invno = Pack.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Pack.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Packdetail.Batchno,Packdetail.Expdate,Packdetail.Mrp,Product.Groupname,Packdetail.Pno1"

        sql28 = "SELECT SUM(0) AS TAX,'28' As Type2,'15' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName, Sampledetail.Batchno As Batchno,Sampledetail.Expdate As Expdate,Sum(Sampledetail.quantity) As Qty, Sum(Sampledetail.freequantity) As Free, Sum(Sampledetail.quantity * Sampledetail.rate - Sampledetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Sampledetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Sampledetail.Batchno))) As Rate,Sampledetail.Mrp As Mrp,sum(sampledetail.freequantity*sampledetail.rate) as opamt,0 as slrqty ,0 as tdrqty " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Sampledetail ON product.pno1 = Sampledetail.pno1) INNER JOIN Sample ON Sampledetail.invno = Sample.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Sample.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Sampledetail.Batchno,Sampledetail.Expdate,Sampledetail.Mrp,Product.Groupname,Sampledetail.Pno1"

        ' In-period challan rows subtract ConvQty as sql8 does.
        sql29 = "SELECT SUM(0) AS TAX,'29' As Type2,'1' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName, Challandetail.Batchno As Batchno,Challandetail.Expdate As Expdate,Sum(Challandetail.Qtybilled - Challandetail.ConvQty) As Qty, Sum(Challandetail.qtyfree + Challandetail.qtyRepl) As Free, Sum(Challandetail.Qtybilled * Challandetail.Purchaserate - Challandetail.discountamount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Challandetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Challandetail.Batchno))) As Rate,Challandetail.Mrp As Mrp, sum(challandetail.qtyfree*challandetail.purchaserate) as opamt,0 as slrqty ,0 as tdrqty  " & _
             " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Challandetail ON product.pno1 = Challandetail.pno1) INNER JOIN Challan ON Challandetail.Sno = Challan.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Challan.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Challandetail.Batchno,Challandetail.Expdate,Challandetail.Mrp,Product.Groupname,Challandetail.Pno1"

        ' In-period credit rows keep the Status 'F' filter and are dated by Credit.Creditdate.
        sql30 = "SELECT SUM(0) AS TAX,'30' As Type2,'4' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName, Creditdetail.Batchno As Batchno,Creditdetail.Expdate As Expdate,Sum(creditdetail.quantity) As Qty, Sum(creditdetail.quantityfree) As Free, Sum(creditdetail.Amount - creditdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Creditdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Creditdetail.Batchno))) As Rate,Creditdetail.Mrp As Mrp,sum(creditdetail.quantityfree*creditdetail.rate1) as opamt,0 as slrqty ,0 as tdrqty " & _
           " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN creditdetail ON product.pno1 = creditdetail.pno1) INNER JOIN credit ON creditdetail.creditno = credit.creditno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Creditdetail.Status = 'F' And Credit.Creditdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Creditdetail.Batchno,Creditdetail.Expdate,Creditdetail.Mrp,Product.Groupname,Creditdetail.Pno1"

        sql31 = "SELECT SUM(0) AS TAX,'31' As Type2,'5' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName, Replaceindetail.Batchno As Batchno,Replaceindetail.Expdate As Expdate,Sum(Replaceindetail.quantity) As Qty, Sum(Replaceindetail.quantityfree) As Free, Sum(Replaceindetail.quantity * Replaceindetail.rate1 - Replaceindetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Replaceindetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceindetail.Batchno))) As Rate,Replaceindetail.Mrp As Mrp,sum(Replaceindetail.quantityfree*Replaceindetail.rate1) as opamt,0 as slrqty ,0 as tdrqty FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceindetail ON product.pno1 = Replaceindetail.pno1) INNER JOIN Replacein ON Replaceindetail.creditno = Replacein.creditno " & _
            " Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Replaceindetail.Status = 'F' And Replacein.Creditdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Replaceindetail.Batchno,Replaceindetail.Expdate,Replaceindetail.Mrp,Product.Groupname,Replaceindetail.Pno1"

        sql32 = "SELECT SUM(0) AS TAX,'32' As Type2,'17' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName, Replaceoutdetail.Batchno As Batchno,Replaceoutdetail.Expdate As Expdate,Sum(Replaceoutdetail.quantity) As Qty, Sum(Replaceoutdetail.freequantity) As Free, Sum(Replaceoutdetail.quantity * Replaceoutdetail.rate - Replaceoutdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Replaceoutdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceoutdetail.Batchno))) As Rate,Replaceoutdetail.Mrp As Mrp,sum(Replaceoutdetail.freequantity*Replaceoutdetail.rate) as opamt,0 as slrqty ,0 as tdrqty FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceoutdetail ON product.pno1 = Replaceoutdetail.pno1) INNER JOIN Replaceout ON Replaceoutdetail.invno = Replaceout.invno " & _
            " Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Replaceout.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Replaceoutdetail.Batchno,Replaceoutdetail.Expdate,Replaceoutdetail.Mrp,Product.Groupname,Replaceoutdetail.Pno1"

        sql33 = "SELECT SUM(0) AS TAX,'33' As Type2,'6' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName, Shortagedetail.Batchno As Batchno,Shortagedetail.Expdate As Expdate,Sum(Shortagedetail.quantity) As Qty, Sum(Shortagedetail.freequantity) As Free, Sum(Shortagedetail.quantity * Shortagedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Shortagedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Shortagedetail.Batchno))) As Rate,Shortagedetail.Mrp As Mrp,sum(shortagedetail.freequantity*shortagedetail.rate) as opamt,0 as slrqty ,0 as tdrqty " & _
              " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Shortagedetail ON product.pno1 = Shortagedetail.pno1) INNER JOIN Shortage ON Shortagedetail.invno = Shortage.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Shortage.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Shortagedetail.Batchno,Shortagedetail.Expdate,Shortagedetail.Mrp,Product.Groupname,Shortagedetail.Pno1"

        sql34 = "SELECT sum(0) AS TAX,'34' As Type2,'18' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName, Surplusdetail.Batchno As Batchno,Surplusdetail.Expdate As Expdate,Sum(Surplusdetail.quantity) As Qty, Sum(Surplusdetail.freequantity) As Free, Sum(Surplusdetail.quantity * Surplusdetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Surplusdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Surplusdetail.Batchno))) As Rate,Surplusdetail.Mrp As Mrp,sum(surplusdetail.freequantity*surplusdetail.rate) as opamt,0 as slrqty ,0 as tdrqty " & _
              " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Surplusdetail ON product.pno1 = Surplusdetail.pno1) INNER JOIN Surplus ON Surplusdetail.invno = Surplus.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Surplus.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Surplusdetail.Batchno,Surplusdetail.Expdate,Surplusdetail.Mrp,Product.Groupname,Surplusdetail.Pno1"

        sql35 = "SELECT SUM(0) AS TAX,'35' As Type2,'7' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName, Breakagedetail.Batchno As Batchno,Breakagedetail.Expdate As Expdate,Sum(Breakagedetail.quantity) As Qty, Sum(Breakagedetail.freequantity) As Free, Sum(Breakagedetail.quantity * Breakagedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Breakagedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Breakagedetail.Batchno))) As Rate,Breakagedetail.Mrp As Mrp,sum(breakagedetail.freequantity*breakagedetail.rate) as opamt,0 as slrqty ,0 as tdrqty " & _
              " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Breakagedetail ON product.pno1 = Breakagedetail.pno1) INNER JOIN Breakage ON Breakagedetail.invno = Breakage.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Breakage.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Breakagedetail.Batchno,Breakagedetail.Expdate,Breakagedetail.Mrp,Product.Groupname,Breakagedetail.Pno1"

        sql36 = "SELECT SUM(0) AS TAX,'36' As Type2,'8' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName, Holddetail.Batchno As Batchno,Holddetail.Expdate As Expdate,Sum(Holddetail.quantity) As Qty, Sum(Holddetail.freequantity) As Free, Sum(Holddetail.quantity * Holddetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Holddetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Holddetail.Batchno))) As Rate,Holddetail.Mrp As Mrp,sum(holddetail.freequantity*holddetail.rate) as opamt,0 as slrqty ,0 as tdrqty " & _
              " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Holddetail ON product.pno1 = Holddetail.pno1) INNER JOIN Hold ON Holddetail.invno = Hold.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Hold.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Holddetail.Batchno,Holddetail.Expdate,Holddetail.Mrp,Product.Groupname,Holddetail.Pno1"

        sql37 = "SELECT SUM(0) AS TAX,'37' As Type2,'19' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName, Releasedetail.Batchno As Batchno,Releasedetail.Expdate As Expdate,Sum(Releasedetail.quantity) As Qty, Sum(Releasedetail.freequantity) As Free, Sum(Releasedetail.quantity * Releasedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Releasedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Releasedetail.Batchno))) As Rate,Releasedetail.Mrp As Mrp ,sum(releasedetail.freequantity*releasedetail.rate) as opamt,0 as slrqty ,0 as tdrqty" & _
              " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Releasedetail ON product.pno1 = Releasedetail.pno1) INNER JOIN Release ON Releasedetail.invno = Release.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Release.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Releasedetail.Batchno,Releasedetail.Expdate,Releasedetail.Mrp,Product.Groupname,Releasedetail.Pno1"

        ' In-period debit rows sum taxamount into TAX; their pre-period counterpart (sql17)
        ' reports 0.
        sql38 = "SELECT sum(debitdetail.taxamount) AS TAX,'38' As Type2,'16' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName, Debitdetail.Batchno As Batchno,Debitdetail.Expdate As Expdate,Sum(Debitdetail.quantity) As Qty, Sum(Debitdetail.quantityfree) As Free, Sum(Debitdetail.Amount - Debitdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Debitdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Debitdetail.Batchno))) As Rate,Debitdetail.Mrp As Mrp,sum(debitdetail.quantityfree*debitdetail.rate1) as opamt,0 as slrqty ,0 as tdrqty " & _
              " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Debitdetail ON product.pno1 = Debitdetail.pno1) INNER JOIN Debit ON Debitdetail.creditno = Debit.creditno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Debitdetail.Status = 'F' And Debit.Creditdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Debitdetail.Batchno,Debitdetail.Expdate,Debitdetail.Mrp,Product.Groupname,Debitdetail.Pno1"

        ' In-period sales returns are also dated by the sale invoice's Invdate, and they sum
        ' taxamount into TAX.
        sql39 = "SELECT sum(salesreturndetail.taxamount) AS TAX,'39' As Type2,'9' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName,Salesreturndetail.Batchno As Batchno,Salesreturndetail.Expdate As Expdate, Sum(Salesreturndetail.quantity) As Qty , Sum(Salesreturndetail.quantityfree) As Free, Sum(Salesreturndetail.quantity * Salesreturndetail.rate1 - Salesreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Salesreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Salesreturndetail.Batchno))) As Rate,Salesreturndetail.Mrp As Mrp,sum(salesreturndetail.quantityfree*salesreturndetail.rate1) as opamt,0 as slrqty ,0 as tdrqty FROM ((Party INNER JOIN product On Party.Pcode = Product.Company)  " & _
             " INNER JOIN Salesreturndetail ON product.pno1 = Salesreturndetail.pno1) INNER JOIN sale ON Salesreturndetail.Creditno = sale.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Salesreturndetail.Status = 'F' And Sale.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Salesreturndetail.Batchno,Salesreturndetail.Expdate,Salesreturndetail.Mrp,Product.Groupname,Salesreturndetail.Pno1"

        sql40 = "SELECT sum(PackReturnDetail.taxamount) AS TAX,'40' As Type2,'10' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName,Packreturndetail.Batchno As Batchno,Packreturndetail.Expdate As Expdate, Sum(Packreturndetail.quantity) As Qty, Sum(Packreturndetail.quantityfree) As Free, Sum(Packreturndetail.quantity * Packreturndetail.rate1 - Packreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Packreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packreturndetail.Batchno))) As Rate,Packreturndetail.Mrp As Mrp,sum(PackReturnDetail.quantityfree*PackReturnDetail.rate1) as opamt,0 as slrqty ,0 as tdrqty " & _
             " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packreturndetail ON product.pno1 = Packreturndetail.pno1) INNER JOIN Pack ON Packreturndetail.Creditno = Pack.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Packreturndetail.Status = 'F' And Pack.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,Packreturndetail.Batchno,Packreturndetail.Expdate,Packreturndetail.Mrp,Product.Groupname,Packreturndetail.Pno1"

        sql41 = "SELECT sum(TinReturnDetail.taxamount) AS TAX,'41' As Type2,'21' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName,TinReturnDetail.Batchno As Batchno,TinReturnDetail.Expdate As Expdate, Sum(TinReturnDetail.quantity) As Qty, Sum(TinReturnDetail.quantityfree) As Free, Sum(TinReturnDetail.quantity * TinReturnDetail.rate1 - TinReturnDetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Tinreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Tinreturndetail.Batchno))) As Rate,TinReturnDetail.Mrp As Mrp ,sum(TinReturnDetail.quantityfree*TinReturnDetail.rate1) as opamt,0 as slrqty ,0 as tdrqty " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN TinReturnDetail ON product.pno1 = TinReturnDetail.pno1) INNER JOIN Transferin ON TinReturnDetail.Creditno = Transferin.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Tinreturndetail.Status = 'F' And Transferin.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,TinReturnDetail.Batchno,TinReturnDetail.Expdate,TinReturnDetail.Mrp,Product.Groupname,Tinreturndetail.Pno1"

        sql42 = "SELECT sum(toutreturndetail.taxamount) AS TAX,'42' As Type2,'11' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName,toutreturndetail.Batchno As Batchno,toutreturndetail.Expdate As Expdate, Sum(toutreturndetail.quantity) As Qty, Sum(toutreturndetail.quantityfree) As Free, Sum(toutreturndetail.quantity * toutreturndetail.rate1 - toutreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = toutreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(toutreturndetail.Batchno))) As Rate,toutreturndetail.Mrp As Mrp,sum(toutreturndetail.quantityfree*toutreturndetail.rate1) as opamt,0 as slrqty ,0 as tdrqty" & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN toutreturndetail ON product.pno1 = toutreturndetail.pno1) INNER JOIN Transferout ON toutreturndetail.Creditno = Transferout.invno " & _
            " Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and toutreturndetail.Status = 'F' And Transferout.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,toutreturndetail.Batchno,toutreturndetail.Expdate,toutreturndetail.Mrp,Product.Groupname,Toutreturndetail.Pno1"


        sql43 = "SELECT sum(PurReturnDetail.taxamount) AS TAX,'43' As Type2,'20' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,party.billingon,'' as supplier,'' as gstin,Product.GroupName As GroupName,PurReturnDetail.Batchno As Batchno,PurReturnDetail.Expdate As Expdate, Sum(PurReturnDetail.quantity) As Qty, Sum(PurReturnDetail.quantityfree) As Free, Sum(PurReturnDetail.quantity * PurReturnDetail.rate1 - PurReturnDetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Purreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purreturndetail.Batchno))) As Rate,PurReturnDetail.Mrp As Mrp,sum(PurReturnDetail.quantityfree*PurReturnDetail.rate1) as opamt,0 as slrqty ,0 as tdrqty FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN PurReturnDetail ON product.pno1 = PurReturnDetail.pno1) INNER JOIN Purchase ON PurReturnDetail.Creditno = Purchase.Sno " & _
                " Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Purreturndetail.Status = 'F' And Purchase.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,party.billingon,product.pno1,PurReturnDetail.Batchno,PurReturnDetail.Expdate,PurReturnDetail.Mrp,Product.Groupname,Purreturndetail.Pno1"
        ' cnt becomes 1 only for P_Rtype 3, the one case that stages pre-period rows in TEMP4.
        Dim cnt As Integer
        cnt = 0
        ' P_Rtype 1 leaves out the transfer-in, transfer-out and their return queries: sql3,
        ' sql5a, sql20, sql21, sql24, sql26, sql41 and sql42. Sqlcount holds the rows before P_Dt1
        ' and counttrans the rows in the period. Opening stock (sql1) is added for every P_Rtype.
        If P_Rtype = 1 Then

            Sqlcount = "" & sql2 & vbCr & " UNION " & vbCr & sql5 & vbCr & " UNION " & vbCr & sql6 & vbCr & " UNION " & vbCr & sql7 & vbCr & " UNION " & vbCr & sql8 & vbCr & " UNION " & vbCr & sql9 & vbCr & " UNION " & vbCr & sql10 & vbCr & " UNION " & vbCr & sql11 & vbCr & " UNION " & vbCr & sql12 & vbCr & " UNION " & vbCr & sql13 & vbCr & " UNION " & vbCr & sql14 & vbCr & " UNION " & vbCr & sql15 & vbCr & " UNION " & vbCr & sql16 & vbCr & " UNION " & vbCr & sql17 & vbCr & " UNION " & vbCr & sql18 & vbCr & " UNION " & vbCr & sql19 & vbCr & " UNION " & vbCr & sql22 & ""
            counttrans = "" & sql23 & vbCr & " UNION " & vbCr & sql23 & vbCr & " UNION " & vbCr & sql25 & vbCr & " UNION " & vbCr & sql27 & vbCr & " UNION " & vbCr & sql28 & vbCr & " UNION " & vbCr & sql29 & vbCr & " UNION " & vbCr & sql30 & vbCr & " UNION " & vbCr & sql31 & vbCr & " UNION " & vbCr & sql32 & vbCr & " UNION " & vbCr & sql33 & vbCr & " UNION " & vbCr & sql34 & vbCr & " UNION " & vbCr & sql35 & vbCr & " UNION " & vbCr & sql36 & vbCr & " UNION " & vbCr & sql37 & vbCr & " UNION " & vbCr & sql38 & vbCr & " UNION " & vbCr & sql39 & vbCr & " UNION " & vbCr & sql40 & vbCr & " UNION " & vbCr & sql43 & ""

        Else
            ' P_Rtype 2 leaves out the purchase, sale, sales-return and purchase-return queries:
            ' sql2, sql5, sql18, sql22, sql23, sql25, sql39 and sql43.
            If P_Rtype = 2 Then
                Sqlcount = "" & sql3 & vbCr & " UNION " & vbCr & sql5a & vbCr & " UNION " & vbCr & sql6 & vbCr & " UNION " & vbCr & sql7 & vbCr & " UNION " & vbCr & sql8 & vbCr & " UNION " & vbCr & sql9 & vbCr & " UNION " & vbCr & sql10 & vbCr & " UNION " & vbCr & sql11 & vbCr & " UNION " & vbCr & sql12 & vbCr & " UNION " & vbCr & sql13 & vbCr & " UNION " & vbCr & sql14 & vbCr & " UNION " & vbCr & sql15 & vbCr & " UNION " & vbCr & sql16 & vbCr & " UNION " & vbCr & sql17 & vbCr & " UNION " & vbCr & sql19 & vbCr & " UNION " & vbCr & sql20 & vbCr & " UNION " & vbCr & sql21 & ""

                counttrans = "" & sql24 & vbCr & " UNION " & vbCr & sql26 & vbCr & " UNION " & vbCr & sql27 & vbCr & " UNION " & vbCr & sql28 & vbCr & " UNION " & vbCr & sql29 & vbCr & " UNION " & vbCr & sql30 & vbCr & " UNION " & vbCr & sql31 & vbCr & " UNION " & vbCr & sql32 & vbCr & " UNION " & vbCr & sql33 & vbCr & " UNION " & vbCr & sql34 & vbCr & " UNION " & vbCr & sql35 & vbCr & " UNION " & vbCr & sql36 & vbCr & " UNION " & vbCr & sql37 & vbCr & " UNION " & vbCr & sql38 & vbCr & " UNION " & vbCr & sql40 & vbCr & " UNION " & vbCr & sql41 & vbCr & " UNION " & vbCr & sql42 & ""
            Else
                ' P_Rtype 3 takes every query. For any other P_Rtype, Sqlcount and counttrans stay
                ' Nothing and join as empty text, so the returned SQL has nothing after its UNION
                ' keywords.
                If P_Rtype = 3 Then
                    Sqlcount = "" & sql2 & vbCr & " UNION " & vbCr & sql3 & vbCr & " UNION " & vbCr & sql5 & vbCr & " UNION " & vbCr & sql5a & vbCr & " UNION " & vbCr & sql6 & vbCr & " UNION " & vbCr & sql7 & vbCr & " UNION " & vbCr & sql8 & vbCr & " UNION " & vbCr & sql9 & vbCr & " UNION " & vbCr & sql10 & vbCr & " UNION " & vbCr & sql11 & vbCr & " UNION " & vbCr & sql12 & vbCr & " UNION " & vbCr & sql13 & vbCr & " UNION " & vbCr & sql14 & vbCr & " UNION " & vbCr & sql15 & vbCr & " UNION " & vbCr & sql16 & vbCr & " UNION " & vbCr & sql17 & vbCr & " UNION " & vbCr & sql18 & vbCr & " UNION " & vbCr & sql19 & vbCr & " UNION " & vbCr & sql20 & vbCr & " UNION " & vbCr & sql21 & vbCr & " UNION " & vbCr & sql22 & ""

                    counttrans = "" & sql23 & vbCr & " UNION " & vbCr & sql24 & vbCr & " UNION " & vbCr & sql25 & vbCr & " UNION " & vbCr & sql26 & vbCr & " UNION " & vbCr & sql27 & vbCr & " UNION " & vbCr & sql28 & vbCr & " UNION " & vbCr & sql29 & vbCr & " UNION " & vbCr & sql30 & vbCr & " UNION " & vbCr & sql31 & vbCr & " UNION " & vbCr & sql32 & vbCr & " UNION " & vbCr & sql33 & vbCr & " UNION " & vbCr & sql34 & vbCr & " UNION " & vbCr & sql35 & vbCr & " UNION " & vbCr & sql36 & vbCr & " UNION " & vbCr & sql37 & vbCr & " UNION " & vbCr & sql38 & vbCr & " UNION " & vbCr & sql39 & vbCr & " UNION " & vbCr & sql40 & vbCr & " UNION " & vbCr & sql41 & vbCr & " UNION " & vbCr & sql42 & vbCr & " UNION " & vbCr & sql43 & ""
                    cnt = 1
                End If
            End If
        End If

        ' Only for P_Rtype 3, the pre-period union is run once here and its rows are copied into
        ' TEMP4. The returned SQL then reads those rows from TEMP4 instead of repeating the union.
        ' The in-period part stays a live query in every case. The caller must run the result
        ' against the database that constr opens, before TEMP4 is refilled by another run.
        If cnt = 1 Then
            Dim rs2 As ADODB.Recordset
            Dim rs3 As ADODB.Recordset
            ' TEMP4 is emptied on every type-3 run, so it only ever holds the rows of the latest
            ' run.
            Con.Execute("DELETE FROM TEMP4")
            rs2 = New ADODB.Recordset
            rs3 = New ADODB.Recordset
            ' rs2 is opened updatable so that AddNew and Update can write into TEMP4.
            rs2.Open("select * from temp4", Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic, -1)
            rs3.Open(Sqlcount, Con, ADODB.CursorTypeEnum.adOpenStatic, -1)
            ' Each pre-period row is copied field by field into TEMP4's generic double and string
            ' columns. This mapping and the aliases in the select after the loop must stay paired
            ' column for column.
            Do While rs3.State = ADODB.ObjectStateEnum.adStateOpen AndAlso rs3.EOF <> True
                rs2.AddNew()
                rs2.Fields("double1").Value = rs3.Fields("Type2").Value
                rs2.Fields("double2").Value = rs3.Fields("Type1").Value
                rs2.Fields("string1").Value = rs3.Fields("Type").Value
                rs2.Fields("double3").Value = rs3.Fields("pno1").Value
                rs2.Fields("string2").Value = rs3.Fields("pno").Value
                rs2.Fields("string3").Value = rs3.Fields("Product").Value
                rs2.Fields("double4").Value = rs3.Fields("Ncases").Value
                rs2.Fields("double5").Value = rs3.Fields("Pack1").Value
                rs2.Fields("double6").Value = rs3.Fields("Pack2").Value
                rs2.Fields("string4").Value = rs3.Fields("PurTax").Value
                rs2.Fields("string5").Value = rs3.Fields("Company").Value

                ' billingon goes to string12 and supplier and gstin to string10 and string11, out
                ' of order with the other string columns. The select after the loop reads them
                ' back from those same columns.
                rs2.Fields("string12").Value = rs3.Fields("billingon").Value

                rs2.Fields("string10").Value = rs3.Fields("supplier").Value
                rs2.Fields("string11").Value = rs3.Fields("gstin").Value
                rs2.Fields("string6").Value = rs3.Fields("GroupName").Value
                rs2.Fields("string7").Value = rs3.Fields("BatchNo").Value
                ' Expdate and Rate are stored in the text columns string8 and string9.
                rs2.Fields("string8").Value = rs3.Fields("Expdate").Value
                rs2.Fields("double9").Value = rs3.Fields("Qty").Value
                rs2.Fields("double10").Value = rs3.Fields("Free").Value
                rs2.Fields("double11").Value = rs3.Fields("Amount").Value
                rs2.Fields("string9").Value = rs3.Fields("Rate").Value
                rs2.Fields("double12").Value = rs3.Fields("Mrp").Value
                rs2.Fields("double13").Value = rs3.Fields("TAX").Value
                rs2.Fields("double14").Value = rs3.Fields("opamt").Value
                ' slrqty and tdrqty go to double7 and double8, out of order with the other
                ' doubles. The select after the loop reads them from the same columns.
                rs2.Fields("double7").Value = rs3.Fields("slrqty").Value
                rs2.Fields("double8").Value = rs3.Fields("tdrqty").Value
                rs2.Update()
                rs3.MoveNext()
            Loop
            rs3.Close()
            rs2.Close()
            Sqlcount = ""
            ' Replaces the pre-period union with a read of TEMP4. The aliases restore the original
            ' column names in the 26-column order of sql1, so the final UNION still lines up by
            ' position.
            Sqlcount = "select double13 as TAX, double1 as Type2,double2 as Type1,string1 as Type,double3 as pno1,string2 as pno,string3 as Product,double4 as Ncases,double5 as  Pack1,double6 as Pack2,string4 as PurTax,string5 As Company,string12 as billingon,string10 as supplier,string11 as gstin,string6 as GroupName , string7 as BatchNo,string8 as Expdate,double9 as Qty,double10 as Free,double11 as Amount,string9 as Rate,double12 as Mrp,double14 as opamt,double7 as slrqty ,double8 as tdrqty from temp4"
        End If
        ' The final statement is opening stock, then pre-period rows (from TEMP4 for P_Rtype 3),
        ' then in-period rows. UNION drops rows that are identical in all 26 columns. Each query
        ' carries its own Type2, so rows from different sources never merge.
        MR_StockReportDetailSql = "" & sql1 & vbCr & " UNION " & vbCr & Sqlcount & vbCr & " UNION " & vbCr & counttrans & ""
        Con.Close()
    End Function
End Class
