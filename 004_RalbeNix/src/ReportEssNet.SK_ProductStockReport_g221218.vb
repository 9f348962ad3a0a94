Partial Public Class ReportEssNet

    Public Sub SK_ProductStockReport_g221218(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal t_type As Object, ByVal P_Hd As String, ByVal P_SRS1 As Object, ByVal LoginOperator As String, ByVal RptMenuPath As String, ByVal RptLegend As String)
        On Error Resume Next
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim ST, ST1, cb, sTmpQry, tmpQry, tmpQry1, ss, ss1, ss2, ss3, ss4, ss5, ss6, ss7 As String
        Dim ss8, ss9, ss10 As String, dd, aa, aa1, aa2, aa3, bb As String, bl3 As String, ff, gg As String, ff1 As String
        Dim bl1, bl1a, bl2, bl3a, bl3b, bl3d, bl3e, bl4, bl5, bl6, bl7, bl8, bl9, bl10 As String
        Dim dl1, dl2, dl3, dl4, dl5, dl6, dl7 As String
        Dim Pb2, Pb3, strOperator, strMenuPath As String
        Dim qlp, qla, lnopstock, lnsale, str1, Lnstock1, lnsalerate, lnpurrate, zc As Double
        Dim totsale1, totclstk1, totclamt1, totclamt2, totopamt1, totopamt2, totamt1, totamt2 As Double
        Dim rw, rw1, k, rv, sno, pcnt, p2 As Integer
        Dim i, j As Object
        Dim tmprs As New ADODB.Recordset


        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.text = "Comparative Analysis, Stock Report (Transacted Product)"
        myform.Label3.text = P_Hd & " From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        With myform

            tmpQry = "Select Max(Sta.Entdate) From Stock As Sta Where Sta.Pno1 = Stock.Pno1 And Sta.Entdate < #" & p_Dt2 & "#"
            sTmpQry = "Select " & P_SRS1 & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Entdate = (" & tmpQry & ")"


            ss = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Sale.Invdate As Sdate, Sum(saledetail.quantity + saledetail.freequantity) As Qty, Sum(saledetail.Amount - Saledetail.discount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN saledetail ON product.pno1 = saledetail.pno1) INNER JOIN sale ON saledetail.invno = sale.invno Where   Sale.Invdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Sale.Invdate"
            ss1 = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Pack.Invdate As Sdate, Sum(Packdetail.quantity + Packdetail.freequantity) As Qty, Sum(Packdetail.quantity * Packdetail.rate - Packdetail.discount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packdetail ON product.pno1 = Packdetail.pno1) INNER JOIN Pack ON Packdetail.invno = Pack.invno Where Pack.Invdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Pack.Invdate"
            ss2 = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Sample.Invdate As Sdate, Sum(Sampledetail.quantity + Sampledetail.freequantity) As Qty, Sum(Sampledetail.quantity * Sampledetail.rate - Sampledetail.discount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Sampledetail ON product.pno1 = Sampledetail.pno1) INNER JOIN Sample ON Sampledetail.invno = Sample.invno Where Sample.Invdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Sample.Invdate"
            ss3 = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Purchase.Sdate As Sdate, Sum(Purchasedetail.Qtybilled + Purchasedetail.qtyfree) As Qty, Sum(Purchasedetail.Total + Purchasedetail.ExciseCstAmt - Purchasedetail.discountamount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Purchasedetail ON product.pno1 = Purchasedetail.pno1) INNER JOIN Purchase ON Purchasedetail.Sno = Purchase.Sno Where Purchase.Sdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Purchase.Sdate"
            ss4 = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Challan.Sdate As Sdate, Sum(Challandetail.Qtybilled + Challandetail.qtyfree) As Qty, Sum(Challandetail.Qtybilled * Challandetail.Purchaserate - Challandetail.discountamount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Challandetail ON product.pno1 = Challandetail.pno1) INNER JOIN Challan ON Challandetail.Sno = Challan.Sno Where Challan.Sdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Challan.Sdate"
            ss5 = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Credit.Creditdate As Sdate, Sum(creditdetail.quantity + creditdetail.quantityfree) As Qty, Sum(creditdetail.Amount - creditdetail.discount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN creditdetail ON product.pno1 = creditdetail.pno1) INNER JOIN credit ON creditdetail.creditno = credit.creditno Where Creditdetail.Status = 'F' And Credit.Creditdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Credit.Creditdate"
            ss6 = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Transferin.Sdate As Sdate, Sum(Transferindetail.Qtybilled + Transferindetail.qtyfree) As Qty, Sum(Transferindetail.Total + Transferindetail.ExciseCstAmt - Transferindetail.discountamount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferindetail ON product.pno1 = Transferindetail.pno1) INNER JOIN Transferin ON Transferindetail.Sno = Transferin.Sno Where Transferin.Sdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Transferin.Sdate"
            ss7 = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Transferout.Invdate As Sdate, Sum(Transferoutdetail.quantity + Transferoutdetail.freequantity) As Qty, Sum(Transferoutdetail.Amount-Transferoutdetail.discount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferoutdetail ON product.pno1 = Transferoutdetail.pno1) INNER JOIN Transferout ON Transferoutdetail.invno = Transferout.invno Where Transferout.Invdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Transferout.Invdate"
            ss8 = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Replacein.Creditdate As Sdate, Sum(Replaceindetail.quantity + Replaceindetail.quantityfree) As Qty, Sum(Replaceindetail.quantity * Replaceindetail.rate1 - Replaceindetail.discount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceindetail ON product.pno1 = Replaceindetail.pno1) INNER JOIN Replacein ON Replaceindetail.creditno = Replacein.creditno Where Replaceindetail.Status = 'F' And Replacein.Creditdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Replacein.Creditdate"
            ss9 = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Replaceout.Invdate As Sdate, Sum(Replaceoutdetail.quantity + Replaceoutdetail.freequantity) As Qty, Sum(Replaceoutdetail.quantity * Replaceoutdetail.rate - Replaceoutdetail.discount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceoutdetail ON product.pno1 = Replaceoutdetail.pno1) INNER JOIN Replaceout ON Replaceoutdetail.invno = Replaceout.invno Where Replaceout.Invdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Replaceout.Invdate"
            ss10 = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Shortage.Invdate As Sdate, Sum(Shortagedetail.quantity + Shortagedetail.freequantity) As Qty, Sum(Shortagedetail.quantity * Shortagedetail.rate) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Shortagedetail ON product.pno1 = Shortagedetail.pno1) INNER JOIN Shortage ON Shortagedetail.invno = Shortage.invno Where Shortage.Invdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Shortage.Invdate"
            dd = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Surplus.Invdate As Sdate, Sum(Surplusdetail.quantity + Surplusdetail.freequantity) As Qty, Sum(Surplusdetail.quantity * Surplusdetail.rate) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Surplusdetail ON product.pno1 = Surplusdetail.pno1) INNER JOIN Surplus ON Surplusdetail.invno = Surplus.invno Where Surplus.Invdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Surplus.Invdate"
            aa = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Breakage.Invdate As Sdate, Sum(Breakagedetail.quantity + Breakagedetail.freequantity) As Qty, Sum(Breakagedetail.quantity * Breakagedetail.rate) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Breakagedetail ON product.pno1 = Breakagedetail.pno1) INNER JOIN Breakage ON Breakagedetail.invno = Breakage.invno Where Breakage.Invdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Breakage.Invdate"
            bb = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Hold.Invdate As Sdate, Sum(Holddetail.quantity + Holddetail.freequantity) As Qty, Sum(Holddetail.quantity * Holddetail.rate) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Holddetail ON product.pno1 = Holddetail.pno1) INNER JOIN Hold ON Holddetail.invno = Hold.invno Where Hold.Invdate < #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Hold.Invdate"
            bl3 = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Release.Invdate As Sdate, Sum(Releasedetail.quantity + Releasedetail.freequantity) As Qty, Sum(Releasedetail.quantity * Releasedetail.rate) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Releasedetail ON product.pno1 = Releasedetail.pno1) INNER JOIN Release ON Releasedetail.invno = Release.invno Where Release.Invdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Release.Invdate"
            ff = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Debit.Creditdate As Sdate, Sum(Debitdetail.quantity + Debitdetail.quantityfree) As Qty, Sum(Debitdetail.Amount - Debitdetail.discount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Debitdetail ON product.pno1 = Debitdetail.pno1) INNER JOIN Debit ON Debitdetail.creditno = Debit.creditno Where Debitdetail.Status = 'F' And Debit.Creditdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Debit.Creditdate"
            gg = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Sale.Invdate As Sdate, Sum(Salesreturndetail.quantity+ Salesreturndetail.quantityfree) As Qty, Sum(Salesreturndetail.quantity * Salesreturndetail.rate1 - Salesreturndetail.discount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Salesreturndetail ON product.pno1 = Salesreturndetail.pno1) INNER JOIN sale ON Salesreturndetail.Creditno = sale.invno Where Sale.Invdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Sale.Invdate"
            ff1 = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Pack.Invdate As Sdate, Sum(PackReturndetail.quantity + PackReturndetail.quantityfree) As Qty, Sum(PackReturndetail.quantity * PackReturndetail.rate1 - PackReturndetail.discount ) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN PackReturndetail ON product.pno1 = PackReturndetail.pno1) INNER JOIN Pack ON PackReturndetail.Creditno = Pack.invno Where Pack.Invdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Pack.Invdate"
            aa1 = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Transferout.Invdate As Sdate, Sum(toutreturndetail.quantity + toutreturndetail.quantityfree) As Qty, Sum(toutreturndetail.quantity * toutreturndetail.rate1 - toutreturndetail.discount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN toutreturndetail ON product.pno1 = toutreturndetail.pno1) INNER JOIN Transferout ON toutreturndetail.Creditno = Transferout.invno Where Transferout.Invdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Transferout.Invdate"
            aa2 = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Purchase.Sdate As Sdate, Sum(PurReturnDetail.quantity + PurReturnDetail.quantityfree) As Qty, Sum(PurReturnDetail.quantity * PurReturnDetail.rate1 - PurReturnDetail.discount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN PurReturnDetail ON product.pno1 = PurReturnDetail.pno1) INNER JOIN Purchase ON PurReturnDetail.Creditno = Purchase.Sno Where Purchase.Sdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Purchase.Sdate "
            aa3 = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Transferin.Sdate As Sdate, Sum(TinReturnDetail.quantity + TinReturnDetail.quantityfree) As Qty, Sum(TinReturnDetail.quantity * TinReturnDetail.rate1 - TinReturnDetail.discount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN TinReturnDetail ON product.pno1 = TinReturnDetail.pno1) INNER JOIN Transferin ON TinReturnDetail.Creditno = Transferin.Sno Where Transferin.Sdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Transferin.Sdate"
            ST = ss & " UNION " & ss1 & " UNION " & ss2 & " UNION " & ss3 & " UNION " & ss4 & " UNION " & ss5 & " UNION " & ss6 & " UNION " & ss7 & " UNION " & ss8 & " UNION " & ss9 & " UNION " & ss10 & " UNION " & dd & " UNION " & aa & " UNION " & bb & " UNION " & bl3 & " UNION " & ff & " UNION " & gg & " UNION " & ff1 & " UNION " & aa1 & " UNION " & aa2 & " UNION " & aa3 & ""

            ss = "SELECT '1' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Sale.Invdate As Sdate, Sum(saledetail.quantity + saledetail.freequantity) As Qty, Sum(saledetail.Amount - Saledetail.discount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN saledetail ON product.pno1 = saledetail.pno1) INNER JOIN sale ON saledetail.invno = sale.invno Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Sale.Invdate"
            ss1 = "SELECT '2' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Pack.Invdate As Sdate, Sum(Packdetail.quantity + Packdetail.freequantity) As Qty, Sum(Packdetail.quantity * Packdetail.rate - Packdetail.discount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packdetail ON product.pno1 = Packdetail.pno1) INNER JOIN Pack ON Packdetail.invno = Pack.invno Where Pack.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Pack.Invdate"
            ss2 = "SELECT '3' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Sample.Invdate As Sdate, Sum(Sampledetail.quantity + Sampledetail.freequantity) As Qty, Sum(Sampledetail.quantity * Sampledetail.rate - Sampledetail.discount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Sampledetail ON product.pno1 = Sampledetail.pno1) INNER JOIN Sample ON Sampledetail.invno = Sample.invno Where Sample.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Sample.Invdate"
            ss3 = "SELECT '4' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Purchase.Sdate As Sdate, Sum(Purchasedetail.Qtybilled + Purchasedetail.qtyfree) As Qty, Sum(Purchasedetail.Total + Purchasedetail.ExciseCstAmt - Purchasedetail.discountamount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Purchasedetail ON product.pno1 = Purchasedetail.pno1) INNER JOIN Purchase ON Purchasedetail.Sno = Purchase.Sno Where Purchase.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Purchase.Sdate"
            ss4 = "SELECT '5' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Challan.Sdate As Sdate, Sum(Challandetail.Qtybilled + Challandetail.qtyfree) As Qty, Sum(Challandetail.Qtybilled * Challandetail.Purchaserate - Challandetail.discountamount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Challandetail ON product.pno1 = Challandetail.pno1) INNER JOIN Challan ON Challandetail.Sno = Challan.Sno Where Challan.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Challan.Sdate"
            ss5 = "SELECT '6' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Credit.Creditdate As Sdate, Sum(creditdetail.quantity + creditdetail.quantityfree) As Qty, Sum(creditdetail.Amount - creditdetail.discount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN creditdetail ON product.pno1 = creditdetail.pno1) INNER JOIN credit ON creditdetail.creditno = credit.creditno Where Creditdetail.Status = 'F' And Credit.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Credit.Creditdate"
            ss6 = "SELECT '7' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Transferin.Sdate As Sdate, Sum(Transferindetail.Qtybilled + Transferindetail.qtyfree) As Qty, Sum(Transferindetail.Total + Transferindetail.ExciseCstAmt - Transferindetail.discountamount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferindetail ON product.pno1 = Transferindetail.pno1) INNER JOIN Transferin ON Transferindetail.Sno = Transferin.Sno Where Transferin.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Transferin.Sdate"
            ss7 = "SELECT '8' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Transferout.Invdate As Sdate, Sum(Transferoutdetail.quantity + Transferoutdetail.freequantity) As Qty, Sum(Transferoutdetail.Amount-Transferoutdetail.discount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferoutdetail ON product.pno1 = Transferoutdetail.pno1) INNER JOIN Transferout ON Transferoutdetail.invno = Transferout.invno Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Transferout.Invdate"
            ss8 = "SELECT '9' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Replacein.Creditdate As Sdate, Sum(Replaceindetail.quantity + Replaceindetail.quantityfree) As Qty, Sum(Replaceindetail.quantity * Replaceindetail.rate1 - Replaceindetail.discount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceindetail ON product.pno1 = Replaceindetail.pno1) INNER JOIN Replacein ON Replaceindetail.creditno = Replacein.creditno Where Replaceindetail.Status = 'F' And Replacein.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Replacein.Creditdate"
            ss9 = "SELECT '91' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Replaceout.Invdate As Sdate, Sum(Replaceoutdetail.quantity + Replaceoutdetail.freequantity) As Qty, Sum(Replaceoutdetail.quantity * Replaceoutdetail.rate - Replaceoutdetail.discount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceoutdetail ON product.pno1 = Replaceoutdetail.pno1) INNER JOIN Replaceout ON Replaceoutdetail.invno = Replaceout.invno Where Replaceout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Replaceout.Invdate"
            ss10 = "SELECT '92' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Shortage.Invdate As Sdate, Sum(Shortagedetail.quantity + Shortagedetail.freequantity) As Qty, Sum(Shortagedetail.quantity * Shortagedetail.rate) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Shortagedetail ON product.pno1 = Shortagedetail.pno1) INNER JOIN Shortage ON Shortagedetail.invno = Shortage.invno Where Shortage.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Shortage.Invdate"
            dd = "SELECT '93' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Surplus.Invdate As Sdate, Sum(Surplusdetail.quantity + Surplusdetail.freequantity) As Qty, Sum(Surplusdetail.quantity * Surplusdetail.rate) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Surplusdetail ON product.pno1 = Surplusdetail.pno1) INNER JOIN Surplus ON Surplusdetail.invno = Surplus.invno Where Surplus.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Surplus.Invdate"
            aa = "SELECT '94' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Breakage.Invdate As Sdate, Sum(Breakagedetail.quantity + Breakagedetail.freequantity) As Qty, Sum(Breakagedetail.quantity * Breakagedetail.rate) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Breakagedetail ON product.pno1 = Breakagedetail.pno1) INNER JOIN Breakage ON Breakagedetail.invno = Breakage.invno Where Breakage.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Breakage.Invdate"
            bb = "SELECT '95' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Hold.Invdate As Sdate, Sum(Holddetail.quantity + Holddetail.freequantity) As Qty, Sum(Holddetail.quantity * Holddetail.rate) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Holddetail ON product.pno1 = Holddetail.pno1) INNER JOIN Hold ON Holddetail.invno = Hold.invno Where Hold.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Hold.Invdate"
            bl3 = "SELECT '96' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Release.Invdate As Sdate, Sum(Releasedetail.quantity + Releasedetail.freequantity) As Qty, Sum(Releasedetail.quantity * Releasedetail.rate) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Releasedetail ON product.pno1 = Releasedetail.pno1) INNER JOIN Release ON Releasedetail.invno = Release.invno Where Release.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Release.Invdate"
            ff = "SELECT '97' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Debit.Creditdate As Sdate, Sum(Debitdetail.quantity + Debitdetail.quantityfree) As Qty, Sum(Debitdetail.Amount - Debitdetail.discount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Debitdetail ON product.pno1 = Debitdetail.pno1) INNER JOIN Debit ON Debitdetail.creditno = Debit.creditno Where Debitdetail.Status = 'F' And Debit.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Debit.Creditdate"
            gg = "SELECT '98' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Sale.Invdate As Sdate, Sum(Salesreturndetail.quantity+ Salesreturndetail.quantityfree) As Qty, Sum(Salesreturndetail.quantity * Salesreturndetail.rate1 - Salesreturndetail.discount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Salesreturndetail ON product.pno1 = Salesreturndetail.pno1) INNER JOIN sale ON Salesreturndetail.Creditno = sale.invno Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Sale.Invdate"
            ff1 = "SELECT '99' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Pack.Invdate As Sdate, Sum(PackReturndetail.quantity + PackReturndetail.quantityfree) As Qty, Sum(PackReturndetail.quantity * PackReturndetail.rate1 - PackReturndetail.discount ) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN PackReturndetail ON product.pno1 = PackReturndetail.pno1) INNER JOIN Pack ON PackReturndetail.Creditno = Pack.invno Where Pack.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Pack.Invdate"
            aa1 = "SELECT '991' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Transferout.Invdate As Sdate, Sum(toutreturndetail.quantity + toutreturndetail.quantityfree) As Qty, Sum(toutreturndetail.quantity * toutreturndetail.rate1 - toutreturndetail.discount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN toutreturndetail ON product.pno1 = toutreturndetail.pno1) INNER JOIN Transferout ON toutreturndetail.Creditno = Transferout.invno Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Transferout.Invdate"
            aa2 = "SELECT '992' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Purchase.Sdate As Sdate, Sum(PurReturnDetail.quantity + PurReturnDetail.quantityfree) As Qty, Sum(PurReturnDetail.quantity * PurReturnDetail.rate1 - PurReturnDetail.discount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN PurReturnDetail ON product.pno1 = PurReturnDetail.pno1) INNER JOIN Purchase ON PurReturnDetail.Creditno = Purchase.Sno Where Purchase.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Purchase.Sdate"
            aa3 = "SELECT '993' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Transferin.Sdate As Sdate, Sum(TinReturnDetail.quantity + TinReturnDetail.quantityfree) As Qty, Sum(TinReturnDetail.quantity * TinReturnDetail.rate1 - TinReturnDetail.discount) As Amount,(" & sTmpQry & ") As Rate FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN TinReturnDetail ON product.pno1 = TinReturnDetail.pno1) INNER JOIN Transferin ON TinReturnDetail.Creditno = Transferin.Sno Where Transferin.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Transferin.Sdate"

            bl2 = "SELECT Count(saledetail.Pno1) FROM saledetail INNER JOIN sale ON saledetail.invno = sale.invno Where Saledetail.Pno1 = Product.Pno1 And Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            bl1 = "SELECT Count(Packdetail.Pno1) FROM Packdetail INNER JOIN Pack ON Packdetail.invno = Pack.invno Where Packdetail.Pno1 = Product.Pno1 And Pack.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            bl7 = "SELECT Count(sampledetail.Pno1) FROM sampledetail INNER JOIN sample ON sampledetail.invno = sample.invno Where Sampledetail.Pno1 = Product.Pno1 And Sample.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            bl3a = "SELECT Count(Purchasedetail.Pno1) FROM Purchasedetail INNER JOIN Purchase ON Purchasedetail.Sno = Purchase.Sno Where Purchasedetail.pno1 = Product.pno1 And Purchase.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            bl3b = "SELECT Count(Challandetail.Pno1) FROM Challandetail INNER JOIN Challan ON Challandetail.Sno = Challan.Sno Where Challandetail.Pno1 = Product.Pno1 And Challan.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            bl4 = "SELECT Count(creditdetail.pno1) As Pno1 FROM creditdetail INNER JOIN credit ON creditdetail.creditno = credit.creditno Where creditdetail.pno1 = Product.Pno1 And Creditdetail.Status = 'F' And Credit.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            bl5 = "SELECT Count(Transferindetail.pno1) FROM Transferindetail INNER JOIN Transferin ON Transferindetail.Sno = Transferin.Sno Where Transferindetail.pno1 = Product.Pno1 And Transferin.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            bl6 = "SELECT Count(Transferoutdetail.pno1) FROM Transferoutdetail INNER JOIN Transferout ON Transferoutdetail.invno = Transferout.invno Where Transferoutdetail.pno1 = Product.Pno1 And Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            bl8 = "SELECT Count(Replaceindetail.pno1) FROM Replaceindetail INNER JOIN Replacein ON Replaceindetail.creditno = Replacein.creditno Where Replaceindetail.pno1 = Product.Pno1 And Replaceindetail.Status = 'F' And Replacein.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            bl9 = "SELECT Count(Replaceoutdetail.pno1) FROM Replaceoutdetail INNER JOIN Replaceout ON Replaceoutdetail.invno = Replaceout.invno Where Replaceoutdetail.pno1 = Product.Pno1 And Replaceout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            bl10 = "SELECT Count(Shortagedetail.pno1) FROM Shortagedetail INNER JOIN Shortage ON Shortagedetail.invno = Shortage.invno Where Shortagedetail.pno1 = Product.Pno1 And Shortage.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            dl1 = "SELECT Count(Surplusdetail.pno1) FROM Surplusdetail INNER JOIN Surplus ON Surplusdetail.invno = Surplus.invno Where Surplusdetail.pno1 = Product.Pno1 And Surplus.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            dl2 = "SELECT Count(Breakagedetail.pno1) FROM Breakagedetail INNER JOIN Breakage ON Breakagedetail.invno = Breakage.invno Where Breakagedetail.pno1 = Product.Pno1 And Breakage.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            dl3 = "SELECT Count(Holddetail.pno1) FROM Holddetail INNER JOIN Hold ON Holddetail.invno = Hold.invno Where Holddetail.pno1 = Product.Pno1 And Hold.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            dl4 = "SELECT Count(Releasedetail.pno1) FROM Releasedetail INNER JOIN Release ON Releasedetail.invno = Release.invno Where Releasedetail.pno1 = Product.Pno1 And Release.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            dl5 = "SELECT Count(Debitdetail.pno1) FROM Debitdetail INNER JOIN Debit ON Debitdetail.creditno = Debit.creditno Where Debitdetail.pno1 = Product.Pno1 And Debitdetail.Status = 'F' And Debit.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            dl6 = "SELECT Count(Salesreturndetail.pno1) FROM Salesreturndetail INNER JOIN sale ON Salesreturndetail.Creditno = sale.invno Where Salesreturndetail.pno1 = Product.Pno1 And Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            bl1a = "SELECT Count(PackReturndetail.pno1) FROM PackReturndetail INNER JOIN Pack ON PackReturndetail.Creditno = Pack.invno Where PackReturndetail.pno1 = Product.Pno1 And Pack.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            dl7 = "SELECT Count(toutreturndetail.pno1) FROM toutreturndetail INNER JOIN Transferout ON toutreturndetail.Creditno = Transferout.invno Where toutreturndetail.pno1 = Product.Pno1 And Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            bl3d = "SELECT Count(PurReturnDetail.pno1) FROM PurReturnDetail INNER JOIN Purchase ON PurReturnDetail.Creditno = Purchase.Sno Where PurReturnDetail.pno1 = Product.Pno1 And Purchase.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            bl3e = "SELECT Count(TinReturnDetail.pno1) FROM TinReturnDetail INNER JOIN Transferin ON TinReturnDetail.Creditno = Transferin.Sno Where TinReturnDetail.pno1 = Product.Pno1 And Transferin.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            .MSHFlexGrid1.Clear()
            .MSHFlexGrid1.Rows = 1
            .MSHFlexGrid1.set_Cols(3)
            .MSHFlexGrid1.set_TextMatrix(0, 0, "PRODUCT NAME")
            .MSHFlexGrid1.set_ColWidth(0, 3000)
            .MSHFlexGrid1.set_ColAlignment(0, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)
            .MSHFlexGrid1.set_ColAlignmentFixed(0, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter)


            .MSHFlexGrid1.set_TextMatrix(0, 1, "OP STOCK")
            .MSHFlexGrid1.set_ColWidth(1, 1250)
            .MSHFlexGrid1.set_ColAlignment(1, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .MSHFlexGrid1.set_ColAlignmentFixed(1, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)

            .MSHFlexGrid1.set_TextMatrix(0, 2, "AMT")
            .MSHFlexGrid1.set_ColWidth(2, 1500)
            .MSHFlexGrid1.set_ColAlignment(2, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .MSHFlexGrid1.set_ColAlignmentFixed(2, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)


            If P_Hd = "Transacted Products Stock Report" Then

                For i = 0 To 20
                    If t_type(i) <> "" Then
                        If i = 0 Then
                            If cb = "" Then
                                cb = "(iif((" & bl2 & ")<>null,(" & bl2 & "),0)) > (0)"
                            Else
                                cb = cb & " Or iif((" & bl2 & ")<>null,(" & bl2 & "),0) > (0)"
                            End If
                        End If
                        If i = 1 Then
                            If cb = "" Then
                                cb = "(iif((" & bl1 & ")<>null,(" & bl1 & "),0)) > (0)"
                            Else
                                cb = cb & " Or (iif((" & bl1 & ")<>null,(" & bl1 & "),0)) > (0)"
                            End If
                        End If
                        If i = 2 Then
                            If cb = "" Then
                                cb = "(iif((" & bl7 & ")<>null,(" & bl7 & "),0)) > (0)"
                            Else
                                cb = cb & " Or (iif((" & bl7 & ")<>null,(" & bl7 & "),0)) > (0)"
                            End If
                        End If
                        If i = 3 Then
                            If cb = "" Then
                                cb = "(iif((" & bl3a & ")<>null,(" & bl3a & "),0)) > (0)"
                            Else
                                cb = cb & " Or (iif((" & bl3a & ")<>null,(" & bl3a & "),0)) > (0)"
                            End If
                        End If
                        If i = 4 Then
                            If cb = "" Then
                                cb = "(iif((" & bl3b & ")<>null,(" & bl3b & "),0)) > (0)"
                            Else
                                cb = cb & " Or (iif((" & bl3b & ")<>null,(" & bl3b & "),0)) > (0)"
                            End If
                        End If
                        If i = 5 Then
                            If cb = "" Then
                                cb = "(iif((" & bl4 & ")<>null,(" & bl4 & "),0)) > (0)"
                            Else
                                cb = cb & " Or (iif((" & bl4 & ")<>null,(" & bl4 & "),0)) > (0)"
                            End If
                        End If
                        If i = 6 Then
                            If cb = "" Then
                                cb = "(iif((" & bl5 & ")<>null,(" & bl5 & "),0)) > (0)"
                            Else
                                cb = cb & " Or (iif((" & bl5 & ")<>null,(" & bl5 & "),0)) > (0)"
                            End If
                        End If
                        If i = 7 Then
                            If cb = "" Then
                                cb = "(iif((" & bl6 & ")<>null,(" & bl6 & "),0)) > (0)"
                            Else
                                cb = cb & " Or (iif((" & bl6 & ")<>null,(" & bl6 & "),0)) > (0)"
                            End If
                        End If
                        If i = 8 Then
                            If cb = "" Then
                                cb = "(iif((" & bl8 & ")<>null,(" & bl8 & "),0)) > (0)"
                            Else
                                cb = cb & " Or (iif((" & bl8 & ")<>null,(" & bl8 & "),0)) > (0)"
                            End If
                        End If
                        If i = 9 Then
                            If cb = "" Then
                                cb = "(iif((" & bl9 & ")<>null,(" & bl9 & "),0)) > (0)"
                            Else
                                cb = cb & " Or (iif((" & bl9 & ")<>null,(" & bl9 & "),0)) > (0)"
                            End If
                        End If
                        If i = 10 Then
                            If cb = "" Then
                                cb = "(iif((" & bl10 & ")<>null,(" & bl10 & "),0)) > (0)"
                            Else
                                cb = cb & " Or (iif((" & bl10 & ")<>null,(" & bl10 & "),0)) > (0)"
                            End If
                        End If
                        If i = 11 Then
                            If cb = "" Then
                                cb = "(iif((" & dl1 & ")<>null,(" & dl1 & "),0)) > (0)"
                            Else
                                cb = cb & " Or (iif((" & dl1 & ")<>null,(" & dl1 & "),0)) > (0)"
                            End If
                        End If
                        If i = 12 Then
                            If cb = "" Then
                                cb = "(iif((" & dl2 & ")<>null,(" & dl2 & "),0)) > (0)"
                            Else
                                cb = cb & " Or (iif((" & dl2 & ")<>null,(" & dl2 & "),0)) > (0)"
                            End If
                        End If
                        If i = 13 Then
                            If cb = "" Then
                                cb = "(iif((" & dl3 & ")<>null,(" & dl3 & "),0)) > (0)"
                            Else
                                cb = cb & " Or (iif((" & dl3 & ")<>null,(" & dl3 & "),0)) > (0)"
                            End If
                        End If
                        If i = 14 Then
                            If cb = "" Then
                                cb = "(iif((" & dl4 & ")<>null,(" & dl4 & "),0)) > (0)"
                            Else
                                cb = cb & " Or (iif((" & dl4 & ")<>null,(" & dl4 & "),0)) > (0)"
                            End If
                        End If
                        If i = 15 Then
                            If cb = "" Then
                                cb = "(iif((" & dl5 & ")<>null,(" & dl5 & "),0)) > (0)"
                            Else
                                cb = cb & " Or (iif((" & dl5 & ")<>null,(" & dl5 & "),0)) > (0)"
                            End If
                        End If
                        If i = 16 Then
                            If cb = "" Then
                                cb = "(iif((" & dl6 & ")<>null,(" & dl6 & "),0)) > (0)"
                            Else
                                cb = cb & " Or (iif((" & dl6 & ")<>null,(" & dl6 & "),0)) > (0)"
                            End If
                        End If
                        If i = 17 Then
                            If cb = "" Then
                                cb = "(iif((" & bl1a & ")<>null,(" & bl1a & "),0)) > (0)"
                            Else
                                cb = cb & " Or (iif((" & bl1a & ")<>null,(" & bl1a & "),0)) > (0)"
                            End If
                        End If
                        If i = 18 Then
                            If cb = "" Then
                                cb = "(iif((" & dl7 & ")<>null,(" & dl7 & "),0)) > (0)"
                            Else
                                cb = cb & " Or (iif((" & dl7 & ")<>null,(" & dl7 & "),0)) > (0)"
                            End If
                        End If
                        If i = 19 Then
                            If cb = "" Then
                                cb = "(iif((" & bl3d & ")<>null,(" & bl3d & "),0)) > (0)"
                            Else
                                cb = cb & " Or (iif((" & bl3d & ")<>null,(" & bl3d & "),0)) > (0)"
                            End If
                        End If
                        If i = 20 Then
                            If cb = "" Then
                                cb = "(iif((" & bl3e & ")<>null,(" & bl3e & "),0)) > (0)"
                            Else
                                cb = cb & " Or (iif((" & bl3e & ")<>null,(" & bl3e & "),0)) > (0)"
                            End If
                        End If

                    End If
                Next i
                cb = Replace(cb, ")<>null,", ") Is Not Null,")
            End If


            If LTrim(RTrim(cb)) <> "" Then
                ST1 = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,#" & p_Dt1 & "# As Sdate, Sum(prodstockopening.quantity + prodstockopening.quantityfree) As Qty, Sum((prodstockopening.quantity + prodstockopening.quantityfree) * prodstockopening.purchaserate) As Amount,(" & sTmpQry & ") As Rate FROM prodstockopening LEFT JOIN (product LEFT JOIN Party On Product.Company = Party.Pcode) ON prodstockopening.pno1 = product.pno1 Where " & cb & " Group By product.pname,party.pname,product.pno1"
            Else
                ST1 = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,#" & p_Dt1 & "# As Sdate, Sum(prodstockopening.quantity + prodstockopening.quantityfree) As Qty, Sum((prodstockopening.quantity + prodstockopening.quantityfree) * prodstockopening.purchaserate) As Amount,(" & sTmpQry & ") As Rate FROM prodstockopening LEFT JOIN (product LEFT JOIN Party On Product.Company = Party.Pcode) ON prodstockopening.pno1 = product.pno1 Group By product.pname,party.pname,product.pno1"
            End If

            ST1 = ST1
            For i = 0 To 20
                If t_type(i) <> "" Then
                    rw = .MSHFlexGrid1.get_Cols()
                    .MSHFlexGrid1.set_Cols(rw + 1)
                    .MSHFlexGrid1.set_ColWidth(rw, 1200)
                    .MSHFlexGrid1.set_ColAlignment(rw, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
                    .MSHFlexGrid1.set_ColAlignmentFixed(rw, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
                    If i = 0 Then
                        tmpQry1 = ss
                        .MSHFlexGrid1.set_TextMatrix(0, rw, "SALE")
                        .MSHFlexGrid1.set_ColData(rw, 1)
                    End If

                    If i = 1 Then
                        tmpQry1 = ss1
                        .MSHFlexGrid1.set_TextMatrix(0, rw, "PACKING")
                        .MSHFlexGrid1.set_ColData(rw, 2)
                    End If

                    If i = 2 Then
                        tmpQry1 = ss2
                        .MSHFlexGrid1.set_TextMatrix(0, rw, "SAMPLE")
                        .MSHFlexGrid1.set_ColData(rw, 3)
                    End If
                    If i = 3 Then
                        tmpQry1 = ss3
                        .MSHFlexGrid1.set_TextMatrix(0, rw, "PURCHASE")
                        .MSHFlexGrid1.set_ColData(rw, 4)
                    End If
                    If i = 4 Then
                        tmpQry1 = ss4
                        .MSHFlexGrid1.set_TextMatrix(0, rw, "CHALLAN")
                        .MSHFlexGrid1.set_ColData(rw, 5)
                    End If
                    If i = 5 Then
                        tmpQry1 = ss5
                        .MSHFlexGrid1.set_TextMatrix(0, rw, "CREDIT")
                        .MSHFlexGrid1.set_ColData(rw, 6)
                    End If
                    If i = 6 Then
                        tmpQry1 = ss6
                        .MSHFlexGrid1.set_TextMatrix(0, rw, "TR IN")
                        .MSHFlexGrid1.set_ColData(rw, 7)
                    End If
                    If i = 7 Then
                        tmpQry1 = ss7
                        .MSHFlexGrid1.set_TextMatrix(0, rw, "TR OUT")
                        .MSHFlexGrid1.set_ColData(rw, 8)
                    End If
                    If i = 8 Then
                        tmpQry1 = ss8
                        .MSHFlexGrid1.set_TextMatrix(0, rw, "RPL IN")
                        .MSHFlexGrid1.set_ColData(rw, 9)
                    End If
                    If i = 9 Then
                        tmpQry1 = ss9
                        .MSHFlexGrid1.set_TextMatrix(0, rw, "RPL OUT")
                        .MSHFlexGrid1.set_ColData(rw, 91)
                    End If
                    If i = 10 Then
                        tmpQry1 = ss10
                        .MSHFlexGrid1.set_TextMatrix(0, rw, "SHORTAGE")
                        .MSHFlexGrid1.set_ColData(rw, 92)
                    End If
                    If i = 11 Then
                        tmpQry1 = dd
                        .MSHFlexGrid1.set_TextMatrix(0, rw, "SURPLUS")
                        .MSHFlexGrid1.set_ColData(rw, 93)
                    End If
                    If i = 12 Then
                        tmpQry1 = aa
                        .MSHFlexGrid1.set_TextMatrix(0, rw, "BRK/EXP")
                        .MSHFlexGrid1.set_ColData(rw, 94)
                    End If
                    If i = 13 Then
                        tmpQry1 = bb
                        .MSHFlexGrid1.set_TextMatrix(0, rw, "HOLD")
                        .MSHFlexGrid1.set_ColData(rw, 95)
                    End If
                    If i = 14 Then
                        tmpQry1 = bl3
                        .MSHFlexGrid1.set_TextMatrix(0, rw, "RELEASE")
                        .MSHFlexGrid1.set_ColData(rw, 96)
                    End If
                    If i = 15 Then
                        tmpQry1 = ff
                        .MSHFlexGrid1.set_TextMatrix(0, rw, "DEBIT")
                        .MSHFlexGrid1.set_ColData(rw, 97)
                    End If
                    If i = 16 Then
                        tmpQry1 = gg
                        .MSHFlexGrid1.set_TextMatrix(0, rw, "SALE RET")
                        .MSHFlexGrid1.set_ColData(rw, 98)
                    End If
                    If i = 17 Then
                        tmpQry1 = ff1
                        .MSHFlexGrid1.set_TextMatrix(0, rw, "PACK RET")
                        .MSHFlexGrid1.set_ColData(rw, 99)
                    End If
                    If i = 18 Then
                        tmpQry1 = aa1
                        .MSHFlexGrid1.set_TextMatrix(0, rw, "TOUT RET")
                        .MSHFlexGrid1.set_ColData(rw, 991)
                    End If
                    If i = 19 Then
                        tmpQry1 = aa2
                        .MSHFlexGrid1.set_TextMatrix(0, rw, "PUR RET")
                        .MSHFlexGrid1.set_ColData(rw, 992)
                    End If
                    If i = 20 Then
                        tmpQry1 = aa3
                        .MSHFlexGrid1.set_TextMatrix(0, rw, "TIN RET")
                        .MSHFlexGrid1.set_ColData(rw, 993)
                    End If
                    ST1 = ST1 & " UNION " & tmpQry1
                End If
            Next i
            rw = .MSHFlexGrid1.get_Cols()
            .MSHFlexGrid1.set_Cols(rw + 1)
            .MSHFlexGrid1.set_TextMatrix(0, rw, "CL STOCK")
            .MSHFlexGrid1.set_ColWidth(rw, 1300)
            .MSHFlexGrid1.set_ColAlignment(rw, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .MSHFlexGrid1.set_ColAlignmentFixed(rw, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            rw = .MSHFlexGrid1.get_Cols()
            .MSHFlexGrid1.set_Cols(rw + 1)
            .MSHFlexGrid1.set_TextMatrix(0, rw, "AMT")
            .MSHFlexGrid1.set_ColWidth(rw, 1500)
            .MSHFlexGrid1.set_ColAlignment(rw, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)
            .MSHFlexGrid1.set_ColAlignmentFixed(rw, MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter)

            tmprs = Nothing

            tmprs = New ADODB.Recordset
            tmprs.Open(ST1 & " Order By Product,Type1,Type", cn, ADODB.CursorTypeEnum.adOpenStatic)
            Dim abc As Integer = tmprs.RecordCount
            If abc > 0 Then

                While Not tmprs.EOF

                    Dim rowno As Long = tmprs.AbsolutePosition
                    Dim vp As String = "Transacted Product, Stock Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                    If Val(rowno) = 1 Then
                        rv = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", vp)
                    Else
                        If SK_ModGlobal.pmsProcessStatus(rv, "") Then
                            tmprs.Close()
                            cn.Close()
                            Exit Sub
                        End If
                    End If
                    Dim pb1 As String = "Gathering Information....."
                    Pb3 = CStr(tmprs.Fields("Product").Value)


                    If UCase(Pb3) <> UCase(Pb2) Then
                        If Pb2 <> "" Then
                            k = .MSHFlexGrid1.get_Cols() - 2
                            Lnstock1 = Format(Val(Lnstock1), "########0.00")
                            .MSHFlexGrid1.set_TextMatrix(rw1, k, Val(Lnstock1))
                            .MSHFlexGrid1.set_TextMatrix(rw1, k + 1, Format(Val(lnsalerate), "########0.00"))

                            totsale1 = Val(totsale1) + Val(.MSHFlexGrid1.get_TextMatrix(rw1, 1))
                            totclstk1 = Val(totclstk1) + Val(.MSHFlexGrid1.get_TextMatrix(rw1, 2))

                            totclamt1 = Val(totclamt1) + Val(Lnstock1)
                            totclamt2 = Val(totclamt2) + Val(lnsalerate)

                            totopamt1 = Val(totopamt1) + Val(.MSHFlexGrid1.get_TextMatrix(rw1, 1))
                            totopamt2 = Val(totopamt2) + Val(.MSHFlexGrid1.get_TextMatrix(rw1, 2))

                            totamt1 = Val(totamt1) + Val(Lnstock1)
                            totamt2 = Val(totamt2) + Val(lnsalerate)
                            sno = sno + 1
                        End If

                        rw1 = .MSHFlexGrid1.Rows
                        .MSHFlexGrid1.Rows = rw1 + 1
                        .MSHFlexGrid1.set_TextMatrix(rw1, 0, tmprs.Fields("Product").Value)

                        qlp = 0
                        qla = 0
                        Lnstock1 = 0
                        lnsalerate = 0
                        pcnt = pcnt + 1
                        For i = 1 To .MSHFlexGrid1.get_Cols() - 1
                            If i = 2 Then
                                .MSHFlexGrid1.set_TextMatrix(rw1, i, "0.00")
                            Else
                                .MSHFlexGrid1.set_TextMatrix(rw1, i, "0")
                            End If
                        Next i
                    End If

                    Pb2 = tmprs.Fields("Product").Value

                    If tmprs.Fields("Qty").Value.ToString <> 0 Then
                        qlp = Format(Val(tmprs.Fields("Qty").Value), "#######0.##")
                    Else
                        qlp = 0
                    End If

                    If tmprs.Fields("Amount").Value.ToString <> 0 Then
                        qla = tmprs.Fields("Amount").Value
                    Else
                        qla = 0
                    End If

                    If IsDBNull(tmprs.Fields("Rate").Value) = False Then
                        lnopstock = Val(tmprs.Fields("Rate").Value)
                    Else
                        lnopstock = 0
                    End If
                    lnpurrate = 0
                    str1 = 0
                    lnsale = Val(qlp) * Val(lnopstock)


                    lnpurrate = ReturnOpeningStock(CLng(tmprs.Fields("pno1").Value), cdt1, constring, strOperator, strMenuPath)


                    str1 = ReturnOpeningStock(CLng(tmprs.Fields("pno1").Value), cdt2.AddDays(1), constring, strOperator, strMenuPath)

                    Lnstock1 = Val(str1)
                    lnsalerate = Val(lnopstock) * Val(str1)


                    If tmprs.Fields("Type1").Value = "0" Then
                        If tmprs.Fields("Type").Value = "A" Then
                            .MSHFlexGrid1.set_TextMatrix(rw1, 1, Val(.MSHFlexGrid1.get_TextMatrix(rw1, 1)) + Val(lnpurrate))
                            .MSHFlexGrid1.set_TextMatrix(rw1, 2, Val(.MSHFlexGrid1.get_TextMatrix(rw1, 2)) + Val(lnopstock) * Val(lnpurrate))
                        Else
                            If tmprs.Fields("Type").Value = "B" Then
                                .MSHFlexGrid1.set_TextMatrix(rw1, 1, Val(.MSHFlexGrid1.get_TextMatrix(rw1, 1)) + Val(lnpurrate))
                                .MSHFlexGrid1.set_TextMatrix(rw1, 2, Val(.MSHFlexGrid1.get_TextMatrix(rw1, 2)) + Val(lnopstock) * Val(lnpurrate))
                            End If
                        End If
                        .MSHFlexGrid1.set_TextMatrix(rw1, 2, Format(Val(.MSHFlexGrid1.get_TextMatrix(rw1, 2)), "########0.00"))
                    Else
                        Dim zp As Double = tmprs.Fields("Type1").Value
                        For i = 3 To .MSHFlexGrid1.get_Cols() - 1
                            zc = .MSHFlexGrid1.get_ColData(i)
                            If Val(zp) = Val(zc) Then
                                p2 = i
                                Exit For
                            End If
                        Next i
                        If tmprs.Fields("Type").Value = "A" Then
                            .MSHFlexGrid1.set_TextMatrix(rw1, p2, Val(.MSHFlexGrid1.get_TextMatrix(rw1, p2)) + Val(qlp))
                        Else
                            If tmprs.Fields("Type").Value = "B" Then
                                .MSHFlexGrid1.set_TextMatrix(rw1, p2, Val(.MSHFlexGrid1.get_TextMatrix(rw1, p2)) + Val(qlp))
                            End If
                        End If
                    End If
                    tmprs.MoveNext()
                End While

                If Pb2 <> "" Then
                    k = .MSHFlexGrid1.get_Cols() - 2
                    Lnstock1 = Format(Val(Lnstock1), "########0.00")
                    .MSHFlexGrid1.set_TextMatrix(rw1, k, Val(Lnstock1))
                    .MSHFlexGrid1.set_TextMatrix(rw1, k + 1, Format(Val(lnsalerate), "########0.00"))

                    totsale1 = Val(totsale1) + Val(.MSHFlexGrid1.get_TextMatrix(rw1, 1))
                    totclstk1 = Val(totclstk1) + Val(.MSHFlexGrid1.get_TextMatrix(rw1, 2))

                    totclamt1 = Val(totclamt1) + Val(Lnstock1)
                    totclamt2 = Val(totclamt2) + Val(lnsalerate)

                    totopamt1 = Val(totopamt1) + Val(.MSHFlexGrid1.get_TextMatrix(rw1, 1))
                    totopamt2 = Val(totopamt2) + Val(.MSHFlexGrid1.get_TextMatrix(rw1, 2))

                    totamt1 = Val(totamt1) + Val(Lnstock1)
                    totamt2 = Val(totamt2) + Val(lnsalerate)
                End If

                If pcnt > 1 Then
                    rw1 = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = rw1 + 1
                    rw1 = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = rw1 + 1
                    k = .MSHFlexGrid1.get_Cols() - 2
                    .MSHFlexGrid1.set_TextMatrix(rw1, 0, "GRAND TOTAL : ")
                    .MSHFlexGrid1.Row = rw1
                    .MSHFlexGrid1.col = 0
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(rw1, 2, Format(Val(totclstk1), "########0.00"))
                    .MSHFlexGrid1.Row = rw1
                    .MSHFlexGrid1.col = 2
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(rw1, k + 1, Format(Val(totclamt2), "########0.00"))
                    .MSHFlexGrid1.Row = rw1
                    .MSHFlexGrid1.col = k + 1
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                End If
            End If
            If Not IsNothing(tmprs) Then
                If tmprs.State = 1 Then tmprs.Close()
                tmprs = Nothing
            End If
            k = .MSHFlexGrid1.get_Cols() - 3
            For i = 21 To 1 Step -1
                If i = 21 Then tmpQry1 = 993
                If i = 20 Then tmpQry1 = 992
                If i = 19 Then tmpQry1 = 96
                If i = 18 Then tmpQry1 = 93
                If i = 17 Then tmpQry1 = 91
                If i = 16 Then tmpQry1 = 97
                If i = 15 Then tmpQry1 = 3
                If i = 14 Then tmpQry1 = 8
                If i = 13 Then tmpQry1 = 1
                If i = 12 Then tmpQry1 = 2
                If i = 11 Then tmpQry1 = 95
                If i = 10 Then tmpQry1 = 94
                If i = 9 Then tmpQry1 = 92
                If i = 8 Then tmpQry1 = 991
                If i = 7 Then tmpQry1 = 99
                If i = 6 Then tmpQry1 = 98
                If i = 5 Then tmpQry1 = 9
                If i = 4 Then tmpQry1 = 6
                If i = 3 Then tmpQry1 = 7
                If i = 2 Then tmpQry1 = 4
                If i = 1 Then tmpQry1 = 5
                For j = 0 To .MSHFlexGrid1.get_Cols() - 1
                    If .MSHFlexGrid1.get_ColData(j) = Val(tmpQry1) Then
                        .MSHFlexGrid1.set_ColPosition(j, Val(k))
                        k = k - 1
                        Exit For
                    End If
                Next j

            Next i

            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            .MSHFlexGrid1.FixedRows = 1
            .MSHFlexGrid1.Row = 1
            .MSHFlexGrid1.col = 0
            .Show()
            SK_ModGlobal.pmsCloseProcess(rv)
        End With
        cn.Close()
        tmprs = Nothing
        System.GC.Collect()

    End Sub

End Class
