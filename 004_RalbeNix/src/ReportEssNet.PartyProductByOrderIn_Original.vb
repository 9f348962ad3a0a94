' Builds a pending-order report in the flex grid of the form passed in. For each selected party
' code, it lists the ordered products with their order, issued and pending quantities, the
' matching amounts, the current stock and the last order rate. Control runs in one pass: grid
' headings, one party query, then three grouped order-in detail queries per party that are read
' side by side by row position, plus one stock lookup per product row. Per-party running sums feed
' an optional subtotal row and then the grand totals in a final highlighted row. wbtch = 1 adds a
' batch column and a batch filter, which moves every later column one place to the right; neval =
' 1 shows negative pending quantities instead of 0.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class ReportEssNet

    ''' <summary>
    ''' p_Dt1 and p_Dt2 go into the SQL between # delimiters, while cdt1 and cdt2 only feed the
    ''' display text. s_MAN, P_TPROD1, p_tprod2 and P_TBAT are pasted unchanged inside IN (...), so
    ''' callers must pass ready comma-separated lists, with quotes around text values.
    ''' </summary>
    Function PartyProductByOrderIn_Original(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As Object, ByVal p_tprod2 As Object, ByVal s_MAN As Object, ByVal S_WISE As Boolean, ByVal wbtch As Integer, ByVal P_TBAT As String, ByVal neval As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        ' With Resume Next, a failing statement falls through to the next one. Only the explicit
        ' Err checks react to failures: after connecting, after the party query and after each
        ' party's three detail queries.
        On Error Resume Next
        Dim conn As New ADODB.Connection
        conn.Open(constring)
        ' If the connection fails, the message is shown and the method returns before the form is
        ' touched.
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Function
        End If
        ' cbatch, cbatchqty and crelqty hold record counts, not quantities. The other Doubles are
        ' either per-party sums that are zeroed after each party or grand totals kept for the
        ' final row.
        Dim cbatch As Double
        Dim crelqty, cbatchqty As Double
        Dim crelqtyt As Double
        Dim tcv1amt, tcv2amt, tcv2amt2 As Double
        Dim cv1amt, cv2amt As Double
        Dim cv1amt1, cvplace As Double
        Dim tbatch, tbatchqty, totamt, totamtqty, tordamt, tpendamt As Double
        Dim cvpcode As String
        Dim cvlegend, RS23 As String
        Dim I, X, r, recd1 As Integer
        Dim recd, recd2 As Long
        Dim EntryProcess As Integer
        Dim RSINPS As New ADODB.Recordset
        Dim RS6 As New ADODB.Recordset
        Dim RsOrder As New ADODB.Recordset
        Dim RS231 As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        myform.Show()
        myform.text = "Sale Report All, Order In Report"
        ' Bold is read-only on a System.Drawing Font, so the label gets a new Font with the same
        ' name and size and a bold style.
        myform.Label3.font = New System.Drawing.Font(myform.Label3.font.name.ToString, myform.Label3.font.size, FontStyle.Bold)
        myform.Label3.text = "Order In Report, Pending Order Party / Product From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        ' With batches there are 11 columns: party, batch, pack, order/issue/pending quantity,
        ' order/issue/pending amount, stock and rate. Without batches there are 10.
        If wbtch = 1 Then
            myform.MSHFlexGrid1.set_Cols(11)
        Else
            myform.MSHFlexGrid1.set_Cols(10)
        End If
        ' The grid starts with three rows, one of them fixed. The row added before the party loop
        ' makes row 2 the first data row, so row 1 stays empty.
        myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.Fixedrows = 1
        If wbtch = 1 Then
            I = 2
        Else
            I = 1
        End If
        myform.MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY / PRODUCT / SALESMAN")
        If wbtch = 1 Then
            ' The batch heading comes from batchprintname in the first row of the parameter table.
            ' A null value falls back to "Batch".
            RS23 = "select batchprintname from parameter"
            rs2 = Nothing
            rs2 = New ADODB.Recordset
            rs2.Open(RS23, conn, ADODB.CursorTypeEnum.adOpenStatic)
            If Not IsDBNull(rs2.Fields("batchprintname").Value) Then
                myform.MSHFlexGrid1.set_TextMatrix(0, 1, rs2.Fields("batchprintname").Value)
            Else
                myform.MSHFlexGrid1.set_TextMatrix(0, 1, "Batch")
            End If
            If Not IsNothing(rs2) Then
                If rs2.State = ADODB.ObjectStateEnum.adStateOpen Then rs2.Close()
                rs2 = Nothing
            End If
        End If
        ' With wbtch = 1 the headings fill columns 2 to 10: pack 2, order qty 3, issue qty 4,
        ' pending qty 5, order amt 6, issue amt 7, pending amt 8, current stock 9, order rate 10.
        ' Without batches each one is a column lower.
        myform.MSHFlexGrid1.set_TextMatrix(0, I, "PACK")
        I = I + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, I, "ORDER QTY")
        I = I + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, I, "ISSUE QTY")
        I = I + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, I, "PENDING QTY")
        I = I + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, I, "ORDER AMT")
        I = I + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, I, "ISSUE AMT")
        I = I + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, I, "PENDING AMT")
        I = I + 1
        myform.MSHFlexGrid1.Col = I
        myform.MSHFlexGrid1.Row = 0
        myform.MSHFlexGrid1.set_TextMatrix(0, I, "CURRENT STOCK")
        I = I + 1
        myform.MSHFlexGrid1.Col = I
        myform.MSHFlexGrid1.Row = 0
        myform.MSHFlexGrid1.set_ColWidth(I, 1300)
        ' In MSHFlexGrid alignment codes, 7 is right-centre and 1 is left-centre. The ORDER RATE
        ' column gets its width here because the width pass below stops at the stock column.
        myform.MSHFlexGrid1.set_ColAlignment(I, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(I, 7)
        myform.MSHFlexGrid1.set_TextMatrix(0, I, "ORDER RATE")
        myform.MSHFlexGrid1.set_ColWidth(0, 3500)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
        If wbtch = 1 Then
            myform.MSHFlexGrid1.set_ColWidth(1, 900)
            myform.MSHFlexGrid1.set_ColAlignment(1, 1)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
            I = I + 1
        End If
        If wbtch = 1 Then I = 2 Else I = 1
        myform.MSHFlexGrid1.set_ColWidth(I, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(I, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(I, 1)
        I = I + 1
        myform.MSHFlexGrid1.set_ColWidth(I, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(I, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(I, 7)
        myform.MSHFlexGrid1.set_ColWidth(I, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(I, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(I, 7)
        I = I + 1
        myform.MSHFlexGrid1.set_ColWidth(I, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(I, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(I, 7)
        I = I + 1
        myform.MSHFlexGrid1.set_ColWidth(I, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(I, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(I, 7)
        I = I + 1
        myform.MSHFlexGrid1.set_ColWidth(I, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(I, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(I, 7)
        I = I + 1
        myform.MSHFlexGrid1.set_ColWidth(I, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(I, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(I, 7)
        I = I + 1
        myform.MSHFlexGrid1.set_ColWidth(I, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(I, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(I, 7)
        I = I + 1
        myform.MSHFlexGrid1.set_ColWidth(I, 1700)
        myform.MSHFlexGrid1.set_ColAlignment(I, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(I, 7)
        ' recd1 is the next grid row to write. Rows is kept one beyond recd1, so each write
        ' targets an existing row, and the grid grows by one row before recd1 advances.
        recd1 = 1
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        recd1 = recd1 + 1
        ' S_WISE chooses which list selects rows from party: s_MAN in S_WISE mode, P_TPROD1
        ' otherwise. Either way the rows come back ordered by name, and each row's pcode drives
        ' one block of the report.
        If S_WISE = True Then
            RS23 = "SELECT party.pname,party.pcode,party.city FROM party WHERE party.pcode IN (" & s_MAN & ") ORDER BY party.pname "
        Else
            RS23 = "SELECT party.pname,party.pcode,party.city FROM party WHERE party.pcode IN (" & P_TPROD1 & ") ORDER BY party.pname "
        End If
        RsOrder = Nothing
        RsOrder = New ADODB.Recordset
        ' Err is cleared so the check below reflects only this Open. On failure the message is
        ' shown and the connection closed, leaving the grid with only its headings.
        Err.Clear()
        RsOrder.Open(RS23, conn, ADODB.CursorTypeEnum.adOpenStatic)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            conn.Close()
            Exit Function
        End If
        ' When no party matches, everything is skipped down to the grand-total row, which then
        ' shows zero totals.
        If RsOrder.RecordCount > 0 Then
            RsOrder.MoveFirst()
            recd = RsOrder.RecordCount

            Do While RsOrder.EOF = False
                cvpcode = ""
                ' letterformat = 0 turns on the progress display. The first party
                ' (AbsolutePosition 1) opens it through pmsSetProcess, and each later party polls
                ' pmsProcessStatus. A True result closes the party recordset and the connection
                ' and ends the report with the rows written so far.
                If letterformat = 0 Then
                    r = RsOrder.AbsolutePosition
                    recd2 = r
                    cvlegend = "Order In Report, Party / Product Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                    If Val(recd2) = 1 Then
                        EntryProcess = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", cvlegend)
                    Else
                        If SK_ModGlobal.pmsProcessStatus(EntryProcess, cvlegend) = True Then
                            If RsOrder.State = ADODB.ObjectStateEnum.adStateOpen Then RsOrder.Close()
                            conn.Close()
                            Exit Function
                        End If
                    End If
                End If
                cvpcode = RsOrder.Fields("pcode").Value
                ' Clearing Err here lets the check after the queries catch a failure in any of
                ' this party's three Opens.
                Err.Clear()
                ' Every branch opens the same three grouped queries. RSINPS gives the ordered
                ' quantity including free (pp1), the order value quantity*rate (pp2) and pno1.
                ' RS231 gives Last(rate) per group. RS6 gives the released quantity and value. The
                ' loop below reads row n of each together, so their rows line up only while all
                ' three return the same groups in the same product-name order.
                If S_WISE = True Then
                    If wbtch = 1 Then
                        ' The # date delimiters and the Last() aggregate are Access/Jet SQL
                        ' syntax. In S_WISE mode the party's pcode is matched against
                        ' orderin.salespersonno; with wbtch = 1, batchno is both grouped and
                        ' filtered by P_TBAT.
                        RS23 = "select product.pname,product.pack1,product.pack2,orderindetail.batchno, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1  " & _
                                    " from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.salespersonno in (" & cvpcode & ") group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname"
                        RSINPS = Nothing
                        RSINPS = New ADODB.Recordset
                        RSINPS.Open(RS23, conn, ADODB.CursorTypeEnum.adOpenStatic)
                        RS23 = "select product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 as pno1,last(orderindetail.rate) as ratee  " & _
                                " from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.salespersonno in (" & cvpcode & ")  group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 order by product.pname"
                        RS231 = Nothing
                        RS231 = New ADODB.Recordset
                        RS231.Open(RS23, conn, ADODB.CursorTypeEnum.adOpenStatic)
                        RS23 = "select product.pname,product.pack1,product.pack2,orderindetail.batchno, sum(ReleaseQty) as pp1,sum(ReleaseQty*rate) as pp2 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.salespersonno in (" & cvpcode & ") group by product.pname,product.pack1,product.pack2,orderindetail.batchno order by product.pname"
                        RS6 = Nothing
                        RS6 = New ADODB.Recordset
                        RS6.Open(RS23, conn, ADODB.CursorTypeEnum.adOpenStatic)
                    Else
                        RS23 = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1  " & _
                                    " from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.salespersonno in (" & cvpcode & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname"
                        RSINPS = Nothing

                        RSINPS = New ADODB.Recordset
                        RSINPS.Open(RS23, conn, ADODB.CursorTypeEnum.adOpenStatic)
                        RS23 = "select product.pname,product.pack1,product.pack2,product.pno1 as pno1,last(orderindetail.rate) as ratee  " & _
                                " from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.salespersonno in (" & cvpcode & ")  group by product.pname,product.pack1,product.pack2,product.pno1 order by product.pname"

                        RS231 = Nothing
                        RS231 = New ADODB.Recordset
                        RS231.Open(RS23, conn, ADODB.CursorTypeEnum.adOpenStatic)
                        RS23 = "select product.pname,product.pack1,product.pack2, sum(ReleaseQty) as pp1,sum(ReleaseQty*rate) as pp2 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.salespersonno in (" & cvpcode & ") group by product.pname,product.pack1,product.pack2 order by product.pname"
                        RS6 = Nothing
                        RS6 = New ADODB.Recordset
                        RS6.Open(RS23, conn, ADODB.CursorTypeEnum.adOpenStatic)
                    End If
                Else
                    If wbtch = 1 Then
                        ' Without S_WISE, the same queries match order headers on orderin.pcode
                        ' instead of salespersonno.
                        RS23 = "select product.pname,product.pack1,product.pack2,orderindetail.batchno, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.pcode in (" & cvpcode & ") group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname"
                        RSINPS = Nothing
                        RSINPS = New ADODB.Recordset
                        RSINPS.Open(RS23, conn, ADODB.CursorTypeEnum.adOpenStatic)
                        RS23 = "select product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 as pno1,last(orderindetail.rate) as ratee from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.pcode in (" & cvpcode & ") group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname"
                        RS231 = Nothing
                        RS231 = New ADODB.Recordset
                        RS231.Open(RS23, conn, ADODB.CursorTypeEnum.adOpenStatic)
                        RS23 = "select product.pname,product.pack1,product.pack2,orderindetail.batchno, sum(ReleaseQty) as pp1,sum(ReleaseQty*rate) as pp2 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.pcode in (" & cvpcode & ") group by product.pname,product.pack1,product.pack2,orderindetail.batchno order by product.pname"
                        RS6 = Nothing
                        RS6 = New ADODB.Recordset
                        RS6.Open(RS23, conn, ADODB.CursorTypeEnum.adOpenStatic)
                    Else
                        RS23 = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.pcode in (" & cvpcode & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname"
                        RSINPS = Nothing
                        RSINPS = New ADODB.Recordset
                        RSINPS.Open(RS23, conn, ADODB.CursorTypeEnum.adOpenStatic)
                        RS23 = "select product.pname,product.pack1,product.pack2,product.pno1 as pno1,last(orderindetail.rate) as ratee from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.pcode in (" & cvpcode & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname"
                        RS231 = Nothing
                        RS231 = New ADODB.Recordset
                        RS231.Open(RS23, conn, ADODB.CursorTypeEnum.adOpenStatic)
                        RS23 = "select product.pname,product.pack1,product.pack2, sum(ReleaseQty) as pp1,sum(ReleaseQty*rate) as pp2 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.pcode in (" & cvpcode & ") group by product.pname,product.pack1,product.pack2 order by product.pname"
                        RS6 = Nothing
                        RS6 = New ADODB.Recordset
                        RS6.Open(RS23, conn, ADODB.CursorTypeEnum.adOpenStatic)
                    End If
                End If
                ' On failure the progress display is closed, and the connection and four
                ' recordsets are handed to CloseRecordsetsAndConnection before returning.
                If Err.Number <> 0 Then
                    MsgBox(Err.Description)
                    SK_ModGlobal.pmsCloseProcess(EntryProcess)
                    CloseRecordsetsAndConnection(conn, RSINPS, RS231, RS6, RsOrder)
                    Exit Function
                End If
                ' RS6 and RS231 are only positioned or advanced when they have rows. An empty RS6
                ' leaves every issued quantity and value at 0 for this party.
                cbatch = RSINPS.RecordCount
                cbatchqty = RS6.RecordCount
                crelqty = RS231.RecordCount
                ' A party with no order lines in the date range gets no heading row. Its zero sums
                ' still pass through the roll-up below.
                If cbatch > 0 Then
                    ' The party heading row puts "name,city" in column 0, coloured yellow and
                    ' bold.
                    myform.MSHFlexGrid1.set_TextMatrix(recd1, 0, RsOrder.Fields("pname").Value & "," & RsOrder.Fields("CITY").Value)
                    myform.MSHFlexGrid1.Row = recd1
                    myform.MSHFlexGrid1.col = 0
                    myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    recd1 = recd1 + 1
                    RSINPS.MoveFirst()
                    If cbatchqty > 0 Then
                        RS6.MoveFirst()
                    End If
                    Do While RSINPS.EOF = False
                        ' cv1amt and cv2amt hold this product's issued quantity and value from
                        ' RS6. They are reset each row, so a null or absent release figure shows
                        ' as 0.
                        cv1amt = 0
                        cv2amt = 0
                        If cbatchqty > 0 Then
                            If IsDBNull(RS6.Fields("pp1").Value) = False Then
                                cv1amt = RS6.Fields("pp1").Value
                            Else
                                cv1amt = 0
                            End If
                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(recd1, 0, RSINPS.Fields("pname").Value)
                        If wbtch = 1 Then
                            myform.MSHFlexGrid1.set_TextMatrix(recd1, 1, RSINPS.Fields("batchno").Value)
                        End If
                        If wbtch = 1 Then
                            I = 2
                        Else
                            I = 1
                        End If
                        ' The pack is written as pack1 X pack2, for example 10 X 15.
                        myform.MSHFlexGrid1.set_TextMatrix(recd1, I, RSINPS.Fields("pack1").Value & " X " & RSINPS.Fields("pack2").Value)
                        I = I + 1
                        myform.MSHFlexGrid1.set_TextMatrix(recd1, I, RSINPS.Fields("pp1").Value)
                        ' cv1amt1 and tcv1amt sum the ordered and issued quantities for the
                        ' current party.
                        cv1amt1 = cv1amt1 + (RSINPS.Fields("pp1").Value)
                        I = I + 1
                        myform.MSHFlexGrid1.set_TextMatrix(recd1, I, cv1amt)
                        tcv1amt = tcv1amt + cv1amt
                        I = I + 1
                        ' Pending quantity is ordered minus issued. For example, 50 ordered and 60
                        ' issued gives -10, which shows as -10 only when neval = 1 and as 0
                        ' otherwise; positive values always show.
                        If (RSINPS.Fields("pp1").Value - cv1amt) > 0 Then
                            myform.MSHFlexGrid1.set_TextMatrix(recd1, I, (RSINPS.Fields("pp1").Value - cv1amt))
                        Else
                            If neval = 1 Then
                                myform.MSHFlexGrid1.set_TextMatrix(recd1, I, (RSINPS.Fields("pp1").Value - cv1amt))
                            Else
                                myform.MSHFlexGrid1.set_TextMatrix(recd1, I, 0)
                            End If
                        End If
                        ' cvplace sums the unclipped difference, so negatives still reduce the
                        ' party total even when their cell shows 0. Pending values of 5 and -2
                        ' give cells of 5 and 0 but a total of 3.
                        cvplace = cvplace + ((RSINPS.Fields("pp1").Value) - cv1amt)
                        If cbatchqty > 0 Then
                            If IsDBNull(RS6.Fields("pp2").Value) = False Then
                                cv2amt = RS6.Fields("pp2").Value
                            Else
                                cv2amt = 0
                            End If
                        End If
                        I = I + 1
                        ' The order value is written with two decimals and no thousands
                        ' separators.
                        myform.MSHFlexGrid1.set_TextMatrix(recd1, I, Format(RSINPS.Fields("pp2").Value, "########0.00"))
                        tcv2amt = tcv2amt + (RSINPS.Fields("pp2").Value)

                        I = I + 1
                        myform.MSHFlexGrid1.set_TextMatrix(recd1, I, Format(cv2amt, "########0.00"))
                        crelqtyt = crelqtyt + cv2amt

                        I = I + 1
                        ' Pending value is shown and summed only when positive. tcv2amt2 adds the
                        ' formatted two-decimal string, which converts back to a number under
                        ' Option Strict Off, so 1234.567 - 1000 adds 234.57. Zero or negative
                        ' values show "0.00" and add nothing.
                        If (RSINPS.Fields("pp2").Value - cv2amt) > 0 Then
                            myform.MSHFlexGrid1.set_TextMatrix(recd1, I, Format((RSINPS.Fields("pp2").Value - cv2amt), "########0.00"))
                            tcv2amt2 = tcv2amt2 + Format((RSINPS.Fields("pp2").Value - cv2amt), "########0.00")
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(recd1, I, "0.00")
                        End If
                        I = I + 1
                        ' Current stock is the sum of stock.quantity for the product's pno1,
                        ' narrowed to the batch when batches are shown. Single quotes in the batch
                        ' text are doubled, and & "" turns a null batch into an empty string.
                        If wbtch = 1 Then
                            RS23 = "select sum(quantity) as qty from stock where batchno='" & Replace(RSINPS.Fields("batchno").Value & "", "'", "''") & "' and  pno1=" & RSINPS.Fields("pno1").Value
                            rs2 = Nothing
                            rs2 = New ADODB.Recordset
                            rs2.Open(RS23, conn, ADODB.CursorTypeEnum.adOpenStatic)
                        Else
                            RS23 = "select sum(quantity) as qty from stock where pno1=" & RSINPS.Fields("pno1").Value
                            rs2 = Nothing
                            rs2 = New ADODB.Recordset
                            rs2.Open(RS23, conn, ADODB.CursorTypeEnum.adOpenStatic)
                        End If
                        ' If the stock query did not open, the state check leaves the stock cell
                        ' empty. A null sum, meaning no stock rows, shows 0.
                        If rs2.State = ADODB.ObjectStateEnum.adStateOpen Then
                            If IsDBNull(rs2.Fields("qty").Value) = False Then
                                myform.MSHFlexGrid1.set_TextMatrix(recd1, I, Val(rs2.Fields("qty").Value))
                            Else
                                myform.MSHFlexGrid1.set_TextMatrix(recd1, I, 0)
                            End If
                            rs2.Close()
                        End If
                        I = I + 1
                        ' The order rate is RS231's Last(rate) at the same row position; null
                        ' shows 0.
                        If Not IsDBNull(RS231.Fields("ratee").Value) Then
                            myform.MSHFlexGrid1.set_TextMatrix(recd1, I, Val(RS231.Fields("ratee").Value))
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(recd1, I, 0)
                        End If
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        recd1 = recd1 + 1
                        ' RSINPS drives the loop. RS6 and RS231 step with it only when they
                        ' returned rows at all.
                        RSINPS.MoveNext()
                        If cbatchqty > 0 Then
                            RS6.MoveNext()
                        End If
                        If crelqty > 0 Then
                            RS231.MoveNext()
                        End If
                    Loop
                    If Not IsNothing(RSINPS) Then
                        If RSINPS.State = ADODB.ObjectStateEnum.adStateOpen Then RSINPS.Close()
                        RSINPS = Nothing
                    End If
                    If Not IsNothing(RS6) Then
                        If RS6.State = ADODB.ObjectStateEnum.adStateOpen Then RS6.Close()
                        RS6 = Nothing
                    End If
                End If
                ' RS231 is closed for every party, while RSINPS and RS6 are closed only after a
                ' party with order lines. All three are recreated for the next party.
                If Not IsNothing(RS231) Then
                    If RS231.State = ADODB.ObjectStateEnum.adStateOpen Then RS231.Close()
                End If
                ' The party recordset moves on before the subtotal is written. The subtotal uses
                ' only the per-party sums, so this order does not change it.
                RsOrder.MoveNext()
                ' A subtotal row appears only when the party has two or more product rows; with
                ' exactly one, that row already shows the same figures. The subtotal starts at the
                ' order-qty column (3 with batches, 2 without) and leaves the stock and rate
                ' columns empty.
                If cbatch > 1 Then
                    X = 0

                    myform.MSHFlexGrid1.Row = recd1
                    myform.MSHFlexGrid1.col = 0
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(recd1, 0, "Total Pending Order (Amt)")

                    If wbtch = 1 Then
                        X = 3
                    Else
                        X = 2
                    End If
                    myform.MSHFlexGrid1.Row = recd1
                    myform.MSHFlexGrid1.col = X
                    myform.MSHFlexGrid1.Cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(recd1, X, cv1amt1)

                    X = X + 1
                    myform.MSHFlexGrid1.Row = recd1
                    myform.MSHFlexGrid1.col = X
                    myform.MSHFlexGrid1.Cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(recd1, X, tcv1amt)

                    X = X + 1
                    myform.MSHFlexGrid1.Row = recd1
                    myform.MSHFlexGrid1.col = X
                    myform.MSHFlexGrid1.Cellfontbold = True
                    ' The same neval rule as the product rows applies: a non-positive pending
                    ' quantity total shows as it is only when neval = 1.
                    If cvplace > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(recd1, X, cvplace)
                    Else
                        If neval = 1 Then
                            myform.MSHFlexGrid1.set_TextMatrix(recd1, X, cvplace)
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(recd1, X, 0)
                        End If
                    End If

                    X = X + 1
                    myform.MSHFlexGrid1.Row = recd1
                    myform.MSHFlexGrid1.col = X
                    myform.MSHFlexGrid1.Cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(recd1, X, Format(tcv2amt, "########0.00"))

                    X = X + 1
                    myform.MSHFlexGrid1.Row = recd1
                    myform.MSHFlexGrid1.col = X
                    myform.MSHFlexGrid1.Cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(recd1, X, Format(crelqtyt, "########0.00"))

                    X = X + 1
                    myform.MSHFlexGrid1.Row = recd1
                    myform.MSHFlexGrid1.col = X
                    myform.MSHFlexGrid1.Cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(recd1, X, Format(tcv2amt2, "########0.00"))
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    recd1 = recd1 + 1
                End If
                REM Total Amt
                tpendamt = tpendamt + tcv2amt2
                ' The per-party sums roll into the grand totals: tbatch for ordered quantity,
                ' tbatchqty for issued quantity, totamt for pending quantity, tordamt for order
                ' value, totamtqty for issued value and tpendamt for pending value. They are then
                ' zeroed for the next party.
                tbatch = tbatch + cv1amt1
                tbatchqty = tbatchqty + tcv1amt
                totamt = totamt + cvplace
                tordamt = tordamt + tcv2amt
                totamtqty = totamtqty + crelqtyt
                tcv2amt2 = 0
                cv1amt1 = 0
                tcv1amt = 0
                cvplace = 0
                tcv2amt = 0
                crelqtyt = 0
            Loop
            If Not IsNothing(RsOrder) Then
                If RsOrder.State = ADODB.ObjectStateEnum.adStateOpen Then RsOrder.Close()
                RsOrder = Nothing
            End If
        End If
        ' Growing the grid and advancing recd1 once more leaves one blank row between the last
        ' party block and the grand-total row.
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        recd1 = recd1 + 1
        I = 0
        myform.MSHFlexGrid1.set_TextMatrix(recd1, 0, "Total Pending Order (AMT)")
        myform.MSHFlexGrid1.Row = recd1
        myform.MSHFlexGrid1.col = 0
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        ' Grand totals use the same columns as the subtotals, and every written cell is made
        ' yellow and bold.
        If wbtch = 1 Then
            I = 3
        Else
            I = 2
        End If
        myform.MSHFlexGrid1.set_TextMatrix(recd1, I, tbatch)
        myform.MSHFlexGrid1.Row = recd1
        myform.MSHFlexGrid1.col = I
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        I = I + 1
        myform.MSHFlexGrid1.set_TextMatrix(recd1, I, tbatchqty)
        myform.MSHFlexGrid1.Row = recd1
        myform.MSHFlexGrid1.col = I
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        I = I + 1
        ' The grand pending quantity follows the neval rule again: a total of -4 shows as -4 with
        ' neval = 1 and as 0 otherwise.
        If totamt > 0 Then
            myform.MSHFlexGrid1.set_TextMatrix(recd1, I, totamt)
        Else
            If neval = 1 Then
                myform.MSHFlexGrid1.set_TextMatrix(recd1, I, totamt)
            Else
                myform.MSHFlexGrid1.set_TextMatrix(recd1, I, 0)
            End If
        End If
        myform.MSHFlexGrid1.Row = recd1
        myform.MSHFlexGrid1.col = I
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        I = I + 1
        myform.MSHFlexGrid1.set_TextMatrix(recd1, I, Format(tordamt, "########0.00"))

        myform.MSHFlexGrid1.Row = recd1
        myform.MSHFlexGrid1.col = I
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        I = I + 1
        myform.MSHFlexGrid1.set_TextMatrix(recd1, I, Format(totamtqty, "########0.00"))

        myform.MSHFlexGrid1.Row = recd1
        myform.MSHFlexGrid1.col = I
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        I = I + 1
        myform.MSHFlexGrid1.set_TextMatrix(recd1, I, Format(tpendamt, "########0.00"))

        myform.MSHFlexGrid1.Row = recd1
        myform.MSHFlexGrid1.col = I
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        ' This closes the progress display opened for the first party. When letterformat is not 0,
        ' EntryProcess is still 0 here.
        SK_ModGlobal.pmsCloseProcess(EntryProcess)
        ' The form title and the first 200 characters of the heading label are logged against
        ' LoginOperator.
        SK_ModGlobal.WriteUserlog(myform.Text, Mid(myform.label3.Text, 1, 200), constring, LoginOperator)
        ' Only the local reference is cleared; the form shown earlier keeps its filled grid.
        myform = Nothing
        conn.Close()
        RSINPS = Nothing
        RS6 = Nothing
        RsOrder = Nothing
        RS231 = Nothing
        rs2 = Nothing
        GC.Collect()
    End Function
End Class
