' Builds an "order in" report inside a flex grid on the form passed in, grouped by party or by
' salesman. For each selected party or salesman in turn, three queries run over the date range:
' order lines summed per product (and batch), the last order rate per product, and sale lines
' summed the same way. Each product row then shows ordered, issued and pending quantities and
' amounts, current stock and order rate. Per-party accumulators feed a subtotal row and the grand
' accumulators, and they are zeroed after each party. A single grand total row closes the grid,
' and the JK_ progress-bar calls can send control to the CancelReport label at any checkpoint.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Public Class ReportEssNet

    ''' <summary>
    ''' myform is late-bound (Option Strict Off), so it must expose Label3, MSHFlexGrid1, Show and
    ''' Hide. The list parameters s_MAN, P_TPROD1, p_tprod2 and P_TBAT are pasted straight inside
    ''' SQL IN (...) clauses, so each must already be comma-separated and quoted as the column type
    ''' needs. p_Dt1/p_Dt2 filter the queries, while cdt1/cdt2 only feed the caption, so the two
    ''' pairs must agree for the caption to describe the data.
    ''' </summary>
    Function PartyProductByOrderIn(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As Object, ByVal p_tprod2 As Object, ByVal s_MAN As Object, ByVal S_WISE As Boolean, ByVal wbtch As Integer, ByVal P_TBAT As String, ByVal cbox2 As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' From here on a failing statement does not stop the method; Err is checked only after the
        ' connection open, the party query and each party's three queries, so other failures just
        ' leave cells blank or stale.
        On Error Resume Next
        Dim c_ErrorLog As New clsPmsErrorLog
        Dim p_conn As New ADODB.Connection
        ' The connection is opened once and shared by every recordset and stock command below; if
        ' it fails the message is shown and nothing is drawn.
        p_conn.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Function
        End If
        Dim COL As Integer
        Dim D_P_V_P As Double
        Dim D_P_T_P As Double
        Dim D_A_P_V_P As Double
        Dim D_A_P_T_P As Double
        Dim TQry As String
        Dim COUNT As Double, A_COUNT As Double, B_COUNT As Double
        Dim ENTRYNO As String
        Dim I As Integer, K As Integer
        Dim RECCOUNT11 As Long
        Dim RsP As ADODB.Recordset = New ADODB.Recordset
        Dim RsS As ADODB.Recordset = New ADODB.Recordset 'SALE
        Dim RSPARTY As ADODB.Recordset = New ADODB.Recordset 'PARTY
        Dim RSBP As ADODB.Recordset = New ADODB.Recordset
        Dim RSO As ADODB.Recordset = New ADODB.Recordset
        Dim RSPP As String = ""
        Dim A_Pp As Double
        Dim A_B As Double
        Dim SubTotal_QTY1 As Double
        Dim SubTotal_QTY2 As Double
        Dim SubTotal_QTY3 As Double
        Dim SubTotal_Amt1 As Double
        Dim SubTotal_Amt2 As Double
        Dim SubTotal_Amt3 As Double
        Dim Grand_O_Amt As Double
        Dim Grand_OA_Amt As Double
        ' The caption shows the Date parameters as dd/MM/yy, for example 1 April 2024 to 30 April
        ' 2024 becomes "01/04/24 To 30/04/24".
        myform.text = " Party / Product Order In Report"
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, System.Drawing.FontStyle.Bold)
        myform.Label3.text = " Order In Party / Product Report From : " & VB.Format(cdt1, "dd/MM/yy") & " To " & VB.Format(cdt2, "dd/MM/yy")

        ' letterformat 0 shows the form; any other value hides it, but the grid is still filled
        ' exactly the same way.
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        ' wbtch = 1 adds a batch column at index 1 and pushes every later column right by one.
        ' Batch layout: 0 name, 1 batch, 2 pack, 3 order qty, 4 issue qty, 5 pending qty, 6 order
        ' amt, 7 issue amt, 8 pending amt, 9 stock, 10 rate. Without batch, the same columns run 0
        ' to 9.
        If wbtch = 1 Then
            myform.MSHFlexGrid1.set_Cols(11)
        Else
            myform.MSHFlexGrid1.set_Cols(10)
        End If
        ' Row 0 is the fixed heading row; the extra rows give room for the spare row that the fill
        ' loop always keeps after the current row.
        myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.Fixedrows = 1
        If wbtch = 1 Then
            COL = 2
        Else
            COL = 1
        End If
        myform.MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY / PRODUCT / SALESMAN")

        ' The batch column heading comes from the parameter table's batchprintname, and "Batch" is
        ' used when that value is null; only the first parameter row is read.
        If wbtch = 1 Then
            TQry = "select batchprintname from parameter"
            RSO = Nothing
            RSO = New ADODB.Recordset
            RSO.Open(TQry, p_conn, ADODB.CursorTypeEnum.adOpenStatic)
            If IsDBNull(RSO.Fields("batchprintname").Value) = False Then
                myform.MSHFlexGrid1.set_TextMatrix(0, 1, RSO.Fields("batchprintname").Value)
            Else
                myform.MSHFlexGrid1.set_TextMatrix(0, 1, "Batch")
            End If
            If IsNothing(RSO) = False Then
                If RSO.State = 1 Then RSO.Close()
                RSO = Nothing
            End If
        End If


        ' COL walks from the pack column to the rate column, so the heading order here must match
        ' the order in which cells are written for each product row.
        myform.MSHFlexGrid1.set_TextMatrix(0, COL, "PACK")
        COL = COL + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, COL, "ORDER QTY")
        COL = COL + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, COL, "ISSUE QTY")
        COL = COL + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, COL, "PENDING QTY")
        COL = COL + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, COL, "ORDER AMT")
        COL = COL + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, COL, "ISSUE AMT")
        COL = COL + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, COL, "PENDING AMT")
        COL = COL + 1
        myform.MSHFlexGrid1.Col = COL
        myform.MSHFlexGrid1.Row = 0
        myform.MSHFlexGrid1.set_TextMatrix(0, COL, "CURRENT STOCK")
        COL = COL + 1
        myform.MSHFlexGrid1.Col = COL
        myform.MSHFlexGrid1.Row = 0
        ' Only the last column, the order rate, gets its width and alignment here. Alignment 7 is
        ' right-centre and 1 is left-centre in the grid's alignment set.
        myform.MSHFlexGrid1.set_ColWidth(COL, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(COL, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(COL, 7)

        myform.MSHFlexGrid1.set_TextMatrix(0, COL, "ORDER RATE")

        myform.MSHFlexGrid1.set_ColWidth(0, 3500)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)

        ' This increment of COL has no effect, because COL is reset just below before the width
        ' pass.
        If wbtch = 1 Then
            myform.MSHFlexGrid1.set_ColWidth(1, 900)
            myform.MSHFlexGrid1.set_ColAlignment(1, 1)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
            COL = COL + 1
        End If

        ' Second width pass: it starts again at the pack column and moves right one column at a
        ' time.
        If wbtch = 1 Then
            COL = 2
        Else
            COL = 1
        End If
        myform.MSHFlexGrid1.set_ColWidth(COL, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(COL, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(COL, 1)
        COL = COL + 1
        ' Order qty column; the next three statements set this same column again with the same
        ' values before COL moves on.
        myform.MSHFlexGrid1.set_ColWidth(COL, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(COL, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(COL, 7)

        myform.MSHFlexGrid1.set_ColWidth(COL, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(COL, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(COL, 7)
        COL = COL + 1

        ' Widths from here on: issue qty 1200, pending qty 1500, order amt 1300, issue amt 1300,
        ' pending amt 1500, current stock 1700.
        myform.MSHFlexGrid1.set_ColWidth(COL, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(COL, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(COL, 7)
        COL = COL + 1

        myform.MSHFlexGrid1.set_ColWidth(COL, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(COL, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(COL, 7)
        COL = COL + 1

        myform.MSHFlexGrid1.set_ColWidth(COL, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(COL, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(COL, 7)
        COL = COL + 1

        myform.MSHFlexGrid1.set_ColWidth(COL, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(COL, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(COL, 7)
        COL = COL + 1

        myform.MSHFlexGrid1.set_ColWidth(COL, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(COL, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(COL, 7)
        COL = COL + 1

        myform.MSHFlexGrid1.set_ColWidth(COL, 1700)
        myform.MSHFlexGrid1.set_ColAlignment(COL, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(COL, 7)


        Call JK_ShowProgressbar("Order In Party / Product Report ", "Preparing...", myform, 0, 0, "")

        I = 1
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        I = I + 1

        ' S_WISE selects the salesman list s_MAN, otherwise P_TPROD1 is used. Either way the list
        ' is matched against party.pcode, so both lists hold party codes and the result is ordered
        ' by party name.
        If S_WISE Then
            TQry = "SELECT party.pname,party.pcode,party.city FROM party " & _
                      "WHERE party.pcode IN (" & s_MAN & ") " & _
                      "ORDER BY party.pname "
        Else
            TQry = "SELECT party.pname,party.pcode,party.city FROM party " & _
                      "WHERE party.pcode IN (" & P_TPROD1 & ") " & _
                      "ORDER BY party.pname "
        End If

        RSPARTY = Nothing
        RSPARTY = New ADODB.Recordset
        Err.Clear()
        ' A static cursor is used here and for every later recordset so that RecordCount gives a
        ' real count, which the row and subtotal logic depends on.
        RSPARTY.Open(TQry, p_conn, ADODB.CursorTypeEnum.adOpenStatic)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            JK_CloseProgressbar()
            p_conn.Close()
            Exit Function
        End If
        ' With no matching parties the loop is skipped and only the blank gap row and an all-zero
        ' grand total row are drawn.
        If RSPARTY.RecordCount > 0 Then
            RSPARTY.MoveFirst()
            RECCOUNT11 = RSPARTY.RecordCount
            While Not RSPARTY.EOF
                ENTRYNO = ""
                ' Whenever JK_ReSetProgressbar returns True, the report stops filling and jumps to
                ' CancelReport. The same check repeats at each step below, so a cancel leaves the
                ' rows drawn so far in the grid.
                If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then GoTo CancelReport
                ' ENTRYNO is the current party code. It is pasted into the IN clause, which
                ' filters orders and sales by salespersonno in salesman mode or by pcode
                ' otherwise.
                ENTRYNO = RSPARTY.Fields("pcode").Value

                Err.Clear()
                ' Each branch builds the same three queries and changes only the key column
                ' (salespersonno or pcode) and whether batchno is grouped and filtered. The #
                ' delimiters and last() follow Jet/Access SQL.
                If S_WISE Then
                    If wbtch = 1 Then
                        ' Order totals per product and batch. pp1 counts quantity plus free goods,
                        ' while pp2 prices only paid quantity; for example quantity 10, free 2 and
                        ' rate 5 gives pp1 12 and pp2 50.
                        TQry = "select product.pname,product.pack1,product.pack2,orderindetail.batchno, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1  " & _
                                            " from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno" & _
                                            " where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & _
                                           "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.salespersonno in (" & ENTRYNO & ")" & _
                                            " group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname"
                        RsP = Nothing
                        RsP = New ADODB.Recordset
                        RsP.Open(TQry, p_conn, ADODB.CursorTypeEnum.adOpenStatic)

                        ' Same filter, grouping and ordering as the order totals, but returning
                        ' last(rate). The product loop steps this recordset forward in step with
                        ' RsP, so the two must keep producing rows in the same order.
                        TQry = "select product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 as pno1,last(orderindetail.rate) as ratee  " & _
                                            " from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno" & _
                                            " where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & _
                                           "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.salespersonno in (" & ENTRYNO & ") " & _
                                            " group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 order by product.pname"

                        RSBP = Nothing
                        RSBP = New ADODB.Recordset
                        RSBP.Open(TQry, p_conn, ADODB.CursorTypeEnum.adOpenStatic)


                        ' Issued side: sale lines over the same dates, products and batches, where
                        ' freequantity plays the part of free.
                        TQry = "select product.pname,product.pack1,product.pack2,saledetail.batchno, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1" & _
                            " from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno" & _
                            " where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & _
                          "# and product.pno1 in (" & p_tprod2 & ") and saledetail.batchno in (" & P_TBAT & ") and sale.salespersonno in (" & ENTRYNO & ")" & _
                            " group by product.pname,product.pack1,product.pack2,saledetail.batchno,product.pno1 order by product.pname"

                        RsS = Nothing
                        RsS = New ADODB.Recordset
                        RsS.Open(TQry, p_conn, ADODB.CursorTypeEnum.adOpenStatic)
                    Else

                        ' Non-batch forms of the same three queries: batchno is neither filtered
                        ' nor grouped, so all batches of a product merge into one row.
                        TQry = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1  " & _
                                            " from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno" & _
                                             " where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & _
                                            "# and product.pno1 in (" & p_tprod2 & ") and orderin.salespersonno in (" & ENTRYNO & ")" & _
                                            " group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname"
                        RsP = Nothing
                        RsP = New ADODB.Recordset
                        RsP.Open(TQry, p_conn, ADODB.CursorTypeEnum.adOpenStatic)

                        TQry = "select product.pname,product.pack1,product.pack2,product.pno1 as pno1,last(orderindetail.rate) as ratee  " & _
                                            " from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno" & _
                                             " where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & _
                                            "# and product.pno1 in (" & p_tprod2 & ") and orderin.salespersonno in (" & ENTRYNO & ") " & _
                                            " group by product.pname,product.pack1,product.pack2,product.pno1 order by product.pname"

                        RSBP = Nothing
                        RSBP = New ADODB.Recordset
                        RSBP.Open(TQry, p_conn, ADODB.CursorTypeEnum.adOpenStatic)


                        TQry = "select product.pname,product.pack1,product.pack2, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1" & _
                      " from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno" & _
                       " where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & _
                      "# and product.pno1 in (" & p_tprod2 & ") and sale.salespersonno in (" & ENTRYNO & ")" & _
                      " group by product.pname,product.pack1,product.pack2,product.pno1 order by product.pname"

                        RsS = Nothing
                        RsS = New ADODB.Recordset
                        RsS.Open(TQry, p_conn, ADODB.CursorTypeEnum.adOpenStatic)
                    End If
                Else
                    ' Party mode: the orders and sales are matched on pcode instead of
                    ' salespersonno.
                    If wbtch = 1 Then
                        TQry = "select product.pname,product.pack1,product.pack2,orderindetail.batchno, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1" & _
                                            " from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno" & _
                                             " where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & _
                                            "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.pcode in (" & ENTRYNO & ")" & _
                                            " group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname"
                        RsP = Nothing
                        RsP = New ADODB.Recordset
                        RsP.Open(TQry, p_conn, ADODB.CursorTypeEnum.adOpenStatic)

                        TQry = "select product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 as pno1,last(orderindetail.rate) as ratee" & _
                                            " from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno" & _
                                             " where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & _
                                            "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.pcode in (" & ENTRYNO & ")" & _
                                            " group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname"

                        RSBP = Nothing
                        RSBP = New ADODB.Recordset
                        RSBP.Open(TQry, p_conn, ADODB.CursorTypeEnum.adOpenStatic)


                        TQry = "select product.pname,product.pack1,product.pack2,saledetail.batchno, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1" & _
                            " from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno" & _
                             " where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & _
                            "# and product.pno1 in (" & p_tprod2 & ") and saledetail.batchno in (" & P_TBAT & ") and sale.pcode in (" & ENTRYNO & ")" & _
                            " group by product.pname,product.pack1,product.pack2,saledetail.batchno,product.pno1 order by product.pname"

                        RsS = Nothing
                        RsS = New ADODB.Recordset
                        RsS.Open(TQry, p_conn, ADODB.CursorTypeEnum.adOpenStatic)
                    Else
                        TQry = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1" & _
                                            " from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno" & _
                                            " where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & _
                                           "# and product.pno1 in (" & p_tprod2 & ") and orderin.pcode in (" & ENTRYNO & ")" & _
                                            " group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname"
                        RsP = Nothing
                        RsP = New ADODB.Recordset
                        RsP.Open(TQry, p_conn, ADODB.CursorTypeEnum.adOpenStatic)

                        TQry = "select product.pname,product.pack1,product.pack2,product.pno1 as pno1,last(orderindetail.rate) as ratee" & _
                                            " from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno" & _
                                            " where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & _
                                           "# and product.pno1 in (" & p_tprod2 & ") and orderin.pcode in (" & ENTRYNO & ")" & _
                                            " group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname"

                        RSBP = Nothing
                        RSBP = New ADODB.Recordset
                        RSBP.Open(TQry, p_conn, ADODB.CursorTypeEnum.adOpenStatic)


                        TQry = "select product.pname,product.pack1,product.pack2, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1" & _
                           " from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno" & _
                            " where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & _
                           "# and product.pno1 in (" & p_tprod2 & ") and sale.pcode in (" & ENTRYNO & ")" & _
                           " group by product.pname,product.pack1,product.pack2,product.pno1 order by product.pname"

                        RsS = Nothing
                        RsS = New ADODB.Recordset
                        RsS.Open(TQry, p_conn, ADODB.CursorTypeEnum.adOpenStatic)

                    End If
                End If
                ' Err was cleared before the three queries, so a failure in any of them reaches
                ' this check, which closes everything and ends the report.
                If Err.Number <> 0 Then
                    MsgBox(Err.Description)
                    JK_CloseProgressbar()
                    CloseRecordsetsAndConnection(p_conn, RsP, RsS, RSBP, RSPARTY)
                    Exit Function
                End If

                If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then GoTo CancelReport

                ' COUNT decides both whether the party gets any rows and, further down, whether it
                ' gets a subtotal row (at least two product rows). A_COUNT is replaced for each
                ' product by the filtered sales count.
                COUNT = RsP.RecordCount
                A_COUNT = RsS.RecordCount
                B_COUNT = RSBP.RecordCount

                ' Parties with no orders in the range get no heading and no rows, but they still
                ' pass through the accumulator step with zero totals.
                If COUNT > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(I, 0, RSPARTY.Fields("pname").Value & "," & RSPARTY.Fields("CITY").Value)
                    myform.MSHFlexGrid1.Row = I
                    myform.MSHFlexGrid1.col = 0
                    myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    I = I + 1
                    RsP.MoveFirst()
                    ' RsS is positioned only when it has rows, so MoveFirst is never called on an
                    ' empty recordset.
                    If A_COUNT > 0 Then RsS.MoveFirst()
                    While Not RsP.EOF

                        ' These two start at zero for each product, so a product with no matching
                        ' sales shows 0 issued and 0.00 issued amount.
                        A_Pp = 0
                        A_B = 0

                        If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then GoTo CancelReport

                        ' The previous product's filter is cleared first; each new filter then
                        ' starts from the whole sales recordset and leaves the cursor on its first
                        ' match.
                        RsS.Filter = ADODB.FilterGroupEnum.adFilterNone

                        If S_WISE Then
                            If wbtch = 1 Then
                                ' The filter matches on name, product number and, in batch mode,
                                ' batch. FilterText doubles apostrophes, so a name such as O'Neil
                                ' is sent as O''Neil and the quoted filter string stays intact.
                                RsS.Filter = "pname='" & FilterText(RsP.Fields("pname").Value) & "' and pno1=" & RsP.Fields("pno1").Value & " and batchno='" & FilterText(RsP.Fields("batchno").Value) & "'"
                                A_COUNT = RsS.RecordCount
                            Else
                                RsS.Filter = "pname='" & FilterText(RsP.Fields("pname").Value) & "' and pno1=" & RsP.Fields("pno1").Value
                                A_COUNT = RsS.RecordCount
                            End If
                        Else
                            If wbtch = 1 Then
                                RsS.Filter = "pname='" & FilterText(RsP.Fields("pname").Value) & "' and pno1=" & RsP.Fields("pno1").Value & " and batchno='" & FilterText(RsP.Fields("batchno").Value) & "'"
                                A_COUNT = RsS.RecordCount
                            Else
                                RsS.Filter = "pname='" & FilterText(RsP.Fields("pname").Value) & "' and pno1=" & RsP.Fields("pno1").Value
                                A_COUNT = RsS.RecordCount
                            End If
                        End If


                        ' Only the first filtered sales row is read. The grouping normally leaves
                        ' one row per product (and batch), and a null sum counts as zero.
                        If A_COUNT > 0 Then
                            If IsDBNull(RsS.Fields("pp1").Value) = False Then
                                A_Pp = RsS.Fields("pp1").Value
                            Else
                                A_Pp = 0
                            End If
                        End If
                        ' Product rows write the product name into column 0, under the party
                        ' heading row that was written in yellow bold.
                        myform.MSHFlexGrid1.set_TextMatrix(I, 0, RsP.Fields("pname").Value)

                        If wbtch = 1 Then
                            myform.MSHFlexGrid1.set_TextMatrix(I, 1, RsP.Fields("batchno").Value)
                        End If

                        If wbtch = 1 Then
                            COL = 2
                        Else
                            COL = 1
                        End If
                        ' The pack is shown as pack1 X pack2, for example 10 X 1.
                        myform.MSHFlexGrid1.set_TextMatrix(I, COL, RsP.Fields("pack1").Value & " X " & RsP.Fields("pack2").Value)
                        COL = COL + 1
                        ' The ordered and issued quantities are also added into the party's
                        ' running quantity totals.
                        myform.MSHFlexGrid1.set_TextMatrix(I, COL, RsP.Fields("pp1").Value)
                        D_P_V_P = D_P_V_P + RsP.Fields("pp1").Value
                        COL = COL + 1
                        myform.MSHFlexGrid1.set_TextMatrix(I, COL, A_Pp)
                        D_P_T_P = D_P_T_P + A_Pp
                        COL = COL + 1
                        If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then GoTo CancelReport
                        ' cbox2 = 0 hides over-issue: a pending quantity of zero or less shows as
                        ' 0 and is not added to the party total. Any other cbox2 shows and adds
                        ' the signed value; for example 10 ordered and 12 issued shows 0 in the
                        ' first case and -2 in the second.
                        If cbox2 = 0 Then
                            RSPP = ""
                            ' The difference is held as text. When it has a decimal part it is cut
                            ' to at most two decimals, so 12 - 4.5 shows 7.5 and 10 - 6.667 shows
                            ' 3.33.
                            RSPP = RsP.Fields("pp1").Value - A_Pp
                            If RSPP.ToString.Contains(".") Then
                                RSPP = VB.Format(Val(RSPP), "########0.0#")
                            End If

                            If Val(RSPP) > 0 Then
                                myform.MSHFlexGrid1.set_TextMatrix(I, COL, RSPP)
                                D_A_P_V_P = D_A_P_V_P + Val(RSPP)
                            Else
                                myform.MSHFlexGrid1.set_TextMatrix(I, COL, 0)
                            End If
                        Else
                            ' Signed mode: the same formatting applies, and negative pending
                            ' quantities also reduce the party total.
                            RSPP = ""
                            RSPP = RsP.Fields("pp1").Value - A_Pp
                            If RSPP.ToString.Contains(".") Then
                                RSPP = VB.Format(Val(RSPP), "########0.0#")
                            End If

                            myform.MSHFlexGrid1.set_TextMatrix(I, COL, RSPP)
                            D_A_P_V_P = D_A_P_V_P + Val(RSPP)
                        End If

                        ' The issued amount comes from the same filtered sales row as the issued
                        ' quantity, and a null sum counts as zero.
                        If A_COUNT > 0 Then
                            If IsDBNull(RsS.Fields("pp2").Value) = False Then
                                A_B = RsS.Fields("pp2").Value
                            Else
                                A_B = 0
                            End If
                        End If

                        COL = COL + 1
                        ' The order amount is shown with two decimals and added into the party
                        ' order amount total unrounded.
                        myform.MSHFlexGrid1.set_TextMatrix(I, COL, VB.Format(RsP.Fields("pp2").Value, "########0.00"))
                        Grand_O_Amt = Grand_O_Amt + RsP.Fields("pp2").Value

                        COL = COL + 1

                        myform.MSHFlexGrid1.set_TextMatrix(I, COL, VB.Format(A_B, "########0.00"))
                        COL = COL + 1
                        Grand_OA_Amt = Grand_OA_Amt + A_B
                        ' The pending amount follows the same cbox2 rule as the pending quantity,
                        ' showing "0.00" instead of 0 when hidden.
                        If cbox2 = 0 Then
                            If (RsP.Fields("pp2").Value - A_B) > 0 Then
                                myform.MSHFlexGrid1.set_TextMatrix(I, COL, VB.Format(RsP.Fields("pp2").Value - A_B, "########0.00"))
                                ' The party pending amount adds the two-decimal formatted text,
                                ' which is converted back to a number, so the party total is the
                                ' sum of the rounded line amounts.
                                D_A_P_T_P = D_A_P_T_P + VB.Format(RsP.Fields("pp2").Value - A_B, "########0.00")
                            Else
                                myform.MSHFlexGrid1.set_TextMatrix(I, COL, "0.00")
                            End If
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(I, COL, VB.Format(RsP.Fields("pp2").Value - A_B, "########0.00"))
                            D_A_P_T_P = D_A_P_T_P + VB.Format(RsP.Fields("pp2").Value - A_B, "########0.00")
                        End If
                        COL = COL + 1
                        If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then GoTo CancelReport
                        ' Current stock is the sum of stock quantity for this product, and in
                        ' batch mode only for this batch. It is read through a parameterised
                        ' command rather than pasted SQL.
                        If wbtch = 1 Then
                            TQry = "select sum(quantity) as qty from stock where batchno=? and  pno1=?"
                            Dim cmdStock As New ADODB.Command
                            cmdStock.ActiveConnection = p_conn
                            cmdStock.CommandText = TQry
                            ' Concatenating with "" passes a missing batch number as an empty
                            ' string rather than Nothing.
                            cmdStock.Parameters.Append(cmdStock.CreateParameter("batchno", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, "" & RsP.Fields("batchno").Value))
                            cmdStock.Parameters.Append(cmdStock.CreateParameter("pno1", ADODB.DataTypeEnum.adDouble, ADODB.ParameterDirectionEnum.adParamInput, , RsP.Fields("pno1").Value))
                            RSO = Nothing
                            RSO = New ADODB.Recordset
                            RSO.Open(cmdStock, , ADODB.CursorTypeEnum.adOpenStatic)

                        Else
                            TQry = "select sum(quantity) as qty from stock where pno1=?"
                            Dim cmdStock As New ADODB.Command
                            cmdStock.ActiveConnection = p_conn
                            cmdStock.CommandText = TQry
                            cmdStock.Parameters.Append(cmdStock.CreateParameter("pno1", ADODB.DataTypeEnum.adDouble, ADODB.ParameterDirectionEnum.adParamInput, , RsP.Fields("pno1").Value))
                            RSO = Nothing
                            RSO = New ADODB.Recordset
                            RSO.Open(cmdStock, , ADODB.CursorTypeEnum.adOpenStatic)
                        End If

                        ' State 1 means the recordset opened. A sum over no stock rows is null and
                        ' shows as 0; if the open failed, the stock cell stays blank.
                        If RSO.State = 1 Then
                            If IsDBNull(RSO.Fields("qty").Value) = False Then
                                myform.MSHFlexGrid1.set_TextMatrix(I, COL, Val(RSO.Fields("qty").Value))
                            Else
                                myform.MSHFlexGrid1.set_TextMatrix(I, COL, 0)
                            End If
                            RSO.Close()
                        End If

                        COL = COL + 1
                        ' The rate comes from the current RSBP row, which the loop keeps paired
                        ' with the current RsP row.
                        If IsDBNull(RSBP.Fields("ratee").Value) = False Then
                            myform.MSHFlexGrid1.set_TextMatrix(I, COL, Val(RSBP.Fields("ratee").Value))
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(I, COL, 0)
                        End If


                        If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then GoTo CancelReport
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        I = I + 1
                        ' Both order recordsets move forward together; RSBP is moved only when it
                        ' has rows.
                        RsP.MoveNext()
                        If B_COUNT > 0 Then RSBP.MoveNext()
                    End While
                    ' After the product loop the order and sales recordsets are closed and
                    ' released; later reads of their counts come from the values saved above.
                    If IsNothing(RsP) = False Then
                        If RsP.State = 1 Then RsP.Close()
                        RsP = Nothing
                    End If
                    If IsNothing(RsS) = False Then
                        If RsS.State = 1 Then RsS.Close()
                        RsS = Nothing
                    End If
                End If
                ' For parties without orders RsP and RsS are still open at this point, and RSBP is
                ' never closed in the branch above, so all three are handed to CloseRecordset.
                CloseRecordset(RsP)
                CloseRecordset(RsS)
                CloseRecordset(RSBP)
                If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then GoTo CancelReport

                ' The party cursor moves on before the subtotal row is written. The subtotal reads
                ' only the accumulators, not party fields, so this order is harmless.
                RSPARTY.MoveNext()

                ' A subtotal row is written only when the party has at least two product rows.
                ' With a single row, that row already shows the same figures.
                If COUNT > 1 Then
                    K = 0
                    myform.MSHFlexGrid1.Row = I
                    myform.MSHFlexGrid1.col = 0
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(I, 0, "Total Pending Order (Amt)")
                    If wbtch = 1 Then
                        ' K starts at the order qty column (3 with batch, 2 without). The six
                        ' subtotal cells follow in grid order: order qty, issue qty, pending qty,
                        ' order amt, issue amt, pending amt. Only these cells and the label are
                        ' bold, with no yellow.
                        K = 3
                    Else
                        K = 2
                    End If
                    myform.MSHFlexGrid1.Row = I
                    myform.MSHFlexGrid1.Col = K
                    myform.MSHFlexGrid1.Cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(I, K, D_P_V_P)
                    K = K + 1
                    myform.MSHFlexGrid1.Row = I
                    myform.MSHFlexGrid1.Col = K
                    myform.MSHFlexGrid1.Cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(I, K, D_P_T_P)
                    K = K + 1
                    myform.MSHFlexGrid1.Row = I
                    myform.MSHFlexGrid1.Col = K
                    myform.MSHFlexGrid1.Cellfontbold = True
                    ' In hide mode the pending quantity is at least zero, because only positive
                    ' line values were added. The test still forces a plain 0 when nothing is
                    ' pending.
                    If cbox2 = 0 Then
                        If D_A_P_V_P > 0 Then
                            myform.MSHFlexGrid1.set_TextMatrix(I, K, D_A_P_V_P)
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(I, K, 0)
                        End If
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(I, K, D_A_P_V_P)
                    End If
                    K = K + 1
                    myform.MSHFlexGrid1.Row = I
                    myform.MSHFlexGrid1.Col = K
                    myform.MSHFlexGrid1.Cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(I, K, VB.Format(Grand_O_Amt, "########0.00"))

                    K = K + 1
                    myform.MSHFlexGrid1.Row = I
                    myform.MSHFlexGrid1.Col = K
                    myform.MSHFlexGrid1.Cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(I, K, VB.Format(Grand_OA_Amt, "########0.00"))

                    K = K + 1
                    myform.MSHFlexGrid1.Row = I
                    myform.MSHFlexGrid1.Col = K
                    myform.MSHFlexGrid1.Cellfontbold = True
                    ' In hide mode a pending amount of zero or less leaves this cell empty rather
                    ' than showing 0.00.
                    If cbox2 = 0 Then
                        If D_A_P_T_P > 0 Then
                            myform.MSHFlexGrid1.set_TextMatrix(I, K, VB.Format(D_A_P_T_P, "########0.00"))
                        End If
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(I, K, VB.Format(D_A_P_T_P, "########0.00"))
                    End If
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    I = I + 1


                End If

                If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then GoTo CancelReport

                ' The party totals roll into the grand totals: QTY1 ordered, QTY3 issued and QTY2
                ' pending quantity; Amt1 ordered, Amt3 issued and Amt2 pending amount.
                SubTotal_QTY1 = SubTotal_QTY1 + D_P_V_P
                SubTotal_QTY3 = SubTotal_QTY3 + D_P_T_P

                ' In hide mode both pending totals are added only when the party's pending
                ' quantity is positive, so the pending amount total is gated by quantity, not by
                ' amount.
                If cbox2 = 0 Then
                    If D_A_P_V_P > 0 Then
                        SubTotal_QTY2 = SubTotal_QTY2 + D_A_P_V_P
                        SubTotal_Amt2 = SubTotal_Amt2 + D_A_P_T_P
                    End If
                Else
                    SubTotal_QTY2 = SubTotal_QTY2 + D_A_P_V_P
                    SubTotal_Amt2 = SubTotal_Amt2 + D_A_P_T_P
                End If

                SubTotal_Amt1 = SubTotal_Amt1 + Grand_O_Amt
                SubTotal_Amt3 = SubTotal_Amt3 + Grand_OA_Amt

                ' These per-party totals are reused for every party, so they must be zeroed here
                ' or the next party's subtotal would include earlier parties.
                D_A_P_T_P = 0
                D_P_V_P = 0
                D_P_T_P = 0
                D_A_P_V_P = 0
                Grand_O_Amt = 0
                Grand_OA_Amt = 0
            End While

            If IsNothing(RSPARTY) = False Then
                If RSPARTY.State = 1 Then RSPARTY.Close()
                RSPARTY = Nothing
            End If
        End If

        'Final totaling row
        If JK_ReSetProgressbar("Order In Party / Product Report ", "Preparing...", 0, 0, "", -1) = True Then GoTo CancelReport

        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        I = I + 1
        COL = 0
        ' The grand total row is yellow and bold in the label cell and in each of its six value
        ' cells. The stock and rate columns get no total.
        myform.MSHFlexGrid1.set_TextMatrix(I, 0, "Total Pending Order (AMT)")
        myform.MSHFlexGrid1.Row = I
        myform.MSHFlexGrid1.col = 0
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        ' The grand total starts at the order qty column (3 with batch, 2 without), the same
        ' column as the party subtotal rows.
        If wbtch = 1 Then
            COL = 3
        Else
            COL = 2
        End If

        ' The value order matches the headings: ordered quantity, issued quantity, then pending
        ' quantity.
        myform.MSHFlexGrid1.set_TextMatrix(I, COL, SubTotal_QTY1)
        myform.MSHFlexGrid1.Row = I
        myform.MSHFlexGrid1.col = COL
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        COL = COL + 1

        myform.MSHFlexGrid1.set_TextMatrix(I, COL, SubTotal_QTY3)
        myform.MSHFlexGrid1.Row = I
        myform.MSHFlexGrid1.col = COL
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        COL = COL + 1

        myform.MSHFlexGrid1.set_TextMatrix(I, COL, SubTotal_QTY2)
        myform.MSHFlexGrid1.Row = I
        myform.MSHFlexGrid1.col = COL
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True

        COL = COL + 1

        myform.MSHFlexGrid1.set_TextMatrix(I, COL, VB.Format(SubTotal_Amt1, "########0.00"))
        myform.MSHFlexGrid1.Row = I
        myform.MSHFlexGrid1.col = COL
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True

        COL = COL + 1

        myform.MSHFlexGrid1.set_TextMatrix(I, COL, VB.Format(SubTotal_Amt3, "########0.00"))
        myform.MSHFlexGrid1.Row = I
        myform.MSHFlexGrid1.col = COL
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True

        COL = COL + 1

        myform.MSHFlexGrid1.set_TextMatrix(I, COL, VB.Format(SubTotal_Amt2, "########0.00"))
        myform.MSHFlexGrid1.Row = I
        myform.MSHFlexGrid1.col = COL
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True

        ' Normal completion: the progress bar is closed, the connection is closed, every ADODB
        ' reference is dropped and a garbage collection is forced, and the filled grid stays on
        ' the form.
        Call JK_CloseProgressbar()

        p_conn.Close()
        RsP = Nothing
        RsS = Nothing
        RSPARTY = Nothing
        RSBP = Nothing
        RSO = Nothing
        System.GC.Collect()
        Exit Function

' Reached only through a GoTo when a progress check returns True. The shared connection and every
' recordset, including the stock recordset RSO, are passed to CloseRecordsetsAndConnection.
CancelReport:
        CloseRecordsetsAndConnection(p_conn, RsP, RsS, RSBP, RSO, RSPARTY)

    End Function

    ''' <summary>
    ''' Builds a value for an ADODB Filter string. Concatenating with "" turns Nothing into an empty
    ''' string, and each single quote is doubled so the value can sit inside '...'.
    ''' </summary>
    Private Shared Function FilterText(ByVal value As Object) As String
        Return Replace("" & value, "'", "''")
    End Function
End Class
