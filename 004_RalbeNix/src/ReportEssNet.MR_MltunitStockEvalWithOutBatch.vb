Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports RalbeNix.clsPmsErrorLog
Partial Public Class ReportEssNet
    Public Sub MR_MltunitStockEvalWithOutBatch(ByVal myform As Object, ByVal constring As String, ByVal qtype As Integer, ByVal schless As Integer, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal USEMULTIUNITVARIETY As [Boolean], ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Every failing statement is skipped and the next one runs, so a failed query or grid call
        ' does not stop the method, except for the final report query, which is checked after it
        ' opens. The log entry at the end is still written unless a progress-bar check or that
        ' query check exits first.
        On Error Resume Next
        '
        Dim errlog As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim grpstr As String, stkstr As String, pcfstr As String, grpstr1 As String
        Dim rate As Double, mrpval As Double, mrpvalwod As Double, salvalwod As Double, salval As Double, purval As Double, actval As Double, purvalwod As Double
        Dim n As Integer, cn1 As Integer
        Dim rs As New ADODB.Recordset, rs1 As New ADODB.Recordset, rs2 As New ADODB.Recordset
        Dim myadorst7 As New DataTable
        Dim storequantityarray(,) As Object
        Dim stkstr10, stkstr9, stkstr11, stkstr12, stkstr17, stkstr18, stkstr19, itemno11, k As Object
        grpstr1 = "select SizeMaster.* from SizeMaster "
        If rs2.State = 1 Then rs2.Close()
        rs2.Open(grpstr1, cn, ADODB.CursorTypeEnum.adOpenStatic)
        Dim totrec As Object = 0
        If rs2.RecordCount > 0 Then totrec = rs2.RecordCount
        ' Both arrays are 0-based with 81 + SizeMaster row count slots. For example, 12 size rows
        ' give indices 0 to 92 for the column slots in mycurstk.
        Dim storearray(80 + totrec) As Object
        Dim mycurstk(80 + totrec, 1) As Object
        Dim varietyarr(0 To 100) As String
        For n = LBound(varietyarr) To UBound(varietyarr)
            varietyarr(n) = ""
        Next
        Dim chk As Boolean = False
        JK_Modprogress.JK_ShowProgressbar("All Without Batch Wise, Stock Evaluation ", "Preparing...", myform, 0, 0, "")
        '######################### 30 Mar 2016 starts here for MULTIUNIT VARIETY CHANGE ####################
        Dim stkstr21, stkstr22, prccnt1 As Object
        If USEMULTIUNITVARIETY = True Then
            grpstr1 = "select distinct unitdetail.unitno  from (((StockVariety left join product on StockVariety.pno1=product.pno1)left join unit on product.unit=unit.unitno)left join unitdetail on unit.unitno=unitdetail.unitno)left join unitname on unitdetail.unitnameno=unitname.sno where unitname.unitname<>'' "
            myadorst7 = New DataTable
            Using objAdapter5 = New OleDb.OleDbDataAdapter(grpstr1, (New OleDb.OleDbConnection(constring.ToString)))
                objAdapter5.Fill(myadorst7)
            End Using
            ' Joins the unitno values into a comma list for the IN (...) clauses below.
            Dim myvalues15 As Object = String.Join(",", myadorst7.Rows.Cast(Of Object).[Select](Function(row) row("unitno")).ToArray())
            stkstr10 = myvalues15.ToString()
            myvalues15 = ""
            myadorst7.Dispose()
            ' A True return closes the connection and leaves the method, so nothing after it runs,
            ' including the log entry.
            If JK_Modprogress.JK_ReSetProgressbar(" All Without Batch Wise, Stock Evaluation ", "Preparing...", 0, 0, "", -1) = True Then cn.Close() : Exit Sub
            myadorst7 = New DataTable
            ' Picks the unit with the most unitdetail rows. Its sizes define the column slots, and
            ' every other unit's sizes are merged into those slots by position.
            grpstr = "select top 1 unitdetail.unitno,count(unitdetail.unitno) as maxnum  from unitdetail where unitdetail.unitno in(" & stkstr10 & ") group by  unitdetail.unitno order by count(unitdetail.unitno)  desc, unitdetail.unitno"
            Using objAdapter5 = New OleDb.OleDbDataAdapter(grpstr, (New OleDb.OleDbConnection(constring.ToString)))
                objAdapter5.Fill(myadorst7)
            End Using
            stkstr10 = ""
            Dim myvaluesmax15 As Object = String.Join(",", myadorst7.Rows.Cast(Of Object).[Select](Function(row) row("unitno")).ToArray())
            stkstr10 = myvaluesmax15.ToString()
            myvaluesmax15 = ""
            myadorst7.Dispose()
            If JK_Modprogress.JK_ReSetProgressbar(" All Without Batch Wise, Stock Evaluation ", "Preparing...", 0, 0, "", -1) = True Then cn.Close() : Exit Sub
            Dim maxunitname As Integer = stkstr10
            myadorst7 = New DataTable
            grpstr1 = "select distinct unitdetail.unitno  from (((StockVariety left join product on StockVariety.pno1=product.pno1)left join unit on product.unit=unit.unitno)left join unitdetail on unit.unitno=unitdetail.unitno)left join unitname on unitdetail.unitnameno=unitname.sno where unitname.unitname<>'' and unitdetail.unitno not in(" & stkstr10 & ") "
            Using objAdapter5 = New OleDb.OleDbDataAdapter(grpstr1, (New OleDb.OleDbConnection(constring.ToString)))
                objAdapter5.Fill(myadorst7)
            End Using
            stkstr10 = ""
            Dim myvaluesr15 As Object = String.Join(",", myadorst7.Rows.Cast(Of Object).[Select](Function(row) row("unitno")).ToArray())
            stkstr10 = myvaluesr15.ToString()
            myvaluesr15 = ""
            myadorst7.Dispose()
            Dim remainingunitnames As Object = stkstr10
            If JK_Modprogress.JK_ReSetProgressbar(" All Without Batch Wise, Stock Evaluation ", "Preparing...", 0, 0, "", -1) = True Then cn.Close() : Exit Sub
            grpstr1 = "select distinct unitdetail.unitno,unitname.sno,unitname.unitname  from (((StockVariety left join product on StockVariety.pno1=product.pno1)left join unit on product.unit=unit.unitno)left join unitdetail on unit.unitno=unitdetail.unitno)left join unitname on unitdetail.unitnameno=unitname.sno where unitname.unitname<>'' and unitdetail.unitno =(" & maxunitname & ") "
            Dim unitrs As Object
            unitrs = Nothing : unitrs = New ADODB.Recordset : unitrs.Open(grpstr1, cn, ADODB.CursorTypeEnum.adOpenStatic)
            If JK_Modprogress.JK_ReSetProgressbar(" All Without Batch Wise, Stock Evaluation ", "Preparing...", 0, 0, "", -1) = True Then cn.Close() : Exit Sub
            Dim itemno As Integer = -1
            Dim GINO As Object = itemno
            Dim GINO11 As Object = itemno
            If unitrs.State = 1 Then
                If unitrs.RecordCount > 0 Then
                    Do While unitrs.EOF = False
                        ' The slots for the widest unit start at index 0. itemno11 ends as the
                        ' last index filled, or -1 when that unit has no named sizes, and then no
                        ' size columns are built.
                        GINO = GINO + 1
                        mycurstk(GINO, 0) = unitrs.Fields("unitname").Value
                        mycurstk(GINO, 1) = unitrs.Fields("sno").Value
                        unitrs.MoveNext()
                    Loop
                End If
            End If
            itemno11 = GINO
            If JK_Modprogress.JK_ReSetProgressbar(" All Without Batch Wise, Stock Evaluation ", "Preparing...", 0, 0, "", -1) = True Then cn.Close() : Exit Sub
            grpstr1 = "select distinct unitdetail.unitno,unitname.sno,unitname.unitname  from (((StockVariety left join product on StockVariety.pno1=product.pno1)left join unit on product.unit=unit.unitno)left join unitdetail on unit.unitno=unitdetail.unitno)left join unitname on unitdetail.unitnameno=unitname.sno where unitname.unitname<>'' and unitdetail.unitno not in(" & maxunitname & ") "
            Dim unitrs1 As Object
            unitrs1 = Nothing : unitrs1 = New ADODB.Recordset : unitrs1.Open(grpstr1, cn, ADODB.CursorTypeEnum.adOpenStatic)
            If JK_Modprogress.JK_ReSetProgressbar(" All Without Batch Wise, Stock Evaluation ", "Preparing...", 0, 0, "", -1) = True Then cn.Close() : Exit Sub
            Dim varcnt As Object = 0
            Dim itemno2 As Object = 0
            Dim itemno1 As Object = 0
            itemno = GINO
            GINO = GINO11
            If unitrs1.State = 1 Then
                If unitrs1.RecordCount > 0 Then
                    Do While unitrs1.EOF = False
                        itemno2 = unitrs1.Fields("unitno").Value
                        ' Rows are expected to arrive grouped by unitno. When the unit changes,
                        ' GINO restarts at -1, so the i-th size name of every other unit lands in
                        ' slot i next to the i-th size of the widest unit.
                        If itemno2 <> itemno1 Then
                            GINO = GINO11
                        End If
                        itemno1 = unitrs1.Fields("unitno").Value
                        GINO = GINO + 1
                        chk = MR_MltUntfindstr(varietyarr, unitrs1.Fields("unitname").Value)
                        If varcnt > UBound(varietyarr) Then ReDim Preserve varietyarr(varcnt)
                        varietyarr(varcnt) = unitrs1.Fields("unitname").Value
                        varcnt = varcnt + 1
                        ' A name goes into the slot only when the lookup returns False. Every name
                        ' is still recorded in varietyarr, which starts with 101 entries (0 to 100)
                        ' and grows by one whenever more names arrive.
                        If chk = False Then
                            ' Slot labels and snos grow as "/"-separated lists. For example, slot
                            ' 0 could hold "S/Small" with snos "1/7", which later becomes one
                            ' column.
                            mycurstk(GINO, 0) = mycurstk(GINO, 0) & "/" & unitrs1.Fields("unitname").Value
                            mycurstk(GINO, 1) = mycurstk(GINO, 1) & "/" & unitrs1.Fields("sno").Value
                        End If
                        unitrs1.MoveNext()
                    Loop
                End If
            End If
            If JK_Modprogress.JK_ReSetProgressbar(" All Without Batch Wise, Stock Evaluation ", "Preparing...", 0, 0, "", -1) = True Then cn.Close() : Exit Sub
            itemno = -1
            GINO = itemno
            prccnt1 = ""
            If unitrs.State = 1 Then
                If unitrs.RecordCount > 0 Then
                    unitrs.MoveFirst()
                    Do While unitrs.EOF = False
                        GINO = GINO + 1
                        If prccnt1 = "" Then
                            prccnt1 = "[" & mycurstk(GINO, 0) & "]"
                            stkstr22 = "[" & mycurstk(GINO, 1) & "]"
                        Else
                            prccnt1 = prccnt1 & ",[" & mycurstk(GINO, 0) & "]"
                            stkstr22 = stkstr22 & ",[" & mycurstk(GINO, 1) & "]"
                        End If
                        unitrs.MoveNext()
                    Loop
                End If
            End If
            For n = 0 To itemno11
                Dim tempqty_Renamed1() As Object = Split(CStr(mycurstk(n, 0)), "/")
                Dim tempsize() As Object = Split(CStr(mycurstk(n, 1)), "/")
                stkstr21 = ""
                ' Each sno in the slot becomes a column reference with dots turned into "@" and
                ' spaces removed. The result is used as a field name, so it must match the
                ' StockVariety column. For example, snos "1/7" give SUM([1])+SUM([7]).
                For GINO = LBound(tempsize) To UBound(tempsize)
                    Dim sizeno As Object = tempsize(GINO)
                    sizeno = sizeno.Replace(".", "@").Replace(" ", "")

                    If stkstr21 = "" Then
                        stkstr21 = "SUM([" & sizeno & "])"
                    Else
                        stkstr21 = stkstr21 & "+" & "SUM([" & sizeno & "])"
                    End If
                Next GINO
                ' stkstr12 and the other fragments start as Nothing, which compares equal to "",
                ' so the first piece takes the no-comma branch.
                If stkstr12 = "" Then
                    ' stkstr12 exposes the slot's summed variety quantity under the slot label,
                    ' e.g. "(SUM([1])+SUM([7])) AS [S/Small]".
                    stkstr12 = "(" & stkstr21 & ") AS [" & mycurstk(n, 0) & "]"
                Else
                    stkstr12 = stkstr12 & "," & "(" & stkstr21 & ") AS [" & mycurstk(n, 0) & "]"
                End If
                If stkstr9 = "" Then
                    ' stkstr9 gives the stock half a 0.00 column per slot, so both sides of the
                    ' UNION ALL have the same column count and order.
                    stkstr9 = "(0.00) AS [" & mycurstk(n, 0) & "_PMS]"
                Else
                    stkstr9 = stkstr9 & "," & "(0.00) AS [" & mycurstk(n, 0) & "_PMS]"
                End If
                If stkstr11 = "" Then
                    ' stkstr11, stkstr19 and stkstr18 rename the slot column at each nesting
                    ' level: label, then label_PMS1, label_PMS, and back to label. The outer query
                    ' then sums each product's size quantity under the plain label.
                    stkstr11 = "sum([" & mycurstk(n, 0) & "]) AS [" & mycurstk(n, 0) & "_PMS1]"
                Else
                    stkstr11 = stkstr11 & "," & "sum([" & mycurstk(n, 0) & "]) AS [" & mycurstk(n, 0) & "_PMS1]"
                End If
                If stkstr19 = "" Then
                    stkstr19 = "sum([" & mycurstk(n, 0) & "_PMS1]) AS [" & mycurstk(n, 0) & "_PMS]"
                Else
                    stkstr19 = stkstr19 & "," & "sum([" & mycurstk(n, 0) & "_PMS1]) AS [" & mycurstk(n, 0) & "_PMS]"
                End If
                If stkstr18 = "" Then
                    stkstr18 = "sum([" & mycurstk(n, 0) & "_PMS]) AS [" & mycurstk(n, 0) & "]"
                Else
                    stkstr18 = stkstr18 & "," & "sum([" & mycurstk(n, 0) & "_PMS]) AS [" & mycurstk(n, 0) & "]"
                End If
            Next n
            ' A single leading comma lets each fragment be appended straight after a fixed column
            ' list. When no slots exist, the fragments stay Nothing and add nothing to the SQL.
            If stkstr12 IsNot Nothing Then
                If stkstr12 <> "" Then
                    stkstr12 = "," & stkstr12
                End If
            End If
            If stkstr9 IsNot Nothing Then
                If stkstr9 <> "" Then
                    stkstr9 = "," & stkstr9
                End If
            End If
            If stkstr18 IsNot Nothing Then
                If stkstr18 <> "" Then
                    stkstr18 = "," & stkstr18
                End If
            End If
            If stkstr11 IsNot Nothing Then
                If stkstr11 <> "" Then
                    stkstr11 = "," & stkstr11
                End If
            End If
            If stkstr19 IsNot Nothing Then
                If stkstr19 <> "" Then
                    stkstr19 = "," & stkstr19
                End If
            End If
        End If
        Dim decval As Integer = 0
        grpstr1 = "SELECT decimalupto FROM parameter"
        rs = Nothing : rs = New ADODB.Recordset : rs.Open(grpstr1, cn, ADODB.CursorTypeEnum.adOpenStatic)
        ' The leading comma lets pcfstr be pasted in as the second FORMAT argument: FORMAT([PUR
        ' RT]" & pcfstr & ") becomes FORMAT([PUR RT],'########0.00#'). When no parameter row
        ' exists or decimalupto is not 2 to 4, rates show two or three decimals.
        pcfstr = ",'########0.00#'"
        If rs.RecordCount > 0 Then
            If rs.Fields("decimalupto").Value = 4 Then
                pcfstr = ",'########0.0000'"
            ElseIf rs.Fields("decimalupto").Value = 3 Then
                pcfstr = ",'########0.000'"
            ElseIf rs.Fields("decimalupto").Value = 2 Then
                pcfstr = ",'########0.00'"
            End If
        End If
        If Not IsNothing(rs) Then
            If rs.State = 1 Then rs.Close()
            rs = Nothing
        End If
        If qtype = 7 Then
            stkstr = ""
        ElseIf qtype = 6 Then
            stkstr = ""
        ElseIf qtype = 5 Then
            ' HAVING tests the product's total stock quantity. Products with no stock row have a
            ' null sum and fail every one of these tests. qtype 6, 7 or any value outside 1 to 7
            ' leaves stkstr as Nothing, which means no filter.
            stkstr = " HAVING sum(STOCK.quantity) >=0 "
        ElseIf qtype = 4 Then
            stkstr = " HAVING sum(STOCK.quantity) >0 "
        ElseIf qtype = 3 Then
            stkstr = " HAVING sum(STOCK.quantity) <=0 "
        ElseIf qtype = 2 Then
            stkstr = " HAVING sum(STOCK.quantity) <0 "
        ElseIf qtype = 1 Then
            stkstr = " HAVING sum(STOCK.quantity) =0 "
        End If
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, System.Drawing.FontStyle.Bold)
        myform.Text = "||Stock Evaluation All WithoutBatch||"
        myform.Label3.Text = "All Without Batch Wise, Stock Evaluation As On : " & VB.Format(DateAndTime.Now.Date(), "dd/MM/yy")
        If schless = 1 Then
            '####################### 30 Mar 2016 starts here for MULTIUNIT VARIETY CHANGE ############################
            grpstr = "SELECT PNAME as [PRODUCT NAME],PNO,[GROUP NAME],FORMAT(QTY,'##########0.00') AS QTY,FORMAT([PUR RT]" & pcfstr & ") AS [PUR RATE],FORMAT([PUR RT]*[PUR QTY],'########0.00') AS [PUR EVAL],FORMAT([SALE RT]" & pcfstr & ") AS [SALE RATE],FORMAT([SALE RT]*[SALE QTY],'########0.00') AS [SALE EVAL],FORMAT(MRP" & pcfstr & ") AS MRP,FORMAT(MRP*[MRP QTY],'########0.00') AS [MRP EVAL],FORMAT([NET RT]" & pcfstr & ") AS [NET RATE],FORMAT([NET RT]*[NET QTY],'########0.00') AS [NET EVAL],FORMAT([TRADE RT]" & pcfstr & ") AS [TRADE RATE],FORMAT([TRADE RT]*[TRADE QTY],'########0.00') AS [TRADE EVAL],FORMAT([MSR RT]" & pcfstr & ") AS [MSR RATE],FORMAT([MSR RT]*[MSR QTY],'########0.00') AS [MSR EVAL],FORMAT([INST RT] " & pcfstr & ")AS [INST RATE],FORMAT([INST RT]*[INST QTY],'########0.00') AS [INST EVAL],CASES,SCHEME, FORMAT([DIS]" & pcfstr & ") AS [DISC],FORMAT([ACTUAL RT]" & pcfstr & ") AS [ACTUAL RATE],FORMAT([ACTUAL RT]*[ACTUAL QTY],'########0.00') AS [ACTUAL EVAL],TYPE1,NOOFCASE " & _
            " FROM (SELECT PRODUCT.pno1 AS PNO, PRODUCT.PNAME AS PNAME,product.groupname AS [GROUP NAME], " & _
            " sum(STOCK.quantity) AS QTY,iif(max(STOCK.Actualrate) > 0, max(STOCK.Actualrate),max(STOCK.purchaserate)) AS [PUR RT],sum(quantity) AS [PUR QTY], max(STOCK.salerate) AS [SALE RT], sum(quantity) AS [SALE QTY], " & _
            " max(STOCK.mrp) AS MRP, sum(quantity) AS [MRP QTY], max(STOCK.netrate) AS [NET RT], sum(quantity) AS [NET QTY], max(STOCK.traderate) AS [TRADE RT], sum(quantity) AS [TRADE QTY], max(STOCK.msrrate) AS [MSR RT], sum(quantity) AS [MSR QTY], " & _
            " max(STOCK.instrate) AS [INST RT], sum(quantity) AS [INST QTY],'' AS CASES,max(stock.scheme) as SCHEME,FORMAT(max(stock.discount),'####0.0') as DIS,max(STOCK.Actualrate) AS [ACTUAL RT], sum(quantity) AS [ACTUAL QTY], 1 AS TYPE1,PRODUCT.noofcase AS NOOFCASE " & _
            " FROM  product LEFT JOIN stock  ON PRODUCT.PNO1=STOCK.PNO1 GROUP BY PRODUCT.pno1, PRODUCT.PNAME,product.groupname,PRODUCT.noofcase " & stkstr & " ORDER BY PRODUCT.PNAME) AS DD  ORDER BY PNAME "
            If USEMULTIUNITVARIETY = True Then
                grpstr = "SELECT PNAME as [PRODUCT NAME], PNO,[GROUP NAME],QTY1 AS QTY2,[PUR RT] AS [PUR RATE2],([PUR RT]*[PUR QTY]) AS [PUR EVAL2],[SALE RT] AS [SALE RATE2],([SALE RT]*[SALE QTY]) AS [SALE EVAL2],MRP1 AS MRP2,(MRP1*[MRP QTY]) AS [MRP EVAL2],[NET RT] AS [NET RATE2],([NET RT]*[NET QTY]) AS [NET EVAL2],[TRADE RT] AS [TRADE RATE2],([TRADE RT]*[TRADE QTY]) AS [TRADE EVAL2],[MSR RT] AS [MSR RATE2],([MSR RT]*[MSR QTY]) AS [MSR EVAL2],[INST RT] AS [INST RATE2],([INST RT]*[INST QTY]) AS [INST EVAL2],CASES,SCHEME,[DIS]  AS [DISC2],[ACTUAL RT] AS [ACTUAL RATE2],([ACTUAL RT]*[ACTUAL QTY]) AS [ACTUAL EVAL2],TYPE1,NOOFCASE " & stkstr9 & " FROM (SELECT PRODUCT.pno1 AS PNO, PRODUCT.PNAME AS PNAME,product.groupname AS [GROUP NAME], " & _
                " sum(STOCK.quantity) AS QTY1,max(STOCK.purchaserate) AS [PUR RT], sum(quantity) AS [PUR QTY], max(STOCK.salerate) AS [SALE RT], sum(quantity) AS [SALE QTY], " & _
                " max(STOCK.mrp) AS MRP1, sum(quantity) AS [MRP QTY], max(STOCK.netrate) AS [NET RT], sum(quantity) AS [NET QTY]," & _
                " max(STOCK.traderate) AS [TRADE RT], sum(quantity) AS [TRADE QTY], max(STOCK.msrrate) AS [MSR RT], sum(quantity) AS [MSR QTY], " & _
                " max(STOCK.instrate) AS [INST RT], sum(quantity) AS [INST QTY],'' AS CASES,max(stock.scheme) as SCHEME,max(stock.discount) as DIS,max(STOCK.Actualrate) AS [ACTUAL RT], sum(quantity) AS [ACTUAL QTY], 1 AS TYPE1,PRODUCT.noofcase AS NOOFCASE " & stkstr9 & " " & _
                " FROM  product LEFT JOIN stock  ON PRODUCT.PNO1=STOCK.PNO1 GROUP BY PRODUCT.pno1, PRODUCT.PNAME,product.groupname,PRODUCT.noofcase " & stkstr & " ORDER BY PRODUCT.PNAME) AS DD  "

                ' Rates per product with zero quantities, joined to StockVariety so the stkstr12
                ' expressions can sum that product's variety rows. The LEFT JOIN keeps products
                ' without variety rows; their size sums are null.
                stkstr17 = "SELECT PNO,PNAME,[GROUP NAME],QTY3,[PUR RT3],[PUR QTY3], [SALE RT3], [SALE QTY3], MRP3, [MRP QTY3], [NET RT3], [NET QTY3],  [TRADE RT3],  [TRADE QTY3], [MSR RT3], [MSR QTY3],   [INST RT3], [INST QTY3],CASES,SCHEME3, DIS3,[ACTUAL RT3],[ACTUAL QTY3], TYPE1,NOOFCASE " & stkstr12 & " from(" & _
                "(SELECT PRODUCT.pno1 AS PNO, PRODUCT.PNAME AS PNAME,product.groupname AS [GROUP NAME], " & _
                " 0 AS QTY3,max(STOCK.purchaserate) AS [PUR RT3], 0 AS [PUR QTY3], max(STOCK.salerate) AS [SALE RT3], 0 AS [SALE QTY3], " & _
                " max(STOCK.mrp) AS MRP3, 0 AS [MRP QTY3], max(STOCK.netrate) AS [NET RT3], 0 AS [NET QTY3]," & _
                " max(STOCK.traderate) AS [TRADE RT3], 0 AS [TRADE QTY3], max(STOCK.msrrate) AS [MSR RT3], 0 AS [MSR QTY3], " & _
                " max(STOCK.instrate) AS [INST RT3], 0 AS [INST QTY3],'' AS CASES,max(stock.scheme) as SCHEME3,max(stock.discount) as DIS3,max(STOCK.Actualrate) AS [ACTUAL RT3], 0 AS [ACTUAL QTY3], 1 AS TYPE1,PRODUCT.noofcase AS NOOFCASE " & _
                " FROM  product LEFT JOIN stock  ON STOCK.PNO1=PRODUCT.PNO1 GROUP BY PRODUCT.pno1, PRODUCT.PNAME,product.groupname,PRODUCT.noofcase " & stkstr & " ORDER BY PRODUCT.PNAME) AS MR LEFT JOIN  Stockvariety on MR.pno=Stockvariety.pno1) " & _
                " group by PNO,PNAME,[GROUP NAME],QTY3,[PUR RT3],[PUR QTY3],[SALE RT3], [SALE QTY3], MRP3, [MRP QTY3], [NET RT3], [NET QTY3],  [TRADE RT3],  [TRADE QTY3], [MSR RT3], [MSR QTY3],   [INST RT3], [INST QTY3],CASES,SCHEME3, DIS3,[ACTUAL RT3],[ACTUAL QTY3], TYPE1,NOOFCASE "


                ' This wraps the stkstr17 built just above, so that assignment must come first.
                ' Its quantities are all zero, so every evaluation sum here is zero and only the
                ' size columns add anything to the union.
                stkstr17 = "Select PNAME As [PRODUCT NAME], PNO,[GROUP NAME],sum(QTY1) As QTY2,[PUR RT] As [PUR RATE2],sum([PUR RT]*[PUR QTY]) As [PUR EVAL2],[SALE RT] As [SALE RATE2],sum([SALE RT]*[SALE QTY]) As [SALE EVAL2],MRP1 As MRP2,sum(MRP1*[MRP QTY]) As [MRP EVAL2],[NET RT] As [NET RATE2],sum([NET RT]*[NET QTY]) As [NET EVAL2],[TRADE RT] As [TRADE RATE2],sum([TRADE RT]*[TRADE QTY]) As [TRADE EVAL2],[MSR RT] As [MSR RATE2],sum([MSR RT]*[MSR QTY]) As [MSR EVAL2],[INST RT] As [INST RATE2],sum([INST RT]*[INST QTY]) As [INST EVAL2],CASES,SCHEME,[DIS] As [DISC2],[ACTUAL RT] AS [ACTUAL RATE2],SUM([ACTUAL RT]*[ACTUAL QTY]) AS [ACTUAL EVAL2],TYPE1,NOOFCASE " & stkstr19 & " FROM (Select PNO, PNAME,[GROUP NAME], " & _
                 " SUM(QTY3) As QTY1,max([PUR RT3]) As [PUR RT], SUM([PUR QTY3]) As [PUR QTY], max([SALE RT3]) As [SALE RT], SUM([SALE QTY3]) As [SALE QTY], " & _
                 " max(MRP3) As MRP1, SUM([MRP QTY3]) As [MRP QTY], max([NET RT3]) As [NET RT], SUM([NET QTY3]) As [NET QTY]," & _
                 " max([TRADE RT3]) As [TRADE RT], SUM([TRADE QTY3]) As [TRADE QTY], max([MSR RT3]) As [MSR RT], SUM([MSR QTY3]) As [MSR QTY], " & _
                 " max([INST RT3]) As [INST RT], SUM([INST QTY3]) As [INST QTY],CASES,max(SCHEME3) As SCHEME,max(DIS3) As DIS,max([ACTUAL RT3]) AS [ACTUAL RT], sum([ACTUAL QTY3]) AS [ACTUAL QTY], TYPE1,NOOFCASE " & stkstr11 & " FROM (" & stkstr17 & ") GROUP BY PNO, PNAME,[GROUP NAME],CASES, TYPE1,NOOFCASE ORDER BY PNAME) As DD group by PNAME , PNO,[GROUP NAME],[PUR RT],[SALE RT],MRP1,[NET RT],[TRADE RT],[MSR RT],[INST RT] ,CASES,SCHEME,[DIS],[ACTUAL RT],TYPE1,NOOFCASE "
                ' The two queries are stacked with UNION ALL. grpstr carries stock quantities and
                ' evaluations with zero size columns, and stkstr17 carries zero quantities with
                ' the size sums. Grouping by product and every rate merges them into one row only
                ' when both halves give the same rate values. Both take max() over the same stock
                ' rows under the same HAVING filter, which keeps them equal.
                grpstr = "SELECT [PRODUCT NAME], PNO,[GROUP NAME],FORMAT(sum(QTY2),'##########0.00') AS QTY,FORMAT([PUR RATE2]" & pcfstr & ") AS [PUR RATE],FORMAT(sum([PUR EVAL2]),'##########0.00') AS [PUR EVAL],FORMAT([SALE RATE2]" & pcfstr & ") AS [SALE RATE],FORMAT(sum([SALE EVAL2]),'##########0.00') AS [SALE EVAL],FORMAT(MRP2" & pcfstr & ") AS MRP,FORMAT(sum([MRP EVAL2]),'##########0.00') AS [MRP EVAL], FORMAT([NET RATE2]" & pcfstr & ") AS [NET RATE],FORMAT(sum([NET EVAL2]),'##########0.00') AS [NET EVAL],FORMAT([TRADE RATE2]" & pcfstr & ") AS [TRADE RATE],FORMAT(sum([TRADE EVAL2]),'##########0.00') AS [TRADE EVAL],FORMAT([MSR RATE2]" & pcfstr & ") AS [MSR RATE],FORMAT(sum([MSR EVAL2]),'##########0.00') AS [MSR EVAL],FORMAT([INST RATE2]" & pcfstr & ") AS [INST RATE], FORMAT(sum([INST EVAL2]),'##########0.00') AS [INST EVAL],CASES,SCHEME,FORMAT([DISC2]" & pcfstr & ") AS [DISC],FORMAT([ACTUAL RATE2]" & pcfstr & ") AS [ACTUAL RATE],FORMAT(SUM([ACTUAL EVAL2]),'##########0.00') AS [ACTUAL EVAL],TYPE1,NOOFCASE" & stkstr18 & " from(" & grpstr & " union all " & stkstr17 & ") group  by [PRODUCT NAME], PNO,[GROUP NAME],[PUR RATE2],[SALE RATE2],MRP2,[NET RATE2],[TRADE RATE2],[MSR RATE2],[INST RATE2],CASES,SCHEME,[DISC2],[ACTUAL RATE2],TYPE1,NOOFCASE order by [PRODUCT NAME]"
            End If


            '####################### 30 Mar 2016 ends here for MULTIUNIT VARIETY CHANGE ############################
        Else
            grpstr = "SELECT PNAME as [PRODUCT NAME], PNO,[GROUP NAME],FORMAT(QTY1,'##########0.00') AS QTY,FORMAT([PUR RT]" & pcfstr & ") AS [PUR RATE],FORMAT([PUR RT]*[PUR QTY],'########0.00') AS [PUR EVAL],FORMAT([SALE RT]" & pcfstr & ") AS [SALE RATE],FORMAT([SALE RT]*[SALE QTY],'########0.00') AS [SALE EVAL],FORMAT(MRP1" & pcfstr & ") AS MRP,FORMAT(MRP1*[MRP QTY],'########0.00') AS [MRP EVAL],FORMAT([NET RT]" & pcfstr & ") AS [NET RATE],FORMAT([NET RT]*[NET QTY],'########0.00') AS [NET EVAL],FORMAT([TRADE RT]" & pcfstr & ") AS [TRADE RATE],FORMAT([TRADE RT]*[TRADE QTY],'########0.00') AS [TRADE EVAL],FORMAT([MSR RT]" & pcfstr & ") AS [MSR RATE],FORMAT([MSR RT]*[MSR QTY],'########0.00') AS [MSR EVAL],FORMAT([INST RT] " & pcfstr & ")AS [INST RATE],FORMAT([INST RT]*[INST QTY],'########0.00') AS [INST EVAL],CASES,SCHEME,FORMAT([DIS] " & pcfstr & ") AS [DISC],TYPE1,NOOFCASE " & stkstr11 & " FROM (SELECT PRODUCT.pno1 AS PNO, PRODUCT.PNAME AS PNAME,product.groupname AS [GROUP NAME], " & _
            " sum(STOCK.quantity) AS QTY1,max(STOCK.purchaserate) AS [PUR RT], sum(quantity) AS [PUR QTY], max(STOCK.salerate) AS [SALE RT], sum(quantity) AS [SALE QTY], " & _
            " max(STOCK.mrp) AS MRP1, sum(quantity) AS [MRP QTY], max(STOCK.netrate) AS [NET RT], sum(quantity) AS [NET QTY]," & _
            " max(STOCK.traderate) AS [TRADE RT], sum(quantity) AS [TRADE QTY], max(STOCK.msrrate) AS [MSR RT], sum(quantity) AS [MSR QTY], " & _
            " max(STOCK.instrate) AS [INST RT], sum(quantity) AS [INST QTY],'' AS CASES,max(stock.scheme) as SCHEME,FORMAT(max(stock.discount),'####0.0') as DIS, 1 AS TYPE1,PRODUCT.noofcase AS NOOFCASE " & stkstr9 & " " & _
            " FROM  product LEFT JOIN stock  ON PRODUCT.PNO1=STOCK.PNO1 GROUP BY PRODUCT.pno1, PRODUCT.PNAME,product.groupname,PRODUCT.noofcase " & stkstr & " ORDER BY PRODUCT.PNAME) AS DD  ORDER BY PNAME "
            If USEMULTIUNITVARIETY = True Then
                grpstr = "SELECT PNAME as [PRODUCT NAME], PNO,[GROUP NAME],QTY1 AS QTY2,[PUR RT] AS [PUR RATE2],([PUR RT]*[PUR QTY]) AS [PUR EVAL2],[SALE RT] AS [SALE RATE2],([SALE RT]*[SALE QTY]) AS [SALE EVAL2],MRP1 AS MRP2,(MRP1*[MRP QTY]) AS [MRP EVAL2],[NET RT] AS [NET RATE2],([NET RT]*[NET QTY]) AS [NET EVAL2],[TRADE RT] AS [TRADE RATE2],([TRADE RT]*[TRADE QTY]) AS [TRADE EVAL2],[MSR RT] AS [MSR RATE2],([MSR RT]*[MSR QTY]) AS [MSR EVAL2],[INST RT] AS [INST RATE2],([INST RT]*[INST QTY]) AS [INST EVAL2],CASES,SCHEME,[DIS]  AS [DISC2],TYPE1,NOOFCASE " & stkstr9 & " FROM (SELECT PRODUCT.pno1 AS PNO, PRODUCT.PNAME AS PNAME,product.groupname AS [GROUP NAME], " & _
                " sum(STOCK.quantity) AS QTY1,max(STOCK.purchaserate) AS [PUR RT], sum(quantity) AS [PUR QTY], max(STOCK.salerate) AS [SALE RT], sum(quantity) AS [SALE QTY], " & _
                " max(STOCK.mrp) AS MRP1, sum(quantity) AS [MRP QTY], max(STOCK.netrate) AS [NET RT], sum(quantity) AS [NET QTY]," & _
                " max(STOCK.traderate) AS [TRADE RT], sum(quantity) AS [TRADE QTY], max(STOCK.msrrate) AS [MSR RT], sum(quantity) AS [MSR QTY], " & _
                " max(STOCK.instrate) AS [INST RT], sum(quantity) AS [INST QTY],'' AS CASES,max(stock.scheme) as SCHEME,max(stock.discount) as DIS, 1 AS TYPE1,PRODUCT.noofcase AS NOOFCASE " & stkstr9 & " " & _
                " FROM  product LEFT JOIN stock  ON PRODUCT.PNO1=STOCK.PNO1 GROUP BY PRODUCT.pno1, PRODUCT.PNAME,product.groupname,PRODUCT.noofcase " & stkstr & " ORDER BY PRODUCT.PNAME) AS DD  "
                stkstr17 = "SELECT PNO,PNAME,[GROUP NAME],QTY3,[PUR RT3],[PUR QTY3], [SALE RT3], [SALE QTY3], MRP3, [MRP QTY3], [NET RT3], [NET QTY3],  [TRADE RT3],  [TRADE QTY3], [MSR RT3], [MSR QTY3],   [INST RT3], [INST QTY3],CASES,SCHEME3, DIS3, TYPE1,NOOFCASE " & stkstr12 & " from(" & _
                "(SELECT PRODUCT.pno1 AS PNO, PRODUCT.PNAME AS PNAME,product.groupname AS [GROUP NAME], " & _
                " 0 AS QTY3,max(STOCK.purchaserate) AS [PUR RT3], 0 AS [PUR QTY3], max(STOCK.salerate) AS [SALE RT3], 0 AS [SALE QTY3], " & _
                " max(STOCK.mrp) AS MRP3, 0 AS [MRP QTY3], max(STOCK.netrate) AS [NET RT3], 0 AS [NET QTY3]," & _
                " max(STOCK.traderate) AS [TRADE RT3], 0 AS [TRADE QTY3], max(STOCK.msrrate) AS [MSR RT3], 0 AS [MSR QTY3], " & _
                " max(STOCK.instrate) AS [INST RT3], 0 AS [INST QTY3],'' AS CASES,max(stock.scheme) as SCHEME3,max(stock.discount) as DIS3, 1 AS TYPE1,PRODUCT.noofcase AS NOOFCASE " & _
                " FROM  product LEFT JOIN stock  ON STOCK.PNO1=PRODUCT.PNO1 GROUP BY PRODUCT.pno1, PRODUCT.PNAME,product.groupname,PRODUCT.noofcase " & stkstr & " ORDER BY PRODUCT.PNAME) AS MR LEFT JOIN  Stockvariety on MR.pno=Stockvariety.pno1) " & _
                " group by PNO,PNAME,[GROUP NAME],QTY3,[PUR RT3],[PUR QTY3],[SALE RT3], [SALE QTY3], MRP3, [MRP QTY3], [NET RT3], [NET QTY3],  [TRADE RT3],  [TRADE QTY3], [MSR RT3], [MSR QTY3],   [INST RT3], [INST QTY3],CASES,SCHEME3, DIS3, TYPE1,NOOFCASE "

                stkstr17 = "Select PNAME As [PRODUCT NAME], PNO,[GROUP NAME],sum(QTY1) As QTY2,[PUR RT] As [PUR RATE2],sum([PUR RT]*[PUR QTY]) As [PUR EVAL2],[SALE RT] As [SALE RATE2],sum([SALE RT]*[SALE QTY]) As [SALE EVAL2],MRP1 As MRP2,sum(MRP1*[MRP QTY]) As [MRP EVAL2],[NET RT] As [NET RATE2],sum([NET RT]*[NET QTY]) As [NET EVAL2],[TRADE RT] As [TRADE RATE2],sum([TRADE RT]*[TRADE QTY]) As [TRADE EVAL2],[MSR RT] As [MSR RATE2],sum([MSR RT]*[MSR QTY]) As [MSR EVAL2],[INST RT] As [INST RATE2],sum([INST RT]*[INST QTY]) As [INST EVAL2],CASES,SCHEME,[DIS] As [DISC2],TYPE1,NOOFCASE " & stkstr19 & " FROM (Select PNO, PNAME,[GROUP NAME], " & _
                 " SUM(QTY3) As QTY1,max([PUR RT3]) As [PUR RT], SUM([PUR QTY3]) As [PUR QTY], max([SALE RT3]) As [SALE RT], SUM([SALE QTY3]) As [SALE QTY], " & _
                 " max(MRP3) As MRP1, SUM([MRP QTY3]) As [MRP QTY], max([NET RT3]) As [NET RT], SUM([NET QTY3]) As [NET QTY]," & _
                 " max([TRADE RT3]) As [TRADE RT], SUM([TRADE QTY3]) As [TRADE QTY], max([MSR RT3]) As [MSR RT], SUM([MSR QTY3]) As [MSR QTY], " & _
                 " max([INST RT3]) As [INST RT], SUM([INST QTY3]) As [INST QTY],CASES,max(SCHEME3) As SCHEME,max(DIS3) As DIS, TYPE1,NOOFCASE " & stkstr11 & " FROM (" & stkstr17 & ") GROUP BY PNO, PNAME,[GROUP NAME],CASES, TYPE1,NOOFCASE ORDER BY PNAME) As DD group by PNAME , PNO,[GROUP NAME],[PUR RT],[SALE RT],MRP1,[NET RT],[TRADE RT],[MSR RT],[INST RT] ,CASES,SCHEME,[DIS],TYPE1,NOOFCASE "
                ' Same union as the schless = 1 branch, without the actual-rate columns.
                grpstr = "SELECT [PRODUCT NAME], PNO,[GROUP NAME],FORMAT(sum(QTY2),'##########0.00') AS QTY,FORMAT([PUR RATE2]" & pcfstr & ") AS [PUR RATE],FORMAT(sum([PUR EVAL2]),'##########0.00') AS [PUR EVAL],FORMAT([SALE RATE2]" & pcfstr & ") AS [SALE RATE],FORMAT(sum([SALE EVAL2]),'##########0.00') AS [SALE EVAL],FORMAT(MRP2" & pcfstr & ") AS MRP,FORMAT(sum([MRP EVAL2]),'##########0.00') AS [MRP EVAL], FORMAT([NET RATE2]" & pcfstr & ") AS [NET RATE],FORMAT(sum([NET EVAL2]),'##########0.00') AS [NET EVAL],FORMAT([TRADE RATE2]" & pcfstr & ") AS [TRADE RATE],FORMAT(sum([TRADE EVAL2]),'##########0.00') AS [TRADE EVAL],FORMAT([MSR RATE2]" & pcfstr & ") AS [MSR RATE],FORMAT(sum([MSR EVAL2]),'##########0.00') AS [MSR EVAL],FORMAT([INST RATE2]" & pcfstr & ") AS [INST RATE], FORMAT(sum([INST EVAL2]),'##########0.00') AS [INST EVAL],CASES,SCHEME,FORMAT([DISC2]" & pcfstr & ") AS [DISC],TYPE1,NOOFCASE" & stkstr18 & " from(" & grpstr & " union all " & stkstr17 & ") group  by [PRODUCT NAME], PNO,[GROUP NAME],[PUR RATE2],[SALE RATE2],MRP2,[NET RATE2],[TRADE RATE2],[MSR RATE2],[INST RATE2],CASES,SCHEME,[DISC2],TYPE1,NOOFCASE order by [PRODUCT NAME]"
            End If
        End If
        If JK_Modprogress.JK_ReSetProgressbar(" All Without Batch Wise, Stock Evaluation ", "Preparing...", 0, 0, "", -1) = True Then cn.Close() : Exit Sub
        Err.Clear()
        rs = Nothing : rs = New ADODB.Recordset : rs.Open(grpstr, cn, ADODB.CursorTypeEnum.adOpenStatic)
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Exclamation)
            JK_Modprogress.JK_CloseProgressbar()
            cn.Close()
            Exit Sub
        End If
        Dim colcnt As Object
        ' With no records, the grid is not rebuilt, but the totals pass below still runs over the
        ' rows the grid already has.
        If rs.RecordCount > 0 Then
            If rs IsNot Nothing Then
                colcnt = rs.RecordCount

                myform.MSHFlexGrid1.rows = rs.RecordCount + 1
                Dim coln As String = rs.GetString(StringFormatEnum.adClipString, rs.RecordCount, "", "", "").Replace(vbNewLine, "")
                myform.MSHFlexGrid1.set_Cols(rs.Fields.Count)
                For n = 0 To rs.Fields.Count - 1
                    If JK_Modprogress.JK_ReSetProgressbar(" All Without Batch Wise, Stock Evaluation ", "Preparing...", 0, 0, "", -1) = True Then cn.Close() : Exit Sub
                    myform.MSHFlexGrid1.set_TextMatrix(0, n, rs.Fields(n).Name)
                    myform.MSHFlexGrid1.set_colwidth(n, 1700)
                Next
                myform.MSHFlexGrid1.fixedrows = 1
                myform.MSHFlexGrid1.row = 1
                myform.MSHFlexGrid1.col = 0
                myform.MSHFlexGrid1.rowsel = myform.MSHFlexGrid1.rows - 1
                myform.MSHFlexGrid1.colsel = myform.MSHFlexGrid1.get_cols() - 1
                myform.MSHFlexGrid1.clip = coln
                ' The selection collapses back to one cell after the paste.
                myform.MSHFlexGrid1.rowsel = myform.MSHFlexGrid1.row

                myform.MSHFlexGrid1.colsel = myform.MSHFlexGrid1.col
            End If
            ' One total per size slot, indexed 0 to itemno11.
            ReDim storequantityarray(0, itemno11)
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            If USEMULTIUNITVARIETY = True Then
                For k = 0 To itemno11
                    If schless = 1 Then
                        ' The first size column is 25 when schless = 1 (after ACTUAL RATE, ACTUAL
                        ' EVAL, TYPE1, NOOFCASE) and 23 otherwise (after TYPE1, NOOFCASE).
                        myform.MSHFlexGrid1.set_ColWidth(k + 25, 1500)
                        myform.MSHFlexGrid1.set_ColAlignment(k + 25, 7)
                        myform.MSHFlexGrid1.set_ColAlignmentFixed(k + 25, 7)
                    Else
                        myform.MSHFlexGrid1.set_ColWidth(k + 23, 1500)
                        myform.MSHFlexGrid1.set_ColAlignment(k + 23, 7)
                        myform.MSHFlexGrid1.set_ColAlignmentFixed(k + 23, 7)
                    End If
                Next k
            End If
            ' letterformat 0 shows the form; any other value keeps it hidden.
            If letterformat = 0 Then
                myform.Show()
            Else
                myform.Hide()
            End If
        End If
        myform.MSHFlexGrid1.Fixedrows = 1
        If JK_Modprogress.JK_ReSetProgressbar(" All Without Batch Wise, Stock Evaluation ", "Preparing...", 0, 0, "", -1) = True Then cn.Close() : Exit Sub
        ' This also walks the blank spacer row, where Val of an empty cell adds 0.
        For n = 1 To myform.MSHFlexGrid1.Rows - 1
            Dim vat As String = ""
            If schless = 1 Then
                ' Reads NOOFCASE (column 24 or 22) and QTY (column 3); the CaseConv result goes
                ' into the CASES column 18.
                vat = CaseConv(Val(myform.MSHFlexGrid1.get_TextMatrix(n, 24)), Val(myform.MSHFlexGrid1.get_TextMatrix(n, 3)), 0)
            Else
                vat = CaseConv(Val(myform.MSHFlexGrid1.get_TextMatrix(n, 22)), Val(myform.MSHFlexGrid1.get_TextMatrix(n, 3)), 0)
            End If
            myform.MSHFlexGrid1.set_TextMatrix(n, 18, vat)
            ' The variable names do not match the columns they total. These sum QTY and the PUR,
            ' SALE, MRP, NET, TRADE, MSR and INST EVAL columns (3, 5, 7 through 17).
            purvalwod = purvalwod + Val(myform.MSHFlexGrid1.get_TextMatrix(n, 3))
            purval = purval + Val(myform.MSHFlexGrid1.get_TextMatrix(n, 5))
            salval = salval + Val(myform.MSHFlexGrid1.get_TextMatrix(n, 7))
            salvalwod = salvalwod + Val(myform.MSHFlexGrid1.get_TextMatrix(n, 9))
            mrpvalwod = mrpvalwod + Val(myform.MSHFlexGrid1.get_TextMatrix(n, 11))
            mrpval = mrpval + Val(myform.MSHFlexGrid1.get_TextMatrix(n, 13))
            rate = rate + Val(myform.MSHFlexGrid1.get_TextMatrix(n, 15))

            actval = actval + Val(myform.MSHFlexGrid1.get_TextMatrix(n, 17))
            If USEMULTIUNITVARIETY = True Then
                For k = 0 To itemno11
                    If schless = 1 Then
                        ' Slots start as Nothing, which counts as 0 when added to a number.
                        storequantityarray(0, k) = storequantityarray(0, k) + Val(myform.MSHFlexGrid1.get_TextMatrix(n, k + 25))
                    Else
                        storequantityarray(0, k) = storequantityarray(0, k) + Val(myform.MSHFlexGrid1.get_TextMatrix(n, k + 23))
                    End If
                Next k
            End If
            If JK_Modprogress.JK_ReSetProgressbar(" All Without Batch Wise, Stock Evaluation ", "Preparing...", 0, 0, "", -1) = True Then cn.Close() : Exit Sub
        Next n
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        ' Here n is the row after the spacer. For example, 5 records give header 0, data 1 to 5,
        ' spacer 6 and totals row 7. RecordCount is read before rs is closed just below.
        myform.MSHFlexGrid1.set_TextMatrix(n, 1, "TOTAL : " & Val(rs.RecordCount))
        If Not IsNothing(rs) Then
            If rs.State = 1 Then rs.Close()
            rs = Nothing
        End If
        If USEMULTIUNITVARIETY = True Then
            For k = 0 To itemno11
                If schless = 1 Then
                    myform.MSHFlexGrid1.Row = n
                    myform.MSHFlexGrid1.Col = k + 25
                    myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(n, k + 25, Val(storequantityarray(0, k)))
                Else
                    myform.MSHFlexGrid1.Row = n
                    myform.MSHFlexGrid1.Col = k + 23
                    myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(n, k + 23, Val(storequantityarray(0, k)))
                End If
            Next k
        End If
        '###################### 30 Mar 2016 ends here for MULTIUNIT VARIETY CHANGE ############################
        If schless = 1 Then
            If USEMULTIUNITVARIETY = True Then
                ' Moving columns 24 down to 21 to the end, highest index first, keeps each lower
                ' index pointing at the intended column. The trim that follows then drops ACTUAL
                ' RATE, ACTUAL EVAL, TYPE1 and NOOFCASE, and the size columns slide left to start
                ' at column 21.
                myform.MSHFlexGrid1.set_ColPosition(24, myform.MSHFlexGrid1.get_Cols() - 1)
                myform.MSHFlexGrid1.set_ColPosition(23, myform.MSHFlexGrid1.get_Cols() - 1)
                myform.MSHFlexGrid1.set_ColPosition(22, myform.MSHFlexGrid1.get_Cols() - 1)
                myform.MSHFlexGrid1.set_ColPosition(21, myform.MSHFlexGrid1.get_Cols() - 1)
            End If
            ' Without size columns, the last four columns are already 21 to 24, so the trim alone
            ' removes them.
            myform.MSHFlexGrid1.set_Cols(myform.MSHFlexGrid1.get_Cols() - 4)
            myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols() - 4, 1200)
            myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols() - 4, 7)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(myform.MSHFlexGrid1.get_Cols() - 4, 7)
        Else
            If USEMULTIUNITVARIETY = True Then
                ' Same as above for the two trailing columns TYPE1 and NOOFCASE when schless is
                ' not 1.
                myform.MSHFlexGrid1.set_ColPosition(22, myform.MSHFlexGrid1.get_Cols() - 1)
                myform.MSHFlexGrid1.set_ColPosition(21, myform.MSHFlexGrid1.get_Cols() - 1)
            End If
            myform.MSHFlexGrid1.set_Cols(myform.MSHFlexGrid1.get_Cols() - 2)
            myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols() - 2, 1200)
            myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols() - 2, 7)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(myform.MSHFlexGrid1.get_Cols() - 2, 7)
        End If
        ' The QTY total is written unformatted; the evaluation totals use two decimals.
        myform.MSHFlexGrid1.set_TextMatrix(n, 3, purvalwod)
        myform.MSHFlexGrid1.set_TextMatrix(n, 5, Format(purval, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(n, 7, Format(salval, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(n, 9, Format(salvalwod, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(n, 11, Format(mrpvalwod, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(n, 13, Format(mrpval, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(n, 15, Format(rate, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(n, 17, Format(actval, "########0.00"))
        cn1 = n
        ' Highlights the TOTAL label and the QTY and evaluation cells of the totals row, columns
        ' 1, 3, 5 through 17.
        For n = 1 To 17 Step 2
            myform.MSHFlexGrid1.Row = cn1
            myform.MSHFlexGrid1.Col = n
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        Next n
        myform.MSHFlexGrid1.set_ColWidth(0, 3000)
        myform.MSHFlexGrid1.set_ColWidth(1, 1300)
        myform.MSHFlexGrid1.set_ColWidth(2, 2000)
        myform.MSHFlexGrid1.set_ColWidth(3, 1200)
        myform.MSHFlexGrid1.set_ColWidth(4, 1200)
        myform.MSHFlexGrid1.set_ColWidth(5, 1500)
        myform.MSHFlexGrid1.set_ColWidth(6, 1200)
        myform.MSHFlexGrid1.set_ColWidth(7, 1500)
        myform.MSHFlexGrid1.set_ColWidth(8, 1200)
        myform.MSHFlexGrid1.set_ColWidth(9, 1500)
        myform.MSHFlexGrid1.set_ColWidth(10, 1500)
        myform.MSHFlexGrid1.set_ColWidth(11, 1500)
        myform.MSHFlexGrid1.set_ColWidth(12, 1500)
        myform.MSHFlexGrid1.set_ColWidth(13, 1500)
        myform.MSHFlexGrid1.set_ColWidth(14, 1500)
        myform.MSHFlexGrid1.set_ColWidth(15, 1500)
        myform.MSHFlexGrid1.set_ColWidth(16, 1500)
        myform.MSHFlexGrid1.set_ColWidth(17, 1500)
        myform.MSHFlexGrid1.set_ColWidth(18, 1200)
        myform.MSHFlexGrid1.set_ColWidth(19, 1200)
        myform.MSHFlexGrid1.set_ColWidth(20, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
        myform.MSHFlexGrid1.set_ColAlignment(3, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 7)
        myform.MSHFlexGrid1.set_ColAlignment(4, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 7)
        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 7)
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 7)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(7, 7)
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(8, 7)
        myform.MSHFlexGrid1.set_ColAlignment(9, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(9, 7)
        myform.MSHFlexGrid1.set_ColAlignment(10, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(10, 7)
        myform.MSHFlexGrid1.set_ColAlignment(11, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(11, 7)
        myform.MSHFlexGrid1.set_ColAlignment(12, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(12, 7)
        myform.MSHFlexGrid1.set_ColAlignment(13, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(13, 7)
        myform.MSHFlexGrid1.set_ColAlignment(14, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(14, 7)
        myform.MSHFlexGrid1.set_ColAlignment(15, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(15, 7)
        myform.MSHFlexGrid1.set_ColAlignment(16, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(16, 7)
        myform.MSHFlexGrid1.set_ColAlignment(17, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(17, 7)
        myform.MSHFlexGrid1.set_ColAlignment(18, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(18, 7)
        myform.MSHFlexGrid1.set_ColAlignment(19, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(19, 7)
        myform.MSHFlexGrid1.set_ColAlignment(20, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(20, 7)
        n = n + 1
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        JK_Modprogress.JK_CloseProgressbar()
        ' The log gets the form caption and up to 200 characters of the heading text.
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        cn.Close() : rs = Nothing : GC.Collect()
    End Sub
End Class
