Imports System.Data.OleDb
Imports Microsoft.VisualBasic.Compatibility
Imports AxMSHierarchicalFlexGridLib


Partial Public Class ReportEssNet
    ''' <summary>
    ''' Builds the batch-wise stock summary: it lays out the header row of P_Tgt, sets P_Lbl, and
    ''' returns one SQL string made of UNIONed selects that all share the same 19 output columns, in
    ''' order: Type2, Type1, Type, Pno1, Pno, Product, Ncases, Pack1, Pack2, PurTax, Company,
    ''' GroupName, Batchno, Expdate, Qty, Free, Amount, Rate, Mrp. Movements dated before P_Dt1 are
    ''' not returned as SQL. They are run here, copied into TEMP4, and the string selects them back
    ''' from TEMP4. Movements from P_Dt1 to P_Dt2 stay in the string as live sub-queries. Apart from
    ''' that staging, nothing here runs the returned SQL.
    ''' </summary>
    Public Function SK_StockReportSummarySql_100909(ByVal P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByVal P_Rtype As Object, ByVal P_SRS As Object, ByVal P_Dt1 As Object, ByVal P_Dt2 As Object, ByVal P_Rt10 As Integer, ByVal P_Rt2 As Integer, ByVal P_Rt3 As Integer, ByVal P_IFRC As Object, ByVal P_Head As String, ByVal P_Lbl As Object, ByVal UseNetRate As Boolean, ByVal ptyper As Boolean, ByVal constr As String) As Object
        ' A failing statement ends this function: the open connections are closed and the error
        ' is passed on to the caller, so no incomplete string is returned.
        On Error GoTo ErrHandler

        ' ErrLog is created but never called, so failures are not logged here.
        Dim ErrLog As clsPmsErrorLog = New clsPmsErrorLog
        Dim flg As Boolean
        Dim staff As Object
        ' nwprlg is used for the TEMP4 delete, for running the earlier-movement union and for the
        ' read-back polling. It is closed at the end of the function.
        Dim nwprlg As New ADODB.Connection
        nwprlg.Open(constr)
        Dim i As Integer
        i = 0
        Dim j As Integer
        j = 1
        Dim by As String
        by = ""
        Dim cb As String
        cb = ""
        Dim dh, di As String
        dh = ""
        di = ""
        Dim qr6, qr7 As String
        qr6 = ""
        qr7 = ""
        Dim iq, iq1, iq2 As Integer
        iq = 0
        iq1 = 0
        iq2 = 0


        Dim qr10, qr11, qr12, qr13 As String
        qr10 = ""
        qr11 = ""
        qr12 = ""
        qr13 = ""

        Dim qr14, qr15, qr16, qr17, qr18, qr19, qr20, qr21, qr22, qr23, qr24, qr25, qr26, qr27, qr28, qr29, qr30, qr31, qr32 As String
        Dim qr33, qr34, qr35, qr36, qr37, qr38, qr39, qr40, qr41, qr42, qr43, qr44, qr45, qr46, qr47, qr48, qr49, qr50, qr51, qr52 As String
        qr14 = ""
        qr15 = ""
        qr16 = ""
        qr17 = ""
        qr18 = ""
        qr19 = ""
        qr20 = ""
        qr21 = ""
        qr22 = ""
        qr23 = ""
        qr24 = ""
        qr25 = ""
        qr26 = ""
        qr27 = ""
        qr28 = ""
        qr29 = ""
        qr30 = ""
        qr31 = ""
        qr32 = ""
        qr33 = ""
        qr34 = ""
        qr35 = ""
        qr36 = ""
        qr37 = ""
        qr38 = ""
        qr39 = ""
        qr40 = ""
        qr41 = ""
        qr42 = ""
        qr43 = ""

        Dim fh As Boolean
        fh = False

        Dim stk_f As Double
        stk_f = 0.0
        Dim rrst As New ADODB.Recordset
        Dim rrst1 As New ADODB.Recordset

        Dim flag As Boolean

        Dim cnt1 As DataTable
        Dim cmd As OleDbDataAdapter
        Dim dset As DataSet
        Dim rw As DataRow


        Dim olecon As OleDb.OleDbConnection
        Dim stgen As New OleDbCommandBuilder


        olecon = New OleDbConnection



        cnt1 = New DataTable


        Dim oletran As OleDbTransaction
        Dim olecmd As OleDbCommand


        Dim connstr As String
        Dim cb1, cb2 As Integer

        ' P_Rt3 picks the layout: 3 is a summary with only the header row, 2 is company/group
        ' wise, and 1 is company/group with batches. For any other value, the grid is neither
        ' cleared nor resized and keeps its current rows and columns.
        If P_Rt3 = 3 Then
            P_Tgt.Clear()
            P_Tgt.Rows = 1
            ' A positive Val(P_IFRC) adds room for the eight free-quantity columns, 40 to 47. 40
            ' columns become 48.
            If Val(P_IFRC) > 0 Then
                P_Tgt.Cols = 48
            Else
                P_Tgt.Cols = 40
            End If
            ' P_Rt2 = 1 groups by company. Any other value groups by product group.
            If P_Rt2 = 1 Then
                P_Tgt.TextMatrix(0, 0) = "COMPANY NAME"
            Else
                P_Tgt.TextMatrix(0, 0) = "GROUP NAME"
            End If
            If P_Rt2 = 1 Then
                P_Lbl.text = P_Head + " (Company Summary)"
            Else
                P_Lbl.text = P_Head + " (Group Summary)"
            End If
        ElseIf P_Rt3 = 2 Then
            P_Tgt.Clear()
            ' Layouts 1 and 2 start with one data row under the header.
            P_Tgt.Rows = 2
            If Val(P_IFRC) > 0 Then
                P_Tgt.Cols = 48
            Else
                P_Tgt.Cols = 40
            End If
            If P_Rt2 = 1 Then
                P_Tgt.TextMatrix(0, 0) = "COMPANY NAME"
            Else
                P_Tgt.TextMatrix(0, 0) = "GROUP NAME"
            End If
            If P_Rt2 = 1 Then
                P_Lbl.text = P_Head + " (Company Wise Summary)"
            Else
                P_Lbl.text = P_Head + " (Group Wise Summary)"
            End If
        ElseIf P_Rt3 = 1 Then
            P_Tgt.Clear()
            P_Tgt.Rows = 2
            If Val(P_IFRC) > 0 Then
                P_Tgt.Cols = 48
            Else
                P_Tgt.Cols = 40
            End If
            If P_Rt2 = 1 Then
                P_Tgt.TextMatrix(0, 0) = "COMPANY / PRODUCT NAME"
            Else
                P_Tgt.TextMatrix(0, 0) = "GROUP / PRODUCT NAME"
            End If
            If P_Rt2 = 1 Then
                P_Lbl.text = P_Head + " (Company/Batch Wise Summary)"
            Else
                P_Lbl.text = P_Head + " (Group/Batch Wise Summary)"
            End If
        End If

        ' Widths are in twips. Alignment 1 is left-centred and 7 is right-centred. The text
        ' columns here use 1 and the quantity and amount columns below use 7.
        P_Tgt.ColWidth(0) = 3000
        P_Tgt.ColAlignment(0) = 1
        P_Tgt.ColAlignmentFixed(0) = 1

        P_Tgt.TextMatrix(0, 1) = "BATCH NO"
        P_Tgt.ColWidth(1) = 1200
        P_Tgt.ColAlignment(1) = 1
        P_Tgt.ColAlignmentFixed(1) = 1

        P_Tgt.TextMatrix(0, 2) = "EXP DATE"
        ' The expiry column widens from 1100 to 1270 twips when UseDateInDMY is set.
        P_Tgt.ColWidth(2) = If(UseDateInDMY, 1270, 1100)
        P_Tgt.ColAlignment(2) = 1
        P_Tgt.ColAlignmentFixed(2) = 1

        P_Tgt.TextMatrix(0, 3) = "OP QTY"
        P_Tgt.ColWidth(3) = 1200
        P_Tgt.ColAlignment(3) = 7
        P_Tgt.ColAlignmentFixed(3) = 7


        P_Tgt.TextMatrix(0, 4) = "OP AMT"
        P_Tgt.ColWidth(4) = 1500
        P_Tgt.ColAlignment(4) = 7
        P_Tgt.ColAlignmentFixed(4) = 7


        P_Tgt.TextMatrix(0, 5) = "PUR QTY"
        P_Tgt.ColWidth(5) = 1200
        P_Tgt.ColAlignment(5) = 7
        P_Tgt.ColAlignmentFixed(5) = 7


        P_Tgt.TextMatrix(0, 6) = "PUR AMT"
        P_Tgt.ColWidth(6) = 1500
        P_Tgt.ColAlignment(6) = 7
        P_Tgt.ColAlignmentFixed(6) = 7

        P_Tgt.TextMatrix(0, 7) = "OTH IN"
        P_Tgt.ColWidth(7) = 1200
        P_Tgt.ColAlignment(7) = 7
        P_Tgt.ColAlignmentFixed(7) = 7

        P_Tgt.TextMatrix(0, 8) = "OTH IN AMT"
        P_Tgt.ColWidth(8) = 1500
        P_Tgt.ColAlignment(8) = 7
        P_Tgt.ColAlignmentFixed(8) = 7

        P_Tgt.TextMatrix(0, 9) = "TOT IN"
        P_Tgt.ColWidth(9) = 1200
        P_Tgt.ColAlignment(9) = 7
        P_Tgt.ColAlignmentFixed(9) = 7

        P_Tgt.TextMatrix(0, 10) = "TOT IN AMT"
        P_Tgt.ColWidth(10) = 1500
        P_Tgt.ColAlignment(10) = 7
        P_Tgt.ColAlignmentFixed(10) = 7

        P_Tgt.TextMatrix(0, 11) = "SALE QTY"
        P_Tgt.ColWidth(11) = 1200
        P_Tgt.ColAlignment(11) = 7
        P_Tgt.ColAlignmentFixed(11) = 7

        P_Tgt.TextMatrix(0, 12) = "SALE AMT"
        P_Tgt.ColWidth(12) = 1500
        P_Tgt.ColAlignment(12) = 7
        P_Tgt.ColAlignmentFixed(12) = 7

        P_Tgt.TextMatrix(0, 13) = "OTH OUT"
        P_Tgt.ColWidth(13) = 1200
        P_Tgt.ColAlignment(13) = 7
        P_Tgt.ColAlignmentFixed(13) = 7

        P_Tgt.TextMatrix(0, 14) = "OTH OUT AMT"
        P_Tgt.ColWidth(14) = 1500
        P_Tgt.ColAlignment(14) = 7
        P_Tgt.ColAlignmentFixed(14) = 7

        P_Tgt.TextMatrix(0, 15) = "TOT OUT"
        P_Tgt.ColWidth(15) = 1200
        P_Tgt.ColAlignment(15) = 7
        P_Tgt.ColAlignmentFixed(15) = 7

        P_Tgt.TextMatrix(0, 16) = "TOT OUT AMT"
        P_Tgt.ColWidth(16) = 1500
        P_Tgt.ColAlignment(16) = 7
        P_Tgt.ColAlignmentFixed(16) = 7


        P_Tgt.TextMatrix(0, 17) = "CL QTY"
        P_Tgt.ColWidth(17) = 1200
        P_Tgt.ColAlignment(17) = 7
        P_Tgt.ColAlignmentFixed(17) = 7


        P_Tgt.TextMatrix(0, 18) = "CL AMT"
        P_Tgt.ColWidth(18) = 1500
        P_Tgt.ColAlignment(18) = 7
        P_Tgt.ColAlignmentFixed(18) = 7

        P_Tgt.TextMatrix(0, 19) = "NEAR EXPIRY(Q)"
        P_Tgt.ColWidth(19) = 1800
        P_Tgt.ColAlignment(19) = 7
        P_Tgt.ColAlignmentFixed(19) = 7

        P_Tgt.TextMatrix(0, 20) = "AMT"
        P_Tgt.ColWidth(20) = 1500
        P_Tgt.ColAlignment(20) = 7
        P_Tgt.ColAlignmentFixed(20) = 7

        P_Tgt.TextMatrix(0, 21) = "SLOW MOVING(Q)"
        P_Tgt.ColWidth(21) = 1800
        P_Tgt.ColAlignment(21) = 7
        P_Tgt.ColAlignmentFixed(21) = 7

        P_Tgt.TextMatrix(0, 22) = "AMT"
        P_Tgt.ColWidth(22) = 1500
        P_Tgt.ColAlignment(22) = 7
        P_Tgt.ColAlignmentFixed(22) = 7

        P_Tgt.TextMatrix(0, 23) = "MRP"
        P_Tgt.ColWidth(23) = 1200
        P_Tgt.ColAlignment(23) = 7
        P_Tgt.ColAlignmentFixed(23) = 7

        P_Tgt.TextMatrix(0, 24) = "MRP VALUE"
        P_Tgt.ColWidth(24) = 1500
        P_Tgt.ColAlignment(24) = 7
        P_Tgt.ColAlignmentFixed(24) = 7

        P_Tgt.TextMatrix(0, 25) = "PUR RATE"
        P_Tgt.ColWidth(25) = 1200
        P_Tgt.ColAlignment(25) = 7
        P_Tgt.ColAlignmentFixed(25) = 7


        P_Tgt.TextMatrix(0, 26) = "PUR VALUE"
        P_Tgt.ColWidth(26) = 1500
        P_Tgt.ColAlignment(26) = 7
        P_Tgt.ColAlignmentFixed(26) = 7


        P_Tgt.TextMatrix(0, 27) = "SALE RATE"
        P_Tgt.ColWidth(27) = 1200
        P_Tgt.ColAlignment(27) = 7
        P_Tgt.ColAlignmentFixed(27) = 7


        P_Tgt.TextMatrix(0, 28) = "SALE VALUE"
        P_Tgt.ColWidth(28) = 1500
        P_Tgt.ColAlignment(28) = 7
        P_Tgt.ColAlignmentFixed(28) = 7

        P_Tgt.TextMatrix(0, 29) = "RATE"
        P_Tgt.ColWidth(29) = 1200
        P_Tgt.ColAlignment(29) = 7
        P_Tgt.ColAlignmentFixed(29) = 7

        P_Tgt.TextMatrix(0, 30) = "CASES"
        P_Tgt.ColWidth(30) = 1200
        P_Tgt.ColAlignment(30) = 7
        P_Tgt.ColAlignmentFixed(30) = 7

        P_Tgt.TextMatrix(0, 31) = "NOD"
        P_Tgt.ColWidth(31) = 1200
        P_Tgt.ColAlignment(31) = 7
        P_Tgt.ColAlignmentFixed(31) = 7

        P_Tgt.TextMatrix(0, 32) = "PACKING"
        P_Tgt.ColWidth(32) = 1000
        P_Tgt.ColAlignment(32) = 1
        P_Tgt.ColAlignmentFixed(32) = 1

        P_Tgt.TextMatrix(0, 33) = "TAXPLAN"
        P_Tgt.ColWidth(33) = 1500
        P_Tgt.ColAlignment(33) = 1
        P_Tgt.ColAlignmentFixed(33) = 1

        P_Tgt.TextMatrix(0, 34) = "TAX"
        P_Tgt.ColWidth(34) = 1500
        P_Tgt.ColAlignment(34) = 7
        P_Tgt.ColAlignmentFixed(34) = 7

        P_Tgt.TextMatrix(0, 35) = "CL + TAX"
        P_Tgt.ColWidth(35) = 1500
        P_Tgt.ColAlignment(35) = 7
        P_Tgt.ColAlignmentFixed(35) = 7

        P_Tgt.TextMatrix(0, 36) = "LAST SUPPLIER NAME"
        P_Tgt.ColWidth(36) = 2500
        P_Tgt.ColAlignment(36) = 1
        P_Tgt.ColAlignmentFixed(36) = 1

        P_Tgt.TextMatrix(0, 37) = "TIN NO"
        P_Tgt.ColWidth(37) = 1500
        P_Tgt.ColAlignment(37) = 1
        P_Tgt.ColAlignmentFixed(37) = 1

        P_Tgt.TextMatrix(0, 38) = "LAST INV NO"
        P_Tgt.ColWidth(38) = 1500
        P_Tgt.ColAlignment(38) = 1
        P_Tgt.ColAlignmentFixed(38) = 1

        P_Tgt.TextMatrix(0, 39) = "LAST INV DATE"
        P_Tgt.ColWidth(39) = 2300
        P_Tgt.ColAlignment(39) = 1
        P_Tgt.ColAlignmentFixed(39) = 1

        ' The free columns exist only when Cols was set to 48 above. Writing these headers to a
        ' 40-column grid would go past its last column.
        If Val(P_IFRC) > 0 Then
            P_Tgt.TextMatrix(0, 40) = "OP FREE"
            P_Tgt.ColWidth(40) = 1200
            P_Tgt.ColAlignment(40) = 7
            P_Tgt.ColAlignmentFixed(40) = 7

            P_Tgt.TextMatrix(0, 41) = "PUR FREE"
            P_Tgt.ColWidth(41) = 1200
            P_Tgt.ColAlignment(41) = 7
            P_Tgt.ColAlignmentFixed(41) = 7

            P_Tgt.TextMatrix(0, 42) = "OTH IN FREE"
            P_Tgt.ColWidth(42) = 1500
            P_Tgt.ColAlignment(42) = 7
            P_Tgt.ColAlignmentFixed(42) = 7

            P_Tgt.TextMatrix(0, 43) = "TOT IN FREE"
            P_Tgt.ColWidth(43) = 1500
            P_Tgt.ColAlignment(43) = 7
            P_Tgt.ColAlignmentFixed(43) = 7

            P_Tgt.TextMatrix(0, 44) = "SALE FREE"
            P_Tgt.ColWidth(44) = 1200
            P_Tgt.ColAlignment(44) = 7
            P_Tgt.ColAlignmentFixed(44) = 7

            P_Tgt.TextMatrix(0, 45) = "OTH OUT FREE"
            P_Tgt.ColWidth(45) = 1500
            P_Tgt.ColAlignment(45) = 7
            P_Tgt.ColAlignmentFixed(45) = 7

            P_Tgt.TextMatrix(0, 46) = "TOT OUT FREE"
            P_Tgt.ColWidth(46) = 1500
            P_Tgt.ColAlignment(46) = 7
            ' The last of the free columns, CL FREE, ends at index 47, the final column of the
            ' 48-column layout.
            P_Tgt.ColAlignmentFixed(46) = 7

            P_Tgt.TextMatrix(0, 47) = "CL FREE"
            P_Tgt.ColWidth(47) = 1200
            P_Tgt.ColAlignment(47) = 7
            P_Tgt.ColAlignmentFixed(47) = 7

        End If

        ' Each of these four columns is appended after the current last column, so their indices
        ' move with the layout. Without free columns they land at 40 to 43, with them at 48 to 51.
        ' Code that reads them must not assume fixed positions.
        cb1 = P_Tgt.Cols
        P_Tgt.Cols = cb1 + 1
        P_Tgt.TextMatrix(0, cb1) = "NET RATE"
        P_Tgt.ColWidth(cb1) = 1200
        P_Tgt.ColAlignment(cb1) = 7
        P_Tgt.ColAlignmentFixed(cb1) = 7

        cb1 = P_Tgt.Cols
        P_Tgt.Cols = cb1 + 1
        P_Tgt.TextMatrix(0, cb1) = "NET AMT"
        P_Tgt.ColWidth(cb1) = 1500
        P_Tgt.ColAlignment(cb1) = 7
        P_Tgt.ColAlignmentFixed(cb1) = 7

        cb1 = P_Tgt.Cols
        P_Tgt.Cols = cb1 + 1
        P_Tgt.TextMatrix(0, cb1) = "CODE"
        P_Tgt.ColWidth(cb1) = 1000
        P_Tgt.ColAlignment(cb1) = 1
        P_Tgt.ColAlignmentFixed(cb1) = 1

        cb1 = P_Tgt.Cols
        P_Tgt.Cols = cb1 + 1
        P_Tgt.TextMatrix(0, cb1) = "HSN NO"
        P_Tgt.ColWidth(cb1) = 1200
        P_Tgt.ColAlignment(cb1) = 1
        P_Tgt.ColAlignmentFixed(cb1) = 1

        ' Two fixed columns keep the name and batch number in view when the grid scrolls sideways.
        P_Tgt.FixedCols = 2

        by = ""
        Dim amtstr1 As String
        amtstr1 = ""

        ' Default sale and transfer-out value is line Amount minus discount. With UseNetRate it
        ' becomes quantity times netrate instead. For example, Amount 130 with discount 5 gives
        ' 125, and 10 units at netrate 12.5 also gives 125.
        by = "saledetail.Amount - saledetail.discount"
        amtstr1 = "transferoutdetail.Amount - transferoutdetail.discount"

        ' UseNetRate switches sales and transfers out together, so the two outward amounts always
        ' use the same basis.
        If UseNetRate Then
            by = "saledetail.quantity* saledetail.netrate"
            amtstr1 = "transferoutdetail.quantity* transferoutdetail.netrate"
        End If

        ' ptyper = False reports products of every company. True keeps only products whose company
        ' status is 'Continue'.
        If ptyper = False Then


            ' cb yields one placeholder row per product with a blank batch, Type 'N' and text
            ' zeros for Qty, Free, Amount and Rate. Products with no movement at all still appear
            ' when P_Rt10 = 1. Mrp here comes from product, not from any batch.
            cb = "SELECT '0' As Type2,'0' As Type1,'N' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,'' As Batchno,'' As Expdate, '0' As Qty , '0' As Free, '0' As Amount,'0' As Rate,Product.Mrp As Mrp " & _
                        "" & " FROM Party INNER JOIN product On Party.Pcode = Product.Company where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Product.Groupname,Product.Mrp"

            ' Opening stock has no date filter, so every prodstockopening row counts as opening
            ' stock whatever P_Dt1 is. Amount is quantity times purchaserate. For example, 20
            ' units at 15.00 gives 300.00. Free is reported separately and never valued.
            qr10 = "SELECT '1' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Prodstockopening.Batchno As Batchno,Prodstockopening.Expdate As Expdate, Sum(prodstockopening.quantity) As Qty , Sum(prodstockopening.quantityfree) As Free, Sum(prodstockopening.quantity * prodstockopening.purchaserate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Prodstockopening.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Prodstockopening.Batchno))) As Rate,prodstockopening.Mrp As Mrp " & _
                  "" & " FROM Party INNER JOIN (product INNER JOIN prodstockopening ON product.pno1 = prodstockopening.pno1) On Party.Pcode = Product.Company WHERE (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Prodstockopening.Batchno,Prodstockopening.Expdate,Prodstockopening.Mrp,Product.Groupname,Prodstockopening.Pno1"


            ' Earlier purchases use a strict "< P_Dt1", so a purchase dated on P_Dt1 itself falls
            ' into the period queries, not here. Free adds qtyfree and qtyRepl. Amount is Total +
            ' ExciseCstAmt - discountamount, formatted to two decimals per line before summing.
            ' For example, 100 + 12.456 - 5 = 107.456, which is taken as 107.46.
            qr11 = "SELECT '2' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Purchasedetail.Batchno As Batchno,Purchasedetail.Expdate As Expdate,Sum(Purchasedetail.Qtybilled) As Qty, Sum(Purchasedetail.qtyfree + Purchasedetail.qtyRepl) As Free, Sum(Format((Purchasedetail.Total + Purchasedetail.ExciseCstAmt - Purchasedetail.discountamount),'########0.00')) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Purchasedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purchasedetail.Batchno))) As Rate,Purchasedetail.Mrp As Mrp " & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Purchasedetail ON product.pno1 = Purchasedetail.pno1) INNER JOIN Purchase ON Purchasedetail.Sno = Purchase.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Purchase.Sdate < #" & P_Dt1 & "#  Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Purchasedetail.Batchno,Purchasedetail.Expdate,Purchasedetail.Mrp,Product.Groupname,Purchasedetail.Pno1"

            ' Earlier transfers in use the same quantity, free and amount rules as purchases.
            qr12 = "SELECT '3' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Transferindetail.Batchno As Batchno,Transferindetail.Expdate As Expdate, Sum(Transferindetail.Qtybilled) As Qty, Sum(Transferindetail.qtyfree + Transferindetail.qtyRepl) As Free, Sum(Transferindetail.Total + Transferindetail.ExciseCstAmt - Transferindetail.discountamount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Transferindetail.Pno1 And Ltrim(rtrim(Stock.Batchno)) = Ltrim(rtrim(Transferindetail.Batchno))) As Rate,Transferindetail.Mrp As Mrp " & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferindetail ON product.pno1 = Transferindetail.pno1) INNER JOIN Transferin ON Transferindetail.Sno = Transferin.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Transferin.Sdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Transferindetail.Batchno,Transferindetail.Expdate,Transferindetail.Mrp,Product.Groupname,Transferindetail.Pno1"

            ' Type 'B' marks movements that take stock out (sales, transfers out, packs, samples,
            ' shortages, breakage, holds, debits, purchase and transfer-in returns). 'A' marks the
            ' ones that bring stock in. Sale Free adds freequantity and RepQty. Amount uses the
            ' expression in by.
            qr13 = "SELECT '4' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Saledetail.Batchno As Batchno,Saledetail.Expdate As Expdate, Sum(saledetail.quantity) As Qty , Sum(saledetail.freequantity + saledetail.RepQty) As Free, Sum(" & by & ") As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Saledetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Saledetail.Batchno))) As Rate,Saledetail.Mrp As Mrp " & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN saledetail ON product.pno1 = saledetail.pno1) INNER JOIN sale ON saledetail.invno = sale.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Sale.Invdate < #" & P_Dt1 & "#   Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Saledetail.Batchno,Saledetail.Expdate,Saledetail.Mrp,Product.Groupname,Saledetail.Pno1"

            ' Earlier transfers out use amtstr1, which follows the same UseNetRate choice as
            ' sales.
            qr14 = "SELECT '5' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Transferoutdetail.Batchno As Batchno,Transferoutdetail.Expdate As Expdate,Sum(Transferoutdetail.quantity) As Qty,Sum(Transferoutdetail.freequantity + Transferoutdetail.RepQty) As Free,Sum(" & amtstr1 & ") As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Transferoutdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Transferoutdetail.Batchno))) As Rate,Transferoutdetail.Mrp As Mrp " & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferoutdetail ON product.pno1 = Transferoutdetail.pno1) INNER JOIN Transferout ON Transferoutdetail.invno = Transferout.invno" & _
                  "" & " Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Transferout.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Transferoutdetail.Batchno,Transferoutdetail.Expdate,Transferoutdetail.Mrp,Product.Groupname,Transferoutdetail.Pno1"

            ' Pack quantity is quantity minus ConvQty. For example, 12 packed with 2 converted
            ' counts as 10. Amount still uses the full quantity: quantity * rate - discount.
            qr15 = "SELECT '6' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Packdetail.Batchno As Batchno,Packdetail.Expdate As Expdate, Sum(Packdetail.quantity - Packdetail.ConvQty) As Qty, Sum(Packdetail.freequantity + Packdetail.RepQty) As Free, Sum(Packdetail.quantity * Packdetail.rate - Packdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Packdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packdetail.Batchno))) As Rate,Packdetail.Mrp As Mrp " & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packdetail ON product.pno1 = Packdetail.pno1) INNER JOIN Pack ON Packdetail.invno = Pack.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) AND Pack.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Packdetail.Batchno,Packdetail.Expdate,Packdetail.Mrp,Product.Groupname,Packdetail.Pno1"

            ' Samples take stock out, valued at quantity * rate - discount.
            qr16 = "SELECT '7' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Sampledetail.Batchno As Batchno,Sampledetail.Expdate As Expdate, Sum(Sampledetail.quantity) As Qty , Sum(Sampledetail.freequantity) As Free, Sum(Sampledetail.quantity * Sampledetail.rate - sampledetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Sampledetail.Pno1 And Ltrim(rtrim(Stock.Batchno)) = Ltrim(Rtrim(Sampledetail.Batchno))) As Rate,Sampledetail.Mrp As Mrp " & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Sampledetail ON product.pno1 = Sampledetail.pno1) INNER JOIN Sample ON Sampledetail.invno = Sample.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Sample.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Sampledetail.Batchno,Sampledetail.Expdate,Sampledetail.Mrp,Product.Groupname,Sampledetail.Pno1"

            ' Challans count as stock in. Quantity is Qtybilled minus ConvQty, and amount is
            ' Qtybilled * Purchaserate - discountamount.
            qr17 = "SELECT '8' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Challandetail.Batchno As Batchno,Challandetail.Expdate As Expdate, Sum(Challandetail.Qtybilled - Challandetail.ConvQty) As Qty, Sum(Challandetail.qtyfree + Challandetail.qtyRepl) As Free, Sum(Challandetail.Qtybilled * Challandetail.Purchaserate - Challandetail.discountamount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Challandetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(rtrim(Challandetail.Batchno))) As Rate,Challandetail.Mrp As Mrp " & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Challandetail ON product.pno1 = Challandetail.pno1) INNER JOIN Challan ON Challandetail.Sno = Challan.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Challan.Sdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Challandetail.Batchno,Challandetail.Expdate,Challandetail.Mrp,Product.Groupname,Challandetail.Pno1"

            ' Only credit lines with Status 'F' are counted. The date is taken from the credit
            ' header.
            qr18 = "SELECT '9' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Creditdetail.Batchno As Batchno,Creditdetail.Expdate As Expdate, Sum(creditdetail.quantity) As Qty, Sum(creditdetail.quantityfree) As Free, Sum(creditdetail.Amount - creditdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Creditdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Creditdetail.Batchno))) As Rate,Creditdetail.Mrp As Mrp " & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN creditdetail ON product.pno1 = creditdetail.pno1) INNER JOIN credit ON creditdetail.creditno = credit.creditno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Creditdetail.Status = 'F' And  Credit.Creditdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Creditdetail.Batchno,Creditdetail.Expdate,Creditdetail.Mrp,Product.GroupName,Creditdetail.Pno1"

            ' Replacement-in lines are also limited to Status 'F'. The amount uses rate1, not
            ' rate.
            qr19 = "SELECT '10' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Replaceindetail.Batchno As Batchno,Replaceindetail.Expdate As Expdate,Sum(Replaceindetail.quantity) As Qty,Sum(Replaceindetail.quantityfree) As Free,Sum(Replaceindetail.quantity*Replaceindetail.rate1-Replaceindetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Replaceindetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceindetail.Batchno))) As Rate,Replaceindetail.Mrp As Mrp" & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceindetail ON product.pno1 = Replaceindetail.pno1) INNER JOIN Replacein ON Replaceindetail.creditno = Replacein.creditno " & _
                  "" & " Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and  Replaceindetail.Status = 'F' And Replacein.Creditdate < #" & P_Dt1 & "# " & _
                  "" & " Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Replaceindetail.Batchno,Replaceindetail.Expdate,Replaceindetail.Mrp,Product.Groupname,Replaceindetail.Pno1"

            ' Replacement-out lines take stock out. Unlike replacement-in, they are not filtered
            ' by Status.
            qr20 = "SELECT '11' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Replaceoutdetail.Batchno As Batchno,Replaceoutdetail.Expdate As Expdate, Sum(Replaceoutdetail.quantity) As Qty, Sum(Replaceoutdetail.freequantity) As Free, Sum(Replaceoutdetail.quantity * Replaceoutdetail.rate - Replaceoutdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Replaceoutdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceoutdetail.Batchno))) As Rate,Replaceoutdetail.Mrp As Mrp " & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceoutdetail ON product.pno1 = Replaceoutdetail.pno1) INNER JOIN Replaceout ON Replaceoutdetail.invno = Replaceout.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Replaceout.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Replaceoutdetail.Batchno,Replaceoutdetail.Expdate,Replaceoutdetail.Mrp,Product.Groupname,Replaceoutdetail.Pno1"

            ' Lines where both quantity and freequantity are zero or below are dropped, so they
            ' add no rows to the earlier-movement part.
            qr21 = "SELECT '12' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Shortagedetail.Batchno As Batchno,Shortagedetail.Expdate As Expdate, Sum(Shortagedetail.quantity) As Qty, Sum(Shortagedetail.freequantity) As Free, Sum(Shortagedetail.quantity * Shortagedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Shortagedetail.Pno1 And Ltrim(rtrim(Stock.Batchno)) = Ltrim(Rtrim(Shortagedetail.Batchno))) As Rate,Shortagedetail.Mrp As Mrp" & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Shortagedetail ON product.pno1 = Shortagedetail.pno1) INNER JOIN Shortage ON Shortagedetail.invno = Shortage.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Shortage.Invdate < #" & P_Dt1 & "# and (Shortagedetail.quantity>0 or Shortagedetail.freequantity>0) Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Shortagedetail.Batchno,Shortagedetail.Expdate,Shortagedetail.Mrp,Product.Groupname,Shortagedetail.Pno1"

            ' Surplus adds stock and shortage removes it. Both are valued at quantity * rate with
            ' no discount.
            qr22 = "SELECT '13' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Surplusdetail.Batchno As Batchno,Surplusdetail.Expdate As Expdate, Sum(Surplusdetail.quantity) As Qty, Sum(Surplusdetail.freequantity) As Free, Sum(Surplusdetail.quantity * Surplusdetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Surplusdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Surplusdetail.Batchno))) As Rate,Surplusdetail.Mrp As Mrp" & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Surplusdetail ON product.pno1 = Surplusdetail.pno1) INNER JOIN Surplus ON Surplusdetail.invno = Surplus.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Surplus.Invdate < #" & P_Dt1 & "# and (Surplusdetail.quantity>0 or Surplusdetail.freequantity>0) Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Surplusdetail.Batchno,Surplusdetail.Expdate,Surplusdetail.Mrp,Product.Groupname,Surplusdetail.Pno1"

            qr23 = "SELECT '14' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Breakagedetail.Batchno As Batchno,Breakagedetail.Expdate As Expdate, Sum(Breakagedetail.quantity) As Qty, Sum(Breakagedetail.freequantity) As Free, Sum(Breakagedetail.quantity * Breakagedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Breakagedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(rtrim(Breakagedetail.Batchno))) As Rate,Breakagedetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Breakagedetail ON product.pno1 = Breakagedetail.pno1) INNER JOIN Breakage ON Breakagedetail.invno = Breakage.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Breakage.Invdate < #" & P_Dt1 & "# and (breakagedetail.quantity>0 or breakagedetail.freequantity>0)  Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Breakagedetail.Batchno,Breakagedetail.Expdate,Breakagedetail.Mrp,Product.Groupname,Breakagedetail.Pno1"

            ' Holds take stock out and releases put it back, both valued at quantity * rate with
            ' no discount.
            qr24 = "SELECT '15' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Holddetail.Batchno As Batchno,Holddetail.Expdate As Expdate, Sum(Holddetail.quantity) As Qty, Sum(Holddetail.freequantity) As Free, Sum(Holddetail.quantity * Holddetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Holddetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(rtrim(Holddetail.Batchno))) As Rate,Holddetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Holddetail ON product.pno1 = Holddetail.pno1) INNER JOIN Hold ON Holddetail.invno = Hold.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Hold.Invdate < #" & P_Dt1 & "#  and (Holddetail.quantity>0 or Holddetail.freequantity>0)  Group By product.pname,product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Holddetail.Batchno,Holddetail.Expdate,Holddetail.Mrp,Product.Groupname,Holddetail.Pno1"

            qr25 = "SELECT '16' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Releasedetail.Batchno As Batchno,Releasedetail.Expdate As Expdate, Sum(Releasedetail.quantity) As Qty, Sum(Releasedetail.freequantity) As Free, Sum(Releasedetail.quantity * Releasedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Releasedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Releasedetail.Batchno))) As Rate,Releasedetail.Mrp As Mrp" & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Releasedetail ON product.pno1 = Releasedetail.pno1) INNER JOIN Release ON Releasedetail.invno = Release.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Release.Invdate < #" & P_Dt1 & "# and (Releasedetail.quantity>0 or Releasedetail.freequantity>0) Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Releasedetail.Batchno,Releasedetail.Expdate,Releasedetail.Mrp,Product.Groupname,Releasedetail.Pno1"

            ' Debit lines with Status 'F' count as stock out, valued as Amount minus discount.
            qr26 = "SELECT '17' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Debitdetail.Batchno As Batchno,Debitdetail.Expdate As Expdate, Sum(Debitdetail.quantity) As Qty, Sum(Debitdetail.quantityfree) As Free, Sum(Debitdetail.Amount - Debitdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Debitdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Debitdetail.Batchno))) As Rate,Debitdetail.Mrp As Mrp" & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Debitdetail ON product.pno1 = Debitdetail.pno1) INNER JOIN Debit ON Debitdetail.creditno = Debit.creditno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Debitdetail.Status = 'F' And Debit.Creditdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Debitdetail.Batchno,Debitdetail.Expdate,Debitdetail.Mrp,Product.Groupname,Debitdetail.Pno1"

            ' A sales return is linked to a sale through Creditno = sale.invno and dated by that
            ' sale's Invdate, not by a date on the return itself.
            qr27 = "SELECT '18' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Salesreturndetail.Batchno As Batchno,Salesreturndetail.Expdate As Expdate, Sum(Salesreturndetail.quantity) As Qty , Sum(Salesreturndetail.quantityfree) As Free, Sum(Salesreturndetail.quantity * Salesreturndetail.rate1 - Salesreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Salesreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Salesreturndetail.Batchno))) As Rate,Salesreturndetail.Mrp As Mrp" & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Salesreturndetail ON product.pno1 = Salesreturndetail.pno1) INNER JOIN sale ON Salesreturndetail.Creditno = sale.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Salesreturndetail.Status = 'F' And Sale.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Salesreturndetail.Batchno,Salesreturndetail.Expdate,Salesreturndetail.Mrp,Product.Groupname,Salesreturndetail.Pno1"

            qr28 = "SELECT '19' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Packreturndetail.Batchno As Batchno,Packreturndetail.Expdate As Expdate, Sum(Packreturndetail.quantity) As Qty, Sum(Packreturndetail.quantityfree) As Free, Sum(Packreturndetail.quantity * Packreturndetail.rate1 - Packreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Packreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packreturndetail.Batchno))) As Rate,Packreturndetail.Mrp As Mrp " & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packreturndetail ON product.pno1 = Packreturndetail.pno1) INNER JOIN Pack ON Packreturndetail.Creditno = Pack.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Packreturndetail.Status = 'F' And Pack.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Packreturndetail.Batchno,Packreturndetail.Expdate,Packreturndetail.Mrp,Product.Groupname,Packreturndetail.Pno1"

            ' Transfer-in returns link to Transferin through Creditno = Sno and take
            ' Transferin.Sdate. They are Type 'B' because they send stock back out.
            qr29 = "SELECT '20' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,TinReturnDetail.Batchno As Batchno,TinReturnDetail.Expdate As Expdate, Sum(TinReturnDetail.quantity) As Qty, Sum(TinReturnDetail.quantityfree) As Free, Sum(TinReturnDetail.quantity * TinReturnDetail.rate1 - TinReturnDetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Tinreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Tinreturndetail.Batchno))) As Rate,TinReturnDetail.Mrp As Mrp" & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN TinReturnDetail ON product.pno1 = TinReturnDetail.pno1) INNER JOIN Transferin ON TinReturnDetail.Creditno = Transferin.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Tinreturndetail.Status = 'F' And Transferin.Sdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,TinReturnDetail.Batchno,TinReturnDetail.Expdate,TinReturnDetail.Mrp,Product.Groupname,Tinreturndetail.Pno1"

            ' Transfer-out returns link to Transferout through Creditno = invno and count as stock
            ' coming back in.
            qr30 = "SELECT '21' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,toutreturndetail.Batchno As Batchno,toutreturndetail.Expdate As Expdate, Sum(toutreturndetail.quantity) As Qty, Sum(toutreturndetail.quantityfree) As Free, Sum(toutreturndetail.quantity * toutreturndetail.rate1 - toutreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = toutreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(toutreturndetail.Batchno))) As Rate,toutreturndetail.Mrp As Mrp" & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN toutreturndetail ON product.pno1 = toutreturndetail.pno1) INNER JOIN Transferout ON toutreturndetail.Creditno = Transferout.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and toutreturndetail.Status = 'F' And Transferout.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,toutreturndetail.Batchno,toutreturndetail.Expdate,toutreturndetail.Mrp,Product.Groupname,Toutreturndetail.Pno1"

            ' Purchase returns link to Purchase through Creditno = Sno, are dated by the purchase
            ' date, and count as stock out.
            qr31 = "SELECT '22' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,PurReturnDetail.Batchno As Batchno,PurReturnDetail.Expdate As Expdate, Sum(PurReturnDetail.quantity) As Qty, Sum(PurReturnDetail.quantityfree) As Free, Sum(PurReturnDetail.quantity * PurReturnDetail.rate1 - PurReturnDetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Purreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purreturndetail.Batchno))) As Rate,PurReturnDetail.Mrp As Mrp" & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN PurReturnDetail ON product.pno1 = PurReturnDetail.pno1) INNER JOIN Purchase ON PurReturnDetail.Creditno = Purchase.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Purreturndetail.Status = 'F' And Purchase.Sdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,PurReturnDetail.Batchno,PurReturnDetail.Expdate,PurReturnDetail.Mrp,Product.Groupname,Purreturndetail.Pno1"

            ' From here on are the period queries. "Between P_Dt1 And P_Dt2" includes both end
            ' dates. For example, with P_Dt1 = 1st and P_Dt2 = 31st, a movement on the 1st is
            ' counted here and one on the previous day is counted as earlier. Type1 '1' marks
            ' period purchases and transfers in.
            qr32 = "SELECT '23' As Type2,'1' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Purchasedetail.Batchno As Batchno,Purchasedetail.Expdate As Expdate,Sum(Purchasedetail.Qtybilled) As Qty, Sum(Purchasedetail.qtyfree + Purchasedetail.qtyRepl) As Free, Sum(Format((Purchasedetail.Total + Purchasedetail.ExciseCstAmt - Purchasedetail.discountamount),'########0.00')) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Purchasedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purchasedetail.Batchno))) As Rate,Purchasedetail.Mrp As Mrp" & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Purchasedetail ON product.pno1 = Purchasedetail.pno1) INNER JOIN Purchase ON Purchasedetail.Sno = Purchase.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Purchase.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Purchasedetail.Batchno,Purchasedetail.Expdate,Purchasedetail.Mrp,Product.Groupname,Purchasedetail.Pno1"

            qr33 = "SELECT '24' As Type2,'1' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Transferindetail.Batchno As Batchno,Transferindetail.Expdate As Expdate,Sum(Transferindetail.Qtybilled) As Qty, Sum(Transferindetail.qtyfree + Transferindetail.qtyRepl) As Free, Sum(Format((Transferindetail.Total + Transferindetail.ExciseCstAmt - Transferindetail.discountamount),'########0.00')) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Transferindetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Transferindetail.Batchno))) As Rate,Transferindetail.Mrp As Mrp" & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferindetail ON product.pno1 = Transferindetail.pno1) INNER JOIN Transferin ON Transferindetail.Sno = Transferin.Sno  Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Transferin.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Transferindetail.Batchno,Transferindetail.Expdate,Transferindetail.Mrp,Product.Groupname,Transferindetail.Pno1"


            ' Type1 '2' marks period sales and transfers out.
            qr34 = "SELECT '25' As Type2,'2' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Saledetail.Batchno As Batchno,Saledetail.Expdate As Expdate,Sum(saledetail.quantity) As Qty, Sum(saledetail.freequantity + saledetail.RepQty) As Free, Sum(" & by & ") As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Saledetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Saledetail.Batchno))) As Rate,Saledetail.Mrp As Mrp" & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN saledetail ON product.pno1 = saledetail.pno1) INNER JOIN sale ON saledetail.invno = sale.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Sale.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Saledetail.Batchno,Saledetail.Expdate,Saledetail.Mrp,Product.Groupname,Saledetail.Pno1"

            qr35 = "SELECT '26' As Type2,'2' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Transferoutdetail.Batchno As Batchno,Transferoutdetail.Expdate As Expdate,Sum(Transferoutdetail.quantity) As Qty, Sum(Transferoutdetail.freequantity + Transferoutdetail.RepQty) As Free, Sum(" & amtstr1 & ") As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Transferoutdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Transferoutdetail.Batchno))) As Rate,Transferoutdetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferoutdetail ON product.pno1 = Transferoutdetail.pno1) INNER JOIN Transferout ON Transferoutdetail.invno = Transferout.invno  Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Transferout.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Transferoutdetail.Batchno,Transferoutdetail.Expdate,Transferoutdetail.Mrp,Product.Groupname,Transferoutdetail.Pno1"


            ' Type1 '3' marks every other period movement, whether it adds or removes stock. Type
            ' then tells the direction.
            qr36 = "SELECT '27' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Packdetail.Batchno As Batchno,Packdetail.Expdate As Expdate,Sum(Packdetail.quantity - Packdetail.ConvQty) As Qty, Sum(Packdetail.freequantity + Packdetail.RepQty) As Free, Sum(Packdetail.quantity * Packdetail.rate - Packdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Packdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packdetail.Batchno))) As Rate,Packdetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packdetail ON product.pno1 = Packdetail.pno1) INNER JOIN Pack ON Packdetail.invno = Pack.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Pack.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Packdetail.Batchno,Packdetail.Expdate,Packdetail.Mrp,Product.Groupname,Packdetail.Pno1"

            qr37 = "SELECT '28' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Sampledetail.Batchno As Batchno,Sampledetail.Expdate As Expdate,Sum(Sampledetail.quantity) As Qty, Sum(Sampledetail.freequantity) As Free, Sum(Sampledetail.quantity * Sampledetail.rate - Sampledetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Sampledetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Sampledetail.Batchno))) As Rate,Sampledetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Sampledetail ON product.pno1 = Sampledetail.pno1) INNER JOIN Sample ON Sampledetail.invno = Sample.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Sample.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Sampledetail.Batchno,Sampledetail.Expdate,Sampledetail.Mrp,Product.Groupname,Sampledetail.Pno1"

            qr38 = "SELECT '29' As Type2,'3' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Challandetail.Batchno As Batchno,Challandetail.Expdate As Expdate,Sum(Challandetail.Qtybilled - Challandetail.ConvQty) As Qty, Sum(Challandetail.qtyfree + Challandetail.qtyRepl) As Free, Sum(Challandetail.Qtybilled * Challandetail.Purchaserate - Challandetail.discountamount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Challandetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Challandetail.Batchno))) As Rate,Challandetail.Mrp As Mrp " & _
                        " " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Challandetail ON product.pno1 = Challandetail.pno1) INNER JOIN Challan ON Challandetail.Sno = Challan.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Challan.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Challandetail.Batchno,Challandetail.Expdate,Challandetail.Mrp,Product.Groupname,Challandetail.Pno1"

            qr39 = "SELECT '30' As Type2,'3' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Creditdetail.Batchno As Batchno,Creditdetail.Expdate As Expdate,Sum(creditdetail.quantity) As Qty, Sum(creditdetail.quantityfree) As Free, Sum(creditdetail.Amount - creditdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Creditdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Creditdetail.Batchno))) As Rate,Creditdetail.Mrp As Mrp " & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN creditdetail ON product.pno1 = creditdetail.pno1) INNER JOIN credit ON creditdetail.creditno = credit.creditno Where(Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Creditdetail.Status = 'F' And Credit.Creditdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Creditdetail.Batchno,Creditdetail.Expdate,Creditdetail.Mrp,Product.Groupname,Creditdetail.Pno1"

            qr40 = "SELECT '31' As Type2,'3' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Replaceindetail.Batchno As Batchno,Replaceindetail.Expdate As Expdate,Sum(Replaceindetail.quantity) As Qty, Sum(Replaceindetail.quantityfree) As Free, Sum(Replaceindetail.quantity * Replaceindetail.rate1 - Replaceindetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Replaceindetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceindetail.Batchno))) As Rate,Replaceindetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceindetail ON product.pno1 = Replaceindetail.pno1) INNER JOIN Replacein ON Replaceindetail.creditno = Replacein.creditno  Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Replaceindetail.Status = 'F' And Replacein.Creditdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Replaceindetail.Batchno,Replaceindetail.Expdate,Replaceindetail.Mrp,Product.Groupname,Replaceindetail.Pno1"

            qr41 = "SELECT '32' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Replaceoutdetail.Batchno As Batchno,Replaceoutdetail.Expdate As Expdate,Sum(Replaceoutdetail.quantity) As Qty, Sum(Replaceoutdetail.freequantity) As Free, Sum(Replaceoutdetail.quantity * Replaceoutdetail.rate - Replaceoutdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Replaceoutdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceoutdetail.Batchno))) As Rate,Replaceoutdetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceoutdetail ON product.pno1 = Replaceoutdetail.pno1) INNER JOIN Replaceout ON Replaceoutdetail.invno = Replaceout.invno  Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Replaceout.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Replaceoutdetail.Batchno,Replaceoutdetail.Expdate,Replaceoutdetail.Mrp,Product.Groupname,Replaceoutdetail.Pno1"

            qr42 = "SELECT '33' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Shortagedetail.Batchno As Batchno,Shortagedetail.Expdate As Expdate,Sum(Shortagedetail.quantity) As Qty, Sum(Shortagedetail.freequantity) As Free, Sum(Shortagedetail.quantity * Shortagedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Shortagedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Shortagedetail.Batchno))) As Rate,Shortagedetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Shortagedetail ON product.pno1 = Shortagedetail.pno1) INNER JOIN Shortage ON Shortagedetail.invno = Shortage.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Shortage.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Shortagedetail.Batchno,Shortagedetail.Expdate,Shortagedetail.Mrp,Product.Groupname,Shortagedetail.Pno1"

            qr43 = "SELECT '34' As Type2,'3' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Surplusdetail.Batchno As Batchno,Surplusdetail.Expdate As Expdate,Sum(Surplusdetail.quantity) As Qty, Sum(Surplusdetail.freequantity) As Free, Sum(Surplusdetail.quantity * Surplusdetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Surplusdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Surplusdetail.Batchno))) As Rate,Surplusdetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Surplusdetail ON product.pno1 = Surplusdetail.pno1) INNER JOIN Surplus ON Surplusdetail.invno = Surplus.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Surplus.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Surplusdetail.Batchno,Surplusdetail.Expdate,Surplusdetail.Mrp,Product.Groupname,Surplusdetail.Pno1"

            qr44 = "SELECT '35' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Breakagedetail.Batchno As Batchno,Breakagedetail.Expdate As Expdate,Sum(Breakagedetail.quantity) As Qty, Sum(Breakagedetail.freequantity) As Free, Sum(Breakagedetail.quantity * Breakagedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Breakagedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Breakagedetail.Batchno))) As Rate,Breakagedetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Breakagedetail ON product.pno1 = Breakagedetail.pno1) INNER JOIN Breakage ON Breakagedetail.invno = Breakage.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Breakage.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Breakagedetail.Batchno,Breakagedetail.Expdate,Breakagedetail.Mrp,Product.Groupname,Breakagedetail.Pno1"

            qr45 = "SELECT '36' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Holddetail.Batchno As Batchno,Holddetail.Expdate As Expdate,Sum(Holddetail.quantity) As Qty, Sum(Holddetail.freequantity) As Free, Sum(Holddetail.quantity * Holddetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Holddetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Holddetail.Batchno))) As Rate,Holddetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Holddetail ON product.pno1 = Holddetail.pno1) INNER JOIN Hold ON Holddetail.invno = Hold.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Hold.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Holddetail.Batchno,Holddetail.Expdate,Holddetail.Mrp,Product.Groupname,Holddetail.Pno1"

            qr46 = "SELECT '37' As Type2,'3' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Releasedetail.Batchno As Batchno,Releasedetail.Expdate As Expdate,Sum(Releasedetail.quantity) As Qty, Sum(Releasedetail.freequantity) As Free, Sum(Releasedetail.quantity * Releasedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Releasedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Releasedetail.Batchno))) As Rate,Releasedetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Releasedetail ON product.pno1 = Releasedetail.pno1) INNER JOIN Release ON Releasedetail.invno = Release.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Release.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Releasedetail.Batchno,Releasedetail.Expdate,Releasedetail.Mrp,Product.Groupname,Releasedetail.Pno1"

            qr47 = "SELECT '38' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Debitdetail.Batchno As Batchno,Debitdetail.Expdate As Expdate,Sum(Debitdetail.quantity) As Qty, Sum(Debitdetail.quantityfree) As Free, Sum(Debitdetail.Amount - Debitdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Debitdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Debitdetail.Batchno))) As Rate,Debitdetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Debitdetail ON product.pno1 = Debitdetail.pno1) INNER JOIN Debit ON Debitdetail.creditno = Debit.creditno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Debitdetail.Status = 'F' And Debit.Creditdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Debitdetail.Batchno,Debitdetail.Expdate,Debitdetail.Mrp,Product.Groupname,Debitdetail.Pno1"

            qr48 = "SELECT '39' As Type2,'3' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Salesreturndetail.Batchno As Batchno,Salesreturndetail.Expdate As Expdate, Sum(Salesreturndetail.quantity) As Qty , Sum(Salesreturndetail.quantityfree) As Free, Sum(Salesreturndetail.quantity * Salesreturndetail.rate1 - Salesreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Salesreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Salesreturndetail.Batchno))) As Rate,Salesreturndetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Salesreturndetail ON product.pno1 = Salesreturndetail.pno1) INNER JOIN sale ON Salesreturndetail.Creditno = sale.invno  Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Salesreturndetail.Status = 'F' And Sale.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Salesreturndetail.Batchno,Salesreturndetail.Expdate,Salesreturndetail.Mrp,Product.Groupname,Salesreturndetail.Pno1"

            qr49 = "SELECT '40' As Type2,'3' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Packreturndetail.Batchno As Batchno,Packreturndetail.Expdate As Expdate, Sum(Packreturndetail.quantity) As Qty, Sum(Packreturndetail.quantityfree) As Free, Sum(Packreturndetail.quantity * Packreturndetail.rate1 - Packreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Packreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packreturndetail.Batchno))) As Rate,Packreturndetail.Mrp As Mrp " & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packreturndetail ON product.pno1 = Packreturndetail.pno1) INNER JOIN Pack ON Packreturndetail.Creditno = Pack.invno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Packreturndetail.Status = 'F' And Pack.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Packreturndetail.Batchno,Packreturndetail.Expdate,Packreturndetail.Mrp,Product.Groupname,Packreturndetail.Pno1"

            qr50 = "SELECT '41' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,TinReturnDetail.Batchno As Batchno,TinReturnDetail.Expdate As Expdate, Sum(TinReturnDetail.quantity) As Qty, Sum(TinReturnDetail.quantityfree) As Free, Sum(TinReturnDetail.quantity * TinReturnDetail.rate1 - TinReturnDetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Tinreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Tinreturndetail.Batchno))) As Rate,TinReturnDetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN TinReturnDetail ON product.pno1 = TinReturnDetail.pno1) INNER JOIN Transferin ON TinReturnDetail.Creditno = Transferin.Sno Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Tinreturndetail.Status = 'F' And Transferin.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,TinReturnDetail.Batchno,TinReturnDetail.Expdate,TinReturnDetail.Mrp,Product.Groupname,Tinreturndetail.Pno1"

            qr51 = "SELECT '42' As Type2,'3' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,toutreturndetail.Batchno As Batchno,toutreturndetail.Expdate As Expdate, Sum(toutreturndetail.quantity) As Qty, Sum(toutreturndetail.quantityfree) As Free, Sum(toutreturndetail.quantity * toutreturndetail.rate1 - toutreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = toutreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(toutreturndetail.Batchno))) As Rate,toutreturndetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN toutreturndetail ON product.pno1 = toutreturndetail.pno1) INNER JOIN Transferout ON toutreturndetail.Creditno = Transferout.invno  Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and toutreturndetail.Status = 'F' And Transferout.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,toutreturndetail.Batchno,toutreturndetail.Expdate,toutreturndetail.Mrp,Product.Groupname,Toutreturndetail.Pno1"

            qr52 = "SELECT '43' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,PurReturnDetail.Batchno As Batchno,PurReturnDetail.Expdate As Expdate, Sum(PurReturnDetail.quantity) As Qty, Sum(PurReturnDetail.quantityfree) As Free, Sum(PurReturnDetail.quantity * PurReturnDetail.rate1 - PurReturnDetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Purreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purreturndetail.Batchno))) As Rate,PurReturnDetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN PurReturnDetail ON product.pno1 = PurReturnDetail.pno1) INNER JOIN Purchase ON PurReturnDetail.Creditno = Purchase.Sno  Where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Purreturndetail.Status = 'F' And Purchase.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,PurReturnDetail.Batchno,PurReturnDetail.Expdate,PurReturnDetail.Mrp,Product.Groupname,Purreturndetail.Pno1"

        Else
            ' This branch repeats every query of the first branch and adds one condition: the
            ' product's company must have Party.status equal to 'Continue', ignoring case and
            ' surrounding spaces. Any change to a query above must be mirrored here.
            cb = "SELECT '0' As Type2,'0' As Type1,'N' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,'' As Batchno,'' As Expdate, '0' As Qty , '0' As Free, '0' As Amount,'0' As Rate,Product.Mrp As Mrp " & _
                        "" & " FROM Party INNER JOIN product On Party.Pcode = Product.Company where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Product.Groupname,Product.Mrp"

            qr10 = "SELECT '1' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Prodstockopening.Batchno As Batchno,Prodstockopening.Expdate As Expdate, Sum(prodstockopening.quantity) As Qty , Sum(prodstockopening.quantityfree) As Free, Sum(prodstockopening.quantity * prodstockopening.purchaserate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Prodstockopening.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Prodstockopening.Batchno))) As Rate,prodstockopening.Mrp As Mrp " & _
                  "" & " FROM Party INNER JOIN (product INNER JOIN prodstockopening ON product.pno1 = prodstockopening.pno1) On Party.Pcode = Product.Company WHERE ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and  (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Prodstockopening.Batchno,Prodstockopening.Expdate,Prodstockopening.Mrp,Product.Groupname,Prodstockopening.Pno1"


            ' Earlier purchases with the 'Continue' filter. The amount still rounds each line to
            ' two decimals before summing.
            qr11 = "SELECT '2' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Purchasedetail.Batchno As Batchno,Purchasedetail.Expdate As Expdate,Sum(Purchasedetail.Qtybilled) As Qty, Sum(Purchasedetail.qtyfree + Purchasedetail.qtyRepl) As Free, Sum(Format((Purchasedetail.Total + Purchasedetail.ExciseCstAmt - Purchasedetail.discountamount),'########0.00')) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Purchasedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purchasedetail.Batchno))) As Rate,Purchasedetail.Mrp As Mrp " & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Purchasedetail ON product.pno1 = Purchasedetail.pno1) INNER JOIN Purchase ON Purchasedetail.Sno = Purchase.Sno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Purchase.Sdate < #" & P_Dt1 & "#  Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Purchasedetail.Batchno,Purchasedetail.Expdate,Purchasedetail.Mrp,Product.Groupname,Purchasedetail.Pno1"

            qr12 = "SELECT '3' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Transferindetail.Batchno As Batchno,Transferindetail.Expdate As Expdate, Sum(Transferindetail.Qtybilled) As Qty, Sum(Transferindetail.qtyfree + Transferindetail.qtyRepl) As Free, Sum(Transferindetail.Total + Transferindetail.ExciseCstAmt - Transferindetail.discountamount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Transferindetail.Pno1 And Ltrim(rtrim(Stock.Batchno)) = Ltrim(rtrim(Transferindetail.Batchno))) As Rate,Transferindetail.Mrp As Mrp " & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferindetail ON product.pno1 = Transferindetail.pno1) INNER JOIN Transferin ON Transferindetail.Sno = Transferin.Sno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Transferin.Sdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Transferindetail.Batchno,Transferindetail.Expdate,Transferindetail.Mrp,Product.Groupname,Transferindetail.Pno1"

            qr13 = "SELECT '4' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Saledetail.Batchno As Batchno,Saledetail.Expdate As Expdate, Sum(saledetail.quantity) As Qty , Sum(saledetail.freequantity + saledetail.RepQty) As Free, Sum(" & by & ") As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Saledetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Saledetail.Batchno))) As Rate,Saledetail.Mrp As Mrp " & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN saledetail ON product.pno1 = saledetail.pno1) INNER JOIN sale ON saledetail.invno = sale.invno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) and Sale.Invdate < #" & P_Dt1 & "#   Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Saledetail.Batchno,Saledetail.Expdate,Saledetail.Mrp,Product.Groupname,Saledetail.Pno1"

            qr14 = "SELECT '5' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Transferoutdetail.Batchno As Batchno,Transferoutdetail.Expdate As Expdate,Sum(Transferoutdetail.quantity) As Qty,Sum(Transferoutdetail.freequantity + Transferoutdetail.RepQty) As Free,Sum(" & amtstr1 & ") As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Transferoutdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Transferoutdetail.Batchno))) As Rate,Transferoutdetail.Mrp As Mrp " & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferoutdetail ON product.pno1 = Transferoutdetail.pno1) INNER JOIN Transferout ON Transferoutdetail.invno = Transferout.invno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Transferout.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Transferoutdetail.Batchno,Transferoutdetail.Expdate,Transferoutdetail.Mrp,Product.Groupname,Transferoutdetail.Pno1"

            qr15 = "SELECT '6' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Packdetail.Batchno As Batchno,Packdetail.Expdate As Expdate, Sum(Packdetail.quantity - Packdetail.ConvQty) As Qty, Sum(Packdetail.freequantity + Packdetail.RepQty) As Free, Sum(Packdetail.quantity * Packdetail.rate - Packdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Packdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packdetail.Batchno))) As Rate,Packdetail.Mrp As Mrp " & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packdetail ON product.pno1 = Packdetail.pno1) INNER JOIN Pack ON Packdetail.invno = Pack.invno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) AND Pack.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Packdetail.Batchno,Packdetail.Expdate,Packdetail.Mrp,Product.Groupname,Packdetail.Pno1"

            qr16 = "SELECT '7' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Sampledetail.Batchno As Batchno,Sampledetail.Expdate As Expdate, Sum(Sampledetail.quantity) As Qty , Sum(Sampledetail.freequantity) As Free, Sum(Sampledetail.quantity * Sampledetail.rate - sampledetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Sampledetail.Pno1 And Ltrim(rtrim(Stock.Batchno)) = Ltrim(Rtrim(Sampledetail.Batchno))) As Rate,Sampledetail.Mrp As Mrp " & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Sampledetail ON product.pno1 = Sampledetail.pno1) INNER JOIN Sample ON Sampledetail.invno = Sample.invno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Sample.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Sampledetail.Batchno,Sampledetail.Expdate,Sampledetail.Mrp,Product.Groupname,Sampledetail.Pno1"

            qr17 = "SELECT '8' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Challandetail.Batchno As Batchno,Challandetail.Expdate As Expdate, Sum(Challandetail.Qtybilled - Challandetail.ConvQty) As Qty, Sum(Challandetail.qtyfree + Challandetail.qtyRepl) As Free, Sum(Challandetail.Qtybilled * Challandetail.Purchaserate - Challandetail.discountamount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Challandetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(rtrim(Challandetail.Batchno))) As Rate,Challandetail.Mrp As Mrp " & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Challandetail ON product.pno1 = Challandetail.pno1) INNER JOIN Challan ON Challandetail.Sno = Challan.Sno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Challan.Sdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Challandetail.Batchno,Challandetail.Expdate,Challandetail.Mrp,Product.Groupname,Challandetail.Pno1"

            qr18 = "SELECT '9' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Creditdetail.Batchno As Batchno,Creditdetail.Expdate As Expdate, Sum(creditdetail.quantity) As Qty, Sum(creditdetail.quantityfree) As Free, Sum(creditdetail.Amount - creditdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Creditdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Creditdetail.Batchno))) As Rate,Creditdetail.Mrp As Mrp " & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN creditdetail ON product.pno1 = creditdetail.pno1) INNER JOIN credit ON creditdetail.creditno = credit.creditno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Creditdetail.Status = 'F' And  Credit.Creditdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Creditdetail.Batchno,Creditdetail.Expdate,Creditdetail.Mrp,Product.GroupName,Creditdetail.Pno1"

            qr19 = "SELECT '10' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Replaceindetail.Batchno As Batchno,Replaceindetail.Expdate As Expdate,Sum(Replaceindetail.quantity) As Qty,Sum(Replaceindetail.quantityfree) As Free,Sum(Replaceindetail.quantity*Replaceindetail.rate1-Replaceindetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Replaceindetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceindetail.Batchno))) As Rate,Replaceindetail.Mrp As Mrp" & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceindetail ON product.pno1 = Replaceindetail.pno1) INNER JOIN Replacein ON Replaceindetail.creditno = Replacein.creditno " & _
                  "" & " Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and  Replaceindetail.Status = 'F' And Replacein.Creditdate < #" & P_Dt1 & "# " & _
                  "" & " Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Replaceindetail.Batchno,Replaceindetail.Expdate,Replaceindetail.Mrp,Product.Groupname,Replaceindetail.Pno1"

            qr20 = "SELECT '11' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Replaceoutdetail.Batchno As Batchno,Replaceoutdetail.Expdate As Expdate, Sum(Replaceoutdetail.quantity) As Qty, Sum(Replaceoutdetail.freequantity) As Free, Sum(Replaceoutdetail.quantity * Replaceoutdetail.rate - Replaceoutdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Replaceoutdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceoutdetail.Batchno))) As Rate,Replaceoutdetail.Mrp As Mrp " & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceoutdetail ON product.pno1 = Replaceoutdetail.pno1) INNER JOIN Replaceout ON Replaceoutdetail.invno = Replaceout.invno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Replaceout.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Replaceoutdetail.Batchno,Replaceoutdetail.Expdate,Replaceoutdetail.Mrp,Product.Groupname,Replaceoutdetail.Pno1"

            qr21 = "SELECT '12' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Shortagedetail.Batchno As Batchno,Shortagedetail.Expdate As Expdate, Sum(Shortagedetail.quantity) As Qty, Sum(Shortagedetail.freequantity) As Free, Sum(Shortagedetail.quantity * Shortagedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Shortagedetail.Pno1 And Ltrim(rtrim(Stock.Batchno)) = Ltrim(Rtrim(Shortagedetail.Batchno))) As Rate,Shortagedetail.Mrp As Mrp" & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Shortagedetail ON product.pno1 = Shortagedetail.pno1) INNER JOIN Shortage ON Shortagedetail.invno = Shortage.invno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Shortage.Invdate < #" & P_Dt1 & "# and (Shortagedetail.quantity>0 or Shortagedetail.freequantity>0) Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Shortagedetail.Batchno,Shortagedetail.Expdate,Shortagedetail.Mrp,Product.Groupname,Shortagedetail.Pno1"

            qr22 = "SELECT '13' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Surplusdetail.Batchno As Batchno,Surplusdetail.Expdate As Expdate, Sum(Surplusdetail.quantity) As Qty, Sum(Surplusdetail.freequantity) As Free, Sum(Surplusdetail.quantity * Surplusdetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Surplusdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Surplusdetail.Batchno))) As Rate,Surplusdetail.Mrp As Mrp" & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Surplusdetail ON product.pno1 = Surplusdetail.pno1) INNER JOIN Surplus ON Surplusdetail.invno = Surplus.invno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Surplus.Invdate < #" & P_Dt1 & "# and (Surplusdetail.quantity>0 or Surplusdetail.freequantity>0) Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Surplusdetail.Batchno,Surplusdetail.Expdate,Surplusdetail.Mrp,Product.Groupname,Surplusdetail.Pno1"

            qr23 = "SELECT '14' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Breakagedetail.Batchno As Batchno,Breakagedetail.Expdate As Expdate, Sum(Breakagedetail.quantity) As Qty, Sum(Breakagedetail.freequantity) As Free, Sum(Breakagedetail.quantity * Breakagedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Breakagedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(rtrim(Breakagedetail.Batchno))) As Rate,Breakagedetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Breakagedetail ON product.pno1 = Breakagedetail.pno1) INNER JOIN Breakage ON Breakagedetail.invno = Breakage.invno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Breakage.Invdate < #" & P_Dt1 & "# and (breakagedetail.quantity>0 or breakagedetail.freequantity>0)  Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Breakagedetail.Batchno,Breakagedetail.Expdate,Breakagedetail.Mrp,Product.Groupname,Breakagedetail.Pno1"

            qr24 = "SELECT '15' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Holddetail.Batchno As Batchno,Holddetail.Expdate As Expdate, Sum(Holddetail.quantity) As Qty, Sum(Holddetail.freequantity) As Free, Sum(Holddetail.quantity * Holddetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Holddetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(rtrim(Holddetail.Batchno))) As Rate,Holddetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Holddetail ON product.pno1 = Holddetail.pno1) INNER JOIN Hold ON Holddetail.invno = Hold.invno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Hold.Invdate < #" & P_Dt1 & "#  and (Holddetail.quantity>0 or Holddetail.freequantity>0)  Group By product.pname,product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Holddetail.Batchno,Holddetail.Expdate,Holddetail.Mrp,Product.Groupname,Holddetail.Pno1"

            qr25 = "SELECT '16' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Releasedetail.Batchno As Batchno,Releasedetail.Expdate As Expdate, Sum(Releasedetail.quantity) As Qty, Sum(Releasedetail.freequantity) As Free, Sum(Releasedetail.quantity * Releasedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Releasedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Releasedetail.Batchno))) As Rate,Releasedetail.Mrp As Mrp" & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Releasedetail ON product.pno1 = Releasedetail.pno1) INNER JOIN Release ON Releasedetail.invno = Release.invno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Release.Invdate < #" & P_Dt1 & "# and (Releasedetail.quantity>0 or Releasedetail.freequantity>0) Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Releasedetail.Batchno,Releasedetail.Expdate,Releasedetail.Mrp,Product.Groupname,Releasedetail.Pno1"

            qr26 = "SELECT '17' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Debitdetail.Batchno As Batchno,Debitdetail.Expdate As Expdate, Sum(Debitdetail.quantity) As Qty, Sum(Debitdetail.quantityfree) As Free, Sum(Debitdetail.Amount - Debitdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Debitdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Debitdetail.Batchno))) As Rate,Debitdetail.Mrp As Mrp" & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Debitdetail ON product.pno1 = Debitdetail.pno1) INNER JOIN Debit ON Debitdetail.creditno = Debit.creditno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Debitdetail.Status = 'F' And Debit.Creditdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Debitdetail.Batchno,Debitdetail.Expdate,Debitdetail.Mrp,Product.Groupname,Debitdetail.Pno1"

            qr27 = "SELECT '18' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Salesreturndetail.Batchno As Batchno,Salesreturndetail.Expdate As Expdate, Sum(Salesreturndetail.quantity) As Qty , Sum(Salesreturndetail.quantityfree) As Free, Sum(Salesreturndetail.quantity * Salesreturndetail.rate1 - Salesreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Salesreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Salesreturndetail.Batchno))) As Rate,Salesreturndetail.Mrp As Mrp" & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Salesreturndetail ON product.pno1 = Salesreturndetail.pno1) INNER JOIN sale ON Salesreturndetail.Creditno = sale.invno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Salesreturndetail.Status = 'F' And Sale.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Salesreturndetail.Batchno,Salesreturndetail.Expdate,Salesreturndetail.Mrp,Product.Groupname,Salesreturndetail.Pno1"

            qr28 = "SELECT '19' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Packreturndetail.Batchno As Batchno,Packreturndetail.Expdate As Expdate, Sum(Packreturndetail.quantity) As Qty, Sum(Packreturndetail.quantityfree) As Free, Sum(Packreturndetail.quantity * Packreturndetail.rate1 - Packreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Packreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packreturndetail.Batchno))) As Rate,Packreturndetail.Mrp As Mrp " & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packreturndetail ON product.pno1 = Packreturndetail.pno1) INNER JOIN Pack ON Packreturndetail.Creditno = Pack.invno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Packreturndetail.Status = 'F' And Pack.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Packreturndetail.Batchno,Packreturndetail.Expdate,Packreturndetail.Mrp,Product.Groupname,Packreturndetail.Pno1"

            qr29 = "SELECT '20' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,TinReturnDetail.Batchno As Batchno,TinReturnDetail.Expdate As Expdate, Sum(TinReturnDetail.quantity) As Qty, Sum(TinReturnDetail.quantityfree) As Free, Sum(TinReturnDetail.quantity * TinReturnDetail.rate1 - TinReturnDetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Tinreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Tinreturndetail.Batchno))) As Rate,TinReturnDetail.Mrp As Mrp" & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN TinReturnDetail ON product.pno1 = TinReturnDetail.pno1) INNER JOIN Transferin ON TinReturnDetail.Creditno = Transferin.Sno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Tinreturndetail.Status = 'F' And Transferin.Sdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,TinReturnDetail.Batchno,TinReturnDetail.Expdate,TinReturnDetail.Mrp,Product.Groupname,Tinreturndetail.Pno1"

            qr30 = "SELECT '21' As Type2,'0' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,toutreturndetail.Batchno As Batchno,toutreturndetail.Expdate As Expdate, Sum(toutreturndetail.quantity) As Qty, Sum(toutreturndetail.quantityfree) As Free, Sum(toutreturndetail.quantity * toutreturndetail.rate1 - toutreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = toutreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(toutreturndetail.Batchno))) As Rate,toutreturndetail.Mrp As Mrp" & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN toutreturndetail ON product.pno1 = toutreturndetail.pno1) INNER JOIN Transferout ON toutreturndetail.Creditno = Transferout.invno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and toutreturndetail.Status = 'F' And Transferout.Invdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,toutreturndetail.Batchno,toutreturndetail.Expdate,toutreturndetail.Mrp,Product.Groupname,Toutreturndetail.Pno1"

            qr31 = "SELECT '22' As Type2,'0' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,PurReturnDetail.Batchno As Batchno,PurReturnDetail.Expdate As Expdate, Sum(PurReturnDetail.quantity) As Qty, Sum(PurReturnDetail.quantityfree) As Free, Sum(PurReturnDetail.quantity * PurReturnDetail.rate1 - PurReturnDetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Purreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purreturndetail.Batchno))) As Rate,PurReturnDetail.Mrp As Mrp" & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN PurReturnDetail ON product.pno1 = PurReturnDetail.pno1) INNER JOIN Purchase ON PurReturnDetail.Creditno = Purchase.Sno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Purreturndetail.Status = 'F' And Purchase.Sdate < #" & P_Dt1 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,PurReturnDetail.Batchno,PurReturnDetail.Expdate,PurReturnDetail.Mrp,Product.Groupname,Purreturndetail.Pno1"

            ' Period purchases with the 'Continue' filter. The date test includes both P_Dt1 and
            ' P_Dt2.
            qr32 = "SELECT '23' As Type2,'1' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Purchasedetail.Batchno As Batchno,Purchasedetail.Expdate As Expdate,Sum(Purchasedetail.Qtybilled) As Qty, Sum(Purchasedetail.qtyfree + Purchasedetail.qtyRepl) As Free, Sum(Format((Purchasedetail.Total + Purchasedetail.ExciseCstAmt - Purchasedetail.discountamount),'########0.00')) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Purchasedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purchasedetail.Batchno))) As Rate,Purchasedetail.Mrp As Mrp" & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Purchasedetail ON product.pno1 = Purchasedetail.pno1) INNER JOIN Purchase ON Purchasedetail.Sno = Purchase.Sno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Purchase.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Purchasedetail.Batchno,Purchasedetail.Expdate,Purchasedetail.Mrp,Product.Groupname,Purchasedetail.Pno1"

            qr33 = "SELECT '24' As Type2,'1' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Transferindetail.Batchno As Batchno,Transferindetail.Expdate As Expdate,Sum(Transferindetail.Qtybilled) As Qty, Sum(Transferindetail.qtyfree + Transferindetail.qtyRepl) As Free, Sum(Format((Transferindetail.Total + Transferindetail.ExciseCstAmt - Transferindetail.discountamount),'########0.00')) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Transferindetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Transferindetail.Batchno))) As Rate,Transferindetail.Mrp As Mrp" & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferindetail ON product.pno1 = Transferindetail.pno1) INNER JOIN Transferin ON Transferindetail.Sno = Transferin.Sno  Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Transferin.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Transferindetail.Batchno,Transferindetail.Expdate,Transferindetail.Mrp,Product.Groupname,Transferindetail.Pno1"


            qr34 = "SELECT '25' As Type2,'2' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Saledetail.Batchno As Batchno,Saledetail.Expdate As Expdate,Sum(saledetail.quantity) As Qty, Sum(saledetail.freequantity + saledetail.RepQty) As Free, Sum(" & by & ") As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Saledetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Saledetail.Batchno))) As Rate,Saledetail.Mrp As Mrp" & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN saledetail ON product.pno1 = saledetail.pno1) INNER JOIN sale ON saledetail.invno = sale.invno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Sale.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Saledetail.Batchno,Saledetail.Expdate,Saledetail.Mrp,Product.Groupname,Saledetail.Pno1"

            qr35 = "SELECT '26' As Type2,'2' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Transferoutdetail.Batchno As Batchno,Transferoutdetail.Expdate As Expdate,Sum(Transferoutdetail.quantity) As Qty, Sum(Transferoutdetail.freequantity + Transferoutdetail.RepQty) As Free, Sum(" & amtstr1 & ") As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Transferoutdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Transferoutdetail.Batchno))) As Rate,Transferoutdetail.Mrp As Mrp" & _
                  "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferoutdetail ON product.pno1 = Transferoutdetail.pno1) INNER JOIN Transferout ON Transferoutdetail.invno = Transferout.invno  Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Transferout.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Transferoutdetail.Batchno,Transferoutdetail.Expdate,Transferoutdetail.Mrp,Product.Groupname,Transferoutdetail.Pno1"


            qr36 = "SELECT '27' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Packdetail.Batchno As Batchno,Packdetail.Expdate As Expdate,Sum(Packdetail.quantity - Packdetail.ConvQty) As Qty, Sum(Packdetail.freequantity + Packdetail.RepQty) As Free, Sum(Packdetail.quantity * Packdetail.rate - Packdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Packdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packdetail.Batchno))) As Rate,Packdetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packdetail ON product.pno1 = Packdetail.pno1) INNER JOIN Pack ON Packdetail.invno = Pack.invno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Pack.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Packdetail.Batchno,Packdetail.Expdate,Packdetail.Mrp,Product.Groupname,Packdetail.Pno1"

            qr37 = "SELECT '28' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Sampledetail.Batchno As Batchno,Sampledetail.Expdate As Expdate,Sum(Sampledetail.quantity) As Qty, Sum(Sampledetail.freequantity) As Free, Sum(Sampledetail.quantity * Sampledetail.rate - Sampledetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Sampledetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Sampledetail.Batchno))) As Rate,Sampledetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Sampledetail ON product.pno1 = Sampledetail.pno1) INNER JOIN Sample ON Sampledetail.invno = Sample.invno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Sample.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Sampledetail.Batchno,Sampledetail.Expdate,Sampledetail.Mrp,Product.Groupname,Sampledetail.Pno1"

            qr38 = "SELECT '29' As Type2,'3' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Challandetail.Batchno As Batchno,Challandetail.Expdate As Expdate,Sum(Challandetail.Qtybilled - Challandetail.ConvQty) As Qty, Sum(Challandetail.qtyfree + Challandetail.qtyRepl) As Free, Sum(Challandetail.Qtybilled * Challandetail.Purchaserate - Challandetail.discountamount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Challandetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Challandetail.Batchno))) As Rate,Challandetail.Mrp As Mrp " & _
                        " " & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Challandetail ON product.pno1 = Challandetail.pno1) INNER JOIN Challan ON Challandetail.Sno = Challan.Sno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Challan.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Challandetail.Batchno,Challandetail.Expdate,Challandetail.Mrp,Product.Groupname,Challandetail.Pno1"

            qr39 = "SELECT '30' As Type2,'3' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Creditdetail.Batchno As Batchno,Creditdetail.Expdate As Expdate,Sum(creditdetail.quantity) As Qty, Sum(creditdetail.quantityfree) As Free, Sum(creditdetail.Amount - creditdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Creditdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Creditdetail.Batchno))) As Rate,Creditdetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN creditdetail ON product.pno1 = creditdetail.pno1) INNER JOIN credit ON creditdetail.creditno = credit.creditno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Creditdetail.Status = 'F' And Credit.Creditdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Creditdetail.Batchno,Creditdetail.Expdate,Creditdetail.Mrp,Product.Groupname,Creditdetail.Pno1"

            qr40 = "SELECT '31' As Type2,'3' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Replaceindetail.Batchno As Batchno,Replaceindetail.Expdate As Expdate,Sum(Replaceindetail.quantity) As Qty, Sum(Replaceindetail.quantityfree) As Free, Sum(Replaceindetail.quantity * Replaceindetail.rate1 - Replaceindetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Replaceindetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceindetail.Batchno))) As Rate,Replaceindetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceindetail ON product.pno1 = Replaceindetail.pno1) INNER JOIN Replacein ON Replaceindetail.creditno = Replacein.creditno " & _
                        "" & " Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Replaceindetail.Status = 'F' And Replacein.Creditdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Replaceindetail.Batchno,Replaceindetail.Expdate,Replaceindetail.Mrp,Product.Groupname,Replaceindetail.Pno1"

            qr41 = "SELECT '32' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Replaceoutdetail.Batchno As Batchno,Replaceoutdetail.Expdate As Expdate,Sum(Replaceoutdetail.quantity) As Qty, Sum(Replaceoutdetail.freequantity) As Free, Sum(Replaceoutdetail.quantity * Replaceoutdetail.rate - Replaceoutdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Replaceoutdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Replaceoutdetail.Batchno))) As Rate,Replaceoutdetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceoutdetail ON product.pno1 = Replaceoutdetail.pno1) INNER JOIN Replaceout ON Replaceoutdetail.invno = Replaceout.invno  Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Replaceout.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Replaceoutdetail.Batchno,Replaceoutdetail.Expdate,Replaceoutdetail.Mrp,Product.Groupname,Replaceoutdetail.Pno1"

            qr42 = "SELECT '33' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Shortagedetail.Batchno As Batchno,Shortagedetail.Expdate As Expdate,Sum(Shortagedetail.quantity) As Qty, Sum(Shortagedetail.freequantity) As Free, Sum(Shortagedetail.quantity * Shortagedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Shortagedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Shortagedetail.Batchno))) As Rate,Shortagedetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Shortagedetail ON product.pno1 = Shortagedetail.pno1) INNER JOIN Shortage ON Shortagedetail.invno = Shortage.invno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Shortage.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Shortagedetail.Batchno,Shortagedetail.Expdate,Shortagedetail.Mrp,Product.Groupname,Shortagedetail.Pno1"

            qr43 = "SELECT '34' As Type2,'3' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Surplusdetail.Batchno As Batchno,Surplusdetail.Expdate As Expdate,Sum(Surplusdetail.quantity) As Qty, Sum(Surplusdetail.freequantity) As Free, Sum(Surplusdetail.quantity * Surplusdetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Surplusdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Surplusdetail.Batchno))) As Rate,Surplusdetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Surplusdetail ON product.pno1 = Surplusdetail.pno1) INNER JOIN Surplus ON Surplusdetail.invno = Surplus.invno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Surplus.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Surplusdetail.Batchno,Surplusdetail.Expdate,Surplusdetail.Mrp,Product.Groupname,Surplusdetail.Pno1"

            qr44 = "SELECT '35' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Breakagedetail.Batchno As Batchno,Breakagedetail.Expdate As Expdate,Sum(Breakagedetail.quantity) As Qty, Sum(Breakagedetail.freequantity) As Free, Sum(Breakagedetail.quantity * Breakagedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Breakagedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Breakagedetail.Batchno))) As Rate,Breakagedetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Breakagedetail ON product.pno1 = Breakagedetail.pno1) INNER JOIN Breakage ON Breakagedetail.invno = Breakage.invno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Breakage.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Breakagedetail.Batchno,Breakagedetail.Expdate,Breakagedetail.Mrp,Product.Groupname,Breakagedetail.Pno1"

            qr45 = "SELECT '36' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Holddetail.Batchno As Batchno,Holddetail.Expdate As Expdate,Sum(Holddetail.quantity) As Qty, Sum(Holddetail.freequantity) As Free, Sum(Holddetail.quantity * Holddetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Holddetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Holddetail.Batchno))) As Rate,Holddetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Holddetail ON product.pno1 = Holddetail.pno1) INNER JOIN Hold ON Holddetail.invno = Hold.invno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Hold.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Holddetail.Batchno,Holddetail.Expdate,Holddetail.Mrp,Product.Groupname,Holddetail.Pno1"

            qr46 = "SELECT '37' As Type2,'3' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Releasedetail.Batchno As Batchno,Releasedetail.Expdate As Expdate,Sum(Releasedetail.quantity) As Qty, Sum(Releasedetail.freequantity) As Free, Sum(Releasedetail.quantity * Releasedetail.rate) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Releasedetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Releasedetail.Batchno))) As Rate,Releasedetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Releasedetail ON product.pno1 = Releasedetail.pno1) INNER JOIN Release ON Releasedetail.invno = Release.invno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Release.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Releasedetail.Batchno,Releasedetail.Expdate,Releasedetail.Mrp,Product.Groupname,Releasedetail.Pno1"

            qr47 = "SELECT '38' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName, Debitdetail.Batchno As Batchno,Debitdetail.Expdate As Expdate,Sum(Debitdetail.quantity) As Qty, Sum(Debitdetail.quantityfree) As Free, Sum(Debitdetail.Amount - Debitdetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Debitdetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Debitdetail.Batchno))) As Rate,Debitdetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Debitdetail ON product.pno1 = Debitdetail.pno1) INNER JOIN Debit ON Debitdetail.creditno = Debit.creditno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Debitdetail.Status = 'F' And Debit.Creditdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Debitdetail.Batchno,Debitdetail.Expdate,Debitdetail.Mrp,Product.Groupname,Debitdetail.Pno1"

            qr48 = "SELECT '39' As Type2,'3' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Salesreturndetail.Batchno As Batchno,Salesreturndetail.Expdate As Expdate, Sum(Salesreturndetail.quantity) As Qty , Sum(Salesreturndetail.quantityfree) As Free, Sum(Salesreturndetail.quantity * Salesreturndetail.rate1 - Salesreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Salesreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Salesreturndetail.Batchno))) As Rate,Salesreturndetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Salesreturndetail ON product.pno1 = Salesreturndetail.pno1) INNER JOIN sale ON Salesreturndetail.Creditno = sale.invno  Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Salesreturndetail.Status = 'F' And Sale.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Salesreturndetail.Batchno,Salesreturndetail.Expdate,Salesreturndetail.Mrp,Product.Groupname,Salesreturndetail.Pno1"

            qr49 = "SELECT '40' As Type2,'3' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,Packreturndetail.Batchno As Batchno,Packreturndetail.Expdate As Expdate, Sum(Packreturndetail.quantity) As Qty, Sum(Packreturndetail.quantityfree) As Free, Sum(Packreturndetail.quantity * Packreturndetail.rate1 - Packreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Packreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Packreturndetail.Batchno))) As Rate,Packreturndetail.Mrp As Mrp " & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Packreturndetail ON product.pno1 = Packreturndetail.pno1) INNER JOIN Pack ON Packreturndetail.Creditno = Pack.invno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Packreturndetail.Status = 'F' And Pack.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,Packreturndetail.Batchno,Packreturndetail.Expdate,Packreturndetail.Mrp,Product.Groupname,Packreturndetail.Pno1"

            qr50 = "SELECT '41' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,TinReturnDetail.Batchno As Batchno,TinReturnDetail.Expdate As Expdate, Sum(TinReturnDetail.quantity) As Qty, Sum(TinReturnDetail.quantityfree) As Free, Sum(TinReturnDetail.quantity * TinReturnDetail.rate1 - TinReturnDetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Tinreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Tinreturndetail.Batchno))) As Rate,TinReturnDetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN TinReturnDetail ON product.pno1 = TinReturnDetail.pno1) INNER JOIN Transferin ON TinReturnDetail.Creditno = Transferin.Sno Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Tinreturndetail.Status = 'F' And Transferin.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,TinReturnDetail.Batchno,TinReturnDetail.Expdate,TinReturnDetail.Mrp,Product.Groupname,Tinreturndetail.Pno1"

            qr51 = "SELECT '42' As Type2,'3' As Type1,'A' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,toutreturndetail.Batchno As Batchno,toutreturndetail.Expdate As Expdate, Sum(toutreturndetail.quantity) As Qty, Sum(toutreturndetail.quantityfree) As Free, Sum(toutreturndetail.quantity * toutreturndetail.rate1 - toutreturndetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = toutreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(toutreturndetail.Batchno))) As Rate,toutreturndetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN toutreturndetail ON product.pno1 = toutreturndetail.pno1) INNER JOIN Transferout ON toutreturndetail.Creditno = Transferout.invno  Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and toutreturndetail.Status = 'F' And Transferout.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,toutreturndetail.Batchno,toutreturndetail.Expdate,toutreturndetail.Mrp,Product.Groupname,Toutreturndetail.Pno1"

            qr52 = "SELECT '43' As Type2,'3' As Type1,'B' As Type,product.pno1 As Pno1,product.pno As Pno,product.pname As Product,Product.noofcase As Ncases,Product.Pack1 As Pack1,Product.Pack2 As Pack2,Product.Purchasetax As PurTax,Party.Pname As Company,Product.GroupName As GroupName,PurReturnDetail.Batchno As Batchno,PurReturnDetail.Expdate As Expdate, Sum(PurReturnDetail.quantity) As Qty, Sum(PurReturnDetail.quantityfree) As Free, Sum(PurReturnDetail.quantity * PurReturnDetail.rate1 - PurReturnDetail.discount) As Amount,(Select " & P_SRS & " From Stock Where Stock.Pno1 = Purreturndetail.Pno1 And Ltrim(Rtrim(Stock.Batchno)) = Ltrim(Rtrim(Purreturndetail.Batchno))) As Rate,PurReturnDetail.Mrp As Mrp" & _
                        "" & " FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN PurReturnDetail ON product.pno1 = PurReturnDetail.pno1) INNER JOIN Purchase ON PurReturnDetail.Creditno = Purchase.Sno  Where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and Purreturndetail.Status = 'F' And Purchase.Sdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# Group By product.pname,Product.pno,Product.noofcase,Product.Pack1,Product.Pack2,Product.Purchasetax,Party.Pname,product.pno1,PurReturnDetail.Batchno,PurReturnDetail.Expdate,PurReturnDetail.Mrp,Product.Groupname,Purreturndetail.Pno1"

        End If

        ' asd becomes 1 only for P_Rtype 1, 2 or 3. For any other value, dh and di stay empty,
        ' TEMP4 is not touched, and only the opening-stock part has content.
        Dim asd As Integer
        asd = 0

        ' UNION, unlike UNION ALL, merges identical rows. Every sub-query carries its own Type2
        ' code ('1' to '43'), so rows from different movement tables never merge. Inside one
        ' sub-query, GROUP BY already makes each row distinct.
        If P_Rtype = 1 Then
            ' P_Rtype = 1 leaves out transfers in and out and both kinds of transfer return (qr12,
            ' qr14, qr29, qr30 and the period forms qr33, qr35, qr50, qr51). All other movement
            ' types stay.
            dh = qr11 & " UNION " & qr13 & " UNION " & qr15 & " UNION " & qr16 & "  UNION " & qr17 & "  UNION " & qr18 & "  UNION " & qr19 & "  UNION " & qr20 & "  UNION " & qr21 & "  UNION " & qr22 & "  UNION " & qr23 & "  UNION " & qr24 & "  UNION " & qr25 & "  UNION " & qr26 & " UNION " & qr27 & " UNION " & qr28 & " UNION " & qr31 & ""

            ' di holds the period queries matching the dh choice for P_Rtype = 1. These are not
            ' staged and stay in the returned SQL as live sub-queries.
            di = qr32 & " UNION " & qr32 & " UNION " & qr34 & " UNION " & qr36 & " UNION " & qr37 & "  UNION " & qr38 & "  UNION " & qr39 & "  UNION " & qr40 & "  UNION " & qr41 & "  UNION " & qr42 & "  UNION " & qr43 & "  UNION " & qr44 & "  UNION " & qr45 & "  UNION " & qr46 & "  UNION " & qr47 & " UNION " & qr48 & " UNION " & qr49 & " UNION " & qr52 & ""
            asd = 1
        ElseIf P_Rtype = 2 Then
            ' P_Rtype = 2 leaves out purchases, sales, sales returns and purchase returns (qr11,
            ' qr13, qr27, qr31 and their period forms). It keeps transfers in and out and transfer
            ' returns.
            dh = qr12 & " UNION " & qr14 & " UNION " & qr15 & " UNION " & qr16 & "  UNION " & qr17 & "  UNION " & qr18 & "  UNION " & qr19 & "  UNION " & qr20 & "  UNION " & qr21 & "  UNION " & qr22 & "  UNION " & qr23 & "  UNION " & qr24 & "  UNION " & qr25 & "  UNION " & qr26 & " UNION " & qr28 & " UNION " & qr29 & " UNION " & qr30 & ""
            ' Period queries for P_Rtype = 2, leaving out the same movement types as dh.
            di = qr33 & " UNION " & qr35 & " UNION " & qr36 & " UNION " & qr37 & "  UNION " & qr38 & "  UNION " & qr39 & "  UNION " & qr40 & "  UNION " & qr41 & "  UNION " & qr42 & "  UNION " & qr43 & "  UNION " & qr44 & "  UNION " & qr45 & "  UNION " & qr46 & "  UNION " & qr47 & " UNION " & qr49 & " UNION " & qr50 & " UNION " & qr51 & ""
            asd = 1
        ElseIf P_Rtype = 3 Then
            ' P_Rtype = 3 takes every earlier-movement query, qr11 to qr31.
            dh = qr11 & " UNION " & qr12 & " UNION " & qr13 & " UNION " & qr14 & " UNION " & qr15 & " UNION " & qr16 & "  UNION " & qr17 & "  UNION " & qr18 & "  UNION " & qr19 & "  UNION " & qr20 & "  UNION " & qr21 & "  UNION " & qr22 & "  UNION " & qr23 & "  UNION " & qr24 & "  UNION " & qr25 & "  UNION " & qr26 & " UNION " & qr27 & " UNION " & qr28 & " UNION " & qr29 & " UNION " & qr30 & " UNION " & qr31 & ""
            ' Period queries for P_Rtype = 3, covering every period movement from qr32 to qr52.
            di = qr32 & " UNION " & qr33 & " UNION " & qr34 & " UNION " & qr35 & " UNION " & qr36 & " UNION " & qr37 & "  UNION " & qr38 & "  UNION " & qr39 & "  UNION " & qr40 & "  UNION " & qr41 & "  UNION " & qr42 & "  UNION " & qr43 & "  UNION " & qr44 & "  UNION " & qr45 & "  UNION " & qr46 & "  UNION " & qr47 & " UNION " & qr48 & " UNION " & qr49 & " UNION " & qr50 & " UNION " & qr51 & " UNION " & qr52 & ""
            asd = 1
        End If

        ' Staging path: empty TEMP4, run the earlier-movement union dh, copy each result row into
        ' TEMP4, wait until all copied rows can be read back, then replace dh with a plain SELECT
        ' from temp4.
        If asd = 1 Then
            ' TEMP4 is emptied before staging. Rows left from an earlier run would count toward
            ' the total checked against stk_f and would come back as part of this report's earlier
            ' movements.
            staff = nwprlg.Execute("DELETE * FROM TEMP4")
            olecon = New OleDbConnection
            ' olecon opens the same database through ADO.NET, using the ADODB connection string,
            ' so the adapter and command builder can insert into temp4.
            olecon.ConnectionString = nwprlg.ConnectionString

            olecon.Open()
            Dim rwi As Integer
            dset = New DataSet()
            cmd = New OleDbDataAdapter
            ' The adapter's select is the whole of temp4. After the delete above it only supplies
            ' the schema.
            olecmd = New OleDbCommand("select * from temp4", olecon)
            ' The Fill, the Update and the Commit all run inside this transaction on olecon. The
            ' staged rows only become permanent at oletran.Commit.
            oletran = olecon.BeginTransaction(IsolationLevel.ReadUncommitted)
            olecmd.Transaction = oletran

            cmd.SelectCommand = olecmd
            stgen = New OleDbCommandBuilder(cmd)
            ' Filling from the emptied temp4 loads no rows but gives the "tNew" table the temp4
            ' schema (double1..double12, string1..string9). The rows added in the loop below are
            ' therefore in the Added state, and cmd.Update turns each of them into an INSERT.
            cmd.Fill(dset, "tNew")

            rrst1 = Nothing
            rrst1 = New ADODB.Recordset
            ' dh at this point is the union of earlier movements chosen by P_Rtype.
            rrst1.Open(dh, nwprlg, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            ' If there were no earlier movements, nothing is staged and fh stays False, so dh is
            ' cleared and later left out of the returned SQL.
            If rrst1.EOF = False Then
                fh = True
                ' The static cursor opened above gives a real RecordCount. That count is the
                ' target the polling loop below waits for in temp4.
                stk_f = rrst1.RecordCount

                ' Each result row is copied field by field into the generic temp4 columns. The
                ' mapping must stay in step with the aliases in the read-back SELECT.
                Do While Not rrst1.EOF

                    rw = dset.Tables(0).NewRow()

                    ' The row is added to the table before its fields are set. That order is
                    ' harmless because Update reads the values when it runs, not when the row is
                    ' added.
                    dset.Tables(0).Rows.Add(rw)

                    ' Each field goes through ToString before Val, so a Null field becomes "" and
                    ' Val turns that into 0. For example, a Null Free value is stored as 0 in
                    ' double10, and text such as "12.5" becomes 12.5. Rate is kept as text in
                    ' string9 because the Stock sub-query can return Null or a non-numeric column
                    ' picked by P_SRS.
                    rw.Item("double1") = Val(rrst1.Fields("Type2").Value.ToString)
                    rw.Item("double2") = Val(rrst1.Fields("Type1").Value.ToString)
                    rw.Item("string1") = rrst1.Fields("Type").Value.ToString
                    rw.Item("double3") = Val(rrst1.Fields("pno1").Value.ToString)
                    rw.Item("string2") = rrst1.Fields("pno").Value.ToString
                    rw.Item("string3") = rrst1.Fields("Product").Value.ToString
                    rw.Item("double4") = Val(rrst1.Fields("Ncases").Value.ToString)
                    rw.Item("double5") = Val(rrst1.Fields("Pack1").Value.ToString)
                    rw.Item("double6") = Val(rrst1.Fields("Pack2").Value.ToString)
                    rw.Item("string4") = rrst1.Fields("PurTax").Value.ToString
                    rw.Item("string5") = rrst1.Fields("Company").Value.ToString
                    rw.Item("string6") = rrst1.Fields("GroupName").Value.ToString
                    ' Batch and expiry are stored as text, so the staged rows return Expdate as
                    ' text.
                    rw.Item("string7") = rrst1.Fields("BatchNo").Value.ToString
                    rw.Item("string8") = rrst1.Fields("Expdate").Value.ToString
                    rw.Item("double9") = Val(rrst1.Fields("Qty").Value.ToString)
                    rw.Item("double10") = Val(rrst1.Fields("Free").Value.ToString)
                    rw.Item("double11") = Val(rrst1.Fields("Amount").Value.ToString)
                    rw.Item("string9") = rrst1.Fields("Rate").Value.ToString
                    rw.Item("double12") = Val(rrst1.Fields("Mrp").Value.ToString)

                    ' Moving through the static cursor does not change the stk_f captured before
                    ' the loop.
                    rrst1.MoveNext()

                Loop

                ' Square-bracket quoting makes the generated INSERT wrap every temp4 column name.
                ' It has to be set before GetInsertCommand, because the command text is fixed when
                ' it is generated.
                If stgen.QuotePrefix.Length = 0 Then
                    stgen.QuotePrefix = "["
                    stgen.QuoteSuffix = "]"
                End If

                ' Forces the INSERT command to be built now, with the bracket quoting above,
                ' before Update needs it.
                stgen.GetInsertCommand()
                ' Sends one INSERT per added row. This happens inside oletran and is not permanent
                ' until the commit that follows.
                cmd.Update(dset, "tNew")
                oletran.Commit()
                olecmd.Dispose()
                oletran.Dispose()

            End If

            ' The adapter and dataset are released here whether or not any rows were staged.
            cmd.Dispose()
            dset.Dispose()
            ' olecon is closed before the polling starts, so from then on temp4 is only read
            ' through nwprlg.
            If olecon.State = ConnectionState.Open Then
                olecon.Close()
            End If

            ' Staged rows are written through olecon, a separate OleDb connection, but read back
            ' through the ADODB connection nwprlg. This loop waits in two-second steps until a
            ' fresh static read of temp4 on nwprlg returns exactly stk_f rows, the number that
            ' were staged. The SELECT from temp4 below is built only after that point. The only
            ' way out of the loop is a matching count, so anything else that leaves temp4 with a
            ' different row count keeps the loop waiting.
            If fh = True Then
                Do

                    ' Two seconds pass before each count of temp4, including the first.
                    Threading.Thread.Sleep(2000)

                    dh = ""
                    dh = "Select * from temp4"
                    rrst1 = Nothing
                    rrst1 = New ADODB.Recordset
                    rrst1.Open(dh, nwprlg, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

                    ' A matching count ends the wait. On a mismatch the recordset is replaced on
                    ' the next pass.
                    If stk_f = rrst1.RecordCount Then
                        ' State 1 means open. The recordset is closed before leaving the loop.
                        If rrst1.State = 1 Then
                            rrst1.Close()
                        End If
                        Exit Do
                    End If

                Loop

                dh = ""

                ' The aliases here must reproduce the 19 column names and order of every other
                ' select in the union. Each alias maps a generic temp4 column back to the name it
                ' was stored under in the copy loop above. Renaming a temp4 column or reordering
                ' this list without changing both places misaligns the UNION column by column.
                dh = "select double1 as Type2,double2 as Type1,string1 as Type,double3 as pno1,string2 as pno,string3 as Product,double4 as Ncases,double5 as  Pack1,double6 as Pack2,string4 as PurTax,string5 as Company,string6 as GroupName , string7 as BatchNo,string8 as Expdate,double9 as Qty,double10 as Free,double11 as Amount,string9 as Rate,double12 as Mrp from temp4"
            Else
                ' With nothing staged, an empty dh tells the final assembly to leave the
                ' earlier-movement part out.
                dh = ""
            End If


        End If

        ' rrst is never opened in this function. The state check means it is closed only if it
        ' happens to be open.
        If Not IsNothing(rrst) Then
            If rrst.State = 1 Then
                rrst.Close()
            End If
            rrst = Nothing
        End If

        ' Releases the last read-back recordset if the loop left it open.
        If Not IsNothing(rrst1) Then
            If rrst1.State = 1 Then
                rrst1.Close()
            End If
            rrst1 = Nothing
        End If

        ' P_Rt10 = 1 adds the per-product placeholder rows from cb in front. Without it, only
        ' products with opening stock or some movement appear. dh is left out when nothing was
        ' staged, which avoids a UNION with an empty string.
        If P_Rt10 = 1 Then
            If dh <> "" Then
                ' Order of the parts: placeholders, opening stock, staged earlier movements, then
                ' period movements. All of them must keep the same 19-column layout.
                SK_StockReportSummarySql_100909 = cb & " UNION " & qr10 & " UNION " & dh & " UNION " & di
            Else
                SK_StockReportSummarySql_100909 = cb & " UNION " & qr10 & " UNION " & di
            End If
        Else
            If dh <> "" Then
                SK_StockReportSummarySql_100909 = qr10 & " UNION " & dh & " UNION " & di
            Else
                SK_StockReportSummarySql_100909 = qr10 & " UNION " & di
            End If
        End If

        ' The returned SQL reads temp4, so it only gives the staged earlier movements while temp4
        ' keeps the rows written here.
        If nwprlg.State = 1 Then
            nwprlg.Close()
        End If


        rrst = Nothing
        rrst1 = Nothing
        Exit Function

ErrHandler:
        Dim ex As Exception = Err.GetException()
        If Not IsNothing(olecon) AndAlso olecon.State = ConnectionState.Open Then
            olecon.Close()
        End If
        If Not IsNothing(nwprlg) AndAlso nwprlg.State = 1 Then
            nwprlg.Close()
        End If
        Throw ex

    End Function
End Class
