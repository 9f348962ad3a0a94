#Region "Imports"
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports ADODB
Imports System.Data.OleDb
Imports PmsEss.PmsEssGlobal
Imports System.Xml.XPath
Imports System.Xml.Serialization
#End Region
Partial Public Class ReportEssNet
    ''' <summary>
    ''' Fills myform.MSHFlexGrid1 with one row per stocked batch, then a grand total row. myform is
    ''' late-bound and must expose Label3, MSHFlexGrid1, Text and Show. ttype = 1 adds a subtotal
    ''' row per product. The connection is opened here and closed at the end.
    ''' </summary>
    Public Sub StockStatusAll_Running15022020(ByVal myform As Object, ByVal constring As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal ttype As Object, ByVal LoginOperator As String)
        ' Any failing statement is skipped and the next one runs, so a bad value leaves its cell
        ' blank rather than stopping the report.
        On Error Resume Next

        Dim Ess11 As New clsPmsErrorLog
        Dim rcount, Sno As Double
        Dim I, J As Integer
        Dim Sqlstr, sCase, size, Itm As String
        Dim Sqty, SDCLT, cases As Double
        Dim pono As Double
        Dim Row As Integer
        Dim Cno, cellcount As Integer
        Dim ss() As Object, ss1 As String
        Dim sstot As Double
        Dim StockCn As New Connection
        StockCn.Open(constring)
        Dim Rssm As New Recordset
        Dim RS1 As New Recordset
        Dim RsCount As New Recordset
        Dim RSP As New Recordset
        Dim RsTemp As New Recordset
        Dim mtt As Object
        Dim Clsdub, Qty As Double
        Dim mtot As Double
        Dim exp, mxpdt, stk, atmtot, btmtot, prev_mrp, vl As Double
        Dim ColsMrp, Mrp As Double
        Dim MrpCol As Integer
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.text = "||Stock Report, Batch Wise All||"
        myform.Label3.text = "Stock In Hand Report For All Product As On : " & Format(Today, "dd/MM/yy")
        myform.Show()

        atmtot = 0
        RsCount = Nothing
        RsCount = New Recordset
        RsCount.Open("select count(*) as pq from  stock  where quantity>0", StockCn, 3, -1)

        RSP = Nothing
        RSP = New Recordset
        RSP.Open("select * from parameter", StockCn, 3, -1)
        ' The loop opens a new product group whenever pno1 differs from the previous row, so
        ' batches of one product must come out together, and this ordering is what keeps them
        ' adjacent. Only rows with quantity above zero and product type G, empty or NULL are
        ' listed.
        Sqlstr = "select stock.*,product.pname,PRODUCT.PRODPACK from  stock inner join product on stock.pno1=product.pno1 where  (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  and quantity>0 order by [pname] ,stock.pno1 ,[expdate]"
        RsCount = Nothing
        RsCount = New Recordset
        RsCount.Open(Sqlstr, StockCn, 3, -1)

        J = 0
        stk = 0
        Dim Dyna As Double
        Rssm = Nothing
        Rssm = New Recordset
        Rssm.Open("select SizeMaster.* from  SizeMaster ", StockCn, 3, -1)
        Dyna = 0
        If Rssm.RecordCount > 0 Then
            Dyna = 15
        End If
        ' Index 0 is left unused and headers start at 1. With dates the ten fixed headers fill 1
        ' to 10, leaving room for 16 size headers up to index 26. Without dates there are eight
        ' fixed headers and room for 18.
        ReDim ss(9 + Dyna + 2)
        Cno = 1
        ss(Cno) = "NO"
        Cno = Cno + 1
        ss(Cno) = "PRODUCT NAME"
        Cno = Cno + 1
        ss(Cno) = "GROUP NAME"
        Cno = Cno + 1
        If IsDBNull(RSP.Fields("BatchPrintName").Value) = False AndAlso RSP.Fields("BatchPrintName").Value <> "" Then
            ss(Cno) = RSP.Fields("BatchPrintName").Value
        Else
            ss(Cno) = "BATCH"
        End If

        Cno = Cno + 1
        ' The date option inserts two columns, moving QTY and CASES from grid columns 4 and 5 to 6
        ' and 7. Every later write picks its column from the same flag.
        If RSP.Fields("useexpdate").Value = True Then
            ss(Cno) = "MFG DATE"
            Cno = Cno + 1
            ss(Cno) = "EXP DATE"
            Cno = Cno + 1
        End If
        ss(Cno) = "QTY"
        Cno = Cno + 1
        ss(Cno) = "CASES"
        Cno = Cno + 1

        ss(Cno) = "MRP"
        Cno = Cno + 1
        ss(Cno) = "HSN"
        ' MRP and HSN sit in grid columns MrpCol and MrpCol + 1; sizes follow them.
        MrpCol = Cno - 2
        If Rssm.RecordCount > 0 Then
            Rssm.MoveFirst()
            Do While Not Rssm.EOF
                Cno = Cno + 1
                ss(Cno) = Rssm.Fields("size").Value
                Rssm.MoveNext()
            Loop
        End If
        ' One fixed header row plus one empty row. Each finished row appends another, so a blank
        ' row is always ready at Row.
        myform.MSHFlexGrid1.rows = 2
        ' Header ss(k) goes to grid column k-1, so the grid needs exactly Cno columns.
        myform.MSHFlexGrid1.set_cols(Cno)
        myform.MSHFlexGrid1.Fixedrows = 1
        cellcount = Cno - 1
        J = 0
        Do While J <= cellcount
            myform.MSHFlexGrid1.set_TextMatrix(0, J, ss(J + 1))
            J = J + 1
        Loop
        ' With dates, columns 0 to 5 are left-aligned and QTY and CASES in columns 6 and 7 are
        ' right-aligned. Without dates the same holds for columns 4 and 5.
        If RSP.Fields("useexpdate").Value = True Then
            myform.MSHFlexGrid1.set_ColWidth(0, 1000)
            myform.MSHFlexGrid1.set_ColWidth(1, 3000)
            myform.MSHFlexGrid1.set_ColWidth(2, 2000)
            myform.MSHFlexGrid1.set_ColWidth(3, 1500)
            myform.MSHFlexGrid1.set_ColWidth(4, 1500)
            myform.MSHFlexGrid1.set_ColWidth(5, 1500)
            myform.MSHFlexGrid1.set_ColWidth(6, 1500)
            myform.MSHFlexGrid1.set_ColWidth(7, 1500)

            myform.MSHFlexGrid1.set_ColAlignment(0, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            myform.MSHFlexGrid1.set_ColAlignment(1, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
            myform.MSHFlexGrid1.set_ColAlignment(2, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)
            myform.MSHFlexGrid1.set_ColAlignment(3, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(3, 1)
            myform.MSHFlexGrid1.set_ColAlignment(4, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(4, 1)
            myform.MSHFlexGrid1.set_ColAlignment(5, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(5, 1)
            myform.MSHFlexGrid1.set_ColAlignment(6, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
            myform.MSHFlexGrid1.set_ColAlignment(7, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)
        Else
            myform.MSHFlexGrid1.set_ColWidth(0, 1000)
            myform.MSHFlexGrid1.set_ColWidth(1, 3000)
            myform.MSHFlexGrid1.set_ColWidth(2, 2000)
            myform.MSHFlexGrid1.set_ColWidth(3, 1500)
            myform.MSHFlexGrid1.set_ColWidth(4, 1500)
            myform.MSHFlexGrid1.set_ColWidth(5, 1500)

            myform.MSHFlexGrid1.set_ColAlignment(0, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            myform.MSHFlexGrid1.set_ColAlignment(1, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
            myform.MSHFlexGrid1.set_ColAlignment(2, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)
            myform.MSHFlexGrid1.set_ColAlignment(3, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(3, 1)
            myform.MSHFlexGrid1.set_ColAlignment(4, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
            myform.MSHFlexGrid1.set_ColAlignment(5, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)

        End If

        ' The MRP and HSN grid columns take MRP (right-aligned) and prodpack (left-aligned), matching
        ' where the row loop writes them at MrpCol and MrpCol + 1.
        myform.MSHFlexGrid1.set_ColWidth(MrpCol, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(MrpCol, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(MrpCol, 7)

        myform.MSHFlexGrid1.set_ColWidth(MrpCol + 1, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(MrpCol + 1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(MrpCol + 1, 1)
        Row = 1
        J = 0

        Call JK_ShowProgressbar("Stock Report Batch Wise All", "Preparing...", myform, 0, 0, "")
        If RsCount.RecordCount > 0 Then
            RsCount.MoveFirst()
        End If

        Qty = 0
        Sno = 0
        mtot = 0
        pono = 0
        Clsdub = 0
        Do While Not RsCount.EOF
            ' A True result stops the report where it is, and rows already written stay in the
            ' grid.
            If JK_ReSetProgressbar("Stock Report Batch Wise All ", "Preparing...", 0, 0, "", -1) = True Then
                StockCn.Close()
                Exit Sub
            End If
            ' Only a product's first batch writes its number, name and group. Later batches fill
            ' the batch-level columns only.
            If pono = RsCount.Fields("pno1").Value Then
                Sno = Sno + CDbl(Format(RsCount.Fields("quantity").Value / RS1.Fields("noofcase").Value, "########0.00"))
            Else

                ' The previous product's subtotal is written here, before RS1 is reopened for the
                ' new product, so RS1 still holds the previous product's noofcase. A product with
                ' a single batch gets no subtotal row (Clsdub > 1), and pono = 0 skips the first
                ' product.
                If ttype = 1 Then
                    If RSP.Fields("useexpdate").Value = True Then
                        If pono <> 0 And Clsdub > 1 Then
                            Clsdub = 0
                            myform.MSHFlexGrid1.row = Row
                            myform.MSHFlexGrid1.col = 3
                            myform.MSHFlexGrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(Row, 3, "TOTAL : ")
                            myform.MSHFlexGrid1.row = Row
                            myform.MSHFlexGrid1.col = 6
                            myform.MSHFlexGrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(Row, 6, mtot)
                            cases = 0
                            cases = RS1.Fields("noofcase").Value
                            sCase = ""
                            sCase = CaseConv(cases, mtot, 0)
                            myform.MSHFlexGrid1.row = Row
                            myform.MSHFlexGrid1.col = 7
                            myform.MSHFlexGrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(Row, 7, sCase)
                            ' The subtotal takes a row of its own, so the new product starts on
                            ' the next row.
                            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
                            Row = Row + 1
                        Else
                            Clsdub = 0
                        End If
                    Else
                        If pono <> 0 And Clsdub > 1 Then
                            Clsdub = 0
                            myform.MSHFlexGrid1.row = Row
                            myform.MSHFlexGrid1.col = 2
                            myform.MSHFlexGrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(Row, 2, "TOTAL : ")
                            myform.MSHFlexGrid1.row = Row
                            myform.MSHFlexGrid1.col = 4
                            myform.MSHFlexGrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(Row, 4, mtot)
                            cases = 0
                            cases = RS1.Fields("noofcase").Value
                            sCase = ""
                            sCase = CaseConv(cases, mtot, 0)
                            myform.MSHFlexGrid1.row = Row
                            myform.MSHFlexGrid1.col = 5
                            myform.MSHFlexGrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(Row, 5, sCase)
                            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
                            Row = Row + 1
                        Else
                            Clsdub = 0
                        End If
                    End If
                End If
                mtot = 0
                pono = RsCount.Fields("pno1").Value
                myform.MSHFlexGrid1.set_TextMatrix(Row, 0, RsCount.Fields("pno1").Value)
                Sqlstr = "select * from product where pno1 = ?"
                Dim ProdCmd As New Command
                ProdCmd.ActiveConnection = StockCn
                ProdCmd.CommandText = Sqlstr
                ProdCmd.Parameters.Append(ProdCmd.CreateParameter("pno1", DataTypeEnum.adDouble, ParameterDirectionEnum.adParamInput, 0, RsCount.Fields("pno1").Value))
                RS1 = Nothing
                RS1 = New Recordset
                RS1.Open(ProdCmd, , 3, -1)
                If RS1.RecordCount > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(Row, 1, RS1.Fields("pname").Value)
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(Row, 1, "   ")
                End If
                ' With no product row this read fails and the group cell stays blank.
                myform.MSHFlexGrid1.set_TextMatrix(Row, 2, RS1.Fields("groupname").Value)
            End If
            myform.MSHFlexGrid1.set_TextMatrix(Row, 3, RsCount.Fields("batchno").Value)
            If RSP.Fields("useexpdate").Value = True Then
                If JK_ReSetProgressbar("Stock Report Batch Wise All ", "Preparing...", 0, 0, "", -1) = True Then
                    StockCn.Close()
                    Exit Sub
                End If
                If IsDBNull(RsCount.Fields("mfgdate").Value) = False Then
                    myform.MSHFlexGrid1.set_TextMatrix(Row, 4, Format(RsCount.Fields("mfgdate").Value, "dd/MM/yy"))
                End If
                If IsDBNull(RsCount.Fields("expdate").Value) = False Then
                    myform.MSHFlexGrid1.set_TextMatrix(Row, 5, Format(RsCount.Fields("expdate").Value, "dd/MM/yy"))
                End If
                ' A fractional quantity is shown with up to three decimals but added to the totals
                ' rounded to two, e.g. 4.127 shows as 4.127 and adds 4.13.
                If RsCount.Fields("quantity").Value <> Int(RsCount.Fields("quantity").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(Row, 6, Format(RsCount.Fields("quantity").Value, "########0.00#"))
                    Qty = Qty + CDbl(Format(RsCount.Fields("quantity").Value, "########0.00"))
                    mtot = mtot + (CDbl(Format(RsCount.Fields("quantity").Value, "#######0.00")))
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(Row, 6, RsCount.Fields("quantity").Value)
                    Qty = Qty + RsCount.Fields("quantity").Value
                    mtot = mtot + RsCount.Fields("quantity").Value
                End If
                cases = 0
                btmtot = 0
                btmtot = RsCount.Fields("quantity").Value
                cases = RS1.Fields("noofcase").Value
                sCase = ""
                ' The cases text comes from CaseConv, using the product's units per case and this
                ' batch's quantity.
                sCase = CaseConv(cases, btmtot, 0)
                myform.MSHFlexGrid1.set_TextMatrix(Row, 7, sCase)
            Else
                If RsCount.Fields("quantity").Value <> Int(RsCount.Fields("quantity").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(Row, 4, Format(RsCount.Fields("quantity").Value, "########0.00#"))
                    Qty = Qty + CDbl(Format(RsCount.Fields("quantity").Value, "########0.00"))
                    mtot = mtot + (CDbl(Format(RsCount.Fields("quantity").Value, "#######0.00")))
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(Row, 4, RsCount.Fields("quantity").Value)
                    Qty = Qty + RsCount.Fields("quantity").Value
                    mtot = mtot + RsCount.Fields("quantity").Value
                End If
                cases = 0
                btmtot = 0
                btmtot = RsCount.Fields("quantity").Value
                cases = RS1.Fields("noofcase").Value
                sCase = ""
                sCase = CaseConv(cases, btmtot, 0)
                myform.MSHFlexGrid1.set_TextMatrix(Row, 5, sCase)

            End If

            ' sizes list
            Cno = MrpCol + 1
            If Rssm.RecordCount > 0 Then
                Rssm.MoveFirst()
                I = 1
                Do While Not Rssm.EOF
                    If JK_ReSetProgressbar("Stock Report Batch Wise All ", "Preparing...", 0, 0, "", -1) = True Then
                        StockCn.Close()
                        Exit Sub
                    End If
                    ' The i-th SizeMaster row maps to sizedata column s<i> by position only, so
                    ' SizeMaster order must match the s1, s2... columns. A column name cannot be a
                    ' parameter, hence the concatenation.
                    size = "s" & LTrim(Str(I))
                    If IsNothing(RsTemp) = False AndAlso RsTemp.State = 1 Then RsTemp.Close()
                    RsTemp = Nothing
                    RsTemp = New Recordset
                    Dim SizeCmd As New Command
                    SizeCmd.ActiveConnection = StockCn
                    SizeCmd.CommandText = "select sum((" & LTrim(RTrim(size)) & "*factorvalue)) as stot  from  sizedata where pno1 = ? and batchno = ?"
                    SizeCmd.Parameters.Append(SizeCmd.CreateParameter("pno1", DataTypeEnum.adDouble, ParameterDirectionEnum.adParamInput, 0, RsCount.Fields("pno1").Value))
                    ' Batch numbers are matched with leading spaces trimmed. The +1 keeps the
                    ' declared length above zero when the batch number is empty.
                    SizeCmd.Parameters.Append(SizeCmd.CreateParameter("batchno", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Len(LTrim(RsCount.Fields("batchno").Value)) + 1, LTrim(RsCount.Fields("batchno").Value)))
                    RsTemp.Open(SizeCmd, , 3, -1)
                    ' SUM over no matching sizedata rows returns NULL, which is shown as 0.
                    If IsDBNull(RsTemp.Fields("stot").Value) = True Then
                        sstot = 0
                    Else
                        sstot = RsTemp.Fields("stot").Value
                    End If
                    Cno = Cno + 1
                    myform.MSHFlexGrid1.set_TextMatrix(Row, Cno, sstot)
                    I = I + 1
                    Rssm.MoveNext()
                Loop
                If IsNothing(RsTemp) = False Then
                    If RsTemp.State = 1 Then RsTemp.Close()
                    RsTemp = Nothing
                End If
            End If
            myform.MSHFlexGrid1.set_TextMatrix(Row, MrpCol, Format(RsCount.Fields("MRP").Value, "########0.00"))
            ' ColsMrp adds the MRP of each batch row, not MRP times quantity. Two batches at 10.00
            ' and 12.50 give 22.5 in the grand total.
            ColsMrp = ColsMrp + CDbl(Format(RsCount.Fields("MRP").Value, "########0.00"))
            If IsDBNull(RsCount.Fields("prodpack").Value) = False Then
                myform.MSHFlexGrid1.set_TextMatrix(Row, MrpCol + 1, RsCount.Fields("prodpack").Value)
            End If
            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
            Row = Row + 1
            ' Clsdub counts batch rows of the current product for the subtotal check. J counts all
            ' batch rows for the grand total label.
            Clsdub = Clsdub + 1
            J = J + 1
            RsCount.MoveNext()
        Loop

        ' The last product never meets a pno1 change, so its subtotal is written after the loop.
        ' Here the cases cell is a plain division, e.g. 25 units at 12 per case shows 2.08, not
        ' CaseConv text.
        If ttype = 1 Then
            If RSP.Fields("useexpdate").Value = True And Clsdub > 1 Then
                myform.MSHFlexGrid1.set_TextMatrix(Row, 3, "TOTAL : ")
                myform.MSHFlexGrid1.set_TextMatrix(Row, 6, mtot)
                myform.MSHFlexGrid1.set_TextMatrix(Row, 7, Format(mtot / RS1.Fields("noofcase").Value, "########0.00"))
            Else
                If Clsdub > 1 Then
                    myform.MSHFlexGrid1.set_TextMatrix(Row, 3, "TOTAL : ")
                    myform.MSHFlexGrid1.set_TextMatrix(Row, 4, mtot)
                    myform.MSHFlexGrid1.set_TextMatrix(Row, 5, Format(mtot / RS1.Fields("noofcase").Value, "########0.00"))
                End If
            End If
        End If
        If IsNothing(RS1) = False Then
            If RS1.State = 1 Then RS1.Close()
            RS1 = Nothing
        End If
        If IsNothing(Rssm) = False Then
            If Rssm.State = 1 Then Rssm.Close()
            Rssm = Nothing
        End If
        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
        Row = Row + 1

        If RSP.Fields("useexpdate").Value = True Then
            myform.MSHFlexGrid1.row = Row
            myform.MSHFlexGrid1.col = 1
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            ' Str leaves a leading space for the sign, which LTrim removes. Qty goes under QTY
            ' (column 6 with dates, 4 without) and the MRP sum under MRP.
            myform.MSHFlexGrid1.set_TextMatrix(Row, 1, "GRAND TOTAL : " & LTrim(Str(J)))

            myform.MSHFlexGrid1.row = Row
            myform.MSHFlexGrid1.col = 6
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(Row, 6, LTrim(RTrim(Str(Qty))))


            myform.MSHFlexGrid1.row = Row
            myform.MSHFlexGrid1.col = MrpCol
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(Row, MrpCol, LTrim(RTrim(Str(ColsMrp))))
        Else
            myform.MSHFlexGrid1.row = Row
            myform.MSHFlexGrid1.col = 1
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(Row, 1, "GRAND TOTAL : " & LTrim(Str(J)))

            myform.MSHFlexGrid1.row = Row
            myform.MSHFlexGrid1.col = 4
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(Row, 4, LTrim(RTrim(Str(Qty))))

            myform.MSHFlexGrid1.row = Row
            myform.MSHFlexGrid1.col = 6
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(Row, 6, LTrim(RTrim(Str(ColsMrp))))
        End If


        If IsNothing(RSP) = False Then
            If RSP.State = 1 Then RSP.Close()
            RSP = Nothing
        End If
        myform.MSHFlexGrid1.Fixedrows = 1
        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
        Row = Row + 1
        If IsNothing(RsCount) = False Then
            If RsCount.State = 1 Then RsCount.Close()
            RsCount = Nothing
        End If
        Call JK_CloseProgressbar()
        ' Only the first 200 characters of the heading are logged.
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)

        StockCn.Close()
        Rssm = Nothing
        RS1 = Nothing
        RsCount = Nothing
        RSP = Nothing
        RsTemp = Nothing

        GC.Collect()
    End Sub

End Class
