Partial Public Class ReportEssNet
    ''' <summary>
    ''' Fills myform's MSHFlexGrid1 with stock in hand for goods products (producttype 'G', empty or
    ''' null) whose quantity is above 0, one row per batch. ttype = 1 adds a TOTAL row under each
    ''' product that has more than one row. USEMULTIUNITVARIETY adds one column per variety slot,
    ''' with its subtotals and grand totals.
    ''' </summary>
    Public Sub MR_MltunitStockStatusAll(ByVal myform As Object, ByVal constring As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal ttype As Object, ByVal USEMULTIUNITVARIETY As Boolean, ByVal LoginOperator As String)
        ' A failing statement, such as a query, a conversion or a grid call, is skipped and
        ' execution continues with the next one, so the report runs on with whatever data it
        ' already holds.
        On Error Resume Next
        Dim tQtymlntot As Double
        Dim tstr2 As Object
        Dim dbinc As Object
        Dim dbcol As Integer
        Dim tinvno As Integer
        Dim myvar As String
        Dim Rate As Double
        Dim tpno1 As Integer
        Dim tp1, tp3 As Object
        Dim tms, tms1 As Object
        Dim tvalue As Integer
        Dim tqty As Double
        Dim tCloop As Integer
        Dim dbrec As Object
        Dim dbstr4, dbstr11 As Object
        Dim dbtstr, tsno As Object
        Dim tmrp As Double
        Dim dbstrb1 As Integer
        Dim tamount As Double
        Dim tqty3 As Double
        Dim tcases2 As Double
        Dim tamount2 As Double
        Dim myLBnd3, myUBnd3 As Object
        Dim myLBnd4, myUBnd4 As Object
        Dim dbalias As New clsPmsErrorLog
        Dim objcn As New ADODB.Connection
        objcn.Open(constring)
        Dim arrayindex As Integer
        Dim dbmaster As String
        Dim dbphysical, dbphysical1 As String
        Dim rsstock1 As New ADODB.Recordset
        Dim rsrcd1 As New ADODB.Recordset
        Dim rslocal1 As New ADODB.Recordset
        Dim rsmaster As New ADODB.Recordset
        Dim rss3 As New ADODB.Recordset
        Dim dbx2 As Object
        Call JK_ShowProgressbar("Stock Report, Batch Wise All ", "Preparing...", myform, 0, 0, "")
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, CType(myform.Label3.Font.size, Single), System.Drawing.FontStyle.Bold)
        myform.text = "||Stock Report, Batch Wise All||"
        myform.Label3.text = "Stock In Hand Report For All Product As On : " & Format(Today, "dd/MM/yy")
        myform.Show()
        Dim vv() As Object
        Dim vv1() As Object
        Dim mqty(,) As Object
        Dim asd(,) As Object
        Dim vrow() As Object
        Dim dr As New Data.DataTable
        Dim ExceedValue As Double
        Dim cloop As Integer
        Dim xxx As Boolean
        xxx = False
        Dim SizeMatrix(0 To 100) As String
        rsstock1 = Nothing
        rsstock1 = New ADODB.Recordset
        rsstock1.Open("select SizeMaster.* from  SizeMaster ", objcn, ADODB.CursorTypeEnum.adOpenStatic)
        ExceedValue = 0
        ' When any size is defined, 15 extra slots are reserved: msg gets indexes 0 to 95 instead
        ' of 0 to 80, and mqty gets rows 0 to 85 instead of 0 to 70.
        If rsstock1.RecordCount > 0 Then
            ExceedValue = 15
        End If
        Dim msg(80 + ExceedValue) As Object
        ReDim mqty((20 + ExceedValue + 50), 1)
        ' Every slot starts as "" rather than Nothing before names are recorded into it.
        For cloop = LBound(SizeMatrix) To UBound(SizeMatrix)
            SizeMatrix(cloop) = ""
        Next


        If USEMULTIUNITVARIETY = True Then

            Dim unitmtr As String
            Dim unitstring1, unitmtrarr As Object
            Dim unitstring3 As Integer
            Dim unitstringsplit As Object
            ' Distinct unit numbers of StockVariety products that have at least one named
            ' sub-unit, joined with commas for the IN lists below, for example "3,7,9".
            unitmtr = "select distinct unitdetail.unitno  from (((StockVariety left join product on StockVariety.pno1=product.pno1)left join unit on product.unit=unit.unitno)left join unitdetail on unit.unitno=unitdetail.unitno)left join unitname on unitdetail.unitnameno=unitname.sno where unitname.unitname<>'' "

            dr = New Data.DataTable
            Using da As Object = New System.Data.OleDb.OleDbDataAdapter(unitmtr, New System.Data.OleDb.OleDbConnection(constring.ToString))
                da.Fill(dr)
                unitstring1 = String.Join(",", dr.Rows.Cast(Of Object).Select(Function(row) row.Item("unitno")).ToArray)
            End Using
            unitmtrarr = unitstring1.ToString
            unitstring1 = ""
            dr.Dispose()
            ' A True result stops the run at once. The remaining steps, including closing the
            ' progress bar and writing the user log entry, do not run.
            If JK_ReSetProgressbar("Stock Report, Batch Wise All ", "Preparing...", 0, 0, "", -1) = True Then
                Exit Sub
            End If

            dr = New Data.DataTable
            ' Picks the single unit with the most detail rows. Its sub-unit names become the base
            ' set of variety columns that the other units are folded into.
            unitstring1 = "select top 1 unitdetail.unitno,count(unitdetail.unitno) as maxnum  from unitdetail where unitdetail.unitno in(" & unitmtrarr & ") group by  unitdetail.unitno order by count(unitdetail.unitno)  desc"
            Using da As Object = New System.Data.OleDb.OleDbDataAdapter(unitstring1, New System.Data.OleDb.OleDbConnection(constring.ToString))
                da.Fill(dr)
            End Using
            unitmtrarr = ""
            unitstring1 = String.Join(",", dr.Rows.Cast(Of Object).Select(Function(row) row.Item("unitno")).ToArray)
            unitmtrarr = unitstring1.ToString
            unitstring1 = ""
            dr.Dispose()
            If JK_ReSetProgressbar("Stock Report, Batch Wise All ", "Preparing...", 0, 0, "", -1) = True Then
                Exit Sub
            End If

            ' Holds the one unit number from the query above as an Integer. If that query found
            ' none, the conversion fails, the error is skipped and the value stays 0.
            unitstring3 = unitmtrarr
            dr = New Data.DataTable
            ' The remaining units; their sub-unit names are merged into the base slots below.
            unitmtr = "select distinct unitdetail.unitno  from (((StockVariety left join product on StockVariety.pno1=product.pno1)left join unit on product.unit=unit.unitno)left join unitdetail on unit.unitno=unitdetail.unitno)left join unitname on unitdetail.unitnameno=unitname.sno where unitname.unitname<>'' and unitdetail.unitno not in(" & unitstring3 & ") "
            Using da As Object = New System.Data.OleDb.OleDbDataAdapter(unitmtr, New System.Data.OleDb.OleDbConnection(constring.ToString))
                da.Fill(dr)
            End Using
            unitmtrarr = ""
            unitstring1 = String.Join(",", dr.Rows.Cast(Of Object).Select(Function(row) row.Item("unitno")).ToArray)
            unitmtrarr = unitstring1.ToString
            unitstring1 = ""
            dr.Dispose()
            unitstringsplit = unitmtrarr
            If JK_ReSetProgressbar("Stock Report, Batch Wise All ", "Preparing...", 0, 0, "", -1) = True Then
                Exit Sub
            End If

            unitmtr = "select distinct unitdetail.unitno,unitname.sno,unitname.unitname  from (((StockVariety left join product on StockVariety.pno1=product.pno1)left join unit on product.unit=unit.unitno)left join unitdetail on unit.unitno=unitdetail.unitno)left join unitname on unitdetail.unitnameno=unitname.sno where unitname.unitname<>'' and unitdetail.unitno =(" & unitstring3 & ") "
            rsmaster = Nothing
            rsmaster = New ADODB.Recordset
            rsmaster.Open(unitmtr, objcn, ADODB.CursorTypeEnum.adOpenStatic)
            If JK_ReSetProgressbar(" All Without Batch Wise, Stock Evaluation ", "Preparing...", 0, 0, "", -1) = True Then
                Exit Sub
            End If

            ' mqty rows from 0 upward get the base unit's sub-unit names and their sno values.
            ' arrayindex ends as the last filled row, or -1 when there is none, which makes every
            ' later slot loop run zero times.
            cloop = -1
            myLBnd3 = cloop
            myUBnd3 = cloop
            If rsmaster.State = ADODB.ObjectStateEnum.adStateOpen Then
                If rsmaster.RecordCount > 0 Then
                    Do While rsmaster.EOF = False
                        myLBnd3 = myLBnd3 + 1
                        mqty(myLBnd3, 0) = rsmaster.Fields("unitname").value
                        mqty(myLBnd3, 1) = rsmaster.Fields("sno").value
                        rsmaster.MoveNext()
                    Loop
                End If
            End If
            arrayindex = myLBnd3
            If JK_ReSetProgressbar("Stock Report, Batch Wise All ", "Preparing...", 0, 0, "", -1) = True Then
                Exit Sub
            End If

            unitmtr = "select distinct unitdetail.unitno,unitname.sno,unitname.unitname  from (((StockVariety left join product on StockVariety.pno1=product.pno1)left join unit on product.unit=unit.unitno)left join unitdetail on unit.unitno=unitdetail.unitno)left join unitname on unitdetail.unitnameno=unitname.sno where unitname.unitname<>'' and unitdetail.unitno not in(" & unitstring3 & ") "
            dbrec = Nothing
            dbrec = New ADODB.Recordset
            dbrec.Open(unitmtr, objcn, ADODB.CursorTypeEnum.adOpenStatic)

            If JK_ReSetProgressbar("Stock Report, Batch Wise All ", "Preparing...", 0, 0, "", -1) = True Then
                Exit Sub
            End If

            ' Merges every other unit's sub-unit names into the base slots by position: each
            ' unit's first sub-unit goes to slot 0, its second to slot 1, and so on. With base
            ' slots "Box" and "Pcs" and another unit with "Carton" and "Pcs", slot 0 becomes
            ' "Box/Carton", and its sno list grows the same way, for example to "1/5".
            tsno = 0
            myLBnd4 = 0
            myUBnd4 = 0
            cloop = myLBnd3
            myLBnd3 = myUBnd3
            If dbrec.State = ADODB.ObjectStateEnum.adStateOpen Then
                If dbrec.RecordCount > 0 Then
                    Do While dbrec.EOF = False
                        myLBnd4 = dbrec.Fields("unitno").value
                        ' A new unitno restarts the slot position at -1, so the line after the
                        ' check puts that unit's first sub-unit into slot 0.
                        If myLBnd4 <> myUBnd4 Then
                            myLBnd3 = myUBnd3
                        End If
                        myUBnd4 = dbrec.Fields("unitno").value
                        myLBnd3 = myLBnd3 + 1
                        ' The check sees only names recorded from earlier rows, because the
                        ' current name is added to SizeMatrix after it. A name is appended to a
                        ' slot only when the call returns False.
                        xxx = MR_MltUntfindstr(SizeMatrix, dbrec.Fields("unitname").value)
                        SizeMatrix(tsno) = dbrec.Fields("unitname").value
                        tsno = tsno + 1
                        If xxx = False Then
                            mqty(myLBnd3, 0) = mqty(myLBnd3, 0) & "/" & dbrec.Fields("unitname").value
                            mqty(myLBnd3, 1) = mqty(myLBnd3, 1) & "/" & dbrec.Fields("sno").value
                        End If
                        dbrec.MoveNext()
                    Loop
                End If
            End If
            If JK_ReSetProgressbar("Stock Report, Batch Wise All ", "Preparing...", 0, 0, "", -1) = True Then
                Exit Sub
            End If

            cloop = -1
            myLBnd3 = cloop
            Dim sname1 As String
            sname1 = ""
            If rsmaster.State = ADODB.ObjectStateEnum.adStateOpen Then
                If rsmaster.RecordCount > 0 Then
                    rsmaster.MoveFirst()
                    Do While rsmaster.EOF = False
                        myLBnd3 = myLBnd3 + 1
                        If sname1 = "" Then
                            sname1 = "[" & mqty(myLBnd3, 0) & "]"
                            dbmaster = "[" & mqty(myLBnd3, 1) & "]"
                        Else
                            sname1 = sname1 & ",[" & mqty(myLBnd3, 0) & "]"
                            dbmaster = dbmaster & ",[" & mqty(myLBnd3, 1) & "]"
                        End If
                        rsmaster.MoveNext()
                    Loop
                End If
            End If
            ' Builds five SQL fragments for each slot. A slot whose sno list is "1/5" sums
            ' StockVariety columns [1] and [5] as (SUM([1])+SUM([5])) AS [Box/Carton]. Dots in an
            ' sno become "@" and spaces are removed so they match those column names.
            ReDim vrow(arrayindex)
            For dbx1 = 0 To arrayindex
                vv = Split(mqty(dbx1, 0), "/")
                vv1 = Split(mqty(dbx1, 1), "/")
                dbstr11 = ""
                For dbx2 = LBound(vv1) To UBound(vv1)
                    dbtstr = vv1(dbx2)
                    dbtstr = dbtstr.Replace(".", "@")
                    dbtstr = dbtstr.Replace(" ", "")

                    If dbstr11 = "" Then
                        dbstr11 = "SUM([" & dbtstr & "])"
                    Else
                        dbstr11 = dbstr11 + "+" & "SUM([" & dbtstr & "])"
                    End If
                Next
                If tstr2 = "" Then
                    tstr2 = "(" & dbstr11 & ") AS [" & mqty(dbx1, 0) & "]"
                Else
                    tstr2 = tstr2 & "," & "(" & dbstr11 & ") AS [" & mqty(dbx1, 0) & "]"
                End If
                vrow(dbx1) = mqty(dbx1, 0)
                ' The aliases chain so the union lines up. Stock rows carry zero [name_PMS]
                ' placeholders, variety rows reach [name_PMS] through [name_PMS1], and the outer
                ' query sums [name_PMS] back to [name].
                If tp1 = "" Then
                    tp1 = "(0.00) AS [" & mqty(dbx1, 0) & "_PMS]"
                Else
                    tp1 = tp1 & "," & "(0.00) AS [" & mqty(dbx1, 0) & "_PMS]"
                End If

                If tms = "" Then
                    tms = "sum([" & mqty(dbx1, 0) & "]) AS [" & mqty(dbx1, 0) & "_PMS1]"
                Else
                    tms = tms & "," & "sum([" & mqty(dbx1, 0) & "]) AS [" & mqty(dbx1, 0) & "_PMS1]"
                End If
                If tms1 = "" Then
                    tms1 = "sum([" & mqty(dbx1, 0) & "_PMS1]) AS [" & mqty(dbx1, 0) & "_PMS]"
                Else
                    tms1 = tms1 & "," & "sum([" & mqty(dbx1, 0) & "_PMS1]) AS [" & mqty(dbx1, 0) & "_PMS]"
                End If
                If tp3 = "" Then
                    tp3 = "sum([" & mqty(dbx1, 0) & "_PMS]) AS [" & mqty(dbx1, 0) & "]"
                Else
                    tp3 = tp3 & "," & "sum([" & mqty(dbx1, 0) & "_PMS]) AS [" & mqty(dbx1, 0) & "]"
                End If

            Next
            ' Each fragment gets a leading comma so it can follow a fixed column list directly.
            tstr2 = "," & tstr2
            tp1 = "," & tp1
            tp3 = "," & tp3
            tms = "," & tms
            tms1 = "," & tms1
            ' ReDim without Preserve clears both arrays. From here on, mqty holds the running
            ' per-product subtotal for each slot and asd holds the grand total; the slot names
            ' survive only in vrow.
            ReDim asd(0, arrayindex)
            ReDim mqty(0, arrayindex)
        End If

        rslocal1 = Nothing
        rslocal1 = New ADODB.Recordset
        rslocal1.Open("select count(*) as pq from  stock  where quantity>0", objcn, ADODB.CursorTypeEnum.adOpenStatic)
        rss3 = Nothing
        rss3 = New ADODB.Recordset
        ' The first parameter row supplies the batch caption and the useexpdate switch. useexpdate
        ' adds MFG and EXP date headers, which moves the QTY and CASES headers from columns 4 and
        ' 5 to 6 and 7.
        rss3.Open("select * from parameter", objcn, ADODB.CursorTypeEnum.adOpenStatic)

        If USEMULTIUNITVARIETY = True Then
            dbmaster = "select stock.pno1,stock.quantity as qty,stock.batchno,stock.mfgdate,stock.expdate,stock.MRP,product.pname,PRODUCT.PRODPACK " & tp1 & " from  stock inner join product on stock.pno1=product.pno1 where  (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and quantity>0 "
            ' Variety rows without a batch number join every batch of their product, and rows with
            ' one join only that batch. qty3 is 0 here, so quantity comes only from the stock part
            ' of the union.
            dbphysical = "SELECT MR.pno1,MR.batchno,mfgdate,expdate,MRP,pname,PRODPACK,qty3 " & tstr2 & " from(" & _
            "(select stock.pno1,0 as qty3,stock.batchno,stock.mfgdate,stock.expdate,stock.MRP,product.pname,PRODUCT.PRODPACK from  stock inner join product on stock.pno1=product.pno1 where  (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and quantity>0) AS MR" & _
            " LEFT JOIN  Stockvariety on (iif (Stockvariety.batchno Is null Or len(Stockvariety.batchno) <=0,MR.pno1=Stockvariety.pno1,(MR.pno1=Stockvariety.pno1 And MR.batchno=Stockvariety.batchno))))" & _
            " group by MR.pno1,MR.batchno,mfgdate,expdate,MRP,pname,PRODPACK,qty3"
            dbphysical1 = "SELECT pno1,Sum(qty2) as qty,batchno,mfgdate,expdate,MRP,pname,PRODPACK " & tms1 & " FROM (SELECT pno1,batchno,mfgdate,expdate,MRP,pname,PRODPACK,Sum(qty3) as qty2 " & tms & " FROM (" & dbphysical & ") group by pno1,batchno,mfgdate,expdate,MRP,pname,PRODPACK)As DD group by pno1,batchno,mfgdate,expdate,MRP,pname,PRODPACK"
            ' Union all followed by a group adds stock quantity to the variety sums for the same
            ' product, batch, dates, MRP and pack. Combinations whose total quantity is not above
            ' 0 are dropped. Ordering by name, then pno1, keeps a product's batches together, which the
            ' grouping loop depends on.
            dbstr4 = "Select pno1,batchno,mfgdate,expdate,MRP,pname,PRODPACK,Sum(qty) as quantity " & tp3 & " From (" & dbmaster & " union all " & dbphysical1 & ") group by pno1,batchno,mfgdate,expdate,MRP,pname,PRODPACK having Sum(qty)>0 order by [pname] ,pno1 ,[expdate]"
        Else
            dbstr4 = "select stock.pno1,stock.quantity,stock.batchno,stock.mfgdate,stock.expdate,stock.MRP,product.pname,PRODUCT.PRODPACK from  stock inner join product on stock.pno1=product.pno1 where  (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and quantity>0 order by [pname] ,stock.pno1 ,[expdate]"
        End If

        rslocal1 = Nothing
        rslocal1 = New ADODB.Recordset
        rslocal1.Open(dbstr4, objcn, ADODB.CursorTypeEnum.adOpenStatic)
        tpno1 = 0
        cloop = 1
        msg(cloop) = "NO"
        cloop = cloop + 1
        msg(cloop) = "PRODUCT NAME"
        cloop = cloop + 1
        msg(cloop) = "GROUP NAME"

        cloop = cloop + 1
        If IsDBNull(rss3.Fields("BatchPrintName").value) = False AndAlso rss3.Fields("BatchPrintName").value <> "" Then
            msg(cloop) = rss3.Fields("BatchPrintName").value
        Else
            msg(cloop) = "BATCH"
        End If
        cloop = cloop + 1
        If rss3.Fields("useexpdate").value = True Then
            msg(cloop) = "MFG DATE"
            cloop = cloop + 1
            msg(cloop) = "EXP DATE"
            cloop = cloop + 1
        Else

        End If

        msg(cloop) = "QTY"
        cloop = cloop + 1
        msg(cloop) = "CASES"
        cloop = cloop + 1
        msg(cloop) = "MRP"
        cloop = cloop + 1
        msg(cloop) = "HSN"
        If rsstock1.RecordCount > 0 Then
            rsstock1.MoveFirst()
            Do While rsstock1.EOF = False
                cloop = cloop + 1
                msg(cloop) = rsstock1.Fields("size").value
                rsstock1.MoveNext()
            Loop

        End If

        ' Grid column c shows msg(c + 1), so msg(0) is never shown, and dbinc, the last header
        ' index, equals the column count. Variety headers follow from dbcol onward.
        dbinc = cloop
        dbcol = 0
        dbcol = CInt(dbinc)
        If USEMULTIUNITVARIETY = True Then
            For cloop = 0 To arrayindex
                dbinc = dbinc + 1
                msg(dbinc) = vrow(cloop)
            Next

        End If

        ' The grid starts with two rows: the fixed header and the first data row. Every printed
        ' row adds one more, so row cloop always exists before it is written.
        MyForm.MSHFlexGrid1.rows = 2
        MyForm.MSHFlexGrid1.set_cols(dbinc)
        MyForm.MSHFlexGrid1.fixedrows = 1
        For tpno1 = 0 To (dbinc - 1)
            MyForm.MSHFlexGrid1.set_TextMatrix(0, tpno1, msg(tpno1 + 1))
        Next

        If rss3.Fields("useexpdate").value = True Then
            MyForm.MSHFlexGrid1.set_ColWidth(0, 1000)
            MyForm.MSHFlexGrid1.set_ColWidth(1, 3000)
            MyForm.MSHFlexGrid1.set_ColWidth(2, 2000)
            MyForm.MSHFlexGrid1.set_ColWidth(3, 1500)
            MyForm.MSHFlexGrid1.set_ColWidth(4, 1500)
            MyForm.MSHFlexGrid1.set_ColWidth(5, 1500)

            MyForm.MSHFlexGrid1.set_ColWidth(6, 1500)

            MyForm.MSHFlexGrid1.set_ColWidth(7, 1500)

            MyForm.MSHFlexGrid1.set_ColAlignment(0, 1)
            MyForm.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
            MyForm.MSHFlexGrid1.set_ColAlignment(1, 1)
            MyForm.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
            MyForm.MSHFlexGrid1.set_ColAlignment(2, 1)
            MyForm.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
            MyForm.MSHFlexGrid1.set_ColAlignment(3, 1)
            MyForm.MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
            MyForm.MSHFlexGrid1.set_ColAlignment(4, 1)
            MyForm.MSHFlexGrid1.set_ColAlignmentfixed(4, 1)
            MyForm.MSHFlexGrid1.set_ColAlignment(5, 1)
            MyForm.MSHFlexGrid1.set_ColAlignmentfixed(5, 1)

            MyForm.MSHFlexGrid1.set_ColAlignment(6, 7)
            MyForm.MSHFlexGrid1.set_ColAlignmentfixed(6, 7)
            MyForm.MSHFlexGrid1.set_ColAlignment(7, 7)
            MyForm.MSHFlexGrid1.set_ColAlignmentfixed(7, 7)
        Else
            MyForm.MSHFlexGrid1.set_ColWidth(0, 1000)
            MyForm.MSHFlexGrid1.set_ColWidth(1, 3000)
            MyForm.MSHFlexGrid1.set_ColWidth(2, 2000)
            MyForm.MSHFlexGrid1.set_ColWidth(3, 1500)
            MyForm.MSHFlexGrid1.set_ColWidth(4, 1500)
            MyForm.MSHFlexGrid1.set_ColWidth(5, 1500)

            MyForm.MSHFlexGrid1.set_ColAlignment(0, 1)
            MyForm.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
            MyForm.MSHFlexGrid1.set_ColAlignment(1, 1)
            MyForm.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
            MyForm.MSHFlexGrid1.set_ColAlignment(2, 1)
            MyForm.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
            MyForm.MSHFlexGrid1.set_ColAlignment(3, 1)
            MyForm.MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
            MyForm.MSHFlexGrid1.set_ColAlignment(4, 7)
            MyForm.MSHFlexGrid1.set_ColAlignmentfixed(4, 7)
            MyForm.MSHFlexGrid1.set_ColAlignment(5, 7)
            MyForm.MSHFlexGrid1.set_ColAlignmentfixed(5, 7)
        End If

        MyForm.MSHFlexGrid1.set_ColWidth(dbcol - 2, 1500)
        MyForm.MSHFlexGrid1.set_ColAlignment(dbcol - 2, 7)
        MyForm.MSHFlexGrid1.set_ColAlignmentfixed(dbcol - 2, 7)
        MyForm.MSHFlexGrid1.set_ColWidth(dbcol - 1, 1500)
        MyForm.MSHFlexGrid1.set_ColAlignment(dbcol - 1, 1)
        MyForm.MSHFlexGrid1.set_ColAlignmentfixed(dbcol - 1, 1)


        If USEMULTIUNITVARIETY = True Then
            dbstrb1 = dbcol
            For tCloop = 0 To arrayindex
                mqty(0, tCloop) = 0

                MyForm.MSHFlexGrid1.set_ColAlignment(tCloop + dbstrb1, 7)
                MyForm.MSHFlexGrid1.set_ColAlignmentfixed(tCloop + dbstrb1, 7)

                MyForm.MSHFlexGrid1.set_ColWidth(tCloop + dbstrb1, 1500)
            Next
        End If

        cloop = 1
        tpno1 = 0
        If rslocal1.RecordCount > 0 Then
            rslocal1.MoveFirst()
        End If
        tQtymlntot = 0
        tamount2 = 0 : tqty3 = 0 : tamount = 0
        Dim tcqty1 As Double
        tcqty1 = 0
        Dim mlnstr7 As String
        Do While rslocal1.EOF = False
            If JK_ReSetProgressbar("Stock Report Batch Wise All ", "Preparing...", 0, 0, "", -1) = True Then
                objcn.Close()
                Exit Sub
            End If
            ' Rows arrive ordered by product name, then expiry, so all batches of one product come
            ' in a row. tamount holds the pno1 of the product being printed, and a change of pno1
            ' closes one product group and opens the next.
            If tamount = rslocal1.Fields("pno1").value Then
                tamount2 = tamount2 + Format(rslocal1.Fields("quantity").value / rsrcd1.Fields("noofcase").value, "########0.00")
            Else
                ' This subtotal belongs to the previous product, so it must be written before
                ' rsrcd1 is reopened below, while the noofcase it reads is still that product's.
                ' When ttype is not 1, no subtotal rows are written.
                If ttype = 1 Then
                    If rss3.Fields("useexpdate").value = True Then
                        ' tcqty1 counts the rows printed for the previous product, so a product
                        ' with a single batch gets no TOTAL row. tamount is 0 only before the
                        ' first row.
                        If tamount <> 0 And tcqty1 > 1 Then
                            tcqty1 = 0
                            MyForm.MSHFlexGrid1.row = cloop
                            MyForm.MSHFlexGrid1.col = 3
                            MyForm.MSHFlexGrid1.cellfontbold = True

                            MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 3, "TOTAL : ")
                            MyForm.MSHFlexGrid1.row = cloop
                            MyForm.MSHFlexGrid1.col = 6

                            MyForm.MSHFlexGrid1.cellfontbold = True

                            MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 6, tqty3)

                            tcases2 = 0

                            tcases2 = rsrcd1.Fields("noofcase").value
                            mlnstr7 = ""
                            mlnstr7 = CaseConv(tcases2, tqty3, 0)

                            MyForm.MSHFlexGrid1.row = cloop
                            MyForm.MSHFlexGrid1.col = 7

                            MyForm.MSHFlexGrid1.cellfontbold = True

                            MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 7, mlnstr7)
                            If USEMULTIUNITVARIETY = True Then
                                dbstrb1 = dbcol
                                For tCloop = 0 To arrayindex
                                    MyForm.MSHFlexGrid1.Row = cloop
                                    MyForm.MSHFlexGrid1.Col = tCloop + dbstrb1
                                    MyForm.MSHFlexGrid1.CellFontBold = True
                                    MyForm.MSHFlexGrid1.set_TextMatrix(cloop, tCloop + dbstrb1, mqty(0, tCloop))
                                Next
                                dbstrb1 = dbcol
                                For tCloop = 0 To arrayindex
                                    mqty(0, tCloop) = 0

                                Next
                            End If
                            MyForm.MSHFlexGrid1.rows = MyForm.MSHFlexGrid1.rows + 1
                            cloop = cloop + 1
                        Else
                            tcqty1 = 0
                            For tCloop = 0 To arrayindex
                                mqty(0, tCloop) = 0
                            Next
                        End If
                    Else
                        If tamount <> 0 And tcqty1 > 1 Then
                            tcqty1 = 0
                            MyForm.MSHFlexGrid1.row = cloop
                            MyForm.MSHFlexGrid1.col = 2
                            MyForm.MSHFlexGrid1.cellfontbold = True

                            MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 2, "TOTAL : ")
                            MyForm.MSHFlexGrid1.row = cloop
                            MyForm.MSHFlexGrid1.col = 4

                            MyForm.MSHFlexGrid1.cellfontbold = True

                            MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 4, tqty3)

                            tcases2 = 0

                            tcases2 = rsrcd1.Fields("noofcase").value
                            mlnstr7 = ""
                            mlnstr7 = CaseConv(tcases2, tqty3, 0)

                            MyForm.MSHFlexGrid1.row = cloop
                            MyForm.MSHFlexGrid1.col = 5

                            MyForm.MSHFlexGrid1.cellfontbold = True

                            MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 5, mlnstr7)
                            If USEMULTIUNITVARIETY = True Then
                                dbstrb1 = dbcol
                                For tCloop = 0 To arrayindex
                                    MyForm.MSHFlexGrid1.Row = cloop
                                    MyForm.MSHFlexGrid1.Col = tCloop + dbstrb1
                                    MyForm.MSHFlexGrid1.CellFontBold = True
                                    MyForm.MSHFlexGrid1.set_TextMatrix(cloop, tCloop + dbstrb1, mqty(0, tCloop))
                                Next
                                dbstrb1 = dbcol
                                For tCloop = 0 To arrayindex
                                    mqty(0, tCloop) = 0
                                Next
                            End If
                            MyForm.MSHFlexGrid1.rows = MyForm.MSHFlexGrid1.rows + 1
                            cloop = cloop + 1
                        Else
                            tcqty1 = 0
                            For tCloop = 0 To arrayindex
                                mqty(0, tCloop) = 0
                            Next
                        End If
                    End If
                End If
                tqty3 = 0
                tamount = rslocal1.Fields("pno1").value
                ' Product number, name and group are written only on a product's first row; later
                ' batches of the same product show batch data only.
                MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 0, rslocal1.Fields("pno1").Value)
                dbstr11 = "select * from product where pno1 =" & rslocal1.Fields("pno1").value
                rsrcd1 = Nothing
                rsrcd1 = New ADODB.Recordset
                rsrcd1.Open(dbstr11, objcn, ADODB.CursorTypeEnum.adOpenStatic)
                If rsrcd1.RecordCount > 0 Then
                    MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 1, rsrcd1.Fields("pname").Value)
                Else
                    MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 1, "   ")
                End If

                MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 2, rsrcd1.Fields("groupname").Value)
            End If
            MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 3, rslocal1.Fields("batchno").Value)

            If rss3.Fields("useexpdate").value = True Then
                If JK_ReSetProgressbar("Stock Report Batch Wise All ", "Preparing...", 0, 0, "", -1) = True Then
                    objcn.Close()
                    Exit Sub
                End If

                If Not IsDBNull(rslocal1.Fields("mfgdate").value) Then
                    MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 4, Format(rslocal1.Fields("mfgdate").value, "dd/MM/yy"))
                End If
                If Not IsDBNull(rslocal1.Fields("expdate").value) Then
                    MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 5, Format(rslocal1.Fields("expdate").value, "dd/MM/yy"))
                End If
                ' Fractional quantities are shown with up to three decimals but added to the
                ' totals rounded to two: 0.257 is shown as "0.257" and adds 0.26. Whole quantities
                ' are shown and added as they are.
                If rslocal1.Fields("quantity").value <> Int(rslocal1.Fields("quantity").value) Then
                    MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 6, Format(rslocal1.Fields("quantity").value, "########0.00#"))
                    tQtymlntot = tQtymlntot + Format(rslocal1.Fields("quantity").value, "########0.00")
                    tqty3 = tqty3 + Format(rslocal1.Fields("quantity").value, "#######0.00")
                Else
                    MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 6, rslocal1.Fields("quantity").Value)

                    tQtymlntot = tQtymlntot + rslocal1.Fields("quantity").value
                    tqty3 = tqty3 + rslocal1.Fields("quantity").value
                End If
                tcases2 = 0
                tqty = 0
                tqty = rslocal1.Fields("quantity").value
                tcases2 = rsrcd1.Fields("noofcase").value
                mlnstr7 = ""
                mlnstr7 = CaseConv(tcases2, tqty, 0)
                MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 7, mlnstr7)

            Else
                If rslocal1.Fields("quantity").value <> Int(rslocal1.Fields("quantity").value) Then

                    MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 4, Format(rslocal1.Fields("quantity").value, "########0.00#"))
                    tQtymlntot = tQtymlntot + Format(rslocal1.Fields("quantity").value, "########0.00")
                    tqty3 = tqty3 + Format(rslocal1.Fields("quantity").value, "#######0.00")

                Else
                    MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 4, rslocal1.Fields("quantity").Value)
                    tQtymlntot = tQtymlntot + rslocal1.Fields("quantity").value
                    tqty3 = tqty3 + rslocal1.Fields("quantity").value
                End If
                tcases2 = 0
                tqty = 0
                tqty = rslocal1.Fields("quantity").value
                tcases2 = rsrcd1.Fields("noofcase").value
                mlnstr7 = ""
                mlnstr7 = CaseConv(tcases2, tqty, 0)
                MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 5, mlnstr7)

            End If
            ' Size quantities go into the columns after HSN, one per SizeMaster row in table
            ' order. Each is taken from sizedata column s1, s2 and so on, matching that row's
            ' position.
            tinvno = dbcol - 1 - rsstock1.RecordCount
            If rsstock1.RecordCount > 0 Then
                rsstock1.MoveFirst()
                tvalue = 1
                Do While rsstock1.EOF = False
                    If JK_ReSetProgressbar("Stock Report Batch Wise All ", "Preparing...", 0, 0, "", -1) = True Then
                        objcn.Close()
                        Exit Sub
                    End If
                    myvar = "s" & LTrim(Str(tvalue))

                    rsmaster = Nothing
                    rsmaster = New ADODB.Recordset
                    ' Each value is the sum of that size column times factorvalue over the
                    ' product's sizedata rows for this batch. Quotes in the batch number are
                    ' doubled for the SQL literal, and when no rows match the value is 0.
                    rsmaster.Open("select sum((" & LTrim(RTrim(myvar)) & "*factorvalue)) as stot  from  sizedata where pno1 =" & LTrim(Str(rslocal1.Fields("pno1").value)) & " and batchno ='" & LTrim(rslocal1.Fields("batchno").value).Replace("'", "''") & "'", objcn, ADODB.CursorTypeEnum.adOpenStatic)
                    If IsDBNull(rsmaster.Fields("stot").value) = True Then
                        Rate = 0
                    Else
                        Rate = rsmaster.Fields("stot").value
                    End If
                    tinvno = tinvno + 1
                    MyForm.MSHFlexGrid1.set_TextMatrix(cloop, tinvno, Rate)
                    tvalue = tvalue + 1
                    rsstock1.MoveNext()
                Loop
                If Not IsNothing(rsmaster) Then
                    If rsmaster.State = ADODB.ObjectStateEnum.adStateOpen Then
                        rsmaster.Close()
                    End If
                    rsmaster = Nothing
                End If
            End If
            ' MRP and pack are placed in the two columns before the size columns.
            MyForm.MSHFlexGrid1.set_TextMatrix(cloop, dbcol - 2 - rsstock1.RecordCount, Format(rslocal1.Fields("MRP").value, "########0.00"))
            tmrp = tmrp + Format(rslocal1.Fields("MRP").value, "########0.00")
            If Not IsDBNull(rslocal1.Fields("prodpack").value) Then
                MyForm.MSHFlexGrid1.set_TextMatrix(cloop, dbcol - 1 - rsstock1.RecordCount, rslocal1.Fields("prodpack").Value)
            End If
            If USEMULTIUNITVARIETY = True Then
                dbstrb1 = dbcol
                For tCloop = 0 To arrayindex
                    MyForm.MSHFlexGrid1.set_TextMatrix(cloop, tCloop + dbstrb1, rslocal1.Fields(rslocal1.Fields.Count - arrayindex - 1 + tCloop).Value)
                    ' Totals are read back from the grid text through Val, so an empty cell adds 0
                    ' and only the leading numeric part of the text counts.
                    mqty(0, tCloop) = mqty(0, tCloop) + Val(MyForm.MSHFlexGrid1.get_TextMatrix(cloop, tCloop + dbstrb1))
                    asd(0, tCloop) = asd(0, tCloop) + Val(MyForm.MSHFlexGrid1.get_TextMatrix(cloop, tCloop + dbstrb1))
                Next
            End If

            MyForm.MSHFlexGrid1.rows = MyForm.MSHFlexGrid1.rows + 1
            cloop = cloop + 1
            tcqty1 = tcqty1 + 1
            tpno1 = tpno1 + 1
            rslocal1.MoveNext()
        Loop
        If Not IsNothing(rsstock1) Then
            If rsstock1.State = ADODB.ObjectStateEnum.adStateOpen Then
                rsstock1.Close()
            End If
            rsstock1 = Nothing
        End If

        ' The loop writes a product's subtotal only when the next product starts, so the last
        ' product's subtotal is written here, while rsrcd1 still holds that product.
        If ttype = 1 Then
            If rss3.Fields("useexpdate").value = True And tcqty1 > 1 Then
                MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 3, "TOTAL : ")
                MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 6, tqty3)
                MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 7, Format(tqty3 / rsrcd1.Fields("noofcase").value, "########0.00"))
                If USEMULTIUNITVARIETY = True Then
                    dbstrb1 = dbcol
                    For tCloop = 0 To arrayindex
                        MyForm.MSHFlexGrid1.Row = cloop
                        MyForm.MSHFlexGrid1.Col = tCloop + dbstrb1
                        MyForm.MSHFlexGrid1.CellFontBold = True
                        MyForm.MSHFlexGrid1.set_TextMatrix(cloop, tCloop + dbstrb1, mqty(0, tCloop))
                    Next
                End If
            Else
                If tcqty1 > 1 Then
                    MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 3, "TOTAL : ")
                    MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 4, tqty3)
                    MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 5, Format(tqty3 / rsrcd1.Fields("noofcase").value, "########0.00"))
                    If USEMULTIUNITVARIETY = True Then
                        dbstrb1 = dbcol
                        For tCloop = 0 To arrayindex
                            MyForm.MSHFlexGrid1.Row = cloop
                            MyForm.MSHFlexGrid1.Col = tCloop + dbstrb1
                            MyForm.MSHFlexGrid1.CellFontBold = True
                            MyForm.MSHFlexGrid1.set_TextMatrix(cloop, tCloop + dbstrb1, mqty(0, tCloop))
                        Next
                    End If
                End If
            End If
        End If

        If Not IsNothing(rsrcd1) Then
            If rsrcd1.State = ADODB.ObjectStateEnum.adStateOpen Then
                rsrcd1.Close()
            End If
            rsrcd1 = Nothing
        End If

        ' The grand total goes one row below the last data row, leaving either the final subtotal
        ' or an empty row between them.
        MyForm.MSHFlexGrid1.rows = MyForm.MSHFlexGrid1.rows + 1

        cloop = cloop + 1
        If rss3.Fields("useexpdate").value = True Then
            MyForm.MSHFlexGrid1.row = cloop
            MyForm.MSHFlexGrid1.col = 1
            MyForm.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
            ' tpno1 counts the data rows printed, one per batch row, not the distinct products.
            MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 1, "GRAND TOTAL : " & LTrim(Str(tpno1)))
            MyForm.MSHFlexGrid1.row = cloop
            MyForm.MSHFlexGrid1.col = 6
            MyForm.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
            MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 6, LTrim(RTrim(Str(tQtymlntot))))
            If USEMULTIUNITVARIETY = True Then
                dbstrb1 = dbcol
                For tCloop = 0 To arrayindex
                    MyForm.MSHFlexGrid1.Row = cloop
                    MyForm.MSHFlexGrid1.Col = tCloop + dbstrb1
                    MyForm.MSHFlexGrid1.CellFontBold = True
                    MyForm.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    MyForm.MSHFlexGrid1.set_TextMatrix(cloop, tCloop + dbstrb1, asd(0, tCloop))
                Next
            End If
        Else
            MyForm.MSHFlexGrid1.row = cloop
            MyForm.MSHFlexGrid1.col = 1
            MyForm.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
            MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 1, "GRAND TOTAL : " & LTrim(Str(tpno1)))
            MyForm.MSHFlexGrid1.row = cloop
            MyForm.MSHFlexGrid1.col = 4
            MyForm.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
            MyForm.MSHFlexGrid1.set_TextMatrix(cloop, 4, LTrim(RTrim(Str(tQtymlntot))))
            If USEMULTIUNITVARIETY = True Then
                dbstrb1 = dbcol
                For tCloop = 0 To arrayindex
                    MyForm.MSHFlexGrid1.Row = cloop
                    MyForm.MSHFlexGrid1.Col = tCloop + dbstrb1
                    MyForm.MSHFlexGrid1.CellFontBold = True
                    MyForm.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    MyForm.MSHFlexGrid1.set_TextMatrix(cloop, tCloop + dbstrb1, asd(0, tCloop))
                Next
            End If
        End If
        If Not IsNothing(rss3) Then
            If rss3.State = ADODB.ObjectStateEnum.adStateOpen Then
                rss3.Close()
            End If
            rss3 = Nothing
        End If
        MyForm.MSHFlexGrid1.Fixedrows = 1
        MyForm.MSHFlexGrid1.rows = MyForm.MSHFlexGrid1.rows + 1
        cloop = cloop + 1
        If Not IsNothing(rslocal1) Then
            If rslocal1.State = ADODB.ObjectStateEnum.adStateOpen Then
                rslocal1.Close()
            End If
            rslocal1 = Nothing
        End If
        Call JK_CloseProgressbar()

        ' Logs the window title and at most the first 200 characters of the heading.
        WriteUserlog(MyForm.Text, Mid(MyForm.Label3.Text, 1, 200), constring, LoginOperator)

        objcn.Close()
        rsstock1 = Nothing
        rsrcd1 = Nothing
        rslocal1 = Nothing
        rss3 = Nothing
        rsmaster = Nothing
        GC.Collect()
    End Sub
End Class
