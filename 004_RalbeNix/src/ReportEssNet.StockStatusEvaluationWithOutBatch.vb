Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic

Partial Public Class ReportEssNet
    Public Sub StockStatusEvaluationWithOutBatch(ByVal myform As Object, ByVal constring As String, ByVal qtype As Integer, ByVal schless As Integer, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal USEMULTIUNITVARIETY As Boolean, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Every failing statement is skipped and execution continues, except that a failed
        ' connection open or report query is reported and ends the method.
        On Error Resume Next

        Dim errlog As New clsPmsErrorLog

        Dim cnt As Integer
        Dim sratech As Double

        Dim dbqty, dbrpur, dbrsale, dbrntp, dbctpr, dbnqty, dbrmrp As Double

        Dim qry1, qry2 As String

        Dim j

        Dim dbTotalActualQty As Double

        Dim str As String, j1 As Integer

        Dim cn1 As New Connection
        Err.Clear()
        cn1.Open(constring)
        If Err.Number <> 0 Then
            VB.MsgBox(Err.Description)
            Exit Sub
        End If
        Dim sql As String
        Dim rs3 As New Recordset
        Dim rs4 As New Recordset
        cnt = 0
        sql = "SELECT decimalupto FROM parameter"
        rs3 = Nothing
        rs3 = New ADODB.Recordset
        rs3.Open(sql, cn1, CursorTypeEnum.adOpenStatic)

        Dim decimal_qty As String
        ' The leading comma lets this string be spliced in as FORMAT's second argument inside the
        ' SQL. Only rate columns follow decimalupto; QTY and EVAL columns always show two
        ' decimals. The default shows two or three decimals, as the third digit is optional.
        decimal_qty = ",'########0.00#'"
        If rs3.RecordCount > 0 Then
            If rs3.Fields("decimalupto").Value = 4 Then
                decimal_qty = ",'########0.0000'"
            ElseIf rs3.Fields("decimalupto").Value = 3 Then
                decimal_qty = ",'########0.000'"
            ElseIf rs3.Fields("decimalupto").Value = 2 Then
                decimal_qty = ",'########0.00'"
            End If
        End If

        If Not IsNothing(rs3) Then
            If rs3.State = 1 Then rs3.Close()
            rs3 = Nothing
        End If

        ' Any HAVING filter drops products with no stock rows, since the LEFT JOIN gives them a
        ' NULL sum that fails every comparison, including =0. Types 6 and 7 list every product, as
        ' does any other value, where qry1 stays Nothing and concatenates as an empty string.
        If qtype = 7 Then
            qry1 = ""

        ElseIf qtype = 6 Then
            qry1 = ""

        ElseIf qtype = 5 Then
            qry1 = " HAVING sum(STOCK.quantity) >=0 "

        ElseIf qtype = 4 Then
            qry1 = " HAVING sum(STOCK.quantity) >0 "

        ElseIf qtype = 3 Then
            qry1 = " HAVING sum(STOCK.quantity) <=0 "

        ElseIf qtype = 2 Then
            qry1 = " HAVING sum(STOCK.quantity) <0 "

        ElseIf qtype = 1 Then
            qry1 = " HAVING sum(STOCK.quantity) =0 "

        End If
        JK_ShowProgressbar("All Without Batch Wise, Stock Evaluation ", "Preparing...",
                                   myform, 0, 0, "")
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, System.Drawing.FontStyle.Bold)
        myform.Text = "||Stock Evaluation All WithoutBatch||"
        myform.Label3.Text = "All Without Batch Wise, Stock Evaluation As On : " & VB.Format(Now.Date, "dd/MM/yy")
        If schless = 1 Then
            ' Each rate is the MAX over all stock rows of a product, and each EVAL is that rate
            ' times the summed quantity. For example, 10 units at 5 and 20 at 6 give PUR EVAL 30 ×
            ' 6 = 180. Here PUR RT takes the highest actual rate when that is above zero,
            ' otherwise the highest purchase rate.
            qry2 = "SELECT PNAME as [PRODUCT NAME],PNO,[GROUP NAME]," &
                   "FORMAT(QTY,'##########0.00') AS QTY,FORMAT([PUR RT]" & decimal_qty & ") AS [PUR RATE]," &
                 "FORMAT([PUR RT]*[PUR QTY],'########0.00') AS [PUR EVAL]," &
                    "FORMAT([SALE RT]" & decimal_qty & ") AS [SALE RATE]," &
                    "FORMAT([SALE RT]*[SALE QTY],'########0.00') AS [SALE EVAL]," &
                    "FORMAT(MRP" & decimal_qty & ") AS MRP,FORMAT(MRP*[MRP QTY],'########0.00') AS [MRP EVAL]," &
                    "FORMAT([NET RT]" & decimal_qty & ") AS [NET RATE]," &
                    "FORMAT([NET RT]*[NET QTY],'########0.00') AS [NET EVAL]," &
                    "FORMAT([TRADE RT]" & decimal_qty & ") AS [TRADE RATE]," &
                    "FORMAT([TRADE RT]*[TRADE QTY],'########0.00') AS [TRADE EVAL]," &
                    "FORMAT([MSR RT]" & decimal_qty & ") AS [MSR RATE]," &
                    "FORMAT([MSR RT]*[MSR QTY],'########0.00') AS [MSR EVAL]," &
                    "FORMAT([INST RT] " & decimal_qty & ")AS [INST RATE]," &
                    "FORMAT([INST RT]*[INST QTY],'########0.00') AS [INST EVAL],CASES,SCHEME," &
                    " FORMAT([DIS]" & decimal_qty & ") AS [DISC]," &
                    "FORMAT([ACTUAL RT]" & decimal_qty & ") AS [ACTUAL RATE]," &
                    "FORMAT([ACTUAL RT]*[ACTUAL QTY],'########0.00') AS [ACTUAL EVAL],TYPE1,NOOFCASE " &
                    " FROM (SELECT PRODUCT.pno1 AS PNO, PRODUCT.PNAME AS PNAME,product.groupname AS [GROUP NAME]," &
          "  sum(STOCK.quantity) AS QTY,iif(max(STOCK.Actualrate) > 0, max(STOCK.Actualrate),max(STOCK.purchaserate)) AS [PUR RT]," &
          "sum(quantity) AS [PUR QTY], max(STOCK.salerate) AS [SALE RT], sum(quantity) AS [SALE QTY], " &
          " max(STOCK.mrp) AS MRP, sum(quantity) AS [MRP QTY], max(STOCK.netrate) AS [NET RT], " &
          "sum(quantity) AS [NET QTY], max(STOCK.traderate) AS [TRADE RT], sum(quantity) AS [TRADE QTY], " &
          "max(STOCK.msrrate) AS [MSR RT], sum(quantity) AS [MSR QTY], " &
          " max(STOCK.instrate) AS [INST RT], sum(quantity) AS [INST QTY],'' AS CASES,max(stock.scheme) as SCHEME," &
          "FORMAT(max(stock.discount),'####0.0') as DIS,max(STOCK.Actualrate) AS [ACTUAL RT], sum(quantity) AS [ACTUAL QTY], 1 AS TYPE1," &
          "PRODUCT.noofcase AS NOOFCASE " &
          " FROM  product LEFT JOIN stock " &
          " ON PRODUCT.PNO1=STOCK.PNO1 GROUP BY PRODUCT.pno1, PRODUCT.PNAME,product.groupname,PRODUCT.noofcase " &
          qry1 & " ORDER BY PRODUCT.PNAME) AS DD  ORDER BY PNAME "
        Else
            ' Same layout without ACTUAL RATE and ACTUAL EVAL, so NOOFCASE ends two columns
            ' earlier. PUR RT is always the highest purchase rate.
            qry2 = "SELECT PNAME as [PRODUCT NAME], PNO,[GROUP NAME]," &
                 "FORMAT(QTY,'##########0.00') AS QTY,FORMAT([PUR RT]" & decimal_qty & ") AS [PUR RATE]," &
                 "FORMAT([PUR RT]*[PUR QTY],'########0.00') AS [PUR EVAL]," &
                    "FORMAT([SALE RT]" & decimal_qty & ") AS [SALE RATE]," &
                    "FORMAT([SALE RT]*[SALE QTY],'########0.00') AS [SALE EVAL]," &
                    "FORMAT(MRP" & decimal_qty & ") AS MRP,FORMAT(MRP*[MRP QTY],'########0.00') AS [MRP EVAL]," &
                    "FORMAT([NET RT]" & decimal_qty & ") AS [NET RATE]," &
                    "FORMAT([NET RT]*[NET QTY],'########0.00') AS [NET EVAL]," &
                    "FORMAT([TRADE RT]" & decimal_qty & ") AS [TRADE RATE]," &
                    "FORMAT([TRADE RT]*[TRADE QTY],'########0.00') AS [TRADE EVAL]," &
                    "FORMAT([MSR RT]" & decimal_qty & ") AS [MSR RATE]," &
                    "FORMAT([MSR RT]*[MSR QTY],'########0.00') AS [MSR EVAL]," &
                    "FORMAT([INST RT] " & decimal_qty & ")AS [INST RATE]," &
                    "FORMAT([INST RT]*[INST QTY],'########0.00') AS [INST EVAL],CASES,SCHEME," &
                    "FORMAT([DIS] " & decimal_qty & ") AS [DISC],TYPE1,NOOFCASE " &
                    " FROM (SELECT PRODUCT.pno1 AS PNO, PRODUCT.PNAME AS PNAME," &
                    "product.groupname AS [GROUP NAME]," &
          "  sum(STOCK.quantity) AS QTY,max(STOCK.purchaserate) AS [PUR RT], sum(quantity) AS [PUR QTY], max(STOCK.salerate) AS [SALE RT], sum(quantity) AS [SALE QTY], " &
          " max(STOCK.mrp) AS MRP, sum(quantity) AS [MRP QTY], max(STOCK.netrate) AS [NET RT], " &
          "sum(quantity) AS [NET QTY], max(STOCK.traderate) AS [TRADE RT], sum(quantity) AS [TRADE QTY], " &
          "max(STOCK.msrrate) AS [MSR RT], sum(quantity) AS [MSR QTY], " &
          " max(STOCK.instrate) AS [INST RT], sum(quantity) AS [INST QTY],'' AS CASES,max(stock.scheme) as SCHEME," &
          "FORMAT(max(stock.discount),'####0.0') as DIS," &
          " 1 AS TYPE1," &
          "PRODUCT.noofcase AS NOOFCASE " &
          " FROM  product LEFT JOIN stock " &
          " ON PRODUCT.PNO1=STOCK.PNO1 GROUP BY PRODUCT.pno1, PRODUCT.PNAME,product.groupname,PRODUCT.noofcase " &
          qry1 & " ORDER BY PRODUCT.PNAME) AS DD  ORDER BY PNAME "
        End If
        ' A True result releases the recordset, connection and progress bar and ends the method.
        ' The same check runs before the query, for each record and for each totals row.
        If JK_ReSetProgressbar(" All Without Batch Wise, Stock Evaluation ", "Preparing...",
                               0, 0, "", -1) = True Then
            CloseRecordsetsAndConnection(cn1, rs3)
            Exit Sub
        End If
        rs3 = Nothing
        rs3 = New ADODB.Recordset
        Err.Clear()
        rs3.Open(qry2, cn1, CursorTypeEnum.adOpenStatic)
        If Err.Number <> 0 Then
            VB.MsgBox(Err.Description)
            JK_CloseProgressbar()
            CloseRecordsetsAndConnection(cn1, rs3)
            Exit Sub
        End If

        If rs3.RecordCount > 0 Then
            If JK_ReSetProgressbar(" All Without Batch Wise, Stock Evaluation ", "Preparing...",
                   0, 0, "", -1) = True Then
                CloseRecordsetsAndConnection(cn1, rs3)
                Exit Sub
            End If
            ' Row 0 takes the field names, and each record then appends one row, so N records
            ' leave N + 2 rows with the last one empty.
            myform.MSHFlexGrid1.rows = 2
            myform.MSHFlexGrid1.set_Cols(rs3.Fields.Count)


            For cnt = 0 To rs3.Fields.Count - 1
                myform.MSHFlexGrid1.set_TextMatrix(0, cnt, rs3.Fields.Item(cnt).Name)
            Next

            cnt = 1
            Do While rs3.EOF = False

                For j = 0 To rs3.Fields.Count - 1
                    ' Null fields leave the cell blank, which Val later reads as 0.
                    If IsDBNull(rs3.Fields.Item(j).Value) = False Then
                        myform.MSHFlexGrid1.set_TextMatrix(cnt, j, rs3.Fields.Item(j).Value)
                    End If
                Next
                If JK_ReSetProgressbar(" All Without Batch Wise, Stock Evaluation ", "Preparing...",
                       0, 0, "", -1) = True Then
                    CloseRecordsetsAndConnection(cn1, rs3)
                    Exit Sub
                End If
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                cnt = cnt + 1
                rs3.MoveNext()
            Loop
            ' The form is shown or hidden only when the query returned rows.
            If letterformat = 0 Then
                myform.Show()
            Else
                myform.Hide()
            End If

        End If
        myform.MSHFlexGrid1.Fixedrows = 1
        ' This must run before the column drop below, which removes NOOFCASE. It also visits the
        ' empty row left after the last record, which adds zero to every total.
        For cnt = 1 To myform.MSHFlexGrid1.Rows - 1
            With myform
                str = ""
                If schless = 1 Then
                    ' Column 24 is NOOFCASE when schless is 1, because that query returns 25
                    ' columns. The other query returns 23, so NOOFCASE sits at 22 there. Changing
                    ' either SELECT list shifts these indices.
                    sratech = Val(.MSHFlexGrid1.get_TextMatrix(cnt, 24))
                    str = CaseConv(sratech, Val(.MSHFlexGrid1.get_TextMatrix(cnt, 3)), 0)
                Else
                    sratech = Val(.MSHFlexGrid1.get_TextMatrix(cnt, 22))
                    str = CaseConv(sratech, Val(.MSHFlexGrid1.get_TextMatrix(cnt, 3)), 0)
                End If
                ' Column 18 is the empty CASES placeholder from the query, filled from the case
                ' size and the quantity.
                .MSHFlexGrid1.set_TextMatrix(cnt, 18, str)

                dbTotalActualQty = dbTotalActualQty + Val(.MSHFlexGrid1.get_TextMatrix(cnt, 3))
                ' Despite their names these accumulators sum the evaluation columns: 5 PUR EVAL, 7
                ' SALE EVAL, 9 MRP EVAL, 11 NET EVAL, 13 TRADE EVAL, 15 MSR EVAL and 17 INST EVAL.
                ' Column 3 is the quantity.
                dbqty = dbqty + Val(.MSHFlexGrid1.get_TextMatrix(cnt, 5))
                dbrpur = dbrpur + Val(.MSHFlexGrid1.get_TextMatrix(cnt, 7))
                dbrsale = dbrsale + Val(.MSHFlexGrid1.get_TextMatrix(cnt, 9))
                dbrntp = dbrntp + Val(.MSHFlexGrid1.get_TextMatrix(cnt, 11))
                dbctpr = dbctpr + Val(.MSHFlexGrid1.get_TextMatrix(cnt, 13))
                dbnqty = dbnqty + Val(.MSHFlexGrid1.get_TextMatrix(cnt, 15))
                dbrmrp = dbrmrp + Val(.MSHFlexGrid1.get_TextMatrix(cnt, 17))
            End With
            If JK_ReSetProgressbar(" All Without Batch Wise, Stock Evaluation ", "Preparing...",
                                   0, 0, "", -1) = True Then
                CloseRecordsetsAndConnection(cn1, rs3)
                Exit Sub
            End If
        Next

        ' After the loop cnt equals the previous Rows value, so the row added here becomes the
        ' totals row. The empty trailing row stays between the data and the totals.
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

        ' RecordCount is read here because rs3 is closed and released just below.
        myform.MSHFlexGrid1.set_TextMatrix(cnt, 1, "TOTAL : " & VB.Val(rs3.RecordCount))


        If Not IsNothing(rs3) Then
            If rs3.State = 1 Then rs3.Close()
            rs3 = Nothing
        End If
        If schless = 1 Then
            ' Both layouts end at 21 columns (0 to 20). Here 25 - 4 removes ACTUAL RATE, ACTUAL
            ' EVAL, TYPE1 and NOOFCASE, while 23 - 2 removes TYPE1 and NOOFCASE. The widths and
            ' alignments below assume exactly these 21.
            myform.MSHFlexGrid1.set_Cols(myform.MSHFlexGrid1.get_Cols() - 4)
            myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols() - 4, 1200)
            myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols() - 4, 7)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(myform.MSHFlexGrid1.get_Cols() - 4, 7)
        Else
            myform.MSHFlexGrid1.set_Cols(myform.MSHFlexGrid1.get_Cols() - 2)
            myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols() - 2, 1200)
            myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols() - 2, 7)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(myform.MSHFlexGrid1.get_Cols() - 2, 7)
        End If
        ' The quantity total is written unformatted, while the evaluation totals are fixed at two
        ' decimals.
        myform.MSHFlexGrid1.set_TextMatrix(cnt, 3, dbTotalActualQty)

        myform.MSHFlexGrid1.set_TextMatrix(cnt, 5, Format(dbqty, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(cnt, 7, Format(dbrpur, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(cnt, 9, Format(dbrsale, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(cnt, 11, Format(dbrntp, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(cnt, 13, Format(dbctpr, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(cnt, 15, Format(dbnqty, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(cnt, 17, Format(dbrmrp, "########0.00"))
        ' j1 keeps the totals row because cnt is reused as the column index.
        j1 = cnt
        ' With 21 columns this visits 1, 3, ..., 17, highlighting the TOTAL label, the quantity
        ' total and every evaluation total.
        For cnt = 1 To myform.MSHFlexGrid1.get_Cols() - 3 Step 2
            myform.MSHFlexGrid1.Row = j1
            myform.MSHFlexGrid1.Col = cnt
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        Next

        ' Indices 0 to 20 cover exactly the columns left after the drop above.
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

        ' Alignment 1 is left-centre for the text columns, and 7 is right-centre for the numeric
        ' ones.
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

        ' Adds one more empty row below the totals.
        cnt = cnt + 1
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1


        JK_CloseProgressbar()
        ' Mid keeps at most the first 200 characters of the heading for the log.
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        cn1.Close()
        rs3 = Nothing
        System.GC.Collect()
    End Sub


End Class
