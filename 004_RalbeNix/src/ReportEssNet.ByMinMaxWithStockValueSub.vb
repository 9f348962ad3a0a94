Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Public Class ReportEssNet
#Region "Short List / Reorder, By Min Max With Stock Value Header "
    Public Sub ByMinMaxWithStockValueSub(ByVal myform As Object, ByVal constring As String, ByVal qtype As Int32, ByVal LoginOperator As String, Optional ByVal DispStack As Short = 0, Optional ByVal DispRecord As Object = Nothing, Optional ByVal letterformat As Int32 = 0)
        ' On Error Resume Next skips any failing statement and carries on with the next one, so a
        ' bad cell write leaves that cell blank instead of stopping the report.
        On Error Resume Next
        Dim ssql As New ADODB.Recordset
        Dim FillErrorLog As New clsPmsErrorLog
        Dim PmsEssCon As New ADODB.Connection
        PmsEssCon.Open(constring)
        Dim Rflex As Integer = 0
        Dim I As Integer
        ' totalqty is the sum of suggested order quantities over the whole report.
        Dim totalqty As Double = 0
        ' pqty and tpurval to tinstval hold the current product's totals and are cleared when the
        ' next product starts.
        Dim pqty As Double = 0
        Dim tpurval As Double = 0
        Dim tsaleval As Double = 0
        Dim tmrpval As Double = 0
        Dim tnetval As Double = 0
        Dim ttraderval As Double = 0
        Dim tinstval As Double = 0
        ' totpurval to totinstval add up over the whole report.
        Dim totpurval As Double = 0
        Dim totsaleval As Double = 0
        Dim tottraderval As Double = 0
        Dim totinstval As Double = 0
        ' cgroupcnt counts the batch rows of the current product, cpnamecnt every row read, and
        ' stitlecnt the distinct products.
        Dim cgroupcnt As Integer = 0
        Dim pcmpname As String = ""
        Dim cpnamecnt As Integer = 0
        Dim stitlecnt As Integer = 0
        Dim sqlstring As String
        ' GrandTPars holds the running totals of the current level, indexed by the grid column
        ' they belong to. Index 5 is quantity, 6 minimum, 7 maximum and 8 order quantity. Indexes
        ' 12, 14, 16, 18, 20 and 22 are the purchase, sale, MRP, net, trade and institutional
        ' values. The values are cleared at every level change.
        Dim GrandTPars(22) As Double
        Dim GrandTotalPacksqty As Double = 0
        Dim minqty As Double
        Dim maxorder As Double
        Dim maxqty As Double
        Dim ordqty As Double
        ' letterformat 0 shows the form. Any other value hides it while the grid is still filled.
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        ' The font is rebuilt with the same name and size, only made bold.
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString(), CSng(myform.Label3.Font.size), System.Drawing.FontStyle.Bold)
        myform.Text = "||Short List / Reorder, By Min Max With Stock Value||"
        myform.Label3.Text = "Short List / Reorder, By Min Max With Stock Value" & " As On : " & Format(Date.Today, "dd/MM/yy")

        ' sqlstring holds the title until one of the qtype branches below replaces it with a
        ' query.
        sqlstring = "Short List / Reorder, By Min Max With Stock Value" & " As On : " & Format(Date.Today, "dd/MM/yy")

        Dim tmpqty As Double = 0
        ' nonetvalue adds up case counts, notnetvalue purchase value, netvalue net value and
        ' totrateeval MRP value, all for the grand total row.
        Dim nonetvalue As Double = 0
        Dim notnetvalue As Double = 0
        Dim netvalue As Double = 0
        Dim totrateeval As Double = 0
        Dim proname As String = ""
        Dim levelstr As String
        With myform
            ' A non-empty levelstr switches to the level query and to level header and total rows.
            ' It is placed inside IN(...), so it must be a list of product numbers that SQL
            ' accepts there.
            levelstr = NK_CHECK_LEVEL_DIALOG(constring)

            ' Index 0 is not used: header n goes to grid column n-1, as the loop below reads
            ' RHead(I + 1).
            Dim RHead(26) As String

            RHead(1) = "NO"
            RHead(2) = "PRODUCT NAME"
            RHead(3) = "PACKING"
            RHead(4) = "GROUP NAME"
            RHead(5) = BatchName(constring)
            RHead(6) = "QTY"
            RHead(7) = "MIN QTY"
            RHead(8) = "MAX QTY"
            RHead(9) = "ORDER QTY"
            RHead(10) = "Case"
            RHead(11) = "Qty In Case"
            RHead(12) = "PUR RATE"
            RHead(13) = "PUR EVAL"
            RHead(14) = "SALE RATE"
            RHead(15) = "SALE EVAL"
            RHead(16) = "MRP"
            RHead(17) = "MRP EVAL"
            RHead(18) = "NET RATE"
            RHead(19) = "NET EVAL"
            RHead(20) = "TRADE RATE"
            RHead(21) = "TRADE EVAL"
            RHead(22) = "INST RATE"
            RHead(23) = "INST EVAL"
            RHead(24) = "PUR TAX"
            RHead(25) = "SALE TAX"

            .MSHFlexGrid1.set_ColWidth(0, 1000)
            .MSHFlexGrid1.set_ColWidth(1, 3000)
            .MSHFlexGrid1.set_ColWidth(2, 2000)
            .MSHFlexGrid1.set_ColWidth(3, 2000)
            .MSHFlexGrid1.set_ColWidth(4, 1200)
            .MSHFlexGrid1.set_ColWidth(5, 1100)
            .MSHFlexGrid1.set_ColWidth(6, 1200)
            .MSHFlexGrid1.set_ColWidth(7, 1200)
            .MSHFlexGrid1.set_ColWidth(8, 1700)
            .MSHFlexGrid1.set_ColWidth(9, 1200)
            .MSHFlexGrid1.set_ColWidth(10, 1500)
            .MSHFlexGrid1.set_ColWidth(11, 1200)
            .MSHFlexGrid1.set_ColWidth(12, 1500)
            .MSHFlexGrid1.set_ColWidth(13, 1200)
            .MSHFlexGrid1.set_ColWidth(14, 1500)
            .MSHFlexGrid1.set_ColWidth(15, 1500)
            .MSHFlexGrid1.set_ColWidth(16, 1500)
            .MSHFlexGrid1.set_ColWidth(17, 1500)
            .MSHFlexGrid1.set_ColWidth(18, 1500)
            .MSHFlexGrid1.set_ColWidth(19, 1500)
            .MSHFlexGrid1.set_ColWidth(20, 1500)
            .MSHFlexGrid1.set_ColWidth(21, 1500)
            .MSHFlexGrid1.set_ColWidth(22, 1500)
            .MSHFlexGrid1.set_ColWidth(23, 1500)
            .MSHFlexGrid1.set_ColWidth(24, 1500)
            ' One fixed header row and one empty data row. From here on Rows is always Rflex + 1,
            ' because every step that moves Rflex down also adds a row, so there is always an
            ' empty row to write into.
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.set_Cols(25)
            .MSHFlexGrid1.Fixedrows = 1
            For I = 0 To 24
                .MSHFlexGrid1.set_TextMatrix(0, I, RHead(I + 1))
            Next
            ' In the flex grid, alignment 1 is left-center and 7 is right-center.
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
            .MSHFlexGrid1.set_ColAlignment(19, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(19, 7)
            .MSHFlexGrid1.set_ColAlignment(20, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(20, 7)
            .MSHFlexGrid1.set_ColAlignment(21, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(21, 1)
            .MSHFlexGrid1.set_ColAlignment(22, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(22, 1)
            .MSHFlexGrid1.set_ColAlignment(23, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(23, 1)
            .MSHFlexGrid1.set_ColAlignment(24, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(24, 1)
            Rflex = 1
            Dim sqlgroupstring As String = String.Empty
            Dim sqlproductstring As String = String.Empty

            If levelstr <> "" Then
                ' The level query adds PRODLEVEL4.SNAME so rows can be grouped by level. The IIf
                ' wrappers turn null sale, trade, net and institutional rates into 0; purchase
                ' rate, MRP and quantity can still be null. Every variant below tests STOCK.PNO1,
                ' so products with no stock row drop out despite the LEFT JOIN.
                sqlproductstring = "SELECT product.groupname, product.pname, product.pack1,product.noofcase, product.pack2,product.pno1, stock.batchno, stock.expdate,stock.mrp, stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName,PRODLEVEL4.SNAME,product.minimum,product.maximum FROM (((product  LEFT JOIN stock ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode)LEFT JOIN LEVELPRODUCTS ON LEVELPRODUCTS.PNO1=PRODUCT.PNO1) LEFT JOIN PRODLEVEL4 ON PRODLEVEL4.SNO=LEVELPRODUCTS.LEVELNO "
                ' qtype selects the stock quantity filter. 1 means equal to 0, 2 below 0, 3 at
                ' most 0, 4 above 0 and 5 at least 0. 6 applies no quantity filter. 7 joins the
                ' at-least-0 rows and the below-0 rows with UNION ALL. Any other value builds no
                ' query, and sqlstring keeps the report title.
                If qtype = 7 Then
                    sqlstring = sqlproductstring & " WHERE stock.quantity>=0 AND STOCK.PNO1 IN(" & levelstr & ") UNION ALL " & sqlproductstring & "WHERE stock.quantity<0 AND STOCK.PNO1 IN(" & levelstr & ") order by PRODLEVEL4.SNAME,product.pname"
                ElseIf qtype = 6 Then
                    sqlstring = sqlproductstring & " WHERE STOCK.PNO1 IN(" & levelstr & ") order by PRODLEVEL4.SNAME,product.pname"
                ElseIf qtype = 5 Then
                    sqlstring = sqlproductstring & " WHERE stock.quantity>=0 AND STOCK.PNO1 IN(" & levelstr & ")  order by PRODLEVEL4.SNAME,product.pname "
                ElseIf qtype = 4 Then
                    sqlstring = sqlproductstring & " WHERE stock.quantity>0 AND STOCK.PNO1 IN(" & levelstr & ")  order by PRODLEVEL4.SNAME,product.pname "
                ElseIf qtype = 3 Then
                    sqlstring = sqlproductstring & " WHERE stock.quantity<=0 AND STOCK.PNO1 IN(" & levelstr & ") order by PRODLEVEL4.SNAME,product.pname "
                ElseIf qtype = 2 Then
                    sqlstring = sqlproductstring & " WHERE stock.quantity<0 AND STOCK.PNO1 IN(" & levelstr & ") order by PRODLEVEL4.SNAME,product.pname"
                ElseIf qtype = 1 Then
                    sqlstring = sqlproductstring & " WHERE stock.quantity=0 AND STOCK.PNO1 IN(" & levelstr & ")  order by PRODLEVEL4.SNAME,product.pname "

                End If
            Else
                ' Without levels, only qtype 6 has no WHERE clause. So only it lists products with
                ' no stock row, showing a null batch and quantity. qtype 7 leaves them out,
                ' because both halves test quantity.
                sqlgroupstring = "SELECT product.groupname, product.pname, product.pack1,product.noofcase, product.pack2,product.pno1, stock.batchno, stock.expdate,stock.mrp,stock.quantity, stock.purchaserate,iif(stock.salerate is null,0,stock.salerate) as salerate,iif(stock.traderate is null,0,stock.traderate) as traderate, iif(stock.netrate is null,0,stock.netrate) as netrate , IIf(stock.instrate is null,0,stock.instrate) AS instrate, product.SALETAX, product.PURCHASETAX,party.pname as CompanyName,product.minimum,product.maximum FROM ( product LEFT JOIN stock  ON stock.pno1 = product.pno1) LEFT JOIN party ON product.company = party.pcode"
                If qtype = 7 Then
                    sqlstring = sqlgroupstring & " WHERE stock.quantity>=0  order by product.pname UNION ALL " & sqlgroupstring & " WHERE stock.quantity<0  order by product.pname"
                ElseIf qtype = 6 Then
                    sqlstring = sqlgroupstring & " order by product.pname"
                ElseIf qtype = 5 Then
                    sqlstring = sqlgroupstring & " WHERE stock.quantity>=0  order by product.pname"
                ElseIf qtype = 4 Then
                    sqlstring = sqlgroupstring & " WHERE stock.quantity>0  order by product.pname"
                ElseIf qtype = 3 Then
                    sqlstring = sqlgroupstring & " WHERE stock.quantity<=0  order by product.pname"
                ElseIf qtype = 2 Then
                    sqlstring = sqlgroupstring & " WHERE stock.quantity<0  order by product.pname"
                ElseIf qtype = 1 Then
                    sqlstring = sqlgroupstring & " WHERE stock.quantity=0  order by product.pname"
                End If
            End If
            '*******************************
            ssql = Nothing
            ssql = New ADODB.Recordset
            ' A static cursor reports a real RecordCount. MoveFirst is called only when rows
            ' exist, because it raises an error on an empty recordset. With no rows the loop never
            ' runs, and only a grand total row of zeros is written.
            ssql.Open(sqlstring, PmsEssCon, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            JK_Modprogress.JK_ShowProgressbar("Short List / Reorder, By Min Max With Stock Value ", "Preparing...", myform, 0, 0, "")

            Dim sgroupname As String
            Dim sproductname As String = ""
            Dim scmpname As String = ""
            Dim stgroup As String = String.Empty
            If ssql.RecordCount > 0 Then
                ssql.MoveFirst()
            End If

            ' Breaks are found by comparing each row with the one before it. This only works while
            ' the ORDER BY keeps all rows of one level, and within a level all rows of one product
            ' name, next to each other.
            Do While ssql.EOF = False
                stgroup = String.Empty
                ' A True result ends the sub at once. Rows filled so far stay in the grid, without
                ' product, level or grand totals.
                If JK_Modprogress.JK_ReSetProgressbar("Short List / Reorder, By Min Max With Stock Value ", "Preparing...", 0, 0, "", -1) = True Then
                    ssql.Close()
                    PmsEssCon.Close()
                    Exit Sub
                End If
                If levelstr <> "" Then
                    sgroupname = CStr(ssql.Fields("Sname").Value)
                    ' A new level name closes the previous level. Its total row is written first,
                    ' the level totals are cleared, and only then is the yellow header for the new
                    ' level added. cpnamecnt counts every row read so far and is never reset, so
                    ' it is not a count for the level.
                    If sgroupname <> pcmpname Then



                        ' The previous product's subtotal goes above the level total.
                        If cgroupcnt > 1 Then
                            SK_StockEvaluationProductTotal(.MSHFlexGrid1, Rflex, cgroupcnt, 5, pqty, 12, tpurval, tsaleval, tmrpval, tnetval, ttraderval, tinstval)
                            Rflex = Rflex + 1
                            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        End If
                        cgroupcnt = 0

                        If cpnamecnt > 0 Then

                            ' Row and Col pick the cell that CellFontBold applies to, so they are
                            ' set before each bold change.
                            .MSHFlexGrid1.row = Rflex
                            .MSHFlexGrid1.col = 1
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(Rflex, 1, "L TOTAL : ")

                            .MSHFlexGrid1.row = Rflex
                            .MSHFlexGrid1.col = 5
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(Rflex, 5, Format(GrandTPars(5), "#######0.0"))

                            .MSHFlexGrid1.row = Rflex
                            .MSHFlexGrid1.col = 8
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(Rflex, 8, Format(GrandTPars(8), "#######0.00"))

                            .MSHFlexGrid1.row = Rflex
                            .MSHFlexGrid1.col = 12
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(Rflex, 12, Format(GrandTPars(12), "########0.00"))

                            .MSHFlexGrid1.row = Rflex
                            .MSHFlexGrid1.col = 14
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(Rflex, 14, Format(GrandTPars(14), "########0.00"))

                            .MSHFlexGrid1.row = Rflex
                            .MSHFlexGrid1.col = 16
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(Rflex, 16, Format(GrandTPars(16), "########0.00"))

                            .MSHFlexGrid1.row = Rflex
                            .MSHFlexGrid1.col = 18
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(Rflex, 18, Format(GrandTPars(18), "########0.00"))

                            .MSHFlexGrid1.row = Rflex
                            .MSHFlexGrid1.col = 20
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(Rflex, 20, Format(GrandTPars(20), "########0.00"))

                            .MSHFlexGrid1.row = Rflex
                            .MSHFlexGrid1.col = 22
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(Rflex, 22, Format(GrandTPars(22), "########0.00"))
                            Rflex = Rflex + 1
                            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1


                        End If

                        ' The level totals are cleared before any row of the new level is added to
                        ' them.
                        GrandTPars(5) = 0
                        GrandTPars(6) = 0
                        GrandTPars(7) = 0
                        GrandTPars(8) = 0
                        GrandTPars(12) = 0
                        GrandTPars(14) = 0
                        GrandTPars(16) = 0
                        GrandTPars(18) = 0
                        GrandTPars(20) = 0
                        GrandTPars(22) = 0
                        .MSHFlexGrid1.Row = Rflex
                        .MSHFlexGrid1.Col = 1
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                        .MSHFlexGrid1.set_TextMatrix(Rflex, 1, sgroupname)

                        '* here insert the Sub  Category
                        Rflex = Rflex + 1
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                    End If
                    pcmpname = CStr(ssql.Fields("Sname").Value)
                End If

                sproductname = CStr(ssql.Fields("pname").Value)

                ' Names are compared after trimming, so names that differ only in leading or
                ' trailing spaces count as one product. The previous product's subtotal has to be
                ' written before its totals are cleared further down.
                If LTrim(RTrim(sproductname)) <> LTrim(RTrim(proname)) Then
                    ' A subtotal row is written only for a product with more than one batch row,
                    ' and its label shows that batch count.
                    If cgroupcnt > 1 Then

                        .MSHFlexGrid1.row = Rflex
                        .MSHFlexGrid1.col = 3
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(Rflex, 3, "TOTAL : " & cgroupcnt)

                        .MSHFlexGrid1.row = Rflex
                        .MSHFlexGrid1.col = 5
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(Rflex, 5, Format(pqty, "#######0.0"))

                        .MSHFlexGrid1.row = Rflex
                        .MSHFlexGrid1.col = 12
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(Rflex, 12, Format(tpurval, "########0.00"))

                        .MSHFlexGrid1.row = Rflex
                        .MSHFlexGrid1.col = 14
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(Rflex, 14, Format(tsaleval, "########0.00"))

                        .MSHFlexGrid1.row = Rflex
                        .MSHFlexGrid1.col = 16
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(Rflex, 16, Format(tmrpval, "########0.00"))

                        .MSHFlexGrid1.row = Rflex
                        .MSHFlexGrid1.col = 18
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(Rflex, 18, Format(tnetval, "########0.00"))

                        .MSHFlexGrid1.row = Rflex
                        .MSHFlexGrid1.col = 20
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(Rflex, 20, Format(ttraderval, "########0.00"))

                        .MSHFlexGrid1.row = Rflex
                        .MSHFlexGrid1.col = 22
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(Rflex, 22, Format(tinstval, "########0.00"))
                        Rflex = Rflex + 1
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1


                    End If

                    ' here Enter the All Products
                    .MSHFlexGrid1.set_TextMatrix(Rflex, 0, ssql.Fields("pno1").Value)
                    ' These identity cells, and pno1 in column 0 above, are filled only on a
                    ' product's first batch row. Later batches of the same product leave columns 0
                    ' to 3 blank.
                    .MSHFlexGrid1.set_TextMatrix(Rflex, 1, ssql.Fields("pname").Value)
                    .MSHFlexGrid1.set_TextMatrix(Rflex, 2, ssql.Fields("pack1").Value & " X " & ssql.Fields("pack2").Value)
                    .MSHFlexGrid1.set_TextMatrix(Rflex, 3, ssql.Fields("groupname").Value)

                    ' These resets must stay after the subtotal row above, or the subtotal would
                    ' show zeros.
                    cgroupcnt = 0
                    pqty = 0
                    tpurval = 0
                    tsaleval = 0
                    tmrpval = 0
                    tnetval = 0
                    ttraderval = 0
                    tinstval = 0

                    ' stitlecnt counts distinct products. It is the figure shown on the grand
                    ' total row.
                    stitlecnt = stitlecnt + 1
                End If

                ' Each recordset row is one batch and fills one grid row.
                .MSHFlexGrid1.set_TextMatrix(Rflex, 4, ssql.Fields("batchno").Value)
                ordqty = 0
                minqty = 0
                maxorder = 0
                maxqty = 0

                'Here Fill The Qty
                If IsDBNull(ssql.Fields("quantity").Value) = False Then
                    ordqty = Val(ssql.Fields("quantity").Value)

                    ' The pattern shows at least one and at most three decimals.
                    .MSHFlexGrid1.set_TextMatrix(Rflex, 5, Format(ssql.Fields("quantity").Value, "########0.0##"))

                End If
                If IsDBNull(ssql.Fields("minimum").Value) = False Then
                    minqty = Val(ssql.Fields("minimum").Value)
                    GrandTPars(6) = GrandTPars(6) + minqty
                    .MSHFlexGrid1.set_TextMatrix(Rflex, 6, ssql.Fields("minimum").Value)

                End If
                If IsDBNull(ssql.Fields("maximum").Value) = False Then
                    maxorder = Val(ssql.Fields("maximum").Value)
                    GrandTPars(7) = GrandTPars(7) + maxorder
                    .MSHFlexGrid1.set_TextMatrix(Rflex, 7, ssql.Fields("maximum").Value)

                End If
                ' An order is suggested only when stock has fallen below the minimum, and it tops
                ' stock back up to the maximum. With min 10, max 50 and quantity 4 the order is
                ' 46; at quantity 12 it is 0. A null quantity, minimum or maximum counts as 0, so
                ' a batch with quantity -5 and no levels set still gets an order of 5.
                If minqty > ordqty Then
                    maxqty = maxorder - ordqty
                    GrandTPars(8) = GrandTPars(8) + maxqty
                    totalqty = totalqty + maxqty

                Else
                    maxqty = 0

                End If
                .MSHFlexGrid1.set_TextMatrix(Rflex, 8, maxqty)

                If IsDBNull(ssql.Fields("noofcase").Value) = False Then
                    .MSHFlexGrid1.set_TextMatrix(Rflex, 9, ssql.Fields("noofcase").Value)

                End If

                ' The case count is quantity divided by units per case, shown as a whole number.
                ' For 125 units at 12 per case it shows 10. The unrounded 10.42 goes into the
                ' grand total. A case size of 0 or less shows 0 and adds nothing.
                If ssql.Fields("noofcase").Value > 0 Then
                    tmpqty = 0
                    tmpqty = ssql.Fields("quantity").Value / ssql.Fields("noofcase").Value
                    nonetvalue = nonetvalue + tmpqty
                    .MSHFlexGrid1.set_TextMatrix(Rflex, 10, Format(tmpqty, "########."))
                Else
                    .MSHFlexGrid1.set_TextMatrix(Rflex, 10, 0)
                End If
                If IsDBNull(ssql.Fields("purchaserate").Value) = False Then
                    .MSHFlexGrid1.set_TextMatrix(Rflex, 11, DecimalUpto24Num(CDbl(ssql.Fields("purchaserate").Value)))

                End If
                If IsDBNull(ssql.Fields("purchaserate").Value) = False And IsDBNull(ssql.Fields("quantity").Value) = False Then
                    .MSHFlexGrid1.set_TextMatrix(Rflex, 12, Format(ssql.Fields("purchaserate").Value * ssql.Fields("quantity").Value, "########0.00"))
                End If
                .MSHFlexGrid1.set_TextMatrix(Rflex, 13, DecimalUpto24Num(CDbl(ssql.Fields("salerate").Value)))
                .MSHFlexGrid1.set_TextMatrix(Rflex, 14, Format(ssql.Fields("salerate").Value * ssql.Fields("quantity").Value, "########0.00"))

                .MSHFlexGrid1.set_TextMatrix(Rflex, 15, Format(ssql.Fields("mrp").Value, "########0.00"))
                .MSHFlexGrid1.set_TextMatrix(Rflex, 16, Format(ssql.Fields("mrp").Value * ssql.Fields("quantity").Value, "########0.00"))

                .MSHFlexGrid1.set_TextMatrix(Rflex, 17, Format(Val(ssql.Fields("netrate").Value), "########0.00"))
                .MSHFlexGrid1.set_TextMatrix(Rflex, 18, Format(Val(ssql.Fields("netrate").Value) * ssql.Fields("quantity").Value, "########0.00"))

                .MSHFlexGrid1.set_TextMatrix(Rflex, 19, DecimalUpto24Num(CDbl(ssql.Fields("traderate").Value)))
                .MSHFlexGrid1.set_TextMatrix(Rflex, 20, Format(ssql.Fields("traderate").Value * ssql.Fields("quantity").Value, "########0.00"))

                .MSHFlexGrid1.set_TextMatrix(Rflex, 21, DecimalUpto24Num(CDbl(ssql.Fields("instrate").Value)))
                .MSHFlexGrid1.set_TextMatrix(Rflex, 22, Format(ssql.Fields("instrate").Value * ssql.Fields("quantity").Value, "########0.00"))

                .MSHFlexGrid1.set_TextMatrix(Rflex, 23, ssql.Fields("purchasetax").Value)


                .MSHFlexGrid1.set_TextMatrix(Rflex, 24, ssql.Fields("saletax").Value)

                scmpname = CStr(ssql.Fields("CompanyName").Value)
                proname = CStr(ssql.Fields("pname").Value)
                cgroupcnt = cgroupcnt + 1

                ' Quantity goes into the grand, product and level totals together. These three
                ' lines must stay in step.
                GrandTotalPacksqty = GrandTotalPacksqty + Val(ssql.Fields("quantity").Value)
                pqty = pqty + Val(ssql.Fields("quantity").Value)
                GrandTPars(5) = GrandTPars(5) + Val(ssql.Fields("quantity").Value)

                ' Purchase value is added only when both rate and quantity are present.
                If IsDBNull(ssql.Fields("purchaserate").Value) = False And IsDBNull(ssql.Fields("quantity").Value) = False Then

                    totpurval = totpurval + Val(ssql.Fields("purchaserate").Value * ssql.Fields("quantity").Value)

                End If
                If IsDBNull(ssql.Fields("purchaserate").Value) = False And IsDBNull(ssql.Fields("quantity").Value) = False Then

                    tpurval = tpurval + Val(ssql.Fields("purchaserate").Value * ssql.Fields("quantity").Value)

                End If
                If IsDBNull(ssql.Fields("purchaserate").Value) = False And IsDBNull(ssql.Fields("quantity").Value) = False Then

                    GrandTPars(12) = GrandTPars(12) + Val(ssql.Fields("purchaserate").Value * ssql.Fields("quantity").Value)

                End If
                notnetvalue = notnetvalue + Val(ssql.Fields("purchaserate").Value * ssql.Fields("quantity").Value)

                totsaleval = totsaleval + Val(ssql.Fields("salerate").Value * ssql.Fields("quantity").Value)
                tsaleval = tsaleval + Val(ssql.Fields("salerate").Value * ssql.Fields("quantity").Value)

                GrandTPars(14) = GrandTPars(14) + Val(ssql.Fields("salerate").Value * ssql.Fields("quantity").Value)

                totrateeval = totrateeval + Val(ssql.Fields("mrp").Value * ssql.Fields("quantity").Value)

                tmrpval = tmrpval + Val(ssql.Fields("mrp").Value * ssql.Fields("quantity").Value)

                GrandTPars(16) = GrandTPars(16) + Val(ssql.Fields("mrp").Value * ssql.Fields("quantity").Value)

                ' Net values are rounded to two decimals on each row before they are added, so net
                ' totals match the sum of the shown row values. A net rate of 0.333 on 3 units
                ' adds 1.00 here, while the other rate totals add the unrounded 0.999.
                netvalue = netvalue + Val(Format(Val(ssql.Fields("netrate").Value) * ssql.Fields("quantity").Value, "########0.00"))

                tnetval = tnetval + Val(Format(Val(ssql.Fields("netrate").Value) * ssql.Fields("quantity").Value, "########0.00"))

                GrandTPars(18) = GrandTPars(18) + Val(Format(Val(ssql.Fields("netrate").Value) * ssql.Fields("quantity").Value, "########0.00"))

                tottraderval = tottraderval + Val(ssql.Fields("traderate").Value * ssql.Fields("quantity").Value)

                ttraderval = ttraderval + Val(ssql.Fields("traderate").Value * ssql.Fields("quantity").Value)

                GrandTPars(20) = GrandTPars(20) + Val(ssql.Fields("traderate").Value * ssql.Fields("quantity").Value)

                totinstval = totinstval + Val(ssql.Fields("instrate").Value * ssql.Fields("quantity").Value)

                tinstval = tinstval + Val(ssql.Fields("instrate").Value * ssql.Fields("quantity").Value)

                GrandTPars(22) = GrandTPars(22) + Val(ssql.Fields("instrate").Value * ssql.Fields("quantity").Value)

                cpnamecnt = cpnamecnt + 1

                Rflex = Rflex + 1

                If JK_Modprogress.JK_ReSetProgressbar("Short List / Reorder, By Min Max With Stock Value ", "Preparing...", 0, 0, "", -1) = True Then
                    ssql.Close()
                    PmsEssCon.Close()
                    Exit Sub
                End If
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                ssql.MoveNext()
            Loop

            '********** TO Print The Last Group Name
            '*********************************


            If cgroupcnt > 1 Then

                ' Subtotals are written only when the next product starts, so the last product's
                ' subtotal is written here, under the same more-than-one-batch rule.
                .MSHFlexGrid1.row = Rflex
                .MSHFlexGrid1.col = 3
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(Rflex, 3, "TOTAL : " & cgroupcnt)

                .MSHFlexGrid1.row = Rflex
                .MSHFlexGrid1.col = 5
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(Rflex, 5, Format(pqty, "#######0.0"))

                .MSHFlexGrid1.row = Rflex
                .MSHFlexGrid1.col = 12
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(Rflex, 12, Format(tpurval, "########0.00"))

                .MSHFlexGrid1.row = Rflex
                .MSHFlexGrid1.col = 14
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(Rflex, 14, Format(tsaleval, "########0.00"))

                .MSHFlexGrid1.row = Rflex
                .MSHFlexGrid1.col = 16
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(Rflex, 16, Format(tmrpval, "########0.00"))

                .MSHFlexGrid1.row = Rflex
                .MSHFlexGrid1.col = 18
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(Rflex, 18, Format(tnetval, "########0.00"))

                .MSHFlexGrid1.row = Rflex
                .MSHFlexGrid1.col = 20
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(Rflex, 20, Format(ttraderval, "########0.00"))

                .MSHFlexGrid1.row = Rflex
                .MSHFlexGrid1.col = 22
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(Rflex, 22, Format(tinstval, "########0.00"))
                Rflex = Rflex + 1

                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1


            End If
            If levelstr <> "" Then

                ' The last level never sees a level change, so its total row is written here.
                If cpnamecnt > 0 Then

                    .MSHFlexGrid1.row = Rflex
                    .MSHFlexGrid1.col = 1
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(Rflex, 1, "L TOTAL : ")

                    .MSHFlexGrid1.row = Rflex
                    .MSHFlexGrid1.col = 5
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(Rflex, 5, Format(GrandTPars(5), "#######0.0"))

                    .MSHFlexGrid1.row = Rflex
                    .MSHFlexGrid1.col = 8
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(Rflex, 8, Format(GrandTPars(8), "#######0.00"))

                    .MSHFlexGrid1.row = Rflex
                    .MSHFlexGrid1.col = 12
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(Rflex, 12, Format(GrandTPars(12), "########0.00"))

                    .MSHFlexGrid1.row = Rflex
                    .MSHFlexGrid1.col = 14
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(Rflex, 14, Format(GrandTPars(14), "########0.00"))

                    .MSHFlexGrid1.row = Rflex
                    .MSHFlexGrid1.col = 16
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(Rflex, 16, Format(GrandTPars(16), "########0.00"))

                    .MSHFlexGrid1.row = Rflex
                    .MSHFlexGrid1.col = 18
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(Rflex, 18, Format(GrandTPars(18), "########0.00"))

                    .MSHFlexGrid1.row = Rflex
                    .MSHFlexGrid1.col = 20
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(Rflex, 20, Format(GrandTPars(20), "########0.00"))

                    .MSHFlexGrid1.row = Rflex
                    .MSHFlexGrid1.col = 22
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(Rflex, 22, Format(GrandTPars(22), "########0.00"))
                    Rflex = Rflex + 1
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1


                End If

                GrandTPars(5) = 0
                GrandTPars(6) = 0
                GrandTPars(7) = 0
                GrandTPars(8) = 0
                GrandTPars(12) = 0
                GrandTPars(14) = 0
                GrandTPars(16) = 0
                GrandTPars(18) = 0
                GrandTPars(20) = 0
                GrandTPars(22) = 0
            End If
            If IsNothing(ssql) = False Then
                ' State 1 is adStateOpen, so only an open recordset is closed.
                If ssql.State = 1 Then
                    ssql.Close()
                End If
                ssql = Nothing
            End If
            ' Moving down one extra row leaves a blank row between the last data or total row and
            ' the grand total.
            Rflex = Rflex + 1

            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1

            .MSHFlexGrid1.Row = Rflex
            .MSHFlexGrid1.Col = 1
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.Row = Rflex
            .MSHFlexGrid1.Col = 5
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.Row = Rflex
            .MSHFlexGrid1.Col = 8
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.Row = Rflex
            .MSHFlexGrid1.Col = 10
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.Row = Rflex
            .MSHFlexGrid1.Col = 12
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.Row = Rflex
            .MSHFlexGrid1.Col = 14
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.Row = Rflex
            .MSHFlexGrid1.Col = 16
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.Row = Rflex
            .MSHFlexGrid1.Col = 18
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.Row = Rflex
            .MSHFlexGrid1.Col = 20
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.Row = Rflex
            .MSHFlexGrid1.Col = 22
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            ' The grand total label shows the number of distinct products, not batch rows.
            .MSHFlexGrid1.set_TextMatrix(Rflex, 1, "G TOTAL : " & stitlecnt)
            .MSHFlexGrid1.set_TextMatrix(Rflex, 5, Format(GrandTotalPacksqty, "#######0.0"))
            .MSHFlexGrid1.set_TextMatrix(Rflex, 8, Format(totalqty, "#######0.00"))
            ' This column sums the unrounded case counts, so it can differ from the sum of the
            ' whole numbers shown above it.
            .MSHFlexGrid1.set_TextMatrix(Rflex, 10, Format(nonetvalue, "########0.00"))
            .MSHFlexGrid1.set_TextMatrix(Rflex, 12, Format(notnetvalue, "########0.00"))
            .MSHFlexGrid1.set_TextMatrix(Rflex, 14, Format(totsaleval, "########0.00"))
            .MSHFlexGrid1.set_TextMatrix(Rflex, 16, Format(totrateeval, "########0.00"))
            .MSHFlexGrid1.set_TextMatrix(Rflex, 18, Format(netvalue, "########0.00"))

            .MSHFlexGrid1.set_TextMatrix(Rflex, 20, Format(tottraderval, "########0.00"))
            .MSHFlexGrid1.set_TextMatrix(Rflex, 22, Format(totinstval, "########0.00"))

            Rflex = Rflex + 1

            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1

            JK_Modprogress.JK_CloseProgressbar()
            ' The user log gets the form title and at most the first 200 characters of the
            ' heading.
            WriteUserlog(myform.Text, Mid(CType(myform.Label3.Text, String), 1, 200), constring, LoginOperator)

        End With
        PmsEssCon.Close()
        ssql = Nothing

        GC.Collect()

    End Sub
#End Region
End Class
