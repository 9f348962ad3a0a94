Imports RalbeNix.ReportTables
Imports RalbeNix.ReportSelection
Imports RalbeNix.clsPmsErrorLog

Partial Public Class ReportEssNet


    ''' <summary>
    ''' Fills myform.MSHFlexGrid1 with one row per product, then adds a totals row. qtype picks the
    ''' stock quantity filter. schless = 1 adds the actual-rate columns to the query. letterformat =
    ''' 0 shows the form, and any other value hides it.
    ''' </summary>
    Public Sub StockStatusEvaluationWithOutBatch_G08022020(ByVal myform As Object, ByVal constring As String, ByVal qtype As Integer, ByVal schless As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' A failing statement is skipped and execution continues with the next one, so later steps
        ' run even when an earlier one failed, except that a failure to open the connection or the
        ' report query shows its error and stops the report.
        On Error Resume Next
        Dim i As Object
        Dim e As New clsPmsErrorLog
        Dim MyConn As New ADODB.Connection
        MyConn.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If
        Dim Csr_Pro, Qstr, L_Update_Text, query As String
        Dim Ad_Dw3, Ad_Dw11, Ad_Dw7, Ad_Dw9, Ad_Dw15, Ad_Dw13, Ad_Dw5, Ad_Dw17 As Double
        Dim K, R_S_Ba As String
        Dim TPRMAN As String
        Dim procid, E_No, j, Ye_Rows As Integer
        Dim L_Count As Long
        Dim rslocal, rsRep As New ADODB.Recordset

        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Text = "||Stock Evaluation All WithoutBatch||"
        myform.Label3.Text = "All Without Batch Wise, Stock Evaluation As On : " & Format(Now.Date, "dd/MM/yy")
        j = 0
        Qstr = "SELECT decimalupto FROM parameter"
        rsRep = Nothing
        rsRep = New ADODB.Recordset
        rsRep.Open(Qstr, MyConn, ADODB.CursorTypeEnum.adOpenStatic)
        ' The leading comma lets this be spliced in as the second argument of FORMAT. The default
        ' shows 2 or 3 decimals. decimalupto values 2, 3 and 4 fix the count, and any other value
        ' keeps the default.
        Csr_Pro = ",'########0.00#'"
        If rsRep.RecordCount > 0 Then
            ' Only the first parameter row is read.
            If rsRep.Fields("decimalupto").Value = 4 Then
                Csr_Pro = ",'########0.0000'"
            ElseIf rsRep.Fields("decimalupto").Value = 3 Then
                Csr_Pro = ",'########0.000'"
            ElseIf rsRep.Fields("decimalupto").Value = 2 Then
                Csr_Pro = ",'########0.00'"
            End If
        End If
        If IsNothing(rsRep) = False Then
            If rsRep.State = 1 Then rsRep.Close()
            rsRep = Nothing
        End If

        ' qtype 6, 7 or any value outside 1 to 7 leaves K empty, so every product is listed.
        If qtype = 7 Then
            K = ""
        ElseIf qtype = 6 Then
            K = ""
        ElseIf qtype = 5 Then
            ' With the LEFT JOIN, a product without stock rows sums to NULL. No HAVING comparison
            ' holds for NULL, so such products appear only when no filter is applied.
            K = " HAVING sum(STOCK.quantity) >=0 "
        ElseIf qtype = 4 Then
            K = " HAVING sum(STOCK.quantity) >0 "
        ElseIf qtype = 3 Then
            K = " HAVING sum(STOCK.quantity) <=0 "
        ElseIf qtype = 2 Then
            K = " HAVING sum(STOCK.quantity) <0 "
        ElseIf qtype = 1 Then
            K = " HAVING sum(STOCK.quantity) =0 "
        End If

        If schless = 1 Then
            ' Every column is a formatted string, so the grid receives ready text. The derived
            ' numbers are used by column index: QTY is 3, the EVAL columns are the odd ones 5 to
            ' 17, CASES is 18 and NOOFCASE is 24. Each EVAL is the highest rate times the summed
            ' quantity, so a rate of 12.5 and a quantity of 4 gives "50.00". When the highest
            ' actual rate is above 0 it replaces the purchase rate.
            query = "SELECT PNAME as [PRODUCT NAME],PNO,[GROUP NAME],FORMAT(QTY,'##########0.00') AS QTY,FORMAT([PUR RT]" & Csr_Pro & ") AS [PUR RATE],FORMAT([PUR RT]*[PUR QTY],'########0.00') AS [PUR EVAL],FORMAT([SALE RT]" & Csr_Pro & ") AS [SALE RATE],FORMAT([SALE RT]*[SALE QTY],'########0.00') AS [SALE EVAL],FORMAT(MRP" & Csr_Pro & ") AS MRP,FORMAT(MRP*[MRP QTY],'########0.00') AS [MRP EVAL],FORMAT([NET RT]" & Csr_Pro & ") AS [NET RATE],FORMAT([NET RT]*[NET QTY],'########0.00') AS [NET EVAL],FORMAT([TRADE RT]" & Csr_Pro & ") AS [TRADE RATE],FORMAT([TRADE RT]*[TRADE QTY],'########0.00') AS [TRADE EVAL],FORMAT([MSR RT]" & Csr_Pro & ") AS [MSR RATE],FORMAT([MSR RT]*[MSR QTY],'########0.00') AS [MSR EVAL],FORMAT([INST RT] " & Csr_Pro & ")AS [INST RATE],FORMAT([INST RT]*[INST QTY],'########0.00') AS [INST EVAL],CASES,SCHEME, FORMAT([DIS]" & Csr_Pro & ") AS [DISC],FORMAT([ACTUAL RT]" & Csr_Pro & ") AS [ACTUAL RATE],FORMAT([ACTUAL RT]*[ACTUAL QTY],'########0.00') AS [ACTUAL EVAL],TYPE1,NOOFCASE " & _
            " FROM (SELECT PRODUCT.pno1 AS PNO, PRODUCT.PNAME AS PNAME,product.groupname AS [GROUP NAME], " & _
            " sum(STOCK.quantity) AS QTY,iif(max(STOCK.Actualrate) > 0, max(STOCK.Actualrate),max(STOCK.purchaserate)) AS [PUR RT],sum(quantity) AS [PUR QTY]," & _
            " max(STOCK.salerate) AS [SALE RT], sum(quantity) AS [SALE QTY], " & _
            " max(STOCK.mrp) AS MRP, sum(quantity) AS [MRP QTY]," & _
            " max(STOCK.netrate) AS [NET RT], sum(quantity) AS [NET QTY]," & _
            " max(STOCK.traderate) AS [TRADE RT], sum(quantity) AS [TRADE QTY]," & _
            " max(STOCK.msrrate) AS [MSR RT], sum(quantity) AS [MSR QTY], " & _
            " max(STOCK.instrate) AS [INST RT], sum(quantity) AS [INST QTY],'' AS CASES,max(stock.scheme) as SCHEME,FORMAT(max(stock.discount),'####0.0') as DIS,max(STOCK.Actualrate) AS [ACTUAL RT], sum(quantity) AS [ACTUAL QTY], 1 AS TYPE1,PRODUCT.noofcase AS NOOFCASE " & _
            " FROM  product LEFT JOIN stock " & _
            " ON PRODUCT.PNO1=STOCK.PNO1 GROUP BY PRODUCT.pno1, PRODUCT.PNAME,product.groupname,PRODUCT.noofcase " & _
            K & " ORDER BY PRODUCT.PNAME) AS DD " & _
            " ORDER BY PNAME "
        Else
            ' This query has no ACTUAL columns, so NOOFCASE moves to index 22. Keep it in step
            ' with the CaseConv call below.
            query = "SELECT PNAME as [PRODUCT NAME], PNO,[GROUP NAME],FORMAT(QTY,'##########0.00') AS QTY,FORMAT([PUR RT]" & Csr_Pro & ") AS [PUR RATE],FORMAT([PUR RT]*[PUR QTY],'########0.00') AS [PUR EVAL],FORMAT([SALE RT]" & Csr_Pro & ") AS [SALE RATE],FORMAT([SALE RT]*[SALE QTY],'########0.00') AS [SALE EVAL],FORMAT(MRP" & Csr_Pro & ") AS MRP,FORMAT(MRP*[MRP QTY],'########0.00') AS [MRP EVAL],FORMAT([NET RT]" & Csr_Pro & ") AS [NET RATE],FORMAT([NET RT]*[NET QTY],'########0.00') AS [NET EVAL],FORMAT([TRADE RT]" & Csr_Pro & ") AS [TRADE RATE],FORMAT([TRADE RT]*[TRADE QTY],'########0.00') AS [TRADE EVAL],FORMAT([MSR RT]" & Csr_Pro & ") AS [MSR RATE],FORMAT([MSR RT]*[MSR QTY],'########0.00') AS [MSR EVAL],FORMAT([INST RT] " & Csr_Pro & ")AS [INST RATE],FORMAT([INST RT]*[INST QTY],'########0.00') AS [INST EVAL],CASES,SCHEME,FORMAT([DIS] " & Csr_Pro & ") AS [DISC],TYPE1,NOOFCASE " & _
            " FROM (SELECT PRODUCT.pno1 AS PNO, PRODUCT.PNAME AS PNAME,product.groupname AS [GROUP NAME], " & _
            " sum(STOCK.quantity) AS QTY,max(STOCK.purchaserate) AS [PUR RT], sum(quantity) AS [PUR QTY]," & _
            " max(STOCK.salerate) AS [SALE RT], sum(quantity) AS [SALE QTY], " & _
            " max(STOCK.mrp) AS MRP, sum(quantity) AS [MRP QTY]," & _
            " max(STOCK.netrate) AS [NET RT], sum(quantity) AS [NET QTY]," & _
            " max(STOCK.traderate) AS [TRADE RT], sum(quantity) AS [TRADE QTY]," & _
            " max(STOCK.msrrate) AS [MSR RT], sum(quantity) AS [MSR QTY], " & _
            " max(STOCK.instrate) AS [INST RT], sum(quantity) AS [INST QTY],'' AS CASES,max(stock.scheme) as SCHEME,FORMAT(max(stock.discount),'####0.0') as DIS, 1 AS TYPE1,PRODUCT.noofcase AS NOOFCASE " & _
            " FROM  product LEFT JOIN stock " & _
            " ON PRODUCT.PNO1=STOCK.PNO1 GROUP BY PRODUCT.pno1, PRODUCT.PNAME,product.groupname,PRODUCT.noofcase " & _
            K & " ORDER BY PRODUCT.PNAME) AS DD " & _
            " ORDER BY PNAME "

        End If

        rsRep = Nothing
        rsRep = New ADODB.Recordset
        Err.Clear()
        rsRep.Open(query, MyConn, ADODB.CursorTypeEnum.adOpenStatic)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            MyConn.Close()
            Exit Sub
        End If
        If rsRep.RecordCount > 0 Then


            ' Right after Open, the cursor is on the first record, so this is 1 and the progress
            ' window is opened below.
            E_No = rsRep.AbsolutePosition
            L_Count = E_No

            L_Update_Text = "Stock Evaluation All Without Batchwise "
            If Val(L_Count) = 1 Then
                procid = pmsSetProcess("Please Wait !!! Preparing Report.....", L_Update_Text)
            Else
                If pmsProcessStatus(procid, "") = True Then Exit Sub
            End If

            R_S_Ba = "Gathering Information....."
            ' This leaves the header plus one row to fill. Each record fills row j and then adds a
            ' row, so N records leave N + 2 rows with the last one empty.
            myform.MSHFlexGrid1.rows = 2
            myform.MSHFlexGrid1.set_Cols(rsRep.Fields.Count)
            For j = 0 To rsRep.Fields.Count - 1
                myform.MSHFlexGrid1.set_TextMatrix(0, j, rsRep.Fields(j).Name)
            Next
            j = 1

            Do While Not rsRep.EOF
                For i = 0 To rsRep.Fields.Count - 1
                    ' NULL fields are skipped, so those cells keep whatever text they already had.
                    If IsDBNull(rsRep.Fields(i).Value) = False Then
                        myform.MSHFlexGrid1.set_TextMatrix(j, i, rsRep.Fields(i).Value)

                    End If
                Next
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                j = j + 1
                rsRep.MoveNext()
            Loop
        End If
        myform.MSHFlexGrid1.Fixedrows = 1
        ' This includes the trailing empty row, where Val("") is 0, so the sums are unaffected.
        ' When the loop exits, j equals the old row count, which is the index of the row added
        ' next.
        For j = 1 To myform.MSHFlexGrid1.Rows - 1
            TPRMAN = ""
            If schless = 1 Then
                TPRMAN = CaseConv(Val(myform.MSHFlexGrid1.get_TextMatrix(j, 24)), Val(myform.MSHFlexGrid1.get_TextMatrix(j, 3)), 0)
            Else
                TPRMAN = CaseConv(Val(myform.MSHFlexGrid1.get_TextMatrix(j, 22)), Val(myform.MSHFlexGrid1.get_TextMatrix(j, 3)), 0)
            End If
            myform.MSHFlexGrid1.set_TextMatrix(j, 18, TPRMAN)


            ' Val reads the text up to the first character that is not part of a number. "1234.50"
            ' gives 1234.5. The formats here use no thousands separator, so the whole value is
            ' read.
            Ad_Dw3 = Ad_Dw3 + Val(myform.MSHFlexGrid1.get_TextMatrix(j, 3))
            Ad_Dw5 = Ad_Dw5 + Val(myform.MSHFlexGrid1.get_TextMatrix(j, 5))
            Ad_Dw7 = Ad_Dw7 + Val(myform.MSHFlexGrid1.get_TextMatrix(j, 7))
            Ad_Dw9 = Ad_Dw9 + Val(myform.MSHFlexGrid1.get_TextMatrix(j, 9))
            Ad_Dw11 = Ad_Dw11 + Val(myform.MSHFlexGrid1.get_TextMatrix(j, 11))
            Ad_Dw13 = Ad_Dw13 + Val(myform.MSHFlexGrid1.get_TextMatrix(j, 13))
            Ad_Dw15 = Ad_Dw15 + Val(myform.MSHFlexGrid1.get_TextMatrix(j, 15))
            Ad_Dw17 = Ad_Dw17 + Val(myform.MSHFlexGrid1.get_TextMatrix(j, 17))
        Next j
        ' With 3 records the rows are 0 header, 1 to 3 data and 4 empty. The loop ends with j = 5,
        ' so the totals go in new row 5 and row 4 holds no record data.
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        ' RecordCount must be read here, before rsRep is closed just below.
        myform.MSHFlexGrid1.set_TextMatrix(j, 1, "TOTAL : " & CStr(Val(rsRep.RecordCount)))

        If IsNothing(rsRep) = False Then
            If rsRep.State = 1 Then rsRep.Close()
            rsRep = Nothing
        End If

        If schless = 1 Then
            ' Both branches leave 21 columns (0 to 20). The trimmed columns are the trailing
            ' ACTUAL, TYPE1 and NOOFCASE fields, which are already read, and the width and
            ' alignment blocks below assume exactly 0 to 20.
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

        ' The totals are written after the column trim. Columns 3 to 17 survive in both modes. The
        ' quantity total is written unformatted.
        myform.MSHFlexGrid1.set_TextMatrix(j, 3, Ad_Dw3)
        myform.MSHFlexGrid1.set_TextMatrix(j, 5, Format(Ad_Dw5, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(j, 7, Format(Ad_Dw7, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(j, 9, Format(Ad_Dw9, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(j, 11, Format(Ad_Dw11, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(j, 13, Format(Ad_Dw13, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(j, 15, Format(Ad_Dw15, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(j, 17, Format(Ad_Dw17, "########0.00"))
        Ye_Rows = j
        ' With 21 columns this colours columns 1, 3, ..., 17 of the totals row. That covers the
        ' TOTAL label and the quantity and EVAL totals.
        For j = 1 To myform.MSHFlexGrid1.get_Cols() - 3 Step 2

            myform.MSHFlexGrid1.Row = Ye_Rows
            myform.MSHFlexGrid1.Col = j
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        Next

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
        ' This adds one more row after the totals row.
        j = j + 1
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1



        pmsCloseProcess(procid)
        ' Only the first 200 characters of the label are logged.
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        MyConn.Close()
        rsRep = Nothing
        GC.Collect()

    End Sub

End Class
