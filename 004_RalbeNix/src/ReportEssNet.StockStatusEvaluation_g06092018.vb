Option Strict Off
Option Explicit On

Imports ADODB
Imports PmsEssNet.SkPrint
Partial Public Class ReportEssNet

    Public Function StockStatusEvaluation_g06092018(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, _
                                      ByVal cddt1 As Date, ByVal cddt2 As Date, _
                                      ByVal DispStack As Object, _
                                      ByVal DispRecord(,) As Object, ByVal LoginOperator As String, _
                                      Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", _
                                      Optional ByVal letterformat As Integer = 0) As Object

        Dim I As Integer

        ' Every run-time error from here on is skipped and execution goes on at the next
        ' statement, so a failing query, cast or grid call leaves the report partly filled instead
        ' of stopping the function.
        On Error Resume Next
        ' Clearing rows and columns first drops whatever the grid held from an earlier report
        ' before the new layout is built.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        Dim SelectedStrid As Integer
        Dim RowPosition As Integer
        Dim counter As Integer
        Dim processid As Integer
        Dim processIdentifier As Integer
        Dim Tot_Rec As Integer
        Dim RZ2 As Integer
        Dim RZ3 As Integer

        Dim rptcaption As String
        Dim retItemStr As String
        Dim Str7 As String
        Dim CategoryGr As String
        Dim Tmpstr As String
        Dim LitemGr As String
        Dim ProductGr As String
        Dim PreCustomersCountry As String
        Dim Qrystr As String

        Dim totrval As Double
        Dim rSumQty As Double
        Dim rval As Double
        Dim PoPrate As Double
        Dim Summrp As Double
        Dim HpurchaseTotal As Double
        Dim HpurchasevatTotal As Double
        Dim Z2 As Double
        Dim omrp As Double
        Dim onetrate As Double
        Dim GrandMrp As Double
        Dim Z1 As Double
        Dim HSalesTotal As Double
        Dim HSalesVatTotal As Double

        Dim rqtyarr(20) As Double
        Dim GrpTitles(21) As String

        ' formName is the same object as myform, typed Object, so every grid and label member is
        ' bound by name at run time. That is why spellings such as mshflexgrid1 and MSHFlexGrid1
        ' reach the same control.
        Dim formName As Object = myform
        Dim connstr As New ADODB.Connection
        Dim ssql As New ADODB.Recordset

        connstr.Open(constring)

        retItemStr = "|SL|POSITIVE STOCK,NEGATIVE STOCK,ZERO STOCK"
        Dim trancol, tranTemp As String
        trancol = "SELECT TYPE"
        tranTemp = "1"
        Dim tranTemp2 As String = "3000"
        rptcaption = "Select Stock Wise Report"
        ' The three choices are offered in the order positive, negative, zero, and that order
        ' fixes which dialog grid row stands for which choice.
        Call Sk_LoadCusparty(retItemStr, 1, trancol, tranTemp2, tranTemp, 1, connstr, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, rptcaption, "", "", False)
        ' Rows 1, 2 and 3 of the dialog grid hold 1 when positive, negative or zero stock is
        ' ticked. SelectedStrid adds 4 for positive, 2 for negative and 1 for zero, so positive
        ' plus zero gives 4 + 1 = 5 and all three give 7.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            Exit Function
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
                    SelectedStrid = 7
                Else
                    SelectedStrid = 6
                End If
            ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
                SelectedStrid = 5
            Else
                SelectedStrid = 4
            End If
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
                SelectedStrid = 3
            Else
                SelectedStrid = 2
            End If
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
            SelectedStrid = 1
        Else
            ' With nothing ticked the report falls back to 7, the same as ticking all three.
            ' SelectedStrid is therefore always between 1 and 7, and one of the query branches
            ' below always sets Qrystr.
            SelectedStrid = 7
        End If
        ' A non-empty result is pasted straight into IN ( ) in the queries, so it has to be a
        ' comma-separated list of product numbers in SQL form. An empty result selects the queries
        ' without product levels.
        Str7 = NK_CHECK_LEVEL_DIALOG(constring)


        ' GrpTitles is filled from index 1 while grid columns start at 0. The header loop below
        ' shifts by one, and index 0 is never used.
        GrpTitles(1) = "NO"
        GrpTitles(2) = "NAME"
        GrpTitles(3) = "PACKING"
        GrpTitles(4) = "GROUP NAME"
        GrpTitles(5) = BatchName(constring)
        GrpTitles(6) = "EXP DATE"
        GrpTitles(7) = "QTY"
        GrpTitles(8) = "PUR RATE"
        GrpTitles(9) = "PUR EVAL"
        GrpTitles(10) = "SALE RATE"
        GrpTitles(11) = "SALE EVAL"
        GrpTitles(12) = "MRP"
        GrpTitles(13) = "MRP EVAL"
        GrpTitles(14) = "NET RATE"
        GrpTitles(15) = "NET EVAL"
        GrpTitles(16) = "TRADE RATE"
        GrpTitles(17) = "TRADE EVAL"
        GrpTitles(18) = "INST RATE"
        GrpTitles(19) = "INST EVAL"
        GrpTitles(20) = "PUR TAX"
        GrpTitles(21) = "SALE TAX"


        formName.MSHFlexGrid1.set_ColWidth(0, 1000)
        formName.MSHFlexGrid1.set_ColWidth(1, 3000)
        formName.MSHFlexGrid1.set_ColWidth(2, 2000)
        formName.MSHFlexGrid1.set_ColWidth(3, 2000)
        formName.MSHFlexGrid1.set_ColWidth(4, 1200)
        formName.MSHFlexGrid1.set_ColWidth(5, 1500)
        formName.MSHFlexGrid1.set_ColWidth(6, 1200)
        formName.MSHFlexGrid1.set_ColWidth(7, 1200)
        formName.MSHFlexGrid1.set_ColWidth(8, 1500)
        formName.MSHFlexGrid1.set_ColWidth(9, 1200)
        formName.MSHFlexGrid1.set_ColWidth(10, 1500)
        formName.MSHFlexGrid1.set_ColWidth(11, 1200)
        formName.MSHFlexGrid1.set_ColWidth(12, 1500)
        formName.MSHFlexGrid1.set_ColWidth(13, 1500)
        formName.MSHFlexGrid1.set_ColWidth(14, 1500)
        formName.MSHFlexGrid1.set_ColWidth(15, 1500)
        formName.MSHFlexGrid1.set_ColWidth(16, 1500)
        formName.MSHFlexGrid1.set_ColWidth(17, 1500)
        formName.MSHFlexGrid1.set_ColWidth(18, 1500)
        formName.MSHFlexGrid1.set_ColWidth(19, 1500)
        formName.MSHFlexGrid1.set_ColWidth(20, 1500)

        ' Row 0 is the header and row 1 is the first data row. From here on Rows is kept at
        ' RowPosition + 1: every step of RowPosition is paired with adding one grid row, so the
        ' row about to be written always exists.
        formName.MSHFlexGrid1.Rows = 2
        formName.MSHFlexGrid1.set_Cols(21) ' 20 + 1

        formName.MSHFlexGrid1.FixedCols = 0
        formName.MSHFlexGrid1.Fixedrows = 1

        For I = 0 To 20
            formName.MSHFlexGrid1.set_TextMatrix(0, I, GrpTitles(I + 1))
        Next


        ' Alignment 1 is left-centre and 7 is right-centre in the flex grid. Text columns 0 to 5
        ' and the tax columns 19 and 20 sit left; the quantity, rate and value columns 6 to 18 sit
        ' right.
        formName.MSHFlexGrid1.set_ColAlignment(0, 1)
        formName.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
        formName.MSHFlexGrid1.set_ColAlignment(1, 1)
        formName.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
        formName.MSHFlexGrid1.set_ColAlignment(2, 1)
        formName.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
        formName.MSHFlexGrid1.set_ColAlignment(3, 1)
        formName.MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
        formName.MSHFlexGrid1.set_ColAlignment(4, 1)
        formName.MSHFlexGrid1.set_ColAlignmentfixed(4, 1)
        formName.MSHFlexGrid1.set_ColAlignment(5, 1)
        formName.MSHFlexGrid1.set_ColAlignmentfixed(5, 1)
        formName.MSHFlexGrid1.set_ColAlignment(6, 7)
        formName.MSHFlexGrid1.set_ColAlignmentfixed(6, 7)
        formName.MSHFlexGrid1.set_ColAlignment(7, 7)
        formName.MSHFlexGrid1.set_ColAlignmentfixed(7, 7)
        formName.MSHFlexGrid1.set_ColAlignment(8, 7)
        formName.MSHFlexGrid1.set_ColAlignmentfixed(8, 7)
        formName.MSHFlexGrid1.set_ColAlignment(9, 7)
        formName.MSHFlexGrid1.set_ColAlignmentfixed(9, 7)
        formName.MSHFlexGrid1.set_ColAlignment(10, 7)
        formName.MSHFlexGrid1.set_ColAlignmentfixed(10, 7)
        formName.MSHFlexGrid1.set_ColAlignment(11, 7)
        formName.MSHFlexGrid1.set_ColAlignmentfixed(11, 7)
        formName.MSHFlexGrid1.set_ColAlignment(12, 7)
        formName.MSHFlexGrid1.set_ColAlignmentfixed(12, 7)
        formName.MSHFlexGrid1.set_ColAlignment(13, 7)
        formName.MSHFlexGrid1.set_ColAlignmentfixed(13, 7)
        formName.MSHFlexGrid1.set_ColAlignment(14, 7)
        formName.MSHFlexGrid1.set_ColAlignmentfixed(14, 7)

        formName.MSHFlexGrid1.set_ColAlignment(15, 7)
        formName.MSHFlexGrid1.set_ColAlignmentfixed(15, 7)
        formName.MSHFlexGrid1.set_ColAlignment(16, 7)
        formName.MSHFlexGrid1.set_ColAlignmentfixed(16, 7)
        formName.MSHFlexGrid1.set_ColAlignment(17, 7)
        formName.MSHFlexGrid1.set_ColAlignmentfixed(17, 7)
        formName.MSHFlexGrid1.set_ColAlignment(18, 7)
        formName.MSHFlexGrid1.set_ColAlignmentfixed(18, 7)
        formName.MSHFlexGrid1.set_ColAlignment(19, 1)
        formName.MSHFlexGrid1.set_ColAlignmentfixed(19, 1)
        formName.MSHFlexGrid1.set_ColAlignment(20, 1)
        formName.MSHFlexGrid1.set_ColAlignmentfixed(20, 1)

        formName.Label3.Font = New System.Drawing.Font(formName.Label3.Font.Name.ToString, formName.Label3.Font.Size, System.Drawing.FontStyle.Bold)
        formName.Text = "Stock Evaluation Report For All Company"
        formName.Label3.Text = "Stock Evaluation All Batchwise As On " & Format(Date.Today, "dd/MM/yy")
        rptcaption = "Stock Evaluation All Batchwise As On " & Format(Date.Today, "dd/MM/yy")
        ' A non-zero letterformat builds the grid on a hidden form and also skips the progress
        ' window inside the loop.
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        RowPosition = 1


        ' With a product list, each query joins the level tables and sorts by level name before
        ' product name, which the level headers and L Total rows in the loop depend on. Without it
        ' there is no SNAME column and the level block in the loop is skipped.
        If Str7 <> "" Then
            If SelectedStrid = 7 Then
                ' Sale, trade, net and institutional rates are turned from null into 0 in SQL, so
                ' the loop multiplies them by quantity without null checks; mrp, quantity and
                ' purchase rate come back as stored. The ORDER BY at the end sorts the whole UNION
                ' ALL, so negative and non-negative batches of one product stay next to each
                ' other.
                Qrystr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,product.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName,PRODLEVEL4.SNAME " & _
                "FROM ((( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode)LEFT JOIN LEVELPRODUCTS ON LEVELPRODUCTS.PNO1=PRODUCT.PNO1) LEFT JOIN PRODLEVEL4 ON PRODLEVEL4.SNO=LEVELPRODUCTS.LEVELNO WHERE stock.quantity>=0 AND STOCK.PNO1 IN(" & Str7 & ")    UNION ALL " & _
                "SELECT product.groupname, product.pname, product.pack1, product.pack2,product.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName,PRODLEVEL4.SNAME " & _
                "FROM ((( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode)LEFT JOIN LEVELPRODUCTS ON LEVELPRODUCTS.PNO1=PRODUCT.PNO1) LEFT JOIN PRODLEVEL4 ON PRODLEVEL4.SNO=LEVELPRODUCTS.LEVELNO WHERE stock.quantity<0 AND STOCK.PNO1 IN(" & Str7 & ") order by PRODLEVEL4.SNAME,product.pname "
            ElseIf SelectedStrid = 6 Then
                ' 6 has no quantity condition, so every stock row of the listed products is
                ' returned.
                Qrystr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName,PRODLEVEL4.SNAME " & _
                "FROM ((( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode)LEFT JOIN LEVELPRODUCTS ON LEVELPRODUCTS.PNO1=PRODUCT.PNO1) LEFT JOIN PRODLEVEL4 ON PRODLEVEL4.SNO=LEVELPRODUCTS.LEVELNO  WHERE STOCK.PNO1 IN(" & Str7 & ") order by PRODLEVEL4.SNAME,product.pname"
            ElseIf SelectedStrid = 5 Then
                Qrystr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName,PRODLEVEL4.SNAME " & _
                "FROM ((( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode)LEFT JOIN LEVELPRODUCTS ON LEVELPRODUCTS.PNO1=PRODUCT.PNO1) LEFT JOIN PRODLEVEL4 ON PRODLEVEL4.SNO=LEVELPRODUCTS.LEVELNO WHERE stock.quantity>=0 AND STOCK.PNO1 IN(" & Str7 & ")  order by PRODLEVEL4.SNAME,product.pname "
            ElseIf SelectedStrid = 4 Then
                Qrystr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName,PRODLEVEL4.SNAME " & _
                "FROM ((( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode)LEFT JOIN LEVELPRODUCTS ON LEVELPRODUCTS.PNO1=PRODUCT.PNO1) LEFT JOIN PRODLEVEL4 ON PRODLEVEL4.SNO=LEVELPRODUCTS.LEVELNO WHERE stock.quantity>0 AND STOCK.PNO1 IN(" & Str7 & ")  order by PRODLEVEL4.SNAME,product.pname"
            ElseIf SelectedStrid = 3 Then
                Qrystr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName,PRODLEVEL4.SNAME " & _
                "FROM ((( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode)LEFT JOIN LEVELPRODUCTS ON LEVELPRODUCTS.PNO1=PRODUCT.PNO1) LEFT JOIN PRODLEVEL4 ON PRODLEVEL4.SNO=LEVELPRODUCTS.LEVELNO WHERE stock.quantity<=0 AND STOCK.PNO1 IN(" & Str7 & ") order by PRODLEVEL4.SNAME,product.pname"
            ElseIf SelectedStrid = 2 Then
                Qrystr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName,PRODLEVEL4.SNAME " & _
                "FROM ((( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode)LEFT JOIN LEVELPRODUCTS ON LEVELPRODUCTS.PNO1=PRODUCT.PNO1) LEFT JOIN PRODLEVEL4 ON PRODLEVEL4.SNO=LEVELPRODUCTS.LEVELNO WHERE stock.quantity<0 AND STOCK.PNO1 IN(" & Str7 & ") order by PRODLEVEL4.SNAME,product.pname"
            ElseIf SelectedStrid = 1 Then
                Qrystr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName,PRODLEVEL4.SNAME " & _
                "FROM ((( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode)LEFT JOIN LEVELPRODUCTS ON LEVELPRODUCTS.PNO1=PRODUCT.PNO1) LEFT JOIN PRODLEVEL4 ON PRODLEVEL4.SNO=LEVELPRODUCTS.LEVELNO WHERE stock.quantity=0 AND STOCK.PNO1 IN(" & Str7 & ")  order by PRODLEVEL4.SNAME,product.pname"
            End If
        Else
            If SelectedStrid = 7 Then
                ' Without a product list the queries sort by product name only and carry no level
                ' name.
                Qrystr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName " & _
                 "FROM ( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode WHERE stock.quantity>=0  order by product.pname  UNION ALL  SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName FROM ( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode WHERE stock.quantity<0  order by product.pname"
            ElseIf SelectedStrid = 6 Then
                ' This query has no WHERE clause, so a product without any stock row is also
                ' returned, with every stock column null.
                Qrystr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName " & _
                "FROM ( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode  order by product.pname"
            ElseIf SelectedStrid = 5 Then
                Qrystr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName " & _
                "FROM ( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode WHERE stock.quantity>=0  order by product.pname"
            ElseIf SelectedStrid = 4 Then
                Qrystr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName " & _
                "FROM ( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode WHERE stock.quantity>0  order by product.pname"
            ElseIf SelectedStrid = 3 Then
                Qrystr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName " & _
                "FROM ( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode WHERE stock.quantity<=0  order by product.pname"
            ElseIf SelectedStrid = 2 Then
                Qrystr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName " & _
                "FROM ( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode WHERE stock.quantity<0  order by product.pname"
            ElseIf SelectedStrid = 1 Then
                Qrystr = "SELECT product.groupname, product.pname, product.pack1, product.pack2,stock.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName " & _
                "FROM ( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode WHERE stock.quantity=0  order by product.pname"
            End If
        End If
        ' Cursor type 3 is a static cursor; it gives a real RecordCount and the AbsolutePosition
        ' read in the loop.
        ssql.Open(Qrystr, connstr, 3, LockTypeEnum.adLockUnspecified)

        ' MoveFirst is called only when rows exist, because on an empty recordset it raises an
        ' error. With no rows the loop is skipped and only a grand total of zeros is written.
        If ssql.RecordCount > 0 Then ssql.MoveFirst()
        Do While ssql.EOF = False
            If letterformat = 0 Then
                counter = counter + 1
                ' counter is the 1-based position of the current record, so the first record opens
                ' the progress window and every later record polls it.
                counter = ssql.AbsolutePosition
                processid = counter
                ' cddt1 and cddt2 appear only in this progress caption; the queries take no date
                ' condition.
                rptcaption = "Stock Evaluation All BatchWise From - " & Format(cddt1, "dd/MM/yy") & " To " & Format(cddt2, "dd/MM/yy")
                If Val(processid) = 1 Then
                    processIdentifier = pmsSetProcess("Please Wait !!! Preparing Report.....", rptcaption)
                Else
                    ' A True result ends the function at once, leaving the grid as far as it has
                    ' been filled.
                    If pmsProcessStatus(processIdentifier, rptcaption) = True Then
                        Exit Function
                    End If
                End If
            End If


            If Str7 <> "" Then
                ' Tmpstr starts as Nothing, which compares equal to an empty string, so the first
                ' row with a non-empty level name always opens a level header.
                CategoryGr = ssql.Fields("Sname").Value
                If CategoryGr <> Tmpstr Then
                    ' Tot_Rec counts batch rows written so far in the whole report, not in the
                    ' current level. So the first level change, before any batch, writes no L
                    ' Total, and once two batch rows exist every level change writes one.
                    If Tot_Rec > 1 Then

                        ' CellFontBold and CellBackColor act on the current cell, so Row and Col
                        ' are set first. set_TextMatrix writes a cell without moving the current
                        ' cell.
                        formName.mshflexgrid1.row = RowPosition
                        formName.mshflexgrid1.col = 1
                        formName.mshflexgrid1.cellfontbold = True
                        formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 1, "L Total : ")

                        formName.mshflexgrid1.row = RowPosition
                        formName.mshflexgrid1.col = 6
                        formName.mshflexgrid1.cellfontbold = True
                        formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 6, Format(rqtyarr(6), "#######0.0"))

                        formName.mshflexgrid1.row = RowPosition
                        formName.mshflexgrid1.col = 8
                        formName.mshflexgrid1.cellfontbold = True
                        formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 8, Format(rqtyarr(8), "########0.00"))

                        formName.mshflexgrid1.row = RowPosition
                        formName.mshflexgrid1.col = 10
                        formName.mshflexgrid1.cellfontbold = True
                        formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 10, Format(rqtyarr(10), "########0.00"))

                        formName.mshflexgrid1.row = RowPosition
                        formName.mshflexgrid1.col = 12
                        formName.mshflexgrid1.cellfontbold = True
                        formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 12, Format(rqtyarr(12), "########0.00"))

                        formName.mshflexgrid1.row = RowPosition
                        formName.mshflexgrid1.col = 14
                        formName.mshflexgrid1.cellfontbold = True
                        formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 14, Format(rqtyarr(14), "########0.00"))

                        formName.mshflexgrid1.row = RowPosition
                        formName.mshflexgrid1.col = 16
                        formName.mshflexgrid1.cellfontbold = True
                        formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 16, Format(rqtyarr(16), "########0.00"))

                        formName.mshflexgrid1.row = RowPosition
                        formName.mshflexgrid1.col = 18
                        formName.mshflexgrid1.cellfontbold = True
                        formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 18, Format(rqtyarr(18), "########0.00"))
                        RowPosition = RowPosition + 1

                        formName.MSHFlexGrid1.Rows = formName.MSHFlexGrid1.Rows + 1

                    End If
                    ' Level totals are cleared only after the L Total row is written, so the new
                    ' level starts from zero.
                    rqtyarr(6) = 0
                    rqtyarr(8) = 0
                    rqtyarr(10) = 0
                    rqtyarr(12) = 0
                    rqtyarr(14) = 0
                    rqtyarr(16) = 0
                    rqtyarr(18) = 0

                    ' The level name takes its own bold, yellow row in column 1 above the level's
                    ' products.
                    formName.MSHFlexGrid1.Row = RowPosition
                    formName.MSHFlexGrid1.Col = 1
                    formName.MSHFlexGrid1.CellFontBold = True
                    formName.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 1, CategoryGr)
                    RowPosition = RowPosition + 1
                    formName.MSHFlexGrid1.Rows = formName.MSHFlexGrid1.Rows + 1

                End If
                Tmpstr = ssql.Fields("Sname").Value
            End If

            LitemGr = ssql.Fields("pname").Value
            ' Names are compared with outer spaces trimmed, so "ABC " and "ABC" count as one
            ' product. A product's batches must come in one unbroken run, which the ORDER BY on
            ' pname gives; a name that comes back later is started again as a new product.
            If LTrim(RTrim(LitemGr)) <> LTrim(RTrim(ProductGr)) Then
                ' RZ2 is the number of batches of the product just finished. A Total row is
                ' written only when it had two or more, since a single batch row already shows the
                ' same figures; e.g. three batches give "Total : 3".
                If RZ2 > 1 Then
                    formName.mshflexgrid1.row = RowPosition
                    formName.mshflexgrid1.col = 3
                    formName.mshflexgrid1.cellfontbold = True
                    formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 3, "Total : " & CStr(RZ2))

                    formName.mshflexgrid1.row = RowPosition
                    formName.mshflexgrid1.col = 6
                    formName.mshflexgrid1.cellfontbold = True
                    formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 6, Format(totrval, "#######0.0"))

                    formName.mshflexgrid1.row = RowPosition
                    formName.mshflexgrid1.col = 8
                    formName.mshflexgrid1.cellfontbold = True
                    formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 8, Format(omrp, "########0.00"))

                    formName.mshflexgrid1.row = RowPosition
                    formName.mshflexgrid1.col = 10
                    formName.mshflexgrid1.cellfontbold = True
                    formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 10, Format(onetrate, "########0.00"))

                    formName.mshflexgrid1.row = RowPosition
                    formName.mshflexgrid1.col = 12
                    formName.mshflexgrid1.cellfontbold = True
                    formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 12, Format(GrandMrp, "########0.00"))

                    formName.mshflexgrid1.row = RowPosition
                    formName.mshflexgrid1.col = 14
                    formName.mshflexgrid1.cellfontbold = True
                    formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 14, Format(Z1, "########0.00"))

                    formName.mshflexgrid1.row = RowPosition
                    formName.mshflexgrid1.col = 16
                    formName.mshflexgrid1.cellfontbold = True
                    formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 16, Format(HSalesTotal, "########0.00"))

                    formName.mshflexgrid1.row = RowPosition
                    formName.mshflexgrid1.col = 18
                    formName.mshflexgrid1.cellfontbold = True
                    formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 18, Format(HSalesVatTotal, "########0.00"))
                    RowPosition = RowPosition + 1

                    formName.MSHFlexGrid1.Rows = formName.MSHFlexGrid1.Rows + 1
                End If
                ' Product number, name, pack and group go only on the first batch row of a
                ' product; its later batch rows leave columns 0 to 3 blank.
                formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 0, ssql.Fields("pno1").Value)
                formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 1, ssql.Fields("pname").Value)
                ' Pack is shown as pack1 X pack2, e.g. 10 and 15 give "10 X 15".
                formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 2, ssql.Fields("pack1").Value & " X " & ssql.Fields("pack2").Value)
                formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 3, ssql.Fields("groupname").Value)
                ' Product totals are reset only after the previous product's Total row has been
                ' written. RZ3 counts product starts for the Grand Total label.
                RZ2 = 0
                totrval = 0
                omrp = 0
                onetrate = 0
                GrandMrp = 0
                Z1 = 0
                HSalesTotal = 0
                HSalesVatTotal = 0
                RZ3 = RZ3 + 1
            End If
            formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 4, ssql.Fields("batchno").Value)
            ' A null expiry date, quantity or purchase rate leaves that cell blank.
            If IsDBNull(ssql.Fields("expdate").Value) = False Then formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 5, Format(ssql.Fields("expdate").Value, "dd/MM/yy"))
            ' Quantity shows one to three decimals, e.g. 3 gives "3.0" and 2.125 gives "2.125".
            ' Total rows use "#######0.0", so a total of 2.125 shows as "2.1".
            If IsDBNull(ssql.Fields("quantity").Value) = False Then formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 6, Format(ssql.Fields("quantity").Value, "########0.0##"))
            If IsDBNull(ssql.Fields("purchaserate").Value) = False Then formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 7, DecimalUpto24Num(ssql.Fields("purchaserate").Value))

            If IsDBNull(ssql.Fields("purchaserate").Value) = False And IsDBNull(ssql.Fields("quantity").Value) = False Then formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 8, Format(ssql.Fields("purchaserate").Value * ssql.Fields("quantity").Value, "########0.00"))
            formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 9, DecimalUpto24Num(ssql.Fields("salerate").Value))

            ' Each value column is rate times quantity, e.g. sale rate 4.5 and quantity 10 give
            ' "45.00".
            formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 10, Format(ssql.Fields("salerate").Value * ssql.Fields("quantity").Value, "########0.00"))

            formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 11, Format(ssql.Fields("mrp").Value, "########0.00"))
            formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 12, Format(ssql.Fields("mrp").Value * ssql.Fields("quantity").Value, "########0.00"))
            formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 13, DecimalUpto24Num(ssql.Fields("netrate").Value))

            formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 14, Format(ssql.Fields("netrate").Value * ssql.Fields("quantity").Value, "########0.00"))
            formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 15, DecimalUpto24Num(ssql.Fields("traderate").Value))


            formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 16, Format(ssql.Fields("traderate").Value * ssql.Fields("quantity").Value, "########0.00"))

            formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 17, DecimalUpto24Num(ssql.Fields("instrate").Value))

            formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 18, Format(ssql.Fields("instrate").Value * ssql.Fields("quantity").Value, "########0.00"))
            formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 19, ssql.Fields("purchasetax").Value)
            formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 20, ssql.Fields("saletax").Value)


            PreCustomersCountry = ssql.Fields("CompanyName").Value
            ProductGr = ssql.Fields("pname").Value
            ' Every batch is added into three sets of totals. Grand: rSumQty, rval, PoPrate,
            ' Summrp, HpurchaseTotal, HpurchasevatTotal, Z2. Product: totrval, omrp, onetrate,
            ' GrandMrp, Z1, HSalesTotal, HSalesVatTotal. Level: rqtyarr, whose index equals the
            ' grid column it is written to. Each list runs quantity, purchase, sale, MRP, net,
            ' trade, institutional value, i.e. columns 6, 8, 10, 12, 14, 16 and 18.
            RZ2 = RZ2 + 1
            rSumQty = rSumQty + Val(ssql.Fields("quantity").Value)
            totrval = totrval + Val(ssql.Fields("quantity").Value)
            rqtyarr(6) = rqtyarr(6) + Val(ssql.Fields("quantity").Value)
            ' Purchase value is added only when both purchase rate and quantity are present,
            ' matching the cell written for column 8.
            If IsDBNull(ssql.Fields("purchaserate").Value) = False And IsDBNull(ssql.Fields("quantity").Value) = False Then rval = rval + Val(ssql.Fields("purchaserate").Value * ssql.Fields("quantity").Value)
            If IsDBNull(ssql.Fields("purchaserate").Value) = False And IsDBNull(ssql.Fields("quantity").Value) = False Then omrp = omrp + Val(ssql.Fields("purchaserate").Value * ssql.Fields("quantity").Value)
            If IsDBNull(ssql.Fields("purchaserate").Value) = False And IsDBNull(ssql.Fields("quantity").Value) = False Then rqtyarr(8) = rqtyarr(8) + Val(ssql.Fields("purchaserate").Value * ssql.Fields("quantity").Value)
            PoPrate = PoPrate + Val(ssql.Fields("salerate").Value * ssql.Fields("quantity").Value)
            onetrate = onetrate + Val(ssql.Fields("salerate").Value * ssql.Fields("quantity").Value)
            rqtyarr(10) = rqtyarr(10) + Val(ssql.Fields("salerate").Value * ssql.Fields("quantity").Value)
            Summrp = Summrp + Val(ssql.Fields("mrp").Value * ssql.Fields("quantity").Value)
            GrandMrp = GrandMrp + Val(ssql.Fields("mrp").Value * ssql.Fields("quantity").Value)
            rqtyarr(12) = rqtyarr(12) + Val(ssql.Fields("mrp").Value * ssql.Fields("quantity").Value)
            HpurchaseTotal = HpurchaseTotal + Val(ssql.Fields("netrate").Value * ssql.Fields("quantity").Value)
            Z1 = Z1 + Val(ssql.Fields("netrate").Value * ssql.Fields("quantity").Value)
            rqtyarr(14) = rqtyarr(14) + Val(ssql.Fields("netrate").Value * ssql.Fields("quantity").Value)
            HpurchasevatTotal = HpurchasevatTotal + Val(ssql.Fields("traderate").Value * ssql.Fields("quantity").Value)
            HSalesTotal = HSalesTotal + Val(ssql.Fields("traderate").Value * ssql.Fields("quantity").Value)
            rqtyarr(16) = rqtyarr(16) + Val(ssql.Fields("traderate").Value * ssql.Fields("quantity").Value)
            Z2 = Z2 + Val(ssql.Fields("instrate").Value * ssql.Fields("quantity").Value)
            HSalesVatTotal = HSalesVatTotal + Val(ssql.Fields("instrate").Value * ssql.Fields("quantity").Value)
            rqtyarr(18) = rqtyarr(18) + Val(ssql.Fields("instrate").Value * ssql.Fields("quantity").Value)
            ' Tot_Rec is never reset, so it counts batches over the whole report.
            Tot_Rec = Tot_Rec + 1


            RowPosition = RowPosition + 1
            formName.MSHFlexGrid1.Rows = formName.MSHFlexGrid1.Rows + 1
            ssql.MoveNext()
        Loop
        ' A product's Total row is otherwise written only when the next product starts, so the
        ' last product's total is written here after the loop, under the same two-batch rule.
        If RZ2 > 1 Then

            formName.mshflexgrid1.row = RowPosition
            formName.mshflexgrid1.col = 3
            formName.mshflexgrid1.cellfontbold = True
            formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 3, "Total : " & CStr(RZ2))

            formName.mshflexgrid1.row = RowPosition
            formName.mshflexgrid1.col = 6
            formName.mshflexgrid1.cellfontbold = True
            formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 6, Format(totrval, "#######0.0"))

            formName.mshflexgrid1.row = RowPosition
            formName.mshflexgrid1.col = 8
            formName.mshflexgrid1.cellfontbold = True
            formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 8, Format(omrp, "########0.00"))

            formName.mshflexgrid1.row = RowPosition
            formName.mshflexgrid1.col = 10
            formName.mshflexgrid1.cellfontbold = True
            formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 10, Format(onetrate, "########0.00"))

            formName.mshflexgrid1.row = RowPosition
            formName.mshflexgrid1.col = 12
            formName.mshflexgrid1.cellfontbold = True
            formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 12, Format(GrandMrp, "########0.00"))

            formName.mshflexgrid1.row = RowPosition
            formName.mshflexgrid1.col = 14
            formName.mshflexgrid1.cellfontbold = True
            formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 14, Format(Z1, "########0.00"))

            formName.mshflexgrid1.row = RowPosition
            formName.mshflexgrid1.col = 16
            formName.mshflexgrid1.cellfontbold = True
            formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 16, Format(HSalesTotal, "########0.00"))

            formName.mshflexgrid1.row = RowPosition
            formName.mshflexgrid1.col = 18
            formName.mshflexgrid1.cellfontbold = True
            formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 18, Format(HSalesVatTotal, "########0.00"))
            RowPosition = RowPosition + 1

            formName.MSHFlexGrid1.Rows = formName.MSHFlexGrid1.Rows + 1
        End If
        ' Likewise the last level's L Total is written here, under the same Tot_Rec rule as inside
        ' the loop, and the level totals are then cleared.
        If Str7 <> "" Then
            If Tot_Rec > 1 Then

                formName.mshflexgrid1.row = RowPosition
                formName.mshflexgrid1.col = 1
                formName.mshflexgrid1.cellfontbold = True
                formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 1, "L Total : ")

                formName.mshflexgrid1.row = RowPosition
                formName.mshflexgrid1.col = 6
                formName.mshflexgrid1.cellfontbold = True
                formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 6, Format(rqtyarr(6), "#######0.0"))

                formName.mshflexgrid1.row = RowPosition
                formName.mshflexgrid1.col = 8
                formName.mshflexgrid1.cellfontbold = True
                formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 8, Format(rqtyarr(8), "########0.00"))

                formName.mshflexgrid1.row = RowPosition
                formName.mshflexgrid1.col = 10
                formName.mshflexgrid1.cellfontbold = True
                formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 10, Format(rqtyarr(10), "########0.00"))

                formName.mshflexgrid1.row = RowPosition
                formName.mshflexgrid1.col = 12
                formName.mshflexgrid1.cellfontbold = True
                formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 12, Format(rqtyarr(12), "########0.00"))

                formName.mshflexgrid1.row = RowPosition
                formName.mshflexgrid1.col = 14
                formName.mshflexgrid1.cellfontbold = True
                formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 14, Format(rqtyarr(14), "########0.00"))

                formName.mshflexgrid1.row = RowPosition
                formName.mshflexgrid1.col = 16
                formName.mshflexgrid1.cellfontbold = True
                formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 16, Format(rqtyarr(16), "########0.00"))

                formName.mshflexgrid1.row = RowPosition
                formName.mshflexgrid1.col = 18
                formName.mshflexgrid1.cellfontbold = True
                formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 18, Format(rqtyarr(18), "########0.00"))
                RowPosition = RowPosition + 1

                formName.MSHFlexGrid1.Rows = formName.MSHFlexGrid1.Rows + 1
            End If
            rqtyarr(6) = 0
            rqtyarr(8) = 0
            rqtyarr(10) = 0
            rqtyarr(12) = 0
            rqtyarr(14) = 0
            rqtyarr(16) = 0
            rqtyarr(18) = 0
        End If

        ' Stepping RowPosition once more leaves a blank row between the last total and the Grand
        ' Total row.
        RowPosition = RowPosition + 1
        formName.MSHFlexGrid1.Rows = formName.MSHFlexGrid1.Rows + 1
        ' Only column 1 and the even value columns 6 to 18 of the grand total row are made bold
        ' and yellow, the cells that get text below.
        formName.MSHFlexGrid1.Row = RowPosition
        formName.MSHFlexGrid1.Col = 1
        formName.MSHFlexGrid1.CellFontBold = True
        formName.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        formName.MSHFlexGrid1.Row = RowPosition
        formName.MSHFlexGrid1.Col = 6
        formName.MSHFlexGrid1.CellFontBold = True
        formName.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        formName.MSHFlexGrid1.Row = RowPosition
        formName.MSHFlexGrid1.Col = 8
        formName.MSHFlexGrid1.CellFontBold = True
        formName.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        formName.MSHFlexGrid1.Row = RowPosition
        formName.MSHFlexGrid1.Col = 10
        formName.MSHFlexGrid1.CellFontBold = True
        formName.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        formName.MSHFlexGrid1.Row = RowPosition
        formName.MSHFlexGrid1.Col = 12
        formName.MSHFlexGrid1.CellFontBold = True
        formName.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        formName.MSHFlexGrid1.Row = RowPosition
        formName.MSHFlexGrid1.Col = 14
        formName.MSHFlexGrid1.CellFontBold = True
        formName.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        formName.MSHFlexGrid1.Row = RowPosition
        formName.MSHFlexGrid1.Col = 16
        formName.MSHFlexGrid1.CellFontBold = True
        formName.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        formName.MSHFlexGrid1.Row = RowPosition
        formName.MSHFlexGrid1.Col = 18
        formName.MSHFlexGrid1.CellFontBold = True
        formName.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        ' RZ3 counts product starts, so a product name that came in two separate runs is counted
        ' twice.
        formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 1, "Grand Total : " & CStr(RZ3))

        formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 6, Format(rSumQty, "#######0.0"))

        formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 8, Format(rval, "########0.00"))
        formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 10, Format(PoPrate, "########0.00"))

        formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 12, Format(Summrp, "########0.00"))

        formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 14, Format(HpurchaseTotal, "########0.00"))

        formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 16, Format(HpurchasevatTotal, "########0.00"))

        formName.MSHFlexGrid1.set_TextMatrix(RowPosition, 18, Format(Z2, "########0.00"))


        RowPosition = RowPosition + 1
        formName.MSHFlexGrid1.Rows = formName.MSHFlexGrid1.Rows + 1
        ' processIdentifier is still 0 here when letterformat was non-zero or no row was read,
        ' since the progress window is opened only for the first record.
        pmsCloseProcess(processIdentifier)
        ' State 1 is adStateOpen; the connection is closed only if it is still open.
        If connstr.State = 1 Then
            connstr.Close()
        End If
        formName = Nothing

    End Function


End Class
