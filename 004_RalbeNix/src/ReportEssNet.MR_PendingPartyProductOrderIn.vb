Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.Math
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class ReportEssNet
    Public Function MR_PendingPartyProductOrderIn(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As Object, ByVal p_tprod2 As Object, ByVal s_MAN As Object, ByVal S_WISE As Boolean, ByVal wbtch As Integer, ByVal P_TBAT As String, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next

        Dim partyRow, totalRow
        Dim errLog As New clsPmsErrorLog
        Dim con As New ADODB.Connection
        con.Open(constring)

        Dim issueQty, saleCount, issueAmt, orderCount, rateCount As Double
        Dim partyOrderQty, partyIssueQty, partyPendingQty, partyOrderAmt, partyIssueAmt, partyPendingAmt As Double
        Dim grandOrderQty, grandIssueQty, grandPendingQty, grandOrderAmt, grandIssueAmt, grandPendingAmt As Double
        Dim strSql, partyCode As String
        Dim curRow, totalCol, curCol As Integer
        Dim partyCount As Long
        Dim rsOrder As New ADODB.Recordset
        Dim rsSale As New ADODB.Recordset
        Dim rsParty As New ADODB.Recordset
        Dim rsRate As New ADODB.Recordset
        Dim rsTemp As New ADODB.Recordset
        Dim pendingQty As String = ""

        With myform
            .text = "Pending Order Party / Product Report"
            .Label3.Font = New System.Drawing.Font(.Label3.Font.name.ToString, .Label3.Font.size, System.Drawing.FontStyle.Bold)
            .Label3.text = "Pending Order Party / Product Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            If letterformat = 0 Then
                myform.Show()
            Else
                myform.Hide()
            End If

            'Creating Header for dataGridFlex.
            If wbtch = 1 Then
                .MSHFlexGrid1.set_Cols(11)
            Else
                .MSHFlexGrid1.set_Cols(10)
            End If
            .MSHFlexGrid1.Rows = 3
            .MSHFlexGrid1.Fixedrows = 1
            If wbtch = 1 Then
                curCol = 2
            Else
                curCol = 1
            End If
            .MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY / PRODUCT / SALESMAN")
            If wbtch = 1 Then
                strSql = "select batchprintname from parameter"
                rsTemp = Nothing
                rsTemp = New ADODB.Recordset
                rsTemp.Open(strSql, con, CursorTypeEnum.adOpenStatic)
                If IsDBNull(rsTemp.Fields("batchprintname").Value) = False Then
                    myform.MSHFlexGrid1.set_TextMatrix(0, 1, rsTemp.Fields("batchprintname").Value)
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(0, 1, "Batch")
                End If
                If IsNothing(rsTemp) = False Then
                    If rsTemp.State = 1 Then rsTemp.Close()
                    rsTemp = Nothing
                End If
            End If

            .MSHFlexGrid1.set_TextMatrix(0, curCol, "PACK")
            curCol = curCol + 1
            .MSHFlexGrid1.set_TextMatrix(0, curCol, "ORDER QTY")
            curCol = curCol + 1
            .MSHFlexGrid1.set_TextMatrix(0, curCol, "ISSUE QTY")
            curCol = curCol + 1
            .MSHFlexGrid1.set_TextMatrix(0, curCol, "PENDING QTY")
            curCol = curCol + 1
            .MSHFlexGrid1.set_TextMatrix(0, curCol, "ORDER AMT")
            curCol = curCol + 1
            .MSHFlexGrid1.set_TextMatrix(0, curCol, "ISSUE AMT")
            curCol = curCol + 1
            .MSHFlexGrid1.set_TextMatrix(0, curCol, "PENDING AMT")

            curCol = curCol + 1
            .MSHFlexGrid1.Col = curCol
            .MSHFlexGrid1.Row = 0
            .MSHFlexGrid1.set_TextMatrix(0, curCol, "CURRENT STOCK")

            curCol = curCol + 1
            .MSHFlexGrid1.Col = curCol
            .MSHFlexGrid1.Row = 0
            .MSHFlexGrid1.set_ColWidth(curCol, 1300)
            .MSHFlexGrid1.set_ColAlignment(curCol, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(curCol, 7)
            .MSHFlexGrid1.set_TextMatrix(0, curCol, "ORDER RATE")

            .MSHFlexGrid1.set_ColWidth(0, 3500)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
            If wbtch = 1 Then
                .MSHFlexGrid1.set_ColWidth(1, 900)
                .MSHFlexGrid1.set_ColAlignment(1, 1)
                .MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
                curCol = curCol + 1
            End If
            If wbtch = 1 Then
                curCol = 2
            Else
                curCol = 1
            End If
            .MSHFlexGrid1.set_ColWidth(curCol, 1200)
            .MSHFlexGrid1.set_ColAlignment(curCol, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(curCol, 1)
            curCol = curCol + 1
            .MSHFlexGrid1.set_ColWidth(curCol, 1200)
            .MSHFlexGrid1.set_ColAlignment(curCol, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(curCol, 7)
            .MSHFlexGrid1.set_ColWidth(curCol, 1200)
            .MSHFlexGrid1.set_ColAlignment(curCol, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(curCol, 7)
            curCol = curCol + 1
            .MSHFlexGrid1.set_ColWidth(curCol, 1200)
            .MSHFlexGrid1.set_ColAlignment(curCol, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(curCol, 7)
            curCol = curCol + 1
            .MSHFlexGrid1.set_ColWidth(curCol, 1500)
            .MSHFlexGrid1.set_ColAlignment(curCol, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(curCol, 7)
            curCol = curCol + 1
            .MSHFlexGrid1.set_ColWidth(curCol, 1300)
            .MSHFlexGrid1.set_ColAlignment(curCol, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(curCol, 7)
            curCol = curCol + 1
            .MSHFlexGrid1.set_ColWidth(curCol, 1300)
            .MSHFlexGrid1.set_ColAlignment(curCol, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(curCol, 7)
            curCol = curCol + 1
            .MSHFlexGrid1.set_ColWidth(curCol, 1500)
            .MSHFlexGrid1.set_ColAlignment(curCol, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(curCol, 7)
            curCol = curCol + 1
            .MSHFlexGrid1.set_ColWidth(curCol, 1700)
            .MSHFlexGrid1.set_ColAlignment(curCol, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(curCol, 7)

            JK_ShowProgressbar("Pending Order Party / Product Report", "Preparing...", myform, 0, 0, "")
            curRow = 1
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            curRow = curRow + 1
            If S_WISE Then
                strSql = "SELECT party.pname,party.pcode,party.city FROM party WHERE party.pcode IN (" & s_MAN & ") ORDER BY party.pname "
            Else
                strSql = "SELECT party.pname,party.pcode,party.city FROM party WHERE party.pcode IN (" & P_TPROD1 & ") ORDER BY party.pname "
            End If
            rsParty = Nothing
            rsParty = New ADODB.Recordset
            rsParty.Open(strSql, con, CursorTypeEnum.adOpenStatic)
            If rsParty.RecordCount > 0 Then
                rsParty.MoveFirst()
                partyCount = rsParty.RecordCount
                Do While rsParty.EOF = False
                    partyCode = ""
                    partyCode = rsParty.Fields("pcode").Value
                    If JK_ReSetProgressbar("Pending Order Party / Product Report ", "Preparing...", 0, 0, "", -1) Then GoTo CancelReport
                    If S_WISE Then
                        If wbtch = 1 Then
                            strSql = "select product.pname,product.pack1,product.pack2,orderindetail.batchno, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1   from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.salespersonno in (" & partyCode & ") group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname"
                            rsOrder = Nothing
                            rsOrder = New ADODB.Recordset
                            rsOrder.Open(strSql, con, CursorTypeEnum.adOpenStatic)
                            strSql = "select product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 as pno1,last(orderindetail.rate) as ratee   from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.salespersonno in (" & partyCode & ")  group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 order by product.pname"
                            rsRate = Nothing
                            rsRate = New ADODB.Recordset
                            rsRate.Open(strSql, con, CursorTypeEnum.adOpenStatic)
                            strSql = "select product.pname,product.pack1,product.pack2,saledetail.batchno, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and saledetail.batchno in (" & P_TBAT & ") and sale.salespersonno in (" & partyCode & ") group by product.pname,product.pack1,product.pack2,saledetail.batchno,product.pno1 order by product.pname"
                            rsSale = Nothing
                            rsSale = New ADODB.Recordset
                            rsSale.Open(strSql, con, CursorTypeEnum.adOpenStatic)
                        Else
                            strSql = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1   from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.salespersonno in (" & partyCode & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname"
                            rsOrder = Nothing
                            rsOrder = New ADODB.Recordset
                            rsOrder.Open(strSql, con, CursorTypeEnum.adOpenStatic)
                            strSql = "select product.pname,product.pack1,product.pack2,product.pno1 as pno1,last(orderindetail.rate) as ratee   from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.salespersonno in (" & partyCode & ")  group by product.pname,product.pack1,product.pack2,product.pno1 order by product.pname"
                            rsRate = Nothing
                            rsRate = New ADODB.Recordset
                            rsRate.Open(strSql, con, CursorTypeEnum.adOpenStatic)
                            strSql = "select product.pname,product.pack1,product.pack2, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and sale.salespersonno in (" & partyCode & ") group by product.pname,product.pack1,product.pack2,product.pno1 order by product.pname"
                            rsSale = Nothing
                            rsSale = New ADODB.Recordset
                            rsSale.Open(strSql, con, CursorTypeEnum.adOpenStatic)
                        End If
                    Else
                        If wbtch = 1 Then
                            strSql = "select product.pname,product.pack1,product.pack2,orderindetail.batchno, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.pcode in (" & partyCode & ") group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname"
                            rsOrder = Nothing
                            rsOrder = New ADODB.Recordset
                            rsOrder.Open(strSql, con, CursorTypeEnum.adOpenStatic)
                            strSql = "select product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1 as pno1,last(orderindetail.rate) as ratee from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderindetail.batchno in (" & P_TBAT & ") and orderin.pcode in (" & partyCode & ") group by product.pname,product.pack1,product.pack2,orderindetail.batchno,product.pno1  order by product.pname"
                            rsRate = Nothing
                            rsRate = New ADODB.Recordset
                            rsRate.Open(strSql, con, CursorTypeEnum.adOpenStatic)
                            strSql = "select product.pname,product.pack1,product.pack2,saledetail.batchno, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and saledetail.batchno in (" & P_TBAT & ") and sale.pcode in (" & partyCode & ") group by product.pname,product.pack1,product.pack2,saledetail.batchno,product.pno1 order by product.pname"
                            rsSale = Nothing
                            rsSale = New ADODB.Recordset
                            rsSale.Open(strSql, con, CursorTypeEnum.adOpenStatic)
                        Else
                            strSql = "select product.pname,product.pack1,product.pack2, sum(quantity+free) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.pcode in (" & partyCode & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname"
                            rsOrder = Nothing
                            rsOrder = New ADODB.Recordset
                            rsOrder.Open(strSql, con, CursorTypeEnum.adOpenStatic)
                            strSql = "select product.pname,product.pack1,product.pack2,product.pno1 as pno1,last(orderindetail.rate) as ratee from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and orderin.pcode in (" & partyCode & ") group by product.pname,product.pack1,product.pack2,product.pno1  order by product.pname"
                            rsRate = Nothing
                            rsRate = New ADODB.Recordset
                            rsRate.Open(strSql, con, CursorTypeEnum.adOpenStatic)
                            strSql = "select product.pname,product.pack1,product.pack2, sum(quantity+freequantity) as pp1,sum(quantity*rate) as pp2,product.pno1 as pno1 from (saledetail left join product on product.pno1=saledetail.pno1)left join sale on sale.invno=saledetail.invno where sale.invdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & p_tprod2 & ") and sale.pcode in (" & partyCode & ") group by product.pname,product.pack1,product.pack2,product.pno1 order by product.pname"
                            rsSale = Nothing
                            rsSale = New ADODB.Recordset
                            rsSale.Open(strSql, con, CursorTypeEnum.adOpenStatic)
                        End If
                    End If
                    If JK_ReSetProgressbar("Pending Order Party / Product Report ", "Preparing...", 0, 0, "", -1) Then GoTo CancelReport
                    orderCount = rsOrder.RecordCount
                    saleCount = rsSale.RecordCount
                    rateCount = rsRate.RecordCount
                    If orderCount > 0 Then
                        If curRow > 2 Then
                            If curRow = partyRow + 1 Then
                                curRow = curRow - 1
                                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows - 1
                            End If
                        End If
                        partyRow = curRow
                        .MSHFlexGrid1.set_TextMatrix(curRow, 0, rsParty.Fields("pname").Value & "," & rsParty.Fields("CITY").Value)
                        .MSHFlexGrid1.Row = curRow
                        .MSHFlexGrid1.col = 0
                        .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        curRow = curRow + 1
                        rsOrder.MoveFirst()
                        If saleCount > 0 Then
                            rsSale.MoveFirst()
                        End If
                        Do While rsOrder.EOF = False
                            issueQty = 0
                            issueAmt = 0
                            If JK_ReSetProgressbar("Pending Order Party / Product Report ", "Preparing...", 0, 0, "", -1) Then GoTo CancelReport
                            rsSale.Filter = ADODB.FilterGroupEnum.adFilterNone
                            If S_WISE Then
                                If wbtch = 1 Then
                                    rsSale.Filter = "pname='" & VB.Replace(rsOrder.Fields("pname").Value & "", "'", "''") & "' and pno1=" & rsOrder.Fields("pno1").Value & " and batchno='" & VB.Replace(rsOrder.Fields("batchno").Value & "", "'", "''") & "'"
                                    saleCount = rsSale.RecordCount
                                Else
                                    rsSale.Filter = "pname='" & VB.Replace(rsOrder.Fields("pname").Value & "", "'", "''") & "'" & " and pno1=" & rsOrder.Fields("pno1").Value
                                    saleCount = rsSale.RecordCount
                                End If
                            Else
                                If wbtch = 1 Then
                                    rsSale.Filter = "pname='" & VB.Replace(rsOrder.Fields("pname").Value & "", "'", "''") & "' and pno1=" & rsOrder.Fields("pno1").Value & " and batchno='" & VB.Replace(rsOrder.Fields("batchno").Value & "", "'", "''") & "'"
                                    saleCount = rsSale.RecordCount
                                Else
                                    rsSale.Filter = "pname='" & VB.Replace(rsOrder.Fields("pname").Value & "", "'", "''") & "'" & " and pno1=" & rsOrder.Fields("pno1").Value
                                    saleCount = rsSale.RecordCount
                                End If
                            End If
                            If saleCount > 0 Then
                                If Not IsDBNull(rsSale.Fields("pp1").Value) Then
                                    issueQty = rsSale.Fields("pp1").Value
                                Else
                                    issueQty = 0
                                End If
                            End If
                            If JK_ReSetProgressbar("Pending Order Party / Product Report ", "Preparing...", 0, 0, "", -1) Then GoTo CancelReport
                            If Val(rsOrder.Fields("pp1").Value - issueQty) > 0 Then
                                .MSHFlexGrid1.set_TextMatrix(curRow, 0, rsOrder.Fields("pname").Value)
                                If wbtch = 1 Then
                                    .MSHFlexGrid1.set_TextMatrix(curRow, 1, rsOrder.Fields("batchno").Value)
                                End If
                                If wbtch = 1 Then
                                    curCol = 2
                                Else
                                    curCol = 1
                                End If
                                .MSHFlexGrid1.set_TextMatrix(curRow, curCol, rsOrder.Fields("pack1").Value & " X " & rsOrder.Fields("pack2").Value)
                                curCol = curCol + 1
                                .MSHFlexGrid1.set_TextMatrix(curRow, curCol, rsOrder.Fields("pp1").Value)
                                partyOrderQty = partyOrderQty + rsOrder.Fields("pp1").Value
                                curCol = curCol + 1
                                .MSHFlexGrid1.set_TextMatrix(curRow, curCol, issueQty)
                                partyIssueQty = partyIssueQty + issueQty
                                curCol = curCol + 1
                                pendingQty = ""
                                pendingQty = rsOrder.Fields("pp1").Value - issueQty
                                If pendingQty.ToString().Contains(".") Then
                                    pendingQty = Format(Val(pendingQty), "########0.0#")
                                End If
                                If Val(pendingQty) > 0 Then
                                    .MSHFlexGrid1.set_TextMatrix(curRow, curCol, pendingQty)
                                    partyPendingQty = partyPendingQty + Val(pendingQty)
                                Else
                                    .MSHFlexGrid1.set_TextMatrix(curRow, curCol, 0)
                                End If
                                If saleCount > 0 Then
                                    If Not IsDBNull(rsSale.Fields("pp2").Value) Then
                                        issueAmt = rsSale.Fields("pp2").Value
                                    Else
                                        issueAmt = 0
                                    End If
                                End If
                                curCol = curCol + 1
                                .MSHFlexGrid1.set_TextMatrix(curRow, curCol, Format(rsOrder.Fields("pp2").Value, "########0.00"))
                                partyOrderAmt = partyOrderAmt + rsOrder.Fields("pp2").Value
                                curCol = curCol + 1
                                .MSHFlexGrid1.set_TextMatrix(curRow, curCol, Format(issueAmt, "########0.00"))
                                curCol = curCol + 1
                                partyIssueAmt = partyIssueAmt + issueAmt
                                If rsOrder.Fields("pp2").Value - issueAmt > 0 Then
                                    .MSHFlexGrid1.set_TextMatrix(curRow, curCol, Format(rsOrder.Fields("pp2").Value - issueAmt, "########0.00"))
                                    partyPendingAmt = partyPendingAmt + CDbl(Format(rsOrder.Fields("pp2").Value - issueAmt, "########0.00"))
                                Else
                                    .MSHFlexGrid1.set_TextMatrix(curRow, curCol, "0.00")
                                End If
                                curCol = curCol + 1
                                If wbtch = 1 Then
                                    strSql = "select sum(quantity) as qty from stock where batchno='" & VB.Replace(rsOrder.Fields("batchno").Value & "", "'", "''") & "' and  pno1=" & rsOrder.Fields("pno1").Value
                                    rsTemp = Nothing
                                    rsTemp = New ADODB.Recordset
                                    rsTemp.Open(strSql, con, CursorTypeEnum.adOpenStatic)
                                Else
                                    strSql = "select sum(quantity) as qty from stock where pno1=" & rsOrder.Fields("pno1").Value
                                    rsTemp = Nothing
                                    rsTemp = New ADODB.Recordset
                                    rsTemp.Open(strSql, con, CursorTypeEnum.adOpenStatic)
                                End If
                                If rsTemp.State = 1 Then
                                    If Not IsDBNull(rsTemp.Fields("qty").Value) Then
                                        .MSHFlexGrid1.set_TextMatrix(curRow, curCol, Val(rsTemp.Fields("qty").Value))
                                    Else
                                        .MSHFlexGrid1.set_TextMatrix(curRow, curCol, 0)
                                    End If
                                    rsTemp.Close()
                                End If
                                curCol = curCol + 1
                                If Not IsDBNull(rsRate.Fields("ratee").Value) Then
                                    .MSHFlexGrid1.set_TextMatrix(curRow, curCol, Val(rsRate.Fields("ratee").Value))
                                Else
                                    .MSHFlexGrid1.set_TextMatrix(curRow, curCol, 0)
                                End If
                                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                                curRow = curRow + 1
                            End If
                            If JK_ReSetProgressbar("Pending Order Party / Product Report ", "Preparing...", 0, 0, "", -1) Then GoTo CancelReport
                            rsOrder.MoveNext()
                            If rateCount > 0 Then
                                rsRate.MoveNext()
                            End If
                        Loop
                        If IsNothing(rsOrder) = False Then
                            If rsOrder.State = 1 Then rsOrder.Close()
                            rsOrder = Nothing
                        End If
                        If IsNothing(rsSale) = False Then
                            If rsSale.State = 1 Then rsSale.Close()
                            rsSale = Nothing
                        End If
                    End If
                    CloseRecordset(rsOrder)
                    CloseRecordset(rsSale)
                    CloseRecordset(rsRate)
                    If JK_ReSetProgressbar("Pending Order Party / Product Report ", "Preparing...", 0, 0, "", -1) Then GoTo CancelReport
                    rsParty.MoveNext()
                    If orderCount > 1 And curRow > partyRow + 2 Then
                        totalRow = curRow
                        totalCol = 0
                        .MSHFlexGrid1.Row = curRow
                        .MSHFlexGrid1.col = 0
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(curRow, 0, "Total Pending Order (Amt)")
                        If wbtch = 1 Then
                            totalCol = 3
                        Else
                            totalCol = 2
                        End If
                        .MSHFlexGrid1.Row = curRow
                        .MSHFlexGrid1.Col = totalCol
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(curRow, totalCol, partyOrderQty)
                        totalCol = totalCol + 1
                        .MSHFlexGrid1.Row = curRow
                        .MSHFlexGrid1.Col = totalCol
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(curRow, totalCol, partyIssueQty)
                        totalCol = totalCol + 1
                        .MSHFlexGrid1.Row = curRow
                        .MSHFlexGrid1.Col = totalCol
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(curRow, totalCol, partyPendingQty)
                        totalCol = totalCol + 1
                        .MSHFlexGrid1.Row = curRow
                        .MSHFlexGrid1.Col = totalCol
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(curRow, totalCol, Format(partyOrderAmt, "########0.00"))
                        totalCol = totalCol + 1
                        .MSHFlexGrid1.Row = curRow
                        .MSHFlexGrid1.Col = totalCol
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(curRow, totalCol, Format(partyIssueAmt, "########0.00"))
                        totalCol = totalCol + 1
                        .MSHFlexGrid1.Row = curRow
                        .MSHFlexGrid1.Col = totalCol
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(curRow, totalCol, Format(partyPendingAmt, "########0.00"))
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        curRow = curRow + 1
                    End If
                    If JK_ReSetProgressbar("Pending Order Party / Product Report ", "Preparing...", 0, 0, "", -1) Then GoTo CancelReport
                    grandPendingAmt = grandPendingAmt + partyPendingAmt
                    grandOrderQty = grandOrderQty + partyOrderQty
                    grandIssueQty = grandIssueQty + partyIssueQty
                    grandPendingQty = grandPendingQty + partyPendingQty
                    grandOrderAmt = grandOrderAmt + partyOrderAmt
                    grandIssueAmt = grandIssueAmt + partyIssueAmt
                    partyPendingAmt = 0
                    partyOrderQty = 0
                    partyIssueQty = 0
                    partyPendingQty = 0
                    partyOrderAmt = 0
                    partyIssueAmt = 0
                Loop
                If IsNothing(rsParty) = False Then
                    If rsParty.State = 1 Then rsParty.Close()
                    rsParty = Nothing
                End If
            End If
            If curRow = partyRow + 1 Then
                .MSHFlexGrid1.Row = partyRow
                .MSHFlexGrid1.col = 0
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.White
                .MSHFlexGrid1.set_TextMatrix(partyRow, 0, "")
                curRow = curRow - 1
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows - 1
            End If
            If JK_ReSetProgressbar("Pending Order Party / Product Report ", "Preparing...", 0, 0, "", -1) Then GoTo CancelReport
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            curRow = curRow + 1
            curCol = 0
            .MSHFlexGrid1.set_TextMatrix(curRow, 0, "Total Pending Order (AMT)")
            .MSHFlexGrid1.Row = curRow
            .MSHFlexGrid1.col = 0
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            If wbtch = 1 Then
                curCol = 3
            Else
                curCol = 2
            End If
            .MSHFlexGrid1.set_TextMatrix(curRow, curCol, grandOrderQty)
            .MSHFlexGrid1.Row = curRow
            .MSHFlexGrid1.col = curCol
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            curCol = curCol + 1
            .MSHFlexGrid1.set_TextMatrix(curRow, curCol, grandIssueQty)
            .MSHFlexGrid1.Row = curRow
            .MSHFlexGrid1.col = curCol
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            curCol = curCol + 1
            .MSHFlexGrid1.set_TextMatrix(curRow, curCol, grandPendingQty)
            .MSHFlexGrid1.Row = curRow
            .MSHFlexGrid1.col = curCol
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            curCol = curCol + 1
            .MSHFlexGrid1.set_TextMatrix(curRow, curCol, Format(grandOrderAmt, "########0.00"))
            .MSHFlexGrid1.Row = curRow
            .MSHFlexGrid1.col = curCol
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            curCol = curCol + 1
            .MSHFlexGrid1.set_TextMatrix(curRow, curCol, Format(grandIssueAmt, "########0.00"))
            .MSHFlexGrid1.Row = curRow
            .MSHFlexGrid1.col = curCol
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            curCol = curCol + 1
            .MSHFlexGrid1.set_TextMatrix(curRow, curCol, Format(grandPendingAmt, "########0.00"))
            .MSHFlexGrid1.Row = curRow
            .MSHFlexGrid1.col = curCol
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            JK_CloseProgressbar()
        End With
CancelReport:
        con.Close()
        rsOrder = Nothing
        rsSale = Nothing
        rsParty = Nothing
        rsRate = Nothing
        rsTemp = Nothing
        System.GC.Collect()
    End Function
End Class
