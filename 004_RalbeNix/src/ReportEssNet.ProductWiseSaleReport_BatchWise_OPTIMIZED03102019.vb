Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports VelviRia
Partial Public Class ReportEssNet
#Region "PRODUCT BATCH WISE SALE REPORT"
    ''' <summary>
    ''' Fills myform.MSHFlexGrid1 with one row per product and batch that has sale, free,
    ''' replacement or credit quantity in the range, then a totals row. qtype 1 reads sales, 2
    ''' transfer-outs and 3 both. p_Dt1 and p_Dt2 go straight into #...# date literals; cdt1 and
    ''' cdt2 are written month-day-year, for example 5 March 2019 as #03-05-2019#, whatever the
    ''' machine's date format. Credit notes always count as returns; Sreturn = 1
    ''' adds sales returns and Treturn = 1 adds transfer-out returns.
    ''' </summary>
    Public Sub ProductWiseSaleReport_BatchWise_OPTIMIZED03102019(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Object, ByVal Sreturn As Integer, ByVal Treturn As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")

        ' A failing statement is skipped and the next one runs, so a failed query or conversion
        ' leaves earlier values in the variables instead of stopping the report.
        On Error Resume Next
        Dim sizeCols, taxCols, colHead, unitCol, hsnCol, gstCol, totNetAmt, totCrQty, totCrAmt, totScQty, totScAmt, totFreeVal, colNo As Object
        Dim acQty, acTax, acTotTax, acTaxable, acTotTaxable, acFree, acRpl, acNet, acTotNet, acDisc, acFreeVal, acCQty, acCAmt, acSCQty, acSCAmt, acCgst, acSgst, acIgst, acCess, acHsn As Object
        Dim serialno, progVal, progTitle, procId, batch, sqty, sfree, srpl, samt, sdisc, sfreeval, acNo, Str3, crQty, gridCol As Object
        Dim curPno, oldPno, curPname, oldPname, totRpl, lineAmt, lineDisc, totDisc, sizeCol, sizeNo, sizeField, sizeTot, Str4 As Object
        Dim tmpVal1, tmpVal2, amt, disc, taxAmt, taxName, qty, free, rate, discPer, mrp, taxCursor, orgRate As Object
        Dim taxableVal, taxVal2, taxVal3, baseAmt, curTax, taxOnAmt, sumTax, taxSur, afterBefore, taxOnRate, taxOnFree, calcOn, grossAmt As Object
        Dim flatDisc, perUnitAdd, discOnDiscPer, runAmt, surTax, taxFlag As Object
        Dim rowSgst, totSgst, rowIgst, totIgst, rowCgst, totCgst, rowCess, totCess As Object
        Dim Str5, prodDetail, baseCol, colOff, acIdx, noOfCase, caseText, totCases, totLoose, totTaxable, totTax, gstCat As Object
        Dim myconn As New ADODB.Connection
        myconn.Open(constring)
        Dim rowTax, rowTaxable, totFree, pno As Double
        Dim rowno As Integer
        Dim rs1 As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim totQty, totAmt As Double
        Dim rss As New ADODB.Recordset
        Dim ys As New ADODB.Recordset
        Dim rs3 As New ADODB.Recordset
        Dim Rs4 As New ADODB.Recordset
        Dim Rs5 As New ADODB.Recordset
        Dim RT As New ADODB.Recordset
        Dim T1 As New ADODB.Recordset
        Dim DAB As New ADODB.Recordset
        Dim StrQuery As String
        Dim lessTax As Double

        ' Each SizeMaster row becomes one size column, headed by its size value.
        rss.Open("select * from SizeMaster ", myconn, ADODB.CursorTypeEnum.adOpenStatic)
        sizeCols = 0
        taxCols = 0
        If rs2.State = 1 Then rs2.Close()
        rs2.Open("select count(*) as qq from party where accounttype=20", myconn, ADODB.CursorTypeEnum.adOpenStatic)
        taxCols = rs2("qq").Value
        ' Each party with accounttype 20 takes three columns: NET SALE, ON AMT and the account
        ' name. For example, 4 accounts give 12 columns.
        taxCols = taxCols * 3
        If rs2.State = 1 Then rs2.Close()
        ' pcode order fixes the column order of the account blocks. Every later walk of rs2
        ' follows it, and the accumulator index is the position in this order.
        rs2.Open("select * from party where accounttype=20 order by pcode", myconn, ADODB.CursorTypeEnum.adOpenStatic)
        If rs2.RecordCount > 0 Then
            rs2.MoveFirst()
        End If
        If rss.RecordCount > 0 Then
            ' Fifteen heading slots are reserved whenever any size exists, whatever the number of
            ' sizes.
            sizeCols = 15
        End If
        ReDim colHead(24 + sizeCols + taxCols + 15 + 1)
        unitCol = 0
        hsnCol = 0
        gstCol = 0
        totQty = 0
        totAmt = 0
        totNetAmt = 0
        totCrQty = 0
        totCrAmt = 0
        totScQty = 0
        totScAmt = 0
        totFreeVal = 0
        rowCgst = 0
        totCgst = 0
        rowSgst = 0
        totSgst = 0
        rowIgst = 0
        totIgst = 0
        rowCess = 0
        totCess = 0
        ' colHead is 1-based while grid columns are 0-based, so heading n goes to column n - 1,
        ' and the saved positions below subtract 1.
        colNo = 1
        colHead(colNo) = "PNO"
        colNo = colNo + 1
        colHead(colNo) = "PRODUCT NAME"
        colNo = colNo + 1
        colHead(colNo) = "BATCH"
        colNo = colNo + 1
        colHead(colNo) = "QTY"
        colNo = colNo + 1
        colHead(colNo) = "FREE"
        colNo = colNo + 1
        colHead(colNo) = "RPL"
        colNo = colNo + 1
        colHead(colNo) = "AMT"
        colNo = colNo + 1
        colHead(colNo) = "DISC"
        colNo = colNo + 1
        colHead(colNo) = "AMT-D"
        colNo = colNo + 1
        colHead(colNo) = "FREE VALUE"
        colNo = colNo + 1
        colHead(colNo) = "C QTY"
        colNo = colNo + 1
        colHead(colNo) = "C AMT"
        colNo = colNo + 1
        colHead(colNo) = "S-C QTY"
        colNo = colNo + 1
        colHead(colNo) = "S-C AMT"
        If rss.RecordCount > 0 Then
            rss.MoveFirst()
            Do While rss.EOF = False
                colNo = colNo + 1
                colHead(colNo) = rss("size").Value
                rss.MoveNext()
            Loop
        End If
        If rs2.RecordCount > 0 Then
            rs2.MoveFirst()
            Do While rs2.EOF = False
                colNo = colNo + 1
                colHead(colNo) = "NET SALE"
                colNo = colNo + 1
                colHead(colNo) = "ON AMT"
                colNo = colNo + 1
                colHead(colNo) = rs2("pname").Value
                rs2.MoveNext()
            Loop
        End If
        colNo = colNo + 1
        colHead(colNo) = "NET SALE(T)"
        colNo = colNo + 1
        colHead(colNo) = "TAX(T)"
        colNo = colNo + 1
        colHead(colNo) = "CASE"
        colNo = colNo + 1
        colHead(colNo) = "PRODUCT DETAILS"
        colNo = colNo + 1
        colHead(colNo) = "CGST"
        ' gstCol is the grid column of CGST. The cells around it are addressed by offset: gstCol -
        ' 4 to - 1 are NET SALE(T), TAX(T), CASE and PRODUCT DETAILS, and + 1 to + 3 are SGST,
        ' IGST and CESS, so the heading order here must not change.
        gstCol = colNo - 1
        colNo = colNo + 1
        colHead(colNo) = "SGST"
        colNo = colNo + 1
        colHead(colNo) = "IGST"
        colNo = colNo + 1
        colHead(colNo) = "CESS"
        colNo = colNo + 1
        colHead(colNo) = "HSN"
        ' hsnCol + 1 to + 4 are product type, category, ITC and deemed export.
        hsnCol = colNo - 1
        colNo = colNo + 1
        colHead(colNo) = "PRODUCT TYPE"
        colNo = colNo + 1
        colHead(colNo) = "PRODUCT CATEGORY"
        colNo = colNo + 1
        colHead(colNo) = "ITC"
        colNo = colNo + 1
        colHead(colNo) = "DEEMED EXPORT"
        colNo = colNo + 1
        colHead(colNo) = "UNIT"
        unitCol = colNo - 1
        ' Accumulators use indexes 1 up to the account count. acTax, acTaxable and acNet are
        ' cleared for each row, while the acTot arrays keep grand totals.
        ReDim acQty(taxCols)
        ReDim acTax(taxCols)
        ReDim acTotTax(taxCols)
        ReDim acTaxable(taxCols)
        ReDim acTotTaxable(taxCols)
        ReDim acFree(taxCols)
        ReDim acRpl(taxCols)
        ReDim acNet(taxCols)
        ReDim acTotNet(taxCols)
        ReDim acDisc(taxCols)
        ReDim acFreeVal(taxCols)
        ReDim acCQty(taxCols)
        ReDim acCAmt(taxCols)
        ReDim acSCQty(taxCols)
        ReDim acSCAmt(taxCols)
        ReDim acCgst(taxCols)
        ReDim acSgst(taxCols)
        ReDim acIgst(taxCols)
        ReDim acCess(taxCols)
        ReDim acHsn(taxCols)
        ' Starts with five rows; row 0 is fixed for headings.
        myform.MSHFlexGrid1.rows = 5
        myform.MSHFlexGrid1.set_cols(colNo)
        myform.MSHFlexGrid1.Fixedrows = 1
        ' Alignment 7 is right-centre and 1 is left-centre in MSHFlexGrid.
        For rowno = 1 To colNo
            myform.MSHFlexGrid1.set_TextMatrix(0, rowno - 1, colHead(rowno))
            myform.MSHFlexGrid1.set_ColWidth(rowno - 1, 1800)
            myform.MSHFlexGrid1.set_ColAlignment(rowno - 1, 7)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(rowno - 1, 7)
        Next
        myform.MSHFlexGrid1.set_ColWidth(0, 1000)
        myform.MSHFlexGrid1.set_ColWidth(1, 3000)
        myform.MSHFlexGrid1.set_ColWidth(2, 1000)
        myform.MSHFlexGrid1.set_ColWidth(3, 1100)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignment(3, 7)
        myform.MSHFlexGrid1.set_ColAlignment(4, 7)
        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignment(9, 7)
        myform.MSHFlexGrid1.set_ColAlignment(10, 7)
        myform.MSHFlexGrid1.set_ColAlignment(11, 7)
        myform.MSHFlexGrid1.set_ColAlignment(12, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(8, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(9, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(10, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(11, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(12, 7)
        myform.MSHFlexGrid1.set_ColAlignment(gstCol, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(gstCol, 7)
        myform.MSHFlexGrid1.set_ColWidth(gstCol, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(gstCol + 1, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(gstCol + 1, 7)
        myform.MSHFlexGrid1.set_ColWidth(gstCol + 1, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(gstCol + 2, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(gstCol + 2, 7)
        myform.MSHFlexGrid1.set_ColWidth(gstCol + 2, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(gstCol + 3, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(gstCol + 3, 7)
        myform.MSHFlexGrid1.set_ColWidth(gstCol + 3, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(hsnCol, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(hsnCol, 1)
        myform.MSHFlexGrid1.set_ColWidth(hsnCol, 1100)
        myform.MSHFlexGrid1.set_ColAlignment(hsnCol + 1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(hsnCol + 1, 1)
        myform.MSHFlexGrid1.set_ColWidth(hsnCol + 1, 1600)
        myform.MSHFlexGrid1.set_ColAlignment(hsnCol + 2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(hsnCol + 2, 1)
        myform.MSHFlexGrid1.set_ColWidth(hsnCol + 2, 1800)
        myform.MSHFlexGrid1.set_ColAlignment(hsnCol + 3, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(hsnCol + 3, 1)
        myform.MSHFlexGrid1.set_ColWidth(hsnCol + 3, 1700)
        myform.MSHFlexGrid1.set_ColAlignment(hsnCol + 4, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(hsnCol + 4, 1)
        myform.MSHFlexGrid1.set_ColWidth(hsnCol + 4, 1700)
        myform.MSHFlexGrid1.set_ColAlignment(unitCol, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(unitCol, 1)
        myform.MSHFlexGrid1.set_ColWidth(unitCol, 1100)
        myform.text = "Product Wise Sale Report"
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString(), CSng(myform.Label3.Font.size), System.Drawing.FontStyle.Bold)
        myform.Label3.text = "Product Wise Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yyy")
        rowno = 1

        '*********************REPORT BODY OF sizewisesaleitems**
        If qtype = 1 Then
            ' Selects distinct product and batch pairs from lines dated in the range. Ordering by
            ' name and then batch keeps a product's batches together, which the blanking of
            ' repeated PNO and name below relies on. With qtype 3 the UNION also merges a pair
            ' found in both sales and transfers into one row, and the ORDER BY uses unqualified
            ' names because it sorts the union.
            StrQuery = "SELECT distinct [unit].unitname,product.prodpack,product.producttype,product.gstProdCategory,product.itc,product.DEEMEDEXPORT,product.noofcase,saledetail.batchno, product.pno1, product.groupname, product.unit, product.pname, product.pack1, product.pack2, product.company FROM ((sale left join saledetail on sale.invno=saledetail.invno) LEFT JOIN product ON saledetail.pno1 = product.pno1)LEFT JOIN [unit] on product.unit=[unit].unitno WHERE sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# order by product.pname,saledetail.batchno"
        ElseIf qtype = 2 Then
            StrQuery = "SELECT distinct [unit].unitname,product.prodpack,product.producttype,product.gstProdCategory,product.itc,product.DEEMEDEXPORT,product.noofcase,transferoutdetail.batchno, product.pno1, product.groupname, product.unit, product.pname, product.pack1, product.pack2, product.company FROM ((transferout left join transferoutdetail on transferout.invno=transferoutdetail.invno) LEFT JOIN product ON transferoutdetail.pno1 = product.pno1)LEFT JOIN [unit] on product.unit=[unit].unitno WHERE transferout.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# order by product.pname,transferoutdetail.batchno"
        ElseIf qtype = 3 Then
            StrQuery = "SELECT distinct [unit].unitname,product.prodpack,product.producttype,product.gstProdCategory,product.itc,product.DEEMEDEXPORT,product.noofcase,saledetail.batchno, product.pno1, product.groupname, product.unit, product.pname, product.pack1, product.pack2, product.company FROM ((sale left join saledetail on sale.invno=saledetail.invno) LEFT JOIN product ON saledetail.pno1 = product.pno1)LEFT JOIN [unit] on product.unit=[unit].unitno WHERE sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# union SELECT distinct [unit].unitname,product.prodpack,product.producttype,product.gstProdCategory,product.itc,product.DEEMEDEXPORT,product.noofcase,transferoutdetail.batchno, product.pno1, product.groupname, product.unit, product.pname, product.pack1, product.pack2, product.company FROM ((transferout left join transferoutdetail on transferout.invno=transferoutdetail.invno) LEFT JOIN product ON transferoutdetail.pno1 = product.pno1)LEFT JOIN [unit] on product.unit=[unit].unitno WHERE transferout.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# order by pname,batchno"
        End If

        If rs3.State = 1 Then rs3.Close()
        rs3.Open(StrQuery, myconn, ADODB.CursorTypeEnum.adOpenStatic)
        If rs3.RecordCount > 0 Then
            rs3.MoveFirst()
        End If

        Do While rs3.EOF = False
            ' The first record opens the progress window and later records poll it. A true status
            ' leaves the sub at once, with no totals row.
            serialno = rs3.AbsolutePosition
            progVal = serialno
            progTitle = "Sale Report Product Wise : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            If Val(progVal) = 1 Then
                procId = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", progTitle)
            ElseIf SK_ModGlobal.pmsProcessStatus(procId, "") Then
                If myconn.State = 1 Then myconn.Close()
                Exit Sub
            End If

            pno = rs3("pno1").Value
            batch = ""
            batch = rs3("batchno").Value
            sqty = 0
            sfree = 0
            srpl = 0
            samt = 0
            sdisc = 0
            sfreeval = 0
            ' Clears this row's per-account figures, in rs2 order.
            acNo = 1
            If rs2.RecordCount > 0 Then
                rs2.MoveFirst()
                Do While rs2.EOF = False
                    acTax(acNo) = 0
                    acTaxable(acNo) = 0
                    acNet(acNo) = 0
                    acNo = acNo + 1
                    rs2.MoveNext()
                Loop
            End If

            ' SUM returns NULL when no line matches, so each value is added only when present and
            ' otherwise stays 0. esssfree values free goods at the line rate, so 5 free at 20
            ' gives 100. With qtype 3 the sale and transfer-out sums are added together.
            If qtype = 3 Then
                StrQuery = ""
                StrQuery = "select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(saledetail.amount) as sss, sum(discount) as sssdis,sum(freequantity*rate) as esssfree from sale left join saledetail on sale.invno=saledetail.invno where sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#  and pno1=" & LTrim(RTrim(CStr(pno))) & " AND batchno='" & Replace(LTrim(RTrim(batch)), "'", "''") & "'"
                If rs1.State = 1 Then rs1.Close()
                rs1.Open(StrQuery, myconn, ADODB.CursorTypeEnum.adOpenStatic)
                If Not IsDBNull(rs1("ss").Value) Then
                    sqty = sqty + rs1("ss").Value
                End If
                If Not IsDBNull(rs1("ssfree").Value) Then
                    sfree = sfree + rs1("ssfree").Value
                End If
                If Not IsDBNull(rs1("ssrepl").Value) Then
                    srpl = srpl + rs1("ssrepl").Value
                End If
                If Not IsDBNull(rs1("SSS").Value) Then
                    samt = samt + rs1("SSS").Value
                End If
                If Not IsDBNull(rs1("sssdis").Value) Then
                    sdisc = sdisc + rs1("sssdis").Value
                End If
                If Not IsDBNull(rs1("esssfree").Value) Then
                    sfreeval = sfreeval + rs1("esssfree").Value
                End If

                StrQuery = ""
                StrQuery = "select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(transferoutdetail.amount) as sss, sum(discount) as sssdis,sum(freequantity*rate) as esssfree from transferout left join transferoutdetail on transferout.invno=transferoutdetail.invno where transferout.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#  and pno1=" & LTrim(RTrim(CStr(pno))) & " AND batchno='" & Replace(LTrim(RTrim(batch)), "'", "''") & "'"
                If Rs4.State = 1 Then Rs4.Close()
                Rs4.Open(StrQuery, myconn, ADODB.CursorTypeEnum.adOpenStatic)
                If Not IsDBNull(Rs4("ss").Value) Then
                    sqty = sqty + Rs4("ss").Value
                End If
                If Not IsDBNull(Rs4("ssfree").Value) Then
                    sfree = sfree + Rs4("ssfree").Value
                End If
                If Not IsDBNull(Rs4("ssrepl").Value) Then
                    srpl = srpl + Rs4("ssrepl").Value
                End If
                If Not IsDBNull(Rs4("SSS").Value) Then
                    samt = samt + Rs4("SSS").Value
                End If
                If Not IsDBNull(Rs4("sssdis").Value) Then
                    sdisc = sdisc + Rs4("sssdis").Value
                End If
                If Not IsDBNull(Rs4("esssfree").Value) Then
                    sfreeval = sfreeval + Rs4("esssfree").Value
                End If
            ElseIf qtype = 1 Then
                StrQuery = ""
                StrQuery = "select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(saledetail.amount) as sss, sum(discount) as sssdis,sum(freequantity*rate) as esssfree from sale left join saledetail on sale.invno=saledetail.invno where sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#  and pno1=" & LTrim(RTrim(CStr(pno))) & " AND batchno='" & Replace(LTrim(RTrim(batch)), "'", "''") & "'"
                If rs1.State = 1 Then rs1.Close()
                rs1.Open(StrQuery, myconn, ADODB.CursorTypeEnum.adOpenStatic)
                If Not IsDBNull(rs1("ss").Value) Then
                    sqty = sqty + rs1("ss").Value
                End If
                If Not IsDBNull(rs1("ssfree").Value) Then
                    sfree = sfree + rs1("ssfree").Value
                End If
                If Not IsDBNull(rs1("ssrepl").Value) Then
                    srpl = srpl + rs1("ssrepl").Value
                End If
                If Not IsDBNull(rs1("SSS").Value) Then
                    samt = samt + rs1("SSS").Value
                End If
                If Not IsDBNull(rs1("sssdis").Value) Then
                    sdisc = sdisc + rs1("sssdis").Value
                End If
                If Not IsDBNull(rs1("esssfree").Value) Then
                    sfreeval = sfreeval + rs1("esssfree").Value
                End If
            ElseIf qtype = 2 Then
                StrQuery = ""
                StrQuery = "select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(transferoutdetail.amount) as sss, sum(discount) as sssdis,sum(freequantity*rate) as esssfree from transferout left join transferoutdetail on transferout.invno=transferoutdetail.invno where transferout.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#  and pno1=" & LTrim(RTrim(CStr(pno))) & " AND batchno='" & Replace(LTrim(RTrim(batch)), "'", "''") & "'"
                If Rs4.State = 1 Then Rs4.Close()
                Rs4.Open(StrQuery, myconn, ADODB.CursorTypeEnum.adOpenStatic)
                If Not IsDBNull(Rs4("ss").Value) Then
                    sqty = sqty + Rs4("ss").Value
                End If
                If Not IsDBNull(Rs4("ssfree").Value) Then
                    sfree = sfree + Rs4("ssfree").Value
                End If
                If Not IsDBNull(Rs4("ssrepl").Value) Then
                    srpl = srpl + Rs4("ssrepl").Value
                End If
                If Not IsDBNull(Rs4("SSS").Value) Then
                    samt = samt + Rs4("SSS").Value
                End If
                If Not IsDBNull(Rs4("sssdis").Value) Then
                    sdisc = sdisc + Rs4("sssdis").Value
                End If
                If Not IsDBNull(Rs4("esssfree").Value) Then
                    sfreeval = sfreeval + Rs4("esssfree").Value
                End If
            End If

            If Rs5.State = 1 Then Rs5.Close()
            Str3 = ""
            ' Each branch sums quantity and amount less discount for one source, and the outer
            ' select adds the branches together. Lines with status 'P' are left out. Sales returns
            ' are tied to a sale by invno = creditno and filtered by the sale's date, and
            ' transfer-out returns likewise by the transfer's date; credit notes use their own
            ' creditdate.
            If Sreturn = 1 And Treturn = 1 Then
                Str3 = "select sum(ss) as ss,sum(sss) as sss from ( select sum(quantity) as ss, sum((creditdetail.amount)-discount) as sss from credit left join creditdetail on credit.creditno=creditdetail.creditno where credit.creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "# and (pno1= " & LTrim(RTrim(Str(pno))) & " and creditdetail.status<>'P' and creditdetail.batchno='" & Replace(LTrim(RTrim(batch)), "'", "''") & "')  union all " & _
                "select sum(quantity) as ss, sum((salesreturndetail.amount)-discount) as sss from sale left join salesreturndetail on sale.invno=salesreturndetail.creditno where sale.invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "# and (pno1= " & LTrim(RTrim(Str(pno))) & " and salesreturndetail.status<>'P' and salesreturndetail.batchno='" & Replace(LTrim(RTrim(batch)), "'", "''") & "')  union all " & _
                "select sum(quantity) as ss, sum((toutreturndetail.amount)-discount) as sss from transferout left join toutreturndetail on transferout.invno=toutreturndetail.creditno where transferout.invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "# and pno1= " & LTrim(RTrim(Str(pno))) & " and toutreturndetail.status<>'P' and toutreturndetail.batchno='" & Replace(LTrim(RTrim(batch)), "'", "''") & "')"
            Else
                If Treturn = 1 Then
                    Str3 = "select sum(ss) as ss,sum(sss) as sss from ( select sum(quantity) as ss, sum((creditdetail.amount)-discount) as sss from credit left join creditdetail on credit.creditno=creditdetail.creditno where credit.creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "# and (pno1= " & LTrim(RTrim(Str(pno))) & " and creditdetail.status<>'P' and creditdetail.batchno='" & Replace(LTrim(RTrim(batch)), "'", "''") & "')" & _
                    " union all select sum(quantity) as ss, sum((toutreturndetail.amount)-discount) as sss from transferout left join toutreturndetail on transferout.invno=toutreturndetail.creditno where transferout.invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "# and pno1= " & LTrim(RTrim(Str(pno))) & " and toutreturndetail.status<>'P' and toutreturndetail.batchno='" & Replace(LTrim(RTrim(batch)), "'", "''") & "')"
                Else
                    If Sreturn = 1 Then
                        Str3 = "select sum(ss) as ss,sum(sss) as sss from ( select sum(quantity) as ss, sum((creditdetail.amount)-discount) as sss from credit left join creditdetail on credit.creditno=creditdetail.creditno where credit.creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "# and (pno1= " & LTrim(RTrim(Str(pno))) & " and creditdetail.status<>'P' and creditdetail.batchno='" & Replace(LTrim(RTrim(batch)), "'", "''") & "')" & _
                        " union all select sum(quantity) as ss, sum((salesreturndetail.amount)-discount) as sss from sale left join salesreturndetail on sale.invno=salesreturndetail.creditno where sale.invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "# and pno1= " & LTrim(RTrim(Str(pno))) & " and salesreturndetail.status<>'P' and salesreturndetail.batchno='" & Replace(LTrim(RTrim(batch)), "'", "''") & "')"
                    Else
                        Str3 = "select sum(quantity) as ss, sum((creditdetail.amount)-discount) as sss from credit left join creditdetail on credit.creditno=creditdetail.creditno where credit.creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "# and (pno1= " & LTrim(RTrim(Str(pno))) & " and creditdetail.status<>'P' and creditdetail.batchno='" & Replace(LTrim(RTrim(batch)), "'", "''") & "')"
                    End If
                End If
            End If
            ' crQty only decides whether the row is shown; the credit figures that are displayed
            ' are read again below.
            Rs5.Open(Str3, myconn, ADODB.CursorTypeEnum.adOpenStatic)
            crQty = 0
            If Not IsDBNull(Rs5("ss").Value) Then
                crQty = Rs5("ss").Value
            End If

            ' A row is written only when quantity, free, replacement or credit quantity is
            ' positive. A batch with amounts but none of these is skipped, while one with only
            ' credit is still shown, with zero sales.
            If sqty > 0 Or sfree > 0 Or srpl > 0 Or crQty > 0 Then
                gridCol = 0
                curPno = rs3("pno1").Value
                ' PNO and UNIT are written only when the product number differs from the previous
                ' written row, so later batches of the same product leave them blank. oldPno
                ' starts empty, so the first row always gets them.
                If LTrim(RTrim(curPno)) <> LTrim(RTrim(oldPno)) Then
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, rs3("pno1").Value)
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, unitCol, rs3("unitname").Value.ToString())
                End If
                oldPno = rs3("pno1").Value
                gridCol = gridCol + 1
                curPname = rs3("pname").Value
                ' The product name is blanked the same way for repeated names.
                If LTrim(RTrim(curPname)) <> LTrim(RTrim(oldPname)) Then
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, rs3("pname").Value)
                End If
                oldPname = rs3("pname").Value
                gridCol = gridCol + 1
                myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, rs3("batchno").Value)
                gridCol = gridCol + 1
                If sqty > 0 Then
                    ' A fractional quantity is replaced by a one-decimal string, and that rounded
                    ' value is what enters totQty and the S-C QTY arithmetic: 2.46 shows as 2.5
                    ' and adds 2.5. Whole quantities stay unchanged.
                    If Int(sqty) - sqty <> 0 Then
                        sqty = Format(Val(sqty), "########0.0")
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, sqty)
                    totQty = totQty + sqty
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, 0)
                End If
                gridCol = gridCol + 1
                If sfree > 0 Then
                    If Int(sfree) - sfree <> 0 Then
                        sfree = Format(Val(sfree), "########0.0")
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, sfree)
                    totFree = totFree + sfree
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, 0)
                End If
                gridCol = gridCol + 1
                If srpl > 0 Then
                    If Int(srpl) - srpl <> 0 Then
                        srpl = Format(Val(srpl), "########0.0")
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, srpl)
                    totRpl = totRpl + srpl
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, 0)
                End If
                gridCol = gridCol + 1
                lineAmt = 0
                lineDisc = 0
                ' Amount and discount count only when positive. A zero or negative sum shows 0,
                ' stays out of the totals and is treated as 0 in AMT-D.
                If samt > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, Format(Val(samt), "########0.00"))
                    lineAmt = samt
                    totAmt = totAmt + samt
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, 0)
                End If
                gridCol = gridCol + 1
                If sdisc > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, Format(Val(sdisc), "########0.00"))
                    lineDisc = sdisc
                    totDisc = totDisc + sdisc
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, 0)
                End If
                gridCol = gridCol + 1
                myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, Format(Val(lineAmt - lineDisc), "########0.00"))
                totNetAmt = totNetAmt + (lineAmt - lineDisc)
                ' lineDisc is reused here to hold the free value.
                lineDisc = 0
                gridCol = gridCol + 1
                If sfreeval > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, Format(Val(sfreeval), "########0.00"))
                    lineDisc = sfreeval
                    totFreeVal = totFreeVal + sfreeval
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, 0)
                End If
                ' Str3 still holds the credit query built above, because it is only reassigned
                ' further down for the detail lines. Reopening it here must stay before that
                ' reassignment, or the C QTY and C AMT columns would read the wrong query.
                If Rs5.State = 1 Then Rs5.Close()
                Rs5.Open(Str3, myconn, ADODB.CursorTypeEnum.adOpenStatic)
                gridCol = gridCol + 1
                If Not IsDBNull(Rs5("ss").Value) Then
                    If Rs5("ss").Value > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, Format(Rs5("ss").Value, "########0.0"))
                        totCrQty = totCrQty + Rs5("ss").Value
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, 0)
                    End If
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, 0)
                End If
                gridCol = gridCol + 1
                If Not IsDBNull(Rs5("SSS").Value) Then
                    If Rs5("SSS").Value > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, Format(Rs5("SSS").Value, "########0.00"))
                        totCrAmt = totCrAmt + Rs5("SSS").Value
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, 0)
                    End If
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, 0)
                End If
                gridCol = gridCol + 1
                ' S-C QTY is quantity less credit quantity when credit is positive, otherwise just
                ' the quantity: 10 sold and 3 returned gives 7. Free and replacement quantities
                ' are not deducted.
                If Not IsDBNull(Rs5("ss").Value) Then
                    If Rs5("ss").Value > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, Format(sqty - Rs5("ss").Value, "#######0.0#"))
                        totScQty = totScQty + (sqty - Rs5("ss").Value)
                    Else
                        totScQty = Val(totScQty) + Val(sqty)
                        myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, Format(Val(sqty), "########0.0#"))
                    End If
                Else
                    totScQty = Val(totScQty) + Val(sqty)
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, Format(Val(sqty), "########0.0#"))
                End If
                gridCol = gridCol + 1
                ' S-C AMT is amount less discount less credit amount, for example 1000 - 50 - 120
                ' = 830. With no positive credit it is amount less discount.
                If Not IsDBNull(Rs5("SSS").Value) Then
                    If Rs5("SSS").Value > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, Format(samt - sdisc - Rs5("SSS").Value, "########0.00"))
                        totScAmt = totScAmt + (samt - sdisc - Rs5("SSS").Value)
                    Else
                        totScAmt = Val(totScAmt) + Val(samt) - Val(sdisc)
                        myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, Format(Val(samt) - Val(sdisc), "########0.00"))
                    End If
                Else
                    totScAmt = Val(totScAmt) + Val(samt) - Val(sdisc)
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, gridCol, Format(Val(samt) - Val(sdisc), "########0.00"))
                End If
                ' sizeCol starts on the S-C AMT column and is advanced before each write, so the
                ' first size lands in the next column.
                sizeCol = gridCol
                If rss.RecordCount > 0 Then
                    rss.MoveFirst()
                    sizeNo = 1
                    Do While rss.EOF = False
                        ' Size columns map by position: the nth SizeMaster row, in the order the
                        ' table returns it, reads field s{n} of sizedata, so the third size reads
                        ' s3. Str leaves a leading space, which LTrim removes. Size totals filter
                        ' by product only, not batch, so every batch row of one product repeats
                        ' the same size figures.
                        sizeField = "s" & LTrim(Str(sizeNo))
                        sizeTot = 0
                        ' sizeTot starts at 0 for each size, so with qtype 2 the transfer total is
                        ' added to zero, and with qtype 3 the sale and transfer totals are summed.
                        If qtype = 3 Then
                            If RT.State = 1 Then RT.Close()
                            RT.Open("select sum((" & LTrim(RTrim(sizeField)) & ")) as stot  from sale left join sizedata on sale.invno=sizedata.rno  where sizedata.pno1 =" & LTrim(Str(pno)) & " and sale.invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "# and recordof='SALE'", myconn, ADODB.CursorTypeEnum.adOpenStatic)
                            If IsDBNull(RT("stot").Value) Then
                                sizeTot = 0
                            Else
                                sizeTot = RT("stot").Value
                            End If
                            If T1.State = 1 Then T1.Close()
                            T1.Open("select sum((" & LTrim(RTrim(sizeField)) & ")) as stot  from transferout left join sizedata on transferout.invno=sizedata.rno  where sizedata.pno1 =" & LTrim(Str(pno)) & " and transferout.invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "# and recordof='TOUT'", myconn, ADODB.CursorTypeEnum.adOpenStatic)
                            If Not IsDBNull(T1("stot").Value) Then
                                sizeTot = sizeTot + T1("stot").Value
                            End If
                        ElseIf qtype = 1 Then
                            If RT.State = 1 Then RT.Close()
                            RT.Open("select sum((" & LTrim(RTrim(sizeField)) & ")) as stot  from sale left join sizedata on sale.invno=sizedata.rno  where sizedata.pno1 =" & LTrim(Str(pno)) & " and sale.invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "# and recordof='SALE'", myconn, ADODB.CursorTypeEnum.adOpenStatic)
                            If IsDBNull(RT("stot").Value) Then
                                sizeTot = 0
                            Else
                                sizeTot = RT("stot").Value
                            End If
                        ElseIf qtype = 2 Then
                            If T1.State = 1 Then T1.Close()
                            T1.Open("select sum((" & LTrim(RTrim(sizeField)) & ")) as stot  from transferout left join sizedata on transferout.invno=sizedata.rno  where sizedata.pno1 =" & LTrim(Str(pno)) & " and transferout.invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "# and recordof='TOUT'", myconn, ADODB.CursorTypeEnum.adOpenStatic)
                            If Not IsDBNull(T1("stot").Value) Then
                                sizeTot = sizeTot + T1("stot").Value
                            End If
                        End If
                        sizeCol = sizeCol + 1
                        myform.MSHFlexGrid1.set_TextMatrix(rowno, sizeCol, sizeTot)
                        sizeNo = sizeNo + 1
                        rss.MoveNext()
                    Loop
                End If

                If ys.State = 1 Then ys.Close()
                ' UNION ALL keeps identical sale and transfer lines apart; UNION would merge them
                ' and count their tax once.
                If qtype = 3 Then
                    Str3 = "select saledetail.amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from sale left join saledetail on sale.invno=saledetail.invno where sale.invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "# AND saledetail.batchno='" & Replace(LTrim(RTrim(batch)), "'", "''") & "' and saledetail.pno1= " & LTrim(RTrim(Str(pno)))
                    Str4 = "select transferoutdetail.amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from transferout left join transferoutdetail on transferout.invno=transferoutdetail.invno where transferout.invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#  AND transferoutdetail.batchno='" & Replace(LTrim(RTrim(batch)), "'", "''") & "' and transferoutdetail.pno1= " & LTrim(RTrim(Str(pno)))
                    Str3 = Str3 & " UNION ALL " & Str4
                ElseIf qtype = 1 Then
                    Str3 = "select saledetail.amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from sale left join saledetail on sale.invno=saledetail.invno where sale.invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "# AND saledetail.batchno='" & Replace(LTrim(RTrim(batch)), "'", "''") & "' and saledetail.pno1= " & LTrim(RTrim(Str(pno)))
                ElseIf qtype = 2 Then
                    Str3 = "select transferoutdetail.amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from transferout left join transferoutdetail on transferout.invno=transferoutdetail.invno where transferout.invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#  AND transferoutdetail.batchno='" & Replace(LTrim(RTrim(batch)), "'", "''") & "' and transferoutdetail.pno1= " & LTrim(RTrim(Str(pno)))
                End If
                ys.Open(Str3, myconn, ADODB.CursorTypeEnum.adOpenStatic)
                If ys.RecordCount > 0 Then
                    ys.MoveFirst()
                End If
                tmpVal1 = 0
                tmpVal2 = 0
                ' Each sale or transfer line of this product and batch runs through every
                ' component of its tax plan, and the results are spread over the tax-account
                ' columns and the GST split.
                Do While ys.EOF = False
                    amt = ys("amount").Value
                    disc = ys("discount").Value
                    taxAmt = 0
                    taxName = ys("taxper").Value
                    qty = ys("quantity").Value
                    free = ys("freequantity").Value
                    rate = ys("rate").Value
                    discPer = ys("discountper").Value
                    mrp = ys("mrp").Value
                    If DAB.State = 1 Then DAB.Close()
                    ' Reads the tax plan rows for the line's tax name, with the account name as tx
                    ' and its GST type, sorted by orderby. The order matters because later
                    ' components can build on earlier ones.
                    DAB.Open("select taxplan.*,party.pname as tx, taxplanstructure.GSTTYPE from (taxplan inner join party on  taxplan.account=party.pcode) LEFT JOIN taxplanstructure ON party.pcode = taxplanstructure.AccountNo where taxname ='" & Replace(LTrim(RTrim(taxName)), "'", "''") & "' order by orderby", myconn, taxCursor)
                    orgRate = 0
                    If Not IsDBNull(ys("orgrate").Value) Then
                        orgRate = Val(ys("orgrate").Value)
                    End If
                    ' The rate used for tax comes from RG_GetSaleRate, given orgrate (0 when
                    ' NULL), the line rate and the plan. The plan cursor is rewound afterwards so
                    ' the component loop starts at its first row.
                    rate = RG_GetSaleRate(orgRate, ys("rate").Value, DAB)
                    If DAB.RecordCount > 0 Then
                        DAB.MoveFirst()
                    End If
                    taxableVal = 0
                    taxVal2 = 0
                    taxVal3 = 0
                    baseAmt = 0
                    curTax = 0
                    taxAmt = 0
                    taxOnAmt = 0
                    sumTax = 0
                    Do While DAB.EOF = False
                        sumTax = sumTax + curTax
                        taxSur = DAB("taxsur").Value
                        afterBefore = DAB("afterbefore").Value
                        taxOnRate = DAB("taxonrate").Value
                        taxOnFree = DAB("taxonfree").Value
                        calcOn = DAB("calculateon").Value
                        ' taxonrate 1 taxes the rate: on quantity, or on quantity plus free when
                        ' taxonfree is set. The discount is a positive flatDisc if there is one,
                        ' otherwise a percentage of paid quantity only. With rate 50, 10 sold, 2
                        ' free, taxonfree set and a 10% discount, the base is 600 and the discount
                        ' 50.
                        If taxOnRate = 1 Then
                            If taxOnFree = False Then
                                taxOnAmt = rate * qty
                                grossAmt = rate * qty
                            Else
                                taxOnAmt = rate * (qty + free)
                                grossAmt = rate * qty
                            End If
                            If flatDisc > 0 Then
                                disc = flatDisc
                            Else
                                disc = grossAmt * discPer / 100
                            End If
                        ElseIf taxOnRate = 2 Then
                            If taxOnFree = False Then
                                taxOnAmt = mrp * qty
                            Else
                                taxOnAmt = mrp * (qty + free)
                            End If
                            disc = 0
                        ElseIf taxOnRate = 3 Then
                            If taxOnFree = False Then
                                taxOnAmt = 100 / (100 + Val(DAB("percent").Value)) * mrp * qty
                            Else
                                taxOnAmt = 100 / (100 + Val(DAB("percent").Value)) * mrp * (qty + free)
                            End If
                            disc = 0
                        End If
                        ' The tax plan is read in orderby order, and curTax still holds the
                        ' previous component's tax at this point because it is only cleared below.
                        ' Unless calculateon is 2, that tax is added to the base, so taxes
                        ' compound: a base of 1000 with a previous component of 50, then 10%,
                        ' gives 105 rather than 100.
                        If calcOn = 2 Then
                            taxOnAmt = taxOnAmt
                        Else
                            taxOnAmt = taxOnAmt + curTax
                        End If
                        If perUnitAdd <> 0 Then
                            taxOnAmt = taxOnAmt + perUnitAdd * qty
                        End If
                        If discOnDiscPer > 0 Then
                            disc = disc - disc * discOnDiscPer / 100
                        End If
                        ' Clearing curTax has to come after the compounding step above.
                        curTax = 0
                        runAmt = taxOnAmt
                        baseAmt = runAmt
                        ' Components with a negative percent are skipped entirely, including the
                        ' account assignment below.
                        If Val(DAB("percent").Value) >= 0 Then
                            ' With taxsur 2 the base is the tax so far, a tax on tax: 10% on 100
                            ' of earlier tax gives 10.
                            If DAB("taxsur").Value = 2 Then
                                baseAmt = taxAmt
                            End If
                            ' afterbefore 1 takes the discount off before applying the percent and
                            ' records base less discount as taxable. Otherwise the percent applies
                            ' to the full base.
                            If DAB("afterbefore").Value = 1 Then
                                ' taxsur 3 components lower the running amount and leave curTax at
                                ' 0, so they add nothing to the account or GST columns.
                                If DAB("taxsur").Value = 3 Then
                                    lessTax = taxAmt - lessTax + (baseAmt - disc) * DAB("percent").Value / 100
                                    surTax = surTax + (baseAmt - disc) * DAB("percent").Value / 100
                                    runAmt = runAmt - (baseAmt - disc) * DAB("percent").Value / 100
                                Else
                                    taxAmt = taxAmt - lessTax + (baseAmt - disc) * DAB("percent").Value / 100
                                    curTax = curTax + (baseAmt - disc) * DAB("percent").Value / 100
                                    runAmt = runAmt + (baseAmt - disc) * DAB("percent").Value / 100
                                    taxableVal = baseAmt - disc
                                End If
                            Else
                                If DAB("taxsur").Value = 3 Then
                                    lessTax = taxAmt - lessTax + (baseAmt - disc) * DAB("percent").Value / 100
                                    surTax = surTax + (baseAmt - disc) * DAB("percent").Value / 100
                                    runAmt = runAmt - (baseAmt - disc) * DAB("percent").Value / 100
                                Else
                                    taxAmt = taxAmt - lessTax + baseAmt * DAB("percent").Value / 100
                                    curTax = curTax + baseAmt * DAB("percent").Value / 100
                                    runAmt = runAmt + baseAmt * DAB("percent").Value / 100
                                    taxableVal = baseAmt
                                End If
                            End If
                            If DAB("taxsur").Value = 1 Then
                                baseAmt = runAmt
                            ElseIf DAB("taxsur").Value = 3 Then
                                baseAmt = runAmt
                            End If
                            taxFlag = 0
                            acNo = 1
                            If rs2.RecordCount > 0 Then
                                rs2.MoveFirst()
                            End If
                            ' Each component is matched to its account by account name, not code.
                            ' acNo counts rs2 rows in pcode order, so the accumulator index equals
                            ' the position of that account's three-column block. Taxable value
                            ' goes to the account only for GST type 1 (IGST), 2 (CGST) or no GST
                            ' type; type 0 (SGST) and 4 (CESS) add tax but no taxable value. So a
                            ' line of 1000 with 9% CGST and 9% SGST shows ON AMT 1000 under the
                            ' CGST account and 0 under SGST, and the row totals are 1000 taxable
                            ' and 180 tax.
                            Do While rs2.EOF = False
                                If DAB("tx").Value = rs2("pname").Value Then
                                    If Not IsDBNull(DAB("GSTTYPE").Value) Then
                                        If DAB("GSTTYPE").Value = 0 Then
                                            ' Each GST figure is rounded to two decimals before it
                                            ' is added, so 12.347 adds 12.35 and the totals match
                                            ' the sum of the shown values.
                                            rowSgst = rowSgst + Format(Val(curTax), "########0.00")
                                            totSgst = totSgst + Format(Val(curTax), "########0.00")
                                            acTaxable(acNo) = Val(acTaxable(acNo)) + 0
                                        ElseIf DAB("GSTTYPE").Value = 1 Then
                                            rowIgst = rowIgst + Format(Val(curTax), "########0.00")
                                            totIgst = totIgst + Format(Val(curTax), "########0.00")
                                            acTaxable(acNo) = Val(acTaxable(acNo)) + CDbl(Format(Val(taxableVal), "########0.00"))
                                        ElseIf DAB("GSTTYPE").Value = 2 Then
                                            rowCgst = rowCgst + Format(Val(curTax), "########0.00")
                                            totCgst = totCgst + Format(Val(curTax), "########0.00")
                                            acTaxable(acNo) = Val(acTaxable(acNo)) + CDbl(Format(Val(taxableVal), "########0.00"))
                                        ElseIf DAB("GSTTYPE").Value = 4 Then
                                            rowCess = rowCess + Format(Val(curTax), "########0.00")
                                            totCess = totCess + Format(Val(curTax), "########0.00")
                                            acTaxable(acNo) = Val(acTaxable(acNo)) + 0
                                        End If
                                    End If
                                    If IsDBNull(DAB("GSTTYPE").Value) Then
                                        acTaxable(acNo) = Val(acTaxable(acNo)) + CDbl(Format(Val(taxableVal), "########0.00"))
                                    End If
                                    acTax(acNo) = Val(acTax(acNo)) + CDbl(Format(Val(curTax), "########0.00"))
                                    ' NET SALE per account adds the line's amount less discount
                                    ' once for each matching component.
                                    acNet(acNo) = Val(acNet(acNo)) + (ys("amount").Value - ys("discount").Value)
                                    acTotTax(acNo) = Val(acTotTax(acNo)) + CDbl(Format(Val(curTax), "########0.00"))
                                    acTotTaxable(acNo) = Val(acTotTaxable(acNo)) + CDbl(Format(Val(taxableVal), "########0.00"))
                                    acTotNet(acNo) = Val(acTotNet(acNo)) + (ys("amount").Value - ys("discount").Value)
                                End If
                                acNo = acNo + 1
                                rs2.MoveNext()
                            Loop
                        End If
                        DAB.MoveNext()
                    Loop
                    ys.MoveNext()
                Loop

                If rs1.State = 1 Then rs1.Close()
                ' PRODUCT DETAILS come from sale lines only, even with qtype 2 or 3. Lines are
                ' joined with "::" and line breaks inside one are turned into commas, so "A" and
                ' "B" on two lines, then "C", gives "A,B::C".
                Str5 = "select batchtoprint,ProdDetail from sale left join saledetail on sale.invno=saledetail.invno where sale.invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "# AND saledetail.batchno='" & Replace(LTrim(RTrim(batch)), "'", "''") & "' and saledetail.pno1= " & LTrim(RTrim(Str(pno)))
                rs1.Open(Str5, myconn, ADODB.CursorTypeEnum.adOpenStatic)
                If rs1.RecordCount > 0 Then
                    rs1.MoveFirst()
                End If
                prodDetail = ""
                Do While rs1.EOF = False
                    If Not IsDBNull(rs1("ProdDetail").Value) Then
                        If rs1("ProdDetail").Value <> "" Then
                            If prodDetail = "" Then
                                prodDetail = Replace(rs1("ProdDetail").Value, vbCrLf, ",")
                            Else
                                prodDetail = prodDetail & "::" & Replace(rs1("ProdDetail").Value, vbCrLf, ",")
                            End If
                        End If
                    End If
                    rs1.MoveNext()
                Loop

                ' The account blocks start right after the last size column. acIdx runs from 1 up
                ' to the account count, since the loops above leave acNo one past the last
                ' account.
                baseCol = sizeCol
                colOff = 1
                acIdx = colOff
                Do While acIdx < acNo
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, baseCol + colOff, Format(Val(acNet(acIdx)), "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, baseCol + colOff + 1, Format(Val(acTaxable(acIdx)), "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, baseCol + colOff + 2, Format(Val(acTax(acIdx)), "########0.00"))
                    ' Row tax and taxable totals add the two-decimal values, so they match the
                    ' figures shown.
                    rowTax = rowTax + CDbl(Format(acTax(acIdx), "########0.00"))
                    rowTaxable = rowTaxable + CDbl(Format(acTaxable(acIdx), "########0.00"))
                    acIdx = acIdx + 1
                    colOff = colOff + 3
                Loop
                myform.MSHFlexGrid1.set_TextMatrix(rowno, gstCol - 4, Format(Val(rowTaxable), "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(rowno, gstCol - 3, Format(Val(rowTax), "########0.00"))
                noOfCase = 0
                caseText = ""
                noOfCase = rs3("noofcase").Value
                ' CaseConv is expected to return "cases-loose" text, which the totals split at the
                ' first '-': "3-4" adds 3 cases and 4 loose.
                myform.MSHFlexGrid1.set_TextMatrix(rowno, gstCol - 2, CaseConv(noOfCase, sqty, 0))
                caseText = myform.MSHFlexGrid1.get_TextMatrix(rowno, gstCol - 2)
                totCases = totCases + Val(Left(caseText, InStr(caseText, "-") - 1))
                totLoose = totLoose + Val(Mid(caseText, InStr(caseText, "-") + 1))
                totTaxable = totTaxable + rowTaxable
                totTax = totTax + rowTax
                ' Row figures are reset once they are added to the grand totals, so the next row
                ' starts from zero.
                rowTaxable = 0
                rowTax = 0
                myform.MSHFlexGrid1.set_TextMatrix(rowno, gstCol - 1, prodDetail)
                myform.MSHFlexGrid1.set_TextMatrix(rowno, gstCol, Format(Val(rowCgst), "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(rowno, gstCol + 1, Format(Val(rowSgst), "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(rowno, gstCol + 2, Format(Val(rowIgst), "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(rowno, gstCol + 3, Format(Val(rowCess), "########0.00"))
                rowCgst = 0
                rowSgst = 0
                rowIgst = 0
                rowCess = 0
                ' The HSN column shows product.prodpack.
                myform.MSHFlexGrid1.set_TextMatrix(rowno, hsnCol, rs3("PRODPACK").Value)
                If UCase(rs3("producttype").Value) = "G" Then
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, hsnCol + 1, "Goods")
                ElseIf UCase(rs3("producttype").Value) = "S" Then
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, hsnCol + 1, "Service")
                End If
                colOff = colOff + 1
                gstCat = ""
                ' Categories 2 to 5 have names; any other value, NULL included, shows GST
                ' APPLICABLE.
                If rs3("gstProdCategory").Value = "2" Then
                    gstCat = "NIL RATED"
                ElseIf rs3("gstProdCategory").Value = "3" Then
                    gstCat = "EXEMPTED"
                ElseIf rs3("gstProdCategory").Value = "4" Then
                    gstCat = "NONE GST"
                ElseIf rs3("gstProdCategory").Value = "5" Then
                    gstCat = "ZERO RATED"
                Else
                    gstCat = "GST APPLICABLE"
                End If
                myform.MSHFlexGrid1.set_TextMatrix(rowno, hsnCol + 2, gstCat)
                colOff = colOff + 1
                ' ITC 1 shows True and 2 shows False; other values leave the cell blank. Deemed
                ' export 0 is False and 1 is True.
                If Val(rs3("ITC").Value) = 1 Then
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, hsnCol + 3, "True")
                ElseIf Val(rs3("ITC").Value) = 2 Then
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, hsnCol + 3, "False")
                End If
                colOff = colOff + 1
                If Val(rs3("DEEMEDEXPORT").Value) = 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, hsnCol + 4, "False")
                ElseIf Val(rs3("DEEMEDEXPORT").Value) = 1 Then
                    myform.MSHFlexGrid1.set_TextMatrix(rowno, hsnCol + 4, "True")
                End If
                ' The grid grows by one row for each written row, keeping the four spare rows from
                ' the start ahead of rowno.
                myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
                rowno = rowno + 1
            End If
            rs3.MoveNext()
        Loop

        ' Totals go two rows below the next free row, leaving one blank row. With 3 data rows,
        ' rowno is 4, the grid has 8 rows and the totals land on row 6. Only columns 0 to 13 and
        ' each account's NET SALE cell are coloured.
        For sizeCol = 0 To 13
            myform.MSHFlexGrid1.row = rowno + 2
            myform.MSHFlexGrid1.col = sizeCol
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        Next
        myform.MSHFlexGrid1.set_TextMatrix(rowno + 2, 0, "Total : ")
        ' The PRODUCT NAME cell of the totals row holds the count of data rows.
        myform.MSHFlexGrid1.set_TextMatrix(rowno + 2, 1, rowno - 1)
        myform.MSHFlexGrid1.set_TextMatrix(rowno + 2, 3, Format(Val(totQty), "########0.0"))
        myform.MSHFlexGrid1.set_TextMatrix(rowno + 2, 4, Format(Val(totFree), "########0.0"))
        myform.MSHFlexGrid1.set_TextMatrix(rowno + 2, 5, Format(Val(totRpl), "########0.0"))
        myform.MSHFlexGrid1.set_TextMatrix(rowno + 2, 6, Format(Val(totAmt), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(rowno + 2, 7, Format(Val(totDisc), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(rowno + 2, 8, Format(Val(totNetAmt), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(rowno + 2, 9, Format(Val(totFreeVal), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(rowno + 2, 10, Format(Val(totCrQty), "########0.0"))
        myform.MSHFlexGrid1.set_TextMatrix(rowno + 2, 11, Format(Val(totCrAmt), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(rowno + 2, 12, Format(Val(totScQty), "########0.0"))
        myform.MSHFlexGrid1.set_TextMatrix(rowno + 2, 13, Format(Val(totScAmt), "########0.00"))
        If rs2.RecordCount > 0 Then
            rs2.MoveFirst()
        End If
        colOff = 1
        acIdx = 1
        Do While rs2.EOF = False
            myform.MSHFlexGrid1.row = rowno + 2
            ' baseCol comes from the last written row; it is the same for every row because the
            ' size count does not change.
            myform.MSHFlexGrid1.col = baseCol + colOff
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(rowno + 2, baseCol + colOff, Format(Val(acTotNet(acIdx)), "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(rowno + 2, baseCol + colOff + 1, Format(Val(acTotTaxable(acIdx)), "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(rowno + 2, baseCol + colOff + 2, Format(Val(acTotTax(acIdx)), "########0.00"))
            rs2.MoveNext()
            colOff = colOff + 3
            acIdx = acIdx + 1
        Loop
        myform.MSHFlexGrid1.set_TextMatrix(rowno + 2, gstCol - 4, Format(Val(totTaxable), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(rowno + 2, gstCol - 3, Format(Val(totTax), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(rowno + 2, gstCol - 2, totCases & "-" & totLoose)
        myform.MSHFlexGrid1.set_TextMatrix(rowno + 2, gstCol, Format(Val(totCgst), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(rowno + 2, gstCol + 1, Format(Val(totSgst), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(rowno + 2, gstCol + 2, Format(Val(totIgst), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(rowno + 2, gstCol + 3, Format(Val(totCess), "########0.00"))
        ' Two more rows hold the net amount less credit amount at rowno + 4, under the C AMT
        ' column, for example 5000 - 600 = 4400.
        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 2
        myform.mshflexgrid1.row = rowno + 4
        myform.mshflexgrid1.col = 1
        myform.mshflexgrid1.cellfontbold = True
        myform.MSHFlexGrid1.set_TextMatrix(rowno + 4, 1, "Total (Less Cr. AMT)")
        myform.mshflexgrid1.row = rowno + 4
        myform.mshflexgrid1.col = 11
        myform.mshflexgrid1.cellfontbold = True
        myform.MSHFlexGrid1.set_TextMatrix(rowno + 4, 11, Format(Val(totNetAmt) - Val(totCrAmt), "########0.00"))
        myform.Show()
        ' UNIT is moved to display position 4 only after every cell is written, because all writes
        ' above address it by its original index unitCol.
        myform.MSHFlexGrid1.set_ColPosition(unitCol, 4)
        ' Logs the title and the first 200 characters of the heading for LoginOperator.
        SK_ModGlobal.WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        SK_ModGlobal.pmsCloseProcess(procId)
        If myconn.State = 1 Then myconn.Close()
    End Sub

#End Region
End Class
