Imports ADODB
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Builds the product and batch sale grid on myform.MSHFlexGrid1. qtype 1 reads sales, 2 reads
    ''' transfers out, and 3 reads both. Sreturn = 1 adds sales-return lines and Treturn = 1 adds
    ''' transfer-out-return lines to the credit columns; credit notes are always included.
    ''' p_Dt1/p_Dt2 are pasted into the header and quantity queries as #...# literals, while
    ''' cdt1/cdt2 drive the credit, size, packing and detail queries.
    ''' </summary>
    Public Sub ProductWiseSaleReport_BatchWise_Original210220(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Object, ByVal Sreturn As Integer, ByVal Treturn As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")

        ' With On Error Resume Next, a failing query, field read or conversion skips only that
        ' statement. The report then carries on and can leave cells blank or totals short.
        On Error Resume Next
        Dim vQty As Object, q As Object, ct1 As Object, vunit As Object, vHsn As Object, vcgst As Object
        Dim totAmtD As Object, totCrQty As Object, totCrAmt As Object, totScQty As Object, totScAmt As Object, totFreeValue As Object, qq As Object
        Dim dt1 As Object, dt2 As Object, dt3 As Object, dt4 As Object, dt5 As Object, dt6 As Object, dt7 As Object
        Dim dt8 As Object, dt9 As Object, dt10 As Object, dt11 As Object, dt12 As Object, dt13 As Object
        Dim Tcst1 As Object, Strn1 As Object, DStrn1 As Object, NStrn1 As Object, CStrn1 As Object, COstrn1 As Object, Igstrn1 As Object
        Dim Reportsave As Object
        Dim vrcount As Object, vrcount1 As Object, vrcountstr As Object, vprocessid As Object
        Dim BatchToPrint1 As Object, bamt As Object, ftot As Object, ssrepl As Object, ssst As Object, ssdis As Object, ssrf As Object, i As Object
        Dim sqlup As Object, tCred As Object, vQtyMain As Object, vjj As Object, vnodeparent As Object, vnodeparentc As Object, nodeparent As Object
        Dim totRepl As Object = 0
        Dim vpamt As Object, vdisamt As Object, totDisc As Object, vlvl As Object
        Dim vseq As Object, ssrvc As Object, vhh As Object, sql2 As Object, sqty As Object, astr As Object
        Dim amt As Object, disc As Object, vctax As Object, taxapp As Object, billqty As Object, fqty As Object, Frate As Object, xdiscper As Object, hts As Object
        Dim vCursorType As Object
        Dim crrate As Object, vmctax As Object, vnstr As Object, vc As Object, mQty As Object, vtaxamt As Object, untype As Object, vcstr As Object
        Dim vtaxp As Object, vfrate1 As Object, vppp As Object, vstct As Object, CalculateOn As Object, untype1 As Object
        Dim xdisc As Object, vscdiscover As Object, xdiscov As Object, vctax1 As Object, vtaxcnt As Object
        Dim nstr As Object = 0, nstrc As Object = 0, igstr As Object = 0, igstrc As Object = 0
        Dim [cstr] As Object = 0, cstrc As Object = 0, costr As Object = 0, costrc As Object = 0
        Dim sqlDetail As Object, ProdDetail As Object, vtaxcol As Object, vcol As Object, vidx As Object
        Dim vcase As Object, vcasestr As Object, totCase1 As Object, totCase2 As Object, totNet As Object, totTax As Object, prodcat As Object
        Dim sql1 As String
        Dim vclc As Double
        Dim vlinetot As Double

        Dim mycn As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)

        Dim rowTax As Double
        Dim rowNet As Double
        Dim totFree As Double
        Dim pcd As Double
        Dim vrow As Integer
        Dim rs1 As New ADODB.Recordset
        Dim rsAcc As New ADODB.Recordset
        Dim totQty As Double
        Dim totAmt As Double
        Dim rssrvcchk As New ADODB.Recordset
        Dim rsPacking As New ADODB.Recordset
        Dim rs As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim rsTaxQry As New ADODB.Recordset
        Dim rs3 As New ADODB.Recordset
        Dim rs4 As New ADODB.Recordset
        Dim RsTaxS As New ADODB.Recordset

        ' SizeMaster rows, in the order returned, supply the size headers and map to sizedata
        ' columns s1, s2, and so on. A static cursor is used so that RecordCount is known and the
        ' recordset can be rewound for every batch.
        rssrvcchk.Open("select * from SizeMaster ", cn, CursorTypeEnum.adOpenStatic)

        vQty = 0
        q = 0

        If rsAcc.State = 1 Then rsAcc.Close()
        ' Accounts with accounttype 20 are the tax accounts. Each one gets three grid columns and
        ' one slot in the dt arrays.
        rsAcc.Open("select count(*) as qq from party where accounttype=20", cn, CursorTypeEnum.adOpenStatic)
        q = rsAcc.Fields("qq").Value

        ' Three columns per tax account. For example, 2 accounts give q = 6.
        q = q * 3
        If rsAcc.State = 1 Then rsAcc.Close()
        ' This pcode order fixes both the header triples and the index i used for dt2/dt4/dt8 and
        ' the other arrays. Every later pass over rsAcc must walk the same order so that index and
        ' column stay aligned.
        rsAcc.Open("select * from party where accounttype=20 order by pcode", cn, CursorTypeEnum.adOpenStatic)
        If rsAcc.RecordCount > 0 Then rsAcc.MoveFirst()
        ' Reserves 15 extra header slots only when SizeMaster has rows.
        If rssrvcchk.RecordCount > 0 Then vQty = 15
        ' Headers are stored from index 1, and index 0 is unused. The bound grows with q and with
        ' the size allowance.
        ReDim ct1(24 + vQty + q + 15 + 1)

        vunit = 0
        vHsn = 0
        vcgst = 0
        totQty = 0
        totAmt = 0
        totAmtD = 0
        totCrQty = 0
        totCrAmt = 0
        totScQty = 0
        totScAmt = 0
        totFreeValue = 0

        ' qq is the 1-based header index, so header qq ends up in grid column qq - 1. This is why
        ' vcgst, vHsn and vunit are stored as qq - 1.
        qq = 1
        ct1(qq) = "PNO"
        qq = qq + 1
        ct1(qq) = "PRODUCT NAME"
        qq = qq + 1
        ct1(qq) = "BATCH"

        qq = qq + 1
        ct1(qq) = "QTY"
        qq = qq + 1
        ct1(qq) = "FREE"
        qq = qq + 1
        ct1(qq) = "RPL"
        qq = qq + 1
        ct1(qq) = "AMT"
        qq = qq + 1
        ct1(qq) = "DISC"
        qq = qq + 1
        ct1(qq) = "AMT-D"

        qq = qq + 1
        ct1(qq) = "FREE VALUE"

        qq = qq + 1
        ct1(qq) = "C QTY"
        qq = qq + 1
        ct1(qq) = "C AMT"

        qq = qq + 1
        ct1(qq) = "S-C QTY"
        qq = qq + 1
        ct1(qq) = "S-C AMT"
        If rssrvcchk.RecordCount > 0 Then
            rssrvcchk.MoveFirst()
            While rssrvcchk.EOF = False
                qq = qq + 1
                ct1(qq) = rssrvcchk.Fields("size").Value
                rssrvcchk.MoveNext()
            End While
        End If

        If rsAcc.RecordCount > 0 Then
            rsAcc.MoveFirst()
            While rsAcc.EOF = False
                qq = qq + 1
                ' Per-account triple: NET SALE (line amount less discount), ON AMT (taxable base),
                ' and the tax amount under the account's own name.
                ct1(qq) = "NET SALE"
                qq = qq + 1
                ct1(qq) = "ON AMT"
                qq = qq + 1
                ct1(qq) = rsAcc.Fields("pname").Value
                rsAcc.MoveNext()
            End While
        End If

        qq = qq + 1
        ct1(qq) = "NET SALE(T)"
        qq = qq + 1
        ct1(qq) = "TAX(T)"
        qq = qq + 1
        ct1(qq) = "CASE"

        qq = qq + 1
        ct1(qq) = "PRODUCT DETAILS"

        qq = qq + 1
        ct1(qq) = "CGST"
        ' Columns are addressed relative to vcgst. vcgst-4 is NET SALE(T), vcgst-3 is TAX(T),
        ' vcgst-2 is CASE, vcgst-1 is PRODUCT DETAILS, and vcgst..vcgst+3 are CGST, SGST, IGST and
        ' CESS.
        vcgst = qq - 1

        qq = qq + 1
        ct1(qq) = "SGST"
        qq = qq + 1
        ct1(qq) = "IGST"
        qq = qq + 1
        ct1(qq) = "CESS"

        qq = qq + 1
        ct1(qq) = "HSN"
        ' Counting from vHsn: +1 is product type, +2 is category, +3 is ITC, and +4 is deemed
        ' export.
        vHsn = qq - 1

        qq = qq + 1
        ct1(qq) = "PRODUCT TYPE"
        qq = qq + 1
        ct1(qq) = "PRODUCT CATEGORY"

        qq = qq + 1
        ct1(qq) = "ITC"

        qq = qq + 1
        ct1(qq) = "DEEMED EXPORT"

        qq = qq + 1
        ct1(qq) = "UNIT"
        ' UNIT is built as the last column and is moved next to the batch columns only after all
        ' data is written.
        vunit = qq - 1

        ' Only indexes 1 to the account count are used. dt2, dt4 and dt8 hold one row's
        ' per-account tax, base and net values. dt3, dt5 and dt9 accumulate the same figures over
        ' the whole report.
        ReDim dt1(q)
        ReDim dt2(q)
        ReDim dt3(q)
        ReDim dt4(q)
        ReDim dt5(q)
        ReDim dt6(q)
        ReDim dt7(q)
        ReDim dt8(q)
        ReDim dt9(q)
        ReDim dt10(q)
        ReDim dt11(q)
        ReDim dt12(q)
        ReDim dt13(q)
        ReDim Tcst1(q)
        ReDim Strn1(q)
        ReDim DStrn1(q)
        ReDim NStrn1(q)
        ReDim CStrn1(q)
        ReDim COstrn1(q)
        ReDim Igstrn1(q)
        ' The grid starts with 5 rows and gains one row per printed batch. That leaves room for
        ' the Total row at vrow + 2. With 3 printed batches, vrow ends at 4 and the grid has 8
        ' rows (indexes 0 to 7), so the totals go to row 6.
        myform.MSHFlexGrid1.rows = 5

        ' One column per header, because header k is placed in column k - 1.
        myform.MSHFlexGrid1.set_cols(qq)
        myform.MSHFlexGrid1.Fixedrows = 1
        For vrow = 1 To qq
            myform.MSHFlexGrid1.set_TextMatrix(0, vrow - 1, ct1(vrow))
            myform.MSHFlexGrid1.set_ColWidth(vrow - 1, 1800)
            myform.MSHFlexGrid1.set_ColAlignment(vrow - 1, 7)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(vrow - 1, 7)
        Next
        ' These widths override the default 1800 set in the loop above, for PNO, PRODUCT NAME,
        ' BATCH and QTY.
        myform.MSHFlexGrid1.set_ColWidth(0, 1000)
        myform.MSHFlexGrid1.set_ColWidth(1, 3000)
        myform.MSHFlexGrid1.set_ColWidth(2, 1000)
        myform.MSHFlexGrid1.set_ColWidth(3, 1100)

        ' MSHFlexGrid alignment 1 is left-centre and 7 is right-centre. Number, name and batch are
        ' left-aligned; the quantity and amount columns are right-aligned.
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

        ' Widths for the four GST columns that follow PRODUCT DETAILS.
        myform.MSHFlexGrid1.set_ColAlignment(vcgst, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(vcgst, 7)
        myform.MSHFlexGrid1.set_ColWidth(vcgst, 1500)

        myform.MSHFlexGrid1.set_ColAlignment(vcgst + 1, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(vcgst + 1, 7)
        myform.MSHFlexGrid1.set_ColWidth(vcgst + 1, 1500)

        myform.MSHFlexGrid1.set_ColAlignment(vcgst + 2, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(vcgst + 2, 7)
        myform.MSHFlexGrid1.set_ColWidth(vcgst + 2, 1500)

        myform.MSHFlexGrid1.set_ColAlignment(vcgst + 3, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(vcgst + 3, 7)
        myform.MSHFlexGrid1.set_ColWidth(vcgst + 3, 1500)

        ' HSN and the four descriptive columns after it hold text, so they are left-aligned.
        myform.MSHFlexGrid1.set_ColAlignment(vHsn, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(vHsn, 1)
        myform.MSHFlexGrid1.set_ColWidth(vHsn, 1100)

        myform.MSHFlexGrid1.set_ColAlignment(vHsn + 1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(vHsn + 1, 1)
        myform.MSHFlexGrid1.set_ColWidth(vHsn + 1, 1600)

        myform.MSHFlexGrid1.set_ColAlignment(vHsn + 2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(vHsn + 2, 1)
        myform.MSHFlexGrid1.set_ColWidth(vHsn + 2, 1800)

        myform.MSHFlexGrid1.set_ColAlignment(vHsn + 3, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(vHsn + 3, 1)
        myform.MSHFlexGrid1.set_ColWidth(vHsn + 3, 1700)

        myform.MSHFlexGrid1.set_ColAlignment(vHsn + 4, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(vHsn + 4, 1)
        myform.MSHFlexGrid1.set_ColWidth(vHsn + 4, 1700)

        myform.MSHFlexGrid1.set_ColAlignment(vunit, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(vunit, 1)
        myform.MSHFlexGrid1.set_ColWidth(vunit, 1100)

        myform.text = "Product Wise Sale Report"

        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, CSng(myform.Label3.Font.size), System.Drawing.FontStyle.Bold)
        myform.Label3.text = "Product Wise Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yyy")

        If Reportsave = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        vrow = 1
        ' Each query returns one row per distinct product and batch with activity in the range.
        ' Ordering by pname and batchno keeps all batches of a product together, which the "print
        ' number and name only once" checks below depend on.
        If qtype = 1 Then
            sql1 = "SELECT distinct [unit].unitname,product.prodpack,product.producttype,product.gstProdCategory,product.itc,product.DEEMEDEXPORT,product.noofcase,saledetail.batchno, product.pno1, product.groupname, product.unit, product.pname, product.pack1, product.pack2, product.company FROM (saledetail LEFT JOIN product ON saledetail.pno1 = product.pno1)LEFT JOIN [unit] on product.unit=[unit].unitno WHERE (((saledetail.invno) In (select invno from sale where invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#))) order by product.pname,saledetail.batchno"
        ElseIf qtype = 2 Then
            sql1 = "SELECT distinct [unit].unitname,product.prodpack,product.producttype,product.gstProdCategory,product.itc,product.DEEMEDEXPORT,product.noofcase,transferoutdetail.batchno, product.pno1, product.groupname, product.unit, product.pname, product.pack1, product.pack2, product.company FROM (transferoutdetail LEFT JOIN product ON transferoutdetail.pno1 = product.pno1)LEFT JOIN [unit] on product.unit=[unit].unitno WHERE (((transferoutdetail.invno) In (select invno from transferout where invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#))) order by product.pname,transferoutdetail.batchno"
        ElseIf qtype = 3 Then
            ' UNION (not UNION ALL) merges a batch that has both sales and transfers into a single
            ' row. The ORDER BY uses the output column names, because it applies to the whole
            ' union.
            sql1 = "SELECT distinct [unit].unitname,product.prodpack,product.producttype,product.gstProdCategory,product.itc,product.DEEMEDEXPORT,product.noofcase,saledetail.batchno, product.pno1, product.groupname, product.unit, product.pname, product.pack1, product.pack2, product.company FROM (saledetail LEFT JOIN product ON saledetail.pno1 = product.pno1)LEFT JOIN [unit] on product.unit=[unit].unitno WHERE (((saledetail.invno) In (select invno from sale where invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#))) union SELECT distinct [unit].unitname,product.prodpack,product.producttype,product.gstProdCategory,product.itc,product.DEEMEDEXPORT,product.noofcase,transferoutdetail.batchno, product.pno1, product.groupname, product.unit, product.pname, product.pack1, product.pack2, product.company FROM (transferoutdetail LEFT JOIN product ON transferoutdetail.pno1 = product.pno1)LEFT JOIN [unit] on product.unit=[unit].unitno WHERE (((transferoutdetail.invno) In (select invno from transferout where invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#))) order by pname,batchno"
        End If

        If rs.State = 1 Then rs.Close()
        rs.Open(sql1, cn, CursorTypeEnum.adOpenStatic)
        If rs.RecordCount > 0 Then rs.MoveFirst()
        While rs.EOF = False

            ' AbsolutePosition is 1 on the first record. That record opens the progress window,
            ' and every later record polls it.
            vrcount = rs.AbsolutePosition
            vrcount1 = vrcount
            vrcountstr = "Sale Report Product Wise : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            If Val(vrcount1) = 1 Then
                vprocessid = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", vrcountstr)
            Else
                ' A True status ends the report at once, so only the rows built so far remain in
                ' the grid.
                If SK_ModGlobal.pmsProcessStatus(vprocessid, "") = True Then
                    If cn.State = 1 Then cn.Close()
                    Exit Sub
                End If
            End If

            pcd = rs.Fields("pno1").Value
            BatchToPrint1 = ""
            BatchToPrint1 = rs.Fields("batchno").Value
            ' Quotes are doubled so that the batch number can sit inside a quoted SQL literal.
            BatchToPrint1 = Replace(BatchToPrint1, "'", "''")

            bamt = 0
            ftot = 0
            ssrepl = 0
            ssst = 0
            ssdis = 0
            ssrf = 0
            ' Clears this row's per-account figures for indexes 1 to the account count. This loop
            ' also leaves i at the account count + 1.
            i = 1
            If rsAcc.RecordCount > 0 Then
                rsAcc.MoveFirst()
                While rsAcc.EOF = False
                    dt2(i) = 0
                    dt4(i) = 0
                    dt8(i) = 0
                    i = i + 1
                    rsAcc.MoveNext()
                End While
            End If

            ' The quantity, free quantity, replacement quantity, amount, discount and free value
            ' sums are null when no line matches. Null sums are skipped, so each figure stays 0.
            If qtype = 3 Then
                sql1 = ""
                ' Free value is free quantity times rate, summed over the matching lines.
                sql1 = "select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss, sum(discount) as sssdis,sum(freequantity*rate) as esssfree from saledetail where invno in (select sale.invno from sale where invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#  and pno1=" & LTrim(RTrim(pcd)) & " AND batchno='" & LTrim(RTrim(BatchToPrint1)) & "')"
                If rs1.State = 1 Then rs1.Close()
                rs1.Open(sql1, cn, CursorTypeEnum.adOpenStatic)
                If (IsDBNull(rs1.Fields("ss").Value) = False) Then bamt = bamt + rs1.Fields("ss").Value
                If (IsDBNull(rs1.Fields("ssfree").Value) = False) Then ftot = ftot + rs1.Fields("ssfree").Value
                If (IsDBNull(rs1.Fields("ssrepl").Value) = False) Then ssrepl = ssrepl + rs1.Fields("ssrepl").Value
                If (IsDBNull(rs1.Fields("SSS").Value) = False) Then ssst = ssst + rs1.Fields("SSS").Value
                If (IsDBNull(rs1.Fields("sssdis").Value) = False) Then ssdis = ssdis + rs1.Fields("sssdis").Value
                If (IsDBNull(rs1.Fields("esssfree").Value) = False) Then ssrf = ssrf + rs1.Fields("esssfree").Value
                sql1 = ""
                sql1 = "select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss, sum(discount) as sssdis,sum(freequantity*rate) as esssfree from transferoutdetail where invno in (select transferout.invno from transferout where invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#  and pno1=" & LTrim(RTrim(pcd)) & " AND batchno='" & LTrim(RTrim(BatchToPrint1)) & "')"
                If rs2.State = 1 Then rs2.Close()
                rs2.Open(sql1, cn, CursorTypeEnum.adOpenStatic)
                If (IsDBNull(rs2.Fields("ss").Value) = False) Then bamt = bamt + rs2.Fields("ss").Value
                If (IsDBNull(rs2.Fields("ssfree").Value) = False) Then ftot = ftot + rs2.Fields("ssfree").Value
                If (IsDBNull(rs2.Fields("ssrepl").Value) = False) Then ssrepl = ssrepl + rs2.Fields("ssrepl").Value
                If (IsDBNull(rs2.Fields("SSS").Value) = False) Then ssst = ssst + rs2.Fields("SSS").Value
                If (IsDBNull(rs2.Fields("sssdis").Value) = False) Then ssdis = ssdis + rs2.Fields("sssdis").Value
                If (IsDBNull(rs2.Fields("esssfree").Value) = False) Then ssrf = ssrf + rs2.Fields("esssfree").Value
            ElseIf qtype = 1 Then
                sql1 = ""
                sql1 = "select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss, sum(discount) as sssdis,sum(freequantity*rate) as esssfree from saledetail where invno in (select sale.invno from sale where invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#  and pno1=" & LTrim(RTrim(pcd)) & " AND batchno='" & LTrim(RTrim(BatchToPrint1)) & "')"
                If rs1.State = 1 Then rs1.Close()
                rs1.Open(sql1, cn, CursorTypeEnum.adOpenStatic)
                If (IsDBNull(rs1.Fields("ss").Value) = False) Then bamt = bamt + rs1.Fields("ss").Value
                If (IsDBNull(rs1.Fields("ssfree").Value) = False) Then ftot = ftot + rs1.Fields("ssfree").Value
                If (IsDBNull(rs1.Fields("ssrepl").Value) = False) Then ssrepl = ssrepl + rs1.Fields("ssrepl").Value
                If (IsDBNull(rs1.Fields("SSS").Value) = False) Then ssst = ssst + rs1.Fields("SSS").Value
                If (IsDBNull(rs1.Fields("sssdis").Value) = False) Then ssdis = ssdis + rs1.Fields("sssdis").Value
                If (IsDBNull(rs1.Fields("esssfree").Value) = False) Then ssrf = ssrf + rs1.Fields("esssfree").Value
            ElseIf qtype = 2 Then
                sql1 = ""
                sql1 = "select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss, sum(discount) as sssdis,sum(freequantity*rate) as esssfree from transferoutdetail where invno in (select transferout.invno from " & Module1.FILE & ".transferout where invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#  and pno1=" & LTrim(RTrim(pcd)) & " AND batchno='" & LTrim(RTrim(BatchToPrint1)) & "')"
                If rs2.State = 1 Then rs2.Close()
                rs2.Open(sql1, cn, CursorTypeEnum.adOpenStatic)
                If (IsDBNull(rs2.Fields("ss").Value) = False) Then bamt = bamt + rs2.Fields("ss").Value
                If (IsDBNull(rs2.Fields("ssfree").Value) = False) Then ftot = ftot + rs2.Fields("ssfree").Value
                If (IsDBNull(rs2.Fields("ssrepl").Value) = False) Then ssrepl = ssrepl + rs2.Fields("ssrepl").Value
                If (IsDBNull(rs2.Fields("SSS").Value) = False) Then ssst = ssst + rs2.Fields("SSS").Value
                If (IsDBNull(rs2.Fields("sssdis").Value) = False) Then ssdis = ssdis + rs2.Fields("sssdis").Value
                If (IsDBNull(rs2.Fields("esssfree").Value) = False) Then ssrf = ssrf + rs2.Fields("esssfree").Value
            End If

            If rsTaxQry.State = 1 Then rsTaxQry.Close()
            sqlup = ""

            ' Credit figures always come from credit notes. Sales-return and transfer-out-return
            ' lines are added through UNION ALL according to Sreturn/Treturn, and the outer SUM
            ' folds them into one ss/sss pair. Lines with status 'P' are left out, and sss is
            ' amount less discount.
            If Sreturn = 1 And Treturn = 1 Then
                sqlup = "select sum(ss) as ss,sum(sss) as sss from ( select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail where creditno in (select credit.creditno from credit where ((creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(pcd))) & " and status<>'P' and batchno='" & LTrim(RTrim(BatchToPrint1)) & "') " _
                        & " union all select sum(quantity) as ss, sum((amount)-discount) as sss from salesreturndetail where creditno in (select sale.invno from sale where ((invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(pcd))) & " and status<>'P' and batchno='" & LTrim(RTrim(BatchToPrint1)) & "') " _
                        & " union all select sum(quantity) as ss, sum((amount)-discount) as sss from toutreturndetail where creditno in (select transferout.invno from transferout where ((invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(pcd))) & " and status<>'P' and batchno='" & LTrim(RTrim(BatchToPrint1)) & "') )"
            ElseIf Treturn = 1 Then
                sqlup = "select sum(ss) as ss,sum(sss) as sss from ( select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail where creditno in (select credit.creditno from credit where ((creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(pcd))) & " and status<>'P' and batchno='" & LTrim(RTrim(BatchToPrint1)) & "') " _
                        & "union all select sum(quantity) as ss, sum((amount)-discount) as sss from toutreturndetail where creditno in (select transferout.invno from transferout where ((invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(pcd))) & " and status<>'P' and batchno='" & LTrim(RTrim(BatchToPrint1)) & "') )"
            ElseIf Sreturn = 1 Then
                sqlup = "select sum(ss) as ss,sum(sss) as sss from ( select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail where creditno in (select credit.creditno from credit where ((creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(pcd))) & " and status<>'P' and batchno='" & LTrim(RTrim(BatchToPrint1)) & "') " _
                        & "union all select sum(quantity) as ss, sum((amount)-discount) as sss from salesreturndetail where creditno in (select sale.invno from sale where ((invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(pcd))) & " and status<>'P' and batchno='" & LTrim(RTrim(BatchToPrint1)) & "') )"
            Else
                ' cdt1/cdt2 are written as MM-dd-yyyy from the date value, as in every later cdt query.
                sqlup = "select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail where creditno in (select credit.creditno from credit where ((creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(pcd))) & " and status<>'P' and batchno='" & LTrim(RTrim(BatchToPrint1)) & "')"
            End If
            rsTaxQry.Open(sqlup, cn, CursorTypeEnum.adOpenStatic)
            tCred = 0
            ' The credit quantity here only decides whether the batch is printed. The credit
            ' columns are read again further down.
            If (IsDBNull(rsTaxQry.Fields("ss").Value) = False) Then tCred = rsTaxQry.Fields("ss").Value

            ' A batch is printed only if it has a positive sold, free, replacement or credited
            ' quantity. Skipped batches do not advance vrow.
            If bamt > 0 Or ftot > 0 Or ssrepl > 0 Or tCred > 0 Then
                vQtyMain = 0
                vjj = rs.Fields("pno1").Value
                ' Product number and unit are written only on the first batch of each product.
                ' vnodeparent starts empty, so the first row always shows them.
                If LTrim(RTrim(vjj)) <> LTrim(RTrim(vnodeparent)) Then
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, rs.Fields("pno1").Value)
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vunit, rs.Fields("unitname").Value.ToString)
                End If
                vnodeparent = rs.Fields("pno1").Value
                vQtyMain = vQtyMain + 1

                vnodeparentc = rs.Fields("pname").Value
                ' Same rule for the product name: it is blank on later batches of the same
                ' product.
                If LTrim(RTrim(vnodeparentc)) <> LTrim(RTrim(nodeparent)) Then
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, rs.Fields("pname").Value)
                End If
                nodeparent = rs.Fields("pname").Value
                vQtyMain = vQtyMain + 1
                myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, rs.Fields("batchno").Value)
                vQtyMain = vQtyMain + 1

                If bamt > 0 Then
                    ' Fractional quantities are shown with 1 to 3 decimals, and the variable
                    ' becomes that formatted text. For example, 2.12345 becomes "2.123". Totals
                    ' and the case conversion then use the rounded value.
                    If Int(bamt) - bamt <> 0 Then
                        bamt = Format(Val(bamt), "########0.0##")
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, bamt)
                    totQty = totQty + bamt
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, 0)
                End If
                vQtyMain = vQtyMain + 1
                If ftot > 0 Then
                    If Int(ftot) - ftot <> 0 Then
                        ftot = Format(Val(ftot), "########0.0##")
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, ftot)
                    totFree = totFree + ftot
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, 0)
                End If
                vQtyMain = vQtyMain + 1
                If ssrepl > 0 Then
                    If Int(ssrepl) - ssrepl <> 0 Then
                        ssrepl = Format(Val(ssrepl), "########0.0##")
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, ssrepl)
                    totRepl = totRepl + ssrepl
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, 0)
                End If
                vQtyMain = vQtyMain + 1
                vpamt = 0
                vdisamt = 0
                '       Amount
                If ssst > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, Format(Val(ssst), "########0.00"))
                    vpamt = ssst
                    totAmt = totAmt + ssst
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, 0)
                End If
                vQtyMain = vQtyMain + 1
                '        Discount
                If ssdis > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, Format(Val(ssdis), "########0.00"))
                    vdisamt = ssdis
                    totDisc = totDisc + ssdis
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, 0)
                End If
                vQtyMain = vQtyMain + 1
                '      Disc. Amount
                myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, Format(Val(vpamt - vdisamt), "########0.00"))
                totAmtD = totAmtD + (vpamt - vdisamt)
                vdisamt = 0
                vQtyMain = vQtyMain + 1
                '   Free value
                If ssrf > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, Format(Val(ssrf), "########0.00"))
                    vdisamt = ssrf
                    totFreeValue = totFreeValue + ssrf
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, 0)
                End If

                ' The credit query text in sqlup is opened again for the credit columns. This must
                ' happen before sqlup is reused for the packing query below.
                If rsTaxQry.State = 1 Then rsTaxQry.Close()
                rsTaxQry.Open(sqlup, cn, CursorTypeEnum.adOpenStatic)
                vQtyMain = vQtyMain + 1

                If (IsDBNull(rsTaxQry.Fields("ss").Value) = False) Then
                    If rsTaxQry.Fields("ss").Value > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, Format(rsTaxQry.Fields("ss").Value, "########0.0"))
                        totCrQty = totCrQty + rsTaxQry.Fields("ss").Value
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, 0)
                    End If
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, 0)
                End If
                vQtyMain = vQtyMain + 1
                If (IsDBNull(rsTaxQry.Fields("SSS").Value) = False) Then
                    If rsTaxQry.Fields("SSS").Value > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, Format(rsTaxQry.Fields("SSS").Value, "########0.00"))
                        totCrAmt = totCrAmt + rsTaxQry.Fields("SSS").Value
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, 0)
                    End If
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, 0)
                End If
                vQtyMain = vQtyMain + 1
                If (IsDBNull(rsTaxQry.Fields("ss").Value) = False) Then
                    If rsTaxQry.Fields("ss").Value > 0 Then
                        ' S-C QTY is sold quantity less credited quantity. For example, 10 sold
                        ' and 3 credited shows 7. When there is no credit, the sold quantity is
                        ' shown as it is.
                        myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, Format(bamt - rsTaxQry.Fields("ss").Value, "#######0.0#"))
                        totScQty = totScQty + (bamt - rsTaxQry.Fields("ss").Value)
                    Else
                        totScQty = Val(totScQty) + Val(bamt)
                        myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, Format(Val(bamt), "########0.0##"))
                    End If
                Else
                    totScQty = Val(totScQty) + Val(bamt)
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, Format(Val(bamt), "########0.0##"))
                End If
                vQtyMain = vQtyMain + 1
                If (IsDBNull(rsTaxQry.Fields("SSS").Value) = False) Then
                    If rsTaxQry.Fields("SSS").Value > 0 Then
                        ' S-C AMT is amount less discount less credited net amount. For example,
                        ' 1000 - 50 - 200 = 750.
                        myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, Format(ssst - ssdis - rsTaxQry.Fields("SSS").Value, "########0.00"))
                        totScAmt = totScAmt + (ssst - ssdis - rsTaxQry.Fields("SSS").Value)
                    Else
                        totScAmt = Val(totScAmt) + Val(ssst) - Val(ssdis)
                        myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, Format(Val(ssst) - Val(ssdis), "########0.00"))
                    End If
                Else
                    totScAmt = Val(totScAmt) + Val(ssst) - Val(ssdis)
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vQtyMain, Format(Val(ssst) - Val(ssdis), "########0.00"))
                End If
                ' vlvl is now the S-C AMT column; the size columns follow it.
                vlvl = vQtyMain

                If rssrvcchk.RecordCount > 0 Then
                    rssrvcchk.MoveFirst()
                    vseq = 1
                    While rssrvcchk.EOF = False
                        ' The nth SizeMaster row is read from column s<n> of sizedata.
                        ssrvc = "s" & LTrim(Str(vseq))
                        vhh = 0
                        If qtype = 3 Then
                            If rs3.State = 1 Then rs3.Close()
                            ' Size totals are filtered by product, date and record type but not by
                            ' batch. Every batch row of one product therefore shows the same size
                            ' figures.
                            rs3.Open("select sum((" & LTrim(RTrim(ssrvc)) & ")) as stot  from sizedata where pno1 =" & LTrim(Str(pcd)) & " and rno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and recordof='SALE'", cn, CursorTypeEnum.adOpenStatic)
                            If IsDBNull(rs3.Fields("stot").Value) = True Then
                                vhh = 0
                            Else
                                vhh = rs3.Fields("stot").Value
                            End If
                            If rs4.State = 1 Then rs4.Close()
                            rs4.Open("select sum((" & LTrim(RTrim(ssrvc)) & ")) as stot  from sizedata where pno1 =" & LTrim(Str(pcd)) & " and rno in (select transferout.invno from transferout where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and recordof='TOUT'", cn, CursorTypeEnum.adOpenStatic)
                            ' A null transfer sum adds nothing to the sale figure.
                            If IsDBNull(rs4.Fields("stot").Value) = True Then

                            Else
                                vhh = vhh + rs4.Fields("stot").Value
                            End If

                        ElseIf qtype = 1 Then
                            If rs3.State = 1 Then rs3.Close()
                            rs3.Open("select sum((" & LTrim(RTrim(ssrvc)) & ")) as stot  from sizedata where pno1 =" & LTrim(Str(pcd)) & " and rno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and recordof='SALE'", cn, CursorTypeEnum.adOpenStatic)
                            If IsDBNull(rs3.Fields("stot").Value) = True Then
                                vhh = 0
                            Else
                                vhh = rs3.Fields("stot").Value
                            End If
                        ElseIf qtype = 2 Then
                            If rs4.State = 1 Then rs4.Close()
                            rs4.Open("select sum((" & LTrim(RTrim(ssrvc)) & ")) as stot  from sizedata where pno1 =" & LTrim(Str(pcd)) & " and rno in (select transferout.invno from transferout where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and recordof='TOUT'", cn, CursorTypeEnum.adOpenStatic)
                            If IsDBNull(rs4.Fields("stot").Value) = True Then

                            Else
                                vhh = vhh + rs4.Fields("stot").Value
                            End If
                        End If

                        vlvl = vlvl + 1
                        myform.MSHFlexGrid1.set_TextMatrix(vrow, vlvl, vhh)
                        vseq = vseq + 1
                        rssrvcchk.MoveNext()
                    End While
                End If

                '----------------for packing---

                If rsPacking.State = 1 Then rsPacking.Close()

                ' These are the sale and transfer lines of this batch, used for the GST split.
                If qtype = 3 Then
                    sqlup = "select amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from saledetail where invno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) AND batchno='" & LTrim(RTrim(BatchToPrint1)) & "' and pno1= " & LTrim(RTrim(Str(pcd)))
                    sql2 = "select amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from transferoutdetail where invno in (select transferout.invno from transferout where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)  AND batchno='" & LTrim(RTrim(BatchToPrint1)) & "' and pno1= " & LTrim(RTrim(Str(pcd)))
                    ' UNION ALL keeps identical lines from both sources. UNION would drop them and
                    ' under-count tax.
                    sqlup = sqlup & " UNION ALL " & sql2
                ElseIf qtype = 1 Then
                    sqlup = "select amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from saledetail where invno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) AND batchno='" & LTrim(RTrim(BatchToPrint1)) & "' and pno1= " & LTrim(RTrim(Str(pcd)))
                ElseIf qtype = 2 Then
                    sqlup = "select amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from transferoutdetail where invno in (select transferout.invno from transferout where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)  AND batchno='" & LTrim(RTrim(BatchToPrint1)) & "' and pno1= " & LTrim(RTrim(Str(pcd)))
                End If
                rsPacking.Open(sqlup, cn, CursorTypeEnum.adOpenStatic)
                If rsPacking.RecordCount > 0 Then rsPacking.MoveFirst()
                sqty = 0
                astr = 0
                While rsPacking.EOF = False
                    amt = rsPacking.Fields("amount").Value
                    disc = rsPacking.Fields("discount").Value
                    vctax = 0
                    taxapp = rsPacking.Fields("taxper").Value
                    billqty = rsPacking.Fields("quantity").Value
                    fqty = rsPacking.Fields("freequantity").Value
                    Frate = rsPacking.Fields("rate").Value
                    xdiscper = rsPacking.Fields("discountper").Value
                    hts = rsPacking.Fields("mrp").Value

                    If RsTaxS.State = 1 Then RsTaxS.Close()
                    ' The line's taxper field holds the tax plan name. The plan rows are read in
                    ' orderby sequence, each with its account name (tx) and GSTTYPE, because later
                    ' rows can compound on earlier ones.
                    RsTaxS.Open("select taxplan.*,party.pname as tx, taxplanstructure.GSTTYPE from (taxplan inner join party on  taxplan.account=party.pcode) LEFT JOIN taxplanstructure ON party.pcode = taxplanstructure.AccountNo where taxname ='" & Replace(LTrim(RTrim(taxapp)), "'", "''") & "' order by orderby", cn, vCursorType)

                    crrate = 0
                    ' A null orgrate is passed to RG_GetSaleRate as 0. The rate used for tax comes
                    ' from that call rather than straight from the line.
                    If (IsDBNull(rsPacking.Fields("orgrate").Value) = False) Then crrate = Val(rsPacking.Fields("orgrate").Value)

                    Frate = RG_GetSaleRate(CDbl(crrate), CDbl(rsPacking.Fields("rate").Value), RsTaxS)
                    If RsTaxS.RecordCount > 0 Then RsTaxS.MoveFirst()

                    vmctax = 0
                    vnstr = 0
                    vc = 0
                    mQty = 0
                    vtaxamt = 0
                    vctax = 0
                    untype = 0
                    vcstr = 0
                    While RsTaxS.EOF = False
                        vcstr = vcstr + vtaxamt
                        vtaxp = RsTaxS.Fields("taxsur").Value
                        vfrate1 = RsTaxS.Fields("afterbefore").Value
                        vppp = RsTaxS.Fields("taxonrate").Value
                        vstct = RsTaxS.Fields("taxonfree").Value
                        CalculateOn = RsTaxS.Fields("calculateon").Value

                        ' taxonrate picks the base. 1 is rate × quantity, with the discount taken
                        ' from discountper. 2 is MRP × quantity with no discount. 3 is MRP with
                        ' the tax taken out: MRP 118 at 18% gives 100 per unit. taxonfree adds the
                        ' free quantity to the base.
                        If vppp = 1 Then
                            If vstct = False Then
                                untype = Frate * billqty
                                untype1 = Frate * billqty
                            Else
                                untype = Frate * (billqty + fqty)
                                untype1 = Frate * billqty
                            End If
                            If xdisc > 0 Then
                                disc = xdisc
                            Else
                                disc = (untype1 * xdiscper) / 100
                            End If
                        ElseIf vppp = 2 Then
                            If vstct = False Then
                                untype = hts * billqty
                            Else
                                untype = hts * (billqty + fqty)
                            End If
                            disc = 0
                        ElseIf vppp = 3 Then
                            If vstct = False Then
                                untype = ((100 / (100 + Val(RsTaxS.Fields("percent").Value))) * hts) * billqty
                            Else
                                untype = ((100 / (100 + Val(RsTaxS.Fields("percent").Value))) * hts) * (billqty + fqty)
                            End If
                            disc = 0
                        End If
                        ' When CalculateOn is not 2, the base also includes the tax from the
                        ' previous plan row. For example, base 1000 with 5% on the first row gives
                        ' a second-row base of 1050.
                        If CalculateOn = 2 Then
                            untype = untype
                        Else
                            untype = untype + vtaxamt
                        End If

                        If vscdiscover <> 0 Then
                            untype = untype + (vscdiscover * billqty)
                        End If
                        If xdiscov > 0 Then
                            disc = disc - ((disc * xdiscov) / 100)
                        End If
                        ' vtaxamt is cleared after it has been added to the base, so each row
                        ' compounds on the previous row's tax only.
                        vtaxamt = 0

                        vlinetot = untype
                        mQty = vlinetot
                        ' Plan rows with a negative percent add neither tax nor any account
                        ' figure.
                        If Val(RsTaxS.Fields("percent").Value) >= 0 Then

                            ' taxsur 2 applies the percent to the tax accumulated so far, rather
                            ' than to the goods value.
                            If RsTaxS.Fields("taxsur").Value = 2 Then
                                mQty = vctax
                            End If

                            ' afterbefore 1 applies the percent after the discount. Otherwise the
                            ' full base is used.
                            If RsTaxS.Fields("afterbefore").Value = 1 Then
                                If RsTaxS.Fields("taxsur").Value = 3 Then
                                    vclc = vctax - vclc + ((mQty - disc) * RsTaxS.Fields("percent").Value) / 100
                                    vctax1 = vctax1 + ((mQty - disc) * RsTaxS.Fields("percent").Value) / 100
                                    vlinetot = vlinetot - ((mQty - disc) * RsTaxS.Fields("percent").Value) / 100
                                Else
                                    vctax = vctax - vclc + ((mQty - disc) * RsTaxS.Fields("percent").Value) / 100
                                    vtaxamt = vtaxamt + ((mQty - disc) * RsTaxS.Fields("percent").Value) / 100
                                    vlinetot = vlinetot + ((mQty - disc) * RsTaxS.Fields("percent").Value) / 100
                                    vmctax = mQty - disc
                                End If
                            Else
                                ' taxsur 3 amounts are subtracted and kept apart from vtaxamt.
                                ' Such rows therefore add 0 tax to the account columns.
                                If RsTaxS.Fields("taxsur").Value = 3 Then
                                    vclc = vctax - vclc + ((mQty - disc) * RsTaxS.Fields("percent").Value) / 100
                                    vctax1 = vctax1 + ((mQty - disc) * RsTaxS.Fields("percent").Value) / 100
                                    vlinetot = vlinetot - ((mQty - disc) * RsTaxS.Fields("percent").Value) / 100
                                Else
                                    vctax = vctax - vclc + (mQty * RsTaxS.Fields("percent").Value) / 100
                                    vtaxamt = vtaxamt + (mQty * RsTaxS.Fields("percent").Value) / 100
                                    vlinetot = vlinetot + (mQty * RsTaxS.Fields("percent").Value) / 100
                                    vmctax = mQty
                                End If
                            End If
                            If RsTaxS.Fields("taxsur").Value = 1 Then
                                mQty = vlinetot
                            ElseIf RsTaxS.Fields("taxsur").Value = 3 Then
                                mQty = vlinetot
                            End If

                            ' Finds the account column whose name equals the plan row's account.
                            ' Matching is by name, so two tax accounts with the same pname would
                            ' both receive the amount.
                            vtaxcnt = 0
                            i = 1
                            If rsAcc.RecordCount > 0 Then rsAcc.MoveFirst()
                            While rsAcc.EOF = False
                                If RsTaxS.Fields("tx").Value = rsAcc.Fields("pname").Value Then
                                    If IsDBNull(RsTaxS.Fields("GSTTYPE").Value) = False Then
                                        If RsTaxS.Fields("GSTTYPE").Value = 0 Then
                                            ' GSTTYPE decides the GST bucket: 0 goes to SGST, 1 to
                                            ' IGST, 2 to CGST and 4 to CESS. Each amount is
                                            ' rounded to 2 decimals before it is added, once per
                                            ' line and plan row.
                                            nstr = nstr + Format(Val(vtaxamt), "########0.00")
                                            nstrc = nstrc + Format(Val(vtaxamt), "########0.00")
                                            ' The ON AMT base is added only for GSTTYPE 1, 2 or a
                                            ' null GSTTYPE. For example, a 1000 line taxed 9% CGST
                                            ' (2) and 9% SGST (0) shows ON AMT 1000 under the CGST
                                            ' account and 0 under the SGST account.
                                            dt4(i) = Val(dt4(i)) + 0
                                        ElseIf RsTaxS.Fields("GSTTYPE").Value = 1 Then
                                            igstr = igstr + Format(Val(vtaxamt), "########0.00")
                                            igstrc = igstrc + Format(Val(vtaxamt), "########0.00")
                                            dt4(i) = Val(dt4(i)) + CDbl(Format(Val(vmctax), "########0.00"))
                                        ElseIf RsTaxS.Fields("GSTTYPE").Value = 2 Then
                                            [cstr] = [cstr] + Format(Val(vtaxamt), "########0.00")
                                            cstrc = cstrc + Format(Val(vtaxamt), "########0.00")
                                            dt4(i) = Val(dt4(i)) + CDbl(Format(Val(vmctax), "########0.00"))
                                        ElseIf RsTaxS.Fields("GSTTYPE").Value = 4 Then
                                            costr = costr + Format(Val(vtaxamt), "########0.00")
                                            costrc = costrc + Format(Val(vtaxamt), "########0.00")
                                            dt4(i) = Val(dt4(i)) + 0
                                        End If
                                    End If
                                    If IsDBNull(RsTaxS.Fields("GSTTYPE").Value) Then
                                        dt4(i) = Val(dt4(i)) + CDbl(Format(Val(vmctax), "########0.00"))
                                    End If
                                    ' Per-row tax and net for this account. The net is the line's
                                    ' amount less discount, added once for every plan row that
                                    ' matches the account.
                                    dt2(i) = Val(dt2(i)) + CDbl(Format(Val(vtaxamt), "########0.00"))
                                    dt8(i) = Val(dt8(i)) + (rsPacking.Fields("amount").Value - rsPacking.Fields("discount").Value)
                                    ' The report-wide arrays dt3 and dt5 add tax and base for
                                    ' every match, whatever the GSTTYPE.
                                    dt3(i) = Val(dt3(i)) + CDbl(Format(Val(vtaxamt), "########0.00"))
                                    dt5(i) = Val(dt5(i)) + CDbl(Format(Val(vmctax), "########0.00"))
                                    dt9(i) = Val(dt9(i)) + (rsPacking.Fields("amount").Value - rsPacking.Fields("discount").Value)
                                End If
                                i = i + 1
                                rsAcc.MoveNext()
                            End While
                        End If
                        RsTaxS.MoveNext()
                    End While
                    rsPacking.MoveNext()
                End While

                If rs1.State = 1 Then rs1.Close()
                ' Product details come from sale lines only. Entries are joined with "::" and line
                ' breaks inside an entry become commas. For example, "A<CRLF>B" and "C" give
                ' "A,B::C".
                sqlDetail = "select batchtoprint,ProdDetail from saledetail where invno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) AND batchno='" & LTrim(RTrim(BatchToPrint1)) & "' and pno1= " & LTrim(RTrim(Str(pcd)))
                rs1.Open(sqlDetail, cn, CursorTypeEnum.adOpenStatic)
                If rs1.RecordCount > 0 Then rs1.MoveFirst()
                ProdDetail = ""
                While rs1.EOF = False
                    If IsDBNull(rs1.Fields("ProdDetail").Value) = False Then
                        If rs1.Fields("ProdDetail").Value <> "" Then
                            If ProdDetail = "" Then
                                ProdDetail = Replace(rs1.Fields("ProdDetail").Value, vbCrLf, ",")
                            Else
                                ProdDetail = ProdDetail & "::" & Replace(rs1.Fields("ProdDetail").Value, vbCrLf, ",")
                            End If
                        End If
                    End If
                    rs1.MoveNext()
                End While

                ' Account triples start right after the last size column, or after S-C AMT when
                ' there are no sizes. i is the account count + 1, left there by the last full pass
                ' over rsAcc.
                vtaxcol = vlvl
                vcol = 1
                vidx = vcol
                While vidx < i
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vtaxcol + vcol, Format(Val(dt8(vidx)), "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vtaxcol + vcol + 1, Format(Val(dt4(vidx)), "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vtaxcol + vcol + 2, Format(Val(dt2(vidx)), "########0.00"))
                    ' NET SALE(T) sums the ON AMT bases (dt4), not the NET SALE values (dt8).
                    ' TAX(T) sums the per-account tax.
                    rowTax = rowTax + CDbl(Format(dt2(vidx), "########0.00"))
                    rowNet = rowNet + CDbl(Format(dt4(vidx), "########0.00"))
                    vidx = vidx + 1
                    vcol = vcol + 3
                End While

                myform.MSHFlexGrid1.set_TextMatrix(vrow, vcgst - 4, Format(Val(rowNet), "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(vrow, vcgst - 3, Format(Val(rowTax), "########0.00"))

                vcase = 0
                vcasestr = ""
                vcase = rs.Fields("noofcase").Value
                ' CASE shows the CaseConv result for the number of cases and the sold quantity.
                myform.MSHFlexGrid1.set_TextMatrix(vrow, vcgst - 2, CaseConv(CDbl(vcase), CDbl(bamt), 0))
                vcasestr = myform.MSHFlexGrid1.get_TextMatrix(vrow, vcgst - 2)
                ' The parts before and after the first "-" are totalled separately for the Total
                ' row.
                totCase1 = totCase1 + Val(Left(vcasestr, InStr(vcasestr, "-") - 1))
                totCase2 = totCase2 + Val(Mid(vcasestr, InStr(vcasestr, "-") + 1))
                totNet = totNet + rowNet
                totTax = totTax + rowTax
                rowNet = 0
                rowTax = 0

                myform.MSHFlexGrid1.set_TextMatrix(vrow, vcgst - 1, ProdDetail)
                ' GST columns by header: CGST holds GSTTYPE 2, SGST holds 0, IGST holds 1 and CESS
                ' holds 4.
                myform.MSHFlexGrid1.set_TextMatrix(vrow, vcgst, Format(Val([cstr]), "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(vrow, vcgst + 1, Format(Val(nstr), "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(vrow, vcgst + 2, Format(Val(igstr), "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(vrow, vcgst + 3, Format(Val(costr), "########0.00"))
                ' Only the per-row buckets are cleared; cstrc, nstrc, igstrc and costrc keep
                ' running for the grand total.
                [cstr] = 0
                nstr = 0
                igstr = 0
                costr = 0

                myform.MSHFlexGrid1.set_TextMatrix(vrow, vHsn, rs.Fields("PRODPACK").Value)
                ' Product type "G" is shown as Goods and "S" as Service. Any other value leaves
                ' the cell blank.
                If UCase(rs.Fields("producttype").Value) = "G" Then
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vHsn + 1, "Goods")
                ElseIf UCase(rs.Fields("producttype").Value) = "S" Then
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vHsn + 1, "Service")
                End If
                vcol = vcol + 1

                prodcat = ""
                ' Category codes 2 to 5 have names. Every other value, including 1 and blank,
                ' shows GST APPLICABLE.
                If rs.Fields("gstProdCategory").Value = "2" Then
                    prodcat = "NIL RATED"
                ElseIf rs.Fields("gstProdCategory").Value = "3" Then
                    prodcat = "EXEMPTED"
                ElseIf rs.Fields("gstProdCategory").Value = "4" Then
                    prodcat = "NONE GST"
                ElseIf rs.Fields("gstProdCategory").Value = "5" Then
                    prodcat = "ZERO RATED"
                Else
                    prodcat = "GST APPLICABLE"
                End If
                myform.MSHFlexGrid1.set_TextMatrix(vrow, vHsn + 2, prodcat)
                vcol = vcol + 1

                ' ITC 1 shows True and 2 shows False. Any other value leaves the cell blank.
                If Val(rs.Fields("ITC").Value) = 1 Then
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vHsn + 3, "True")
                ElseIf Val(rs.Fields("ITC").Value) = 2 Then
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vHsn + 3, "False")
                End If
                vcol = vcol + 1

                ' DEEMEDEXPORT 0 shows False and 1 shows True. Any other value leaves the cell
                ' blank.
                If Val(rs.Fields("DEEMEDEXPORT").Value) = 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vHsn + 4, "False")
                ElseIf Val(rs.Fields("DEEMEDEXPORT").Value) = 1 Then
                    myform.MSHFlexGrid1.set_TextMatrix(vrow, vHsn + 4, "True")
                End If

                ' One more grid row per printed batch. This keeps the Total row at vrow + 2 inside
                ' the grid.
                myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
                vrow = vrow + 1
            End If

            rs.MoveNext()
        End While

        ' Only the first 14 columns of the Total row are highlighted here. The account triples are
        ' highlighted in their own loop.
        For vlvl = 0 To 13
            myform.MSHFlexGrid1.row = vrow + 2
            myform.MSHFlexGrid1.col = vlvl
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        Next

        myform.MSHFlexGrid1.set_TextMatrix(vrow + 2, 0, "Total : ")
        ' vrow - 1 is the number of printed batch rows.
        myform.MSHFlexGrid1.set_TextMatrix(vrow + 2, 1, vrow - 1)
        myform.MSHFlexGrid1.set_TextMatrix(vrow + 2, 3, Format(Val(totQty), "########0.0##"))
        myform.MSHFlexGrid1.set_TextMatrix(vrow + 2, 4, Format(Val(totFree), "########0.0##"))
        myform.MSHFlexGrid1.set_TextMatrix(vrow + 2, 5, Format(Val(totRepl), "########0.0##"))
        myform.MSHFlexGrid1.set_TextMatrix(vrow + 2, 6, Format(Val(totAmt), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(vrow + 2, 7, Format(Val(totDisc), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(vrow + 2, 8, Format(Val(totAmtD), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(vrow + 2, 9, Format(Val(totFreeValue), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(vrow + 2, 10, Format(Val(totCrQty), "########0.0##"))
        myform.MSHFlexGrid1.set_TextMatrix(vrow + 2, 11, Format(Val(totCrAmt), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(vrow + 2, 12, Format(Val(totScQty), "########0.0##"))
        myform.MSHFlexGrid1.set_TextMatrix(vrow + 2, 13, Format(Val(totScAmt), "########0.00"))

        ' Report-wide per-account totals go into the same column triples, using vtaxcol from the
        ' rows above.
        If rsAcc.RecordCount > 0 Then
            rsAcc.MoveFirst()
        End If
        vcol = 1
        vidx = 1

        While rsAcc.EOF = False
            myform.MSHFlexGrid1.row = vrow + 2
            myform.MSHFlexGrid1.col = vtaxcol + vcol
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

            myform.MSHFlexGrid1.set_TextMatrix(vrow + 2, vtaxcol + vcol, Format(Val(dt9(vidx)), "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(vrow + 2, vtaxcol + vcol + 1, Format(Val(dt5(vidx)), "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(vrow + 2, vtaxcol + vcol + 2, Format(Val(dt3(vidx)), "########0.00"))

            rsAcc.MoveNext()
            vcol = vcol + 3
            vidx = vidx + 1
        End While

        ' Total row for NET SALE(T), TAX(T) and CASE. CASE is shown as "cases-rest" from the two
        ' running sums.
        myform.MSHFlexGrid1.set_TextMatrix(vrow + 2, vcgst - 4, Format(Val(totNet), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(vrow + 2, vcgst - 3, Format(Val(totTax), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(vrow + 2, vcgst - 2, totCase1 & "-" & totCase2)

        ' The grand GST totals are written on row vrow, the first row after the data, not on the
        ' Total row.
        myform.MSHFlexGrid1.set_TextMatrix(vrow, vcgst, Format(Val(cstrc), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(vrow, vcgst + 1, Format(Val(nstrc), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(vrow, vcgst + 2, Format(Val(igstrc), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(vrow, vcgst + 3, Format(Val(costrc), "########0.00"))

        ' Two more rows so that the "Less Cr. AMT" line at vrow + 4 exists.
        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 2
        myform.mshflexgrid1.row = vrow + 4
        myform.mshflexgrid1.col = 1
        myform.mshflexgrid1.cellfontbold = True
        ' Net of credits is the AMT-D total less the credit amount total, placed under C AMT. For
        ' example, 5000 - 400 = 4600.
        myform.MSHFlexGrid1.set_TextMatrix(vrow + 4, 1, "Total (Less Cr. AMT)")
        myform.mshflexgrid1.row = vrow + 4
        myform.mshflexgrid1.col = 11
        myform.mshflexgrid1.cellfontbold = True
        myform.MSHFlexGrid1.set_TextMatrix(vrow + 4, 11, Format(Val(totAmtD) - Val(totCrAmt), "########0.00"))

        ' UNIT is moved only after every cell is written. Moving it earlier would shift the
        ' columns that vcgst, vHsn and vtaxcol point to.
        myform.MSHFlexGrid1.set_ColPosition(vunit, 4)
        ' Only the first 200 characters of the heading are logged.
        SK_ModGlobal.WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)      'Writing Userlog Of Execution

        SK_ModGlobal.pmsCloseProcess(vprocessid)
        If cn.State = 1 Then cn.Close()

    End Sub

End Class
