Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports PmsEssGlobal.clsPmsErrorLog
Partial Public Class ReportEssNet
    ''' <summary>
    ''' Fills myform's MSHFlexGrid1 with batch-wise stock values for the rows chosen by qtype and an
    ''' optional product selection, adds product, level and grand totals, and writes a user log
    ''' entry. myform is late-bound and must expose Label3, MSHFlexGrid1, Text, Show and Hide;
    ''' letterformat 0 shows it with progress, any other value hides it.
    ''' </summary>
    Public Sub StockStatusEvaluationsub_G08022020(ByVal myform As Object, ByVal constring As String, ByVal qtype As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' A failing statement is skipped and the next one runs, so a failed open, query or field
        ' read leaves blank cells or unchanged sums instead of stopping the report.
        On Error Resume Next
        Dim errlog As New clsPmsErrorLog
        Dim conn As New ADODB.Connection
        conn.Open(constring)
        Dim Rcno, colindex, i, rptflg, rowcount, frowcount, processID, Gtquan As Integer, gtvalue As Double

        Dim sqlStr, LevelNo1, Totfld, bcode, companycode, companyname As String


        Dim gGrandQtyfree, gGranvalue, gGrandsaletotal, gGrandMRPtotal, gGrandNetrtotal, gGrandTraderatetotal, gGrandCounterRatetotal As Double
        ' OGrandNetQty is indexed by grid column, so OGrandNetQty(c) is the level subtotal printed
        ' in column c; only 6, 8, 10, 12, 14, 16 and 18 are used. values starts at index 1, and
        ' column i takes values(i + 1).
        Dim OGrandNetQty(20) As Double, values(21) As String
        Dim rs As New ADODB.Recordset
        Dim drup, drdwn, addamount, drup1, dramt, dramt1 As Double
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, System.Drawing.FontStyle.Bold)
        myform.Text = "||Stock Evaluation Report For All Batchwise||"
        ' The same label text is what WriteUserlog records at the end.
        myform.Label3.Text = "All Batchwise, Stock Evaluation  As On : " & Format(Date.Today, "dd/MM/yy")
        Dim title As String = "All Batchwise, Stock Evaluation  As On : " & Format(Date.Today, "dd/MM/yy")

        Dim SelectedProductText As String = NK_CHECK_LEVEL_DIALOG(constring)
        values(1) = "NO"
        values(2) = "PRODUCT NAME"
        values(3) = "PACKING"
        values(4) = "GROUP NAME"
        values(5) = BatchName(constring)
        values(6) = "EXP DATE"
        values(7) = "QTY"
        values(8) = "PUR RATE"
        values(9) = "PUR EVAL"
        values(10) = "SALE RATE"
        values(11) = "SALE EVAL"
        values(12) = "MRP"
        values(13) = "MRP EVAL"
        values(14) = "NET RATE"
        values(15) = "NET EVAL"
        values(16) = "TRADE RATE"
        values(17) = "TRADE EVAL"
        values(18) = "INST RATE"
        values(19) = "INST EVAL"
        values(20) = "PUR TAX"
        values(21) = "SALE TAX"


        With myform
            .MSHFlexGrid1.set_ColWidth(0, 1000)
            .MSHFlexGrid1.set_ColWidth(1, 3000)
            .MSHFlexGrid1.set_ColWidth(2, 2000)
            .MSHFlexGrid1.set_ColWidth(3, 2000)
            .MSHFlexGrid1.set_ColWidth(4, 1200)
            .MSHFlexGrid1.set_ColWidth(5, 1100)
            .MSHFlexGrid1.set_ColWidth(6, 1200)
            .MSHFlexGrid1.set_ColWidth(7, 1200)
            .MSHFlexGrid1.set_ColWidth(8, 1500)
            .MSHFlexGrid1.set_ColWidth(9, 1200)
            .MSHFlexGrid1.set_ColWidth(10, 1500)
            .MSHFlexGrid1.set_ColWidth(11, 1200)
            .MSHFlexGrid1.set_ColWidth(12, 1500)
            .MSHFlexGrid1.set_ColWidth(13, 1500)
            .MSHFlexGrid1.set_ColWidth(14, 1500)
            .MSHFlexGrid1.set_ColWidth(15, 1500)
            .MSHFlexGrid1.set_ColWidth(16, 1500)
            .MSHFlexGrid1.set_ColWidth(17, 1500)
            .MSHFlexGrid1.set_ColWidth(18, 1500)
            .MSHFlexGrid1.set_ColWidth(19, 1500)
            .MSHFlexGrid1.set_ColWidth(20, 1500)


            ' Row 0 is the fixed header and row 1 the first data row, matching rowcount = 1 below.
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.set_Cols(21)
            .MSHFlexGrid1.Fixedrows = 1
            For i = 0 To 20
                .MSHFlexGrid1.set_TextMatrix(0, i, values(i + 1))
            Next i
            ' Alignment 1 is left-center and 7 is right-center: text columns 0 to 5 and the tax
            ' columns 19 and 20 align left, quantity, rate and value columns 6 to 18 align right.
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
            .MSHFlexGrid1.set_ColAlignment(2, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(2, 1)
            .MSHFlexGrid1.set_ColAlignment(3, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(3, 1)
            .MSHFlexGrid1.set_ColAlignment(4, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(4, 1)
            .MSHFlexGrid1.set_ColAlignment(5, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(5, 1)
            .MSHFlexGrid1.set_ColAlignment(6, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
            .MSHFlexGrid1.set_ColAlignment(7, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(7, 7)
            .MSHFlexGrid1.set_ColAlignment(8, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(8, 7)
            .MSHFlexGrid1.set_ColAlignment(9, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(9, 7)
            .MSHFlexGrid1.set_ColAlignment(10, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(10, 7)
            .MSHFlexGrid1.set_ColAlignment(11, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(11, 7)
            .MSHFlexGrid1.set_ColAlignment(12, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(12, 7)
            .MSHFlexGrid1.set_ColAlignment(13, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(13, 7)
            .MSHFlexGrid1.set_ColAlignment(14, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(14, 7)
            .MSHFlexGrid1.set_ColAlignment(15, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(15, 7)
            .MSHFlexGrid1.set_ColAlignment(16, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(16, 7)
            .MSHFlexGrid1.set_ColAlignment(17, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(17, 7)
            .MSHFlexGrid1.set_ColAlignment(18, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(18, 7)
            .MSHFlexGrid1.set_ColAlignment(19, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(19, 1)
            .MSHFlexGrid1.set_ColAlignment(20, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(20, 1)
        End With


        ' rowcount is the next grid row to write. Every write is followed by rowcount + 1 and Rows
        ' + 1, keeping Rows equal to rowcount + 1 so the target row always exists.
        rowcount = 1

        ' A non-empty selection is placed inside IN( ) as it is, so it must already be a valid SQL
        ' list of pno1 values. Only this branch joins LEVELPRODUCTS and PRODLEVEL4 and returns
        ' SNAME.
        If SelectedProductText <> "" Then
            ' qtype picks the quantity filter: 1 is =0, 2 is <0, 3 is <=0, 4 is >0, 5 is >=0, 6
            ' has none, 7 joins the >=0 rows and the <0 rows. Only 1 to 7 build a query; any other
            ' value leaves sqlStr empty.
            If qtype = 7 Then
                ' Sorting by SNAME then pname keeps each level together and each product together
                ' within it; the level and product breaks in the loop depend on that order.
                sqlStr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName,PRODLEVEL4.SNAME " + _
               "FROM ((( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode)LEFT JOIN LEVELPRODUCTS ON LEVELPRODUCTS.PNO1=PRODUCT.PNO1) LEFT JOIN PRODLEVEL4 ON PRODLEVEL4.SNO=LEVELPRODUCTS.LEVELNO " + _
               "WHERE stock.quantity>=0 AND STOCK.PNO1 IN(" & SelectedProductText & ")   " + _
               " UNION ALL "
                ' The trailing ORDER BY sorts the whole union, so here the negative batches are
                ' interleaved with the others by SNAME and pname rather than listed after them.
                sqlStr = sqlStr + "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName,PRODLEVEL4.SNAME " + _
               "FROM ((( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode)LEFT JOIN LEVELPRODUCTS ON LEVELPRODUCTS.PNO1=PRODUCT.PNO1) LEFT JOIN PRODLEVEL4 ON PRODLEVEL4.SNO=LEVELPRODUCTS.LEVELNO " + _
               "WHERE stock.quantity<0 AND STOCK.PNO1 IN(" & SelectedProductText & ") order by PRODLEVEL4.SNAME,product.pname "
            ElseIf qtype = 6 Then
                sqlStr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName,PRODLEVEL4.SNAME " + _
               "FROM ((( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode)LEFT JOIN LEVELPRODUCTS ON LEVELPRODUCTS.PNO1=PRODUCT.PNO1) LEFT JOIN PRODLEVEL4 ON PRODLEVEL4.SNO=LEVELPRODUCTS.LEVELNO  WHERE STOCK.PNO1 IN(" & SelectedProductText & ") order by PRODLEVEL4.SNAME,product.pname"
            ElseIf qtype = 5 Then
                sqlStr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName,PRODLEVEL4.SNAME " + _
                  "FROM ((( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode)LEFT JOIN LEVELPRODUCTS ON LEVELPRODUCTS.PNO1=PRODUCT.PNO1) LEFT JOIN PRODLEVEL4 ON PRODLEVEL4.SNO=LEVELPRODUCTS.LEVELNO " + _
                  "WHERE stock.quantity>=0 AND STOCK.PNO1 IN(" & SelectedProductText & ")  order by PRODLEVEL4.SNAME,product.pname "
            ElseIf qtype = 4 Then
                sqlStr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName,PRODLEVEL4.SNAME " + _
               "FROM ((( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode)LEFT JOIN LEVELPRODUCTS ON LEVELPRODUCTS.PNO1=PRODUCT.PNO1) LEFT JOIN PRODLEVEL4 ON PRODLEVEL4.SNO=LEVELPRODUCTS.LEVELNO " + _
               "WHERE stock.quantity>0 AND STOCK.PNO1 IN(" & SelectedProductText & ")  order by PRODLEVEL4.SNAME,product.pname"
            ElseIf qtype = 3 Then
                sqlStr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName,PRODLEVEL4.SNAME " + _
                          "FROM ((( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode)LEFT JOIN LEVELPRODUCTS ON LEVELPRODUCTS.PNO1=PRODUCT.PNO1) LEFT JOIN PRODLEVEL4 ON PRODLEVEL4.SNO=LEVELPRODUCTS.LEVELNO " + _
                          "WHERE stock.quantity<=0 AND STOCK.PNO1 IN(" & SelectedProductText & ") order by PRODLEVEL4.SNAME,product.pname"
            ElseIf qtype = 2 Then
                sqlStr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName,PRODLEVEL4.SNAME " + _
                          "FROM ((( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode)LEFT JOIN LEVELPRODUCTS ON LEVELPRODUCTS.PNO1=PRODUCT.PNO1) LEFT JOIN PRODLEVEL4 ON PRODLEVEL4.SNO=LEVELPRODUCTS.LEVELNO " + _
                          "WHERE stock.quantity<0 AND STOCK.PNO1 IN(" & SelectedProductText & ") order by PRODLEVEL4.SNAME,product.pname"
            ElseIf qtype = 1 Then
                sqlStr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName,PRODLEVEL4.SNAME " + _
                          "FROM ((( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode)LEFT JOIN LEVELPRODUCTS ON LEVELPRODUCTS.PNO1=PRODUCT.PNO1) LEFT JOIN PRODLEVEL4 ON PRODLEVEL4.SNO=LEVELPRODUCTS.LEVELNO " + _
                          "WHERE stock.quantity=0 AND STOCK.PNO1 IN(" & SelectedProductText & ")  order by PRODLEVEL4.SNAME,product.pname"

            End If

        Else
            If qtype = 7 Then
                ' Without a selection the rows are sorted by pname only, which keeps each
                ' product's batches together for the product break.
                sqlStr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName " + _
                "FROM ( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode " + _
                "WHERE stock.quantity>=0  order by product.pname "
                sqlStr = sqlStr + " UNION ALL " + _
                " SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName " + _
                "FROM ( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode " + _
                "WHERE stock.quantity<0  order by product.pname"
            ElseIf qtype = 6 Then
                ' A WHERE on a stock column drops products that have no stock row despite the LEFT
                ' JOIN. Only this query has no such condition, so it also lists products without
                ' stock, with NULL batch, rates and quantity.
                sqlStr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName " + _
                "FROM ( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode  order by product.pname"
            ElseIf qtype = 5 Then
                sqlStr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName " + _
                  "FROM ( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode " + _
                  "WHERE stock.quantity>=0  order by product.pname"
            ElseIf qtype = 4 Then
                sqlStr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName " + _
                 "FROM ( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode " + _
                    "WHERE stock.quantity>0  order by product.pname"

            ElseIf qtype = 3 Then
                sqlStr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName " + _
                          "FROM ( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode " + _
                          "WHERE stock.quantity<=0  order by product.pname"
            ElseIf qtype = 2 Then
                sqlStr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName " + _
                         "FROM ( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode " + _
                         "WHERE stock.quantity<0  order by product.pname"

            ElseIf qtype = 1 Then
                sqlStr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName " + _
                         "FROM ( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode " + _
                         "WHERE stock.quantity=0  order by product.pname"
            End If
        End If

        rs = Nothing
        rs = New ADODB.Recordset
        ' A static cursor is opened so that RecordCount and AbsolutePosition, used below for the
        ' empty check and the progress window, return real values; a forward-only cursor reports
        ' RecordCount as -1.
        rs.Open(sqlStr, conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

        ' On an empty result the loop is skipped and the report still ends with a G TOTAL : 0 row
        ' of zero sums.
        If rs.RecordCount > 0 Then rs.MoveFirst()

        Do While rs.EOF = False
            ' Progress is shown only with letterformat 0, when the form is visible; otherwise
            ' frowcount stays 0 and that value reaches pmsCloseProcess at the end.
            If letterformat = 0 Then
                Rcno = Rcno + 1
                ' AbsolutePosition is 1-based, so the first record opens the progress window and
                ' every later record reports to it.
                Rcno = rs.AbsolutePosition

                processID = Rcno
                title = "Stock Evaluation All BatchWise"
                If Val(processID) = 1 Then
                    frowcount = pmsSetProcess("Please Wait !!! Preparing Report.....", title)
                Else
                    ' When pmsProcessStatus returns True the routine returns at once: the grid
                    ' keeps the rows written so far, the recordset and connection are closed
                    ' (pmsProcessStatus has ended the progress window), and no totals or user
                    ' log entry follow.
                    If pmsProcessStatus(frowcount, title) Then
                        rs.Close()
                        conn.Close()
                        Exit Sub
                    End If
                End If
            End If
            ' SNAME exists only in the selection queries, so the level grouping must stay inside
            ' this check.
            If SelectedProductText <> "" Then


                LevelNo1 = rs.Fields("Sname").Value

                ' A change of SNAME closes the previous level with an L TOTAL row and opens a
                ' yellow heading row for the new one. Totfld starts as Nothing, which compares
                ' equal to an empty string, so the first record opens a heading unless its SNAME
                ' is empty.
                If LevelNo1 <> Totfld Then
                    ' The previous product's TOTAL row is written before its level closes, so it
                    ' stays in that level; colindex is then cleared so it is not written again.
                    If colindex > 1 Then
                        With myform
                            SK_StockEvaluationProductTotal(.MSHFlexGrid1, rowcount, colindex, 6, addamount, 8, dramt, drdwn, dramt1, gtvalue, drup, drup1)
                            rowcount = rowcount + 1
                            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        End With
                        colindex = 0
                    End If
                    ' rptflg counts every detail row written so far and is never reset, so it is
                    ' 0 only before the first record, when no level is open yet.
                    If rptflg > 0 Then
                        With myform
                            ' CellFontBold applies to the current cell, so Row and Col are set
                            ' before each bold flag; TextMatrix writes by index and does not move
                            ' the current cell.
                            .mshflexgrid1.row = rowcount
                            .mshflexgrid1.col = 1
                            .mshflexgrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(rowcount, 1, "L TOTAL : ")
                            .mshflexgrid1.row = rowcount
                            .mshflexgrid1.col = 6
                            .mshflexgrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(rowcount, 6, Format(OGrandNetQty(6), "#######0.0"))
                            .mshflexgrid1.row = rowcount
                            .mshflexgrid1.col = 8
                            .mshflexgrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(rowcount, 8, Format(OGrandNetQty(8), "########0.00"))
                            .mshflexgrid1.row = rowcount
                            .mshflexgrid1.col = 10
                            .mshflexgrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(rowcount, 10, Format(OGrandNetQty(10), "########0.00"))
                            .mshflexgrid1.row = rowcount
                            .mshflexgrid1.col = 12
                            .mshflexgrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(rowcount, 12, Format(OGrandNetQty(12), "########0.00"))
                            .mshflexgrid1.row = rowcount
                            .mshflexgrid1.col = 14
                            .mshflexgrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(rowcount, 14, Format(OGrandNetQty(14), "########0.00"))
                            .mshflexgrid1.row = rowcount
                            .mshflexgrid1.col = 16
                            .mshflexgrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(rowcount, 16, Format(OGrandNetQty(16), "########0.00"))
                            .mshflexgrid1.row = rowcount
                            .mshflexgrid1.col = 18
                            .mshflexgrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(rowcount, 18, Format(OGrandNetQty(18), "########0.00"))

                            rowcount = rowcount + 1
                            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1

                        End With
                    End If
                    ' Level sums are cleared after the old L TOTAL row is written and before the
                    ' new level's first row is added.
                    OGrandNetQty(6) = 0
                    OGrandNetQty(8) = 0
                    OGrandNetQty(10) = 0
                    OGrandNetQty(12) = 0
                    OGrandNetQty(14) = 0
                    OGrandNetQty(16) = 0
                    OGrandNetQty(18) = 0


                    myform.MSHFlexGrid1.Row = rowcount
                    myform.MSHFlexGrid1.Col = 1
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(rowcount, 1, LevelNo1)
                    rowcount = rowcount + 1
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                End If

                ' Keeps the current level name for the next record's comparison.
                Totfld = rs.Fields("Sname").Value

            End If

            ' Holds the product name; bcode holds the previous record's name.
            companycode = rs.Fields("pname").Value
            ' The product break compares trimmed pname, not pno1, so two products with the same
            ' name that sort next to each other fall into one block, with one TOTAL row and one
            ' count in Gtquan.
            If (LTrim(RTrim(companycode)) <> LTrim(RTrim(bcode))) Then
                ' colindex is the batch count of the product just finished. A TOTAL row is written
                ' only for two or more batches, since a single batch row already shows its own
                ' values; it is 0 before the first product.
                If colindex > 1 Then

                    With myform
                        .mshflexgrid1.row = rowcount
                        .mshflexgrid1.col = 3
                        .mshflexgrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(rowcount, 3, "TOTAL : " & colindex)
                        .mshflexgrid1.row = rowcount
                        .mshflexgrid1.col = 6
                        .mshflexgrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(rowcount, 6, Format(addamount, "#######0.0"))
                        .mshflexgrid1.row = rowcount
                        .mshflexgrid1.col = 8
                        .mshflexgrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(rowcount, 8, Format(dramt, "########0.00"))
                        .mshflexgrid1.row = rowcount
                        .mshflexgrid1.col = 10
                        .mshflexgrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(rowcount, 10, Format(drdwn, "########0.00"))
                        .mshflexgrid1.row = rowcount
                        .mshflexgrid1.col = 12
                        .mshflexgrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(rowcount, 12, Format(dramt1, "########0.00"))
                        .mshflexgrid1.row = rowcount
                        .mshflexgrid1.col = 14
                        .mshflexgrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(rowcount, 14, Format(gtvalue, "########0.00"))
                        .mshflexgrid1.row = rowcount
                        .mshflexgrid1.col = 16
                        .mshflexgrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(rowcount, 16, Format(drup, "########0.00"))
                        .mshflexgrid1.row = rowcount
                        .mshflexgrid1.col = 18
                        .mshflexgrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(rowcount, 18, Format(drup1, "########0.00"))
                        rowcount = rowcount + 1
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1

                    End With

                End If

                ' Number, name, packing and group are written only on a product's first batch row;
                ' later batches leave columns 0 to 3 blank, and column 0 shows the first row's
                ' pno1.
                myform.MSHFlexGrid1.set_TextMatrix(rowcount, 0, rs.Fields("pno1").Value)
                myform.MSHFlexGrid1.set_TextMatrix(rowcount, 1, rs.Fields("pname").Value)
                myform.MSHFlexGrid1.set_TextMatrix(rowcount, 2, rs.Fields("pack1").Value & " X " & rs.Fields("pack2").Value)
                myform.MSHFlexGrid1.set_TextMatrix(rowcount, 3, rs.Fields("groupname").Value)

                ' Per-product sums by grid column: addamount 6, dramt 8, drdwn 10, dramt1 12,
                ' gtvalue 14, drup 16, drup1 18. They are cleared only after the previous
                ' product's TOTAL row has used them.
                colindex = 0
                addamount = 0
                dramt = 0
                drdwn = 0
                dramt1 = 0
                gtvalue = 0
                drup = 0
                drup1 = 0
                ' Gtquan counts product blocks, not batches, and is shown in the G TOTAL row.
                Gtquan = Gtquan + 1
            End If

            myform.MSHFlexGrid1.set_TextMatrix(rowcount, 4, rs.Fields("batchno").Value)
            ' Expiry stays blank when NULL.
            If Not IsDBNull(rs.Fields("expdate").Value) Then myform.MSHFlexGrid1.set_TextMatrix(rowcount, 5, Format(rs.Fields("expdate").Value, "dd/MM/yy"))

            ' Detail quantity shows up to three decimals while total rows show one; batches of
            ' 1.04 and 1 appear as 1.04 and 1.0 and total 2.0.
            If Not IsDBNull(rs.Fields("quantity").Value) Then myform.MSHFlexGrid1.set_TextMatrix(rowcount, 6, Format(rs.Fields("quantity").Value, "########0.0##"))
            If Not IsDBNull(rs.Fields("purchaserate").Value) Then myform.MSHFlexGrid1.set_TextMatrix(rowcount, 7, DecimalUpto24Num(rs.Fields("purchaserate").Value))
            ' salerate, traderate, netrate and instrate come from the query as 0 when NULL, so
            ' only purchaserate, mrp and quantity can be NULL here. Purchase value is written only
            ' when both its inputs are present; qty 12 at rate 4.5 gives 54.00.
            If Not IsDBNull(rs.Fields("purchaserate").Value) And Not IsDBNull(rs.Fields("quantity").Value) Then myform.MSHFlexGrid1.set_TextMatrix(rowcount, 8, Format(rs.Fields("purchaserate").Value * rs.Fields("quantity").Value, "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(rowcount, 9, DecimalUpto24Num(rs.Fields("salerate").Value))
            myform.MSHFlexGrid1.set_TextMatrix(rowcount, 10, Format(rs.Fields("salerate").Value * rs.Fields("quantity").Value, "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(rowcount, 11, Format(rs.Fields("mrp").Value, "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(rowcount, 12, Format(rs.Fields("mrp").Value * rs.Fields("quantity").Value, "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(rowcount, 13, Format(Val(rs.Fields("netrate").Value), "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(rowcount, 14, Format(Val(rs.Fields("netrate").Value) * rs.Fields("quantity").Value, "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(rowcount, 15, DecimalUpto24Num(rs.Fields("traderate").Value))
            myform.MSHFlexGrid1.set_TextMatrix(rowcount, 16, Format(rs.Fields("traderate").Value * rs.Fields("quantity").Value, "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(rowcount, 17, DecimalUpto24Num(rs.Fields("instrate").Value))
            myform.MSHFlexGrid1.set_TextMatrix(rowcount, 18, Format(rs.Fields("instrate").Value * rs.Fields("quantity").Value, "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(rowcount, 19, rs.Fields("purchasetax").Value)
            myform.MSHFlexGrid1.set_TextMatrix(rowcount, 20, rs.Fields("saletax").Value)
            companyname = CStr(rs.Fields("CompanyName").Value)
            bcode = CStr(rs.Fields("pname").Value)

            colindex = colindex + 1

            ' Each value is added at three levels: the grand sums, the product sums and the level
            ' sums in OGrandNetQty; all three must change together for the totals to agree.
            gGrandQtyfree = gGrandQtyfree + Val(rs.Fields("quantity").Value)
            addamount = addamount + Val(rs.Fields("quantity").Value)
            OGrandNetQty(6) = OGrandNetQty(6) + Val(rs.Fields("quantity").Value)

            If Not IsDBNull(rs.Fields("purchaserate").Value) And Not IsDBNull(rs.Fields("quantity").Value) Then gGranvalue = gGranvalue + Val(rs.Fields("purchaserate").Value * rs.Fields("quantity").Value)
            If Not IsDBNull(rs.Fields("purchaserate").Value) And Not IsDBNull(rs.Fields("quantity").Value) Then dramt = dramt + Val(rs.Fields("purchaserate").Value * rs.Fields("quantity").Value)
            If Not IsDBNull(rs.Fields("purchaserate").Value) And Not IsDBNull(rs.Fields("quantity").Value) Then OGrandNetQty(8) = OGrandNetQty(8) + Val(rs.Fields("purchaserate").Value * rs.Fields("quantity").Value)

            gGrandsaletotal = gGrandsaletotal + Val(rs.Fields("salerate").Value * rs.Fields("quantity").Value)
            drdwn = drdwn + Val(rs.Fields("salerate").Value * rs.Fields("quantity").Value)
            OGrandNetQty(10) = OGrandNetQty(10) + Val(rs.Fields("salerate").Value * rs.Fields("quantity").Value)

            gGrandMRPtotal = gGrandMRPtotal + Val(rs.Fields("mrp").Value * rs.Fields("quantity").Value)
            dramt1 = dramt1 + Val(rs.Fields("mrp").Value * rs.Fields("quantity").Value)
            OGrandNetQty(12) = OGrandNetQty(12) + Val(rs.Fields("mrp").Value * rs.Fields("quantity").Value)


            ' Net value is rounded to two decimals through Format and Val before it is added, so
            ' net subtotals equal the sum of the displayed cells, while the other value columns
            ' add unrounded products. Example: three batches of qty 1 at rate 0.004 show 0.00
            ' each; the net total is 0.00, but the same rows in the sale column total 0.012, shown
            ' as 0.01.
            gGrandNetrtotal = gGrandNetrtotal + Val(Format(Val(rs.Fields("netrate").Value) * rs.Fields("quantity").Value, "########0.00"))
            gtvalue = gtvalue + Val(Format(Val(rs.Fields("netrate").Value) * rs.Fields("quantity").Value, "########0.00"))
            OGrandNetQty(14) = OGrandNetQty(14) + Val(Format(Val(rs.Fields("netrate").Value) * rs.Fields("quantity").Value, "########0.00"))

            gGrandTraderatetotal = gGrandTraderatetotal + Val(rs.Fields("traderate").Value * rs.Fields("quantity").Value)
            drup = drup + Val(rs.Fields("traderate").Value * rs.Fields("quantity").Value)
            OGrandNetQty(16) = OGrandNetQty(16) + Val(rs.Fields("traderate").Value * rs.Fields("quantity").Value)


            gGrandCounterRatetotal = gGrandCounterRatetotal + Val(rs.Fields("instrate").Value * rs.Fields("quantity").Value)
            drup1 = drup1 + Val(rs.Fields("instrate").Value * rs.Fields("quantity").Value)
            OGrandNetQty(18) = OGrandNetQty(18) + Val(rs.Fields("instrate").Value * rs.Fields("quantity").Value)

            rptflg = rptflg + 1

            rowcount = rowcount + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

            rs.MoveNext()
        Loop

        ' Product totals are written only when the next product starts, so the last product's
        ' TOTAL row has to be written here after the loop.
        If colindex > 1 Then
            With myform
                .mshflexgrid1.row = rowcount
                .mshflexgrid1.col = 3
                .mshflexgrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(rowcount, 3, "TOTAL : " & colindex)
                .mshflexgrid1.row = rowcount
                .mshflexgrid1.col = 6
                .mshflexgrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(rowcount, 6, Format(addamount, "#######0.0"))
                .mshflexgrid1.row = rowcount
                .mshflexgrid1.col = 8
                .mshflexgrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(rowcount, 8, Format(dramt, "########0.00"))
                .mshflexgrid1.row = rowcount
                .mshflexgrid1.col = 10
                .mshflexgrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(rowcount, 10, Format(drdwn, "########0.00"))
                .mshflexgrid1.row = rowcount
                .mshflexgrid1.col = 12
                .mshflexgrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(rowcount, 12, Format(dramt1, "########0.00"))
                .mshflexgrid1.row = rowcount
                .mshflexgrid1.col = 14
                .mshflexgrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(rowcount, 14, Format(gtvalue, "########0.00"))
                .mshflexgrid1.row = rowcount
                .mshflexgrid1.col = 16
                .mshflexgrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(rowcount, 16, Format(drup, "########0.00"))
                .mshflexgrid1.row = rowcount
                .mshflexgrid1.col = 18
                .mshflexgrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(rowcount, 18, Format(drup1, "########0.00"))
                rowcount = rowcount + 1
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1

            End With

        End If

        ' The last level's L TOTAL row is likewise written only here, once any row was written.
        If SelectedProductText <> "" Then
            If rptflg > 0 Then
                With myform
                    .mshflexgrid1.row = rowcount
                    .mshflexgrid1.col = 1
                    .mshflexgrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(rowcount, 1, "L TOTAL : ")

                    .mshflexgrid1.row = rowcount
                    .mshflexgrid1.col = 6
                    .mshflexgrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(rowcount, 6, Format(OGrandNetQty(6), "#######0.0"))

                    .mshflexgrid1.row = rowcount
                    .mshflexgrid1.col = 8
                    .mshflexgrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(rowcount, 8, Format(OGrandNetQty(8), "########0.00"))

                    .mshflexgrid1.row = rowcount
                    .mshflexgrid1.col = 10
                    .mshflexgrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(rowcount, 10, Format(OGrandNetQty(10), "########0.00"))

                    .mshflexgrid1.row = rowcount
                    .mshflexgrid1.col = 12
                    .mshflexgrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(rowcount, 12, Format(OGrandNetQty(12), "########0.00"))

                    .mshflexgrid1.row = rowcount
                    .mshflexgrid1.col = 14
                    .mshflexgrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(rowcount, 14, Format(OGrandNetQty(14), "########0.00"))

                    .mshflexgrid1.row = rowcount
                    .mshflexgrid1.col = 16
                    .mshflexgrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(rowcount, 16, Format(OGrandNetQty(16), "########0.00"))

                    .mshflexgrid1.row = rowcount
                    .mshflexgrid1.col = 18
                    .mshflexgrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(rowcount, 18, Format(OGrandNetQty(18), "########0.00"))
                    rowcount = rowcount + 1
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1

                End With


            End If

            OGrandNetQty(6) = 0
            OGrandNetQty(8) = 0
            OGrandNetQty(10) = 0
            OGrandNetQty(12) = 0
            OGrandNetQty(14) = 0
            OGrandNetQty(16) = 0
            OGrandNetQty(18) = 0
        End If

        If Not IsNothing(rs) Then
            If rs.State = 1 Then rs.Close()
            rs = Nothing
        End If

        ' Leaves one blank row between the last subtotal and the grand total.
        rowcount = rowcount + 1
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1


        ' The grand total row carries the product count in column 1 and the grand sums in the
        ' value columns, highlighted like level headings.
        myform.MSHFlexGrid1.Row = rowcount
        myform.MSHFlexGrid1.Col = 1
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(rowcount, 1, "G TOTAL : " & Gtquan)

        myform.MSHFlexGrid1.Row = rowcount
        myform.MSHFlexGrid1.Col = 6
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(rowcount, 6, Format(gGrandQtyfree, "#######0.0"))

        myform.MSHFlexGrid1.Row = rowcount
        myform.MSHFlexGrid1.Col = 8
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(rowcount, 8, Format(gGranvalue, "########0.00"))

        myform.MSHFlexGrid1.Row = rowcount
        myform.MSHFlexGrid1.Col = 10
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(rowcount, 10, Format(gGrandsaletotal, "########0.00"))

        myform.MSHFlexGrid1.Row = rowcount
        myform.MSHFlexGrid1.Col = 12
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(rowcount, 12, Format(gGrandMRPtotal, "########0.00"))

        myform.MSHFlexGrid1.Row = rowcount
        myform.MSHFlexGrid1.Col = 14
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(rowcount, 14, Format(gGrandNetrtotal, "########0.00"))

        myform.MSHFlexGrid1.Row = rowcount
        myform.MSHFlexGrid1.Col = 16
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(rowcount, 16, Format(gGrandTraderatetotal, "########0.00"))

        myform.MSHFlexGrid1.Row = rowcount
        myform.MSHFlexGrid1.Col = 18
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(rowcount, 18, Format(gGrandCounterRatetotal, "########0.00"))

        rowcount = rowcount + 1
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1


        Call pmsCloseProcess(frowcount)
        ' The log entry takes the form caption and at most the first 200 characters of Label3.
        Call WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        ' Setting the ByVal parameter to Nothing clears only the local reference; the caller's
        ' form is not affected.
        myform = Nothing
        conn.Close()
        rs = Nothing
        System.GC.Collect()
    End Sub


End Class
