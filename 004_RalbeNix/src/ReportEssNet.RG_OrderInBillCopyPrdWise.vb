' Fills the grid on the form it is given with an order-in register grouped by party. Each line is
' one order detail showing amounts, ordered, issued and pending quantities, issued and pending net
' values, LR details from the latest sale against the order, and current stock. Two switches pick
' the query: which date field bounds the range, and whether only lines with a pending quantity are
' kept. Rows arrive sorted by party, order and product; a change of party writes a yellow party
' header and, for parties with more than one line, a bold subtotal, and running grand totals are
' written at the end. In fast mode stock is preloaded into dictionaries instead of being queried
' for each line.
Imports System.Drawing

Partial Public Class ReportEssNet
    ''' <summary>
    ''' Runs under On Error Resume Next; the connection open and the main query are checked through
    ''' Err.Number, and a failure there shows the message and returns. PCC and p_tprod are spliced
    ''' in as SQL IN lists of party codes and product numbers, and p_Dt1/p_Dt2 as #-delimited dates,
    ''' while cdt1/cdt2 only feed the caption. Outside fast mode a progress window is driven by
    ''' pmsSetProcess and pmsProcessStatus. pmsCloseProcess and WriteUserlog run only when the
    ''' method reaches its end.
    ''' </summary>
    Public Sub RG_OrderInBillCopyPrdWise(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal p_tp As Integer, ByVal PCC As String, ByVal p_tprod As String, ByVal loginoperator As String, ByVal orderOrValidDate As Integer, Optional ByVal pmsUseFastMode As Boolean = False)
        On Error Resume Next
        Dim myLog As New clsPmsErrorLog
        Dim objCon As ADODB.Connection = New ADODB.Connection
        objCon.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If
        Dim sql As String
        Dim rctr, tctr As Integer
        Dim typ As Object
        Dim ptyname As String
        Dim prvsno As Double
        Dim rsdbf1 As New ADODB.Recordset
        Dim rsdbf2 As New ADODB.Recordset
        Dim totalnQty, totalnQtyI As Double
        Dim oldDt As String
        Dim totalItems As Integer = 0
        Dim prvname, prvpartyname, prvpname As String
        Dim partytotamt, partytotdis, partytottax, partytotnetamt As Double
        Dim gtotalitems As Double
        Dim gpartytotamt, gpartytotdis, gpartytottax, gpartytotnetamt As Double
        Dim avlStockColl As Object
        Dim avlBatchStockColl As Object
        Dim rsdbf_stock As ADODB.Recordset
        Dim oldsno1 As Double
        Dim sqlDbf As String
        Dim PartyWiseProdTotalQty As Double
        Dim PartyWiseProdTotalIssueQty As Double
        Dim PartyWiseProdTotalRemainQty As Double
        Dim PartyWiseProdTotalNetAmount As Double
        Dim PartyWiseProdTotalAmount As Double
        Dim TotalRemainQty, TotalIssueNetAmount, TotalPendNetAmount As Double
        Dim ProcessID As Integer
        Dim msg As String
        Dim totalRec As Long
        ' orderOrValidDate 1 filters on OrderIn.date and 2 on OrderIn.Validdate. p_tp 1 adds
        ' quantity>ReleaseQty, so only lines with an outstanding quantity are listed.
        If orderOrValidDate = 1 Then
            If p_tp = 1 Then
                ' The sl derived table groups sales by their order number, read through Val with
                ' Null treated as 0, and keeps the latest LR date and LR number. Because it is a
                ' left join on OrderIn.sno, orders with no sale show empty LR columns. The party,
                ' order and product sort is what the party-break and product-blanking logic below
                ' depends on.
                sql = "SELECT product.pno1 as pno1,sl.lrdt as lrdate,sl.lrnum as lrno,OrderIn.narration as remarks,party.pname as partynm, OrderIn.sno,NetAmount,discount,tax, OrderIn.date, product.pname, " & _
                "OrderIndetail.batchno, OrderIndetail.quantity, OrderIndetail.ReleaseQty, OrderIndetail.amount, OrderIndetail.rate,OrderIn.Validdate,OrderIn.header,OrderIn.footer,OrderIn.transport" & _
                " FROM (((OrderIn LEFT JOIN OrderIndetail ON OrderIn.sno = OrderIndetail.sno)" & _
                " LEFT JOIN product ON OrderIndetail.pno1 = product.pno1)" & _
                " LEFT JOIN Party on OrderIn.pcode=party.pcode)left join (select iif(isnull(orderno),0,val(orderno)) as ordno, max(lrdate) as lrdt, max(lrno) as lrnum from sale group by iif(isnull(orderno),0,val(orderno))) as sl on orderIn.sno=sl.ordno" & _
                " WHERE PARTY.PCODE IN (" & PCC & ") AND PRODUCT.PNO1 IN (" & p_tprod & ")  AND OrderIn.date BETWEEN #" & p_Dt1 & "# AND #" & p_Dt2 & "# and quantity>ReleaseQty ORDER BY party.pname,OrderIn.sno,product.pname"
            Else
                sql = "SELECT product.pno1 as pno1,sl.lrdt as lrdate,sl.lrnum as lrno,OrderIn.narration as remarks,party.pname as partynm, OrderIn.sno,NetAmount,discount,tax, OrderIn.date, product.pname, " & _
              "OrderIndetail.batchno, OrderIndetail.quantity, OrderIndetail.ReleaseQty, OrderIndetail.amount, OrderIndetail.rate,OrderIn.Validdate,OrderIn.header,OrderIn.footer,OrderIn.transport FROM (((OrderIn" & _
                " LEFT JOIN OrderIndetail ON OrderIn.sno = OrderIndetail.sno)" & _
                " LEFT JOIN product ON OrderIndetail.pno1 = product.pno1)" & _
                " LEFT JOIN Party on OrderIn.pcode=party.pcode)left join (select iif(isnull(orderno),0,val(orderno)) as ordno, max(lrdate) as lrdt, max(lrno) as lrnum from sale group by iif(isnull(orderno),0,val(orderno))) as sl on orderIn.sno=sl.ordno  WHERE PARTY.PCODE IN (" & PCC & ") AND PRODUCT.PNO1 IN (" & p_tprod & ")  AND OrderIn.date BETWEEN #" & p_Dt1 & "# AND #" & p_Dt2 & "# ORDER BY party.pname,OrderIn.sno,product.pname"
            End If
        ElseIf orderOrValidDate = 2 Then
            If p_tp = 1 Then
                sql = "SELECT product.pno1 as pno1,sl.lrdt as lrdate,sl.lrnum as lrno,OrderIn.narration as remarks,party.pname as partynm, OrderIn.sno,NetAmount,discount,tax, OrderIn.date, product.pname, " & _
                "OrderIndetail.batchno, OrderIndetail.quantity, OrderIndetail.ReleaseQty, OrderIndetail.amount, OrderIndetail.rate,OrderIn.Validdate,OrderIn.header,OrderIn.footer,OrderIn.transport FROM (((OrderIn" & _
                " LEFT JOIN OrderIndetail ON OrderIn.sno = OrderIndetail.sno)" & _
                " LEFT JOIN product ON OrderIndetail.pno1 = product.pno1)" & _
                " LEFT JOIN Party on OrderIn.pcode=party.pcode)left join (select iif(isnull(orderno),0,val(orderno)) as ordno, max(lrdate) as lrdt, max(lrno) as lrnum from sale group by iif(isnull(orderno),0,val(orderno))) as sl on orderIn.sno=sl.ordno WHERE PARTY.PCODE IN (" & PCC & ") AND PRODUCT.PNO1 IN (" & p_tprod & ")  AND OrderIn.Validdate BETWEEN #" & p_Dt1 & "# AND #" & p_Dt2 & "# and quantity>ReleaseQty ORDER BY party.pname,OrderIn.sno,product.pname"
            Else
                sql = "SELECT product.pno1 as pno1,sl.lrdt as lrdate,sl.lrnum as lrno,OrderIn.narration as remarks,party.pname as partynm, OrderIn.sno,NetAmount,discount,tax, OrderIn.date, product.pname, OrderIndetail.batchno, " & _
             "OrderIndetail.quantity, OrderIndetail.ReleaseQty, OrderIndetail.amount, OrderIndetail.rate,OrderIn.Validdate,OrderIn.header,OrderIn.footer,OrderIn.transport FROM (((OrderIn" & _
                " LEFT JOIN OrderIndetail ON OrderIn.sno = OrderIndetail.sno)" & _
                " LEFT JOIN product ON OrderIndetail.pno1 = product.pno1)" & _
                " LEFT JOIN Party on OrderIn.pcode=party.pcode)left join (select iif(isnull(orderno),0,val(orderno)) as ordno, max(lrdate) as lrdt, max(lrno) as lrnum from sale group by iif(isnull(orderno),0,val(orderno))) as sl on orderIn.sno=sl.ordno  WHERE PARTY.PCODE IN (" & PCC & ") AND PRODUCT.PNO1 IN (" & p_tprod & ")  AND OrderIn.Validdate BETWEEN #" & p_Dt1 & "# AND #" & p_Dt2 & "# ORDER BY party.pname,OrderIn.sno,product.pname"
            End If
        End If
        ' An empty product list ends the report with a message before the grid is touched.
        If p_tprod = "" Then
            MsgBox("No Record !!!")
            objCon.Close()
            Exit Sub
        End If
        ' Row 0 is the fixed header and row 1 stays blank, so data starts at row 2, matching tctr
        ' = 2 below. Rows is kept at tctr + 1 throughout, so every write to row tctr is in range.
        myform.MSHFlexGrid1.Cols = 24
        myform.MSHFlexGrid1.Rows = 3
        ' Fast mode turns Redraw off so the grid is not repainted on each cell write while it
        ' fills.
        If pmsUseFastMode Then myform.MSHFlexGrid1.Redraw = False
        myform.MSHFlexGrid1.fixedrows = 1
        myform.MSHFlexGrid1.TextMatrix(0, 0) = "SNO"
        myform.MSHFlexGrid1.TextMatrix(0, 1) = "DATE"
        myform.MSHFlexGrid1.TextMatrix(0, 2) = "PARTY / PRODUCT"
        myform.MSHFlexGrid1.TextMatrix(0, 3) = "BATCH NO"
        myform.MSHFlexGrid1.TextMatrix(0, 4) = "AMT"
        myform.MSHFlexGrid1.TextMatrix(0, 5) = "DISC"
        myform.MSHFlexGrid1.TextMatrix(0, 6) = "TAX AMT"
        myform.MSHFlexGrid1.TextMatrix(0, 7) = "NET AMT"
        myform.MSHFlexGrid1.TextMatrix(0, 8) = "ORDER QTY"
        myform.MSHFlexGrid1.TextMatrix(0, 9) = "ISSUE QTY"
        myform.MSHFlexGrid1.TextMatrix(0, 10) = "PENDING QTY"
        myform.MSHFlexGrid1.TextMatrix(0, 11) = "NET ORD_AMT"
        myform.MSHFlexGrid1.TextMatrix(0, 12) = "NET ISSUE AMT"
        myform.MSHFlexGrid1.TextMatrix(0, 13) = "NET PEND_AMT"
        myform.MSHFlexGrid1.TextMatrix(0, 14) = "PARTY NAME"
        myform.MSHFlexGrid1.TextMatrix(0, 15) = "LR NO"
        myform.MSHFlexGrid1.TextMatrix(0, 16) = "LR DATE"
        myform.MSHFlexGrid1.TextMatrix(0, 17) = "REMARKS"
        myform.MSHFlexGrid1.TextMatrix(0, 18) = "CURRENT STOCK"
        myform.MSHFlexGrid1.TextMatrix(0, 19) = "ORDER RATE"
        myform.MSHFlexGrid1.TextMatrix(0, 20) = "VALID DATE"
        myform.MSHFlexGrid1.TextMatrix(0, 21) = "THROUGH"
        myform.MSHFlexGrid1.TextMatrix(0, 22) = "HEADER"
        myform.MSHFlexGrid1.TextMatrix(0, 23) = "FOOTER"
        myform.MSHFlexGrid1.ColWidth(0) = 1000
        myform.MSHFlexGrid1.ColWidth(1) = 1200
        myform.MSHFlexGrid1.ColWidth(2) = 2800
        myform.MSHFlexGrid1.ColWidth(3) = 1300
        myform.MSHFlexGrid1.ColWidth(4) = 1300
        myform.MSHFlexGrid1.ColWidth(5) = 1200
        myform.MSHFlexGrid1.ColWidth(6) = 1200
        myform.MSHFlexGrid1.ColWidth(7) = 1200
        myform.MSHFlexGrid1.ColWidth(8) = 1200
        myform.MSHFlexGrid1.ColWidth(9) = 1300
        myform.MSHFlexGrid1.ColWidth(10) = 1500
        myform.MSHFlexGrid1.ColWidth(11) = 1600
        myform.MSHFlexGrid1.ColWidth(12) = 1700
        myform.MSHFlexGrid1.ColWidth(13) = 1700
        myform.MSHFlexGrid1.ColWidth(14) = 2400
        myform.MSHFlexGrid1.ColWidth(15) = 1300
        myform.MSHFlexGrid1.ColWidth(16) = 1300
        myform.MSHFlexGrid1.ColWidth(17) = 2500
        myform.MSHFlexGrid1.ColWidth(18) = 1700
        myform.MSHFlexGrid1.ColWidth(19) = 1300
        myform.MSHFlexGrid1.ColWidth(20) = 1300
        myform.MSHFlexGrid1.ColWidth(21) = 2400
        myform.MSHFlexGrid1.ColWidth(22) = 2400
        myform.MSHFlexGrid1.ColWidth(23) = 2400
        ' Alignment 1 is left-centre and 7 is right-centre in the flex grid's alignment values, so
        ' text columns read from the left and numeric columns from the right.
        myform.MSHFlexGrid1.ColAlignment(1) = 1
        myform.MSHFlexGrid1.ColAlignmentFixed(1) = 1
        myform.MSHFlexGrid1.ColAlignment(2) = 1
        myform.MSHFlexGrid1.ColAlignmentFixed(2) = 1
        myform.MSHFlexGrid1.ColAlignment(3) = 1
        myform.MSHFlexGrid1.ColAlignmentFixed(3) = 1
        myform.MSHFlexGrid1.ColAlignment(4) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(4) = 7
        myform.MSHFlexGrid1.ColAlignment(5) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(5) = 7
        myform.MSHFlexGrid1.ColAlignment(6) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(6) = 7
        myform.MSHFlexGrid1.ColAlignment(7) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(7) = 7
        myform.MSHFlexGrid1.ColAlignment(8) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(8) = 7
        myform.MSHFlexGrid1.ColAlignment(9) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(9) = 7
        myform.MSHFlexGrid1.ColAlignment(10) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(10) = 7
        myform.MSHFlexGrid1.ColAlignment(11) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(11) = 7
        myform.MSHFlexGrid1.ColAlignment(12) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(12) = 7
        myform.MSHFlexGrid1.ColAlignment(13) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(13) = 7
        myform.MSHFlexGrid1.ColAlignment(14) = 1
        myform.MSHFlexGrid1.ColAlignmentFixed(14) = 1
        myform.MSHFlexGrid1.ColAlignment(15) = 1
        myform.MSHFlexGrid1.ColAlignmentFixed(15) = 1
        myform.MSHFlexGrid1.ColAlignment(16) = 1
        myform.MSHFlexGrid1.ColAlignmentFixed(16) = 1
        myform.MSHFlexGrid1.ColAlignment(17) = 1
        myform.MSHFlexGrid1.ColAlignmentFixed(17) = 1
        myform.MSHFlexGrid1.ColAlignment(18) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(18) = 7
        myform.MSHFlexGrid1.ColAlignment(19) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(19) = 7
        myform.MSHFlexGrid1.ColAlignment(20) = 1
        myform.MSHFlexGrid1.ColAlignmentFixed(20) = 1
        myform.MSHFlexGrid1.ColAlignment(21) = 1
        myform.MSHFlexGrid1.ColAlignmentFixed(21) = 1
        myform.MSHFlexGrid1.ColAlignment(22) = 1
        myform.MSHFlexGrid1.ColAlignmentFixed(22) = 1
        myform.MSHFlexGrid1.ColAlignment(23) = 1
        myform.MSHFlexGrid1.ColAlignmentFixed(23) = 1

        If typ = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        If p_tp = 1 Then
            myform.Text = "Sale Report All, Order IN Report"
            ' The heading label is rebuilt in bold from its current font name and size.
            myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, CType(myform.Label3.Font.size, Single), FontStyle.Bold)
            myform.Label3.Text = "Order IN Report, Pending Order Bill Copy From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        Else
            myform.Text = "Sale Report All, Order IN Report"
            myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, CType(myform.Label3.Font.size, Single), FontStyle.Bold)
            myform.Label3.Text = "Order IN Report, Pending Order Bill Copy From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If

        ' The party accumulators reset at each party break. The g-prefixed counters, totalnQty,
        ' totalnQtyI and the Total* values run across the whole report for the grand-total row.
        tctr = 2
        totalItems = 0
        gtotalitems = 0
        partytotamt = 0
        partytotdis = 0
        partytottax = 0
        partytotnetamt = 0
        PartyWiseProdTotalQty = 0
        PartyWiseProdTotalIssueQty = 0
        PartyWiseProdTotalRemainQty = 0
        PartyWiseProdTotalNetAmount = 0
        PartyWiseProdTotalAmount = 0
        rsdbf1 = Nothing
        rsdbf1 = New ADODB.Recordset
        Err.Clear()
        ' 3 opens a static cursor and -1 leaves the lock type unspecified, the same values the
        ' enum names stand for elsewhere.
        rsdbf1.Open(sql, objCon, 3, -1)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            If pmsUseFastMode Then myform.MSHFlexGrid1.Redraw = True
            objCon.Close()
            Exit Sub
        End If
        ' Fast mode loads stock once: per product and batch keyed through PmsLookupKey, and per
        ' product keyed by the product number as text. Null sums are stored as 0. The per-line
        ' lookups below use the same two key forms.
        If pmsUseFastMode Then
            avlBatchStockColl = CreateObject("Scripting.Dictionary")
            avlStockColl = CreateObject("Scripting.Dictionary")
            rsdbf_stock = New ADODB.Recordset
            rsdbf_stock.Open("select pno1,batchno,sum(quantity) as qty1 from stock where pno1 in (" & p_tprod & ") group by pno1,batchno", objCon, 3, -1)
            While Not rsdbf_stock.EOF
                avlBatchStockColl(PmsLookupKey(rsdbf_stock.Fields("pno1").Value, rsdbf_stock.Fields("batchno").Value)) = Val(IIf(IsDBNull(rsdbf_stock.Fields("qty1").Value), 0, rsdbf_stock.Fields("qty1").Value))
                rsdbf_stock.MoveNext()
            End While
            ' State 1 means open. The recordset is closed and replaced before the second query,
            ' which groups by product only.
            If rsdbf_stock.State = 1 Then
                rsdbf_stock.Close()
            End If
            rsdbf_stock = Nothing
            rsdbf_stock = New ADODB.Recordset
            rsdbf_stock.Open("select pno1,sum(quantity) as qty1 from stock where pno1 in (" & p_tprod & ") group by pno1", objCon, 3, -1)
            While Not rsdbf_stock.EOF
                avlStockColl(CStr(rsdbf_stock.Fields("pno1").Value)) = Val(IIf(IsDBNull(rsdbf_stock.Fields("qty1").Value), 0, rsdbf_stock.Fields("qty1").Value))
                rsdbf_stock.MoveNext()
            End While
            If rsdbf_stock.State = 1 Then
                rsdbf_stock.Close()
            End If
        End If
        ptyname = ""
        prvpartyname = ""
        Do While rsdbf1.EOF = False
            ' AbsolutePosition is 1 only for the first record, which is when the progress window
            ' is created; every later record polls it. A True status closes the connection and
            ' recordsets and returns without totals, the log entry or pmsCloseProcess.
            rctr = rsdbf1.AbsolutePosition
            totalRec = rctr
            ' oldDt is the heading text shown in the progress window.
            oldDt = "Order IN Report, Pending Order Bill Copy From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            If pmsUseFastMode = False Then
                If Val(totalRec) = 1 Then
                    ProcessID = pmsSetProcess("Please Wait !!! Preparing Report.....", oldDt)
                ElseIf pmsProcessStatus(ProcessID, "") = True Then
                    CloseRecordsetsAndConnection(objCon, rsdbf1, rsdbf2)
                    Exit Sub
                End If
            End If
            msg = "Gathering Information....."
            ' prvname holds the current row's product name; it is compared below with the previous
            ' row's product name in prvpname.
            prvname = rsdbf1.Fields("pname").Value
            prvsno = rsdbf1.Fields("sno").Value
            ptyname = rsdbf1.Fields("partynm").Value
            ' A party break is detected case-insensitively. The first row always triggers one
            ' because prvpartyname starts empty.
            If UCase(ptyname) <> UCase(prvpartyname) Then
                ' A subtotal is written only when the finished party had two or more lines, so a
                ' single-line party gets none. Row and Col are set before each CellFontBold
                ' because that property styles only the current cell.
                If totalItems > 1 Then
                    myform.MSHFlexGrid1.col = 2
                    myform.MSHFlexGrid1.Row = tctr
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.TextMatrix(tctr, 2) = "Total : " & totalItems
                    myform.MSHFlexGrid1.Col = 4
                    myform.MSHFlexGrid1.Row = tctr
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.TextMatrix(tctr, 4) = Format(Val(partytotamt), "########0.00")
                    myform.MSHFlexGrid1.Col = 5
                    myform.MSHFlexGrid1.Row = tctr
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.TextMatrix(tctr, 5) = Format(Val(partytotdis), "########0.00")
                    myform.MSHFlexGrid1.Col = 6
                    myform.MSHFlexGrid1.Row = tctr
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.TextMatrix(tctr, 6) = Format(Val(partytottax), "########0.00")
                    myform.MSHFlexGrid1.Col = 7
                    myform.MSHFlexGrid1.Row = tctr
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.TextMatrix(tctr, 7) = Format(Val(partytotnetamt), "########0.00")
                    myform.MSHFlexGrid1.Col = 8
                    myform.MSHFlexGrid1.Row = tctr
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.TextMatrix(tctr, 8) = PartyWiseProdTotalQty
                    myform.MSHFlexGrid1.Col = 9
                    myform.MSHFlexGrid1.Row = tctr
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.TextMatrix(tctr, 9) = Val(PartyWiseProdTotalIssueQty)
                    myform.MSHFlexGrid1.Col = 10
                    myform.MSHFlexGrid1.Row = tctr
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.TextMatrix(tctr, 10) = Val(PartyWiseProdTotalRemainQty)
                    myform.MSHFlexGrid1.Col = 11
                    myform.MSHFlexGrid1.Row = tctr
                    myform.MSHFlexGrid1.CellFontBold = True
                    ' The subtotal's NET ORD_AMT repeats the party's NET AMT sum, since each
                    ' line's column 11 copies its NetAmount.
                    myform.MSHFlexGrid1.TextMatrix(tctr, 11) = Format(Val(partytotnetamt), "########0.00")
                    myform.MSHFlexGrid1.Col = 12
                    myform.MSHFlexGrid1.Row = tctr
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.TextMatrix(tctr, 12) = Format(Val(PartyWiseProdTotalNetAmount), "########0.00")
                    myform.MSHFlexGrid1.Col = 13
                    myform.MSHFlexGrid1.Row = tctr
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.TextMatrix(tctr, 13) = Format(Val(PartyWiseProdTotalAmount), "########0.00")
                    tctr = tctr + 1
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                End If
                ' The counters are cleared after the subtotal so the new party starts from zero.
                totalItems = 0
                partytotamt = 0
                partytotdis = 0
                partytottax = 0
                partytotnetamt = 0
                PartyWiseProdTotalQty = 0
                PartyWiseProdTotalIssueQty = 0
                PartyWiseProdTotalRemainQty = 0
                PartyWiseProdTotalNetAmount = 0
                PartyWiseProdTotalAmount = 0

                ' The party name goes on its own yellow row in column 2, above that party's lines.
                myform.MSHFlexGrid1.Row = tctr
                myform.MSHFlexGrid1.col = 2
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.TextMatrix(tctr, 2) = rsdbf1.Fields("partynm").Value
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                tctr = tctr + 1
            End If
            Dim prvprno As Double
            prvpartyname = rsdbf1.Fields("partynm").Value
            prvprno = rsdbf1.Fields("sno").Value
            ' prvpname is cleared when the order number changes, so the first line of each order
            ' always shows its product. Within one order, consecutive lines of the same product,
            ' such as different batches, leave the product cell blank.
            If prvprno <> oldsno1 Then
                prvpname = ""
            End If
            oldsno1 = rsdbf1.Fields("sno").Value
            ' Order number and date are written on every line, with the number prefixed ORD-.
            myform.MSHFlexGrid1.TextMatrix(tctr, 0) = "ORD-" & rsdbf1.Fields("sno").Value
            myform.MSHFlexGrid1.TextMatrix(tctr, 1) = Format(rsdbf1.Fields("date").Value, "dd/MM/yy")
            If prvname <> prvpname Then
                myform.MSHFlexGrid1.TextMatrix(tctr, 2) = rsdbf1.Fields("pname").Value
            End If

            totalItems = totalItems + 1
            gtotalitems = gtotalitems + 1
            ' amount, discount and NetAmount are added directly. Tax is added only when present,
            ' so a Null tax counts as nothing in either total.
            partytotamt += rsdbf1.Fields("amount").Value
            gpartytotamt += rsdbf1.Fields("amount").Value

            partytotdis += rsdbf1.Fields("discount").Value
            gpartytotdis += rsdbf1.Fields("discount").Value

            If Not IsDBNull(rsdbf1.Fields("tax").Value) Then
                partytottax = partytottax + Val(rsdbf1.Fields("tax").Value)
            End If
            If Not IsDBNull(rsdbf1.Fields("tax").Value) Then
                gpartytottax = gpartytottax + Val(rsdbf1.Fields("tax").Value)
            End If

            partytotnetamt += rsdbf1.Fields("NetAmount").Value
            gpartytotnetamt += rsdbf1.Fields("NetAmount").Value
            ' Ordered and issued quantities feed both the party totals and the report-wide totals.
            ' The pending totals are taken later from the grid cell.
            PartyWiseProdTotalQty = PartyWiseProdTotalQty + rsdbf1.Fields("quantity").Value
            totalnQty = totalnQty + rsdbf1.Fields("quantity").Value
            PartyWiseProdTotalIssueQty = PartyWiseProdTotalIssueQty + rsdbf1.Fields("ReleaseQty").Value
            totalnQtyI = totalnQtyI + rsdbf1.Fields("ReleaseQty").Value
            prvsno = rsdbf1.Fields("sno").Value
            prvpname = rsdbf1.Fields("pname").Value
            ' Batch stays blank when it is Null.
            If Not IsDBNull(rsdbf1.Fields("batchno").Value) Then
                myform.MSHFlexGrid1.TextMatrix(tctr, 3) = rsdbf1.Fields("batchno").Value
            End If
            myform.MSHFlexGrid1.TextMatrix(tctr, 4) = Format(Val(rsdbf1.Fields("amount").Value), "########0.00")
            myform.MSHFlexGrid1.TextMatrix(tctr, 5) = Format(Val(rsdbf1.Fields("discount").Value), "########0.00")
            If Not IsDBNull(rsdbf1.Fields("tax").Value) Then
                myform.MSHFlexGrid1.TextMatrix(tctr, 6) = Format(Val(rsdbf1.Fields("tax").Value), "########0.00")
            End If
            myform.MSHFlexGrid1.TextMatrix(tctr, 7) = Format(Val(rsdbf1.Fields("NetAmount").Value), "########0.00")
            myform.MSHFlexGrid1.TextMatrix(tctr, 8) = rsdbf1.Fields("quantity").Value
            myform.MSHFlexGrid1.TextMatrix(tctr, 9) = rsdbf1.Fields("ReleaseQty").Value
            ' Pending quantity is ordered minus released, so 10 ordered and 4 issued give 6. The
            ' party and grand pending totals are read back from this cell.
            myform.MSHFlexGrid1.TextMatrix(tctr, 10) = rsdbf1.Fields("quantity").Value - rsdbf1.Fields("ReleaseQty").Value

            PartyWiseProdTotalRemainQty = PartyWiseProdTotalRemainQty + Val(myform.MSHFlexGrid1.TextMatrix(tctr, 10))
            TotalRemainQty = TotalRemainQty + Val(myform.MSHFlexGrid1.TextMatrix(tctr, 10))

            myform.MSHFlexGrid1.TextMatrix(tctr, 11) = Format(rsdbf1.Fields("NetAmount").Value, "########0.00")
            ' Issued net value is released quantity times rate plus tax, with the discount taken
            ' off in the next step: 4 at 25 with tax 5 and discount 10 gives 100 + 5 - 10 = 95.
            ' With nothing released the cell starts at 0.00 and the discount is still taken off,
            ' so a discount of 10 shows -10.00.
            If rsdbf1.Fields("ReleaseQty").Value <> 0 Then
                myform.MSHFlexGrid1.TextMatrix(tctr, 12) = (rsdbf1.Fields("ReleaseQty").Value * rsdbf1.Fields("rate").Value) + Val(rsdbf1.Fields("tax").Value)
            Else
                myform.MSHFlexGrid1.TextMatrix(tctr, 12) = "0.00"
            End If

            myform.MSHFlexGrid1.TextMatrix(tctr, 12) = Format(Val(myform.MSHFlexGrid1.TextMatrix(tctr, 12)) - Val(rsdbf1.Fields("discount").Value), "########0.00")

            PartyWiseProdTotalNetAmount = PartyWiseProdTotalNetAmount + Val(myform.MSHFlexGrid1.TextMatrix(tctr, 12))
            TotalIssueNetAmount = TotalIssueNetAmount + Val(myform.MSHFlexGrid1.TextMatrix(tctr, 12))

            ' Pending net value is the line's NetAmount less the issued value, so NetAmount 195
            ' with 95 issued gives 100. The totals of columns 12 and 13 add up the two-decimal
            ' cell text, so they match what is displayed.
            myform.MSHFlexGrid1.TextMatrix(tctr, 13) = Format(Val(rsdbf1.Fields("NetAmount").Value - Val(myform.MSHFlexGrid1.TextMatrix(tctr, 12))), "########0.00")
            PartyWiseProdTotalAmount = PartyWiseProdTotalAmount + Val(myform.MSHFlexGrid1.TextMatrix(tctr, 13))
            TotalPendNetAmount = TotalPendNetAmount + Val(myform.MSHFlexGrid1.TextMatrix(tctr, 13))
            myform.MSHFlexGrid1.TextMatrix(tctr, 14) = rsdbf1.Fields("partynm").Value
            ' ToString turns Null LR and remark values into empty text.
            myform.MSHFlexGrid1.TextMatrix(tctr, 15) = rsdbf1.Fields("lrno").Value.ToString
            myform.MSHFlexGrid1.TextMatrix(tctr, 16) = rsdbf1.Fields("lrdate").Value.ToString
            myform.MSHFlexGrid1.TextMatrix(tctr, 17) = rsdbf1.Fields("remarks").Value.ToString
            ' In fast mode a line with a batch reads the product-and-batch stock and a line
            ' without one reads the product-wide stock. Otherwise each line runs its own stock
            ' query, escaping apostrophes in the batch number.
            If pmsUseFastMode = True AndAlso IsNothing(avlStockColl) = False Then
                If rsdbf1.Fields("batchno").Value.ToString <> "" Then
                    myform.MSHFlexGrid1.TextMatrix(tctr, 18) = Val(avlBatchStockColl(PmsLookupKey(rsdbf1.Fields("pno1").Value, rsdbf1.Fields("batchno").Value)))
                Else
                    myform.MSHFlexGrid1.TextMatrix(tctr, 18) = Val(avlStockColl(CStr(rsdbf1.Fields("pno1").Value)))
                End If
            Else
                If rsdbf1.Fields("batchno").Value.ToString <> "" Then
                    sqlDbf = "select sum(quantity) as qty1 from stock where pno1=" & rsdbf1.Fields("pno1").Value & "  and batchno= '" & Replace(rsdbf1.Fields("batchno").Value.ToString, "'", "''") & "'"
                Else
                    sqlDbf = "select sum(quantity) as qty1 from stock where pno1=" & rsdbf1.Fields("pno1").Value
                End If
                ' rsdbf2 is closed and recreated for each line's query so the next Open starts on
                ' a fresh recordset.
                If rsdbf2.State = 1 Then rsdbf2.Close()
                rsdbf2 = Nothing
                rsdbf2 = New ADODB.Recordset
                rsdbf2.Open(sqlDbf, objCon, 3, -1)
                myform.MSHFlexGrid1.TextMatrix(tctr, 18) = rsdbf2.Fields("qty1").Value
            End If
            If Not IsDBNull(rsdbf1.Fields("rate").Value) Then
                myform.MSHFlexGrid1.TextMatrix(tctr, 19) = rsdbf1.Fields("rate").Value
            Else
                myform.MSHFlexGrid1.TextMatrix(tctr, 19) = 0
            End If
            ' Validity date, transport, header and footer come from the OrderIn header, so they
            ' repeat on every line of the same order.
            myform.MSHFlexGrid1.TextMatrix(tctr, 20) = Format(rsdbf1.Fields("Validdate").Value, "dd/MM/yy")
            myform.MSHFlexGrid1.TextMatrix(tctr, 21) = rsdbf1.Fields("transport").Value
            myform.MSHFlexGrid1.TextMatrix(tctr, 22) = rsdbf1.Fields("header").Value
            myform.MSHFlexGrid1.TextMatrix(tctr, 23) = rsdbf1.Fields("footer").Value

            ' Each line advances tctr and grows Rows together, keeping the next write in range.
            tctr = tctr + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            rsdbf1.MoveNext()
        Loop
        ' The loop itself never writes the last party's subtotal, so it is written here under the
        ' same two-line rule.
        If totalItems > 1 Then
            myform.MSHFlexGrid1.col = 2
            myform.MSHFlexGrid1.Row = tctr
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.TextMatrix(tctr, 2) = "Total : " & totalItems
            myform.MSHFlexGrid1.Col = 4
            myform.MSHFlexGrid1.Row = tctr
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.TextMatrix(tctr, 4) = Format(Val(partytotamt), "########0.00")

            myform.MSHFlexGrid1.Col = 5
            myform.MSHFlexGrid1.Row = tctr
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.TextMatrix(tctr, 5) = Format(Val(partytotdis), "########0.00")

            myform.MSHFlexGrid1.Col = 6
            myform.MSHFlexGrid1.Row = tctr
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.TextMatrix(tctr, 6) = Format(Val(partytottax), "########0.00")

            myform.MSHFlexGrid1.Col = 7
            myform.MSHFlexGrid1.Row = tctr
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.TextMatrix(tctr, 7) = Format(Val(partytotnetamt), "########0.00")

            myform.MSHFlexGrid1.Col = 8
            myform.MSHFlexGrid1.Row = tctr
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.TextMatrix(tctr, 8) = Val(PartyWiseProdTotalQty)
            myform.MSHFlexGrid1.Col = 9
            myform.MSHFlexGrid1.Row = tctr
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.TextMatrix(tctr, 9) = Val(PartyWiseProdTotalIssueQty)
            myform.MSHFlexGrid1.Col = 10
            myform.MSHFlexGrid1.Row = tctr
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.TextMatrix(tctr, 10) = Val(PartyWiseProdTotalRemainQty)
            myform.MSHFlexGrid1.Col = 11
            myform.MSHFlexGrid1.Row = tctr
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.TextMatrix(tctr, 11) = Format(Val(partytotnetamt), "########0.00")
            myform.MSHFlexGrid1.Col = 12
            myform.MSHFlexGrid1.Row = tctr
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.TextMatrix(tctr, 12) = Format(Val(PartyWiseProdTotalNetAmount), "########0.00")
            myform.MSHFlexGrid1.Col = 13
            myform.MSHFlexGrid1.Row = tctr
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.TextMatrix(tctr, 13) = Format(Val(PartyWiseProdTotalAmount), "########0.00")
            tctr = tctr + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

            If Not IsNothing(rsdbf1) Then
                If rsdbf1.State = 1 Then
                    rsdbf1.Close()
                End If
                rsdbf1 = Nothing
            End If
        End If
        ' rsdbf2 is released whether or not fast mode used it.
        If Not IsNothing(rsdbf2) Then
            If rsdbf2.State = 1 Then
                rsdbf2.Close()
            End If
            rsdbf2 = Nothing
        End If
        ' Advancing tctr before the grand total leaves one blank row between the last line or
        ' subtotal and the yellow grand-total row.
        tctr = tctr + 1
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        myform.MSHFlexGrid1.col = 2
        myform.MSHFlexGrid1.Row = tctr
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        ' The grand totals use the report-wide counters. The GRAND TOTAL count covers every detail
        ' line, including lines of single-line parties that got no subtotal.
        myform.MSHFlexGrid1.TextMatrix(tctr, 2) = "GRAND TOTAL : " & gtotalitems
        myform.MSHFlexGrid1.Col = 4
        myform.MSHFlexGrid1.Row = tctr
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.TextMatrix(tctr, 4) = Format(Val(gpartytotamt), "########0.00")
        myform.MSHFlexGrid1.Col = 5
        myform.MSHFlexGrid1.Row = tctr
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.TextMatrix(tctr, 5) = Format(Val(gpartytotdis), "########0.00")
        myform.MSHFlexGrid1.Col = 6
        myform.MSHFlexGrid1.Row = tctr
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.TextMatrix(tctr, 6) = Format(Val(gpartytottax), "########0.00")
        myform.MSHFlexGrid1.Col = 7
        myform.MSHFlexGrid1.Row = tctr
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.TextMatrix(tctr, 7) = Format(Val(gpartytotnetamt), "########0.00")
        myform.MSHFlexGrid1.Col = 8
        myform.MSHFlexGrid1.Row = tctr
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.TextMatrix(tctr, 8) = Val(totalnQty)
        myform.MSHFlexGrid1.Col = 9
        myform.MSHFlexGrid1.Row = tctr
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.TextMatrix(tctr, 9) = Val(totalnQtyI)
        myform.MSHFlexGrid1.Col = 10
        myform.MSHFlexGrid1.Row = tctr
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.TextMatrix(tctr, 10) = Val(TotalRemainQty)
        myform.MSHFlexGrid1.Col = 11
        myform.MSHFlexGrid1.Row = tctr
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.TextMatrix(tctr, 11) = Format(Val(gpartytotnetamt), "########0.00")
        myform.MSHFlexGrid1.Col = 12
        myform.MSHFlexGrid1.Row = tctr
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.TextMatrix(tctr, 12) = Format(Val(TotalIssueNetAmount), "########0.00")
        myform.MSHFlexGrid1.Col = 13
        myform.MSHFlexGrid1.Row = tctr
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.TextMatrix(tctr, 13) = Format(Val(TotalPendNetAmount), "########0.00")
        ' Two rows are added so that one blank row separates the grand total from the line naming
        ' the date basis.
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 2
        tctr = tctr + 2

        myform.MSHFlexGrid1.Col = 2
        myform.MSHFlexGrid1.Row = tctr
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        ' Any value other than 1 is labelled as validity-date based.
        If orderOrValidDate = 1 Then
            myform.MSHFlexGrid1.TextMatrix(tctr, 2) = "REPORT : Order Date Wise "
        Else
            myform.MSHFlexGrid1.TextMatrix(tctr, 2) = "REPORT : Order Validity Date Wise "
        End If

        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

        ' The progress window is closed, and the report caption plus the first 200 characters of
        ' the heading are logged for loginoperator before the connection is closed.
        Call pmsCloseProcess(ProcessID)
        Call WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, loginoperator)
        objCon.Close()
        rsdbf1 = Nothing
        rsdbf2 = Nothing
        GC.Collect()
    End Sub
End Class
