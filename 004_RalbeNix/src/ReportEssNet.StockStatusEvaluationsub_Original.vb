Imports System.Drawing.Drawing2D
Imports VB = Microsoft.VisualBasic
Partial Public Class ReportEssNet


#Region "Original Stock Evaluation Report Part"

    Public Sub StockStatusEvaluationsub_Original(ByVal myform As Object, ByVal constring As String, ByVal qtype As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' While this is in force, any failing statement is skipped and the next one runs. A failed
        ' query or a null read into a string leaves cells blank instead of stopping the report.
        On Error Resume Next

        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim i As Integer
        Dim rwcnt As Integer
        Dim tempcnt1 As Integer
        Dim a As Integer
        Dim extra As Integer
        Dim tempcnt2 As Integer
        Dim batchcount As Integer
        Dim productcount As Integer
        Dim sql As String
        Dim msg As String
        Dim currentprodlevel As String
        Dim tempprodlevelname As String
        Dim currentprodname As String
        Dim tempprodname As String
        Dim currentcompanyname As String
        Dim totalsqty As Double
        Dim totalpqty As Double
        Dim totalgrndprate As Double
        Dim totalsrate As Double
        Dim totalpmrp As Double
        Dim totalgrndnrateeval As Double
        Dim totalnrateeval As Double
        Dim totalgrndtrateeval As Double
        Dim totaltrateeval As Double
        Dim totalgrndinstrateeval As Double
        Dim totalinstrateeval As Double
        Dim totalpeval As Double
        Dim totalseval As Double
        Dim totalmrateeval As Double
        Dim totalpqtyetc(0 To 20) As Double
        Dim labelcap(0 To 21) As String
        Dim rs As New ADODB.Recordset
        Dim myformname As Object = myform
        ' An empty pno1csv means no level filter, and no level headings or L TOTAL rows anywhere
        ' below.
        Dim pno1csv As String = NK_CHECK_LEVEL_DIALOG(constring)


        labelcap(1) = "NO"
        labelcap(2) = "PRODUCT NAME"
        labelcap(3) = "PACKING"
        labelcap(4) = "GROUP NAME"
        labelcap(5) = BatchName(constring)
        labelcap(6) = "EXP DATE"
        labelcap(7) = "QTY"
        labelcap(8) = "PUR RATE"
        labelcap(9) = "PUR EVAL"
        labelcap(10) = "SALE RATE"
        labelcap(11) = "SALE EVAL"
        labelcap(12) = "MRP"
        labelcap(13) = "MRP EVAL"
        labelcap(14) = "NET RATE"
        labelcap(15) = "NET EVAL"
        labelcap(16) = "TRADE RATE"
        labelcap(17) = "TRADE EVAL"
        labelcap(18) = "INST RATE"
        labelcap(19) = "INST EVAL"
        labelcap(20) = "PUR TAX"
        labelcap(21) = "SALE TAX"

        myformname.MSHFlexGrid1.set_ColWidth(0, 1000)
        myformname.MSHFlexGrid1.set_ColWidth(1, 3000)
        myformname.MSHFlexGrid1.set_ColWidth(2, 2000)
        myformname.MSHFlexGrid1.set_ColWidth(3, 2000)
        myformname.MSHFlexGrid1.set_ColWidth(4, 1200)
        myformname.MSHFlexGrid1.set_ColWidth(5, 1100)
        myformname.MSHFlexGrid1.set_ColWidth(6, 1200)
        myformname.MSHFlexGrid1.set_ColWidth(7, 1200)
        myformname.MSHFlexGrid1.set_ColWidth(8, 1500)
        myformname.MSHFlexGrid1.set_ColWidth(9, 1200)
        myformname.MSHFlexGrid1.set_ColWidth(10, 1500)
        myformname.MSHFlexGrid1.set_ColWidth(11, 1200)
        myformname.MSHFlexGrid1.set_ColWidth(12, 1500)
        myformname.MSHFlexGrid1.set_ColWidth(13, 1500)
        myformname.MSHFlexGrid1.set_ColWidth(14, 1500)
        myformname.MSHFlexGrid1.set_ColWidth(15, 1500)
        myformname.MSHFlexGrid1.set_ColWidth(16, 1500)
        myformname.MSHFlexGrid1.set_ColWidth(17, 1500)
        myformname.MSHFlexGrid1.set_ColWidth(18, 1500)
        myformname.MSHFlexGrid1.set_ColWidth(19, 1500)
        myformname.MSHFlexGrid1.set_ColWidth(20, 1500)
        ' This gives one fixed header row and one blank data row; the loop adds a row each time it
        ' moves rwcnt on.
        myformname.MSHFlexGrid1.Rows = 2
        myformname.MSHFlexGrid1.set_Cols(21)
        myformname.MSHFlexGrid1.Fixedrows = 1
        ' labelcap is filled from index 1 while grid columns start at 0, so column i gets
        ' labelcap(i + 1). labelcap(0) is never used.
        For i = 0 To 20
            myformname.MSHFlexGrid1.set_TextMatrix(0, i, labelcap(i + 1))
        Next
        ' In MSHFlexGrid, alignment 1 is left-centre and 7 is right-centre. The text columns 0 to
        ' 5 and the tax columns 19 and 20 are left-aligned, and the quantity, rate and value
        ' columns 6 to 18 are right-aligned. Data cells and fixed header cells get the same
        ' alignment.
        myformname.MSHFlexGrid1.set_ColAlignment(0, 1)
        myformname.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
        myformname.MSHFlexGrid1.set_ColAlignment(1, 1)
        myformname.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
        myformname.MSHFlexGrid1.set_ColAlignment(2, 1)
        myformname.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
        myformname.MSHFlexGrid1.set_ColAlignment(3, 1)
        myformname.MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
        myformname.MSHFlexGrid1.set_ColAlignment(4, 1)
        myformname.MSHFlexGrid1.set_ColAlignmentfixed(4, 1)
        myformname.MSHFlexGrid1.set_ColAlignment(5, 1)
        myformname.MSHFlexGrid1.set_ColAlignmentfixed(5, 1)
        myformname.MSHFlexGrid1.set_ColAlignment(6, 7)
        myformname.MSHFlexGrid1.set_ColAlignmentfixed(6, 7)
        myformname.MSHFlexGrid1.set_ColAlignment(7, 7)
        myformname.MSHFlexGrid1.set_ColAlignmentfixed(7, 7)
        myformname.MSHFlexGrid1.set_ColAlignment(8, 7)
        myformname.MSHFlexGrid1.set_ColAlignmentfixed(8, 7)
        myformname.MSHFlexGrid1.set_ColAlignment(9, 7)
        myformname.MSHFlexGrid1.set_ColAlignmentfixed(9, 7)
        myformname.MSHFlexGrid1.set_ColAlignment(10, 7)
        myformname.MSHFlexGrid1.set_ColAlignmentfixed(10, 7)
        myformname.MSHFlexGrid1.set_ColAlignment(11, 7)
        myformname.MSHFlexGrid1.set_ColAlignmentfixed(11, 7)
        myformname.MSHFlexGrid1.set_ColAlignment(12, 7)
        myformname.MSHFlexGrid1.set_ColAlignmentfixed(12, 7)
        myformname.MSHFlexGrid1.set_ColAlignment(13, 7)
        myformname.MSHFlexGrid1.set_ColAlignmentfixed(13, 7)
        myformname.MSHFlexGrid1.set_ColAlignment(14, 7)
        myformname.MSHFlexGrid1.set_ColAlignmentfixed(14, 7)
        myformname.MSHFlexGrid1.set_ColAlignment(15, 7)
        myformname.MSHFlexGrid1.set_ColAlignmentfixed(15, 7)
        myformname.MSHFlexGrid1.set_ColAlignment(16, 7)
        myformname.MSHFlexGrid1.set_ColAlignmentfixed(16, 7)
        myformname.MSHFlexGrid1.set_ColAlignment(17, 7)
        myformname.MSHFlexGrid1.set_ColAlignmentfixed(17, 7)
        myformname.MSHFlexGrid1.set_ColAlignment(18, 7)
        myformname.MSHFlexGrid1.set_ColAlignmentfixed(18, 7)
        myformname.MSHFlexGrid1.set_ColAlignment(19, 1)
        myformname.MSHFlexGrid1.set_ColAlignmentfixed(19, 1)
        myformname.MSHFlexGrid1.set_ColAlignment(20, 1)
        myformname.MSHFlexGrid1.set_ColAlignmentfixed(20, 1)
        myformname.Label3.Font = New Font(myformname.Label3.Font.name.ToString, myformname.Label3.Font.size, FontStyle.Bold)
        myformname.Text = "||Stock Evaluation Report For All Batchwise||"
        myformname.Label3.Text = "All Batchwise" & ", Stock Evaluation " & " As On : " & Format(Date.Today, "dd/MM/yy")
        msg = "All Batchwise" & ", Stock Evaluation " & " As On : " & Format(Date.Today, "dd/MM/yy")
        ' A non-zero letterformat hides the form and also skips the progress window in the loop.
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        ' Data rows start at 1, directly under the fixed header row 0.
        rwcnt = 1

        ' The level queries also select the level name used for headings and L TOTAL rows. They
        ' keep only the products listed in pno1csv, which is pasted into IN(...) as raw text, so
        ' it must already be a comma-separated list. qtype picks the stock filter: 7 is quantity
        ' >= 0 and < 0 joined by UNION ALL, 6 is no quantity filter, 5 is >= 0, 4 is > 0, 3 is <=
        ' 0, 2 is < 0 and 1 is = 0. Any other value leaves sql empty.
        If pno1csv <> "" Then
            If qtype = 7 Then
                ' Sale, trade, net and inst rates are turned from null into 0 in SQL, so
                ' multiplying them by quantity does not yield null. Purchase rate and mrp are
                ' returned as stored.
                sql = "SELECT product.groupname, product.pname, product.pack1, product.pack2,product.pno1,stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName,PRODLEVEL4.SNAME FROM ((( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode)LEFT JOIN LEVELPRODUCTS ON LEVELPRODUCTS.PNO1=PRODUCT.PNO1) LEFT JOIN PRODLEVEL4 ON PRODLEVEL4.SNO=LEVELPRODUCTS.LEVELNO WHERE stock.quantity>=0 AND STOCK.PNO1 IN(" &
                pno1csv &
                ")    UNION ALL SELECT product.groupname, product.pname, product.pack1, product.pack2,product.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName,PRODLEVEL4.SNAME FROM ((( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode)LEFT JOIN LEVELPRODUCTS ON LEVELPRODUCTS.PNO1=PRODUCT.PNO1) LEFT JOIN PRODLEVEL4 ON PRODLEVEL4.SNO=LEVELPRODUCTS.LEVELNO WHERE stock.quantity<0 AND STOCK.PNO1 IN(" &
                pno1csv &
                ") order by PRODLEVEL4.SNAME,product.pname "

            ElseIf qtype = 6 Then
                sql = "SELECT product.groupname, product.pname, product.pack1, product.pack2,product.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName,PRODLEVEL4.SNAME FROM ((( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode)LEFT JOIN LEVELPRODUCTS ON LEVELPRODUCTS.PNO1=PRODUCT.PNO1) LEFT JOIN PRODLEVEL4 ON PRODLEVEL4.SNO=LEVELPRODUCTS.LEVELNO  WHERE STOCK.PNO1 IN(" &
                pno1csv &
                ") order by PRODLEVEL4.SNAME,product.pname"

            ElseIf qtype = 5 Then
                sql = "SELECT product.groupname, product.pname, product.pack1, product.pack2,product.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName,PRODLEVEL4.SNAME FROM ((( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode)LEFT JOIN LEVELPRODUCTS ON LEVELPRODUCTS.PNO1=PRODUCT.PNO1) LEFT JOIN PRODLEVEL4 ON PRODLEVEL4.SNO=LEVELPRODUCTS.LEVELNO WHERE stock.quantity>=0 AND STOCK.PNO1 IN(" &
                pno1csv &
                ")  order by PRODLEVEL4.SNAME,product.pname "
            ElseIf qtype = 4 Then
                sql = "SELECT product.groupname, product.pname, product.pack1, product.pack2,product.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName,PRODLEVEL4.SNAME FROM ((( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode)LEFT JOIN LEVELPRODUCTS ON LEVELPRODUCTS.PNO1=PRODUCT.PNO1) LEFT JOIN PRODLEVEL4 ON PRODLEVEL4.SNO=LEVELPRODUCTS.LEVELNO WHERE stock.quantity>0 AND STOCK.PNO1 IN(" &
                pno1csv &
                ")  order by PRODLEVEL4.SNAME,product.pname"
            ElseIf qtype = 3 Then
                sql = "SELECT product.groupname, product.pname, product.pack1, product.pack2,product.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName,PRODLEVEL4.SNAME FROM ((( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode)LEFT JOIN LEVELPRODUCTS ON LEVELPRODUCTS.PNO1=PRODUCT.PNO1) LEFT JOIN PRODLEVEL4 ON PRODLEVEL4.SNO=LEVELPRODUCTS.LEVELNO WHERE stock.quantity<=0 AND STOCK.PNO1 IN(" &
                pno1csv &
                ") order by PRODLEVEL4.SNAME,product.pname"
            ElseIf qtype = 2 Then
                sql = "SELECT product.groupname, product.pname, product.pack1, product.pack2,product.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName,PRODLEVEL4.SNAME FROM ((( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode)LEFT JOIN LEVELPRODUCTS ON LEVELPRODUCTS.PNO1=PRODUCT.PNO1) LEFT JOIN PRODLEVEL4 ON PRODLEVEL4.SNO=LEVELPRODUCTS.LEVELNO WHERE stock.quantity<0 AND STOCK.PNO1 IN(" &
                pno1csv &
                ") order by PRODLEVEL4.SNAME,product.pname"
            ElseIf qtype = 1 Then
                sql = "SELECT product.groupname, product.pname, product.pack1, product.pack2,product.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName,PRODLEVEL4.SNAME FROM ((( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode)LEFT JOIN LEVELPRODUCTS ON LEVELPRODUCTS.PNO1=PRODUCT.PNO1) LEFT JOIN PRODLEVEL4 ON PRODLEVEL4.SNO=LEVELPRODUCTS.LEVELNO WHERE stock.quantity=0 AND STOCK.PNO1 IN(" &
                pno1csv &
                ")  order by PRODLEVEL4.SNAME,product.pname"
            End If
        Else
            If qtype = 7 Then
                sql = "SELECT product.groupname, product.pname, product.pack1, product.pack2,product.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName FROM ( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode WHERE stock.quantity>=0  order by product.pname  " &
                "UNION ALL  " &
                "SELECT product.groupname, product.pname, product.pack1, product.pack2,product.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName FROM ( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode WHERE stock.quantity<0  order by product.pname"

            ElseIf qtype = 6 Then
                ' This query has no condition on stock columns, so products without a stock row
                ' still appear, with empty batch fields. Every other query filters on a stock
                ' column and so drops them despite the LEFT JOIN.
                sql = "SELECT product.groupname, product.pname, product.pack1, product.pack2,product.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName FROM ( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode  order by product.pname"
            ElseIf qtype = 5 Then
                sql = "SELECT product.groupname, product.pname, product.pack1, product.pack2,product.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName FROM ( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode WHERE stock.quantity>=0  order by product.pname"
            ElseIf qtype = 4 Then
                sql = "SELECT product.groupname, product.pname, product.pack1, product.pack2,product.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName FROM ( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode WHERE stock.quantity>0  order by product.pname"
            ElseIf qtype = 3 Then
                sql = "SELECT product.groupname, product.pname, product.pack1, product.pack2,product.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName FROM ( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode WHERE stock.quantity<=0  order by product.pname"
            ElseIf qtype = 2 Then
                sql = "SELECT product.groupname, product.pname, product.pack1, product.pack2,product.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName FROM ( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode WHERE stock.quantity<0  order by product.pname"
            ElseIf qtype = 1 Then
                sql = "SELECT product.groupname, product.pname, product.pack1, product.pack2,product.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName FROM ( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode WHERE stock.quantity=0  order by product.pname"
            End If
        End If

        ' The recordset created at the declaration is discarded, and a fresh one is opened for the
        ' chosen query.
        rs = Nothing
        rs = New ADODB.Recordset
        ' The static cursor is what lets RecordCount and AbsolutePosition return real values
        ' below; with a forward-only cursor both would be -1, and the first-record test that opens
        ' the progress window would never match.
        rs.Open(sql, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        ' An empty result skips the loop, so the report shows only the grand total row, reading
        ' "GRAND TOTAL : 0" with zero totals.
        If rs.RecordCount > 0 Then rs.MoveFirst()
        Do While rs.EOF = False


            If letterformat = 0 Then
                tempcnt1 = tempcnt1 + 1
                ' AbsolutePosition is 1-based, so a is 1 only on the first record. The increment
                ' on the line above is overwritten here.
                tempcnt1 = rs.AbsolutePosition
                a = tempcnt1
                msg = "Stock Evaluation All BatchWise" & " " & "From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                ' The first record opens the progress window and keeps its handle in extra, and
                ' later records update it. A True return closes the recordset and connection and
                ' stops the report, before the subtotals and grand total below. This happens only when
                ' letterformat is 0; otherwise extra stays 0.
                If Val(a) = 1 Then
                    extra = pmsSetProcess("Please Wait !!! Preparing Report.....", msg)
                Else
                    If pmsProcessStatus(extra, msg) = True Then
                        rs.Close()
                        cn.Close()
                        Exit Sub
                    End If
                End If
            End If
            ' Level breaks rely on the ORDER BY PRODLEVEL4.SNAME, product.pname in the level
            ' queries: rows of one level must arrive together, or the same heading is written
            ' again.
            If pno1csv <> "" Then
                ' Only the level queries select PRODLEVEL4.SNAME, so this read must stay inside
                ' the pno1csv test; the other queries have no Sname field.
                currentprodlevel = rs.Fields("Sname").Value
                If currentprodlevel <> tempprodlevelname Then
                    ' The previous product's TOTAL row is written before its level closes, so it
                    ' stays in that level; batchcount is then cleared so it is not written again.
                    If batchcount > 1 Then
                        SK_StockEvaluationProductTotal(myformname.MSHFlexGrid1, rwcnt, batchcount, 6, totalsqty, 8, totalpeval, totalseval, totalmrateeval, totalnrateeval, totaltrateeval, totalinstrateeval)
                        rwcnt = rwcnt + 1
                        myformname.MSHFlexGrid1.Rows = myformname.MSHFlexGrid1.Rows + 1
                    End If
                    batchcount = 0
                    ' Because tempcnt2 only grows, every level change after the first writes an L
                    ' TOTAL row, even for a level with a single batch.
                    If tempcnt2 > 0 Then
                        ' Cell formatting properties act on the current cell, so Row and Col are
                        ' set before each CellFontBold.
                        myformname.mshflexgrid1.row = rwcnt
                        myformname.mshflexgrid1.col = 1
                        myformname.mshflexgrid1.cellfontbold = True
                        ' The L TOTAL label goes in column 1, under the level heading, with
                        ' quantity in column 6 and values in the even columns 8 to 18.
                        myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 1, "L TOTAL : ")
                        myformname.mshflexgrid1.row = rwcnt
                        myformname.mshflexgrid1.col = 6
                        myformname.mshflexgrid1.cellfontbold = True
                        ' Quantity totals show one decimal, e.g. 7.5 + 3 gives "10.5"; value
                        ' totals show two.
                        myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 6, Format$(totalpqtyetc(6), "#######0.0"))
                        myformname.mshflexgrid1.row = rwcnt
                        myformname.mshflexgrid1.col = 8
                        myformname.mshflexgrid1.cellfontbold = True
                        myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 8, Format$(totalpqtyetc(8), "########0.00"))
                        myformname.mshflexgrid1.row = rwcnt
                        myformname.mshflexgrid1.col = 10
                        myformname.mshflexgrid1.cellfontbold = True
                        myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 10, Format$(totalpqtyetc(10), "########0.00"))
                        myformname.mshflexgrid1.row = rwcnt
                        myformname.mshflexgrid1.col = 12
                        myformname.mshflexgrid1.cellfontbold = True
                        myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 12, Format$(totalpqtyetc(12), "########0.00"))
                        myformname.mshflexgrid1.row = rwcnt
                        myformname.mshflexgrid1.col = 14
                        myformname.mshflexgrid1.cellfontbold = True
                        myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 14, Format$(totalpqtyetc(14), "########0.00"))
                        myformname.mshflexgrid1.row = rwcnt
                        myformname.mshflexgrid1.col = 16
                        myformname.mshflexgrid1.cellfontbold = True
                        myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 16, Format$(totalpqtyetc(16), "########0.00"))
                        myformname.mshflexgrid1.row = rwcnt
                        myformname.mshflexgrid1.col = 18
                        myformname.mshflexgrid1.cellfontbold = True
                        myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 18, Format$(totalpqtyetc(18), "########0.00"))
                        rwcnt = rwcnt + 1
                        myformname.MSHFlexGrid1.Rows = myformname.MSHFlexGrid1.Rows + 1

                    End If
                    ' Level totals are cleared on every level change, including the first, so each
                    ' new level starts from zero after its predecessor's L TOTAL row.
                    totalpqtyetc(6) = 0 : totalpqtyetc(8) = 0 : totalpqtyetc(10) = 0 : totalpqtyetc(12) = 0 : totalpqtyetc(14) = 0 : totalpqtyetc(16) = 0 : totalpqtyetc(18) = 0
                    myformname.MSHFlexGrid1.Row = rwcnt
                    myformname.MSHFlexGrid1.Col = 1
                    myformname.MSHFlexGrid1.CellFontBold = True
                    myformname.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 1, currentprodlevel)
                    rwcnt = rwcnt + 1
                    myformname.MSHFlexGrid1.Rows = myformname.MSHFlexGrid1.Rows + 1

                End If
                ' The level name is remembered after the heading so that the next row's comparison
                ' sees it.
                tempprodlevelname = rs.Fields("Sname").Value

            End If
            currentprodname = rs.Fields("pname").Value

            ' A new product starts whenever the trimmed name differs from the previous row's, so
            ' batches must arrive sorted by pname, as every query orders them. Names that differ
            ' only in leading or trailing spaces count as one product.
            If LTrim(RTrim(currentprodname)) <> LTrim(RTrim(tempprodname)) Then
                ' The pending subtotal belongs to the previous product and is written only when
                ' that product had two or more batches. A single-batch product gets no TOTAL row,
                ' because its one row already shows the same figures. On the very first row
                ' batchcount is still 0.
                If batchcount > 1 Then
                    myformname.mshflexgrid1.row = rwcnt
                    myformname.mshflexgrid1.col = 3
                    myformname.mshflexgrid1.cellfontbold = True
                    myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 3, "TOTAL : " & batchcount)
                    myformname.mshflexgrid1.row = rwcnt
                    myformname.mshflexgrid1.col = 6
                    myformname.mshflexgrid1.cellfontbold = True
                    myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 6, Format$(totalsqty, "#######0.0"))
                    myformname.mshflexgrid1.row = rwcnt
                    myformname.mshflexgrid1.col = 8
                    myformname.mshflexgrid1.cellfontbold = True
                    myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 8, Format$(totalpeval, "########0.00"))
                    myformname.mshflexgrid1.row = rwcnt
                    myformname.mshflexgrid1.col = 10
                    myformname.mshflexgrid1.cellfontbold = True
                    myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 10, Format$(totalseval, "########0.00"))
                    myformname.mshflexgrid1.row = rwcnt
                    myformname.mshflexgrid1.col = 12
                    myformname.mshflexgrid1.cellfontbold = True
                    myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 12, Format$(totalmrateeval, "########0.00"))
                    myformname.mshflexgrid1.row = rwcnt
                    myformname.mshflexgrid1.col = 14
                    myformname.mshflexgrid1.cellfontbold = True
                    myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 14, Format$(totalnrateeval, "########0.00"))
                    myformname.mshflexgrid1.row = rwcnt
                    myformname.mshflexgrid1.col = 16
                    myformname.mshflexgrid1.cellfontbold = True
                    myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 16, Format$(totaltrateeval, "########0.00"))
                    myformname.mshflexgrid1.row = rwcnt
                    myformname.mshflexgrid1.col = 18
                    myformname.mshflexgrid1.cellfontbold = True
                    myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 18, Format$(totalinstrateeval, "########0.00"))
                    rwcnt = rwcnt + 1
                    myformname.MSHFlexGrid1.Rows = myformname.MSHFlexGrid1.Rows + 1
                End If

                ' Product columns 0 to 3 are filled only on a product's first batch row, on the
                ' same grid row as that batch. Later batches fill only columns 4 onwards. The pack
                ' shows pack1 10 and pack2 15 as "10 X 15".
                myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 0, rs.Fields("pno1").Value)
                myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 1, rs.Fields("pname").Value)
                myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 2, rs.Fields("pack1").Value & " X " & rs.Fields("pack2").Value)
                myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 3, rs.Fields("groupname").Value)
                ' Product counters are reset only after the previous product's subtotal has been
                ' written above. Moving this reset before the batchcount test would print zero
                ' subtotals.
                batchcount = 0
                totalsqty = 0 : totalpeval = 0 : totalseval = 0 : totalmrateeval = 0 : totalnrateeval = 0
                totaltrateeval = 0 : totalinstrateeval = 0
                ' productcount counts product runs, not batches, and is the figure shown in the
                ' GRAND TOTAL label.
                productcount = productcount + 1
            End If


            myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 4, rs.Fields("batchno").Value)

            If IsDBNull(rs.Fields("expdate").Value) = False Then
                myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 5, Format(rs.Fields("expdate").Value, "dd/MM/yy"))
            End If
            If IsDBNull(rs.Fields("quantity").Value) = False Then
                ' Batch quantity shows one to three decimals: 3 appears as "3.0" and 2.125 as
                ' "2.125".
                myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 6, Format(rs.Fields("quantity").Value, "########0.0##"))
            End If

            If IsDBNull(rs.Fields("purchaserate").Value) = False Then
                myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 7, DecimalUpto24Num(rs.Fields("purchaserate").Value))
            End If

            If IsDBNull(rs.Fields("purchaserate").Value) = False And IsDBNull(rs.Fields("quantity").Value) = False Then

                ' Example: purchase rate 4.5 times quantity 12 gives "54.00".
                myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 8, Format(rs.Fields("purchaserate").Value * rs.Fields("quantity").Value, "########0.00"))

            End If

            myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 9, DecimalUpto24Num(rs.Fields("salerate").Value))

            myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 10, Format(rs.Fields("salerate").Value * rs.Fields("quantity").Value, "########0.00"))

            myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 11, Format(rs.Fields("mrp").Value, "########0.00"))

            myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 12, Format(rs.Fields("mrp").Value * rs.Fields("quantity").Value, "########0.00"))

            myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 13, DecimalUpto24Num(rs.Fields("netrate").Value))

            myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 14, Format(rs.Fields("netrate").Value * rs.Fields("quantity").Value, "########0.00"))

            myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 15, DecimalUpto24Num(rs.Fields("traderate").Value))

            myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 16, Format(rs.Fields("traderate").Value * rs.Fields("quantity").Value, "########0.00"))

            myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 17, DecimalUpto24Num(rs.Fields("instrate").Value))

            myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 18, Format(rs.Fields("instrate").Value * rs.Fields("quantity").Value, "########0.00"))

            myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 19, rs.Fields("purchasetax").Value)
            myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 20, rs.Fields("saletax").Value)

            currentcompanyname = rs.Fields("CompanyName").Value
            ' Stored after the batch is written so that the next row can detect a product change.
            tempprodname = rs.Fields("pname").Value
            batchcount = batchcount + 1


            ' Each batch adds the same amount to three sets of totals. The grand totals
            ' (totalpqty, totalgrndprate, totalsrate, totalpmrp, totalgrnd*) are never reset. The
            ' product totals (totalsqty, totalpeval, totalseval, totalmrateeval and the rest) are
            ' reset per product, and the level totals in totalpqtyetc are reset per level.
            ' Example: a batch of 12 at purchase rate 4.5 adds 54 to the product, level and grand
            ' purchase values.
            totalpqty = totalpqty + Val(rs.Fields("quantity").Value)
            totalsqty = totalsqty + Val(rs.Fields("quantity").Value)
            ' totalpqtyetc is indexed by grid column. Element 6 holds the quantity total for
            ' column 6, and elements 8 to 18 hold the value totals for the even columns.
            totalpqtyetc(6) = totalpqtyetc(6) + Val(rs.Fields("quantity").Value)

            ' The query does not replace a null purchase rate with 0, so purchase value is summed
            ' only when rate and quantity are both present.
            If IsDBNull(rs.Fields("purchaserate").Value) = False And IsDBNull(rs.Fields("quantity").Value) = False Then
                totalgrndprate = totalgrndprate + Val(rs.Fields("purchaserate").Value * rs.Fields("quantity").Value)
            End If
            If IsDBNull(rs.Fields("purchaserate").Value) = False And IsDBNull(rs.Fields("quantity").Value) = False Then
                totalpeval = totalpeval + Val(rs.Fields("purchaserate").Value * rs.Fields("quantity").Value)
            End If
            If IsDBNull(rs.Fields("purchaserate").Value) = False And IsDBNull(rs.Fields("quantity").Value) = False Then
                totalpqtyetc(8) = totalpqtyetc(8) + Val(rs.Fields("purchaserate").Value * rs.Fields("quantity").Value)
            End If
            totalsrate = totalsrate + Val(rs.Fields("salerate").Value * rs.Fields("quantity").Value)
            totalseval = totalseval + Val(rs.Fields("salerate").Value * rs.Fields("quantity").Value)
            totalpqtyetc(10) = totalpqtyetc(10) + Val(rs.Fields("salerate").Value * rs.Fields("quantity").Value)
            totalpmrp = totalpmrp + Val(rs.Fields("mrp").Value * rs.Fields("quantity").Value)
            totalmrateeval = totalmrateeval + Val(rs.Fields("mrp").Value * rs.Fields("quantity").Value)
            totalpqtyetc(12) = totalpqtyetc(12) + Val(rs.Fields("mrp").Value * rs.Fields("quantity").Value)
            totalgrndnrateeval = totalgrndnrateeval + Val(rs.Fields("netrate").Value * rs.Fields("quantity").Value)
            totalnrateeval = totalnrateeval + Val(rs.Fields("netrate").Value * rs.Fields("quantity").Value)
            totalpqtyetc(14) = totalpqtyetc(14) + Val(rs.Fields("netrate").Value * rs.Fields("quantity").Value)
            totalgrndtrateeval = totalgrndtrateeval + Val(rs.Fields("traderate").Value * rs.Fields("quantity").Value)
            totaltrateeval = totaltrateeval + Val(rs.Fields("traderate").Value * rs.Fields("quantity").Value)
            totalpqtyetc(16) = totalpqtyetc(16) + Val(rs.Fields("traderate").Value * rs.Fields("quantity").Value)
            totalgrndinstrateeval = totalgrndinstrateeval + Val(rs.Fields("instrate").Value * rs.Fields("quantity").Value)
            totalinstrateeval = totalinstrateeval + Val(rs.Fields("instrate").Value * rs.Fields("quantity").Value)
            totalpqtyetc(18) = totalpqtyetc(18) + Val(rs.Fields("instrate").Value * rs.Fields("quantity").Value)
            ' tempcnt2 counts every batch row and is never reset. Its only use is to skip the L
            ' TOTAL row before the first level heading, when nothing has been summed yet.
            tempcnt2 = tempcnt2 + 1

            ' Rows stays at rwcnt + 1 throughout. It starts at 2 with rwcnt at 1, and every rwcnt
            ' increment is paired with one more grid row, so the row at rwcnt always exists and is
            ' blank before it is written.
            rwcnt = rwcnt + 1
            myformname.MSHFlexGrid1.Rows = myformname.MSHFlexGrid1.Rows + 1

            rs.MoveNext()


        Loop

        ' The last product's subtotal is written here because the break in the loop fires only
        ' when a following product arrives. The same two-batch rule applies.
        If batchcount > 1 Then
            myformname.mshflexgrid1.row = rwcnt
            myformname.mshflexgrid1.col = 3
            myformname.mshflexgrid1.cellfontbold = True
            myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 3, "TOTAL : " & batchcount)
            myformname.mshflexgrid1.row = rwcnt
            myformname.mshflexgrid1.col = 6
            myformname.mshflexgrid1.cellfontbold = True
            myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 6, Format$(totalsqty, "#######0.0"))
            myformname.mshflexgrid1.row = rwcnt
            myformname.mshflexgrid1.col = 8
            myformname.mshflexgrid1.cellfontbold = True
            myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 8, Format$(totalpeval, "########0.00"))
            myformname.mshflexgrid1.row = rwcnt
            myformname.mshflexgrid1.col = 10
            myformname.mshflexgrid1.cellfontbold = True
            myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 10, Format$(totalseval, "########0.00"))
            myformname.mshflexgrid1.row = rwcnt
            myformname.mshflexgrid1.col = 12
            myformname.mshflexgrid1.cellfontbold = True
            myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 12, Format$(totalmrateeval, "########0.00"))
            myformname.mshflexgrid1.row = rwcnt
            myformname.mshflexgrid1.col = 14
            myformname.mshflexgrid1.cellfontbold = True
            myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 14, Format$(totalnrateeval, "########0.00"))
            myformname.mshflexgrid1.row = rwcnt
            myformname.mshflexgrid1.col = 16
            myformname.mshflexgrid1.cellfontbold = True
            myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 16, Format$(totaltrateeval, "########0.00"))
            myformname.mshflexgrid1.row = rwcnt
            myformname.mshflexgrid1.col = 18
            myformname.mshflexgrid1.cellfontbold = True
            myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 18, Format$(totalinstrateeval, "########0.00"))
            rwcnt = rwcnt + 1
            myformname.MSHFlexGrid1.Rows = myformname.MSHFlexGrid1.Rows + 1
        End If


        ' Likewise, the last level's L TOTAL row is written here, and then the level totals are
        ' cleared.
        If pno1csv <> "" Then
            If tempcnt2 > 0 Then
                myformname.mshflexgrid1.row = rwcnt
                myformname.mshflexgrid1.col = 1
                myformname.mshflexgrid1.cellfontbold = True
                myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 1, "L TOTAL : ")
                myformname.mshflexgrid1.row = rwcnt
                myformname.mshflexgrid1.col = 6
                myformname.mshflexgrid1.cellfontbold = True
                myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 6, Format$(totalpqtyetc(6), "#######0.0"))
                myformname.mshflexgrid1.row = rwcnt
                myformname.mshflexgrid1.col = 8
                myformname.mshflexgrid1.cellfontbold = True
                myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 8, Format$(totalpqtyetc(8), "########0.00"))
                myformname.mshflexgrid1.row = rwcnt
                myformname.mshflexgrid1.col = 10
                myformname.mshflexgrid1.cellfontbold = True
                myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 10, Format$(totalpqtyetc(10), "########0.00"))
                myformname.mshflexgrid1.row = rwcnt
                myformname.mshflexgrid1.col = 12
                myformname.mshflexgrid1.cellfontbold = True
                myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 12, Format$(totalpqtyetc(12), "########0.00"))
                myformname.mshflexgrid1.row = rwcnt
                myformname.mshflexgrid1.col = 14
                myformname.mshflexgrid1.cellfontbold = True
                myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 14, Format$(totalpqtyetc(14), "########0.00"))
                myformname.mshflexgrid1.row = rwcnt
                myformname.mshflexgrid1.col = 16
                myformname.mshflexgrid1.cellfontbold = True
                myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 16, Format$(totalpqtyetc(16), "########0.00"))
                myformname.mshflexgrid1.row = rwcnt
                myformname.mshflexgrid1.col = 18
                myformname.mshflexgrid1.cellfontbold = True
                myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 18, Format$(totalpqtyetc(18), "########0.00"))
                rwcnt = rwcnt + 1
                myformname.MSHFlexGrid1.Rows = myformname.MSHFlexGrid1.Rows + 1

            End If

            totalpqtyetc(6) = 0 : totalpqtyetc(8) = 0 : totalpqtyetc(10) = 0 : totalpqtyetc(12) = 0 : totalpqtyetc(14) = 0 : totalpqtyetc(16) = 0 : totalpqtyetc(18) = 0
        End If

        ' State 1 is adStateOpen, so Close is called only on an open recordset.
        If IsNothing(rs) = False Then
            If rs.State = 1 Then
                rs.Close()
            End If
            rs = Nothing
        End If
        ' This leaves one blank row between the last subtotal and the grand total.
        rwcnt = rwcnt + 1
        myformname.MSHFlexGrid1.Rows = myformname.MSHFlexGrid1.Rows + 1

        ' Bold and yellow mark the label cell and the quantity and value columns of the grand
        ' total row.
        myformname.MSHFlexGrid1.Row = rwcnt
        myformname.MSHFlexGrid1.Col = 1
        myformname.MSHFlexGrid1.CellFontBold = True
        myformname.MSHFlexGrid1.CellBackColor = Color.Yellow

        myformname.MSHFlexGrid1.Row = rwcnt
        myformname.MSHFlexGrid1.Col = 6
        myformname.MSHFlexGrid1.CellFontBold = True
        myformname.MSHFlexGrid1.CellBackColor = Color.Yellow

        myformname.MSHFlexGrid1.Row = rwcnt
        myformname.MSHFlexGrid1.Col = 8
        myformname.MSHFlexGrid1.CellFontBold = True
        myformname.MSHFlexGrid1.CellBackColor = Color.Yellow

        myformname.MSHFlexGrid1.Row = rwcnt
        myformname.MSHFlexGrid1.Col = 10
        myformname.MSHFlexGrid1.CellFontBold = True
        myformname.MSHFlexGrid1.CellBackColor = Color.Yellow

        myformname.MSHFlexGrid1.Row = rwcnt
        myformname.MSHFlexGrid1.Col = 12
        myformname.MSHFlexGrid1.CellFontBold = True
        myformname.MSHFlexGrid1.CellBackColor = Color.Yellow


        myformname.MSHFlexGrid1.Row = rwcnt
        myformname.MSHFlexGrid1.Col = 14
        myformname.MSHFlexGrid1.CellFontBold = True
        myformname.MSHFlexGrid1.CellBackColor = Color.Yellow


        myformname.MSHFlexGrid1.Row = rwcnt
        myformname.MSHFlexGrid1.Col = 16
        myformname.MSHFlexGrid1.CellFontBold = True
        myformname.MSHFlexGrid1.CellBackColor = Color.Yellow


        myformname.MSHFlexGrid1.Row = rwcnt
        myformname.MSHFlexGrid1.Col = 18
        myformname.MSHFlexGrid1.CellFontBold = True
        myformname.MSHFlexGrid1.CellBackColor = Color.Yellow

        ' The count shown here is of products, not batches.
        myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 1, "GRAND TOTAL : " & productcount)
        myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 6, Format$(totalpqty, "#######0.0"))
        myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 8, Format$(totalgrndprate, "########0.00"))
        myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 10, Format$(totalsrate, "########0.00"))
        myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 12, Format$(totalpmrp, "########0.00"))
        myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 14, Format$(totalgrndnrateeval, "########0.00"))
        myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 16, Format$(totalgrndtrateeval, "########0.00"))
        myformname.MSHFlexGrid1.set_TextMatrix(rwcnt, 18, Format$(totalgrndinstrateeval, "########0.00"))
        rwcnt = rwcnt + 1
        myformname.MSHFlexGrid1.Rows = myformname.MSHFlexGrid1.Rows + 1


        pmsCloseProcess(extra)
        ' Only this local reference is dropped; the caller's form keeps the filled grid.
        myformname = Nothing
        cn.Close()
        rs = Nothing
        GC.Collect()

        Exit Sub

    End Sub

#End Region


End Class
