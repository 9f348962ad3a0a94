' Builds an order-versus-issue summary for a date range and fills the grid of the form passed in,
' with one row per product, or per product and batch when batches are on. Two grouped queries over
' order details give the ordered quantity, the ordered value and the last order rate, and they are
' read in step. Issued quantity and value come from sales to the same order parties, and stock
' comes from the stock table. In fast mode these are loaded once into keyed dictionaries;
' otherwise they are queried again for each row. Each row's figures are written column by column
' while running totals build up for an optional subtotal row and a yellow grand-total row. A
' progress bar is polled between steps, and a True result from it releases the connection and
' recordsets and ends the report.
Partial Public Class ReportEssNet


    ''' <summary>
    ''' myform is late-bound and must expose text, Label3, MSHFlexGrid1, Show and Hide. p_Dt1 and
    ''' p_Dt2 go into the SQL between # delimiters, while cdt1 and cdt2 only feed the caption.
    ''' P_TPROD1 (order pcode), p_tprod2 (product pno1) and P_TBAT (batch) are pasted verbatim
    ''' inside IN (...), so each must already be a valid comma-separated SQL list, with batch values
    ''' quoted. wbtch = 1 adds the batch column, and cbox2 = 0 hides negative pending figures.
    ''' </summary>
    Public Function RG_ProductWiseOrder(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As Object, ByVal p_tprod2 As Object, ByVal s_MAN As Object, ByVal S_WISE As Boolean, ByVal wbtch As Integer, ByVal P_TBAT As String, ByVal cbox2 As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False)
        ' With Resume Next, a failing statement is skipped and the next one runs. Only the two Err
        ' checks below act on errors; other failures just leave cells blank or values unchanged.
        On Error Resume Next
        Dim oPmserrorlog As New clsPmsErrorLog
        Dim oEssCon As New ADODB.Connection
        oEssCon.Open(constring)
        ' The connection open is the first failure point, so the error is reported before any grid
        ' work starts.
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Function
        End If
        ' OPqty and OPamt hold the issued quantity and value for the current row. They are reset
        ' at the top of each loop pass.
        Dim OPqty, OPamt As Double
        ' SUP1 is the number of rows in Rs and SUP3 the number in rs1. SUP2 is the number of sale
        ' rows found for the current product, or 1/0 in fast mode, meaning issue figures were or
        ' were not found.
        Dim SUP1, SUP2, SUP3 As Double
        Dim sql As String
        Dim orow As Integer
        ' mCols is the running column cursor. It restarts at 1, or at 2 with batches, wherever the
        ' layout after the product/batch columns is written.
        Dim mCols As Integer
        ' The pending quantity is kept as text so that its decimal part can be detected and
        ' trimmed before display.
        Dim temprowdiv As String = ""
        Dim Rs As New ADODB.Recordset
        Dim rsbatch As New ADODB.Recordset
        Dim rs1 As New ADODB.Recordset
        Dim rscouter As New ADODB.Recordset
        'Fast Revision Part Begin
        Dim oDicOpenV As Object
        ' The four dictionaries are used in fast mode only. oDicOpenV is a set of
        ' product[/batch]/pcode keys that appear on orders. oDicSale2A and oDicSale2V hold the
        ' issued quantity and value per product[/batch]. oDicSaleA holds the stock quantity per
        ' product[/batch].
        Dim oDicSale2A As Object
        Dim oDicSale2V As Object
        Dim oDicSaleA As Object
        Dim rsz As ADODB.Recordset
        ' sKey is "pno1" or "pno1|batch", and sKey2 adds "|pcode". For example, product 12, batch
        ' B7 and party 305 give "12|B7" and "12|B7|305".
        Dim sKey As String
        Dim sKey2 As String
        'Fast Revision Part End
        Dim dataTbl As System.Data.DataTable
        Dim l As Object


        ' temp3, temp4 and temp6 are the section totals of ordered, issued and pending quantity.
        ' temp1, temp2 and temp5 receive them as grand totals once the rows are done.
        Dim temp1 As Double
        Dim temp2 As Double

        Dim temp3 As Double
        Dim temp4 As Double
        Dim temp5 As Double
        Dim temp6 As Double

        ' The tTemp variables mirror the temp variables for amounts. tTemp4, tTemp5 and tTemp6 are
        ' the section totals of order, issue and pending value, and tTemp1, tTemp2 and tTemp3 are
        ' their grand totals.
        Dim tTemp1 As Double
        Dim tTemp2 As Double
        Dim tTemp3 As Double
        Dim tTemp4 As Double
        Dim tTemp5 As Double
        Dim tTemp6 As Double

        With myform
            .text = "Order IN Party / Product Summary Report"
            .Label3.Font = New System.Drawing.Font(.Label3.Font.name.ToString, .Label3.Font.size, System.Drawing.FontStyle.Bold)
            ' The caption uses the Date parameters cdt1 and cdt2. The query range comes from p_Dt1
            ' and p_Dt2, so callers must keep the two pairs consistent.
            .Label3.text = "Order IN Party / Product Summary Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

            ' A letterformat other than 0 keeps the form hidden, but the grid is still filled in
            ' full.
            If letterformat = 0 Then
                myform.Show()
            Else
                myform.Hide()
            End If

            ' Eleven columns are PRODUCT, PACK, three quantity columns, three amount columns,
            ' CURRENT STOCK, ORDER STOCK and ORDER RATE. The batch layout adds one column at index
            ' 1 and shifts the rest right.
            If wbtch = 1 Then
                .MSHFlexGrid1.set_Cols(12)
            Else
                .MSHFlexGrid1.set_Cols(11)
            End If
            ' A header row plus two body rows to start with. Each data row later adds one more
            ' row, so a spare empty row always sits below the last filled one.
            .MSHFlexGrid1.Rows = 3
            .MSHFlexGrid1.Fixedrows = 1
            .MSHFlexGrid1.set_TextMatrix(0, 0, "PRODUCT")
            If wbtch = 1 Then
                mCols = 2
            Else
                mCols = 1
            End If
            .MSHFlexGrid1.set_TextMatrix(0, 0, "PRODUCT")
            If wbtch = 1 Then
                ' The batch column heading comes from the parameter table. When that value is
                ' null, it falls back to "Batch".
                sql = "select batchprintname from parameter"
                rscouter = Nothing
                rscouter = New ADODB.Recordset
                rscouter.Open(sql, oEssCon, 3, -1)
                If Not IsDBNull(rscouter.Fields("batchprintname").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(0, 1, rscouter.Fields("batchprintname").Value)
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(0, 1, "Batch")
                End If
                If Not IsNothing(rscouter) Then
                    If (rscouter.State = 1) Then
                        rscouter.Close()
                    End If
                    rscouter = Nothing
                End If
            End If

            ' The headers are written left to right, and mCols advances after each one. The last
            ' three are placed separately, so mCols ends on the ORDER RATE index.
            .MSHFlexGrid1.set_TextMatrix(0, mCols, "PACK") : mCols = mCols + 1

            .MSHFlexGrid1.set_TextMatrix(0, mCols, "ORDER QTY") : mCols = mCols + 1
            .MSHFlexGrid1.set_TextMatrix(0, mCols, "ISSUE QTY") : mCols = mCols + 1

            .MSHFlexGrid1.set_TextMatrix(0, mCols, "PENDING QTY") : mCols = mCols + 1

            .MSHFlexGrid1.set_TextMatrix(0, mCols, "ORDER AMT") : mCols = mCols + 1
            .MSHFlexGrid1.set_TextMatrix(0, mCols, "ISSUE AMT") : mCols = mCols + 1
            .MSHFlexGrid1.set_TextMatrix(0, mCols, "PENDING AMT") : mCols = mCols + 1

            ' Row and Col are set here to move the grid's current cell. Setting ColWidth and
            ' ColAlignment by index does not use it.
            .MSHFlexGrid1.Col = mCols
            .MSHFlexGrid1.Row = 0
            .MSHFlexGrid1.set_TextMatrix(0, mCols, "CURRENT STOCK")

            mCols = mCols + 1
            .MSHFlexGrid1.Col = mCols
            .MSHFlexGrid1.Row = 0
            .MSHFlexGrid1.set_TextMatrix(0, mCols, "ORDER STOCK")

            mCols = mCols + 1
            .MSHFlexGrid1.Col = mCols
            .MSHFlexGrid1.Row = 0
            ' ORDER RATE gets its width and right alignment (7) now, while mCols still points at
            ' it. The loop further down restarts from the PACK column.
            .MSHFlexGrid1.set_ColWidth(mCols, 1500)
            .MSHFlexGrid1.set_ColAlignment(mCols, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(mCols, 7)
            .MSHFlexGrid1.set_TextMatrix(0, mCols, "ORDER RATE")

            ' The product column is wide and left-aligned (1). Numeric columns further on use
            ' right alignment (7).
            .MSHFlexGrid1.set_ColWidth(0, 3500)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(0, 1)

            If wbtch = 1 Then
                .MSHFlexGrid1.set_ColWidth(1, 900)
                .MSHFlexGrid1.set_ColAlignment(1, 1)
                .MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
                mCols = mCols + 1
            End If
            ' The cursor goes back to the PACK column so widths can be set in the same order the
            ' headers were written.
            If wbtch = 1 Then
                mCols = 2
            Else
                mCols = 1
            End If
            .MSHFlexGrid1.set_ColWidth(mCols, 1200)
            .MSHFlexGrid1.set_ColAlignment(mCols, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(mCols, 1)
            mCols = mCols + 1

            ' From ORDER QTY onward, every column is right-aligned. The two value columns with
            ' widths of 1700 are the order and pending amount columns.
            .MSHFlexGrid1.set_ColWidth(mCols, 1200)
            .MSHFlexGrid1.set_ColAlignment(mCols, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(mCols, 7)

            mCols = mCols + 1
            .MSHFlexGrid1.set_ColWidth(mCols, 1500)
            .MSHFlexGrid1.set_ColAlignment(mCols, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(mCols, 7)
            mCols = mCols + 1
            .MSHFlexGrid1.set_ColWidth(mCols, 1500)
            .MSHFlexGrid1.set_ColAlignment(mCols, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(mCols, 7)
            mCols = mCols + 1
            .MSHFlexGrid1.set_ColWidth(mCols, 1500)
            .MSHFlexGrid1.set_ColAlignment(mCols, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(mCols, 7)
            mCols = mCols + 1
            .MSHFlexGrid1.set_ColWidth(mCols, 1700)
            .MSHFlexGrid1.set_ColAlignment(mCols, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(mCols, 7)
            mCols = mCols + 1
            .MSHFlexGrid1.set_ColWidth(mCols, 1500)
            .MSHFlexGrid1.set_ColAlignment(mCols, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(mCols, 7)
            mCols = mCols + 1
            .MSHFlexGrid1.set_ColWidth(mCols, 1700)
            .MSHFlexGrid1.set_ColAlignment(mCols, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(mCols, 7)
            mCols = mCols + 1
            .MSHFlexGrid1.set_ColWidth(mCols, 1500)
            .MSHFlexGrid1.set_ColAlignment(mCols, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(mCols, 7)
            mCols = mCols + 1
            .MSHFlexGrid1.set_ColWidth(mCols, 1500)
            .MSHFlexGrid1.set_ColAlignment(mCols, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(mCols, 7)

            ' The progress bar is opened here, and JK_ReSetProgressbar is polled against it at
            ' each stage below.
            JK_ShowProgressbar("Order IN Party / Product Summary Report ", "Preparing...", myform, 0, 0, "")
            orow = 1
            dataTbl = New System.Data.DataTable
            'make query for transaction sum
            If wbtch = 1 Then

                ' Rs holds one row per product (and batch), with ordered quantity including free
                ' goods as pp1 and ordered value as sum(quantity*rate) as pp2. Its sort order sets
                ' the row order of the report.
                sql = "select product.pname,product.pack1,product.pack2,orderindetail.batchno, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and orderin.pcode in (" & P_TPROD1 & ") and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1"
                Rs = Nothing
                Rs = New ADODB.Recordset
                ' Clearing Err here means that the check after both queries only sees errors
                ' raised by these opens or by later statements.
                Err.Clear()
                Rs.Open(sql, oEssCon, 3, -1)

                ' rs1 uses the same WHERE, GROUP BY and ORDER BY as Rs. Its nth row therefore
                ' belongs to the same product/batch group, which lets the loop read ratee from it
                ' in lockstep.
                sql = "select product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 as pno1,last(orderindetail.rate) as ratee from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and orderin.pcode in (" & P_TPROD1 & ") and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1"
                rs1 = Nothing
                rs1 = New ADODB.Recordset
                rs1.Open(sql, oEssCon, 3, -1)

            Else

                sql = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and orderin.pcode in (" & P_TPROD1 & ") and product.pno1 in (" & p_tprod2 & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname,product.pack1,product.pack2,product.pno1"
                Rs = Nothing
                Rs = New ADODB.Recordset
                Err.Clear()
                Rs.Open(sql, oEssCon, 3, -1)

                sql = "select product.pname,product.pack1,product.pack2,product.pno1 as pno1,last(orderindetail.rate) as ratee from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and orderin.pcode in (" & P_TPROD1 & ") and product.pno1 in (" & p_tprod2 & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname,product.pack1,product.pack2,product.pno1"
                rs1 = Nothing
                rs1 = New ADODB.Recordset
                rs1.Open(sql, oEssCon, 3, -1)

            End If
            ' If either main query failed, the report stops here, before any data rows are
            ' written.
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                JK_CloseProgressbar()
                CloseRecordsetsAndConnection(oEssCon, Rs, rs1, rsbatch, rscouter)
                Exit Function
            End If

            ' Fast mode replaces the per-row queries with three set-based queries. Their results
            ' are indexed by the same keys that are built later from each Rs row.
            If pmsUseFastMode = True Then

                oDicOpenV = CreateObject("Scripting.Dictionary")
                oDicSale2A = CreateObject("Scripting.Dictionary")
                oDicSale2V = CreateObject("Scripting.Dictionary")
                oDicSaleA = CreateObject("Scripting.Dictionary")

                If wbtch = 1 Then
                    ' This query lists every distinct product[/batch] and party pair ordered in
                    ' the range. It is used only to decide which sales count as issues.
                    sql = "select orderindetail.pno1,orderindetail.batchno,orderin.pcode from (orderindetail left join product on product.pno1=orderindetail.pno1)left join orderin on orderin.sno=orderindetail.sno where orderin.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and orderin.pcode in (" & P_TPROD1 & ") and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") group by orderindetail.pno1,orderindetail.batchno,orderin.pcode"
                Else
                    sql = "select orderindetail.pno1,orderin.pcode from (orderindetail left join product on product.pno1=orderindetail.pno1)left join orderin on orderin.sno=orderindetail.sno where orderin.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and orderin.pcode in (" & P_TPROD1 & ") and product.pno1 in (" & p_tprod2 & ") group by orderindetail.pno1,orderin.pcode"
                End If
                rsz = New ADODB.Recordset
                rsz.Open(sql, oEssCon, 3, -1)

                Do While Not rsz.EOF
                    If wbtch = 1 Then
                        ' Val normalises pno1, so that "012" and 12 produce the same key in every
                        ' query. A null batch becomes an empty string.
                        sKey = Val(rsz.Fields("pno1").Value) & "|" & CStr(IIf(IsDBNull(rsz.Fields("batchno").Value), "", rsz.Fields("batchno").Value))
                    Else
                        sKey = Val(rsz.Fields("pno1").Value)
                    End If
                    sKey2 = sKey & "|" & Val(rsz.Fields("pcode").Value)

                    oDicOpenV(sKey2) = True
                    rsz.MoveNext()
                Loop
                If rsz.State = 1 Then rsz.Close()


                If wbtch = 1 Then
                    ' The sales query does not filter on party. Limiting sales to parties that
                    ' ordered the product is done by the oDicOpenV lookup below.
                    sql = "select saledetail.pno1,saledetail.batchno,sale.pcode,sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and saledetail.batchno in (" & P_TBAT & ") group by saledetail.pno1,saledetail.batchno,sale.pcode"
                Else
                    sql = "select saledetail.pno1,sale.pcode,sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") group by saledetail.pno1,sale.pcode"

                End If
                rsz = New ADODB.Recordset
                rsz.Open(sql, oEssCon, 3, -1)

                Do While Not rsz.EOF
                    If wbtch = 1 Then
                        sKey = Val(rsz.Fields("pno1").Value) & "|" & CStr(IIf(IsDBNull(rsz.Fields("batchno").Value), "", rsz.Fields("batchno").Value))
                    Else
                        sKey = Val(rsz.Fields("pno1").Value)
                    End If
                    sKey2 = sKey & "|" & Val(rsz.Fields("pcode").Value)

                    ' A sale row counts only when its product[/batch] and party pair appears on an
                    ' order. Matching rows from different parties are summed under the product
                    ' key. For example, issues of 4 to party 305 and 6 to party 412 give 10.
                    If oDicOpenV.Exists(sKey2) Then
                        If oDicSale2A.Exists(sKey) = False Then
                            oDicSale2A(sKey) = 0
                            oDicSale2V(sKey) = 0
                        End If
                        ' Null sums are treated as 0. The key is created with 0 first, so the
                        ' first addition starts from zero rather than from an empty item.
                        oDicSale2A(sKey) = Val(oDicSale2A.Item(sKey)) + Val(IIf(IsDBNull(rsz.Fields("pp1").Value), 0, rsz.Fields("pp1").Value))
                        oDicSale2V(sKey) = Val(oDicSale2V.Item(sKey)) + Val(IIf(IsDBNull(rsz.Fields("pp2").Value), 0, rsz.Fields("pp2").Value))
                    End If
                    rsz.MoveNext()
                Loop

                If rsz.State = 1 Then rsz.Close()

                If wbtch = 1 Then
                    ' The stock total is grouped per product, or per product and batch, across all
                    ' stock rows. It is not limited by date or party.
                    sql = "select pno1,batchno,sum(quantity) as qty from stock where pno1 in (" & p_tprod2 & ") and batchno in (" & P_TBAT & ") group by pno1,batchno"
                Else
                    sql = "select pno1,sum(quantity) as qty from stock where pno1 in (" & p_tprod2 & ") group by pno1"
                End If
                rsz = New ADODB.Recordset
                rsz.Open(sql, oEssCon, 3, -1)

                Do While Not rsz.EOF

                    If wbtch = 1 Then
                        sKey = Val(rsz.Fields("pno1").Value) & "|" & CStr(IIf(IsDBNull(rsz.Fields("batchno").Value), "", rsz.Fields("batchno").Value))
                    Else
                        sKey = Val(rsz.Fields("pno1").Value)
                    End If
                    ' Each key appears only once in a grouped result, so a plain assignment is
                    ' enough here.
                    oDicSaleA(sKey) = Val(IIf(IsDBNull(rsz.Fields("qty").Value), 0, rsz.Fields("qty").Value))

                    rsz.MoveNext()
                Loop
                If rsz.State = 1 Then rsz.Close()

            End If


            ' A True result from the progress bar check ends the report early, after releasing the
            ' connection and recordsets.
            If JK_ReSetProgressbar("Order IN Party / Product Summary Report ", "Preparing...", 0, 0, "", -1) Then
                CloseRecordsetsAndConnection(oEssCon, Rs, rs1, rsbatch, rscouter)
                Exit Function
            End If

            ' RecordCount is read after the opens with cursor type 3 (static), which reports a
            ' real count.
            SUP1 = Rs.RecordCount
            SUP3 = rs1.RecordCount

            If SUP1 > 0 Then
                Rs.MoveFirst()

                If SUP2 > 0 Then
                    rsbatch.MoveFirst()
                End If

                ' Each pass writes one grid row from the current Rs row, then moves Rs and rs1
                ' forward together.
                While Rs.EOF = False
                    OPqty = 0
                    OPamt = 0

                    If JK_ReSetProgressbar("Order IN Party / Product Summary Report ", "Preparing...", 0, 0, "", -1) Then
                        CloseRecordsetsAndConnection(oEssCon, Rs, rs1, rsbatch, rscouter)
                        Exit Function
                    End If

                    l = 0
                    If pmsUseFastMode = True Then

                        ' The key is built the same way as in the fast-mode loaders, so that
                        ' lookups match.
                        If wbtch = 1 Then
                            sKey = Val(Rs.Fields("pno1").Value) & "|" & CStr(IIf(IsDBNull(Rs.Fields("batchno").Value), "", Rs.Fields("batchno").Value))
                        Else
                            sKey = Val(Rs.Fields("pno1").Value)
                        End If

                        If oDicSale2A.Exists(sKey) Then

                            OPqty = Val(oDicSale2A.Item(sKey))
                            OPamt = Val(oDicSale2V.Item(sKey))

                            ' In fast mode SUP2 only flags whether issue figures exist for this
                            ' key. OPqty and OPamt are already set from the dictionaries.
                            SUP2 = 1
                        Else
                            OPqty = 0
                            OPamt = 0
                            SUP2 = 0
                        End If

                    Else


                        If wbtch = 1 Then
                            ' This collects the parties that ordered this product (and batch) in
                            ' the range. The sales query below then counts only issues to those
                            ' parties, just as fast mode does through oDicOpenV.
                            sql = "select distinct orderin.pcode from (orderindetail left join product on product.pno1=orderindetail.pno1)left join orderin on orderin.sno=orderindetail.sno where orderin.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and orderin.pcode in (" & P_TPROD1 & ") and product.pno1 in (" & Rs.Fields("pno1").Value & ") and orderindetail.batchno in ('" & Replace(Rs.Fields("batchno").Value & "", "'", "''") & "') "
                            dataTbl = New System.Data.DataTable
                            ' This query runs through an OleDb adapter on a new connection built
                            ' from the same connection string, not through the open ADO
                            ' connection.
                            Using temppcode = New System.Data.OleDb.OleDbDataAdapter(sql, New System.Data.OleDb.OleDbConnection(constring.ToString))
                                temppcode.Fill(dataTbl)
                            End Using
                            ' The pcode values are joined with commas to form an IN list. For
                            ' example, parties 305 and 412 give "305,412".
                            Dim stpcode = String.Join(",", dataTbl.Rows.Cast(Of Object).Select(Function(row) row.item("pcode")).ToArray())
                            l = stpcode.ToString
                            dataTbl.Dispose()

                            ' Sales are grouped by product fields (and batch), so one row is
                            ' expected. Its pp1 and pp2 become the issued quantity and value.
                            sql = "select product.pname,product.pack1,product.pack2,saledetail.batchno, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and sale.pcode in (" & l & ") and product.pno1 in (" & Rs.Fields("pno1").Value & ") and saledetail.batchno in ('" & Replace(Rs.Fields("batchno").Value & "", "'", "''") & "') group by product.pname,product.pack1,product.pack2,saledetail.batchno order by product.pname"

                            ' The previous row's rsbatch is closed before the variable is
                            ' replaced.
                            If Not IsNothing(rsbatch) AndAlso rsbatch.State = 1 Then rsbatch.Close()
                            rsbatch = Nothing
                            rsbatch = New ADODB.Recordset
                            rsbatch.Open(sql, oEssCon, 3, -1)

                            SUP2 = rsbatch.RecordCount


                        Else
                            sql = "select distinct orderin.pcode from (orderindetail left join product on product.pno1=orderindetail.pno1)left join orderin on orderin.sno=orderindetail.sno where orderin.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and orderin.pcode in (" & P_TPROD1 & ") and product.pno1 in (" & Rs.Fields("pno1").Value & ") "
                            dataTbl = New System.Data.DataTable
                            Using temppcode = New System.Data.OleDb.OleDbDataAdapter(sql, New System.Data.OleDb.OleDbConnection(constring.ToString))
                                temppcode.Fill(dataTbl)
                            End Using
                            Dim stpcode = String.Join(",", dataTbl.Rows.Cast(Of Object).Select(Function(row) row.item("pcode")).ToArray())
                            l = stpcode.ToString
                            dataTbl.Dispose()

                            sql = "select product.pname,product.pack1,product.pack2, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and sale.pcode in (" & l & ") and product.pno1 in (" & Rs.Fields("pno1").Value & ") group by product.pname,product.pack1,product.pack2 order by product.pname"
                            If Not IsNothing(rsbatch) AndAlso rsbatch.State = 1 Then rsbatch.Close()
                            rsbatch = Nothing
                            rsbatch = New ADODB.Recordset
                            rsbatch.Open(sql, oEssCon, 3, -1)

                            SUP2 = rsbatch.RecordCount


                        End If

                    End If


                    If JK_ReSetProgressbar("Order IN Party / Product Summary Report ", "Preparing...", 0, 0, "", -1) Then
                        CloseRecordsetsAndConnection(oEssCon, Rs, rs1, rsbatch, rscouter)
                        Exit Function
                    End If

                    ' The issued quantity is read from the current rsbatch row only in slow mode.
                    ' When no sale rows exist, OPqty keeps the 0 set at the top of the pass.
                    If SUP2 > 0 And pmsUseFastMode = False Then
                        If Not IsDBNull(rsbatch.Fields("pp1").Value) Then
                            OPqty = rsbatch.Fields("pp1").Value
                        Else : OPqty = 0
                        End If

                    End If

                    .MSHFlexGrid1.set_TextMatrix(orow, 0, Rs.Fields("pname").Value)
                    If wbtch = 1 Then
                        .MSHFlexGrid1.set_TextMatrix(orow, 1, Rs.Fields("batchno").Value)
                    End If

                    If wbtch = 1 Then
                        mCols = 2
                    Else
                        mCols = 1
                    End If
                    ' The pack is shown as "pack1 X pack2". For example, 10 and 6 give "10 X 6".
                    .MSHFlexGrid1.set_TextMatrix(orow, mCols, Rs.Fields("pack1").Value & " X " & Rs.Fields("pack2").Value)

                    mCols = mCols + 1
                    .MSHFlexGrid1.set_TextMatrix(orow, mCols, Rs.Fields("pp1").Value)
                    mCols = mCols + 1
                    ' The section quantity totals build up row by row for the subtotal and
                    ' grand-total rows.
                    temp3 = temp3 + Rs.Fields("pp1").Value
                    .MSHFlexGrid1.set_TextMatrix(orow, mCols, OPqty)
                    temp4 = temp4 + OPqty

                    mCols = mCols + 1

                    ' With cbox2 = 0, over-issued rows show a pending quantity of 0 and add
                    ' nothing to temp6. For example, ordered 5 and issued 8 gives -3, which is
                    ' shown as 0. With any other cbox2, -3 is shown and summed.
                    If cbox2 = 0 Then
                        temprowdiv = ""
                        temprowdiv = Rs.Fields("pp1").Value - OPqty
                        ' A fractional result is trimmed to at most two decimals. For example, 10
                        ' - 3.333 gives "6.67" and 10.5 - 3.25 gives "7.25", while 10 - 3 stays
                        ' "7".
                        If temprowdiv.ToString.Contains(".") Then
                            temprowdiv = Format(Val(temprowdiv), "########0.0#")
                        End If
                        If Val(temprowdiv) > 0 Then
                            .MSHFlexGrid1.set_TextMatrix(orow, mCols, temprowdiv)
                            temp6 = temp6 + Val(temprowdiv)
                        Else
                            .MSHFlexGrid1.set_TextMatrix(orow, mCols, 0)
                        End If
                    Else
                        temprowdiv = ""
                        temprowdiv = Rs.Fields("pp1").Value - OPqty
                        If temprowdiv.ToString.Contains(".") Then
                            temprowdiv = Format(Val(temprowdiv), "########0.0#")
                        End If
                        .MSHFlexGrid1.set_TextMatrix(orow, mCols, temprowdiv)
                        temp6 = temp6 + Val(temprowdiv)
                    End If

                    If JK_ReSetProgressbar("Order IN Party / Product Summary Report ", "Preparing...", 0, 0, "", -1) Then
                        CloseRecordsetsAndConnection(oEssCon, Rs, rs1, rsbatch, rscouter)
                        Exit Function
                    End If
                    ' In slow mode the issued value comes from the same rsbatch row. In fast mode
                    ' OPamt was already taken from oDicSale2V.
                    If SUP2 > 0 And pmsUseFastMode = False Then
                        If Not IsDBNull(rsbatch.Fields("pp2").Value) Then
                            OPamt = rsbatch.Fields("pp2").Value
                        Else : OPamt = 0
                        End If

                    End If

                    mCols = mCols + 1
                    ' Amounts are shown with two fixed decimals, while the totals add the raw pp2
                    ' values.
                    .MSHFlexGrid1.set_TextMatrix(orow, mCols, Format(Rs.Fields("pp2").Value, "########0.00"))
                    tTemp4 = tTemp4 + Rs.Fields("pp2").Value
                    mCols = mCols + 1
                    .MSHFlexGrid1.set_TextMatrix(orow, mCols, Format(OPamt, "########0.00"))


                    mCols = mCols + 1
                    tTemp5 = tTemp5 + OPamt
                    If cbox2 = 0 Then
                        If Rs.Fields("pp2").Value - OPamt > 0 Then
                            .MSHFlexGrid1.set_TextMatrix(orow, mCols, Format(Rs.Fields("pp2").Value - OPamt, "########0.00"))
                            ' The pending amount is added as its formatted text, which converts
                            ' back to a number. Each row therefore contributes its value rounded
                            ' to cents, for example 12.346 adds 12.35.
                            tTemp6 = tTemp6 + Format(Rs.Fields("pp2").Value - OPamt, "########0.00")
                        Else
                            .MSHFlexGrid1.set_TextMatrix(orow, mCols, "0.00")
                        End If
                    Else
                        .MSHFlexGrid1.set_TextMatrix(orow, mCols, Format(Rs.Fields("pp2").Value - OPamt, "########0.00"))
                        tTemp6 = tTemp6 + Format(Rs.Fields("pp2").Value - OPamt, "########0.00")
                    End If
                    mCols = mCols + 1

                    If JK_ReSetProgressbar("Order IN Party / Product Summary Report ", "Preparing...", 0, 0, "", -1) Then
                        CloseRecordsetsAndConnection(oEssCon, Rs, rs1, rsbatch, rscouter)
                        Exit Function
                    End If


                    ' mCols now points at CURRENT STOCK. Both branches below fill it and then
                    ' ORDER STOCK.
                    If pmsUseFastMode = True Then

                        If wbtch = 1 Then
                            sKey = Val(Rs.Fields("pno1").Value) & "|" & CStr(IIf(IsDBNull(Rs.Fields("batchno").Value), "", Rs.Fields("batchno").Value))
                        Else
                            sKey = Val(Rs.Fields("pno1").Value)
                        End If

                        If oDicSaleA.Exists(sKey) Then
                            .MSHFlexGrid1.set_TextMatrix(orow, mCols, Val(oDicSaleA.Item(sKey)))

                            mCols = mCols + 1
                            ' ORDER STOCK is current stock minus the cell five columns to the
                            ' left, which is PENDING QTY in either layout. For example, without
                            ' batches, column 9 minus column 4: stock 50 minus pending 20 gives
                            ' 30. When cbox2 = 0 clamped pending to 0, this equals the stock.
                            .MSHFlexGrid1.set_TextMatrix(orow, mCols, Val(oDicSaleA.Item(sKey)) - Val(.MSHFlexGrid1.get_TextMatrix(orow, mCols - 5)))
                        Else
                            .MSHFlexGrid1.set_TextMatrix(orow, mCols, 0)
                            mCols = mCols + 1
                            .MSHFlexGrid1.set_TextMatrix(orow, mCols, 0)
                        End If

                    Else

                        If wbtch = 1 Then
                            ' In slow mode each row queries its own stock total. The batch value
                            ' has its quotes doubled so it can sit inside the SQL string literal.
                            sql = "select sum(quantity) as qty from stock where batchno='" & Replace(Rs.Fields("batchno").Value & "", "'", "''") & "' and  pno1=" & Rs.Fields("pno1").Value
                            rscouter = Nothing
                            rscouter = New ADODB.Recordset
                            rscouter.Open(sql, oEssCon, 3, -1)
                        Else
                            sql = "select sum(quantity) as qty from stock where pno1=" & Rs.Fields("pno1").Value
                            rscouter = Nothing
                            rscouter = New ADODB.Recordset
                            rscouter.Open(sql, oEssCon, 3, -1)

                        End If

                        ' A missing or null stock sum writes 0 to both stock columns, matching the
                        ' fast-mode branch.
                        If rscouter.State = 1 Then
                            If Not IsDBNull(rscouter.Fields("qty").Value) Then
                                .MSHFlexGrid1.set_TextMatrix(orow, mCols, Val(rscouter.Fields("qty").Value))
                                mCols = mCols + 1
                                .MSHFlexGrid1.set_TextMatrix(orow, mCols, Val(rscouter.Fields("qty").Value) - Val(.MSHFlexGrid1.get_TextMatrix(orow, mCols - 5)))
                            Else
                                .MSHFlexGrid1.set_TextMatrix(orow, mCols, 0)
                                mCols = mCols + 1
                                .MSHFlexGrid1.set_TextMatrix(orow, mCols, 0)
                            End If
                            ' rscouter is closed after each row because it is recreated on the
                            ' next pass.
                            rscouter.Close()
                        End If

                    End If

                    If JK_ReSetProgressbar("Order IN Party / Product Summary Report ", "Preparing...", 0, 0, "", -1) Then
                        CloseRecordsetsAndConnection(oEssCon, Rs, rs1, rsbatch, rscouter)
                        Exit Function
                    End If

                    mCols = mCols + 1
                    ' The last order rate comes from the rs1 row that matches this Rs row. A null
                    ' rate shows as 0.
                    If Not IsDBNull(rs1.Fields("ratee").Value) Then
                        .MSHFlexGrid1.set_TextMatrix(orow, mCols, Val(rs1.Fields("ratee").Value))
                    Else
                        .MSHFlexGrid1.set_TextMatrix(orow, mCols, 0)
                    End If


                    ' Growing the grid before advancing orow keeps an empty row ready for the next
                    ' product or for the total rows.
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                    orow = orow + 1
                    Rs.MoveNext()
                    ' rs1 advances only when it has rows, so it stays on the same position as Rs.
                    If SUP3 > 0 Then
                        rs1.MoveNext()
                    End If
                End While
                ' Rs and rsbatch are released here. The checks and final cleanup below still name
                ' them and must tolerate Nothing.
                If Not IsNothing(Rs) Then
                    If (Rs.State = 1) Then
                        Rs.Close()
                    End If
                    Rs = Nothing
                End If
                If Not IsNothing(rsbatch) Then
                    If (rsbatch.State = 1) Then
                        rsbatch.Close()
                    End If
                    rsbatch = Nothing
                End If
            End If

            If JK_ReSetProgressbar("Order IN Party / Product Summary Report ", "Preparing...", 0, 0, "", -1) Then
                CloseRecordsetsAndConnection(oEssCon, Rs, rs1, rsbatch, rscouter)
                Exit Function
            End If
            ' The subtotal row appears only when there is more than one data row. With one row,
            ' only the grand-total row further down is shown.
            If SUP1 > 1 Then

                .MSHFlexGrid1.Row = orow
                .MSHFlexGrid1.col = 0
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(orow, 0, "Total Pending Order (AMT)")
                If wbtch = 1 Then
                    ' The totals start under ORDER QTY: column 2, or column 3 with batches.
                    mCols = 3
                Else
                    mCols = 2
                End If
                .MSHFlexGrid1.set_TextMatrix(orow, mCols, temp3)
                mCols = mCols + 1
                .MSHFlexGrid1.set_TextMatrix(orow, mCols, temp4)
                mCols = mCols + 1
                ' With cbox2 = 0, a pending total of zero or less leaves the cell blank instead of
                ' writing 0.
                If cbox2 = 0 Then
                    If temp6 > 0 Then
                        .MSHFlexGrid1.set_TextMatrix(orow, mCols, temp6)
                    End If
                Else
                    .MSHFlexGrid1.set_TextMatrix(orow, mCols, temp6)
                End If

                mCols = mCols + 1
                .MSHFlexGrid1.set_TextMatrix(orow, mCols, Format(tTemp4, "########0.00"))
                mCols = mCols + 1
                .MSHFlexGrid1.set_TextMatrix(orow, mCols, Format(tTemp5, "########0.00"))

                mCols = mCols + 1
                If cbox2 = 0 Then
                    If tTemp6 > 0 Then
                        .MSHFlexGrid1.set_TextMatrix(orow, mCols, Format(tTemp6, "########0.00"))
                    End If
                Else
                    .MSHFlexGrid1.set_TextMatrix(orow, mCols, Format(tTemp6, "########0.00"))
                End If

                ' After the subtotal, orow moves to the next empty row.
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                orow = orow + 1

            End If
            If JK_ReSetProgressbar("Order IN Party / Product Summary Report ", "Preparing...", 0, 0, "", -1) Then
                CloseRecordsetsAndConnection(oEssCon, Rs, rs1, rsbatch, rscouter)
                Exit Function
            End If

            ' The section totals roll into the grand totals and then reset. In this single pass,
            ' the grand totals equal the section totals.
            tTemp3 = tTemp3 + tTemp6
            temp1 = temp1 + temp3
            temp2 = temp2 + temp4
            temp5 = temp5 + temp6
            tTemp1 = tTemp1 + tTemp4
            tTemp2 = tTemp2 + tTemp5
            tTemp6 = 0
            temp3 = 0
            temp4 = 0
            temp6 = 0
            tTemp4 = 0
            tTemp5 = 0

            ' Moving down one more row leaves a blank row before the grand-total row.
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            orow = orow + 1

            .MSHFlexGrid1.set_TextMatrix(orow, 0, "Total Pending Order (AMT)")


            ' CellBackColor and CellFontBold apply to the grid's current cell. Row and col are
            ' therefore set before styling each total cell.
            .MSHFlexGrid1.Row = orow
            .MSHFlexGrid1.col = 0
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.CellFontBold = True

            ' The grand totals use the same starting column as the subtotal row, so both rows line
            ' up under the headers.
            If wbtch = 1 Then
                mCols = 3
            Else
                mCols = 2
            End If

            ' The grand-total cells are styled one by one, each after a fresh Row/col selection.
            .MSHFlexGrid1.set_TextMatrix(orow, mCols, temp1)
            .MSHFlexGrid1.Row = orow
            .MSHFlexGrid1.col = mCols
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.CellFontBold = True

            mCols = mCols + 1

            .MSHFlexGrid1.set_TextMatrix(orow, mCols, temp2)
            .MSHFlexGrid1.Row = orow
            .MSHFlexGrid1.col = mCols
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            mCols = mCols + 1

            ' The grand pending quantity follows the same cbox2 rule as the row and subtotal
            ' values. When cbox2 = 0 and the total is zero or less, the cell stays blank and
            ' unstyled.
            If cbox2 = 0 Then
                If temp5 > 0 Then
                    .MSHFlexGrid1.set_TextMatrix(orow, mCols, temp5)
                    .MSHFlexGrid1.Row = orow
                    .MSHFlexGrid1.col = mCols
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.CellFontBold = True
                End If
            Else
                .MSHFlexGrid1.set_TextMatrix(orow, mCols, temp5)
                .MSHFlexGrid1.Row = orow
                .MSHFlexGrid1.col = mCols
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                .MSHFlexGrid1.CellFontBold = True
            End If
            mCols = mCols + 1

            .MSHFlexGrid1.set_TextMatrix(orow, mCols, Format(tTemp1, "########0.00"))
            .MSHFlexGrid1.Row = orow
            .MSHFlexGrid1.col = mCols
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.CellFontBold = True

            mCols = mCols + 1

            .MSHFlexGrid1.set_TextMatrix(orow, mCols, Format(tTemp2, "########0.00"))
            .MSHFlexGrid1.Row = orow
            .MSHFlexGrid1.col = mCols
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.CellFontBold = True


            mCols = mCols + 1
            ' The grand pending amount, tTemp3, also uses the cbox2 rule. It sums amounts that
            ' were already rounded to cents row by row.
            If cbox2 = 0 Then
                If tTemp3 > 0 Then
                    .MSHFlexGrid1.set_TextMatrix(orow, mCols, Format(tTemp3, "########0.00"))
                    .MSHFlexGrid1.Row = orow
                    .MSHFlexGrid1.col = mCols
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.CellFontBold = True
                End If
            Else
                .MSHFlexGrid1.set_TextMatrix(orow, mCols, Format(tTemp3, "########0.00"))
                .MSHFlexGrid1.Row = orow
                .MSHFlexGrid1.col = mCols
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                .MSHFlexGrid1.CellFontBold = True

            End If

            ' The progress bar is closed only on this normal path. The early exits above close it
            ' through their own paths.
            Call JK_CloseProgressbar()
        End With
        ' The ADO connection opened at the start is closed once the grid is complete.
        oEssCon.Close()


        Rs = Nothing
        rsbatch = Nothing
        rs1 = Nothing
        rscouter = Nothing

        ' Garbage collection runs straight away, after the recordset references were cleared
        ' above.
        GC.Collect()

    End Function

End Class
