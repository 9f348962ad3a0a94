Imports VB = Microsoft.VisualBasic
Partial Public Class ReportEssNet

    Public Sub SK_StockReportDetail(ByVal myform As Object, ByVal constring As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_RTYPE As Integer, ByVal P_RT As Integer, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal P_TPROD1 As Object, ByVal P_TCOMP As String, ByVal P_Itype As Integer, ByVal P_IVal As Double, ByVal Loginoperator As String)
        On Error Resume Next
        Dim clsPmsError As clsPmsErrorLog = New clsPmsErrorLog()
        Dim spCnn As New ADODB.Connection
        spCnn.Open(constring)
        Dim rsStockO As New ADODB.Recordset
        Dim rsStock As New ADODB.Recordset
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Label3.Text = "ALL SOPC Company Wise Report From : " & VB.Format(cdt1, "dd/MM/yy") & " To " & VB.Format(cdt2, "dd/MM/yy")
        myform.Text = "|| Company Wise ALL SOPC Report ||"
        Dim ii As Long, RSMaster1 As String, RSMaster2 As String
        Dim C1 As String, TT As String
        Dim V1, V2, V6, V9 As String
        Dim TYPE2, TYPE3, TYPE7, TYPE9 As String
        Dim RSSel, RSSel1 As String
        Dim Gros1, Gros2, Gros3, Gros4, Gros5, Gros6, Gros7, Gros8, Gros9, Gros10, Gros11, Gros12 As String
        Dim Gros13, Gros14, Gros15, Gros16, Gros17, Gros18, Gros19, Gros20, Gros21, Gros22, Gros23, Gros24 As String
        Dim Gros25, Gros26, Gros27, Gros28, Gros29, Gros30, Gros31, Gros32, Gros33, Gros34, Gros35, Gros36 As String
        Dim Gros37, Gros38, Gros39, Gros40, Gros41, Gros42, Gros43, Gros44, Gros45, Gros46, Gros47 As String
        Dim Gros48, Gros49, Gros50, Gros51, Gros52, Gros53, Gros54, Gros55, Gros56 As String
        Dim Ptype As String, Vcomp As String
        Dim Varpbag, Ptax, TAmt, Open1, Clos1, TotalOpen As Double
        Dim TPurQty, TPurAmt, TPurVal, TInQty, TInAmt, TInVal As Double
        Dim TSaleQty, TSaleAmt, TSaleVal, TOutQty, TOutAmt, TOutVal, TColl, TPay As Double
        Dim OAmt, PAmt, PVal, IQty, IVal, SQty, SAmt, SVal, DQty, DVal, CQty, CAmt As Double
        Dim GColl, GPay, GPurGross, GAdjPur, GOQ, GGAmt9, GGAmt10, GGAmt11 As Double
        Dim OTaxp, GTaxp, CTaxp, TDB1, SPer, CPer, Cper1 As Double
        Dim Val1, GAmt1, GAmt, Prate, Qty1 As Double
        Dim cnt12 As Integer
        Dim bt As Integer
        Dim ERow As Integer
        Dim myRow As Integer
        Dim I As Integer
        Dim pp1 As Object
        pp1 = myform
        Dim PQty As Double = 0, OQty As Double = 0
        V1 = "15"
        TYPE2 = "Distribution"
        V2 = "15"
        TYPE3 = "Transferout"
        V6 = "4"
        TYPE7 = "Purchase"
        V9 = "4"
        TYPE9 = "Transferin"

        RSSel = "Select Max(Sta.Entdate) From Stock As Sta Where Sta.Pno1 = Stock.Pno1 And Sta.Entdate < #" & p_Dt2 & "#"
        RSSel1 = "Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Product.Pno1 And Stock.Entdate = (" & RSSel & ")"

        Gros1 = "SELECT '1' As Type2,'A' As Type ,Product.Pno1 As Prdno,Party.Pname As Company, Sum(prodstockopening.quantity + prodstockopening.quantityfree) As Qty,Sum(prodstockopening.quantity * prodstockopening.Purchaserate) As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Prodstockopening.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Prodstockopening.Batchno))) As Rate,Prodstockopening.Batchno As Batchno FROM (prodstockopening INNER JOIN product ON prodstockopening.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode WHERE party.pname IN(" & P_TCOMP & ") group by Product.Pno1,Party.Pname,Prodstockopening.Batchno,Prodstockopening.Pno1"
        Gros2 = "Select '2' As Type2,'A' As Type ,Product.Pno1 As Prdno,Party.Pname As Company , Sum(Challandetail.Qtybilled + Challandetail.qtyfree + Challandetail.qtyrepl) As Qty,Sum(Challandetail.Qtybilled * Challandetail.Purchaserate - Challandetail.discountamount) As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Challandetail.Pno1 And Stock.Batchno = Challandetail.Batchno) As Rate,Challandetail.Batchno As Batchno FROM ((Challan INNER JOIN Challandetail ON Challan.sno = Challandetail.sno) INNER JOIN product ON Challandetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Challan.Sdate < #" & p_Dt1 & "# AND party.pname IN(" & P_TCOMP & ") group by Product.Pno1,Party.Pname,Challandetail.Batchno,Challandetail.Pno1"
        Gros3 = "Select '3' As Type2,'A' As Type ,Product.Pno1 As Prdno,Party.Pname As Company , Sum(Purchasedetail.Qtybilled + Purchasedetail.qtyfree + Purchasedetail.qtyrepl) As Qty,Sum(Purchasedetail.Total + Purchasedetail.ExciseCstAmt - Purchasedetail.discountamount) As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Purchasedetail.Pno1 And Stock.Batchno = Purchasedetail.Batchno) As Rate,Purchasedetail.Batchno As Batchno FROM ((purchase INNER JOIN purchasedetail ON purchase.sno = purchasedetail.sno) INNER JOIN product ON purchasedetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Purchase.Sdate < #" & p_Dt1 & "# AND party.pname IN(" & P_TCOMP & ") group by Product.Pno1,Party.Pname,Purchasedetail.Batchno,Purchasedetail.Pno1"
        Gros4 = "Select '4' As Type2,'A' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum(Transferindetail.Qtybilled + Transferindetail.qtyfree + Transferindetail.qtyrepl) As Qty,Sum(Transferindetail.Total + Transferindetail.ExciseCstAmt - Transferindetail.discountamount) As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Transferindetail.Pno1 And Stock.Batchno = Transferindetail.Batchno) As Rate,Transferindetail.Batchno As Batchno FROM ((Transferin INNER JOIN Transferindetail ON Transferin.sno = Transferindetail.sno) INNER JOIN product ON Transferindetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Transferin.Sdate < #" & p_Dt1 & "# And Transferin.postinginreport = true AND party.pname IN(" & P_TCOMP & ") group by Product.Pno1,Party.Pname,Transferindetail.Batchno,Transferindetail.Pno1"
        Gros5 = "Select '5' As Type2,'A' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum(Creditdetail.Quantity + Creditdetail.quantityfree) As Qty,Sum(creditdetail.Amount - creditdetail.discount) As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Creditdetail.Pno1 And Stock.Batchno = Creditdetail.Batchno) As Rate,Creditdetail.Batchno As Batchno FROM ((Credit INNER JOIN Creditdetail ON Credit.Creditno = Creditdetail.Creditno) INNER JOIN product ON Creditdetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Creditdetail.Status = 'F' And Credit.Creditdate < #" & p_Dt1 & "# AND party.pname IN(" & P_TCOMP & ") group by Product.Pno1,Party.Pname,Creditdetail.Batchno,Creditdetail.Pno1"
        Gros6 = "Select '6' As Type2,'A' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum(replaceindetail.Quantity + replaceindetail.quantityfree) As Qty,Sum(replaceindetail.Quantity * replaceindetail.rate1 - replaceindetail.discount) As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Replaceindetail.Pno1 And Stock.Batchno = Replaceindetail.Batchno) As Rate,Replaceindetail.Batchno As Batchno FROM ((replacein INNER JOIN replaceindetail ON replacein.Creditno = replaceindetail.Creditno) INNER JOIN product ON replaceindetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where replaceindetail.Status = 'F' And replacein.Creditdate < #" & p_Dt1 & "# AND party.pname IN(" & P_TCOMP & ") group by Product.Pno1,Party.Pname,Replaceindetail.Batchno,Replaceindetail.Pno1"
        Gros7 = "Select '7' As Type2,'A' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum(Surplusdetail.Quantity + Surplusdetail.FreeQuantity) As Qty,Sum(Surplusdetail.Quantity * Surplusdetail.rate) As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Surplusdetail.Pno1 And Stock.Batchno = Surplusdetail.Batchno) As Rate,Surplusdetail.Batchno As Batchno FROM ((Surplus INNER JOIN Surplusdetail ON Surplus.Invno = Surplusdetail.Invno) INNER JOIN product ON Surplusdetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Surplus.Invdate < #" & p_Dt1 & "# AND party.pname IN(" & P_TCOMP & ") group by Product.Pno1,Party.Pname,Surplusdetail.Batchno,Surplusdetail.Pno1"
        Gros8 = "Select '8' As Type2,'A' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum(Releasedetail.Quantity + Releasedetail.FreeQuantity) As Qty,Sum(Releasedetail.Quantity * Releasedetail.rate) As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Releasedetail.Pno1 And Stock.Batchno = Releasedetail.Batchno) As Rate,Releasedetail.Batchno As Batchno FROM ((Release INNER JOIN Releasedetail ON Release.Invno = Releasedetail.Invno) INNER JOIN product ON Releasedetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Release.Invdate < #" & p_Dt1 & "# AND party.pname IN(" & P_TCOMP & ") group by Product.Pno1,Party.Pname,Releasedetail.Batchno,Releasedetail.Pno1"
        Gros9 = "SELECT '9' As Type2,'A' As Type,product.pno1 As Prdno,Party.Pname As Company,Sum(Salesreturndetail.quantity + Salesreturndetail.quantityfree) As Qty, '0' As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Salesreturndetail.Pno1 And Stock.Batchno = Salesreturndetail.Batchno) As Rate,Salesreturndetail.Batchno As Batchno FROM ((Sale INNER JOIN Salesreturndetail On sale.invno = Salesreturndetail.Creditno) INNER JOIN product ON Salesreturndetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Salesreturndetail.Status = 'F' And Sale.Invdate < #" & p_Dt1 & "# AND party.pname IN(" & P_TCOMP & ") Group By Party.Pname,product.pno1,Salesreturndetail.Batchno,Salesreturndetail.Pno1"
        Gros10 = "SELECT '10' As Type2,'A' As Type,product.pno1 As Prdno,Party.Pname As Company,Sum(Packreturndetail.quantity + Packreturndetail.quantityfree) As Qty, '0' As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Packreturndetail.Pno1 And Stock.Batchno = Packreturndetail.Batchno) As Rate,Packreturndetail.Batchno As Batchno FROM ((Pack INNER JOIN Packreturndetail On Pack.invno = Packreturndetail.Creditno) INNER JOIN product ON Packreturndetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Packreturndetail.Status = 'F' And Pack.Invdate < #" & p_Dt1 & "# AND party.pname IN(" & P_TCOMP & ") Group By Party.Pname,product.pno1,PAckreturndetail.Batchno,PAckreturndetail.Pno1"
        Gros11 = "SELECT '11' As Type2,'A' As Type,product.pno1 As Prdno,Party.Pname As Company,Sum(toutreturndetail.quantity + toutreturndetail.quantityfree) As Qty, '0' As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Toutreturndetail.Pno1 And Stock.Batchno = Toutreturndetail.Batchno) As Rate,Toutreturndetail.Batchno As Batchno FROM ((Transferout INNER JOIN toutreturndetail On Transferout.invno = toutreturndetail.Creditno) INNER JOIN product ON toutreturndetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where toutreturndetail.Status = 'F' And Transferout.Invdate < #" & p_Dt1 & "# And Transferout.postinginreport = true AND party.pname IN(" & P_TCOMP & ") Group By Party.Pname,product.pno1,Toutreturndetail.Batchno,Toutreturndetail.Pno1"
        Gros12 = "Select '12' As Type2,'B' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum(Saledetail.Quantity + Saledetail.FreeQuantity + Saledetail.repqty) As Qty,Sum(saledetail.Amount - Saledetail.discount) As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Saledetail.Pno1 And Stock.Batchno = Saledetail.Batchno) As Rate,Saledetail.Batchno As Batchno FROM ((Sale INNER JOIN Saledetail ON Sale.Invno = Saledetail.Invno) INNER JOIN product ON Saledetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Sale.Invdate < #" & p_Dt1 & "# AND party.pname IN(" & P_TCOMP & ") group by Product.Pno1,Party.Pname,Saledetail.Batchno,Saledetail.Pno1"
        Gros13 = "Select '13' As Type2,'B' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum(Transferoutdetail.Quantity + Transferoutdetail.FreeQuantity + Transferoutdetail.repqty) As Qty,Sum(Transferoutdetail.Amount-Transferoutdetail.discount) As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Transferoutdetail.Pno1 And Stock.Batchno = Transferoutdetail.Batchno) As Rate,Transferoutdetail.Batchno As Batchno FROM ((Transferout INNER JOIN Transferoutdetail ON Transferout.Invno = Transferoutdetail.Invno) INNER JOIN product ON Transferoutdetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Transferout.Invdate < #" & p_Dt1 & "# And Transferout.postinginreport = true AND party.pname IN(" & P_TCOMP & ") group by Product.Pno1,Party.Pname,Transferoutdetail.Batchno,Transferoutdetail.Pno1"
        Gros14 = "Select '14' As Type2,'B' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum(Debitdetail.Quantity + Debitdetail.quantityfree) As Qty,Sum(Debitdetail.Amount - Debitdetail.discount) As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Debitdetail.Pno1 And Stock.Batchno = Debitdetail.Batchno) As Rate,Debitdetail.Batchno As Batchno FROM ((Debit INNER JOIN Debitdetail ON Debit.Creditno = Debitdetail.Creditno) INNER JOIN product ON Debitdetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Debitdetail.Status = 'F' And Debit.Creditdate < #" & p_Dt1 & "# AND party.pname IN(" & P_TCOMP & ") group by Product.Pno1,Party.Pname,Debitdetail.Batchno,Debitdetail.Pno1"
        Gros15 = "Select '15' As Type2,'B' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum(replaceoutdetail.Quantity + replaceoutdetail.freequantity) As Qty,Sum(replaceoutdetail.Quantity * replaceoutdetail.rate - replaceoutdetail.discount) As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Replaceoutdetail.Pno1 And Stock.Batchno = Replaceoutdetail.Batchno) As Rate,Replaceoutdetail.Batchno As Batchno FROM ((replaceout INNER JOIN replaceoutdetail ON replaceout.Invno = replaceoutdetail.Invno) INNER JOIN product ON replaceoutdetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where replaceout.Invdate < #" & p_Dt1 & "# AND party.pname IN(" & P_TCOMP & ") group by Product.Pno1,Party.Pname,Replaceoutdetail.Batchno,Replaceoutdetail.Pno1"
        Gros16 = "Select '16' As Type2,'B' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum(holddetail.Quantity + holddetail.FreeQuantity) As Qty,Sum(holddetail.Quantity * holddetail.rate) As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Holddetail.Pno1 And Stock.Batchno = Holddetail.Batchno) As Rate,Holddetail.Batchno As Batchno FROM ((hold INNER JOIN holddetail ON hold.Invno = holddetail.Invno) INNER JOIN product ON holddetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where hold.Invdate < #" & p_Dt1 & "# AND party.pname IN(" & P_TCOMP & ") group by Product.Pno1,Party.Pname,Holddetail.Batchno,Holddetail.Pno1"
        Gros17 = "Select '17' As Type2,'B' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum(Shortagedetail.Quantity + Shortagedetail.FreeQuantity) As Qty,Sum(Shortagedetail.Quantity * Shortagedetail.rate) As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Shortagedetail.Pno1 And Stock.Batchno = Shortagedetail.Batchno) As Rate,Shortagedetail.Batchno As Batchno FROM ((Shortage INNER JOIN Shortagedetail ON Shortage.Invno = Shortagedetail.Invno) INNER JOIN product ON Shortagedetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Shortage.Invdate < #" & p_Dt1 & "# AND party.pname IN(" & P_TCOMP & ") group by Product.Pno1,Party.Pname,Shortagedetail.Batchno,Shortagedetail.Pno1"
        Gros18 = "Select '18' As Type2,'B' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum(Breakagedetail.Quantity + Breakagedetail.FreeQuantity) As Qty,Sum(Breakagedetail.Quantity * Breakagedetail.rate) As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Breakagedetail.Pno1 And Stock.Batchno = Breakagedetail.Batchno) As Rate,Breakagedetail.Batchno As Batchno FROM ((Breakage INNER JOIN Breakagedetail ON Breakage.Invno = Breakagedetail.Invno) INNER JOIN product ON Breakagedetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Breakage.Invdate < #" & p_Dt1 & "# AND party.pname IN(" & P_TCOMP & ") group by Product.Pno1,Party.Pname,Breakagedetail.Batchno,Breakagedetail.Pno1"
        Gros19 = "Select '19' As Type2,'B' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum(Packdetail.Quantity + Packdetail.FreeQuantity) As Qty,Sum(Packdetail.Quantity * Packdetail.rate - Packdetail.discount) As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Packdetail.Pno1 And Stock.Batchno = Packdetail.Batchno) As Rate,Packdetail.Batchno As Batchno FROM ((Pack INNER JOIN Packdetail ON Pack.Invno = Packdetail.Invno) INNER JOIN product ON Packdetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Pack.Invdate < #" & p_Dt1 & "# AND party.pname IN(" & P_TCOMP & ")group by Product.Pno1,Party.Pname,Packdetail.Batchno,Packdetail.Pno1"
        Gros20 = "Select '20' As Type2,'B' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum(Sampledetail.Quantity + Sampledetail.FreeQuantity) As Qty,'0' As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Sampledetail.Pno1 And Stock.Batchno = Sampledetail.Batchno) As Rate,Sampledetail.Batchno As Batchno FROM ((Sample INNER JOIN Sampledetail ON Sample.Invno = Sampledetail.Invno) INNER JOIN product ON Sampledetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Sample.Invdate < #" & p_Dt1 & "# AND party.pname IN(" & P_TCOMP & ")GROUP BY party.pname,Product.Pno1,Sampledetail.Batchno,Sampledetail.Pno1"
        Gros21 = "SELECT '21' As Type2,'B' As Type,product.pno1 As Prdno,Party.Pname As Company,Sum(Tinreturndetail.quantity + Tinreturndetail.quantityfree) As Qty, '0' As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Tinreturndetail.Pno1 And Stock.Batchno = Tinreturndetail.Batchno) As Rate,Tinreturndetail.Batchno As Batchno FROM ((Transferin INNER JOIN Tinreturndetail On Transferin.Sno = Tinreturndetail.Creditno) INNER JOIN product ON Tinreturndetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Tinreturndetail.Status = 'F' And Transferin.Sdate < #" & p_Dt1 & "# And Transferin.postinginreport = true AND party.pname IN(" & P_TCOMP & ") Group By Party.Pname,product.pno1,Tinreturndetail.Batchno,Tinreturndetail.Pno1"
        Gros22 = "SELECT '22' As Type2,'B' As Type,product.pno1 As Prdno,Party.Pname As Company,Sum(Purreturndetail.quantity + Purreturndetail.quantityfree) As Qty, '0' As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Purreturndetail.Pno1 And Stock.Batchno = Purreturndetail.Batchno) As Rate,Purreturndetail.Batchno As Batchno FROM ((Purchase INNER JOIN Purreturndetail On Purchase.Sno = Purreturndetail.Creditno) INNER JOIN product ON Purreturndetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Purreturndetail.Status = 'F' And Purchase.Sdate < #" & p_Dt1 & "# AND party.pname IN(" & P_TCOMP & ")Group By Party.Pname,product.pno1,Purreturndetail.Batchno,Purreturndetail.Pno1"
        Gros23 = "Select '23' As Type2,'C' As Type ,Product.Pno1 As Prdno,Ltrim(Rtrim(Party.Pname)) As Company,Sum(Purchasedetail.Qtybilled + Purchasedetail.qtyfree + Purchasedetail.qtyrepl) As Qty,Sum(Purchasedetail.Total + Purchasedetail.ExciseCstAmt - Purchasedetail.discountamount) As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Purchasedetail.Pno1 And Stock.Batchno = Purchasedetail.Batchno) As Rate,Purchasedetail.Batchno As Batchno FROM ((purchase INNER JOIN purchasedetail ON purchase.sno = purchasedetail.sno) INNER JOIN product ON purchasedetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Purchase.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND party.pname IN(" & P_TCOMP & ") group by Product.Pno1,Party.Pname,Purchasedetail.Batchno,Purchasedetail.Pno1"
        Gros24 = "Select '24' As Type2,'C' As Type ,Product.Pno1 As Prdno,Ltrim(Rtrim(Party.Pname)) As Company,Sum(Transferindetail.Qtybilled + Transferindetail.qtyfree + Transferindetail.qtyrepl) As Qty,Sum(Transferindetail.Total + Transferindetail.ExciseCstAmt - Transferindetail.discountamount) As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Transferindetail.Pno1 And Stock.Batchno = Transferindetail.Batchno) As Rate,Transferindetail.Batchno As Batchno FROM ((Transferin INNER JOIN Transferindetail ON Transferin.sno = Transferindetail.sno) INNER JOIN product ON Transferindetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Transferin.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Transferin.postinginreport = true AND party.pname IN(" & P_TCOMP & ") group by Product.Pno1,Party.Pname,Transferindetail.Batchno,Transferindetail.Pno1"
        Gros25 = "Select '25' As Type2,'C1' As Type ,Product.Pno1 As Prdno,Party.Pname As Company , Sum(Challandetail.Qtybilled + Challandetail.qtyfree + Challandetail.qtyrepl) As Qty,'0' As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Challandetail.Pno1 And Stock.Batchno = Challandetail.Batchno) As Rate,Challandetail.Batchno As Batchno FROM ((Challan INNER JOIN Challandetail ON Challan.sno = Challandetail.sno) INNER JOIN product ON Challandetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Challan.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND party.pname IN(" & P_TCOMP & ") group by Product.Pno1,Party.Pname,Challandetail.Batchno,Challandetail.Pno1"
        Gros26 = "Select '26' As Type2,'C1' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum(Creditdetail.Quantity + Creditdetail.quantityfree) As Qty,'0' As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Creditdetail.Pno1 And Stock.Batchno = Creditdetail.Batchno) As Rate,Creditdetail.Batchno As Batchno FROM ((Credit INNER JOIN Creditdetail ON Credit.Creditno = Creditdetail.Creditno) INNER JOIN product ON Creditdetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Creditdetail.Status = 'F' And Credit.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND party.pname IN(" & P_TCOMP & ") group by Product.Pno1,Party.Pname,Creditdetail.Batchno,Creditdetail.Pno1"
        Gros27 = "Select '27' As Type2,'C1' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum(replaceindetail.Quantity + replaceindetail.quantityfree) As Qty,'0' As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Replaceindetail.Pno1 And Stock.Batchno = Replaceindetail.Batchno) As Rate,Replaceindetail.Batchno As Batchno FROM ((replacein INNER JOIN replaceindetail ON replacein.Creditno = replaceindetail.Creditno) INNER JOIN product ON replaceindetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where replaceindetail.Status = 'F' And replacein.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND party.pname IN(" & P_TCOMP & ") group by Product.Pno1,Party.Pname,Replaceindetail.Batchno,Replaceindetail.Pno1"
        Gros28 = "Select '28' As Type2,'C1' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum(Surplusdetail.Quantity + Surplusdetail.FreeQuantity) As Qty,'0' As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Surplusdetail.Pno1 And Stock.Batchno = Surplusdetail.Batchno) As Rate,Surplusdetail.Batchno As Batchno FROM ((Surplus INNER JOIN Surplusdetail ON Surplus.Invno = Surplusdetail.Invno) INNER JOIN product ON Surplusdetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Surplus.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND party.pname IN(" & P_TCOMP & ")group by Product.Pno1,Party.Pname,Surplusdetail.Batchno,Surplusdetail.Pno1"
        Gros29 = "Select '29' As Type2,'C1' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum(Releasedetail.Quantity + Releasedetail.FreeQuantity) As Qty,'0' As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Releasedetail.Pno1 And Stock.Batchno = Releasedetail.Batchno) As Rate,Releasedetail.Batchno As Batchno FROM ((Release INNER JOIN Releasedetail ON Release.Invno = Releasedetail.Invno) INNER JOIN product ON Releasedetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Release.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND party.pname IN(" & P_TCOMP & ") group by Product.Pno1,Party.Pname,Releasedetail.Batchno,Releasedetail.Pno1"
        Gros30 = "SELECT '30' As Type2,'C1' As Type,product.pno1 As Prdno,Party.Pname As Company,Sum(Salesreturndetail.quantity + Salesreturndetail.quantityfree) As Qty, '0' As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Salesreturndetail.Pno1 And Stock.Batchno = Salesreturndetail.Batchno) As Rate,Salesreturndetail.Batchno As Batchno FROM ((Sale INNER JOIN Salesreturndetail On sale.invno = Salesreturndetail.Creditno) INNER JOIN product ON Salesreturndetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Salesreturndetail.Status = 'F' And Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND party.pname IN(" & P_TCOMP & ")Group By Party.Pname,product.pno1,Salesreturndetail.Batchno,Salesreturndetail.Pno1"
        Gros31 = "SELECT '31' As Type2,'C1' As Type,product.pno1 As Prdno,Party.Pname As Company,Sum(Packreturndetail.quantity + Packreturndetail.quantityfree) As Qty, '0' As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Packreturndetail.Pno1 And Stock.Batchno = Packreturndetail.Batchno) As Rate,Packreturndetail.Batchno As Batchno FROM ((Pack INNER JOIN Packreturndetail On Pack.invno = Packreturndetail.Creditno) INNER JOIN product ON Packreturndetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Packreturndetail.Status = 'F' And Pack.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND party.pname IN(" & P_TCOMP & ")Group By Party.Pname,product.pno1,Packreturndetail.Batchno,Packreturndetail.Pno1"
        Gros32 = "SELECT '32' As Type2,'C1' As Type,product.pno1 As Prdno,Party.Pname As Company,Sum(toutreturndetail.quantity + toutreturndetail.quantityfree) As Qty, '0' As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Toutreturndetail.Pno1 And Stock.Batchno = Toutreturndetail.Batchno) As Rate,Toutreturndetail.Batchno As Batchno FROM ((Transferout INNER JOIN toutreturndetail On Transferout.invno = toutreturndetail.Creditno) INNER JOIN product ON toutreturndetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where toutreturndetail.Status = 'F' And Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Transferout.postinginreport = true AND party.pname IN(" & P_TCOMP & ") Group By Party.Pname,product.pno1,Toutreturndetail.Batchno,Toutreturndetail.Pno1"
        Gros33 = "Select '33' As Type2,'D' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum(Saledetail.Quantity + Saledetail.FreeQuantity + Saledetail.repqty) As Qty,Sum(saledetail.Amount - Saledetail.discount) As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Saledetail.Pno1 And Stock.Batchno = Saledetail.Batchno) As Rate,Saledetail.Batchno As Batchno FROM ((Sale INNER JOIN Saledetail ON Sale.Invno = Saledetail.Invno) INNER JOIN product ON Saledetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND party.pname IN(" & P_TCOMP & ") group by Product.Pno1,Party.Pname,Saledetail.Batchno,Saledetail.Pno1"
        Gros34 = "Select '34' As Type2,'D' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum(Transferoutdetail.Quantity + Transferoutdetail.FreeQuantity + Transferoutdetail.repqty) As Qty,Sum(Transferoutdetail.Amount-Transferoutdetail.discount) As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Transferoutdetail.Pno1 And Stock.Batchno = Transferoutdetail.Batchno) As Rate,Transferoutdetail.Batchno As Batchno FROM ((Transferout INNER JOIN Transferoutdetail ON Transferout.Invno = Transferoutdetail.Invno) INNER JOIN product ON Transferoutdetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Transferout.postinginreport = true AND party.pname IN(" & P_TCOMP & ")group by Product.Pno1,Party.Pname,Transferoutdetail.Batchno,Transferoutdetail.Pno1"
        Gros35 = "Select '35' As Type2,'D1' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum(Debitdetail.Quantity + Debitdetail.quantityfree) As Qty,'0' As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Debitdetail.Pno1 And Stock.Batchno = Debitdetail.Batchno) As Rate,Debitdetail.Batchno As Batchno FROM ((Debit INNER JOIN Debitdetail ON Debit.Creditno = Debitdetail.Creditno) INNER JOIN product ON Debitdetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Debitdetail.Status = 'F' And Debit.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND party.pname IN(" & P_TCOMP & ")group by Product.Pno1,Party.Pname,Debitdetail.Batchno,Debitdetail.Pno1"
        Gros36 = "Select '36' As Type2,'D1' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum(replaceoutdetail.Quantity + replaceoutdetail.freequantity) As Qty,'0' As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Replaceoutdetail.Pno1 And Stock.Batchno = Replaceoutdetail.Batchno) As Rate,Replaceoutdetail.Batchno As Batchno FROM ((replaceout INNER JOIN replaceoutdetail ON replaceout.Invno = replaceoutdetail.Invno) INNER JOIN product ON replaceoutdetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where replaceout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND party.pname IN(" & P_TCOMP & ")group by Product.Pno1,Party.Pname,Replaceoutdetail.Batchno,Replaceoutdetail.Pno1"
        Gros37 = "Select '37' As Type2,'D1' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum(holddetail.Quantity + holddetail.FreeQuantity) As Qty,'0' As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Holddetail.Pno1 And Stock.Batchno = Holddetail.Batchno) As Rate,Holddetail.Batchno As Batchno FROM ((hold INNER JOIN holddetail ON hold.Invno = holddetail.Invno) INNER JOIN product ON holddetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where hold.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND party.pname IN(" & P_TCOMP & ") group by Product.Pno1,Party.Pname,Holddetail.Batchno,Holddetail.Pno1"
        Gros38 = "Select '38' As Type2,'D1' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum(Shortagedetail.Quantity + Shortagedetail.FreeQuantity) As Qty,'0' As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Shortagedetail.Pno1 And Stock.Batchno = Shortagedetail.Batchno) As Rate,Shortagedetail.Batchno As Batchno FROM ((Shortage INNER JOIN Shortagedetail ON Shortage.Invno = Shortagedetail.Invno) INNER JOIN product ON Shortagedetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Shortage.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND party.pname IN(" & P_TCOMP & ") group by Product.Pno1,Party.Pname,Shortagedetail.Batchno,Shortagedetail.Pno1"
        Gros39 = "Select '39' As Type2,'D1' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum(Breakagedetail.Quantity + Breakagedetail.FreeQuantity) As Qty,'0' As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Breakagedetail.Pno1 And Stock.Batchno = Breakagedetail.Batchno) As Rate,Breakagedetail.Batchno As Batchno FROM ((Breakage INNER JOIN Breakagedetail ON Breakage.Invno = Breakagedetail.Invno) INNER JOIN product ON Breakagedetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Breakage.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND party.pname IN(" & P_TCOMP & ")group by Product.Pno1,Party.Pname,Breakagedetail.Batchno,Breakagedetail.Pno1"
        Gros40 = "Select '40' As Type2,'D1' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum(Packdetail.Quantity + Packdetail.FreeQuantity) As Qty,'0' As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Packdetail.Pno1 And Stock.Batchno = Packdetail.Batchno) As Rate,Packdetail.Batchno As Batchno FROM ((Pack INNER JOIN Packdetail ON Pack.Invno = Packdetail.Invno) INNER JOIN product ON Packdetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Pack.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND party.pname IN(" & P_TCOMP & ") group by Product.Pno1,Party.Pname,Packdetail.Batchno,Packdetail.Pno1"
        Gros41 = "Select '41' As Type2,'D1' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum(Sampledetail.Quantity + Sampledetail.FreeQuantity) As Qty,'0' As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Sampledetail.Pno1 And Stock.Batchno = Sampledetail.Batchno) As Rate,Sampledetail.Batchno As Batchno FROM ((Sample INNER JOIN Sampledetail ON Sample.Invno = Sampledetail.Invno) INNER JOIN product ON Sampledetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Sample.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND party.pname IN(" & P_TCOMP & ") GROUP BY party.pname,Product.Pno1,Sampledetail.Batchno,Sampledetail.Pno1"
        Gros42 = "SELECT '42' As Type2,'D1' As Type,product.pno1 As Prdno,Party.Pname As Company,Sum(Tinreturndetail.quantity + Tinreturndetail.quantityfree) As Qty, '0' As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Tinreturndetail.Pno1 And Stock.Batchno = Tinreturndetail.Batchno) As Rate,Tinreturndetail.Batchno As Batchno FROM ((Transferin INNER JOIN Tinreturndetail On Transferin.Sno = Tinreturndetail.Creditno) INNER JOIN product ON Tinreturndetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Tinreturndetail.Status = 'F' And Transferin.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Transferin.postinginreport = true AND party.pname IN(" & P_TCOMP & ") Group By Party.Pname,product.pno1,Tinreturndetail.Batchno,Tinreturndetail.Pno1"
        Gros43 = "SELECT '43' As Type2,'D1' As Type,product.pno1 As Prdno,Party.Pname As Company,Sum(Purreturndetail.quantity + Purreturndetail.quantityfree) As Qty, '0' As Amount,(Select First(Stock.Purchaserate) From Stock Where Stock.Pno1 = Purreturndetail.Pno1 And Stock.Batchno = Purreturndetail.Batchno) As Rate,Purreturndetail.Batchno As Batchno FROM ((Purchase INNER JOIN Purreturndetail On Purchase.Sno = Purreturndetail.Creditno) INNER JOIN product ON Purreturndetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Purreturndetail.Status = 'F' And Purchase.Sdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND party.pname IN(" & P_TCOMP & ")Group By Party.Pname,product.pno1,Purreturndetail.Batchno,Purreturndetail.Pno1"
        Gros44 = "SELECT '44' As Type2,'E' As Type,product.pno1 As Prdno,Party.Pname As Company , '0' As Qty, Sum((adjustvalue.amount/Sale.Gross)*(Saledetail.Quantity*Saledetail.Rate-Saledetail.discount+Saledetail.Tax)) AS Amount,'0' As Rate,'' As Batchno FROM ((((Moneydetail INNER JOIN adjustvalue ON Moneydetail.mno = adjustvalue.fromno) INNER JOIN sale ON adjustvalue.tono = sale.invno) INNER JOIN saledetail ON sale.invno = saledetail.invno) INNER JOIN product ON saledetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Adjustvalue.Totype = '" & TYPE2 & "' And Adjustvalue.type = (" & VB.Val(V1) & ") And Moneydetail.Cramount > (0) And Moneydetail.Mdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And adjustvalue.amount > (0) And Sale.Gross > (0) AND party.pname IN(" & P_TCOMP & ") Group By Party.Pname,product.pno1"
        Gros45 = "SELECT '45' As Type2,'E' As Type,product.pno1 As Prdno,Party.Pname As Company , '0' As Qty, Sum((adjustvalue.amount/Transferout.Gross)*(Transferoutdetail.Quantity*Transferoutdetail.Rate-Transferoutdetail.discount+Transferoutdetail.Tax)) AS Amount,'0' As Rate,'' As Batchno FROM ((((Moneydetail INNER JOIN adjustvalue ON Moneydetail.mno = adjustvalue.fromno) INNER JOIN Transferout ON adjustvalue.tono = Transferout.invno) INNER JOIN Transferoutdetail ON Transferout.invno = Transferoutdetail.invno) INNER JOIN product ON Transferoutdetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Adjustvalue.Totype = '" & TYPE3 & "' And Adjustvalue.Type = (" & VB.Val(V2) & ") And Moneydetail.Cramount > (0) And Moneydetail.Mdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And adjustvalue.amount > (0) And Transferout.Gross > (0) And Transferout.postinginreport = true AND party.pname IN(" & P_TCOMP & ")Group By Party.Pname,product.pno1"
        Gros46 = "SELECT '46' As Type2,'F' As Type,product.pno1 As Prdno,Party.Pname As Company , '0' As Qty, Sum((adjustvalue.amount/Purchase.Gross)*(Purchasedetail.Total + Purchasedetail.ExciseCstAmt - Purchasedetail.discountamount+Purchasedetail.Tax)) AS Amount,'0' As Rate,'' As Batchno FROM ((((Voucherdetail INNER JOIN adjustvalue ON Voucherdetail.mno = adjustvalue.fromno) INNER JOIN Purchase ON adjustvalue.tono = Purchase.Sno) INNER JOIN Purchasedetail ON Purchase.Sno = Purchasedetail.Sno) INNER JOIN product ON Purchasedetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Adjustvalue.Totype = '" & TYPE7 & "' And Adjustvalue.type = (" & VB.Val(V6) & ") And Voucherdetail.Dramount > (0) And Voucherdetail.Mdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And adjustvalue.amount > (0) And Purchase.Gross > (0) AND party.pname IN(" & P_TCOMP & ")Group By Party.Pname,product.pno1"
        Gros47 = "SELECT '47' As Type2,'F' As Type,product.pno1 As Prdno,Party.Pname As Company , '0' As Qty, Sum((adjustvalue.amount/Transferin.Gross)*(Transferindetail.Total + Transferindetail.ExciseCstAmt - Transferindetail.discountamount+Transferindetail.Tax)) AS Amount,'0' As Rate,'' As Batchno FROM ((((Voucherdetail INNER JOIN adjustvalue ON Voucherdetail.mno = adjustvalue.fromno) INNER JOIN Transferin ON adjustvalue.tono = Transferin.Sno) INNER JOIN Transferindetail ON Transferin.Sno = Transferindetail.Sno) INNER JOIN product ON Transferindetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Adjustvalue.Totype = '" & TYPE9 & "' And Adjustvalue.type = (" & VB.Val(V9) & ") And Voucherdetail.Dramount > (0) And Voucherdetail.Mdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And adjustvalue.amount > (0) And Transferin.Gross > (0) And Transferin.postinginreport = true AND party.pname IN(" & P_TCOMP & ") Group By Party.Pname,product.pno1"
        If P_RTYPE = 3 Then
            RSMaster1 = Gros1 & " UNION " & Gros3 & " UNION " & Gros2 & " UNION " & Gros19 & " UNION " & Gros20 & " UNION " & Gros21 & " UNION " & Gros22 & " UNION " & Gros4 & " UNION " & Gros5 & " UNION " & Gros6 & " UNION " & Gros7 & " UNION " & Gros8 & " UNION " & Gros9 & " UNION " & Gros10 & " UNION " & Gros11 & " UNION " & Gros12 & " UNION " & Gros13 & " UNION " & Gros14 & " UNION " & Gros15 & " UNION " & Gros16 & " UNION " & Gros17 & " UNION " & Gros18 & " UNION " & Gros23 & " UNION " & Gros24 & " UNION " & Gros33 & " UNION " & Gros34 & " UNION " & Gros44 & " UNION " & Gros45 & " UNION " & Gros46 & " UNION " & Gros47 & " UNION " & Gros25 & " UNION " & Gros26 & " UNION " & Gros27 & " UNION " & Gros28 & " UNION " & Gros29 & " UNION " & Gros30 & " UNION " & Gros31 & " UNION " & Gros32 & " UNION " & Gros35 & " UNION " & Gros36 & " UNION " & Gros37 & " UNION " & Gros38 & " UNION " & Gros39 & " UNION " & Gros40 & " UNION " & Gros41 & " UNION " & Gros42 & " UNION " & Gros43 & ""
        ElseIf P_RTYPE = 2 Then
            RSMaster1 = Gros1 & " UNION " & Gros2 & " UNION " & Gros19 & " UNION " & Gros20 & " UNION " & Gros21 & " UNION " & Gros4 & " UNION " & Gros5 & " UNION " & Gros6 & " UNION " & Gros7 & " UNION " & Gros8 & " UNION " & Gros10 & " UNION " & Gros11 & " UNION " & Gros13 & " UNION " & Gros14 & " UNION " & Gros15 & " UNION " & Gros16 & " UNION " & Gros17 & " UNION " & Gros18 & " UNION " & Gros24 & " UNION " & Gros34 & " UNION " & Gros45 & " UNION " & Gros47 & " UNION " & Gros25 & " UNION " & Gros26 & " UNION " & Gros27 & " UNION " & Gros28 & " UNION " & Gros29 & " UNION " & Gros31 & " UNION " & Gros32 & " UNION " & Gros35 & " UNION " & Gros36 & " UNION " & Gros37 & " UNION " & Gros38 & " UNION " & Gros39 & " UNION " & Gros40 & " UNION " & Gros41 & " UNION " & Gros42 & ""
        ElseIf P_RTYPE = 1 Then
            RSMaster1 = Gros1 & " UNION " & Gros2 & " UNION " & Gros19 & " UNION " & Gros20 & " UNION " & Gros22 & " UNION " & Gros3 & " UNION " & Gros5 & " UNION " & Gros6 & " UNION " & Gros7 & " UNION " & Gros8 & " UNION " & Gros9 & " UNION " & Gros10 & " UNION " & Gros12 & " UNION " & Gros14 & " UNION " & Gros15 & " UNION " & Gros16 & " UNION " & Gros17 & " UNION " & Gros18 & " UNION " & Gros23 & " UNION " & Gros33 & " UNION " & Gros44 & " UNION " & Gros46 & " UNION " & Gros25 & " UNION " & Gros26 & " UNION " & Gros27 & " UNION " & Gros28 & " UNION " & Gros29 & " UNION " & Gros30 & " UNION " & Gros31 & " UNION " & Gros35 & " UNION " & Gros36 & " UNION " & Gros37 & " UNION " & Gros38 & " UNION " & Gros39 & " UNION " & Gros40 & " UNION " & Gros41 & " UNION " & Gros43 & ""
        End If
        Gros48 = "Select '1' As Type2,'P' As Type,First(Product.Pno1) As Prdno,Party.Pname As Company,'0' As Amount From Product INNER JOIN Party On Product.Company = Party.Pcode WHERE party.pname IN(" & P_TCOMP & ") Group By Party.Pname"
        Gros49 = "SELECT '2' As Type2,'E' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum((adjustvalue.amount/Sale.Gross)*(Saledetail.Quantity*Saledetail.Rate-Saledetail.discount+Saledetail.Tax)) AS Amount FROM ((((Moneydetail INNER JOIN adjustvalue ON Moneydetail.mno = adjustvalue.fromno) INNER JOIN sale ON adjustvalue.tono = sale.invno) INNER JOIN saledetail ON sale.invno = saledetail.invno) INNER JOIN product ON saledetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Adjustvalue.Totype = '" & TYPE2 & "' And Adjustvalue.type = (" & VB.Val(V1) & ") And Moneydetail.Cramount > (0) And Moneydetail.Mdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And adjustvalue.amount > (0) And Sale.Gross > (0) AND party.pname IN(" & P_TCOMP & ")group by Product.Pno1,party.pname"   'Receipt
        Gros50 = "SELECT '3' As Type2,'E' As Type,Product.Pno1 As Prdno,Party.Pname As Company, Sum((adjustvalue.amount/Transferout.Gross)*(Transferoutdetail.Quantity*Transferoutdetail.Rate-Transferoutdetail.discount+Transferoutdetail.Tax)) AS Amount FROM ((((Moneydetail INNER JOIN adjustvalue ON Moneydetail.mno = adjustvalue.fromno) INNER JOIN Transferout ON adjustvalue.tono = Transferout.invno) INNER JOIN Transferoutdetail ON Transferout.invno = Transferoutdetail.invno) INNER JOIN product ON Transferoutdetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Adjustvalue.Totype = '" & TYPE3 & "' And Adjustvalue.Type = (" & VB.Val(V2) & ") And Moneydetail.Cramount > (0) And Moneydetail.Mdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And adjustvalue.amount > (0) And Transferout.Gross > (0) And Transferout.postinginreport = true AND party.pname IN(" & P_TCOMP & ")GROUP BY product.pno1, party.pname"
        Gros51 = "SELECT '4' As Type2,'F' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum((adjustvalue.amount/Purchase.Gross)*(Purchasedetail.Total + Purchasedetail.ExciseCstAmt - Purchasedetail.discountamount+Purchasedetail.Tax)) AS Amount FROM ((((Voucherdetail INNER JOIN adjustvalue ON Voucherdetail.mno = adjustvalue.fromno) INNER JOIN Purchase ON adjustvalue.tono = Purchase.Sno) INNER JOIN Purchasedetail ON Purchase.Sno = Purchasedetail.Sno) INNER JOIN product ON Purchasedetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Adjustvalue.Totype = '" & TYPE7 & "' And Adjustvalue.type = (" & VB.Val(V6) & ") And Voucherdetail.Dramount > (0) And Voucherdetail.Mdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And adjustvalue.amount > (0) And Purchase.Gross > (0)AND party.pname IN(" & P_TCOMP & ") GROUP BY product.pno1, party.pname"
        Gros52 = "SELECT '5' As Type2,'F' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum((adjustvalue.amount/Transferin.Gross)*(Transferindetail.Total + Transferindetail.ExciseCstAmt - Transferindetail.discountamount+Transferindetail.Tax)) AS Amount FROM ((((Voucherdetail INNER JOIN adjustvalue ON Voucherdetail.mno = adjustvalue.fromno) INNER JOIN Transferin ON adjustvalue.tono = Transferin.Sno) INNER JOIN Transferindetail ON Transferin.Sno = Transferindetail.Sno) INNER JOIN product ON Transferindetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Adjustvalue.Totype = '" & TYPE9 & "' And Adjustvalue.type = (" & VB.Val(V9) & ") And Voucherdetail.Dramount > (0) And Voucherdetail.Mdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And adjustvalue.amount > (0) And Transferin.Gross > (0) And Transferin.postinginreport = true AND party.pname IN(" & P_TCOMP & ") GROUP BY product.pno1, party.pname"
        Gros53 = "Select '6' As Type2,'G' As Type ,Product.Pno1 As Prdno,Party.Pname As Company ,Sum(Purchasedetail.Total + Purchasedetail.ExciseCstAmt - Purchasedetail.discountamount+Purchasedetail.Tax) As Amount FROM ((purchase INNER JOIN purchasedetail ON purchase.sno = purchasedetail.sno) INNER JOIN product ON purchasedetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Purchase.Sdate <= #" & p_Dt2 & "# AND party.pname IN(" & P_TCOMP & ")GROUP BY party.pname,Product.Pno1"
        Gros54 = "Select '7' As Type2,'G' As Type,Product.Pno1 As Prdno,Party.Pname As Company ,Sum(Transferindetail.Total + Transferindetail.ExciseCstAmt - Transferindetail.discountamount+Transferindetail.Tax) As Amount FROM ((Transferin INNER JOIN Transferindetail ON Transferin.sno = Transferindetail.sno) INNER JOIN product ON Transferindetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Transferin.Sdate <= #" & p_Dt2 & "# And Transferin.postinginreport = true and party.pname IN(" & P_TCOMP & ") GROUP BY party.pname,Product.Pno1"
        Gros55 = "SELECT '8' As Type2,'H' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum((adjustvalue.amount/Purchase.Gross)*(Purchasedetail.Total + Purchasedetail.ExciseCstAmt - Purchasedetail.discountamount+Purchasedetail.Tax)) AS Amount FROM ((((Voucherdetail INNER JOIN adjustvalue ON Voucherdetail.mno = adjustvalue.fromno) INNER JOIN Purchase ON adjustvalue.tono = Purchase.Sno) INNER JOIN Purchasedetail ON Purchase.Sno = Purchasedetail.Sno) INNER JOIN product ON Purchasedetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Adjustvalue.Totype = '" & TYPE7 & "' And val(Adjustvalue.type) = '" & V6 & "' And Val(Voucherdetail.Cramount) = '0' And Voucherdetail.Mdate <= #" & p_Dt2 & "# And adjustvalue.amount > (0) And Purchase.Gross > (0)AND party.pname IN(" & P_TCOMP & ") GROUP BY product.pno1, party.pname"
        Gros56 = "SELECT '9' As Type2,'H' As Type,Product.Pno1 As Prdno,Party.Pname As Company , Sum((adjustvalue.amount/Transferin.Gross)*(Transferindetail.Total + Transferindetail.ExciseCstAmt - Transferindetail.discountamount+Transferindetail.Tax)) AS Amount FROM ((((Voucherdetail INNER JOIN adjustvalue ON Voucherdetail.mno = adjustvalue.fromno) INNER JOIN Transferin ON adjustvalue.tono = Transferin.Sno) INNER JOIN Transferindetail ON Transferin.Sno = Transferindetail.Sno) INNER JOIN product ON Transferindetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Adjustvalue.Totype = '" & TYPE9 & "' And val(Adjustvalue.type) = '" & V9 & "' And Val(Voucherdetail.Cramount) = '0' And  Voucherdetail.Mdate <= #" & p_Dt2 & "# And adjustvalue.amount > (0) And Transferin.Gross > (0) And Transferin.postinginreport = true AND party.pname IN(" & P_TCOMP & ")GROUP BY product.pno1, party.pname"
        If P_RTYPE = 3 Then
            RSMaster2 = Gros48 & " UNION " & Gros49 & " UNION " & Gros50 & " UNION " & Gros51 & " UNION " & Gros52 & " UNION " & Gros53 & " UNION " & Gros54 & " UNION " & Gros55 & " UNION " & Gros56 & " "
        ElseIf P_RTYPE = 2 Then
            RSMaster2 = Gros48 & " UNION " & Gros50 & "  UNION " & Gros52 & " UNION " & Gros54 & " UNION " & Gros56 & ""
        ElseIf P_RTYPE = 1 Then
            RSMaster2 = Gros48 & " UNION " & Gros49 & "  UNION " & Gros51 & " UNION " & Gros53 & " UNION " & Gros55 & ""
        End If
        pp1.MSHFlexGrid1.Rows = 1
        pp1.MSHFlexGrid1.set_Cols(17)
        pp1.MSHFlexGrid1.set_TextMatrix(0, 0, "COMPANY")
        pp1.MSHFlexGrid1.set_ColWidth(0, 3000)
        pp1.MSHFlexGrid1.set_ColAlignment(0, 1)
        pp1.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)

        pp1.MSHFlexGrid1.set_TextMatrix(0, 1, "OP STOCK QTY")
        pp1.MSHFlexGrid1.set_ColWidth(1, 1600)
        pp1.MSHFlexGrid1.set_ColAlignment(1, 7)
        pp1.MSHFlexGrid1.set_ColAlignmentFixed(1, 7)

        pp1.MSHFlexGrid1.set_TextMatrix(0, 2, "OP STOCK AMT")
        pp1.MSHFlexGrid1.set_ColWidth(2, 1600)
        pp1.MSHFlexGrid1.set_ColAlignment(2, 7)
        pp1.MSHFlexGrid1.set_ColAlignmentFixed(2, 7)

        pp1.MSHFlexGrid1.set_TextMatrix(0, 3, "OP STOCK %")
        pp1.MSHFlexGrid1.set_ColWidth(3, 1400)
        pp1.MSHFlexGrid1.set_ColAlignment(3, 7)
        pp1.MSHFlexGrid1.set_ColAlignmentFixed(3, 7)

        pp1.MSHFlexGrid1.set_TextMatrix(0, 4, "PUR QTY")
        pp1.MSHFlexGrid1.set_ColWidth(4, 1200)
        pp1.MSHFlexGrid1.set_ColAlignment(4, 7)
        pp1.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)

        pp1.MSHFlexGrid1.set_TextMatrix(0, 5, "PUR AMT")
        pp1.MSHFlexGrid1.set_ColWidth(5, 1500)
        pp1.MSHFlexGrid1.set_ColAlignment(5, 7)
        pp1.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)

        pp1.MSHFlexGrid1.set_TextMatrix(0, 6, "PUR %")
        pp1.MSHFlexGrid1.set_ColWidth(6, 1000)
        pp1.MSHFlexGrid1.set_ColAlignment(6, 7)
        pp1.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)

        pp1.MSHFlexGrid1.set_TextMatrix(0, 7, "SALE QTY")
        pp1.MSHFlexGrid1.set_ColWidth(7, 1200)
        pp1.MSHFlexGrid1.set_ColAlignment(7, 7)
        pp1.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)

        pp1.MSHFlexGrid1.set_TextMatrix(0, 8, "SALE AMT")
        pp1.MSHFlexGrid1.set_ColWidth(8, 1500)
        pp1.MSHFlexGrid1.set_ColAlignment(8, 7)
        pp1.MSHFlexGrid1.set_ColAlignmentFixed(8, 7)

        pp1.MSHFlexGrid1.set_TextMatrix(0, 9, "SALES %")
        pp1.MSHFlexGrid1.set_ColWidth(9, 1000)
        pp1.MSHFlexGrid1.set_ColAlignment(9, 7)
        pp1.MSHFlexGrid1.set_ColAlignmentFixed(9, 7)

        pp1.MSHFlexGrid1.set_TextMatrix(0, 10, "CL STOCK QTY")
        pp1.MSHFlexGrid1.set_ColWidth(10, 1600)
        pp1.MSHFlexGrid1.set_ColAlignment(10, 7)
        pp1.MSHFlexGrid1.set_ColAlignmentFixed(10, 7)

        pp1.MSHFlexGrid1.set_TextMatrix(0, 11, "CL STOCK AMT")
        pp1.MSHFlexGrid1.set_ColWidth(11, 1600)
        pp1.MSHFlexGrid1.set_ColAlignment(11, 7)
        pp1.MSHFlexGrid1.set_ColAlignmentFixed(11, 7)

        pp1.MSHFlexGrid1.set_TextMatrix(0, 12, "CL STOCK %")
        pp1.MSHFlexGrid1.set_ColWidth(12, 1250)
        pp1.MSHFlexGrid1.set_ColAlignment(12, 7)
        pp1.MSHFlexGrid1.set_ColAlignmentFixed(12, 7)

        pp1.MSHFlexGrid1.set_TextMatrix(0, 13, "COLLECTIONS")
        pp1.MSHFlexGrid1.set_ColWidth(13, 1500)
        pp1.MSHFlexGrid1.set_ColAlignment(13, 7)
        pp1.MSHFlexGrid1.set_ColAlignmentFixed(13, 7)

        pp1.MSHFlexGrid1.set_TextMatrix(0, 14, "PAYMENTS")
        pp1.MSHFlexGrid1.set_ColWidth(14, 1500)
        pp1.MSHFlexGrid1.set_ColAlignment(14, 7)
        pp1.MSHFlexGrid1.set_ColAlignmentFixed(14, 7)

        pp1.MSHFlexGrid1.set_TextMatrix(0, 15, "OUTSTANDINGS")
        pp1.MSHFlexGrid1.set_ColWidth(15, 1700)
        pp1.MSHFlexGrid1.set_ColAlignment(15, 7)
        pp1.MSHFlexGrid1.set_ColAlignmentFixed(15, 7)

        pp1.MSHFlexGrid1.set_TextMatrix(0, 16, "PUR GROSS")
        pp1.MSHFlexGrid1.set_ColWidth(16, 1700)
        pp1.MSHFlexGrid1.set_ColAlignment(16, 7)
        pp1.MSHFlexGrid1.set_ColAlignmentFixed(16, 7)

        cnt12 = 0
        rsStock = Nothing
        rsStock = New ADODB.Recordset
        rsStock.Open(RSMaster1 & " Order By Company,Type,Prdno", spCnn, 3)
        cnt12 = rsStock.RecordCount
        If cnt12 > 0 Then
            Do While Not rsStock.EOF()

                If Not IsDBNull(rsStock.Fields("Qty").Value) Then
                    Qty1 = rsStock.Fields("Qty").Value
                Else
                    Qty1 = 0
                End If

                If Not IsDBNull(rsStock.Fields("Amount").Value) Then
                    GAmt = rsStock.Fields("Amount").Value
                Else
                    GAmt = 0
                End If

                If Not IsDBNull(rsStock.Fields("Rate").Value) Then
                    Prate = rsStock.Fields("Rate").Value
                Else
                    Prate = 0
                End If

                TAmt = Val(Qty1) * Val(Prate)
                TAmt = VB.Format(Val(TAmt), "########0.00")

                If rsStock.Fields("Type").Value = "A" Then
                    TotalOpen = Val(TotalOpen) + Val(Qty1)
                    Open1 = Val(Open1) + Val(TAmt)
                ElseIf rsStock.Fields("Type").Value = "B" Then
                    TotalOpen = Val(TotalOpen) - Val(Qty1)
                    Open1 = Val(Open1) - Val(TAmt)
                ElseIf rsStock.Fields("Type").Value = "C" Then
                    TPurQty = Val(TPurQty) + Val(Qty1)
                    TPurAmt = Val(TPurAmt) + Val(GAmt)
                    TPurVal = Val(TPurVal) + Val(TAmt)
                ElseIf rsStock.Fields("Type").Value = "C1" Then
                    TInQty = Val(TInQty) + Val(Qty1)
                    TInAmt = Val(TInAmt) + Val(GAmt)
                    TInVal = Val(TInVal) + Val(TAmt)
                ElseIf rsStock.Fields("Type").Value = "D" Then
                    TSaleQty = Val(TSaleQty) + Val(Qty1)
                    TSaleAmt = Val(TSaleAmt) + Val(GAmt)
                    TSaleVal = Val(TSaleVal) + Val(TAmt)
                ElseIf rsStock.Fields("Type").Value = "D1" Then
                    TOutQty = Val(TOutQty) + Val(Qty1)
                    TOutAmt = Val(TOutAmt) + Val(GAmt)
                    TOutVal = Val(TOutVal) + Val(TAmt)
                ElseIf rsStock.Fields("Type").Value = "E" Then
                    TColl = Val(TColl) + Val(GAmt)
                ElseIf rsStock.Fields("Type").Value = "F" Then
                    TPay = Val(TPay) + Val(GAmt)
                End If
                Clos1 = Val(Open1) + Val(TPurVal) + Val(TInVal) - Val(TSaleVal) - Val(TOutVal)
                rsStock.MoveNext()
            Loop
        End If
        rsStock.MoveFirst()
        ERow = 0
        rsStockO = Nothing
        rsStockO = New ADODB.Recordset
        rsStockO.Open(RSMaster2 & " Order By Company,Type", spCnn, 3)
        ERow = rsStockO.RecordCount
        If ERow > 0 Then
            Do While Not rsStockO.EOF
                I = rsStockO.AbsolutePosition
                ii = I
                '**********************************************************************************************************
                TT = "ALL SOPC COMPARATIVE ANALYSIS FROM : " & VB.Format(cdt1, "dd/MM/yy") & " To " & VB.Format(cdt2, "dd/MM/yy")
                If Val(ii) = 1 Then
                    bt = pmsSetProcess("Please Wait !!! Preparing Report.....", TT)
                Else
                    If (pmsProcessStatus(bt, "")) Then
                        rsStockO.Close()
                        rsStock.Close()
                        spCnn.Close()
                        Exit Sub
                    End If
                End If
                C1 = "Gathering Information....."
                '**********************************************************************************************************'
                If pp1.MSHFlexGrid1.Rows = 1 Then
                    myRow = pp1.MSHFlexGrid1.Rows
                    pp1.MSHFlexGrid1.Rows = myRow + 1
                    pp1.MSHFlexGrid1.row = myRow
                    pp1.MSHFlexGrid1.col = 0
                    pp1.MSHFlexGrid1.cellfontbold = True
                    pp1.MSHFlexGrid1.set_TextMatrix(myRow, 0, "OP STOCK AMT")

                    pp1.MSHFlexGrid1.set_TextMatrix(myRow, 1, VB.Format(Val(Open1), "########0.00"))
                    myRow = pp1.MSHFlexGrid1.Rows
                    pp1.MSHFlexGrid1.Rows = myRow + 1
                    pp1.MSHFlexGrid1.row = myRow
                    pp1.MSHFlexGrid1.col = 0
                    pp1.MSHFlexGrid1.cellfontbold = True
                    pp1.MSHFlexGrid1.set_TextMatrix(myRow, 0, "TOTAL PURCHASE")

                    pp1.MSHFlexGrid1.set_TextMatrix(myRow, 1, VB.Format(Val(TPurAmt), "########0.00"))
                    myRow = pp1.MSHFlexGrid1.Rows
                    pp1.MSHFlexGrid1.Rows = myRow + 1
                    pp1.MSHFlexGrid1.row = myRow
                    pp1.MSHFlexGrid1.col = 0
                    pp1.MSHFlexGrid1.cellfontbold = True
                    pp1.MSHFlexGrid1.set_TextMatrix(myRow, 0, "TOTAL SALES")

                    pp1.MSHFlexGrid1.set_TextMatrix(myRow, 1, VB.Format(Val(TSaleAmt), "########0.00"))
                    If P_IVal > 0 Then
                        Cper1 = (Val(Clos1) * Val(P_IVal)) / 100
                        If P_Itype = 1 Then
                            Clos1 = Val(Clos1) + Val(Cper1)
                        Else
                            Clos1 = Val(Clos1) - Val(Cper1)
                        End If
                    End If
                    '******************************************************
                    myRow = pp1.MSHFlexGrid1.Rows
                    pp1.MSHFlexGrid1.Rows = myRow + 1
                    pp1.MSHFlexGrid1.row = myRow
                    pp1.MSHFlexGrid1.col = 0
                    pp1.MSHFlexGrid1.cellfontbold = True
                    pp1.MSHFlexGrid1.set_TextMatrix(myRow, 0, "CL STOCK AMT")

                    pp1.MSHFlexGrid1.set_TextMatrix(myRow, 1, VB.Format(Val(Clos1), "########0.00"))
                    '*********************************************************
                    myRow = pp1.MSHFlexGrid1.Rows
                    pp1.MSHFlexGrid1.Rows = myRow + 1
                    pp1.MSHFlexGrid1.row = myRow
                    pp1.MSHFlexGrid1.col = 0
                    pp1.MSHFlexGrid1.cellfontbold = True
                    pp1.MSHFlexGrid1.set_TextMatrix(myRow, 0, "TOTAL COLLECTION")
                    pp1.MSHFlexGrid1.set_TextMatrix(myRow, 1, VB.Format(Val(TColl), "########0.00"))
                    '*********************************************************
                    myRow = pp1.MSHFlexGrid1.Rows
                    pp1.MSHFlexGrid1.Rows = myRow + 1
                    pp1.MSHFlexGrid1.row = myRow
                    pp1.MSHFlexGrid1.col = 0
                    pp1.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
                    pp1.MSHFlexGrid1.set_TextMatrix(myRow, 0, "TOTAL PAYMENT")
                    pp1.MSHFlexGrid1.row = myRow
                    pp1.MSHFlexGrid1.col = 1
                    pp1.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
                    pp1.MSHFlexGrid1.set_TextMatrix(myRow, 1, VB.Format(Val(TPay), "########0.00"))

                End If
                If Not IsDBNull(rsStockO.Fields("Company").Value) Then
                    Vcomp = rsStockO.Fields("Company").Value
                End If
                If Not IsDBNull(rsStockO.Fields("Amount").Value) Then
                    GAmt1 = VB.Format(Val(rsStockO.Fields("Amount").Value), "########0.00")
                Else
                    GAmt1 = 0
                End If
                If Vcomp <> Ptype Then
                    If Val1 = 0 Then
                        If Ptype = "" Then
                            myRow = pp1.MSHFlexGrid1.Rows
                            pp1.MSHFlexGrid1.Rows = myRow + 1
                        End If
                        myRow = pp1.MSHFlexGrid1.Rows
                        pp1.MSHFlexGrid1.Rows = myRow + 1
                        Val1 = 1
                    End If
                    pp1.MSHFlexGrid1.set_TextMatrix(myRow, 0, rsStockO.Fields("Company").Value)
                    pp1.MSHFlexGrid1.FillStyle = Varpbag
                    pp1.MSHFlexGrid1.Row = myRow
                    pp1.MSHFlexGrid1.Col = 1
                    pp1.MSHFlexGrid1.RowSel = myRow
                    pp1.MSHFlexGrid1.ColSel = pp1.MSHFlexGrid1.get_Cols - 1
                    pp1.MSHFlexGrid1.Text = "0.00"

                    cnt12 = 0
                    CAmt = 0
                    CQty = 0
                    GAdjPur = 0
                    GGAmt9 = 0
                    GPurGross = 0
                    GPay = 0
                    GGAmt10 = 0
                    GColl = 0
                    GGAmt11 = 0
                    SVal = 0
                    SAmt = 0
                    SQty = 0
                    DQty = 0
                    DVal = 0
                    IQty = 0
                    IVal = 0
                    OQty = 0
                    OAmt = 0
                    PQty = 0
                    PAmt = 0
                    PVal = 0
                    GColl = 0
                    GGAmt11 = 0
                    GOQ = 0
                    rsStock.Filter = "Company = '" & Replace(LTrim(RTrim(Vcomp)), "'", "''") & "'"
                    cnt12 = rsStock.RecordCount
                    '*******************************'
                    If cnt12 > 0 Then
                        rsStock.MoveFirst()
                        GOQ = 5
                        Do While Not rsStock.EOF()
                            If Not IsDBNull(rsStock.Fields("Qty").Value) Then
                                Qty1 = VB.Format(Val(rsStock.Fields("Qty").Value), "########0.0###")
                            Else
                                Qty1 = 0
                            End If

                            If Not IsDBNull(rsStock.Fields("Amount").Value) Then
                                GAmt = VB.Format(Val(rsStock.Fields("Amount").Value), "########0.00")
                            Else
                                GAmt = 0
                            End If

                            If Not IsDBNull(rsStock.Fields("Rate").Value) Then
                                Prate = rsStock.Fields("Rate").Value
                            Else
                                Prate = 0
                            End If
                            TAmt = Val(Qty1) * Val(Prate)
                            TAmt = VB.Format(Val(TAmt), "########0.00")
                            If rsStock.Fields("Type").Value = "A" Then
                                OQty = Val(OQty) + Val(Qty1)
                                OAmt = Val(OAmt) + Val(TAmt)
                            ElseIf rsStock.Fields("Type").Value = "B" Then
                                OQty = Val(OQty) - Val(Qty1)
                                OAmt = Val(OAmt) - Val(TAmt)
                            ElseIf rsStock.Fields("Type").Value = "C" Then
                                PQty = Val(PQty) + Val(Qty1)
                                PAmt = Val(PAmt) + Val(GAmt)
                                PVal = Val(PVal) + Val(TAmt)
                            ElseIf rsStock.Fields("Type").Value = "C1" Then
                                IQty = Val(IQty) + Val(Qty1)
                                IVal = Val(IVal) + Val(TAmt)
                            ElseIf rsStock.Fields("Type").Value = "D" Then
                                SQty = Val(SQty) + Val(Qty1)
                                SAmt = Val(SAmt) + Val(GAmt)
                                SVal = Val(SVal) + Val(TAmt)
                            ElseIf rsStock.Fields("Type").Value = "D1" Then
                                DQty = Val(DQty) + Val(Qty1)
                                DVal = Val(DVal) + Val(TAmt)
                            End If
                            rsStock.MoveNext()
                        Loop
                        CQty = Val(OQty) + Val(IQty) + Val(PQty) - Val(SQty) - Val(DQty)
                        CAmt = Val(OAmt) + Val(IVal) + Val(PVal) - Val(SVal) - Val(DVal)
                        If P_IVal > 0 Then
                            SPer = (Val(CQty) * Val(P_IVal)) / 100
                            CPer = (Val(CAmt) * Val(P_IVal)) / 100
                            If P_Itype = 1 Then
                                CQty = Val(CQty) + Val(SPer)
                                CAmt = Val(CAmt) + Val(CPer)
                            Else
                                CQty = Val(CQty) - Val(SPer)
                                CAmt = Val(CAmt) - Val(CPer)
                            End If
                        End If
                    End If
                End If
                If Not IsDBNull(rsStockO.Fields("Company").Value) Then
                    Ptype = rsStockO.Fields("Company").Value
                End If
                If rsStockO.Fields("Type").Value = "E" Then
                    GColl = Val(GColl) + Val(GAmt1)
                ElseIf rsStockO.Fields("Type").Value = "F" Then
                    GPay = Val(GPay) + Val(GAmt1)
                ElseIf rsStockO.Fields("Type").Value = "G" Then
                    GPurGross = Val(GPurGross) + Val(GAmt1)
                ElseIf rsStockO.Fields("Type").Value = "H" Then
                    GAdjPur = Val(GAdjPur) + Val(GAmt1)
                End If
                '************************************************************
                If GOQ > 0 Or GAmt1 > 0 Then
                    If P_RT = 0 Or Val(CQty) > 0 Then
                        pp1.MSHFlexGrid1.set_TextMatrix(myRow, 1, VB.Format(Val(OQty), "########0.0###"))
                        pp1.MSHFlexGrid1.set_TextMatrix(myRow, 2, VB.Format(Val(OAmt), "########0.00"))
                        OTaxp = 0
                        If OAmt > 0 Then
                            If Open1 > 0 Then
                                OTaxp = (Val(OAmt) / Val(Open1)) * 100
                            End If
                        End If
                        pp1.MSHFlexGrid1.set_TextMatrix(myRow, 3, VB.Format(Val(OTaxp), "########0.00"))
                        '**********************************************************
                        pp1.MSHFlexGrid1.set_TextMatrix(myRow, 4, VB.Format(Val(PQty), "########0.0###"))
                        pp1.MSHFlexGrid1.set_TextMatrix(myRow, 5, VB.Format(Val(PAmt), "########0.00"))
                        GTaxp = 0
                        If Val(pp1.MSHFlexGrid1.get_TextMatrix(myRow, 5)) > 0 Then
                            If TPurAmt > 0 Then
                                GTaxp = (Val(pp1.MSHFlexGrid1.get_TextMatrix(myRow, 5)) / Val(TPurAmt)) * 100
                            End If
                        End If
                        pp1.MSHFlexGrid1.set_TextMatrix(myRow, 6, VB.Format(Val(GTaxp), "########0.00"))

                        '**********************************
                        pp1.MSHFlexGrid1.set_TextMatrix(myRow, 7, VB.Format(Val(SQty), "########0.0###"))
                        pp1.MSHFlexGrid1.set_TextMatrix(myRow, 8, VB.Format(Val(SAmt), "########0.00"))
                        Ptax = 0
                        If Val(pp1.MSHFlexGrid1.get_TextMatrix(myRow, 8)) > 0 Then
                            If TSaleAmt > 0 Then
                                Ptax = (Val(pp1.MSHFlexGrid1.get_TextMatrix(myRow, 8)) / Val(TSaleAmt)) * 100
                            End If
                        End If
                        pp1.MSHFlexGrid1.set_TextMatrix(myRow, 9, VB.Format(Val(Ptax), "########0.00"))
                        '************************************
                        pp1.MSHFlexGrid1.set_TextMatrix(myRow, 10, VB.Format(Val(CQty), "########0.0###"))
                        pp1.MSHFlexGrid1.set_TextMatrix(myRow, 11, VB.Format(Val(CAmt), "########0.00"))
                        CTaxp = 0
                        If CAmt > 0 Then
                            If Clos1 > 0 Then
                                CTaxp = (Val(CAmt) / Val(Clos1)) * 100
                            End If
                        End If
                        pp1.MSHFlexGrid1.set_TextMatrix(myRow, 12, VB.Format(Val(CTaxp), "########0.00"))
                        pp1.MSHFlexGrid1.set_TextMatrix(myRow, 13, VB.Format(Val(GColl), "########0.00"))
                        pp1.MSHFlexGrid1.set_TextMatrix(myRow, 14, VB.Format(Val(GPay), "########0.00"))
                        TDB1 = Val(GPurGross) - Val(GAdjPur)
                        pp1.MSHFlexGrid1.set_TextMatrix(myRow, 15, VB.Format(Val(TDB1), "########0.00"))
                        pp1.MSHFlexGrid1.set_TextMatrix(myRow, 16, VB.Format(Val(GPurGross), "########0.00"))
                        Val1 = 0
                    End If
                End If
                rsStockO.MoveNext()
            Loop
        End If
        If Not IsNothing(rsStockO) Then
            If rsStockO.State = 1 Then
                rsStockO.Close()
            End If
            rsStockO = Nothing
        End If
        If Not IsNothing(rsStock) Then
            If rsStock.State = 1 Then
                rsStock.Close()
            End If
            rsStock = Nothing
        End If
        If Val1 = 1 Then
            pp1.MSHFlexGrid1.Rows = pp1.MSHFlexGrid1.Rows + 1
        End If
        pp1.MSHFlexGrid1.Rows = pp1.MSHFlexGrid1.Rows + 1
        pp1.MSHFlexGrid1.FixedRows = 1
        pp1.MSHFlexGrid1.Row = 1
        pp1.MSHFlexGrid1.Col = 0
        pp1.Show()
        pp1 = Nothing
        Call pmsCloseProcess(bt)
        Call WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, Loginoperator)
        spCnn.Close()
        rsStockO = Nothing
        rsStock = Nothing
        GC.Collect()
    End Sub
End Class
