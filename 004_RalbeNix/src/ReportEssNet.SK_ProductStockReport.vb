Imports System.Drawing
Partial Public Class ReportEssNet
    Public Sub SK_ProductStockReport(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal t_type As Object, ByVal P_Hd As String, ByVal P_SRS1 As Object, ByVal LoginOperator As String, ByVal RptMenuPath As String, ByVal RptLegend As String)
        On Error Resume Next
        Dim myerror As New clsPmsErrorLog
        Dim cnn As New ADODB.Connection
        cnn.Open(constring)
        Dim cnt As Object = Nothing, i As Object = Nothing, j As Object = Nothing
        Dim SK_sediflag As String, SK_sediflag2 As String, SK_OpUnion As String
        Dim SK_OpSale As String, SK_OpPack As String, SK_OpSample As String, SK_OpPurchase As String, SK_OpChallan As String, SK_OpCredit As String, SK_OpTrIn As String
        Dim SK_OpTrOut As String, SK_OpRplIn As String, SK_OpRplOut As String, SK_OpShortage As String, SK_OpSurplus As String, SK_OpBreakage As String, SK_OpHold As String
        Dim SK_OpRelease As String, SK_OpDebit As String, SK_OpSaleRet As String, SK_OpPackRet As String, SK_OpToutRet As String, SK_OpPurRet As String, SK_OpTinRet As String
        Dim SK_sediflag3 As String, SK_sediflag4 As String, SK_sediflag5 As String, SK_sediflag6 As String, SK_sediflag7 As String, SK_sediflag8 As String, SK_sediflag9 As String
        Dim SK_sediflag10 As String, SK_sediflag11 As String, SK_sediflag12 As String, SK_sediflag13 As String, SK_sediflag14 As String, SK_sediflag15 As String, SK_sediflag16 As String
        Dim SK_sediflag17 As String, SK_sediflag18 As String, SK_sediflag19 As String, SK_sediflag20 As String, SK_sediflag21 As String, SK_sediflag22 As String, SK_sediflag24 As String
        Dim sediflag As String, sediflag1 As String, sediflag2 As String, sediflag3 As String, sediflag4 As String, sediflag5 As String, sediflag6 As String, sediflag7 As String, sediflag8 As String
        Dim sediflag9 As String, sediflag10 As String, sediflag11 As String, sediflag12 As String, sediflag13 As String, sediflag14 As String, sediflag15 As String, sediflag16 As String, sediflag17 As String, sediflag18 As String
        Dim sediflag19 As String, sediflag20 As String, sediflag21 As String, sediflag22 As String
        Dim SK_Name As String, PrevProduct As String, SK_Crate As String, SK_pno1 As String, SK_pno2 As String
        Dim st1 As String, st2 As String
        Dim SK_Nos As Double, SK_Amt As Double, SK_Rate2 As Double, SK_StkVal As Double, SK_OpStk As Double, SK_ClStk As Double, SK_tran1 As Double, SK_fdata1 As Double
        Dim SK_ClQty As Double, SK_ClAmt As Double, SK_TotOpQty As Double, SK_TotOpAmt As Double, SK_TotClQty As Double, SK_TotClAmt As Double
        Dim SK_GrOpQty As Double, SK_GrOpAmt As Double, SK_GrClQty As Double, SK_GrClAmt As Double
        Dim SK_COUNT As Long
        Dim icols1 As Integer, sr1 As Integer, sc1 As Integer, ct1 As Integer, INo As Integer, SK_CntPro As Integer, SK_Prcs As Integer, SK_ColNo As Integer
        Dim SK_rssignapp As New ADODB.Recordset
        If cnt = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.text = "|| Comparative Analysis, Stock Report (Transacted Product) ||"
        myform.Label3.text = P_Hd & " From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        With myform
            SK_sediflag = "Select Max(Sta.Entdate) From Stock As Sta Where Sta.Pno1 = Stock.Pno1 And Sta.Entdate < #" & p_Dt2 & "#"
            SK_sediflag2 = "Select " & P_SRS1 & " From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Entdate = (" & SK_sediflag & ")"
            SK_OpSale = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Sale.Invdate As Sdate, Sum(saledetail.quantity + saledetail.freequantity) As Qty, Sum(saledetail.Amount - Saledetail.discount) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN saledetail ON product.pno1 = saledetail.pno1) INNER JOIN sale ON saledetail.invno = sale.invno Where   Sale.Invdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Sale.Invdate"
            SK_OpPack = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Pack.Invdate As Sdate, Sum(Packdetail.quantity + Packdetail.freequantity) As Qty, Sum(Packdetail.quantity * Packdetail.rate - Packdetail.discount) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packdetail ON product.pno1 = Packdetail.pno1) INNER JOIN Pack ON Packdetail.invno = Pack.invno Where Pack.Invdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Pack.Invdate"
            SK_OpSample = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Sample.Invdate As Sdate, Sum(Sampledetail.quantity + Sampledetail.freequantity) As Qty, Sum(Sampledetail.quantity * Sampledetail.rate - Sampledetail.discount) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Sampledetail ON product.pno1 = Sampledetail.pno1) INNER JOIN Sample ON Sampledetail.invno = Sample.invno Where Sample.Invdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Sample.Invdate"
            SK_OpPurchase = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Purchase.Sdate As Sdate, Sum(Purchasedetail.Qtybilled + Purchasedetail.qtyfree) As Qty, Sum(Purchasedetail.Total + Purchasedetail.ExciseCstAmt - Purchasedetail.discountamount) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Purchasedetail ON product.pno1 = Purchasedetail.pno1) INNER JOIN Purchase ON Purchasedetail.Sno = Purchase.Sno Where Purchase.Sdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Purchase.Sdate"
            SK_OpChallan = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Challan.Sdate As Sdate, Sum(Challandetail.Qtybilled + Challandetail.qtyfree) As Qty, Sum(Challandetail.Qtybilled * Challandetail.Purchaserate - Challandetail.discountamount) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Challandetail ON product.pno1 = Challandetail.pno1) INNER JOIN Challan ON Challandetail.Sno = Challan.Sno Where Challan.Sdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Challan.Sdate"
            SK_OpCredit = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Credit.Creditdate As Sdate, Sum(creditdetail.quantity + creditdetail.quantityfree) As Qty, Sum(creditdetail.Amount - creditdetail.discount) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN creditdetail ON product.pno1 = creditdetail.pno1) INNER JOIN credit ON creditdetail.creditno = credit.creditno Where Creditdetail.Status = 'F' And Credit.Creditdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Credit.Creditdate"
            SK_OpTrIn = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Transferin.Sdate As Sdate, Sum(Transferindetail.Qtybilled + Transferindetail.qtyfree) As Qty, Sum(Transferindetail.Total + Transferindetail.ExciseCstAmt - Transferindetail.discountamount) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferindetail ON product.pno1 = Transferindetail.pno1) INNER JOIN Transferin ON Transferindetail.Sno = Transferin.Sno Where Transferin.Sdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Transferin.Sdate"
            SK_OpTrOut = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Transferout.Invdate As Sdate, Sum(Transferoutdetail.quantity + Transferoutdetail.freequantity) As Qty, Sum(Transferoutdetail.Amount-Transferoutdetail.discount) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferoutdetail ON product.pno1 = Transferoutdetail.pno1) INNER JOIN Transferout ON Transferoutdetail.invno = Transferout.invno Where Transferout.Invdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Transferout.Invdate"
            SK_OpRplIn = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Replacein.Creditdate As Sdate, Sum(Replaceindetail.quantity + Replaceindetail.quantityfree) As Qty, Sum(Replaceindetail.quantity * Replaceindetail.rate1 - Replaceindetail.discount) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceindetail ON product.pno1 = Replaceindetail.pno1) INNER JOIN Replacein ON Replaceindetail.creditno = Replacein.creditno Where Replaceindetail.Status = 'F' And Replacein.Creditdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Replacein.Creditdate"
            SK_OpRplOut = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Replaceout.Invdate As Sdate, Sum(Replaceoutdetail.quantity + Replaceoutdetail.freequantity) As Qty, Sum(Replaceoutdetail.quantity * Replaceoutdetail.rate - Replaceoutdetail.discount) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceoutdetail ON product.pno1 = Replaceoutdetail.pno1) INNER JOIN Replaceout ON Replaceoutdetail.invno = Replaceout.invno Where Replaceout.Invdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Replaceout.Invdate"
            SK_OpShortage = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Shortage.Invdate As Sdate, Sum(Shortagedetail.quantity + Shortagedetail.freequantity) As Qty, Sum(Shortagedetail.quantity * Shortagedetail.rate) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Shortagedetail ON product.pno1 = Shortagedetail.pno1) INNER JOIN Shortage ON Shortagedetail.invno = Shortage.invno Where Shortage.Invdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Shortage.Invdate"
            SK_OpSurplus = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Surplus.Invdate As Sdate, Sum(Surplusdetail.quantity + Surplusdetail.freequantity) As Qty, Sum(Surplusdetail.quantity * Surplusdetail.rate) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Surplusdetail ON product.pno1 = Surplusdetail.pno1) INNER JOIN Surplus ON Surplusdetail.invno = Surplus.invno Where Surplus.Invdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Surplus.Invdate"
            SK_OpBreakage = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Breakage.Invdate As Sdate, Sum(Breakagedetail.quantity + Breakagedetail.freequantity) As Qty, Sum(Breakagedetail.quantity * Breakagedetail.rate) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Breakagedetail ON product.pno1 = Breakagedetail.pno1) INNER JOIN Breakage ON Breakagedetail.invno = Breakage.invno Where Breakage.Invdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Breakage.Invdate"
            SK_OpHold = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Hold.Invdate As Sdate, Sum(Holddetail.quantity + Holddetail.freequantity) As Qty, Sum(Holddetail.quantity * Holddetail.rate) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Holddetail ON product.pno1 = Holddetail.pno1) INNER JOIN Hold ON Holddetail.invno = Hold.invno Where Hold.Invdate < #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Hold.Invdate"
            SK_OpRelease = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Release.Invdate As Sdate, Sum(Releasedetail.quantity + Releasedetail.freequantity) As Qty, Sum(Releasedetail.quantity * Releasedetail.rate) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Releasedetail ON product.pno1 = Releasedetail.pno1) INNER JOIN Release ON Releasedetail.invno = Release.invno Where Release.Invdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Release.Invdate"
            SK_OpDebit = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Debit.Creditdate As Sdate, Sum(Debitdetail.quantity + Debitdetail.quantityfree) As Qty, Sum(Debitdetail.Amount - Debitdetail.discount) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Debitdetail ON product.pno1 = Debitdetail.pno1) INNER JOIN Debit ON Debitdetail.creditno = Debit.creditno Where Debitdetail.Status = 'F' And Debit.Creditdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Debit.Creditdate"

            SK_OpSaleRet = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Sale.Invdate As Sdate, Sum(Salesreturndetail.quantity+ Salesreturndetail.quantityfree) As Qty, " & _
                            "Sum(Salesreturndetail.quantity * Salesreturndetail.rate1 - Salesreturndetail.discount) As Amount,(" & SK_sediflag2 & ") As Rate" & _
                            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Salesreturndetail ON product.pno1 = Salesreturndetail.pno1) INNER JOIN sale ON Salesreturndetail.Creditno = sale.invno Where Sale.Invdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Sale.Invdate"

            SK_OpPackRet = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Pack.Invdate As Sdate, Sum(PackReturndetail.quantity + PackReturndetail.quantityfree) As Qty, " & _
    "Sum(PackReturndetail.quantity * PackReturndetail.rate1 - PackReturndetail.discount ) As Amount,(" & SK_sediflag2 & ") As Rate" & _
    " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN PackReturndetail ON product.pno1 = PackReturndetail.pno1) INNER JOIN Pack ON PackReturndetail.Creditno = Pack.invno Where Pack.Invdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Pack.Invdate"

            SK_OpToutRet = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Transferout.Invdate As Sdate, Sum(toutreturndetail.quantity + toutreturndetail.quantityfree) As Qty, " & _
    "Sum(toutreturndetail.quantity * toutreturndetail.rate1 - toutreturndetail.discount) As Amount,(" & SK_sediflag2 & ") As Rate" & _
    " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN toutreturndetail ON product.pno1 = toutreturndetail.pno1) INNER JOIN Transferout ON toutreturndetail.Creditno = Transferout.invno Where Transferout.Invdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Transferout.Invdate"

            SK_OpPurRet = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Purchase.Sdate As Sdate, Sum(PurReturnDetail.quantity + PurReturnDetail.quantityfree) As Qty, " & _
    "Sum(PurReturnDetail.quantity * PurReturnDetail.rate1 - PurReturnDetail.discount) As Amount,(" & SK_sediflag2 & ") As Rate" & _
    " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN PurReturnDetail ON product.pno1 = PurReturnDetail.pno1) INNER JOIN Purchase ON PurReturnDetail.Creditno = Purchase.Sno Where Purchase.Sdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Purchase.Sdate "

            SK_OpTinRet = "SELECT '0' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Transferin.Sdate As Sdate, Sum(TinReturnDetail.quantity + TinReturnDetail.quantityfree) As Qty, " & _
    "Sum(TinReturnDetail.quantity * TinReturnDetail.rate1 - TinReturnDetail.discount) As Amount,(" & SK_sediflag2 & ") As Rate" & _
    " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN TinReturnDetail ON product.pno1 = TinReturnDetail.pno1) INNER JOIN Transferin ON TinReturnDetail.Creditno = Transferin.Sno Where Transferin.Sdate < #" & p_Dt1 & "# Group By product.pname,party.pname,product.pno1,Transferin.Sdate"

            SK_OpUnion = SK_OpSale & " UNION " & SK_OpPack & " UNION " & SK_OpSample & " UNION " & SK_OpPurchase & " UNION " & SK_OpChallan & " UNION " & SK_OpCredit & " UNION " & SK_OpTrIn & " UNION " & SK_OpTrOut & " UNION " & SK_OpRplIn & " UNION " & SK_OpRplOut & " UNION " & SK_OpShortage & " UNION " & SK_OpSurplus & " UNION " & SK_OpBreakage & " UNION " & SK_OpHold & " UNION " & SK_OpRelease & " UNION " & SK_OpDebit & " UNION " & SK_OpSaleRet & " UNION " & SK_OpPackRet & " UNION " & SK_OpToutRet & " UNION " & SK_OpPurRet & " UNION " & SK_OpTinRet & ""
            SK_sediflag3 = "SELECT '1' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Sale.Invdate As Sdate, Sum(saledetail.quantity + saledetail.freequantity) As Qty, Sum(saledetail.Amount - Saledetail.discount) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN saledetail ON product.pno1 = saledetail.pno1) INNER JOIN sale ON saledetail.invno = sale.invno Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Sale.Invdate"
            SK_sediflag4 = "SELECT '2' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Pack.Invdate As Sdate, Sum(Packdetail.quantity + Packdetail.freequantity) As Qty, Sum(Packdetail.quantity * Packdetail.rate - Packdetail.discount) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packdetail ON product.pno1 = Packdetail.pno1) INNER JOIN Pack ON Packdetail.invno = Pack.invno Where Pack.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Pack.Invdate"
            SK_sediflag5 = "SELECT '3' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Sample.Invdate As Sdate, Sum(Sampledetail.quantity + Sampledetail.freequantity) As Qty, Sum(Sampledetail.quantity * Sampledetail.rate - Sampledetail.discount) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Sampledetail ON product.pno1 = Sampledetail.pno1) INNER JOIN Sample ON Sampledetail.invno = Sample.invno Where Sample.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Sample.Invdate"
            SK_sediflag6 = "SELECT '4' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Purchase.Sdate As Sdate, Sum(Purchasedetail.Qtybilled + Purchasedetail.qtyfree) As Qty, Sum(Purchasedetail.Total + Purchasedetail.ExciseCstAmt - Purchasedetail.discountamount) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Purchasedetail ON product.pno1 = Purchasedetail.pno1) INNER JOIN Purchase ON Purchasedetail.Sno = Purchase.Sno Where Purchase.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Purchase.Sdate"
            SK_sediflag7 = "SELECT '5' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Challan.Sdate As Sdate, Sum(Challandetail.Qtybilled + Challandetail.qtyfree) As Qty, Sum(Challandetail.Qtybilled * Challandetail.Purchaserate - Challandetail.discountamount) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Challandetail ON product.pno1 = Challandetail.pno1) INNER JOIN Challan ON Challandetail.Sno = Challan.Sno Where Challan.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Challan.Sdate"
            SK_sediflag8 = "SELECT '6' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Credit.Creditdate As Sdate, Sum(creditdetail.quantity + creditdetail.quantityfree) As Qty, Sum(creditdetail.Amount - creditdetail.discount) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN creditdetail ON product.pno1 = creditdetail.pno1) INNER JOIN credit ON creditdetail.creditno = credit.creditno Where Creditdetail.Status = 'F' And Credit.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Credit.Creditdate"
            SK_sediflag9 = "SELECT '7' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Transferin.Sdate As Sdate, Sum(Transferindetail.Qtybilled + Transferindetail.qtyfree) As Qty, Sum(Transferindetail.Total + Transferindetail.ExciseCstAmt - Transferindetail.discountamount) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferindetail ON product.pno1 = Transferindetail.pno1) INNER JOIN Transferin ON Transferindetail.Sno = Transferin.Sno Where Transferin.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Transferin.Sdate"
            SK_sediflag10 = "SELECT '8' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Transferout.Invdate As Sdate, Sum(Transferoutdetail.quantity + Transferoutdetail.freequantity) As Qty, Sum(Transferoutdetail.Amount-Transferoutdetail.discount) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferoutdetail ON product.pno1 = Transferoutdetail.pno1) INNER JOIN Transferout ON Transferoutdetail.invno = Transferout.invno Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Transferout.Invdate"
            SK_sediflag11 = "SELECT '9' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Replacein.Creditdate As Sdate, Sum(Replaceindetail.quantity + Replaceindetail.quantityfree) As Qty, Sum(Replaceindetail.quantity * Replaceindetail.rate1 - Replaceindetail.discount) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceindetail ON product.pno1 = Replaceindetail.pno1) INNER JOIN Replacein ON Replaceindetail.creditno = Replacein.creditno Where Replaceindetail.Status = 'F' And Replacein.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Replacein.Creditdate"
            SK_sediflag12 = "SELECT '91' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Replaceout.Invdate As Sdate, Sum(Replaceoutdetail.quantity + Replaceoutdetail.freequantity) As Qty, Sum(Replaceoutdetail.quantity * Replaceoutdetail.rate - Replaceoutdetail.discount) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceoutdetail ON product.pno1 = Replaceoutdetail.pno1) INNER JOIN Replaceout ON Replaceoutdetail.invno = Replaceout.invno Where Replaceout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Replaceout.Invdate"
            SK_sediflag13 = "SELECT '92' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Shortage.Invdate As Sdate, Sum(Shortagedetail.quantity + Shortagedetail.freequantity) As Qty, Sum(Shortagedetail.quantity * Shortagedetail.rate) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Shortagedetail ON product.pno1 = Shortagedetail.pno1) INNER JOIN Shortage ON Shortagedetail.invno = Shortage.invno Where Shortage.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Shortage.Invdate"
            SK_sediflag14 = "SELECT '93' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Surplus.Invdate As Sdate, Sum(Surplusdetail.quantity + Surplusdetail.freequantity) As Qty, Sum(Surplusdetail.quantity * Surplusdetail.rate) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Surplusdetail ON product.pno1 = Surplusdetail.pno1) INNER JOIN Surplus ON Surplusdetail.invno = Surplus.invno Where Surplus.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Surplus.Invdate"
            SK_sediflag15 = "SELECT '94' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Breakage.Invdate As Sdate, Sum(Breakagedetail.quantity + Breakagedetail.freequantity) As Qty, Sum(Breakagedetail.quantity * Breakagedetail.rate) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Breakagedetail ON product.pno1 = Breakagedetail.pno1) INNER JOIN Breakage ON Breakagedetail.invno = Breakage.invno Where Breakage.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Breakage.Invdate"
            SK_sediflag16 = "SELECT '95' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Hold.Invdate As Sdate, Sum(Holddetail.quantity + Holddetail.freequantity) As Qty, Sum(Holddetail.quantity * Holddetail.rate) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Holddetail ON product.pno1 = Holddetail.pno1) INNER JOIN Hold ON Holddetail.invno = Hold.invno Where Hold.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Hold.Invdate"
            SK_sediflag17 = "SELECT '96' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Release.Invdate As Sdate, Sum(Releasedetail.quantity + Releasedetail.freequantity) As Qty, Sum(Releasedetail.quantity * Releasedetail.rate) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Releasedetail ON product.pno1 = Releasedetail.pno1) INNER JOIN Release ON Releasedetail.invno = Release.invno Where Release.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Release.Invdate"
            SK_sediflag18 = "SELECT '97' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Debit.Creditdate As Sdate, Sum(Debitdetail.quantity + Debitdetail.quantityfree) As Qty, Sum(Debitdetail.Amount - Debitdetail.discount) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Debitdetail ON product.pno1 = Debitdetail.pno1) INNER JOIN Debit ON Debitdetail.creditno = Debit.creditno Where Debitdetail.Status = 'F' And Debit.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Debit.Creditdate"

            '==================================================
            SK_sediflag19 = "SELECT '98' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,Party.Pname As Company,Sale.Invdate As Sdate, Sum(Salesreturndetail.quantity+ Salesreturndetail.quantityfree) As Qty, " & _
                            "Sum(Salesreturndetail.quantity * Salesreturndetail.rate1 - Salesreturndetail.discount) As Amount,(" & SK_sediflag2 & ") As Rate" & _
                            " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Salesreturndetail ON product.pno1 = Salesreturndetail.pno1) INNER JOIN sale ON Salesreturndetail.Creditno = sale.invno Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Sale.Invdate"

            SK_sediflag20 = "SELECT '99' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Pack.Invdate As Sdate, Sum(PackReturndetail.quantity + PackReturndetail.quantityfree) As Qty, " & _
    "Sum(PackReturndetail.quantity * PackReturndetail.rate1 - PackReturndetail.discount ) As Amount,(" & SK_sediflag2 & ") As Rate" & _
    " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN PackReturndetail ON product.pno1 = PackReturndetail.pno1) INNER JOIN Pack ON PackReturndetail.Creditno = Pack.invno Where Pack.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Pack.Invdate"

            SK_sediflag21 = "SELECT '991' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Transferout.Invdate As Sdate, Sum(toutreturndetail.quantity + toutreturndetail.quantityfree) As Qty, " & _
    "Sum(toutreturndetail.quantity * toutreturndetail.rate1 - toutreturndetail.discount) As Amount,(" & SK_sediflag2 & ") As Rate" & _
    " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN toutreturndetail ON product.pno1 = toutreturndetail.pno1) INNER JOIN Transferout ON toutreturndetail.Creditno = Transferout.invno Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Transferout.Invdate"

            SK_sediflag22 = "SELECT '992' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Purchase.Sdate As Sdate, Sum(PurReturnDetail.quantity + PurReturnDetail.quantityfree) As Qty, " & _
    "Sum(PurReturnDetail.quantity * PurReturnDetail.rate1 - PurReturnDetail.discount) As Amount,(" & SK_sediflag2 & ") As Rate" & _
    " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN PurReturnDetail ON product.pno1 = PurReturnDetail.pno1) INNER JOIN Purchase ON PurReturnDetail.Creditno = Purchase.Sno Where Purchase.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Purchase.Sdate"

            SK_sediflag24 = "SELECT '993' As Type1,'B' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,Transferin.Sdate As Sdate, Sum(TinReturnDetail.quantity + TinReturnDetail.quantityfree) As Qty, " & _
    "Sum(TinReturnDetail.quantity * TinReturnDetail.rate1 - TinReturnDetail.discount) As Amount,(" & SK_sediflag2 & ") As Rate" & _
    " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN TinReturnDetail ON product.pno1 = TinReturnDetail.pno1) INNER JOIN Transferin ON TinReturnDetail.Creditno = Transferin.Sno Where Transferin.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By product.pname,party.pname,product.pno1,Transferin.Sdate"

            '===============================================
            sediflag2 = "SELECT Count(saledetail.Pno1) FROM saledetail INNER JOIN sale ON saledetail.invno = sale.invno Where Saledetail.Pno1 = Product.Pno1 And Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            sediflag3 = "SELECT Count(Packdetail.Pno1) FROM Packdetail INNER JOIN Pack ON Packdetail.invno = Pack.invno Where Packdetail.Pno1 = Product.Pno1 And Pack.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            sediflag4 = "SELECT Count(sampledetail.Pno1) FROM sampledetail INNER JOIN sample ON sampledetail.invno = sample.invno Where Sampledetail.Pno1 = Product.Pno1 And Sample.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            sediflag7 = "SELECT Count(Purchasedetail.Pno1) FROM Purchasedetail INNER JOIN Purchase ON Purchasedetail.Sno = Purchase.Sno Where Purchasedetail.pno1 = Product.pno1 And Purchase.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            sediflag6 = "SELECT Count(Challandetail.Pno1) FROM Challandetail INNER JOIN Challan ON Challandetail.Sno = Challan.Sno Where Challandetail.Pno1 = Product.Pno1 And Challan.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            sediflag10 = "SELECT Count(creditdetail.pno1) As Pno1 FROM creditdetail INNER JOIN credit ON creditdetail.creditno = credit.creditno Where creditdetail.pno1 = Product.Pno1 And Creditdetail.Status = 'F' And Credit.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            sediflag9 = "SELECT Count(Transferindetail.pno1) FROM Transferindetail INNER JOIN Transferin ON Transferindetail.Sno = Transferin.Sno Where Transferindetail.pno1 = Product.Pno1 And Transferin.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            sediflag12 = "SELECT Count(Transferoutdetail.pno1) FROM Transferoutdetail INNER JOIN Transferout ON Transferoutdetail.invno = Transferout.invno Where Transferoutdetail.pno1 = Product.Pno1 And Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            sediflag11 = "SELECT Count(Replaceindetail.pno1) FROM Replaceindetail INNER JOIN Replacein ON Replaceindetail.creditno = Replacein.creditno Where Replaceindetail.pno1 = Product.Pno1 And Replaceindetail.Status = 'F' And Replacein.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            sediflag13 = "SELECT Count(Replaceoutdetail.pno1) FROM Replaceoutdetail INNER JOIN Replaceout ON Replaceoutdetail.invno = Replaceout.invno Where Replaceoutdetail.pno1 = Product.Pno1 And Replaceout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            sediflag14 = "SELECT Count(Shortagedetail.pno1) FROM Shortagedetail INNER JOIN Shortage ON Shortagedetail.invno = Shortage.invno Where Shortagedetail.pno1 = Product.Pno1 And Shortage.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            sediflag15 = "SELECT Count(Surplusdetail.pno1) FROM Surplusdetail INNER JOIN Surplus ON Surplusdetail.invno = Surplus.invno Where Surplusdetail.pno1 = Product.Pno1 And Surplus.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            sediflag16 = "SELECT Count(Breakagedetail.pno1) FROM Breakagedetail INNER JOIN Breakage ON Breakagedetail.invno = Breakage.invno Where Breakagedetail.pno1 = Product.Pno1 And Breakage.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            sediflag5 = "SELECT Count(Holddetail.pno1) FROM Holddetail INNER JOIN Hold ON Holddetail.invno = Hold.invno Where Holddetail.pno1 = Product.Pno1 And Hold.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            sediflag17 = "SELECT Count(Releasedetail.pno1) FROM Releasedetail INNER JOIN Release ON Releasedetail.invno = Release.invno Where Releasedetail.pno1 = Product.Pno1 And Release.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            sediflag18 = "SELECT Count(Debitdetail.pno1) FROM Debitdetail INNER JOIN Debit ON Debitdetail.creditno = Debit.creditno Where Debitdetail.pno1 = Product.Pno1 And Debitdetail.Status = 'F' And Debit.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"

            '------------------ STOCK RETURN
            sediflag1 = "SELECT Count(Salesreturndetail.pno1) FROM Salesreturndetail INNER JOIN sale ON Salesreturndetail.Creditno = sale.invno Where Salesreturndetail.pno1 = Product.Pno1 And Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            sediflag21 = "SELECT Count(PackReturndetail.pno1) FROM PackReturndetail INNER JOIN Pack ON PackReturndetail.Creditno = Pack.invno Where PackReturndetail.pno1 = Product.Pno1 And Pack.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            sediflag20 = "SELECT Count(toutreturndetail.pno1) FROM toutreturndetail INNER JOIN Transferout ON toutreturndetail.Creditno = Transferout.invno Where toutreturndetail.pno1 = Product.Pno1 And Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            sediflag8 = "SELECT Count(PurReturnDetail.pno1) FROM PurReturnDetail INNER JOIN Purchase ON PurReturnDetail.Creditno = Purchase.Sno Where PurReturnDetail.pno1 = Product.Pno1 And Purchase.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
            sediflag22 = "SELECT Count(TinReturnDetail.pno1) FROM TinReturnDetail INNER JOIN Transferin ON TinReturnDetail.Creditno = Transferin.Sno Where TinReturnDetail.pno1 = Product.Pno1 And Transferin.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"

            .MSHFlexGrid1.Clear()
            .MSHFlexGrid1.Rows = 1
            .MSHFlexGrid1.set_Cols(3)

            .MSHFlexGrid1.set_TextMatrix(0, 0, "PRODUCT NAME")
            .MSHFlexGrid1.set_ColWidth(0, 3000)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            .MSHFlexGrid1.set_TextMatrix(0, 1, "OP STOCK")
            .MSHFlexGrid1.set_ColWidth(1, 1250)
            .MSHFlexGrid1.set_ColAlignment(1, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(1, 7)
            .MSHFlexGrid1.set_TextMatrix(0, 2, "AMT")
            .MSHFlexGrid1.set_ColWidth(2, 1400)
            .MSHFlexGrid1.set_ColAlignment(2, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(2, 7)

            If P_Hd = "Transacted Products Stock Report" Then
                For i = 0 To 20
                    If t_type(i) <> "" Then
                        If i = 0 Then
                            If sediflag19 = "" Then
                                sediflag19 = "(iif((" & sediflag2 & ")<>null,(" & sediflag2 & "),0)) > (0)" 'SALE
                            Else
                                sediflag19 = sediflag19 & " Or iif((" & sediflag2 & ")<>null,(" & sediflag2 & "),0) > (0)" 'SALE
                            End If
                        End If
                        If i = 1 Then
                            If sediflag19 = "" Then
                                sediflag19 = "(iif((" & sediflag3 & ")<>null,(" & sediflag3 & "),0)) > (0)" 'PACKING
                            Else
                                sediflag19 = sediflag19 & " Or (iif((" & sediflag3 & ")<>null,(" & sediflag3 & "),0)) > (0)" 'PACKING
                            End If
                        End If
                        If i = 2 Then
                            If sediflag19 = "" Then
                                sediflag19 = "(iif((" & sediflag4 & ")<>null,(" & sediflag4 & "),0)) > (0)" 'SAMPLE
                            Else
                                sediflag19 = sediflag19 & " Or (iif((" & sediflag4 & ")<>null,(" & sediflag4 & "),0)) > (0)" 'SAMPLE
                            End If
                        End If
                        If i = 3 Then
                            If sediflag19 = "" Then
                                sediflag19 = "(iif((" & sediflag7 & ")<>null,(" & sediflag7 & "),0)) > (0)" 'PURCHASE
                            Else
                                sediflag19 = sediflag19 & " Or (iif((" & sediflag7 & ")<>null,(" & sediflag7 & "),0)) > (0)" 'PURCHASE
                            End If
                        End If
                        If i = 4 Then
                            If sediflag19 = "" Then
                                sediflag19 = "(iif((" & sediflag6 & ")<>null,(" & sediflag6 & "),0)) > (0)" 'CHALLAN
                            Else
                                sediflag19 = sediflag19 & " Or (iif((" & sediflag6 & ")<>null,(" & sediflag6 & "),0)) > (0)" 'CHALLAN
                            End If
                        End If
                        If i = 5 Then
                            If sediflag19 = "" Then
                                sediflag19 = "(iif((" & sediflag10 & ")<>null,(" & sediflag10 & "),0)) > (0)" 'CREDIT
                            Else
                                sediflag19 = sediflag19 & " Or (iif((" & sediflag10 & ")<>null,(" & sediflag10 & "),0)) > (0)" 'CREDIT
                            End If
                        End If
                        If i = 6 Then
                            If sediflag19 = "" Then
                                sediflag19 = "(iif((" & sediflag9 & ")<>null,(" & sediflag9 & "),0)) > (0)" 'TR IN
                            Else
                                sediflag19 = sediflag19 & " Or (iif((" & sediflag9 & ")<>null,(" & sediflag9 & "),0)) > (0)" 'TR IN
                            End If
                        End If
                        If i = 7 Then
                            If sediflag19 = "" Then
                                sediflag19 = "(iif((" & sediflag12 & ")<>null,(" & sediflag12 & "),0)) > (0)" 'TR OUT
                            Else
                                sediflag19 = sediflag19 & " Or (iif((" & sediflag12 & ")<>null,(" & sediflag12 & "),0)) > (0)" 'TR OUT
                            End If
                        End If
                        If i = 8 Then
                            If sediflag19 = "" Then
                                sediflag19 = "(iif((" & sediflag11 & ")<>null,(" & sediflag11 & "),0)) > (0)" 'RPL IN
                            Else
                                sediflag19 = sediflag19 & " Or (iif((" & sediflag11 & ")<>null,(" & sediflag11 & "),0)) > (0)" 'RPL IN
                            End If
                        End If
                        If i = 9 Then
                            If sediflag19 = "" Then
                                sediflag19 = "(iif((" & sediflag13 & ")<>null,(" & sediflag13 & "),0)) > (0)" 'RPL OUT
                            Else
                                sediflag19 = sediflag19 & " Or (iif((" & sediflag13 & ")<>null,(" & sediflag13 & "),0)) > (0)" 'RPL OUT
                            End If
                        End If
                        If i = 10 Then
                            If sediflag19 = "" Then
                                sediflag19 = "(iif((" & sediflag14 & ")<>null,(" & sediflag14 & "),0)) > (0)" 'SHORTAGE
                            Else
                                sediflag19 = sediflag19 & " Or (iif((" & sediflag14 & ")<>null,(" & sediflag14 & "),0)) > (0)" 'SHORTAGE
                            End If
                        End If
                        If i = 11 Then
                            If sediflag19 = "" Then
                                sediflag19 = "(iif((" & sediflag15 & ")<>null,(" & sediflag15 & "),0)) > (0)" 'SURPLUS
                            Else
                                sediflag19 = sediflag19 & " Or (iif((" & sediflag15 & ")<>null,(" & sediflag15 & "),0)) > (0)" 'SURPLUS
                            End If
                        End If
                        If i = 12 Then
                            If sediflag19 = "" Then
                                sediflag19 = "(iif((" & sediflag16 & ")<>null,(" & sediflag16 & "),0)) > (0)" 'BRK/EXP
                            Else
                                sediflag19 = sediflag19 & " Or (iif((" & sediflag16 & ")<>null,(" & sediflag16 & "),0)) > (0)" 'BRK/EXP
                            End If
                        End If
                        If i = 13 Then
                            If sediflag19 = "" Then
                                sediflag19 = "(iif((" & sediflag5 & ")<>null,(" & sediflag5 & "),0)) > (0)" 'HOLD
                            Else
                                sediflag19 = sediflag19 & " Or (iif((" & sediflag5 & ")<>null,(" & sediflag5 & "),0)) > (0)" 'HOLD
                            End If
                        End If
                        If i = 14 Then
                            If sediflag19 = "" Then
                                sediflag19 = "(iif((" & sediflag17 & ")<>null,(" & sediflag17 & "),0)) > (0)" 'RELEASE
                            Else
                                sediflag19 = sediflag19 & " Or (iif((" & sediflag17 & ")<>null,(" & sediflag17 & "),0)) > (0)" 'RELEASE
                            End If
                        End If
                        If i = 15 Then
                            If sediflag19 = "" Then
                                sediflag19 = "(iif((" & sediflag18 & ")<>null,(" & sediflag18 & "),0)) > (0)" 'DEBIT
                            Else
                                sediflag19 = sediflag19 & " Or (iif((" & sediflag18 & ")<>null,(" & sediflag18 & "),0)) > (0)" 'DEBIT
                            End If
                        End If
                        '------------------ STOCK RETURN
                        If i = 16 Then
                            If sediflag19 = "" Then
                                sediflag19 = "(iif((" & sediflag1 & ")<>null,(" & sediflag1 & "),0)) > (0)" 'SALE RETURN
                            Else
                                sediflag19 = sediflag19 & " Or (iif((" & sediflag1 & ")<>null,(" & sediflag1 & "),0)) > (0)" 'SALE RETURN
                            End If
                        End If
                        If i = 17 Then
                            If sediflag19 = "" Then
                                sediflag19 = "(iif((" & sediflag21 & ")<>null,(" & sediflag21 & "),0)) > (0)" 'PACK RETURN
                            Else
                                sediflag19 = sediflag19 & " Or (iif((" & sediflag21 & ")<>null,(" & sediflag21 & "),0)) > (0)" 'PACK RETURN
                            End If
                        End If
                        If i = 18 Then
                            If sediflag19 = "" Then
                                sediflag19 = "(iif((" & sediflag20 & ")<>null,(" & sediflag20 & "),0)) > (0)" 'STOCK TO RETURN
                            Else
                                sediflag19 = sediflag19 & " Or (iif((" & sediflag20 & ")<>null,(" & sediflag20 & "),0)) > (0)" 'STOCK TO RETURN
                            End If
                        End If
                        If i = 19 Then
                            If sediflag19 = "" Then
                                sediflag19 = "(iif((" & sediflag8 & ")<>null,(" & sediflag8 & "),0)) > (0)" 'PURCHASE RETURN
                            Else
                                sediflag19 = sediflag19 & " Or (iif((" & sediflag8 & ")<>null,(" & sediflag8 & "),0)) > (0)" 'PURCHASE RETURN
                            End If
                        End If
                        If i = 20 Then
                            If sediflag19 = "" Then
                                sediflag19 = "(iif((" & sediflag22 & ")<>null,(" & sediflag22 & "),0)) > (0)" 'STOCK FROM RETURN
                            Else
                                sediflag19 = sediflag19 & " Or (iif((" & sediflag22 & ")<>null,(" & sediflag22 & "),0)) > (0)" 'STOCK FROM RETURN
                            End If
                        End If
                    End If
                Next
                sediflag19 = Replace(sediflag19, ")<>null,", ") Is Not Null,")
            End If

            If LTrim(RTrim(sediflag19)) <> "" Then
                sediflag = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,#" & p_Dt1 & "# As Sdate, Sum(prodstockopening.quantity + prodstockopening.quantityfree) As Qty, Sum((prodstockopening.quantity + prodstockopening.quantityfree) * prodstockopening.purchaserate) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM prodstockopening LEFT JOIN (product LEFT JOIN Party On Product.Company = Party.Pcode) ON prodstockopening.pno1 = product.pno1 Where " & sediflag19 & " Group By product.pname,party.pname,product.pno1"
            Else
                sediflag = "SELECT '0' As Type1,'A' As Type,product.pno1 As Pno1,product.pname As Product,party.pname As Company,#" & p_Dt1 & "# As Sdate, Sum(prodstockopening.quantity + prodstockopening.quantityfree) As Qty, Sum((prodstockopening.quantity + prodstockopening.quantityfree) * prodstockopening.purchaserate) As Amount," & "(" & SK_sediflag2 & ")" & " As Rate" & " FROM prodstockopening LEFT JOIN (product LEFT JOIN Party On Product.Company = Party.Pcode) ON prodstockopening.pno1 = product.pno1 Group By product.pname,party.pname,product.pno1"
            End If
            sediflag = sediflag
            For i = 0 To 20
                If t_type(i) <> "" Then
                    icols1 = .MSHFlexGrid1.get_Cols()
                    .MSHFlexGrid1.set_Cols(icols1 + 1)
                    .MSHFlexGrid1.set_ColWidth(icols1, 1300)
                    .MSHFlexGrid1.set_ColAlignment(icols1, 7)
                    .MSHFlexGrid1.set_ColAlignmentFixed(icols1, 7)

                    If i = 0 Then
                        SK_Crate = SK_sediflag3
                        .MSHFlexGrid1.set_TextMatrix(0, icols1, "SALE")
                        .MSHFlexGrid1.set_ColData(icols1, 1)
                    End If
                    If i = 1 Then
                        SK_Crate = SK_sediflag4
                        .MSHFlexGrid1.set_TextMatrix(0, icols1, "PACKING")
                        .MSHFlexGrid1.set_ColData(icols1, 2)
                    End If
                    If i = 2 Then
                        SK_Crate = SK_sediflag5
                        .MSHFlexGrid1.set_TextMatrix(0, icols1, "SAMPLE")
                        .MSHFlexGrid1.set_ColData(icols1, 3)
                    End If
                    If i = 3 Then
                        SK_Crate = SK_sediflag6
                        .MSHFlexGrid1.set_TextMatrix(0, icols1, "PURCHASE")
                        .MSHFlexGrid1.set_ColData(icols1, 4)
                    End If
                    If i = 4 Then
                        SK_Crate = SK_sediflag7
                        .MSHFlexGrid1.set_TextMatrix(0, icols1, "CHALLAN")
                        .MSHFlexGrid1.set_ColData(icols1, 5)
                    End If
                    If i = 5 Then
                        SK_Crate = SK_sediflag8
                        .MSHFlexGrid1.set_TextMatrix(0, icols1, "CREDIT")
                        .MSHFlexGrid1.set_ColData(icols1, 6)
                    End If
                    If i = 6 Then
                        SK_Crate = SK_sediflag9
                        .MSHFlexGrid1.set_TextMatrix(0, icols1, "TR IN")
                        .MSHFlexGrid1.set_ColData(icols1, 7)
                    End If
                    If i = 7 Then
                        SK_Crate = SK_sediflag10
                        .MSHFlexGrid1.set_TextMatrix(0, icols1, "TR OUT")
                        .MSHFlexGrid1.set_ColData(icols1, 8)
                    End If
                    If i = 8 Then
                        SK_Crate = SK_sediflag11
                        .MSHFlexGrid1.set_TextMatrix(0, icols1, "RPL IN")
                        .MSHFlexGrid1.set_ColData(icols1, 9)
                    End If
                    If i = 9 Then
                        SK_Crate = SK_sediflag12
                        .MSHFlexGrid1.set_TextMatrix(0, icols1, "RPL OUT")
                        .MSHFlexGrid1.set_ColData(icols1, 91)
                    End If
                    If i = 10 Then
                        SK_Crate = SK_sediflag13
                        .MSHFlexGrid1.set_TextMatrix(0, icols1, "SHORTAGE")
                        .MSHFlexGrid1.set_ColData(icols1, 92)
                    End If
                    If i = 11 Then
                        SK_Crate = SK_sediflag14
                        .MSHFlexGrid1.set_TextMatrix(0, icols1, "SURPLUS")
                        .MSHFlexGrid1.set_ColData(icols1, 93)
                    End If
                    If i = 12 Then
                        SK_Crate = SK_sediflag15
                        .MSHFlexGrid1.set_TextMatrix(0, icols1, "BRK/EXP")
                        .MSHFlexGrid1.set_ColData(icols1, 94)
                    End If
                    If i = 13 Then
                        SK_Crate = SK_sediflag16
                        .MSHFlexGrid1.set_TextMatrix(0, icols1, "HOLD")
                        .MSHFlexGrid1.set_ColData(icols1, 95)
                    End If
                    If i = 14 Then
                        SK_Crate = SK_sediflag17
                        .MSHFlexGrid1.set_TextMatrix(0, icols1, "RELEASE")
                        .MSHFlexGrid1.set_ColData(icols1, 96)
                    End If
                    If i = 15 Then
                        SK_Crate = SK_sediflag18
                        .MSHFlexGrid1.set_TextMatrix(0, icols1, "DEBIT")
                        .MSHFlexGrid1.set_ColData(icols1, 97)
                    End If
                    '------------------ STOCK RETURN
                    If i = 16 Then
                        SK_Crate = SK_sediflag19
                        .MSHFlexGrid1.set_TextMatrix(0, icols1, "SALE RET")
                        .MSHFlexGrid1.set_ColData(icols1, 98)
                    End If
                    If i = 17 Then
                        SK_Crate = SK_sediflag20
                        .MSHFlexGrid1.set_TextMatrix(0, icols1, "PACK RET")
                        .MSHFlexGrid1.set_ColData(icols1, 99)
                    End If
                    If i = 18 Then
                        SK_Crate = SK_sediflag21
                        .MSHFlexGrid1.set_TextMatrix(0, icols1, "TOUT RET")
                        .MSHFlexGrid1.set_ColData(icols1, 991)
                    End If
                    If i = 19 Then
                        SK_Crate = SK_sediflag22
                        .MSHFlexGrid1.set_TextMatrix(0, icols1, "PUR RET")
                        .MSHFlexGrid1.set_ColData(icols1, 992)
                    End If
                    If i = 20 Then
                        SK_Crate = SK_sediflag24
                        .MSHFlexGrid1.set_TextMatrix(0, icols1, "TIN RET")
                        .MSHFlexGrid1.set_ColData(icols1, 993)
                    End If

                    sediflag = sediflag & " UNION " & SK_Crate
                End If
            Next
            icols1 = .MSHFlexGrid1.get_Cols()
            .MSHFlexGrid1.set_Cols(icols1 + 1)
            .MSHFlexGrid1.set_TextMatrix(0, icols1, "CL STOCK")
            .MSHFlexGrid1.set_ColWidth(icols1, 1250)
            .MSHFlexGrid1.set_ColAlignment(icols1, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(icols1, 7)

            icols1 = .MSHFlexGrid1.get_Cols()
            .MSHFlexGrid1.set_Cols(icols1 + 1)
            .MSHFlexGrid1.set_TextMatrix(0, icols1, "AMT")
            .MSHFlexGrid1.set_ColWidth(icols1, 1400)
            .MSHFlexGrid1.set_ColAlignment(icols1, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(icols1, 7)

            SK_rssignapp.Open(sediflag & " Order By Product,Type1,Type", cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            ct1 = SK_rssignapp.RecordCount
            If ct1 > 0 Then
                While Not SK_rssignapp.EOF
                    SK_COUNT = SK_rssignapp.AbsolutePosition
                    st1 = "Stock Report Transacted Comparative Analysis From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                    If Val(SK_COUNT) = 1 Then
                        SK_Prcs = pmsSetProcess("Please Wait !!! Preparing Report.....", st1)
                    Else
                        If pmsProcessStatus(SK_Prcs, "") = True Then
                            SK_rssignapp.Close()
                            cnn.Close()
                            Exit Sub
                        End If
                    End If
                    st2 = "Gathering Information....."

                    SK_Name = SK_rssignapp.Fields("Product").Value
                    If UCase(SK_Name) <> UCase(PrevProduct) Then
                        If PrevProduct <> "" Then
                            sc1 = .MSHFlexGrid1.get_Cols() - 2
                            SK_ClQty = Format(Val(SK_ClQty), "########0.00")
                            .MSHFlexGrid1.set_TextMatrix(sr1, sc1, Val(SK_ClQty))
                            .MSHFlexGrid1.set_TextMatrix(sr1, sc1 + 1, Format(Val(SK_ClAmt), "########0.00"))
                            SK_TotOpQty = Val(SK_TotOpQty) + Val(.MSHFlexGrid1.get_TextMatrix(sr1, 1))
                            SK_TotOpAmt = Val(SK_TotOpAmt) + Val(.MSHFlexGrid1.get_TextMatrix(sr1, 2))
                            SK_TotClQty = Val(SK_TotClQty) + Val(SK_ClQty)
                            SK_TotClAmt = Val(SK_TotClAmt) + Val(SK_ClAmt)
                            SK_GrOpQty = Val(SK_GrOpQty) + Val(.MSHFlexGrid1.get_TextMatrix(sr1, 1))
                            SK_GrOpAmt = Val(SK_GrOpAmt) + Val(.MSHFlexGrid1.get_TextMatrix(sr1, 2))
                            SK_GrClQty = Val(SK_GrClQty) + Val(SK_ClQty)
                            SK_GrClAmt = Val(SK_GrClAmt) + Val(SK_ClAmt)
                            SK_CntPro = SK_CntPro + 1
                        End If
                        sr1 = .MSHFlexGrid1.Rows
                        .MSHFlexGrid1.Rows = sr1 + 1

                        .MSHFlexGrid1.set_TextMatrix(sr1, 0, SK_rssignapp.Fields("Product").Value)
                        SK_Nos = 0
                        SK_Amt = 0
                        SK_ClQty = 0
                        SK_ClAmt = 0
                        INo = INo + 1
                        For i = 1 To .MSHFlexGrid1.get_Cols() - 1
                            If i = 2 Then
                                .MSHFlexGrid1.set_TextMatrix(sr1, i, "0.00")
                            Else
                                .MSHFlexGrid1.set_TextMatrix(sr1, i, "0")
                            End If
                        Next i
                    End If
                    PrevProduct = SK_rssignapp.Fields("Product").Value
                    If SK_rssignapp.Fields("Qty").Value <> 0 Then SK_Nos = Format(Val(SK_rssignapp.Fields("Qty").Value), "#######0.##") Else SK_Nos = 0
                    If SK_rssignapp.Fields("Amount").Value <> 0 Then SK_Amt = SK_rssignapp.Fields("Amount").Value Else SK_Amt = 0
                    If SK_rssignapp.Fields("Rate").Value <> 0 Then SK_Rate2 = SK_rssignapp.Fields("Rate").Value Else SK_Rate2 = 0
                    SK_OpStk = 0
                    SK_ClStk = 0
                    SK_StkVal = Val(SK_Nos) * Val(SK_Rate2)
                    SK_OpStk = ReturnOpeningStock(SK_rssignapp.Fields("pno1").Value, cdt1, constring, SK_pno1, SK_pno2)
                    SK_ClStk = ReturnOpeningStock(SK_rssignapp.Fields("pno1").Value, cdt2.AddDays(1), constring, SK_pno1, SK_pno2)
                    SK_ClQty = Val(SK_ClStk)
                    SK_ClAmt = Val(SK_Rate2) * Val(SK_ClStk)
                    If SK_rssignapp.Fields("Type1").Value = "0" Then ' for first Row
                        If SK_rssignapp.Fields("Type").Value = "A" Then
                            .MSHFlexGrid1.set_TextMatrix(sr1, 1, Val(.MSHFlexGrid1.get_TextMatrix(sr1, 1)) + Val(SK_OpStk))
                            .MSHFlexGrid1.set_TextMatrix(sr1, 2, Val(.MSHFlexGrid1.get_TextMatrix(sr1, 2)) + Val(SK_Rate2) * Val(SK_OpStk))
                        Else
                            If SK_rssignapp.Fields("Type").Value = "B" Then
                                .MSHFlexGrid1.set_TextMatrix(sr1, 1, Val(.MSHFlexGrid1.get_TextMatrix(sr1, 1)) + Val(SK_OpStk))
                                .MSHFlexGrid1.set_TextMatrix(sr1, 2, Val(.MSHFlexGrid1.get_TextMatrix(sr1, 2)) + Val(SK_Rate2) * Val(SK_OpStk))
                            End If
                        End If
                        .MSHFlexGrid1.set_TextMatrix(sr1, 2, Format(Val(.MSHFlexGrid1.get_TextMatrix(sr1, 2)), "########0.00"))
                    Else
                        SK_tran1 = SK_rssignapp.Fields("Type1").Value
                        For i = 3 To .MSHFlexGrid1.get_Cols() - 1
                            SK_fdata1 = .MSHFlexGrid1.get_ColData(i)
                            If Val(SK_tran1) = Val(SK_fdata1) Then
                                SK_ColNo = i
                                Exit For
                            End If
                        Next
                        If SK_rssignapp.Fields("Type").Value = "A" Then
                            .MSHFlexGrid1.set_TextMatrix(sr1, SK_ColNo, Val(.MSHFlexGrid1.get_TextMatrix(sr1, SK_ColNo)) + Val(SK_Nos))
                        Else
                            If SK_rssignapp.Fields("Type").Value = "B" Then
                                .MSHFlexGrid1.set_TextMatrix(sr1, SK_ColNo, Val(.MSHFlexGrid1.get_TextMatrix(sr1, SK_ColNo)) + Val(SK_Nos))
                            End If
                        End If
                    End If
                    SK_rssignapp.MoveNext()

                End While
                If PrevProduct <> "" Then
                    sc1 = .MSHFlexGrid1.get_Cols() - 2
                    SK_ClQty = Format(Val(SK_ClQty), "########0.00")
                    .MSHFlexGrid1.set_TextMatrix(sr1, sc1, Val(SK_ClQty))
                    .MSHFlexGrid1.set_TextMatrix(sr1, sc1 + 1, Format(Val(SK_ClAmt), "########0.00"))
                    SK_TotOpQty = Val(SK_TotOpQty) + Val(.MSHFlexGrid1.get_TextMatrix(sr1, 1))
                    SK_TotOpAmt = Val(SK_TotOpAmt) + Val(.MSHFlexGrid1.get_TextMatrix(sr1, 2))
                    SK_TotClQty = Val(SK_TotClQty) + Val(SK_ClQty)
                    SK_TotClAmt = Val(SK_TotClAmt) + Val(SK_ClAmt)
                    SK_GrOpQty = Val(SK_GrOpQty) + Val(.MSHFlexGrid1.get_TextMatrix(sr1, 1))
                    SK_GrOpAmt = Val(SK_GrOpAmt) + Val(.MSHFlexGrid1.get_TextMatrix(sr1, 2))
                    SK_GrClQty = Val(SK_GrClQty) + Val(SK_ClQty)
                    SK_GrClAmt = Val(SK_GrClAmt) + Val(SK_ClAmt)
                End If
                If INo > 1 Then
                    sr1 = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = sr1 + 1
                    sr1 = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = sr1 + 1
                    sc1 = .MSHFlexGrid1.get_Cols() - 2
                    .MSHFlexGrid1.set_TextMatrix(sr1, 0, "GRAND TOTAL : ")

                    .MSHFlexGrid1.Row = sr1
                    .MSHFlexGrid1.Col = 0
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(sr1, 2, Format(Val(SK_TotOpAmt), "########0.00"))

                    .MSHFlexGrid1.Row = sr1
                    .MSHFlexGrid1.Col = 2
                    .MSHFlexGrid1.CellBackColor = Color.Yellow

                    .MSHFlexGrid1.set_TextMatrix(sr1, sc1 + 1, Format(Val(SK_TotClAmt), "########0.00"))
                    .MSHFlexGrid1.Row = sr1
                    .MSHFlexGrid1.Col = sc1 + 1
                    .MSHFlexGrid1.CellBackColor = Color.Yellow

                End If
            End If
            If Not IsNothing(SK_rssignapp) Then
                If SK_rssignapp.State = 1 Then SK_rssignapp.Close()
                SK_rssignapp = Nothing
            End If
            sc1 = .MSHFlexGrid1.get_Cols() - 3
            For i = 21 To 1 Step -1
                If i = 21 Then
                    SK_Crate = 993
                End If
                If i = 20 Then
                    SK_Crate = 992
                End If
                If i = 19 Then
                    SK_Crate = 96
                End If
                If i = 18 Then
                    SK_Crate = 93
                End If
                If i = 17 Then
                    SK_Crate = 91
                End If
                If i = 16 Then
                    SK_Crate = 97
                End If
                If i = 15 Then
                    SK_Crate = 3
                End If
                If i = 14 Then
                    SK_Crate = 8
                End If
                If i = 13 Then
                    SK_Crate = 1
                End If
                If i = 12 Then
                    SK_Crate = 2
                End If
                If i = 11 Then
                    SK_Crate = 95
                End If
                If i = 10 Then
                    SK_Crate = 94
                End If
                If i = 9 Then
                    SK_Crate = 92
                End If
                If i = 8 Then
                    SK_Crate = 991
                End If
                If i = 7 Then
                    SK_Crate = 99
                End If
                If i = 6 Then
                    SK_Crate = 98
                End If
                If i = 5 Then
                    SK_Crate = 9
                End If
                If i = 4 Then
                    SK_Crate = 6
                End If
                If i = 3 Then
                    SK_Crate = 7
                End If
                If i = 2 Then
                    SK_Crate = 4
                End If
                If i = 1 Then
                    SK_Crate = 5
                End If
                For j = 0 To .MSHFlexGrid1.get_Cols() - 1
                    If .MSHFlexGrid1.get_ColData(j) = Val(SK_Crate) Then
                        .MSHFlexGrid1.set_ColPosition(j, Val(sc1))
                        sc1 = sc1 - 1
                        Exit For
                    End If
                Next j
            Next i
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            .MSHFlexGrid1.FixedRows = 1
            .MSHFlexGrid1.Row = 1
            .MSHFlexGrid1.Col = 0
            pmsCloseProcess(SK_Prcs)
            WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)
        End With
        cnn.Close()
        SK_rssignapp = Nothing
        System.GC.Collect()
    End Sub
End Class
