Partial Module Module2


    Public Function StockReportSummarySql_100909ForClosing(ByRef P_Tgt As Object, ByRef P_RTYPE As Object, ByRef P_SRS As Object, ByRef p_Dt1 As Object, ByRef p_Dt2 As Object, ByRef P_Rt10 As Object, ByRef P_Rt2 As Object, ByRef P_Rt3 As Object, ByRef P_IFRC As Object, ByRef P_Head As Object, ByRef P_Lbl As Object)
        On Error Resume Next
        Dim P_Stk1, P_Stk2, P_Stk3, P_Stk4, P_stk5, P_stk9, P_Stk6, P_Stk7, P_stk8, P_Stk10, P_Stk11, P_Stk12 As Object
        Dim P_stk13, P_stk14, p_stk15, P_stk16, P_stk17, P_stk18, P_stk19, P_stk20, P_stk21, P_stk22, P_stk23, P_stk24 As Object
        Dim P_Cur1, P_Cur2, P_Cur3, P_Cur4, P_Cur5, P_Cur6, P_Cur7, P_Cur8, P_Cur9, P_Cur10 As Object
        Dim P_Cur11, P_Cur12, P_Cur13, P_Cur14, P_Cur15, P_Cur16, P_Cur17, P_Cur18, P_Cur19, P_Cur20 As Object
        Dim P_A, P_sql, P_Csv As Object

        If P_Rt3 = 3 Then
            P_Tgt.Clear()
            P_Tgt.Rows = 1
            If Val(P_IFRC) > 0 Then P_Tgt.Cols = 48 Else P_Tgt.Cols = 40

            If P_Rt2 = 1 Then
                P_Tgt.TextMatrix(0, 0) = "COMPANY NAME"
            Else
                P_Tgt.TextMatrix(0, 0) = "GROUP NAME"

            End If
            If P_Rt2 = 1 Then
                P_Lbl.Text = P_Head & " (Company Summary)"
            Else
                P_Lbl.Text = P_Head & " (Group Summary)"
            End If

        ElseIf P_Rt3 = 2 Then


            P_Tgt.Clear()
            P_Tgt.Rows = 2
            If Val(P_IFRC) > 0 Then P_Tgt.Cols = 48 Else P_Tgt.Cols = 40

            If P_Rt2 = 1 Then
                P_Tgt.TextMatrix(0, 0) = "COMPANY NAME"
            Else
                P_Tgt.TextMatrix(0, 0) = "GROUP NAME"
            End If
            If P_Rt2 = 1 Then
                P_Lbl.Text = P_Head & " (Company Wise Summary)"
            Else
                P_Lbl.Text = P_Head & " (Group Wise Summary)"
            End If
        ElseIf P_Rt3 = 1 Then
            P_Tgt.Clear()
            P_Tgt.Rows = 2
            If Val(P_IFRC) > 0 Then P_Tgt.Cols = 48 Else P_Tgt.Cols = 40
            If P_Rt2 = 1 Then
                P_Tgt.TextMatrix(0, 0) = "COMPANY / PRODUCT NAME"
            Else
                P_Tgt.TextMatrix(0, 0) = "GROUP / PRODUCT NAME"
            End If
            If P_Rt2 = 1 Then
                P_Lbl.Text = P_Head & " (Company/Batch Wise Summary)"
            Else
                P_Lbl.Text = P_Head & " (Group/Batch Wise Summary)"
            End If
        End If

        P_Tgt.ColWidth(0) = 3500 : P_Tgt.ColAlignment(0) = 1 : P_Tgt.ColAlignmentFixed(0) = 1
        P_Tgt.TextMatrix(0, 1) = "BATCH NO" : P_Tgt.ColWidth(1) = 2000 : P_Tgt.ColAlignment(1) = 1 : P_Tgt.ColAlignmentFixed(1) = 1
        P_Tgt.TextMatrix(0, 2) = "EXP DATE" : P_Tgt.ColWidth(2) = 1100 : P_Tgt.ColAlignment(2) = 1 : P_Tgt.ColAlignmentFixed(2) = 1
        P_Tgt.TextMatrix(0, 3) = "OP QTY" : P_Tgt.ColWidth(3) = 1200 : P_Tgt.ColAlignment(3) = 7 : P_Tgt.ColAlignmentFixed(3) = 1
        P_Tgt.TextMatrix(0, 4) = "OP AMT" : P_Tgt.ColWidth(4) = 1500 : P_Tgt.ColAlignment(4) = 7 : P_Tgt.ColAlignmentFixed(4) = 1
        P_Tgt.TextMatrix(0, 5) = "PUR QTY" : P_Tgt.ColWidth(5) = 1200 : P_Tgt.ColAlignment(5) = 7 : P_Tgt.ColAlignmentFixed(5) = 1
        P_Tgt.TextMatrix(0, 6) = "PUR AMT" : P_Tgt.ColWidth(6) = 1500 : P_Tgt.ColAlignment(6) = 7 : P_Tgt.ColAlignmentFixed(6) = 1
        P_Tgt.TextMatrix(0, 7) = "OTH IN" : P_Tgt.ColWidth(7) = 1200 : P_Tgt.ColAlignment(7) = 7 : P_Tgt.ColAlignmentFixed(7) = 1
        P_Tgt.TextMatrix(0, 8) = "OTH IN AMT" : P_Tgt.ColWidth(8) = 1500 : P_Tgt.ColAlignment(8) = 7 : P_Tgt.ColAlignmentFixed(8) = 1
        P_Tgt.TextMatrix(0, 9) = "TOT IN" : P_Tgt.ColWidth(9) = 1200 : P_Tgt.ColAlignment(9) = 7 : P_Tgt.ColAlignmentFixed(9) = 1
        P_Tgt.TextMatrix(0, 10) = "TOT IN AMT" : P_Tgt.ColWidth(10) = 1500 : P_Tgt.ColAlignment(10) = 7 : P_Tgt.ColAlignmentFixed(10) = 1
        P_Tgt.TextMatrix(0, 11) = "SALE QTY" : P_Tgt.ColWidth(11) = 1200 : P_Tgt.ColAlignment(11) = 7 : P_Tgt.ColAlignmentFixed(11) = 1
        P_Tgt.TextMatrix(0, 12) = "SALE AMT" : P_Tgt.ColWidth(12) = 1500 : P_Tgt.ColAlignment(12) = 7 : P_Tgt.ColAlignmentFixed(12) = 1
        P_Tgt.TextMatrix(0, 13) = "OTH OUT" : P_Tgt.ColWidth(13) = 1200 : P_Tgt.ColAlignment(13) = 7 : P_Tgt.ColAlignmentFixed(13) = 1
        P_Tgt.TextMatrix(0, 14) = "OTH OUT AMT" : P_Tgt.ColWidth(14) = 1500 : P_Tgt.ColAlignment(14) = 7 : P_Tgt.ColAlignmentFixed(14) = 1
        P_Tgt.TextMatrix(0, 15) = "TOT OUT" : P_Tgt.ColWidth(15) = 1200 : P_Tgt.ColAlignment(15) = 7 : P_Tgt.ColAlignmentFixed(15) = 1
        P_Tgt.TextMatrix(0, 16) = "TOT OUT AMT" : P_Tgt.ColWidth(16) = 1500 : P_Tgt.ColAlignment(16) = 7 : P_Tgt.ColAlignmentFixed(16) = 1
        P_Tgt.TextMatrix(0, 17) = "CL QTY" : P_Tgt.ColWidth(17) = 1200 : P_Tgt.ColAlignment(17) = 7 : P_Tgt.ColAlignmentFixed(17) = 1
        P_Tgt.TextMatrix(0, 18) = "CL AMT" : P_Tgt.ColWidth(18) = 1500 : P_Tgt.ColAlignment(18) = 7 : P_Tgt.ColAlignmentFixed(18) = 1
        P_Tgt.TextMatrix(0, 19) = "NEAR EXPIRY(Q)" : P_Tgt.ColWidth(19) = 1800 : P_Tgt.ColAlignment(19) = 7 : P_Tgt.ColAlignmentFixed(19) = 1
        P_Tgt.TextMatrix(0, 20) = "AMT" : P_Tgt.ColWidth(20) = 1500 : P_Tgt.ColAlignment(20) = 7 : P_Tgt.ColAlignmentFixed(20) = 1
        P_Tgt.TextMatrix(0, 21) = "SLOW MOVING(Q)" : P_Tgt.ColWidth(21) = 1800 : P_Tgt.ColAlignment(21) = 7 : P_Tgt.ColAlignmentFixed(21) = 1
        P_Tgt.TextMatrix(0, 22) = "AMT" : P_Tgt.ColWidth(22) = 1500 : P_Tgt.ColAlignment(22) = 7 : P_Tgt.ColAlignmentFixed(22) = 1
        P_Tgt.TextMatrix(0, 23) = "MRP" : P_Tgt.ColWidth(23) = 1200 : P_Tgt.ColAlignment(23) = 7 : P_Tgt.ColAlignmentFixed(23) = 1
        P_Tgt.TextMatrix(0, 24) = "MRP VALUE" : P_Tgt.ColWidth(24) = 1500 : P_Tgt.ColAlignment(24) = 7 : P_Tgt.ColAlignmentFixed(24) = 1
        P_Tgt.TextMatrix(0, 25) = "PUR RATE" : P_Tgt.ColWidth(25) = 1200 : P_Tgt.ColAlignment(25) = 7 : P_Tgt.ColAlignmentFixed(25) = 1
        P_Tgt.TextMatrix(0, 26) = "PUR VALUE" : P_Tgt.ColWidth(26) = 1500 : P_Tgt.ColAlignment(26) = 7 : P_Tgt.ColAlignmentFixed(26) = 1
        P_Tgt.TextMatrix(0, 27) = "SALE RATE" : P_Tgt.ColWidth(27) = 1200 : P_Tgt.ColAlignment(27) = 7 : P_Tgt.ColAlignmentFixed(27) = 1
        P_Tgt.TextMatrix(0, 28) = "SALE VALUE" : P_Tgt.ColWidth(28) = 1500 : P_Tgt.ColAlignment(28) = 7 : P_Tgt.ColAlignmentFixed(28) = 1
        P_Tgt.TextMatrix(0, 29) = "RATE" : P_Tgt.ColWidth(29) = 1200 : P_Tgt.ColAlignment(29) = 7 : P_Tgt.ColAlignmentFixed(29) = 1
        P_Tgt.TextMatrix(0, 30) = "CASES" : P_Tgt.ColWidth(30) = 1200 : P_Tgt.ColAlignment(30) = 7 : P_Tgt.ColAlignmentFixed(30) = 1
        P_Tgt.TextMatrix(0, 31) = "NOD" : P_Tgt.ColWidth(31) = 1200 : P_Tgt.ColAlignment(31) = 7 : P_Tgt.ColAlignmentFixed(31) = 1
        P_Tgt.TextMatrix(0, 32) = "PACKING" : P_Tgt.ColWidth(32) = 1000 : P_Tgt.ColAlignment(32) = 7 : P_Tgt.ColAlignmentFixed(32) = 1
        P_Tgt.TextMatrix(0, 33) = "TAXPLAN" : P_Tgt.ColWidth(33) = 1500 : P_Tgt.ColAlignment(33) = 1 : P_Tgt.ColAlignmentFixed(33) = 1
        P_Tgt.TextMatrix(0, 34) = "TAX" : P_Tgt.ColWidth(34) = 1500 : P_Tgt.ColAlignment(34) = 7 : P_Tgt.ColAlignmentFixed(34) = 1
        P_Tgt.TextMatrix(0, 35) = "CL+TAX" : P_Tgt.ColWidth(35) = 1500 : P_Tgt.ColAlignment(35) = 7 : P_Tgt.ColAlignmentFixed(35) = 1
        P_Tgt.TextMatrix(0, 36) = "LAST SUPPLIER NAME" : P_Tgt.ColWidth(36) = 3500 : P_Tgt.ColAlignment(36) = 1 : P_Tgt.ColAlignmentFixed(36) = 1
        P_Tgt.TextMatrix(0, 37) = "TIN NO" : P_Tgt.ColWidth(37) = 2000 : P_Tgt.ColAlignment(37) = 1 : P_Tgt.ColAlignmentFixed(37) = 1
        P_Tgt.TextMatrix(0, 38) = "LAST INV NO" : P_Tgt.ColWidth(38) = 2500 : P_Tgt.ColAlignment(38) = 1 : P_Tgt.ColAlignmentFixed(38) = 1
        P_Tgt.TextMatrix(0, 39) = "LAST INV DATE" : P_Tgt.ColWidth(39) = 2500 : P_Tgt.ColAlignment(39) = 1 : P_Tgt.ColAlignmentFixed(39) = 1
        If Val(P_IFRC) > 0 Then
            P_Tgt.TextMatrix(0, 40) = "OP FREE" : P_Tgt.ColWidth(40) = 1200 : P_Tgt.ColAlignment(40) = 7 : P_Tgt.ColAlignmentFixed(40) = 1
            P_Tgt.TextMatrix(0, 41) = "PUR FREE" : P_Tgt.ColWidth(41) = 1200 : P_Tgt.ColAlignment(41) = 7 : P_Tgt.ColAlignmentFixed(41) = 1
            P_Tgt.TextMatrix(0, 42) = "OTH IN FREE" : P_Tgt.ColWidth(42) = 1500 : P_Tgt.ColAlignment(42) = 7 : P_Tgt.ColAlignmentFixed(42) = 1
            P_Tgt.TextMatrix(0, 43) = "TOT IN FREE" : P_Tgt.ColWidth(43) = 1500 : P_Tgt.ColAlignment(43) = 7 : P_Tgt.ColAlignmentFixed(43) = 1
            P_Tgt.TextMatrix(0, 44) = "SALE FREE" : P_Tgt.ColWidth(44) = 1200 : P_Tgt.ColAlignment(44) = 7 : P_Tgt.ColAlignmentFixed(44) = 1
            P_Tgt.TextMatrix(0, 45) = "OTH OUT FREE" : P_Tgt.ColWidth(45) = 1500 : P_Tgt.ColAlignment(45) = 7 : P_Tgt.ColAlignmentFixed(45) = 1
            P_Tgt.TextMatrix(0, 46) = "TOT OUT FREE" : P_Tgt.ColWidth(46) = 1500 : P_Tgt.ColAlignment(46) = 7 : P_Tgt.ColAlignmentFixed(46) = 1
            P_Tgt.TextMatrix(0, 47) = "CL FREE" : P_Tgt.ColWidth(47) = 1200 : P_Tgt.ColAlignment(47) = 7 : P_Tgt.ColAlignmentFixed(47) = 1
        End If
        P_A = P_Tgt.Cols : P_Tgt.Cols = P_A + 1
        P_Tgt.TextMatrix(0, P_A) = "NET RATE" : P_Tgt.ColWidth(P_A) = 1200 : P_Tgt.ColAlignment(P_A) = 7 : P_Tgt.ColAlignmentFixed(P_A) = 1
        P_A = P_Tgt.Cols : P_Tgt.Cols = P_A + 1
        P_Tgt.TextMatrix(0, P_A) = "NET AMOUNT" : P_Tgt.ColWidth(P_A) = 1500 : P_Tgt.ColAlignment(P_A) = 7 : P_Tgt.ColAlignmentFixed(P_A) = 1

        P_A = P_Tgt.Cols : P_Tgt.Cols = P_A + 1
        P_Tgt.TextMatrix(0, P_A) = "CODE" : P_Tgt.ColWidth(P_A) = 1000 : P_Tgt.ColAlignment(P_A) = 7 : P_Tgt.ColAlignmentFixed(P_A) = 1

        '-----------------------------------------------------------------------------------------------------------------------

        P_Stk1 = "SELECT '0' As Type2,'0' As Type1,'N' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
               "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,'' As Batchno," & _
               "'' As Expdate, '0' As Qty , '0' As Free, '0' As Amount,'0' As Rate,Product.Mrp As Mrp FROM Party INNER JOIN product " & _
               "On Party.Pcode = Product.Company " & _
               "Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Product.Groupname,Product.Mrp"


        P_Stk2 = "SELECT '1' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
                "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Prodstockopening.Batchno As Batchno," & _
                "Prodstockopening.Expdate As Expdate, Sum(prodstockopening.quantity) As Qty , Sum(prodstockopening.quantityfree) As Free, Sum(prodstockopening.quantity * prodstockopening.purchaserate) As Amount," & _
                "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Prodstockopening.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Prodstockopening.Batchno))) As Rate,prodstockopening.Mrp As Mrp " & _
                " FROM Party INNER JOIN (product INNER JOIN prodstockopening ON product.pno1 = prodstockopening.pno1) " & _
                "On Party.Pcode = Product.Company " & _
                "Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Prodstockopening.Batchno,Prodstockopening.Expdate,Prodstockopening.Mrp,Product.Groupname,Prodstockopening.Pno1"

        P_Stk3 = "SELECT '2' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
                "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
                " Purchasedetail.Batchno As Batchno,Purchasedetail.Expdate As Expdate,Sum(Purchasedetail.Qtybilled) As Qty," & _
                " Sum(Purchasedetail.qtyfree + Purchasedetail.qtyRepl) As Free, Sum(Format((Purchasedetail.Total + Purchasedetail.ExciseCstAmt - Purchasedetail.discountamount),'########0.00')) As Amount," & _
                "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Purchasedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purchasedetail.Batchno))) As Rate,Purchasedetail.Mrp As Mrp " & _
                " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Purchasedetail ON product.pno1 = Purchasedetail.pno1) INNER JOIN Purchase ON Purchasedetail.Sno = Purchase.Sno " & _
                "Where Purchase.Sdate < #" & p_Dt1 & "#  Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Purchasedetail.Batchno,Purchasedetail.Expdate,Purchasedetail.Mrp,Product.Groupname,Purchasedetail.Pno1"

        P_Stk4 = "SELECT '3' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
                 "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
                 "Transferindetail.Batchno As Batchno,Transferindetail.Expdate As Expdate, Sum(Transferindetail.Qtybilled) As Qty," & _
                 " Sum(Transferindetail.qtyfree + Transferindetail.qtyRepl) As Free, Sum(Transferindetail.Total + Transferindetail.ExciseCstAmt - Transferindetail.discountamount) As Amount," & _
                 "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Transferindetail.Pno1 And Ltrim(rtrim(Stock.Batchno)) = Ltrim(rtrim(Transferindetail.Batchno))) As Rate,Transferindetail.Mrp As Mrp " & _
                 " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferindetail ON product.pno1 = Transferindetail.pno1) INNER JOIN Transferin ON Transferindetail.Sno = Transferin.Sno " & _
                 "Where Transferin.Sdate < #" & p_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
                 "Transferindetail.Batchno,Transferindetail.Expdate,Transferindetail.Mrp,Product.Groupname,Transferindetail.Pno1"

        P_Stk6 = "SELECT '4' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
                 "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
                 "Saledetail.Batchno As Batchno,Saledetail.Expdate As Expdate, Sum(saledetail.quantity) As Qty , Sum(saledetail.freequantity + saledetail.RepQty) As Free, Sum(saledetail.Amount - Saledetail.discount) As Amount," & _
                 "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Saledetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Saledetail.Batchno))) As Rate,Saledetail.Mrp As Mrp " & _
                 " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN saledetail ON product.pno1 = saledetail.pno1) INNER JOIN sale ON saledetail.invno = sale.invno " & _
                 "Where Sale.Invdate < #" & p_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
                 "Saledetail.Batchno,Saledetail.Expdate,Saledetail.Mrp,Product.Groupname,Saledetail.Pno1"

        P_Stk8 = "SELECT '5' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
                 "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
                 "Transferoutdetail.Batchno As Batchno,Transferoutdetail.Expdate As Expdate,Sum(Transferoutdetail.quantity) As Qty,Sum(Transferoutdetail.freequantity + Transferoutdetail.RepQty) As Free,Sum(Transferoutdetail.Amount-Transferoutdetail.discount) As Amount," & _
                 "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Transferoutdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Transferoutdetail.Batchno))) As Rate,Transferoutdetail.Mrp As Mrp " & _
                 " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferoutdetail ON product.pno1 = Transferoutdetail.pno1) INNER JOIN Transferout ON Transferoutdetail.invno = Transferout.invno " & _
                 "Where Transferout.Invdate < #" & p_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
                 "Transferoutdetail.Batchno,Transferoutdetail.Expdate,Transferoutdetail.Mrp,Product.Groupname,Transferoutdetail.Pno1"

        P_Stk5 = "SELECT '6' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
                 "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
                 "Packdetail.Batchno As Batchno,Packdetail.Expdate As Expdate, Sum(Packdetail.quantity - Packdetail.ConvQty) As Qty," & _
                 " Sum(Packdetail.freequantity + Packdetail.RepQty) As Free, Sum(Packdetail.quantity * Packdetail.rate - Packdetail.discount) As Amount," & _
                 "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Packdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packdetail.Batchno))) As Rate,Packdetail.Mrp As Mrp " & _
                 " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packdetail ON product.pno1 = Packdetail.pno1) INNER JOIN Pack ON Packdetail.invno = Pack.invno " & _
                 "Where Pack.Invdate < #" & p_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
                 "Packdetail.Batchno,Packdetail.Expdate,Packdetail.Mrp,Product.Groupname,Packdetail.Pno1"

        P_stk9 = "SELECT '7' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
                 "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
                 "Sampledetail.Batchno As Batchno,Sampledetail.Expdate As Expdate, Sum(Sampledetail.quantity) As Qty , Sum(Sampledetail.freequantity) As Free, Sum(Sampledetail.quantity * Sampledetail.rate - sampledetail.discount) As Amount," & _
                 "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Sampledetail.Pno1 And Ltrim(rtrim(Stock.Batchno)) = Ltrim(Rtrim(Sampledetail.Batchno))) As Rate,Sampledetail.Mrp As Mrp " & _
                 " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Sampledetail ON product.pno1 = Sampledetail.pno1) INNER JOIN Sample ON Sampledetail.invno = Sample.invno " & _
                 "Where Sample.Invdate < #" & p_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
                 "Sampledetail.Batchno,Sampledetail.Expdate,Sampledetail.Mrp,Product.Groupname,Sampledetail.Pno1"

        P_stk10 = "SELECT '8' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
                 "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
                 "Challandetail.Batchno As Batchno,Challandetail.Expdate As Expdate, Sum(Challandetail.Qtybilled - Challandetail.ConvQty) As Qty," & _
                 " Sum(Challandetail.qtyfree + Challandetail.qtyRepl) As Free, Sum(Challandetail.Qtybilled * Challandetail.Purchaserate - Challandetail.discountamount) As Amount," & _
                 "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Challandetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(rtrim(Challandetail.Batchno))) As Rate,Challandetail.Mrp As Mrp " & _
                 " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Challandetail ON product.pno1 = Challandetail.pno1) INNER JOIN Challan ON Challandetail.Sno = Challan.Sno " & _
                 "Where Challan.Sdate < #" & p_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
                 "Challandetail.Batchno,Challandetail.Expdate,Challandetail.Mrp,Product.Groupname,Challandetail.Pno1"

        P_stk11 = "SELECT '9' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
                 "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
                 "Creditdetail.Batchno As Batchno,Creditdetail.Expdate As Expdate, Sum(creditdetail.quantity) As Qty, Sum(creditdetail.quantityfree) As Free, Sum(creditdetail.Amount - creditdetail.discount) As Amount," & _
                 "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Creditdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Creditdetail.Batchno))) As Rate,Creditdetail.Mrp As Mrp " & _
                 " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN creditdetail ON product.pno1 = creditdetail.pno1) INNER JOIN credit ON creditdetail.creditno = credit.creditno " & _
                 "Where Creditdetail.Status = 'F' And  Credit.Creditdate < #" & p_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
                 "Creditdetail.Batchno,Creditdetail.Expdate,Creditdetail.Mrp,Product.GroupName,Creditdetail.Pno1"

        P_stk16 = "SELECT '10' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
                 "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
                 "Replaceindetail.Batchno As Batchno,Replaceindetail.Expdate As Expdate,Sum(Replaceindetail.quantity) As Qty,Sum(Replaceindetail.quantityfree) As Free,Sum(Replaceindetail.quantity*Replaceindetail.rate1-Replaceindetail.discount) As Amount," & _
                 "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Replaceindetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceindetail.Batchno))) As Rate,Replaceindetail.Mrp As Mrp " & _
                 "FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceindetail ON product.pno1 = Replaceindetail.pno1) INNER JOIN Replacein ON Replaceindetail.creditno = Replacein.creditno " & _
                 "Where Replaceindetail.Status = 'F' And Replacein.Creditdate < #" & p_Dt1 & "# " & _
                 " Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
                 "Replaceindetail.Batchno,Replaceindetail.Expdate,Replaceindetail.Mrp,Product.Groupname,Replaceindetail.Pno1"

        P_stk12 = "SELECT '11' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
               "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
               "Replaceoutdetail.Batchno As Batchno,Replaceoutdetail.Expdate As Expdate, Sum(Replaceoutdetail.quantity) As Qty, Sum(Replaceoutdetail.freequantity) As Free, Sum(Replaceoutdetail.quantity * Replaceoutdetail.rate - Replaceoutdetail.discount) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Replaceoutdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceoutdetail.Batchno))) As Rate,Replaceoutdetail.Mrp As Mrp " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceoutdetail ON product.pno1 = Replaceoutdetail.pno1) INNER JOIN Replaceout ON Replaceoutdetail.invno = Replaceout.invno " & _
               "Where Replaceout.Invdate < #" & p_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
               "Replaceoutdetail.Batchno,Replaceoutdetail.Expdate,Replaceoutdetail.Mrp,Product.Groupname,Replaceoutdetail.Pno1"

        p_stk13 = "SELECT '12' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
               "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
               "Shortagedetail.Batchno As Batchno,Shortagedetail.Expdate As Expdate, Sum(Shortagedetail.quantity) As Qty, Sum(Shortagedetail.freequantity) As Free, Sum(Shortagedetail.quantity * Shortagedetail.rate) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Shortagedetail.Pno1 And Ltrim(rtrim(Stock.Batchno)) = Ltrim(Rtrim(Shortagedetail.Batchno))) As Rate,Shortagedetail.Mrp As Mrp " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Shortagedetail ON product.pno1 = Shortagedetail.pno1) INNER JOIN Shortage ON Shortagedetail.invno = Shortage.invno " & _
               "Where Shortage.Invdate < #" & p_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
               "Shortagedetail.Batchno,Shortagedetail.Expdate,Shortagedetail.Mrp,Product.Groupname,Shortagedetail.Pno1"

        p_stk14 = "SELECT '13' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
               "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
               "Surplusdetail.Batchno As Batchno,Surplusdetail.Expdate As Expdate, Sum(Surplusdetail.quantity) As Qty, Sum(Surplusdetail.freequantity) As Free, Sum(Surplusdetail.quantity * Surplusdetail.rate) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Surplusdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Surplusdetail.Batchno))) As Rate,Surplusdetail.Mrp As Mrp " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Surplusdetail ON product.pno1 = Surplusdetail.pno1) INNER JOIN Surplus ON Surplusdetail.invno = Surplus.invno " & _
               "Where Surplus.Invdate < #" & p_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
               "Surplusdetail.Batchno,Surplusdetail.Expdate,Surplusdetail.Mrp,Product.Groupname,Surplusdetail.Pno1"

        p_stk15 = "SELECT '14' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
              "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
              "Breakagedetail.Batchno As Batchno,Breakagedetail.Expdate As Expdate, Sum(Breakagedetail.quantity) As Qty, Sum(Breakagedetail.freequantity) As Free, Sum(Breakagedetail.quantity * Breakagedetail.rate) As Amount," & _
              "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Breakagedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(rtrim(Breakagedetail.Batchno))) As Rate,Breakagedetail.Mrp As Mrp " & _
              " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Breakagedetail ON product.pno1 = Breakagedetail.pno1) INNER JOIN Breakage ON Breakagedetail.invno = Breakage.invno " & _
              "Where Breakage.Invdate < #" & p_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
              "Breakagedetail.Batchno,Breakagedetail.Expdate,Breakagedetail.Mrp,Product.Groupname,Breakagedetail.Pno1"

        P_stk17 = "SELECT '15' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
             "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
             "Holddetail.Batchno As Batchno,Holddetail.Expdate As Expdate, Sum(Holddetail.quantity) As Qty, Sum(Holddetail.freequantity) As Free, Sum(Holddetail.quantity * Holddetail.rate) As Amount," & _
             "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Holddetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(rtrim(Holddetail.Batchno))) As Rate,Holddetail.Mrp As Mrp " & _
             " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Holddetail ON product.pno1 = Holddetail.pno1) INNER JOIN Hold ON Holddetail.invno = Hold.invno" & _
             " Where Hold.Invdate < #" & p_Dt1 & "# Group By product.pname,product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
             "Holddetail.Batchno,Holddetail.Expdate,Holddetail.Mrp,Product.Groupname,Holddetail.Pno1"

        P_stk18 = "SELECT '16' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
            "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
            "Releasedetail.Batchno As Batchno,Releasedetail.Expdate As Expdate, Sum(Releasedetail.quantity) As Qty, Sum(Releasedetail.freequantity) As Free, Sum(Releasedetail.quantity * Releasedetail.rate) As Amount," & _
            "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Releasedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Releasedetail.Batchno))) As Rate,Releasedetail.Mrp As Mrp " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Releasedetail ON product.pno1 = Releasedetail.pno1) INNER JOIN Release ON Releasedetail.invno = Release.invno" & _
            " Where Release.Invdate < #" & p_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
            "Releasedetail.Batchno,Releasedetail.Expdate,Releasedetail.Mrp,Product.Groupname,Releasedetail.Pno1"

        p_stk19 = "SELECT '17' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
            "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
            "Debitdetail.Batchno As Batchno,Debitdetail.Expdate As Expdate, Sum(Debitdetail.quantity) As Qty, Sum(Debitdetail.quantityfree) As Free, Sum(Debitdetail.Amount - Debitdetail.discount) As Amount," & _
            "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Debitdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Debitdetail.Batchno))) As Rate,Debitdetail.Mrp As Mrp " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Debitdetail ON product.pno1 = Debitdetail.pno1) INNER JOIN Debit ON Debitdetail.creditno = Debit.creditno" & _
            " Where Debitdetail.Status = 'F' And Debit.Creditdate < #" & p_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
            "Debitdetail.Batchno,Debitdetail.Expdate,Debitdetail.Mrp,Product.Groupname,Debitdetail.Pno1"

        p_stk20 = "SELECT '18' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
            "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
            "Salesreturndetail.Batchno As Batchno,Salesreturndetail.Expdate As Expdate, Sum(Salesreturndetail.quantity) As Qty , Sum(Salesreturndetail.quantityfree) As Free, Sum(Salesreturndetail.quantity * Salesreturndetail.rate1 - Salesreturndetail.discount) As Amount," & _
            "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Salesreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Salesreturndetail.Batchno))) As Rate,Salesreturndetail.Mrp As Mrp " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Salesreturndetail ON product.pno1 = Salesreturndetail.pno1) INNER JOIN sale ON Salesreturndetail.Creditno = sale.invno" & _
            " Where Salesreturndetail.Status = 'F' And Sale.Invdate < #" & p_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
            "Salesreturndetail.Batchno,Salesreturndetail.Expdate,Salesreturndetail.Mrp,Product.Groupname,Salesreturndetail.Pno1"

        p_stk21 = "SELECT '19' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
           "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
           "Packreturndetail.Batchno As Batchno,Packreturndetail.Expdate As Expdate, Sum(Packreturndetail.quantity) As Qty, Sum(Packreturndetail.quantityfree) As Free, Sum(Packreturndetail.quantity * Packreturndetail.rate1 - Packreturndetail.discount) As Amount," & _
           "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Packreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packreturndetail.Batchno))) As Rate,Packreturndetail.Mrp As Mrp " & _
           " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packreturndetail ON product.pno1 = Packreturndetail.pno1) INNER JOIN Pack ON Packreturndetail.Creditno = Pack.invno" & _
           " Where Packreturndetail.Status = 'F' And Pack.Invdate < #" & p_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
           "Packreturndetail.Batchno,Packreturndetail.Expdate,Packreturndetail.Mrp,Product.Groupname,Packreturndetail.Pno1"

        p_stk22 = "SELECT '20' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
           "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
           "TinReturnDetail.Batchno As Batchno,TinReturnDetail.Expdate As Expdate, Sum(TinReturnDetail.quantity) As Qty, Sum(TinReturnDetail.quantityfree) As Free, Sum(TinReturnDetail.quantity * TinReturnDetail.rate1 - TinReturnDetail.discount) As Amount," & _
           "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Tinreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Tinreturndetail.Batchno))) As Rate,TinReturnDetail.Mrp As Mrp " & _
           " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN TinReturnDetail ON product.pno1 = TinReturnDetail.pno1) INNER JOIN Transferin ON TinReturnDetail.Creditno = Transferin.Sno" & _
           " Where Tinreturndetail.Status = 'F' And Transferin.Sdate < #" & p_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
           "TinReturnDetail.Batchno,TinReturnDetail.Expdate,TinReturnDetail.Mrp,Product.Groupname,Tinreturndetail.Pno1"

        p_stk23 = "SELECT '21' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
           "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
           "toutreturndetail.Batchno As Batchno,toutreturndetail.Expdate As Expdate, Sum(toutreturndetail.quantity) As Qty, Sum(toutreturndetail.quantityfree) As Free, Sum(toutreturndetail.quantity * toutreturndetail.rate1 - toutreturndetail.discount) As Amount," & _
           "(Select " & P_SRS & " From Stock Where Stock.Pno1 = toutreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(toutreturndetail.Batchno))) As Rate,toutreturndetail.Mrp As Mrp " & _
           " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN toutreturndetail ON product.pno1 = toutreturndetail.pno1) INNER JOIN Transferout ON toutreturndetail.Creditno = Transferout.invno" & _
           " Where toutreturndetail.Status = 'F' And Transferout.Invdate < #" & p_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
           "toutreturndetail.Batchno,toutreturndetail.Expdate,toutreturndetail.Mrp,Product.Groupname,Toutreturndetail.Pno1"

        p_stk24 = "SELECT '22' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
           "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
           "PurReturnDetail.Batchno As Batchno,PurReturnDetail.Expdate As Expdate, Sum(PurReturnDetail.quantity) As Qty, Sum(PurReturnDetail.quantityfree) As Free, Sum(PurReturnDetail.quantity * PurReturnDetail.rate1 - PurReturnDetail.discount) As Amount," & _
           "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Purreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purreturndetail.Batchno))) As Rate,PurReturnDetail.Mrp As Mrp " & _
           " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN PurReturnDetail ON product.pno1 = PurReturnDetail.pno1) INNER JOIN Purchase ON PurReturnDetail.Creditno = Purchase.Sno" & _
           " Where Purreturndetail.Status = 'F' And Purchase.Sdate < #" & p_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
           "PurReturnDetail.Batchno,PurReturnDetail.Expdate,PurReturnDetail.Mrp,Product.Groupname,Purreturndetail.Pno1"
        '-----------------------------------------------------------------------------------------------------------------------
        P_Stk7 = "SELECT '23' As Type2,'1' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
                "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
                " Purchasedetail.Batchno As Batchno,Purchasedetail.Expdate As Expdate,Sum(Purchasedetail.Qtybilled) As Qty, Sum(Purchasedetail.qtyfree + Purchasedetail.qtyRepl) As Free," & _
                " Sum(Format((Purchasedetail.Total + Purchasedetail.ExciseCstAmt - Purchasedetail.discountamount),'########0.00')) As Amount," & _
                "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Purchasedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purchasedetail.Batchno))) As Rate,Purchasedetail.Mrp As Mrp " & _
                " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Purchasedetail ON product.pno1 = Purchasedetail.pno1) INNER JOIN Purchase ON Purchasedetail.Sno = Purchase.Sno " & _
                "Where Purchase.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
                "Purchasedetail.Batchno,Purchasedetail.Expdate,Purchasedetail.Mrp,Product.Groupname,Purchasedetail.Pno1"

        P_Cur1 = "SELECT '24' As Type2,'1' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
                                "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
                                 " Transferindetail.Batchno As Batchno,Transferindetail.Expdate As Expdate,Sum(Transferindetail.Qtybilled) As Qty," & _
                                " Sum(Transferindetail.qtyfree + Transferindetail.qtyRepl) As Free, Sum(Format((Transferindetail.Total + Transferindetail.ExciseCstAmt - Transferindetail.discountamount),'########0.00')) As Amount," & _
                                        "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Transferindetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Transferindetail.Batchno))) As Rate,Transferindetail.Mrp As Mrp" & _
                                        " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferindetail ON product.pno1 = Transferindetail.pno1) INNER JOIN Transferin ON Transferindetail.Sno = Transferin.Sno " & _
                                        " Where Transferin.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And PostingInAccount=True Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
                                         "Transferindetail.Batchno,Transferindetail.Expdate,Transferindetail.Mrp,Product.Groupname,Transferindetail.Pno1"

        P_Cur2 = "SELECT '25' As Type2,'2' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
         "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
         " Saledetail.Batchno As Batchno,Saledetail.Expdate As Expdate,Sum(saledetail.quantity) As Qty, Sum(saledetail.freequantity + saledetail.RepQty) As Free," & _
         " Sum(saledetail.Amount - saledetail.discount) As Amount," & _
         "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Saledetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Saledetail.Batchno))) As Rate,Saledetail.Mrp As Mrp " & _
         " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN saledetail ON product.pno1 = saledetail.pno1) INNER JOIN sale ON saledetail.invno = sale.invno " & _
         "Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
         "Saledetail.Batchno,Saledetail.Expdate,Saledetail.Mrp,Product.Groupname,Saledetail.Pno1"

        P_Cur3 = "SELECT '26' As Type2,'2' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
                 "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
                 " Transferoutdetail.Batchno As Batchno,Transferoutdetail.Expdate As Expdate,Sum(Transferoutdetail.quantity) As Qty, Sum(Transferoutdetail.freequantity + Transferoutdetail.RepQty) As Free, Sum(Transferoutdetail.Amount - Transferoutdetail.discount) As Amount," & _
                "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Transferoutdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Transferoutdetail.Batchno))) As Rate,Transferoutdetail.Mrp As Mrp" & _
                 " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferoutdetail ON product.pno1 = Transferoutdetail.pno1) INNER JOIN Transferout ON Transferoutdetail.invno = Transferout.invno " & _
                " Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And PostingInAccount = True Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
                 "Transferoutdetail.Batchno,Transferoutdetail.Expdate,Transferoutdetail.Mrp,Product.Groupname,Transferoutdetail.Pno1"

        P_Cur4 = "SELECT '27' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
                 "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
                 " Packdetail.Batchno As Batchno,Packdetail.Expdate As Expdate,Sum(Packdetail.quantity - Packdetail.ConvQty) As Qty, Sum(Packdetail.freequantity + Packdetail.RepQty) As Free, Sum(Packdetail.quantity * Packdetail.rate - Packdetail.discount) As Amount," & _
                "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Packdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packdetail.Batchno))) As Rate,Packdetail.Mrp As Mrp " & _
                 " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packdetail ON product.pno1 = Packdetail.pno1) INNER JOIN Pack ON Packdetail.invno = Pack.invno " & _
                "Where Pack.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
                 "Packdetail.Batchno,Packdetail.Expdate,Packdetail.Mrp,Product.Groupname,Packdetail.Pno1"

        P_Cur5 = "SELECT '28' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
                "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
                " Sampledetail.Batchno As Batchno,Sampledetail.Expdate As Expdate,Sum(Sampledetail.quantity) As Qty, Sum(Sampledetail.freequantity) As Free," & _
                " Sum(Sampledetail.quantity * Sampledetail.rate - Sampledetail.discount) As Amount," & _
                "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Sampledetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Sampledetail.Batchno))) As Rate,Sampledetail.Mrp As Mrp " & _
                " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Sampledetail ON product.pno1 = Sampledetail.pno1) INNER JOIN Sample ON Sampledetail.invno = Sample.invno " & _
                "Where Sample.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
                "Sampledetail.Batchno,Sampledetail.Expdate,Sampledetail.Mrp,Product.Groupname,Sampledetail.Pno1"

        P_Cur6 = "SELECT '29' As Type2,'3' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
                           "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
                            " Challandetail.Batchno As Batchno,Challandetail.Expdate As Expdate,Sum(Challandetail.Qtybilled - Challandetail.ConvQty) As Qty, Sum(Challandetail.qtyfree + Challandetail.qtyRepl) As Free," & _
                            " Sum(Challandetail.Qtybilled * Challandetail.Purchaserate - Challandetail.discountamount) As Amount," & _
                            "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Challandetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Challandetail.Batchno))) As Rate,Challandetail.Mrp As Mrp  " & _
                            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Challandetail ON product.pno1 = Challandetail.pno1) INNER JOIN Challan ON Challandetail.Sno = Challan.Sno " & _
                            "Where Challan.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
                            "Challandetail.Batchno,Challandetail.Expdate,Challandetail.Mrp,Product.Groupname,Challandetail.Pno1"

        P_Cur7 = "SELECT '30' As Type2,'3' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
                             "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
                             " Creditdetail.Batchno As Batchno,Creditdetail.Expdate As Expdate,Sum(creditdetail.quantity) As Qty, Sum(creditdetail.quantityfree) As Free, Sum(creditdetail.Amount - creditdetail.discount) As Amount," & _
                            "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Creditdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Creditdetail.Batchno))) As Rate,Creditdetail.Mrp As Mrp " & _
                             " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN creditdetail ON product.pno1 = creditdetail.pno1) INNER JOIN credit ON creditdetail.creditno = credit.creditno " & _
                             "Where Creditdetail.Status = 'F' And Credit.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
                             "Creditdetail.Batchno,Creditdetail.Expdate,Creditdetail.Mrp,Product.Groupname,Creditdetail.Pno1"

        P_Cur8 = "SELECT '31' As Type2,'3' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
           "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
           " Replaceindetail.Batchno As Batchno,Replaceindetail.Expdate As Expdate,Sum(Replaceindetail.quantity) As Qty, Sum(Replaceindetail.quantityfree) As Free, Sum(Replaceindetail.quantity * Replaceindetail.rate1 - Replaceindetail.discount) As Amount," & _
           "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Replaceindetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceindetail.Batchno))) As Rate,Replaceindetail.Mrp As Mrp" & _
           " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceindetail ON product.pno1 = Replaceindetail.pno1) INNER JOIN Replacein ON Replaceindetail.creditno = Replacein.creditno " & _
           " Where Replaceindetail.Status = 'F' And Replacein.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
           "Replaceindetail.Batchno,Replaceindetail.Expdate,Replaceindetail.Mrp,Product.Groupname,Replaceindetail.Pno1"

        P_Cur9 = "SELECT '32' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
               "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
               " Replaceoutdetail.Batchno As Batchno,Replaceoutdetail.Expdate As Expdate,Sum(Replaceoutdetail.quantity) As Qty, Sum(Replaceoutdetail.freequantity) As Free, Sum(Replaceoutdetail.quantity * Replaceoutdetail.rate - Replaceoutdetail.discount) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Replaceoutdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceoutdetail.Batchno))) As Rate,Replaceoutdetail.Mrp As Mrp" & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceoutdetail ON product.pno1 = Replaceoutdetail.pno1) INNER JOIN Replaceout ON Replaceoutdetail.invno = Replaceout.invno " & _
               " Where Replaceout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
               "Replaceoutdetail.Batchno,Replaceoutdetail.Expdate,Replaceoutdetail.Mrp,Product.Groupname,Replaceoutdetail.Pno1"

        P_Cur10 = "SELECT '33' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
               "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
               " Shortagedetail.Batchno As Batchno,Shortagedetail.Expdate As Expdate,Sum(Shortagedetail.quantity) As Qty, Sum(Shortagedetail.freequantity) As Free, Sum(Shortagedetail.quantity * Shortagedetail.rate) As Amount," & _
               "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Shortagedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Shortagedetail.Batchno))) As Rate,Shortagedetail.Mrp As Mrp " & _
               " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Shortagedetail ON product.pno1 = Shortagedetail.pno1) INNER JOIN Shortage ON Shortagedetail.invno = Shortage.invno " & _
               "Where Shortage.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
               "Shortagedetail.Batchno,Shortagedetail.Expdate,Shortagedetail.Mrp,Product.Groupname,Shortagedetail.Pno1"

        P_Cur11 = "SELECT '34' As Type2,'3' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
                "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
                " Surplusdetail.Batchno As Batchno,Surplusdetail.Expdate As Expdate,Sum(Surplusdetail.quantity) As Qty, Sum(Surplusdetail.freequantity) As Free, Sum(Surplusdetail.quantity * Surplusdetail.rate) As Amount," & _
                "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Surplusdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Surplusdetail.Batchno))) As Rate,Surplusdetail.Mrp As Mrp " & _
                " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Surplusdetail ON product.pno1 = Surplusdetail.pno1) INNER JOIN Surplus ON Surplusdetail.invno = Surplus.invno " & _
                "Where Surplus.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
                "Surplusdetail.Batchno,Surplusdetail.Expdate,Surplusdetail.Mrp,Product.Groupname,Surplusdetail.Pno1"

        P_Cur12 = "SELECT '35' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
             "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
             " Breakagedetail.Batchno As Batchno,Breakagedetail.Expdate As Expdate,Sum(Breakagedetail.quantity) As Qty, Sum(Breakagedetail.freequantity) As Free, Sum(Breakagedetail.quantity * Breakagedetail.rate) As Amount," & _
             "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Breakagedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Breakagedetail.Batchno))) As Rate,Breakagedetail.Mrp As Mrp " & _
             " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Breakagedetail ON product.pno1 = Breakagedetail.pno1) INNER JOIN Breakage ON Breakagedetail.invno = Breakage.invno " & _
             "Where Breakage.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
             "Breakagedetail.Batchno,Breakagedetail.Expdate,Breakagedetail.Mrp,Product.Groupname,Breakagedetail.Pno1"

        P_Cur13 = "SELECT '36' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
             "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
             " Holddetail.Batchno As Batchno,Holddetail.Expdate As Expdate,Sum(Holddetail.quantity) As Qty, Sum(Holddetail.freequantity) As Free, Sum(Holddetail.quantity * Holddetail.rate) As Amount," & _
             "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Holddetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Holddetail.Batchno))) As Rate,Holddetail.Mrp As Mrp " & _
             " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Holddetail ON product.pno1 = Holddetail.pno1) INNER JOIN Hold ON Holddetail.invno = Hold.invno" & _
             " Where Hold.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
             "Holddetail.Batchno,Holddetail.Expdate,Holddetail.Mrp,Product.Groupname,Holddetail.Pno1"

        P_Cur14 = "SELECT '37' As Type2,'3' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
           "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
           " Releasedetail.Batchno As Batchno,Releasedetail.Expdate As Expdate,Sum(Releasedetail.quantity) As Qty, Sum(Releasedetail.freequantity) As Free, Sum(Releasedetail.quantity * Releasedetail.rate) As Amount," & _
           "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Releasedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Releasedetail.Batchno))) As Rate,Releasedetail.Mrp As Mrp " & _
           " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Releasedetail ON product.pno1 = Releasedetail.pno1) INNER JOIN Release ON Releasedetail.invno = Release.invno" & _
           " Where Release.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
           "Releasedetail.Batchno,Releasedetail.Expdate,Releasedetail.Mrp,Product.Groupname,Releasedetail.Pno1"

        P_Cur15 = "SELECT '38' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
            "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
            " Debitdetail.Batchno As Batchno,Debitdetail.Expdate As Expdate,Sum(Debitdetail.quantity) As Qty, Sum(Debitdetail.quantityfree) As Free, Sum(Debitdetail.Amount - Debitdetail.discount) As Amount," & _
            "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Debitdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Debitdetail.Batchno))) As Rate,Debitdetail.Mrp As Mrp " & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Debitdetail ON product.pno1 = Debitdetail.pno1) INNER JOIN Debit ON Debitdetail.creditno = Debit.creditno" & _
            " Where Debitdetail.Status = 'F' And Debit.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
            "Debitdetail.Batchno,Debitdetail.Expdate,Debitdetail.Mrp,Product.Groupname,Debitdetail.Pno1"

        P_Cur16 = "SELECT '39' As Type2,'3' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
            "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
            "Salesreturndetail.Batchno As Batchno,Salesreturndetail.Expdate As Expdate, Sum(Salesreturndetail.quantity) As Qty , Sum(Salesreturndetail.quantityfree) As Free, Sum(Salesreturndetail.quantity * Salesreturndetail.rate1 - Salesreturndetail.discount) As Amount," & _
            "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Salesreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Salesreturndetail.Batchno))) As Rate,Salesreturndetail.Mrp As Mrp" & _
            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Salesreturndetail ON product.pno1 = Salesreturndetail.pno1) INNER JOIN sale ON Salesreturndetail.Creditno = sale.invno " & _
            " Where Salesreturndetail.Status = 'F' And Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
            "Salesreturndetail.Batchno,Salesreturndetail.Expdate,Salesreturndetail.Mrp,Product.Groupname,Salesreturndetail.Pno1"

        P_Cur17 = "SELECT '40' As Type2,'3' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
          "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
          "Packreturndetail.Batchno As Batchno,Packreturndetail.Expdate As Expdate, Sum(Packreturndetail.quantity) As Qty, Sum(Packreturndetail.quantityfree) As Free, Sum(Packreturndetail.quantity * Packreturndetail.rate1 - Packreturndetail.discount) As Amount," & _
          "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Packreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packreturndetail.Batchno))) As Rate,Packreturndetail.Mrp As Mrp " & _
          " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packreturndetail ON product.pno1 = Packreturndetail.pno1) INNER JOIN Pack ON Packreturndetail.Creditno = Pack.invno" & _
          " Where Packreturndetail.Status = 'F' And Pack.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
          "Packreturndetail.Batchno,Packreturndetail.Expdate,Packreturndetail.Mrp,Product.Groupname,Packreturndetail.Pno1"

        P_Cur18 = "SELECT '41' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
           "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
           "TinReturnDetail.Batchno As Batchno,TinReturnDetail.Expdate As Expdate, Sum(TinReturnDetail.quantity) As Qty, Sum(TinReturnDetail.quantityfree) As Free, Sum(TinReturnDetail.quantity * TinReturnDetail.rate1 - TinReturnDetail.discount) As Amount," & _
           "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Tinreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Tinreturndetail.Batchno))) As Rate,TinReturnDetail.Mrp As Mrp " & _
           " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN TinReturnDetail ON product.pno1 = TinReturnDetail.pno1) INNER JOIN Transferin ON TinReturnDetail.Creditno = Transferin.Sno" & _
           " Where Tinreturndetail.Status = 'F' And Transferin.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And PostingInAccount=True Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
           "TinReturnDetail.Batchno,TinReturnDetail.Expdate,TinReturnDetail.Mrp,Product.Groupname,Tinreturndetail.Pno1"

        P_Cur19 = "SELECT '42' As Type2,'3' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
           "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
           "toutreturndetail.Batchno As Batchno,toutreturndetail.Expdate As Expdate, Sum(toutreturndetail.quantity) As Qty, Sum(toutreturndetail.quantityfree) As Free, Sum(toutreturndetail.quantity * toutreturndetail.rate1 - toutreturndetail.discount) As Amount," & _
           "(Select " & P_SRS & " From Stock Where Stock.Pno1 = toutreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(toutreturndetail.Batchno))) As Rate,toutreturndetail.Mrp As Mrp" & _
           " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN toutreturndetail ON product.pno1 = toutreturndetail.pno1) INNER JOIN Transferout ON toutreturndetail.Creditno = Transferout.invno " & _
           " Where toutreturndetail.Status = 'F' And Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And PostingInAccount=True Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
           "toutreturndetail.Batchno,toutreturndetail.Expdate,toutreturndetail.Mrp,Product.Groupname,Toutreturndetail.Pno1"

        P_Cur20 = "SELECT '43' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases," & _
           "Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName," & _
           "PurReturnDetail.Batchno As Batchno,PurReturnDetail.Expdate As Expdate, Sum(PurReturnDetail.quantity) As Qty, Sum(PurReturnDetail.quantityfree) As Free, Sum(PurReturnDetail.quantity * PurReturnDetail.rate1 - PurReturnDetail.discount) As Amount," & _
           "(Select " & P_SRS & " From Stock Where Stock.Pno1 = Purreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purreturndetail.Batchno))) As Rate,PurReturnDetail.Mrp As Mrp" & _
           " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN PurReturnDetail ON product.pno1 = PurReturnDetail.pno1) INNER JOIN Purchase ON PurReturnDetail.Creditno = Purchase.Sno " & _
           " Where Purreturndetail.Status = 'F' And Purchase.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1," & _
           "PurReturnDetail.Batchno,PurReturnDetail.Expdate,PurReturnDetail.Mrp,Product.Groupname,Purreturndetail.Pno1"


        '------------------------------------------------------------------------------------------------------------------------------



        '-------------------------------------------------------------------------------------------------------------------------------

        If P_RTYPE = 1 Then
            P_sql = "" & P_Stk3 & " UNION " & P_Stk6 & " UNION " & P_Stk5 & " UNION " & P_stk9 & "  UNION " & P_stk10 & "  UNION " & P_stk11 & "  UNION " & P_stk16 & "  UNION " & _
                    P_stk12 & "  UNION " & p_stk13 & "  UNION " & p_stk14 & "  UNION " & p_stk15 & "  UNION " & P_stk17 & "  UNION " & P_stk18 & "  UNION " & _
                    p_stk19 & " UNION " & p_stk20 & " UNION " & p_stk21 & " UNION " & p_stk24 & ""
            P_Csv = "" & P_Stk7 & " UNION " & P_Stk7 & " UNION " & P_Cur2 & " UNION " & P_Cur4 & " UNION " & P_Cur5 & "  UNION " & P_Cur6 & "  UNION " & P_Cur7 & "  UNION " & P_Cur8 & "  UNION " & _
                    P_Cur9 & "  UNION " & P_Cur10 & "  UNION " & P_Cur11 & "  UNION " & P_Cur12 & "  UNION " & P_Cur13 & "  UNION " & P_Cur14 & "  UNION " & _
                    P_Cur15 & " UNION " & P_Cur16 & " UNION " & P_Cur17 & " UNION " & P_Cur20 & ""
        ElseIf P_RTYPE = 2 Then
            P_sql = "" & P_Stk4 & " UNION " & P_Stk8 & " UNION " & P_Stk5 & " UNION " & P_stk9 & "  UNION " & P_stk10 & "  UNION " & P_stk11 & "  UNION " & P_stk16 & "  UNION " & _
                    P_stk12 & "  UNION " & p_stk13 & "  UNION " & p_stk14 & "  UNION " & p_stk15 & "  UNION " & P_stk17 & "  UNION " & P_stk18 & "  UNION " & _
                    p_stk19 & " UNION " & p_stk21 & " UNION " & p_stk22 & " UNION " & p_stk23 & ""
            P_Csv = "" & P_Cur1 & " UNION " & P_Cur3 & " UNION " & P_Cur4 & " UNION " & P_Cur5 & "  UNION " & P_Cur6 & "  UNION " & P_Cur7 & "  UNION " & P_Cur8 & "  UNION " & _
                    P_Cur9 & "  UNION " & P_Cur10 & "  UNION " & P_Cur11 & "  UNION " & P_Cur12 & "  UNION " & P_Cur13 & "  UNION " & P_Cur14 & "  UNION " & _
                    P_Cur15 & " UNION " & P_Cur17 & " UNION " & P_Cur18 & " UNION " & P_Cur19 & ""
        ElseIf P_RTYPE = 3 Then
            P_sql = "" & P_Stk3 & " UNION " & P_Stk4 & " UNION " & P_Stk6 & " UNION " & P_Stk8 & " UNION " & P_Stk5 & " UNION " & P_stk9 & "  UNION " & P_stk10 & "  UNION " & P_stk11 & "  UNION " & P_stk16 & "  UNION " & _
                    P_stk12 & "  UNION " & p_stk13 & "  UNION " & p_stk14 & "  UNION " & p_stk15 & "  UNION " & P_stk17 & "  UNION " & P_stk18 & "  UNION " & _
                    p_stk19 & " UNION " & p_stk20 & " UNION " & p_stk21 & " UNION " & p_stk22 & " UNION " & p_stk23 & " UNION " & p_stk24 & ""
            P_Csv = "" & P_Stk7 & " UNION " & P_Cur1 & " UNION " & P_Cur2 & " UNION " & P_Cur3 & " UNION " & P_Cur4 & " UNION " & P_Cur5 & "  UNION " & P_Cur6 & "  UNION " & P_Cur7 & "  UNION " & P_Cur8 & "  UNION " & _
                    P_Cur9 & "  UNION " & P_Cur10 & "  UNION " & P_Cur11 & "  UNION " & P_Cur12 & "  UNION " & P_Cur13 & "  UNION " & P_Cur14 & "  UNION " & _
                    P_Cur15 & " UNION " & P_Cur16 & " UNION " & P_Cur17 & " UNION " & P_Cur18 & " UNION " & P_Cur19 & " UNION " & P_Cur20 & ""
        End If
        '-------------------------------------------------------------------------------------------------------------------
        '-------------------------------------------------------------------------------------------------------------------
        If P_Rt10 = 1 Then
            StockReportSummarySql_100909ForClosing = "" & P_Stk1 & " UNION " & P_Stk2 & " UNION " & P_sql & " UNION " & P_Csv & ""
        Else
            StockReportSummarySql_100909ForClosing = "" & P_Stk2 & " UNION " & P_sql & " UNION " & P_Csv & ""
        End If
    End Function

End Module
