Partial Public Class ReportEssNet

    Public Sub StockStatusAll(ByVal myform As Object, ByVal constring As String, ByVal cdt1 As DateTime, ByVal cdt2 As DateTime, ByVal ttype As Object, ByVal LoginOperator As String)
        ' Every runtime error is skipped and the next statement runs, so a failed query or missing
        ' field leaves cells blank or stale instead of stopping the report.
        On Error Resume Next
        Dim t As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim tsqty As Double
        Dim i, sa As String
        Dim tmrp, tstot, tqty, sbatch, stot As Double
        Dim cqty, bqty, ccqty, pqty As Double
        Dim i3, i4, cn1, j As Integer
        Dim rs, rs1, stockrs, rs2, stockrs1 As New ADODB.Recordset
        With myform
            .Label3.Font = New System.Drawing.Font(.Label3.Font.name.ToString(), .Label3.Font.size, FontStyle.Bold)
            .text = "||Stock Report, Batch Wise All||"
            .Label3.text = "Stock In Hand Report For All Product As On : " & Format(Today, "dd/MM/yy")
            .Show()
        End With

        stockrs = Nothing
        stockrs = New ADODB.Recordset
        stockrs.Open("select count(*) as pq from  stock  where quantity>0", cn, ADODB.CursorTypeEnum.adOpenStatic)

        rs2 = Nothing
        rs2 = New ADODB.Recordset
        rs2.Open("select * from parameter", cn, ADODB.CursorTypeEnum.adOpenStatic)
        ' Only products of type G, blank or NULL with positive stock are listed. The pname,
        ' pno1, expdate order is what the per-product subtotal grouping depends on.
        i = "select stock.pno1,stock.quantity,stock.batchno,stock.mfgdate,stock.expdate,stock.MRP,product.pname,PRODUCT.PRODPACK from  stock inner join product on stock.pno1=product.pno1 where  (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and quantity>0 order by [pname] ,stock.pno1 ,[expdate]"

        stockrs = Nothing
        stockrs = New ADODB.Recordset
        stockrs.Open(i, cn, ADODB.CursorTypeEnum.adOpenStatic)
        cn1 = 0
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open("select SizeMaster.* from  SizeMaster ", cn, ADODB.CursorTypeEnum.adOpenStatic)
        tsqty = 0
        If rs.RecordCount > 0 Then
            tsqty = 15
        End If
        ' Slot 0 stays unused because headers are filled from index 1. The 15 extra slots are
        ' reserved only when SizeMaster has rows.
        Dim kk(9 + tsqty + 2) As Object
        j = 1
        kk(j) = "NO"
        j += 1
        kk(j) = "PRODUCT NAME"
        j += 1
        kk(j) = "GROUP NAME"
        j += 1
        ' The batch header comes from the parameter table's BatchPrintName, with "BATCH" as the
        ' fallback.
        If Not IsDBNull(rs2.Fields("BatchPrintName").Value) AndAlso rs2.Fields("BatchPrintName").Value <> "" Then
            kk(j) = rs2.Fields("BatchPrintName").Value
        Else
            kk(j) = "BATCH"
        End If
        j += 1
        ' The two date columns shift QTY and CASES from columns 4 and 5 to 6 and 7. Every later
        ' column index follows this flag.
        If rs2.Fields("useexpdate").Value = True Then
            kk(j) = "MFG DATE"
            j += 1
            kk(j) = "EXP DATE"
            j += 1
        Else

        End If
        kk(j) = "QTY"
        j += 1
        kk(j) = "CASES"
        j += 1
        kk(j) = "MRP"
        j += 1
        kk(j) = "HSN"
        If rs.RecordCount > 0 Then
            rs.MoveFirst()
            While rs.EOF = False
                j += 1
                kk(j) = rs.Fields("size").Value
                rs.MoveNext()
            End While
        End If

        ' One fixed header row plus one empty data row. Each processed row adds another, so row j
        ' is always the empty row waiting to be filled.
        myform.MSHFlexGrid1.rows = 2
        ' j is the index of the last header, so the column count equals the header count. Column n
        ' gets header kk(n + 1).
        myform.MSHFlexGrid1.set_cols(j)
        myform.MSHFlexGrid1.fixedrows = 1
        For cn1 = 0 To j - 1
            myform.MSHFlexGrid1.set_TextMatrix(0, cn1, kk(cn1 + 1))
        Next
        If rs2.Fields("useexpdate").Value = True Then
            myform.MSHFlexGrid1.set_ColWidth(0, 1000)
            myform.MSHFlexGrid1.set_ColWidth(1, 3000)
            myform.MSHFlexGrid1.set_ColWidth(2, 2000)
            myform.MSHFlexGrid1.set_ColWidth(3, 1500)
            myform.MSHFlexGrid1.set_ColWidth(4, 1500)
            myform.MSHFlexGrid1.set_ColWidth(5, 1500)
            myform.MSHFlexGrid1.set_ColWidth(6, 1500)
            myform.MSHFlexGrid1.set_ColWidth(7, 1500)
            ' Alignment 1 is left-centre and 7 is right-centre, so the quantity and case columns
            ' are right-aligned.
            myform.MSHFlexGrid1.set_ColAlignment(0, 1)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
            myform.MSHFlexGrid1.set_ColAlignment(1, 1)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
            myform.MSHFlexGrid1.set_ColAlignment(2, 1)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
            myform.MSHFlexGrid1.set_ColAlignment(3, 1)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
            myform.MSHFlexGrid1.set_ColAlignment(4, 1)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 1)
            myform.MSHFlexGrid1.set_ColAlignment(5, 1)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 1)
            myform.MSHFlexGrid1.set_ColAlignment(6, 7)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 7)
            myform.MSHFlexGrid1.set_ColAlignment(7, 7)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(7, 7)
        Else

            myform.MSHFlexGrid1.set_ColWidth(0, 1000)
            myform.MSHFlexGrid1.set_ColWidth(1, 3000)
            myform.MSHFlexGrid1.set_ColWidth(2, 2000)
            myform.MSHFlexGrid1.set_ColWidth(3, 1500)
            myform.MSHFlexGrid1.set_ColWidth(4, 1500)
            myform.MSHFlexGrid1.set_ColWidth(5, 1500)
            myform.MSHFlexGrid1.set_ColAlignment(0, 1)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
            myform.MSHFlexGrid1.set_ColAlignment(1, 1)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
            myform.MSHFlexGrid1.set_ColAlignment(2, 1)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
            myform.MSHFlexGrid1.set_ColAlignment(3, 1)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
            myform.MSHFlexGrid1.set_ColAlignment(4, 7)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 7)
            myform.MSHFlexGrid1.set_ColAlignment(5, 7)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 7)
        End If
        ' The last two columns are set right- and left-aligned respectively. Each row's MRP and
        ' pack text go to the MRP and HSN columns.
        myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_ColS - 2, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_ColS - 2, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(myform.MSHFlexGrid1.get_ColS - 2, 7)
        myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_ColS - 1, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_ColS - 1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(myform.MSHFlexGrid1.get_ColS - 1, 1)
        j = 1
        cn1 = 0

        JK_ShowProgressbar("Stock Report Batch Wise All", "Preparing...", myform, 0, 0, "")

        If stockrs.RecordCount > 0 Then
            stockrs.MoveFirst()
        End If

        tqty = 0
        bqty = 0
        tmrp = 0
        sbatch = 0
        ccqty = 0
        While stockrs.EOF = False

            ' A True result ends the report where it stands, with no subtotal, grand total or user
            ' log written.
            If JK_ReSetProgressbar("Stock Report Batch Wise All ", "Preparing...", 0, 0, "", -1) = True Then
                CloseRecordsetsAndConnection(cn, stockrs, rs, rs1, rs2, stockrs1)
                Exit Sub
            End If

            ' sbatch holds the pno1 of the previous row. Rows arrive ordered by pname then
            ' expdate, so a product's batches are consecutive. Only the first batch of each
            ' product writes NO, name and group and reloads rs1.
            If sbatch = stockrs.Fields("pno1").Value Then
                bqty += CDbl(Format(stockrs.Fields("quantity").Value / rs1.Fields("noofcase").Value, "########0.00"))

            Else

                ' Only ttype = 1 produces product subtotal rows. Any other value lists batches
                ' alone.
                If ttype = 1 Then
                    If rs2.Fields("useexpdate").Value = True Then
                        ' At a product change, the previous product gets a subtotal row only if it
                        ' had more than one batch row and is not the very first product. ccqty is
                        ' reset either way.
                        If sbatch <> 0 And ccqty > 1 Then
                            ccqty = 0
                            myform.MSHFlexGrid1.row = j
                            myform.MSHFlexGrid1.col = 3
                            myform.MSHFlexGrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(j, 3, "TOTAL : ")

                            myform.MSHFlexGrid1.row = j
                            myform.MSHFlexGrid1.col = 6
                            myform.MSHFlexGrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(j, 6, tmrp)
                            cqty = 0
                            ' rs1 still holds the previous product here, because it is reopened
                            ' only further down. The subtotal must be written before that reopen,
                            ' or it would use the new product's noofcase.
                            cqty = rs1.Fields("noofcase").Value
                            i = ""
                            i = CaseConv(cqty, tmrp, 0)
                            myform.MSHFlexGrid1.row = j
                            myform.MSHFlexGrid1.col = 7
                            myform.MSHFlexGrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(j, 7, i)


                            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
                            j += 1
                        Else
                            ccqty = 0
                        End If

                    Else
                        If sbatch <> 0 And ccqty > 1 Then
                            ccqty = 0

                            myform.MSHFlexGrid1.row = j
                            myform.MSHFlexGrid1.col = 2
                            myform.MSHFlexGrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(j, 2, "TOTAL : ")

                            myform.MSHFlexGrid1.row = j
                            myform.MSHFlexGrid1.col = 4
                            myform.MSHFlexGrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(j, 4, tmrp)
                            cqty = 0
                            cqty = rs1.Fields("noofcase").Value
                            i = ""
                            i = CaseConv(cqty, tmrp, 0)
                            myform.MSHFlexGrid1.row = j
                            myform.MSHFlexGrid1.col = 5
                            myform.MSHFlexGrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(j, 5, i)


                            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
                            j += 1
                        Else
                            ccqty = 0
                        End If
                    End If
                End If
                ' Despite its name, tmrp sums the quantities of the current product's batches. It
                ' starts again at zero for each product.
                tmrp = 0
                sbatch = stockrs.Fields("pno1").Value
                myform.MSHFlexGrid1.set_TextMatrix(j, 0, stockrs.Fields("pno1").Value)
                i = "select * from product where pno1 =" & stockrs.Fields("pno1").Value

                If Not IsNothing(rs1) AndAlso rs1.State = 1 Then rs1.Close()
                rs1 = Nothing
                rs1 = New ADODB.Recordset
                rs1.Open(i, cn, ADODB.CursorTypeEnum.adOpenStatic)
                If rs1.RecordCount > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(j, 1, rs1.Fields("pname").Value)
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(j, 1, "   ")
                End If
                myform.MSHFlexGrid1.set_TextMatrix(j, 2, rs1.Fields("groupname").Value)
            End If
            myform.MSHFlexGrid1.set_TextMatrix(j, 3, stockrs.Fields("batchno").Value)
            If rs2.Fields("useexpdate").Value = True Then
                If JK_ReSetProgressbar("Stock Report Batch Wise All ", "Preparing...", 0, 0, "", -1) = True Then
                    CloseRecordsetsAndConnection(cn, stockrs, rs, rs1, rs2, stockrs1)
                    Exit Sub
                End If
                If Not IsDBNull(stockrs.Fields("mfgdate").Value) Then myform.MSHFlexGrid1.set_TextMatrix(j, 4, Format(stockrs.Fields("mfgdate").Value, "dd/MM/yy"))
                If Not IsDBNull(stockrs.Fields("expdate").Value) Then myform.MSHFlexGrid1.set_TextMatrix(j, 5, Format(stockrs.Fields("expdate").Value, "dd/MM/yy"))
                ' A fractional quantity is shown with up to three decimals but added to the totals
                ' rounded to two. For example, 2.3456 shows as 2.346 and adds 2.35. Whole
                ' quantities are shown and summed unchanged.
                If stockrs.Fields("quantity").Value <> Int(stockrs.Fields("quantity").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(j, 6, Format(stockrs.Fields("quantity").Value, "########0.00#"))
                    tqty += CDbl(Format(stockrs.Fields("quantity").Value, "########0.00"))
                    tmrp += CDbl(Format(stockrs.Fields("quantity").Value, "#######0.00"))
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(j, 6, stockrs.Fields("quantity").Value)
                    tqty += stockrs.Fields("quantity").Value
                    tmrp += stockrs.Fields("quantity").Value
                End If
                cqty = 0
                pqty = 0
                pqty = stockrs.Fields("quantity").Value
                cqty = rs1.Fields("noofcase").Value
                i = ""
                i = CaseConv(cqty, pqty, 0)
                myform.MSHFlexGrid1.set_TextMatrix(j, 7, i)

            Else
                If stockrs.Fields("quantity").Value <> Int(stockrs.Fields("quantity").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(j, 4, Format(stockrs.Fields("quantity").Value, "########0.00#"))
                    tqty += CDbl(Format(stockrs.Fields("quantity").Value, "########0.00"))
                    tmrp += CDbl(Format(stockrs.Fields("quantity").Value, "#######0.00"))
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(j, 4, stockrs.Fields("quantity").Value)
                    tqty += stockrs.Fields("quantity").Value
                    tmrp += stockrs.Fields("quantity").Value
                End If
                cqty = 0
                pqty = 0
                pqty = stockrs.Fields("quantity").Value
                cqty = rs1.Fields("noofcase").Value
                i = ""
                i = CaseConv(cqty, pqty, 0)
                myform.MSHFlexGrid1.set_TextMatrix(j, 5, i)
            End If

            ' Size cells start after the HSN column, because i4 is incremented before each write.
            i4 = 7
            If rs2.Fields("useexpdate").Value = True Then i4 = 9
            If rs.RecordCount > 0 Then
                rs.MoveFirst()
                i3 = 1

                While rs.EOF = False
                    If JK_ReSetProgressbar("Stock Report Batch Wise All ", "Preparing...", 0, 0, "", -1) = True Then
                        CloseRecordsetsAndConnection(cn, stockrs, rs, rs1, rs2, stockrs1)
                        Exit Sub
                    End If
                    ' Str puts a leading space before positive numbers, so LTrim is needed to get
                    ' column names s1, s2 and so on, one per SizeMaster row in read order.
                    sa = "s" & LTrim(Str(i3))

                    If Not IsNothing(stockrs1) AndAlso stockrs1.State = 1 Then stockrs1.Close()
                    stockrs1 = Nothing
                    stockrs1 = New ADODB.Recordset
                    ' This sums sN times factorvalue over sizedata rows for this product and
                    ' batch. Single quotes in the batch number are doubled so the literal stays
                    ' intact.
                    stockrs1.Open("select sum((" & LTrim(RTrim(sa)) & "*factorvalue)) as stot  from  sizedata where pno1 =" & LTrim(Str(stockrs.Fields("pno1").Value)) & " and batchno ='" & Replace(LTrim(stockrs.Fields("batchno").Value), "'", "''") & "'", cn, ADODB.CursorTypeEnum.adOpenStatic)
                    ' With no matching sizedata rows the SUM is NULL, which is shown as 0.
                    If IsDBNull(stockrs1.Fields("stot").Value) Then
                        stot = 0

                    Else
                        stot = stockrs1.Fields("stot").Value

                    End If
                    i4 = i4 + 1
                    myform.MSHFlexGrid1.set_TextMatrix(j, i4, stot)
                    i3 = i3 + 1
                    rs.MoveNext()
                End While
                If Not IsNothing(stockrs1) Then
                    If stockrs1.State = 1 Then stockrs1.Close()
                    stockrs1 = Nothing
                End If

            End If
            myform.MSHFlexGrid1.set_TextMatrix(j, myform.MSHFlexGrid1.get_cols - 2 - rs.RecordCount, Format(stockrs.Fields("MRP").Value, "########0.00"))

            tstot += CDbl(Format(stockrs.Fields("MRP").Value, "########0.00"))

            If Not IsDBNull(stockrs.Fields("prodpack").Value) Then myform.MSHFlexGrid1.set_TextMatrix(j, myform.MSHFlexGrid1.get_cols - 1 - rs.RecordCount, stockrs.Fields("prodpack").Value)
            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
            j += 1
            ' ccqty counts batch rows of the current product for the subtotal test. cn1 counts all
            ' batch rows for the grand total.
            ccqty += 1
            cn1 = cn1 + 1
            stockrs.MoveNext()
        End While
        If Not IsNothing(rs) Then
            If rs.State = 1 Then rs.Close()
            rs = Nothing
        End If

        ' The loop writes a subtotal only when the next product starts, so the last product's
        ' subtotal is written here. Here the case column is tmrp divided by noofcase rather than
        ' CaseConv text.
        If ttype = 1 Then
            If rs2.Fields("useexpdate").Value = True And ccqty > 1 Then
                myform.MSHFlexGrid1.set_TextMatrix(j, 3, "TOTAL : ")
                myform.MSHFlexGrid1.set_TextMatrix(j, 6, tmrp)
                myform.MSHFlexGrid1.set_TextMatrix(j, 7, Format(tmrp / rs1.Fields("noofcase").Value, "########0.00"))
            Else
                If ccqty > 1 Then
                    myform.MSHFlexGrid1.set_TextMatrix(j, 3, "TOTAL : ")
                    myform.MSHFlexGrid1.set_TextMatrix(j, 4, tmrp)
                    myform.MSHFlexGrid1.set_TextMatrix(j, 5, Format(tmrp / rs1.Fields("noofcase").Value, "########0.00"))
                End If
            End If
        End If
        If Not IsNothing(rs1) Then
            If rs1.State = 1 Then rs1.Close()
            rs1 = Nothing
        End If
        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
        j += 1

        If rs2.Fields("useexpdate").Value = True Then
            myform.MSHFlexGrid1.row = j
            myform.MSHFlexGrid1.col = 1
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow

            ' The grand total shows the number of batch rows and the summed quantity in column 6.
            myform.MSHFlexGrid1.set_TextMatrix(j, 1, "GRAND TOTAL : " & LTrim(Str(cn1)))

            myform.MSHFlexGrid1.row = j
            myform.MSHFlexGrid1.col = 6
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow

            myform.MSHFlexGrid1.set_TextMatrix(j, 6, LTrim(RTrim(Str(tqty))))
        Else
            myform.MSHFlexGrid1.row = j
            myform.MSHFlexGrid1.col = 1
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(j, 1, "GRAND TOTAL : " & LTrim(Str(cn1)))
            myform.MSHFlexGrid1.row = j
            myform.MSHFlexGrid1.col = 4
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(j, 4, LTrim(RTrim(Str(tqty))))
        End If

        If Not IsNothing(rs2) Then
            If rs2.State = 1 Then rs2.Close()
            rs2 = Nothing
        End If
        myform.MSHFlexGrid1.Fixedrows = 1
        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
        j += 1
        If Not IsNothing(stockrs) Then
            If stockrs.State = 1 Then stockrs.Close()
            stockrs = Nothing
        End If
        JK_CloseProgressbar()

        ' Only the first 200 characters of the heading text go to the user log.
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        cn.Close()
        rs = Nothing
        rs1 = Nothing
        stockrs = Nothing
        rs2 = Nothing
        stockrs1 = Nothing
        GC.Collect()
    End Sub

    Private Sub CloseRecordsetsAndConnection(ByVal cn As ADODB.Connection, ByVal ParamArray rsets() As ADODB.Recordset)
        For Each r As ADODB.Recordset In rsets
            CloseRecordset(r)
        Next
        If cn.State = 1 Then cn.Close()
    End Sub


End Class
