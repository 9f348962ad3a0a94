Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Public Class ReportEssNet
    Public Sub SK_StockDumpReport(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TCOMP As String, ByVal P_Nc As String, ByVal P_SRS As String, ByVal P_Hd As String, ByVal PROD_LEVEL As String, ByVal p_tprod As String, ByVal LoginOperator As String, ByVal RptMenuPath As String, ByVal RptLegend As String, Optional ByVal pmsUseFastMode As Boolean = False)
        On Error Resume Next
        Dim VarShowForm As Object
        Dim ERR_PH As clsPmsErrorLog = New clsPmsErrorLog
        Dim MyCn4 As New ADODB.Connection
        MyCn4.Open(constring)
        Dim VarCurrDate As String
        Dim rate As String
        Dim VarPrevCompany As String
        Dim VarSqlSdate As String
        Dim VarSqlSno As String
        Dim VarOpenStockMdbFile As String
        Dim VarMyString As String
        Dim VarStockType As String
        Dim VarProdEx As String
        Dim VarWdbname As String
        Dim VarChkDate As String
        Dim VarPnos As String
        Dim object_PROCHKLEVEL4 As String
        Dim object_STSETUP As String
        Dim VarTransferSql As String
        Dim VarReportSql As String
        Dim VardPname As String
        Dim VarOpeningSql As String
        Dim object_PARTY As String
        Dim object_PRODUCT As String
        Dim object_STOCK As String
        Dim varor As Integer
        Dim RowCount As Integer
        Dim Rscount As Integer
        Dim RSC As Integer
        Dim lcnt As Integer
        Dim i As Integer
        Dim pro_count As Integer
        Dim VarDumpDays As Integer
        Dim vari As Integer
        Dim varttlamt As Double
        Dim tlclamt As Double
        Dim tlamt As Double
        Dim total_clamt As Double
        Dim dblGrandAmt As Double
        Dim dblGrandIntAmt As Double
        Dim VarQty As Double
        Dim VarMonthCol As Double
        Dim VarCompanyName As String
        Dim VarCompany As String
        Dim VarToday As String
        Dim VarAdno As String
        Dim VarDates As String
        Dim VarBatchno As String
        Dim VarPurInvno As String
        Dim VarExpdate As String
        Dim VarDaysValue As Object
        Dim VarDumpAmt As Object
        Dim VarStockSdate As Object
        Dim VarDPNo As String
        Dim VarDisc As String
        Dim VarCrossedAmt As Double
        Dim VarProcessStatus As String
        Dim VarWarehouse As String
        Dim ProcessNo As Integer
        Dim ProcessPos As Integer
        Dim ProcessRs As Long
        Dim MyRs As New ADODB.Recordset
        Dim VarCn() As ADODB.Connection
        Dim MyRs1(), MyRs2() As ADODB.Recordset
        Dim Dict1 As System.Collections.Generic.Dictionary(Of String, Object()) = Nothing
        Dim Dict2 As System.Collections.Generic.Dictionary(Of String, Object()) = Nothing
        Dim aryInfo As Object() = Nothing
        Dim MyRs3 As New ADODB.Recordset
        Dim varcomrate(5) As Object 'company month totals
        Dim varttlrate(5) As Object 'grand month totals
        Dim lclc1(5) As Object 'level month totals

        If VarShowForm = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        myform.Label3.Text = "|| Company Wise Dump Stock Detail ||"

        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, System.Drawing.FontStyle.Bold)
        myform.Label3.Text = "Company Wise Dump Stock Detail Report "

        Dim VarCalculMonth As Double
        Dim myformObj As Object = myform

        VarCurrDate = Format(Date.Now, "MM/dd/yyyy")
        rate = "Select rate From InterestRate Where Fdate <= #" & VarCurrDate & "# And Tdate >= #" & VarCurrDate & "#"

        'New part
        VarSqlSdate = "Select 'A' As Type1,Purchasedetail.Pno1 As Pno1,Purchasedetail.Batchno As Batchno,Purchase.type As Type,Purchase.Sno As Sno,Purchase.Invno As Invno, Purchase.Sdate As Sdate,Purchase.Invdate As Invdate,Ltrim(Rtrim(Str(Purchasedetail.Pno1)))+ Purchasedetail.Batchno As Infocode  From Purchase INNER JOIN Purchasedetail On Purchase.Sno = Purchasedetail.Sno"
        VarSqlSno = "Select 'B' As Type1,Transferindetail.Pno1 As Pno1,Transferindetail.Batchno As Batchno , Transferin.Type As Type,Transferin.Sno As Sno,Transferin.Invno As Invno, Transferin.Sdate As Sdate,Transferin.Invdate As Invdate,Ltrim(Rtrim(Str(Transferindetail.Pno1)))+ Transferindetail.Batchno As Infocode From Transferin INNER JOIN Transferindetail On Transferin.Sno = Transferindetail.Sno"
        VarOpenStockMdbFile = "Select ProdStockopening.Pno1 As Pno1,Prodstockopening.Batchno As Batchno , 'OPENING' As Type,'STOCK' As Sno,'STOCK OPENING' As Invno, (Select yearfrom From company) As Sdate,(Select yearTo From company) As Invdate,Ltrim(Rtrim(Str(Prodstockopening.Pno1)))+ Prodstockopening.Batchno As Infocode From Prodstockopening Order By ProdStockopening.Pno1,Prodstockopening.Batchno"
        VarMyString = VarSqlSdate & " UNION " & VarSqlSno & " Order By Type1,Pno1,Batchno,Sdate,Sno,Invdate,Invno"

        MyRs = Nothing
        MyRs = New ADODB.Recordset
        MyRs.Open("Select * From companylist", MyCn4, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        Rscount = MyRs.RecordCount
        If Rscount > 0 Then
            RSC = Rscount
            Rscount = Rscount - 1
            If Rscount < 0 Then
                Rscount = 0
            End If
            ReDim VarCn(Rscount), MyRs1(Rscount), MyRs2(Rscount)
            If pmsUseFastMode Then
                Dict1 = New System.Collections.Generic.Dictionary(Of String, Object())
                Dict2 = New System.Collections.Generic.Dictionary(Of String, Object())
            End If
            varor = 0
            While (Not MyRs.EOF)

                VarWdbname = CType(MyRs.Fields("Datafile").Value, String)
                VarProdEx = WArea & VarWdbname
                VarStockType = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & VarProdEx & ".mdb;Persist Security Info=False"

                VarCn(varor) = New ADODB.Connection
                MyRs1(varor) = New ADODB.Recordset
                MyRs2(varor) = New ADODB.Recordset

                VarCn(varor).Open(VarStockType)

                MyRs1(varor).Open(VarMyString, VarCn(varor), CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                MyRs2(varor).Open(VarOpenStockMdbFile, VarCn(varor), CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

                If pmsUseFastMode Then
                    PmsLoadDumpListInfo(MyRs1(varor), Dict1)
                    PmsLoadDumpListInfo(MyRs2(varor), Dict2)
                End If

                varor = varor + 1

                MyRs.MoveNext()
            End While

        End If
        If Not IsNothing(MyRs) Then
            If MyRs.State = 1 Then MyRs.Close()
            MyRs = Nothing
        End If

        'Prepare condition for skip filter by pno
        VarChkDate = "select pno1 from saledetail left join sale on sale.invno=saledetail.invno where sale.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  UNION select pno1 from transferoutdetail left join transferout on transferout.invno=transferoutdetail.invno where transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# "

        MyRs = Nothing
        MyRs = New ADODB.Recordset
        MyRs.Open(VarChkDate, MyCn4, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        If MyRs.RecordCount > 0 Then
            MyRs.MoveFirst()
            While Not MyRs.EOF
                If VarPnos = "" Then
                    VarPnos = CType(MyRs.Fields("pno1").Value, String)
                Else
                    VarPnos = VarPnos & "," & MyRs.Fields("pno1").Value
                End If
                MyRs.MoveNext()
            End While
        Else
            VarPnos = "0"
        End If

        If Not IsNothing(MyRs) Then
            If MyRs.State = 1 Then MyRs.Close()
            MyRs = Nothing
        End If

        myformObj.MSHFlexGrid1.Clear()
        myformObj.MSHFlexGrid1.Rows = 2
        myformObj.MSHFlexGrid1.set_Cols(18)
        myformObj.MSHFlexGrid1.set_TextMatrix(0, 0, "COMPANY / PRODUCT NAME")
        myformObj.MSHFlexGrid1.set_ColWidth(0, 3000)
        myformObj.MSHFlexGrid1.set_ColAlignment(0, 1)
        myformObj.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)

        myformObj.MSHFlexGrid1.set_TextMatrix(0, 1, "PACKING")
        myformObj.MSHFlexGrid1.set_ColWidth(1, 1000)
        myformObj.MSHFlexGrid1.set_ColAlignment(1, 1)
        myformObj.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)

        myformObj.MSHFlexGrid1.set_TextMatrix(0, 2, "BATCH NO")
        myformObj.MSHFlexGrid1.set_ColWidth(2, 1500)
        myformObj.MSHFlexGrid1.set_ColAlignment(2, 1)
        myformObj.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)

        myformObj.MSHFlexGrid1.set_TextMatrix(0, 3, "EXP DATE")
        myformObj.MSHFlexGrid1.set_ColWidth(3, 1200)
        myformObj.MSHFlexGrid1.set_ColAlignment(3, 1)
        myformObj.MSHFlexGrid1.set_ColAlignmentFixed(3, 1)

        myformObj.MSHFlexGrid1.set_TextMatrix(0, 4, "CLOSING(Q)")
        myformObj.MSHFlexGrid1.set_ColWidth(4, 1300)
        myformObj.MSHFlexGrid1.set_ColAlignment(4, 7)
        myformObj.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)

        myformObj.MSHFlexGrid1.set_TextMatrix(0, 5, P_Hd)
        myformObj.MSHFlexGrid1.set_ColWidth(5, 1500)
        myformObj.MSHFlexGrid1.set_ColAlignment(5, 7)
        myformObj.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)

        myformObj.MSHFlexGrid1.set_TextMatrix(0, 6, "CL AMT")
        myformObj.MSHFlexGrid1.set_ColWidth(6, 1500)
        myformObj.MSHFlexGrid1.set_ColAlignment(6, 7)
        myformObj.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)

        myformObj.MSHFlexGrid1.set_TextMatrix(0, 7, "PUR INV NO")
        myformObj.MSHFlexGrid1.set_ColWidth(7, 1500)
        myformObj.MSHFlexGrid1.set_ColAlignment(7, 1)
        myformObj.MSHFlexGrid1.set_ColAlignmentFixed(7, 1)

        myformObj.MSHFlexGrid1.set_TextMatrix(0, 8, "PUR INV DATE")
        myformObj.MSHFlexGrid1.set_ColWidth(8, 2400)
        myformObj.MSHFlexGrid1.set_ColAlignment(8, 1)
        myformObj.MSHFlexGrid1.set_ColAlignmentFixed(8, 1)

        myformObj.MSHFlexGrid1.set_TextMatrix(0, 9, "DUMP DAYS")
        myformObj.MSHFlexGrid1.set_ColWidth(9, 1300)
        myformObj.MSHFlexGrid1.set_ColAlignment(9, 7)
        myformObj.MSHFlexGrid1.set_ColAlignmentFixed(9, 7)

        myformObj.MSHFlexGrid1.set_TextMatrix(0, 10, "INT@")
        myformObj.MSHFlexGrid1.set_ColWidth(10, 1000)
        myformObj.MSHFlexGrid1.set_ColAlignment(10, 7)
        myformObj.MSHFlexGrid1.set_ColAlignmentFixed(10, 7)

        myformObj.MSHFlexGrid1.set_TextMatrix(0, 11, "INT AMT")
        myformObj.MSHFlexGrid1.set_ColWidth(11, 1500)
        myformObj.MSHFlexGrid1.set_ColAlignment(11, 7)
        myformObj.MSHFlexGrid1.set_ColAlignmentFixed(11, 7)

        VarCalculMonth = CDbl(P_Nc)
        myformObj.MSHFlexGrid1.set_TextMatrix(0, 12, VarCalculMonth & " MONTH")
        myformObj.MSHFlexGrid1.set_ColWidth(12, 1500)
        myformObj.MSHFlexGrid1.set_ColAlignment(12, 7)
        myformObj.MSHFlexGrid1.set_ColAlignmentFixed(12, 7)

        VarCalculMonth = Val(VarCalculMonth) + Val(P_Nc)
        myformObj.MSHFlexGrid1.set_TextMatrix(0, 13, VarCalculMonth & " MONTH")
        myformObj.MSHFlexGrid1.set_ColWidth(13, 1500)
        myformObj.MSHFlexGrid1.set_ColAlignment(13, 7)
        myformObj.MSHFlexGrid1.set_ColAlignmentFixed(13, 7)

        VarCalculMonth = Val(VarCalculMonth) + Val(P_Nc)
        myformObj.MSHFlexGrid1.set_TextMatrix(0, 14, VarCalculMonth & " MONTH")
        myformObj.MSHFlexGrid1.set_ColWidth(14, 1500)
        myformObj.MSHFlexGrid1.set_ColAlignment(14, 7)
        myformObj.MSHFlexGrid1.set_ColAlignmentFixed(14, 7)

        VarCalculMonth = Val(VarCalculMonth) + Val(P_Nc)
        myformObj.MSHFlexGrid1.set_TextMatrix(0, 15, VarCalculMonth & " MONTH")
        myformObj.MSHFlexGrid1.set_ColWidth(15, 1500)
        myformObj.MSHFlexGrid1.set_ColAlignment(15, 7)
        myformObj.MSHFlexGrid1.set_ColAlignmentFixed(15, 7)

        VarCalculMonth = Val(VarCalculMonth) + Val(P_Nc)
        myformObj.MSHFlexGrid1.set_TextMatrix(0, 16, VarCalculMonth & " MONTH")
        myformObj.MSHFlexGrid1.set_ColWidth(16, 1500)
        myformObj.MSHFlexGrid1.set_ColAlignment(16, 7)
        myformObj.MSHFlexGrid1.set_ColAlignmentFixed(16, 7)

        VarCalculMonth = Val(VarCalculMonth) + Val(P_Nc)
        myformObj.MSHFlexGrid1.set_TextMatrix(0, 17, VarCalculMonth & " MONTH")
        myformObj.MSHFlexGrid1.set_ColWidth(17, 1500)
        myformObj.MSHFlexGrid1.set_ColAlignment(17, 7)
        myformObj.MSHFlexGrid1.set_ColAlignmentFixed(17, 7)

        VarChkDate = CStr(0)
        object_PROCHKLEVEL4 = "Select Distinct Pno1 From Purchasedetail"
        object_STSETUP = "Select Distinct Batchno From Purchasedetail"
        object_PARTY = "Select Distinct Pno1 From Transferindetail"
        object_PRODUCT = "Select Distinct Batchno From Transferindetail"

        '===== Add Product Level Wise ===
        If PROD_LEVEL = "" Then
            object_STOCK = "SELECT Party.Pname As Company,Product.Pno1 As Pno1,Product.Pname As Product,ltrim(rtrim(Str(Product.Pack1))) + ' X ' + ltrim(rtrim(Str(Product.Pack2))) As Packing," & _
            "Stock.Batchno As Batchno,Stock.Expdate As Expdate,Sum(Stock.Quantity) As Qty," & P_SRS & " As Rate,(" & rate & ") As IntRate, last(purchase.sno) As Sno, last(Purchase.Type) As Type, Last(purchase.invno) As Invno, last(purchase.sdate) As Sdate, last(purchase.invdate) As Invdate " & _
            "FROM (((Stock INNER JOIN PRODUCT ON Stock.pno1 = PRODUCT.pno1) INNER JOIN Party ON PRODUCT.company = Party.pcode) INNER JOIN purchasedetail ON (Stock.batchno = purchasedetail.batchno) AND (Stock.pno1 = purchasedetail.pno1)) INNER JOIN purchase ON purchasedetail.sno = purchase.sno " & _
            " Where STOCK.PNO1 IN(" & p_tprod & ") and stock.pno1 not in(" & VarPnos & ") AND Party.Pname In (" & P_TCOMP & ") And Val(Stock.Quantity) > 0 And Format(Stock.Quantity,'########0.00') <> '0.00' " & _
            "GROUP BY Party.pname, PRODUCT.pno1, PRODUCT.pname, Stock.batchno, Stock.expdate, PRODUCT.pack1, PRODUCT.pack2," & P_SRS & ""

            VarTransferSql = "SELECT Party.Pname As Company,Product.Pno1 As Pno1,Product.Pname As Product,ltrim(rtrim(Str(Product.Pack1))) + ' X ' + ltrim(rtrim(Str(Product.Pack2))) As Packing," & _
            "Stock.Batchno As Batchno,Stock.Expdate As Expdate,Sum(Stock.Quantity) As Qty," & P_SRS & " As Rate,(" & rate & ") As IntRate, Last(Transferin.sno) As Sno, Last(Transferin.Type) As Type,Last(Transferin.invno) As Invno, last(Transferin.sdate) As Sdate, Last(Transferin.invdate) As Invdate " & _
            "FROM (((Stock INNER JOIN PRODUCT ON Stock.pno1 = PRODUCT.pno1) INNER JOIN Party ON PRODUCT.company = Party.pcode) INNER JOIN Transferindetail ON (Stock.batchno = Transferindetail.batchno) AND (Stock.pno1 = Transferindetail.pno1)) INNER JOIN Transferin ON Transferindetail.sno = Transferin.sno " & _
            " Where STOCK.PNO1 IN(" & p_tprod & ") and stock.pno1 not in(" & VarPnos & ") AND Party.Pname In (" & P_TCOMP & ") And Val(Stock.Pno1) Not In (" & object_PROCHKLEVEL4 & ") And Stock.Batchno Not In (" & object_STSETUP & ") And Val(Stock.Quantity) > 0 And Format(Stock.Quantity,'########0.00') <> '0.00' " & _
            "GROUP BY Party.pname, PRODUCT.pno1, PRODUCT.pname, Stock.batchno, Stock.expdate, PRODUCT.pack1, PRODUCT.pack2," & P_SRS & ""

            VarOpeningSql = "Select Party.Pname As Company,Product.Pno1 As Pno1,Product.Pname As Product,ltrim(rtrim(Str(Product.Pack1))) + ' X ' + ltrim(rtrim(Str(Product.Pack2))) As Packing," & _
                "Stock.Batchno As Batchno,Stock.Expdate As Expdate,Sum(Stock.Quantity) As Qty," & P_SRS & " As Rate,(" & rate & ") As IntRate, '0' As Sno,'' As Type,'' As Invno,'' As Sdate,'' As Invdate " & _
                "From (Stock INNER JOIN PRODUCT On Stock.Pno1 = Product.Pno1) INNER JOIN Party On Product.Company = Party.Pcode" & _
                " Where STOCK.PNO1 IN(" & p_tprod & ")and stock.pno1 not in(" & VarPnos & ") AND Party.Pname In (" & P_TCOMP & ")" & _
                " And Val(Stock.Pno1) Not In (" & object_PROCHKLEVEL4 & ")" & _
                " And Val(Stock.Pno1) Not In (" & object_PARTY & ")" & _
                " And Stock.Batchno Not In (" & object_STSETUP & ")" & _
                " And Stock.Batchno Not In (" & object_PRODUCT & ")" & _
                " And Val(Stock.Quantity) > 0 And Format(Stock.Quantity,'########0.00') <> '0.00' Group By Party.Pname,Product.Pno1,Product.Pname,Product.Pack1,Product.Pack2,Stock.Batchno,Stock.Expdate," & P_SRS & ""

            VarReportSql = object_STOCK & " UNION " & VarTransferSql & " UNION " & VarOpeningSql & " Order By Company,Product,Sdate"

        Else
            object_STOCK = "SELECT Party.Pname As Company,Product.Pno1 As Pno1,Product.Pname As Product,ltrim(rtrim(Str(Product.Pack1))) + ' X ' + ltrim(rtrim(Str(Product.Pack2))) As Packing," & _
            "Stock.Batchno As Batchno,Stock.Expdate As Expdate,Sum(Stock.Quantity) As Qty," & P_SRS & " As Rate,(" & rate & ") As IntRate, last(purchase.sno) As Sno, last(Purchase.Type) As Type, Last(purchase.invno) As Invno, last(purchase.sdate) As Sdate, last(purchase.invdate) As Invdate, ProdLevel4.Sname " & _
            "FROM (ProdLevel4 INNER JOIN LevelProducts ON ProdLevel4.Sno = LevelProducts.Levelno) INNER JOIN ((((Stock INNER JOIN PRODUCT ON Stock.pno1 = PRODUCT.pno1) INNER JOIN Party ON PRODUCT.company = Party.pcode) INNER JOIN purchasedetail ON (Stock.pno1 = purchasedetail.pno1) AND (Stock.batchno = purchasedetail.batchno)) INNER JOIN purchase ON purchasedetail.sno = purchase.sno) ON LevelProducts.Pno1 = PRODUCT.pno1 " & _
            " Where PRODUCT.PNO1 IN(" & p_tprod & ") AND Party.Pname In (" & P_TCOMP & ")" & _
            " And Val(Stock.Quantity) > 0 And Format(Stock.Quantity,'########0.00') <> '0.00'" & _
            " GROUP BY Party.pname, PRODUCT.pno1, PRODUCT.pname, Stock.batchno, Stock.expdate, PRODUCT.pack1, PRODUCT.pack2, ProdLevel4.Sname," & P_SRS & ""

            VarTransferSql = "SELECT Party.Pname As Company,Product.Pno1 As Pno1,Product.Pname As Product,ltrim(rtrim(Str(Product.Pack1))) + ' X ' + ltrim(rtrim(Str(Product.Pack2))) As Packing," & _
            "Stock.Batchno As Batchno,Stock.Expdate As Expdate,Sum(Stock.Quantity) As Qty," & P_SRS & " As Rate,(" & rate & ") As IntRate, Last(Transferin.sno) As Sno, Last(Transferin.Type) As Type,Last(Transferin.invno) As Invno, last(Transferin.sdate) As Sdate, Last(Transferin.invdate) As Invdate , ProdLevel4.Sname " & _
            "FROM (((((Stock INNER JOIN PRODUCT ON Stock.pno1 = PRODUCT.pno1) INNER JOIN Party ON PRODUCT.company = Party.pcode) INNER JOIN Transferindetail ON (Stock.pno1 = Transferindetail.pno1) AND (Stock.batchno = Transferindetail.batchno)) INNER JOIN Transferin ON Transferindetail.sno = Transferin.sno) INNER JOIN LevelProducts ON PRODUCT.pno1 = LevelProducts.Pno1) INNER JOIN ProdLevel4 ON LevelProducts.Levelno = ProdLevel4.Sno " & _
            " Where PRODUCT.PNO1 IN(" & p_tprod & ") AND Party.Pname In (" & P_TCOMP & ")" & _
            " And Val(Stock.Pno1) Not In (" & object_PROCHKLEVEL4 & ")" & _
            " And Stock.Batchno Not In (" & object_STSETUP & ")" & _
            " And Val(Stock.Quantity) > 0 And Format(Stock.Quantity,'########0.00') <> '0.00' GROUP BY Party.pname, PRODUCT.pno1, PRODUCT.pname, Stock.batchno, Stock.expdate, PRODUCT.pack1, PRODUCT.pack2, ProdLevel4.Sname," & P_SRS & ""

            VarOpeningSql = "Select Party.Pname As Company,Product.Pno1 As Pno1,Product.Pname As Product,ltrim(rtrim(Str(Product.Pack1))) + ' X ' + ltrim(rtrim(Str(Product.Pack2))) As Packing," & _
            "Stock.Batchno As Batchno,Stock.Expdate As Expdate,Sum(Stock.Quantity) As Qty," & P_SRS & " As Rate,(" & rate & ") As IntRate, '0' As Sno,'' As Type,'' As Invno,'' As Sdate,'' As Invdate , ProdLevel4.Sname " & _
            "FROM (((Stock INNER JOIN PRODUCT ON Stock.pno1 = PRODUCT.pno1) INNER JOIN Party ON PRODUCT.company = Party.pcode) INNER JOIN LevelProducts ON PRODUCT.pno1 = LevelProducts.Pno1) INNER JOIN ProdLevel4 ON LevelProducts.Levelno = ProdLevel4.Sno" & _
            " Where PRODUCT.PNO1 IN(" & p_tprod & ") AND Party.Pname In (" & P_TCOMP & ")" & _
            " And Val(Stock.Pno1) Not In (" & object_PROCHKLEVEL4 & ")" & _
            " And Val(Stock.Pno1) Not In (" & object_PARTY & ")" & _
            " And Stock.Batchno Not In (" & object_STSETUP & ")" & _
            " And Stock.Batchno Not In (" & object_PRODUCT & ")" & _
            " And Val(Stock.Quantity) > 0 And Format(Stock.Quantity,'########0.00') <> '0.00' Group By Party.Pname,Product.Pno1,Product.Pname,Product.Pack1,Product.Pack2,Stock.Batchno,Stock.Expdate, ProdLevel4.Sname," & P_SRS & ""

            VarReportSql = object_STOCK & " UNION " & VarTransferSql & " UNION " & VarOpeningSql & " Order By ProdLevel4.Sname,Company,Product,Sdate"
        End If
        MyRs = Nothing
        MyRs = New ADODB.Recordset
        MyRs.Open(VarReportSql, MyCn4, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        Rscount = MyRs.RecordCount
        If Rscount > 0 Then
            myformObj.MSHFlexGrid1.Rows = myformObj.MSHFlexGrid1.Rows + 1
            RowCount = RowCount + 1
            While (Not MyRs.EOF)
                ProcessPos = CInt(MyRs.AbsolutePosition)
                ProcessRs = ProcessPos
                VarProcessStatus = "Company Wise Stock Dump Report Detail : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                If Val(ProcessRs) = 1 Then
                    ProcessNo = pmsSetProcess("Please Wait !!! Preparing Report.....", VarProcessStatus)
                Else
                    If pmsProcessStatus(ProcessNo, "") Then Return
                End If

                VarWarehouse = "Gathering Information....."

                If PROD_LEVEL <> "" Then
                    VardPname = CType(MyRs.Fields("SNAME").Value, String)
                    If VardPname <> VarPrevCompany Then
                        If pro_count > 1 Then
                            RowCount = myformObj.MSHFlexGrid1.Rows
                            myformObj.MSHFlexGrid1.Rows = RowCount + 1
                            myformObj.MSHFlexGrid1.row = RowCount
                            myformObj.MSHFlexGrid1.col = 0
                            myformObj.MSHFlexGrid1.cellfontbold = True
                            myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 0, "TOTAL : ")
                            myformObj.MSHFlexGrid1.row = RowCount
                            myformObj.MSHFlexGrid1.col = 6
                            myformObj.MSHFlexGrid1.cellfontbold = True
                            myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 6, Format(Val(varttlamt), "########0.00"))

                            myformObj.MSHFlexGrid1.row = RowCount
                            myformObj.MSHFlexGrid1.col = 11
                            myformObj.MSHFlexGrid1.cellfontbold = True
                            myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 11, Format(Val(total_clamt), "########0.00"))

                            varor = 0
                            For i = 12 To myformObj.MSHFlexGrid1.get_Cols - 1
                                myformObj.MSHFlexGrid1.row = RowCount
                                myformObj.MSHFlexGrid1.col = i
                                myformObj.MSHFlexGrid1.cellfontbold = True
                                myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, i, Format(Val(varcomrate(varor)), "########0.00"))
                                varor = varor + 1
                            Next
                        End If
                        pro_count = 0
                        varttlamt = 0
                        total_clamt = 0
                        lcnt = lcnt + 1

                        For i = LBound(varcomrate) To UBound(varcomrate)
                            varcomrate(i) = 0
                        Next
                        If vari > 1 Then
                            RowCount = myformObj.MSHFlexGrid1.Rows
                            myformObj.MSHFlexGrid1.Rows = RowCount + 1
                            myformObj.MSHFlexGrid1.row = RowCount
                            myformObj.MSHFlexGrid1.col = 0
                            myformObj.MSHFlexGrid1.cellfontbold = True
                            myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 0, "L TOTAL : ")
                            myformObj.MSHFlexGrid1.row = RowCount
                            myformObj.MSHFlexGrid1.col = 6
                            myformObj.MSHFlexGrid1.cellfontbold = True
                            myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 6, Format(Val(tlamt), "########0.00"))

                            myformObj.MSHFlexGrid1.row = RowCount
                            myformObj.MSHFlexGrid1.col = 11
                            myformObj.MSHFlexGrid1.cellfontbold = True
                            myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 11, Format(Val(tlclamt), "########0.00"))

                            varor = 0
                            For i = 12 To myformObj.MSHFlexGrid1.get_Cols - 1
                                myformObj.MSHFlexGrid1.row = RowCount
                                myformObj.MSHFlexGrid1.col = i
                                myformObj.MSHFlexGrid1.cellfontbold = True
                                myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, i, Format(Val(lclc1(varor)), "########0.00"))
                                varor = varor + 1
                            Next
                        End If

                        For i = LBound(lclc1) To UBound(lclc1)
                            lclc1(i) = 0
                        Next
                        tlclamt = 0
                        tlamt = 0
                        vari = 0

                        RowCount = myformObj.MSHFlexGrid1.Rows
                        myformObj.MSHFlexGrid1.Rows = RowCount + 1
                        myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 0, VardPname)
                        myformObj.MSHFlexGrid1.Row = RowCount
                        myformObj.MSHFlexGrid1.Col = 0
                        myformObj.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

                    End If
                    VarPrevCompany = CType(MyRs.Fields("SNAME").Value, String)
                End If

                VarCompanyName = CType(MyRs.Fields("Company").Value, String)
                If VarCompanyName <> VarCompany Then

                    If pro_count > 1 Then
                        RowCount = myformObj.MSHFlexGrid1.Rows
                        myformObj.MSHFlexGrid1.Rows = RowCount + 1
                        myformObj.MSHFlexGrid1.row = RowCount
                        myformObj.MSHFlexGrid1.col = 0
                        myformObj.MSHFlexGrid1.cellfontbold = True
                        myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 0, "TOTAL : ")
                        myformObj.MSHFlexGrid1.row = RowCount
                        myformObj.MSHFlexGrid1.col = 6
                        myformObj.MSHFlexGrid1.cellfontbold = True
                        myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 6, Format(Val(varttlamt), "########0.00"))

                        myformObj.MSHFlexGrid1.row = RowCount
                        myformObj.MSHFlexGrid1.col = 11
                        myformObj.MSHFlexGrid1.cellfontbold = True
                        myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 11, Format(Val(total_clamt), "########0.00"))

                        varor = 0
                        For i = 12 To myformObj.MSHFlexGrid1.get_Cols - 1
                            myformObj.MSHFlexGrid1.row = RowCount
                            myformObj.MSHFlexGrid1.col = i
                            myformObj.MSHFlexGrid1.cellfontbold = True
                            myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, i, Format(Val(varcomrate(varor)), "########0.00"))
                            varor = varor + 1
                        Next
                    End If

                    If pro_count > 0 Then
                        RowCount = myformObj.MSHFlexGrid1.Rows
                    End If

                    myformObj.MSHFlexGrid1.Rows = RowCount + 1
                    RowCount = myformObj.MSHFlexGrid1.Rows
                    myformObj.MSHFlexGrid1.Rows = RowCount + 1
                    myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 0, MyRs.Fields("Company").Value)
                    myformObj.MSHFlexGrid1.Row = RowCount
                    myformObj.MSHFlexGrid1.Col = 0
                    myformObj.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

                    pro_count = 0
                    varttlamt = 0
                    total_clamt = 0

                    lcnt = lcnt + 1

                    For i = LBound(varcomrate) To UBound(varcomrate)
                        varcomrate(i) = 0
                    Next
                End If
                VarCompany = CType(MyRs.Fields("Company").Value, String)
                VarPurInvno = ""
                VarBatchno = ""
                VarAdno = ""
                VarDates = ""
                VarStockSdate = ""
                VarToday = ""
                VarDaysValue = 0
                VarDumpAmt = 0
                VarDumpDays = 0
                VarMonthCol = 0
                RowCount = myformObj.MSHFlexGrid1.Rows
                myformObj.MSHFlexGrid1.Rows = RowCount + 1

                myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 0, MyRs.Fields("Product").Value)
                myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 1, MyRs.Fields("Packing").Value)
                myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 2, MyRs.Fields("Batchno").Value)
                VarExpdate = ""
                If MyRs.Fields("Expdate").Value.ToString <> "" Then
                    VarExpdate = Format(MyRs.Fields("Expdate").Value, "dd/MM/yy")
                End If
                myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 3, VarExpdate)
                VarQty = 0
                VarQty = Format(MyRs.Fields("Qty").Value, "########0.00")
                myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 4, Val(VarQty))
                myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 5, Format(MyRs.Fields("Rate").Value, "########0.00"))
                myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 6, Val(myformObj.MSHFlexGrid1.get_TextMatrix(RowCount, 4)) * Val(myformObj.MSHFlexGrid1.get_TextMatrix(RowCount, 5)))
                myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 6, Format(Val(myformObj.MSHFlexGrid1.get_TextMatrix(RowCount, 6)), "########0.00"))

                '===Add Value in Company Total =====
                varttlamt = Val(varttlamt) + Val(myformObj.MSHFlexGrid1.get_TextMatrix(RowCount, 6))
                tlamt = Val(tlamt) + Val(myformObj.MSHFlexGrid1.get_TextMatrix(RowCount, 6))
                dblGrandAmt = Val(dblGrandAmt) + Val(myformObj.MSHFlexGrid1.get_TextMatrix(RowCount, 6))

                VarDPNo = CType(MyRs.Fields("Pno1").Value, String)
                VarBatchno = CType(MyRs.Fields("Batchno").Value, String) '(n): Scale Factor Incorrect Error has been Solved Here Using Batchno Converted into String Type
                VarDisc = VarDPNo & VarBatchno & "%"
                If MyRs.Fields("Sno").Value.ToString <> "" Then
                    VarAdno = MyRs.Fields("Type").Value & "-" & MyRs.Fields("Sno").Value & " : " & MyRs.Fields("Invno").Value
                    VarDates = Format(CDate(MyRs.Fields("Sdate").Value), "dd/MM/yy") & " : " & Format(CDate(MyRs.Fields("Invdate").Value), "dd/MM/yy")
                    VarStockSdate = Format(CDate(MyRs.Fields("Sdate").Value), "dd/MM/yy")
                    VarToday = Format(Date.Now, "dd/MM/yy")
                    VarDaysValue = DateDiff("d", CDate(VarStockSdate), CDate(VarToday))
                    VarDumpAmt = DateDiff("m", CDate(VarStockSdate), CDate(VarToday))
                    VarDumpDays = Fix(Val(VarDumpAmt) / Val(P_Nc))
                    VarDumpDays = Val(VarDumpDays)
                    If VarDumpDays > 5 Then VarDumpDays = 5
                    VarMonthCol = 12 + Val(VarDumpDays)
                Else
                    If RSC > 0 Then
                        VarCrossedAmt = 0
                        If pmsUseFastMode Then
                            If PmsTryGetDumpListInfo(Dict1, VarDPNo, VarBatchno, aryInfo) Then
                                VarPurInvno = CType(aryInfo(0), String)
                                If UCase(VarBatchno) = UCase(VarPurInvno) Then
                                    If aryInfo(1) <> "OPENING" Then
                                        VarAdno = aryInfo(1) & "-" & aryInfo(2) & " : " & aryInfo(3)
                                    Else
                                        VarAdno = CType(aryInfo(3), String)
                                    End If
                                    VarDates = Format(CDate(aryInfo(4)), "dd/MM/yy") & " : " & Format(CDate(aryInfo(5)), "dd/MM/yy")
                                    VarStockSdate = Format(CDate(aryInfo(4)), "dd/MM/yy")
                                    VarToday = Format(Date.Now, "dd/MM/yy")
                                    VarDaysValue = DateDiff("d", CDate(VarStockSdate), CDate(VarToday))
                                    VarDumpAmt = DateDiff("m", CDate(VarStockSdate), CDate(VarToday))
                                    VarDumpDays = Fix(Val(VarDumpAmt) / Val(P_Nc))
                                    VarDumpDays = Val(VarDumpDays)
                                    If VarDumpDays > 5 Then VarDumpDays = 5
                                    VarMonthCol = 12 + Val(VarDumpDays)
                                    VarCrossedAmt = 5
                                End If
                            End If

                            If VarCrossedAmt = 0 Then
                                If PmsTryGetDumpListInfo(Dict2, VarDPNo, VarBatchno, aryInfo) Then
                                    VarPurInvno = CType(aryInfo(0), String)
                                    If UCase(VarBatchno) = UCase(VarPurInvno) Then
                                        VarAdno = aryInfo(3).ToString
                                        VarDates = Format(CDate(aryInfo(4)), "dd/MM/yy") & " : " & Format(CDate(aryInfo(5)), "dd/MM/yy")
                                        VarStockSdate = Format(CDate(aryInfo(4)), "dd/MM/yy")
                                        VarToday = Format(Date.Now, "dd/MM/yy")
                                        VarDaysValue = DateDiff("d", CDate(VarStockSdate), CDate(VarToday))
                                        VarDumpAmt = DateDiff("m", CDate(VarStockSdate), CDate(VarToday))
                                        VarDumpDays = Fix(Val(VarDumpAmt) / Val(P_Nc))
                                        VarDumpDays = Val(VarDumpDays)
                                        If VarDumpDays > 5 Then VarDumpDays = 5
                                        VarMonthCol = 12 + Val(VarDumpDays)
                                        VarCrossedAmt = 5
                                    End If
                                End If
                            End If
                        Else
                            For i = LBound(MyRs1) To UBound(MyRs1)
                                MyRs1(i).MoveFirst()
                                MyRs1(i).Find("Infocode Like '" & VarDisc & "'", 0, SearchDirectionEnum.adSearchForward)
                                If Not MyRs1(i).EOF Then
                                    VarPurInvno = CType(MyRs1(i).Fields("Batchno").Value, String)
                                End If
                                If UCase(VarBatchno) = UCase(VarPurInvno) Then
                                    If MyRs1(i).Fields("Type").Value <> "OPENING" Then
                                        VarAdno = MyRs1(i).Fields("Type").Value & "-" & MyRs1(i).Fields("Sno").Value & " : " & MyRs1(i).Fields("Invno").Value
                                    Else
                                        VarAdno = CType(MyRs1(i).Fields("Invno").Value, String)
                                    End If
                                    VarDates = Format(CDate(MyRs1(i).Fields("Sdate").Value), "dd/MM/yy : " & Format(CDate(MyRs1(i).Fields("Invdate").Value), "dd/MM/yy"))
                                    VarStockSdate = Format(CDate(MyRs1(i).Fields("Sdate").Value), "dd/MM/yy")
                                    VarToday = Format(Date.Now, "dd/MM/yy")
                                    VarDaysValue = DateDiff("d", CDate(VarStockSdate), CDate(VarToday))
                                    VarDumpAmt = DateDiff("m", CDate(VarStockSdate), CDate(VarToday))
                                    VarDumpDays = Fix(Val(VarDumpAmt) / Val(P_Nc))
                                    VarDumpDays = Val(VarDumpDays)
                                    If VarDumpDays > 5 Then VarDumpDays = 5
                                    VarMonthCol = 12 + Val(VarDumpDays)
                                    VarCrossedAmt = 5
                                    Exit For
                                End If
                            Next
                            If VarCrossedAmt = 0 Then
                                For i = LBound(MyRs2) To UBound(MyRs2)
                                    MyRs2(i).MoveFirst()
                                    MyRs2(i).Find("Infocode Like '" & VarDisc & "'", 0, SearchDirectionEnum.adSearchForward)
                                    If Not MyRs2(i).EOF Then
                                        VarPurInvno = CType(MyRs2(i).Fields("Batchno").Value, String)
                                    End If
                                    If UCase(VarBatchno) = UCase(VarPurInvno) Then
                                        VarAdno = MyRs2(i).Fields("Invno").Value.ToString
                                        VarDates = Format(CDate(MyRs2(i).Fields("Sdate").Value), "dd/MM/yy : " & Format(CDate(MyRs2(i).Fields("Invdate").Value), "dd/MM/yy"))
                                        VarStockSdate = Format(CDate(MyRs2(i).Fields("Sdate").Value), "dd/MM/yy")
                                        VarToday = Format(Date.Now, "dd/MM/yy")
                                        VarDaysValue = DateDiff("d", CDate(VarStockSdate), CDate(VarToday))
                                        VarDumpAmt = DateDiff("m", CDate(VarStockSdate), CDate(VarToday))
                                        VarDumpDays = Fix(Val(VarDumpAmt) / Val(P_Nc))
                                        VarDumpDays = Val(VarDumpDays)
                                        If VarDumpDays > 5 Then VarDumpDays = 5
                                        VarMonthCol = 12 + Val(VarDumpDays)
                                        VarCrossedAmt = 5
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If
                End If

                myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 7, VarAdno)
                myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 8, VarDates)
                myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 9, Val(VarDaysValue))
                myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 10, "")
                myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 11, Val(myformObj.MSHFlexGrid1.get_TextMatrix(RowCount, 6)) * Val(myformObj.MSHFlexGrid1.get_TextMatrix(RowCount, 10)) / 100)
                myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 11, Format(Val(myformObj.MSHFlexGrid1.get_TextMatrix(RowCount, 11)), "########0.00"))

                '==== Adjustment Total =========
                total_clamt = Val(total_clamt) + Val(myformObj.MSHFlexGrid1.get_TextMatrix(RowCount, 11))
                tlclamt = Val(tlclamt) + Val(myformObj.MSHFlexGrid1.get_TextMatrix(RowCount, 11))
                dblGrandIntAmt = Val(dblGrandIntAmt) + Val(myformObj.MSHFlexGrid1.get_TextMatrix(RowCount, 11))

                If Val(VarMonthCol) > 11 Then
                    myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, VarMonthCol, Format(Val(myformObj.MSHFlexGrid1.get_TextMatrix(RowCount, 6)), "########0.00"))
                    myformObj.MSHFlexGrid1.set_ColData(VarMonthCol, 10)

                    varcomrate(VarDumpDays) = Val(varcomrate(VarDumpDays)) + Val(myformObj.MSHFlexGrid1.get_TextMatrix(RowCount, 6))
                    lclc1(VarDumpDays) = Val(lclc1(VarDumpDays)) + Val(myformObj.MSHFlexGrid1.get_TextMatrix(RowCount, 6))
                    varttlrate(VarDumpDays) = Val(varttlrate(VarDumpDays)) + Val(myformObj.MSHFlexGrid1.get_TextMatrix(RowCount, 6))
                End If
                vari = vari + 1
                pro_count = pro_count + 1

                MyRs.MoveNext()

            End While

            If pro_count > 1 Then
                RowCount = myformObj.MSHFlexGrid1.Rows
                myformObj.MSHFlexGrid1.Rows = RowCount + 1
                myformObj.MSHFlexGrid1.row = RowCount
                myformObj.MSHFlexGrid1.col = 0
                myformObj.MSHFlexGrid1.cellfontbold = True
                myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 0, "TOTAL : ")
                myformObj.MSHFlexGrid1.row = RowCount
                myformObj.MSHFlexGrid1.col = 6
                myformObj.MSHFlexGrid1.cellfontbold = True
                myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 6, Format(Val(varttlamt), "########0.00"))

                myformObj.MSHFlexGrid1.row = RowCount
                myformObj.MSHFlexGrid1.col = 11
                myformObj.MSHFlexGrid1.cellfontbold = True
                myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 11, Format(Val(total_clamt), "########0.00"))

                varor = 0
                For i = 12 To myformObj.MSHFlexGrid1.get_Cols - 1
                    myformObj.MSHFlexGrid1.row = RowCount
                    myformObj.MSHFlexGrid1.col = i
                    myformObj.MSHFlexGrid1.cellfontbold = True
                    myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, i, Format(Val(varcomrate(varor)), "########0.00"))
                    varor = varor + 1
                Next
            End If

            If PROD_LEVEL <> "" Then
                If vari > 1 Then
                    RowCount = myformObj.MSHFlexGrid1.Rows
                    myformObj.MSHFlexGrid1.Rows = RowCount + 1
                    myformObj.MSHFlexGrid1.row = RowCount
                    myformObj.MSHFlexGrid1.col = 0
                    myformObj.MSHFlexGrid1.cellfontbold = True
                    myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 0, "L TOTAL : ")
                    myformObj.MSHFlexGrid1.row = RowCount
                    myformObj.MSHFlexGrid1.col = 6
                    myformObj.MSHFlexGrid1.cellfontbold = True
                    myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 6, Format(Val(tlamt), "########0.00"))

                    myformObj.MSHFlexGrid1.row = RowCount
                    myformObj.MSHFlexGrid1.col = 11
                    myformObj.MSHFlexGrid1.cellfontbold = True
                    myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 11, Format(Val(tlclamt), "########0.00"))

                    varor = 0
                    For i = 12 To myformObj.MSHFlexGrid1.get_Cols - 1
                        myformObj.MSHFlexGrid1.row = RowCount
                        myformObj.MSHFlexGrid1.col = i
                        myformObj.MSHFlexGrid1.cellfontbold = True
                        myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, i, Format(Val(lclc1(varor)), "########0.00"))
                        varor = varor + 1
                    Next
                End If
            End If

            If lcnt > 1 Then
                RowCount = myformObj.MSHFlexGrid1.Rows
                myformObj.MSHFlexGrid1.Rows = RowCount + 1
                RowCount = myformObj.MSHFlexGrid1.Rows
                myformObj.MSHFlexGrid1.Rows = RowCount + 1
                myformObj.MSHFlexGrid1.row = RowCount
                myformObj.MSHFlexGrid1.col = 0
                myformObj.MSHFlexGrid1.cellbackColor = System.Drawing.Color.Yellow
                myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 0, "GRAND TOTAL : ")
                myformObj.MSHFlexGrid1.row = RowCount
                myformObj.MSHFlexGrid1.col = 6
                myformObj.MSHFlexGrid1.cellbackColor = System.Drawing.Color.Yellow
                myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 6, Format(Val(dblGrandAmt), "########0.00"))

                myformObj.MSHFlexGrid1.row = RowCount
                myformObj.MSHFlexGrid1.col = 11
                myformObj.MSHFlexGrid1.cellbackColor = System.Drawing.Color.Yellow
                myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, 11, Format(Val(dblGrandIntAmt), "########0.00"))

                varor = 0
                For i = 12 To myformObj.MSHFlexGrid1.get_Cols - 1
                    myformObj.MSHFlexGrid1.row = RowCount
                    myformObj.MSHFlexGrid1.col = i
                    myformObj.MSHFlexGrid1.cellbackColor = System.Drawing.Color.Yellow
                    myformObj.MSHFlexGrid1.set_TextMatrix(RowCount, i, Format(Val(varttlrate(varor)), "########0.00"))
                    varor = varor + 1
                Next
            End If
        End If

        If Not IsNothing(MyRs) Then
            If MyRs.State = 1 Then MyRs.Close()
            MyRs = Nothing
        End If

        If RSC > 0 Then
            For i = LBound(MyRs1) To UBound(MyRs1)
                MyRs1(i).Close()
                VarCn(i).Close()
            Next
        End If

        For i = myformObj.MSHFlexGrid1.get_Cols - 1 To 12 Step -1
            If myformObj.MSHFlexGrid1.get_ColData(i) = 10 Then
                Exit For
            End If
            myformObj.MSHFlexGrid1.set_Cols(myformObj.MSHFlexGrid1.get_Cols - 1)
        Next

        myformObj.MSHFlexGrid1.Rows = myformObj.MSHFlexGrid1.Rows + 1
        myformObj.MSHFlexGrid1.FixedRows = 1
        myformObj.MSHFlexGrid1.Row = 1
        myformObj.MSHFlexGrid1.Col = 0

        pmsCloseProcess(ProcessNo)

        WriteUserlog(myformObj.Text, Mid(myformObj.Label3.Text, 1, 200), constring, LoginOperator)

        myformObj = Nothing
        MyCn4.Close()
        MyRs = Nothing
        GC.Collect()
    End Sub

End Class
