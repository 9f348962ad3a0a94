Option Strict Off
Option Explicit On
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Win32
Imports System.Math
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Fills MSHFlexGrid1 with one row per product and batch sold in the period. The columns are 14
    ''' fixed ones, then one per size, then three per tax account, then 13 trailing columns, with a
    ''' totals row and a total less credit row below.
    ''' </summary>
    Sub ProductWiseSaleReport_BatchWise_Original(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Object, ByVal Sreturn As Integer, ByVal Treturn As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        ' Errors do not stop the report. Each failing statement is skipped and the next one runs.
        On Error Resume Next
        Dim cntcol, cntcol1, grdgrid, TAX_SALE, t_ss, t_sss, tt_ss, tt_sss, t_esssfree, totalbodycol As Object
        Dim sadate, tsadate, tcramt, catamt, srramt, discamt, rfamt, satamt, rltamt, srltamt As Object
        Dim rtotamt, totamt, csgst, cigst, ccess, chsn, cptype, CTaxPer, ctcs, ssamt As Object
        Dim cntr, rowcnt, norows, pmsg, pprocess, lbatch As Object
        Dim ss, ssfree, ssrepl, sss, sssdis, esssfree, scol, qstring, srr As Object
        Dim frow, prno, lpno1, prname, lpname, TSSREPL, namt, ndis, tdis As Object
        Dim fcol, cnt, tmsumss, msumss, astring2, salqty, salfreeqty As Object
        Dim amt, disc, surcharge, vtaxper, qty, freeqty, srate, discper, mrp, rsCursorType, OrgRate As Object
        Dim taxminus, totalweight, TAXAPPLY, taxamtper, gstcharge, TbltouchMRP, ngstcharge As Object
        Dim ctaxsur, cafterbefore, ctaxon, ctaxon_free, ccalculateon, camt, hcharge, rowhcharge, hchargeper, rcalc, GSTAMOUNTADD, TotalDI As Object
        Dim Tcgst, Tsgst, Tigst, Tcess, TTcgst, TTsgst, TTigst, TTcess As Object
        Dim prdsql, Var_PrdDetail, srl, x, kk, tempcol, s4, PCASE, PSALE, PT_SALE, PT_TAX, prodcategory As Object

        Dim dr As New ADODB.Connection
        dr.Open(constring)

        Dim rowtax, rownetsale, tfreeqty, prno1 As Double
        Dim rs As New ADODB.Recordset
        Dim rs_salewisebill As New ADODB.Recordset
        Dim tqty, tamt As Double
        Dim rsv1 As New ADODB.Recordset
        Dim rs5 As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim rs_trfr As New ADODB.Recordset
        Dim rs1 As New ADODB.Recordset
        Dim rss33 As New ADODB.Recordset
        Dim rsstot As New ADODB.Recordset
        Dim rs13 As New ADODB.Recordset
        Dim groupname As String
        Dim taxadd As Double

        rsv1.Open("select * from SizeMaster ", dr, CursorTypeEnum.adOpenStatic)

        cntcol = 0
        cntcol1 = 0
        If rs_salewisebill.State = 1 Then rs_salewisebill.Close()
        ' Each tax account (accounttype 20) gets three columns, so cntcol1 is three times their
        ' count. Four accounts give 12.
        rs_salewisebill.Open("select count(*) as qq from party where accounttype=20", dr, CursorTypeEnum.adOpenStatic)
        cntcol1 = rs_salewisebill.Fields("qq").Value
        cntcol1 = cntcol1 * 3
        If rs_salewisebill.State = 1 Then rs_salewisebill.Close()
        ' pcode order fixes the column order and the scol index used in every later loop over this
        ' recordset.
        rs_salewisebill.Open("select * from party where accounttype=20 order by pcode", dr, CursorTypeEnum.adOpenStatic)
        If rs_salewisebill.RecordCount > 0 Then rs_salewisebill.MoveFirst()

        If rsv1.RecordCount > 0 Then
            cntcol = 15
        End If

        ' Headers take 27 fixed slots plus one per size plus cntcol1. When sizes exist the bound
        ' is 54 plus cntcol1, which leaves room for up to 27 sizes.
        ReDim grdgrid(24 + cntcol + cntcol1 + 15)

        tqty = 0
        tamt = 0
        TAX_SALE = 0
        t_ss = 0
        t_sss = 0
        tt_ss = 0
        tt_sss = 0
        t_esssfree = 0

        TSSREPL = 0
        Tcgst = 0
        Tsgst = 0
        Tigst = 0
        Tcess = 0
        TTcgst = 0
        TTsgst = 0
        TTigst = 0
        TTcess = 0

        totalbodycol = 1
        grdgrid(totalbodycol) = "P. No."

        totalbodycol = totalbodycol + 1
        grdgrid(totalbodycol) = "P. Name"

        totalbodycol = totalbodycol + 1
        grdgrid(totalbodycol) = "Batch"

        totalbodycol = totalbodycol + 1
        grdgrid(totalbodycol) = "Qty"

        totalbodycol = totalbodycol + 1
        grdgrid(totalbodycol) = "Free"

        totalbodycol = totalbodycol + 1
        grdgrid(totalbodycol) = "Repl"

        totalbodycol = totalbodycol + 1
        grdgrid(totalbodycol) = "Amount"

        totalbodycol = totalbodycol + 1
        grdgrid(totalbodycol) = "Dis."

        totalbodycol = totalbodycol + 1
        grdgrid(totalbodycol) = "Net Amt."

        totalbodycol = totalbodycol + 1
        grdgrid(totalbodycol) = "Free Value"

        totalbodycol = totalbodycol + 1
        grdgrid(totalbodycol) = "C. Qty"

        totalbodycol = totalbodycol + 1
        grdgrid(totalbodycol) = "C. Amt."

        totalbodycol = totalbodycol + 1
        grdgrid(totalbodycol) = "Net Qty"

        totalbodycol = totalbodycol + 1
        grdgrid(totalbodycol) = "Net Amt."

        If rsv1.RecordCount > 0 Then
            rsv1.MoveFirst()

            Do While rsv1.EOF = False

                totalbodycol = totalbodycol + 1
                grdgrid(totalbodycol) = rsv1.Fields("size").Value
                rsv1.MoveNext()
            Loop
        End If

        If rs_salewisebill.RecordCount > 0 Then
            rs_salewisebill.MoveFirst()

            Do While rs_salewisebill.EOF = False

                totalbodycol = totalbodycol + 1
                grdgrid(totalbodycol) = "Net Sale"

                totalbodycol = totalbodycol + 1
                grdgrid(totalbodycol) = "On Amt."

                totalbodycol = totalbodycol + 1
                grdgrid(totalbodycol) = rs_salewisebill.Fields("pname").Value
                rs_salewisebill.MoveNext()
            Loop

        End If

        totalbodycol = totalbodycol + 1
        grdgrid(totalbodycol) = "Net Sale(T)"

        totalbodycol = totalbodycol + 1
        grdgrid(totalbodycol) = "Tax(T)"

        totalbodycol = totalbodycol + 1
        grdgrid(totalbodycol) = "Case"

        totalbodycol = totalbodycol + 1
        grdgrid(totalbodycol) = "ProdDetails"

        totalbodycol = totalbodycol + 1
        grdgrid(totalbodycol) = "CGST"

        totalbodycol = totalbodycol + 1
        grdgrid(totalbodycol) = "SGST"

        totalbodycol = totalbodycol + 1
        grdgrid(totalbodycol) = "IGST"

        totalbodycol = totalbodycol + 1
        grdgrid(totalbodycol) = "CESS"

        totalbodycol = totalbodycol + 1
        grdgrid(totalbodycol) = "HSN"

        totalbodycol = totalbodycol + 1
        grdgrid(totalbodycol) = "Product Type"

        totalbodycol = totalbodycol + 1
        grdgrid(totalbodycol) = "Product Category"

        totalbodycol = totalbodycol + 1
        grdgrid(totalbodycol) = "ITC"

        totalbodycol = totalbodycol + 1
        grdgrid(totalbodycol) = "DeemedExport"

        ' These arrays are indexed by account position from 1, so three times the account count
        ' leaves spare slots.
        ReDim sadate(cntcol1)
        ReDim tsadate(cntcol1)
        ReDim tcramt(cntcol1)
        ReDim catamt(cntcol1)
        ReDim srramt(cntcol1)
        ReDim discamt(cntcol1)
        ReDim rfamt(cntcol1)
        ReDim satamt(cntcol1)
        ReDim rltamt(cntcol1)
        ReDim srltamt(cntcol1)
        ReDim rtotamt(cntcol1)
        ReDim totamt(cntcol1)
        ReDim csgst(cntcol1)
        ReDim cigst(cntcol1)
        ReDim ccess(cntcol1)
        ReDim chsn(cntcol1)
        ReDim cptype(cntcol1)
        ReDim CTaxPer(cntcol1)
        ReDim ctcs(cntcol1)
        ReDim ssamt(cntcol1)

        ' Row 0 is the fixed header, and one row is added per written line. After n lines there
        ' are n + 5 rows, so the totals at row n + 3 fit.
        myform.MSHFlexGrid1.rows = 5
        ' Header slot i goes to grid column i - 1.
        myform.MSHFlexGrid1.set_cols(totalbodycol)
        myform.MSHFlexGrid1.FixedCols = 0
        myform.MSHFlexGrid1.Fixedrows = 1
        For cntr = 1 To totalbodycol
            myform.MSHFlexGrid1.set_TextMatrix(0, cntr - 1, grdgrid(cntr))
            myform.MSHFlexGrid1.set_ColWidth(cntr - 1, 1800)
            myform.MSHFlexGrid1.set_ColAlignment(cntr - 1, 7)
        Next

        myform.MSHFlexGrid1.set_ColWidth(0, 1000)
        myform.MSHFlexGrid1.set_ColWidth(1, 3000)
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
        ' Trailing columns are counted back from the last one. Cols-13 is Net Sale(T), -12 Tax(T),
        ' -11 Case and -10 ProdDetails. Cols-9 to -6 are CGST, SGST, IGST and CESS, followed by
        ' HSN, type, category, ITC and DeemedExport. Adding a trailing header shifts every one of
        ' these offsets here, in each row and in the totals row.
        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 9, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(myform.MSHFlexGrid1.get_Cols - 9, 7)
        myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols - 9, 1500)

        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 8, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(myform.MSHFlexGrid1.get_Cols - 8, 7)
        myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols - 8, 1500)

        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(myform.MSHFlexGrid1.get_Cols - 7, 7)
        myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols - 7, 1500)

        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(myform.MSHFlexGrid1.get_Cols - 6, 7)
        myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols - 6, 1500)

        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 5, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(myform.MSHFlexGrid1.get_Cols - 5, 1)
        myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols - 5, 1100)

        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 4, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(myform.MSHFlexGrid1.get_Cols - 4, 1)
        myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols - 4, 1600)

        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 3, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(myform.MSHFlexGrid1.get_Cols - 3, 1)
        myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols - 3, 1800)

        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(myform.MSHFlexGrid1.get_Cols - 2, 1)
        myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols - 2, 1700)

        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(myform.MSHFlexGrid1.get_Cols - 1, 1)
        myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols - 1, 1700)

        myform.text = "Product Wise Sale Report"

        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Label3.text = "Product Wise Sale Report From " & Format(cdt1, "dd/MM/yyyy") & " To " & Format(cdt2, "dd/MM/yyyy")

        cntr = 1
        ' qtype 1 reads sales, 2 transfers out and 3 both. In case 3 UNION keeps one copy of a
        ' product and batch pair found in both sources, and its figures are summed from both
        ' below.
        If qtype = 1 Then
            groupname = "SELECT distinct product.prodpack,product.producttype,product.gstProdCategory,product.itc,product.DEEMEDEXPORT,product.noofcase,saledetail.batchno, product.pno1, product.groupname, product.unit, product.pname, product.pack1, product.pack2, product.company FROM saledetail INNER JOIN product ON saledetail.pno1 = product.pno1 WHERE (((saledetail.invno) In (select invno from sale where invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#))) order by product.pname,saledetail.batchno"
        ElseIf qtype = 2 Then
            groupname = "SELECT distinct product.prodpack,product.producttype,product.gstProdCategory,product.itc,product.DEEMEDEXPORT,product.noofcase,transferoutdetail.batchno, product.pno1, product.groupname, product.unit, product.pname, product.pack1, product.pack2, product.company FROM transferoutdetail INNER JOIN product ON transferoutdetail.pno1 = product.pno1 WHERE (((transferoutdetail.invno) In (select invno from transferout where invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#))) order by product.pname,transferoutdetail.batchno"
        ElseIf qtype = 3 Then
            groupname = "SELECT distinct product.prodpack,product.producttype,product.gstProdCategory,product.itc,product.DEEMEDEXPORT,product.noofcase,saledetail.batchno, product.pno1, product.groupname, product.unit, product.pname, product.pack1, product.pack2, product.company FROM saledetail INNER JOIN product ON saledetail.pno1 = product.pno1 WHERE (((saledetail.invno) In (select invno from sale where invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#))) union SELECT distinct product.prodpack,product.producttype,product.gstProdCategory,product.itc,product.DEEMEDEXPORT,product.noofcase,transferoutdetail.batchno, product.pno1, product.groupname, product.unit, product.pname, product.pack1, product.pack2, product.company FROM transferoutdetail INNER JOIN product ON transferoutdetail.pno1 = product.pno1 WHERE (((transferoutdetail.invno) In (select invno from transferout where invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#))) order by pname,batchno"
        End If
        If rs2.State = 1 Then rs2.Close()
        ' p_Dt1 and p_Dt2 go between # marks as given, so callers must pass them in a form the
        ' database reads as a date. Later queries build their dates from cdt1 and cdt2 instead.
        rs2.Open(groupname, dr, CursorTypeEnum.adOpenStatic)

        If rs2.RecordCount > 0 Then rs2.MoveFirst()
        Do While rs2.EOF = False
            ' The first record opens the progress display, and later records poll it. A true
            ' result (the poll has already closed the display) closes the connection and ends the
            ' method, before the totals row.
            rowcnt = rs2.AbsolutePosition
            norows = rowcnt
            pmsg = "Sale Report Product Wise " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

            If Val(norows) = 1 Then
                pprocess = pmsSetProcess("Please Wait !!! Preparing Report.....", pmsg)
            Else
                If pmsProcessStatus(pprocess, "") Then
                    If dr.State = 1 Then dr.Close()
                    Exit Sub
                End If
            End If

            prno1 = rs2.Fields("pno1").Value
            lbatch = ""
            lbatch = rs2.Fields("batchno").Value

            ss = 0
            ssfree = 0
            ssrepl = 0
            sss = 0
            sssdis = 0
            esssfree = 0

            ' Only the per-row account sums are cleared here. The report-wide sums tcramt, srramt
            ' and rltamt keep growing for the totals row.
            scol = 1
            If rs_salewisebill.RecordCount > 0 Then
                rs_salewisebill.MoveFirst()
                Do While rs_salewisebill.EOF = False
                    tsadate(scol) = 0
                    catamt(scol) = 0
                    satamt(scol) = 0
                    scol = scol + 1
                    rs_salewisebill.MoveNext()
                Loop
            End If

            If qtype = 3 Then
                groupname = ""
                groupname = "select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss, sum(discount) as sssdis,sum(freequantity*rate) as esssfree from saledetail where invno in (select sale.invno from sale where invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#  and pno1=" & LTrim(RTrim(prno1)) & " AND batchno='" & Replace(LTrim(RTrim(lbatch)), "'", "''") & "')"
                If rs.State = 1 Then rs.Close()
                rs.Open(groupname, dr, CursorTypeEnum.adOpenStatic)
                If Not IsDBNull(rs.Fields("ss").Value) Then ss = ss + rs.Fields("ss").Value
                If Not IsDBNull(rs.Fields("ssfree").Value) Then ssfree = ssfree + rs.Fields("ssfree").Value
                If Not IsDBNull(rs.Fields("ssrepl").Value) Then ssrepl = ssrepl + rs.Fields("ssrepl").Value
                If Not IsDBNull(rs.Fields("SSS").Value) Then sss = sss + rs.Fields("SSS").Value
                If Not IsDBNull(rs.Fields("sssdis").Value) Then sssdis = sssdis + rs.Fields("sssdis").Value
                If Not IsDBNull(rs.Fields("esssfree").Value) Then esssfree = esssfree + rs.Fields("esssfree").Value

                groupname = ""

                groupname = "select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss, sum(discount) as sssdis,sum(freequantity*rate) as esssfree from transferoutdetail where invno in (select transferout.invno from transferout where invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#  and pno1=" & LTrim(RTrim(prno1)) & " AND batchno='" & Replace(LTrim(RTrim(lbatch)), "'", "''") & "')"
                If rs_trfr.State = 1 Then rs_trfr.Close()
                rs_trfr.Open(groupname, dr, CursorTypeEnum.adOpenStatic)
                If Not IsDBNull(rs_trfr.Fields("ss").Value) Then ss = ss + rs_trfr.Fields("ss").Value
                If Not IsDBNull(rs_trfr.Fields("ssfree").Value) Then ssfree = ssfree + rs_trfr.Fields("ssfree").Value
                If Not IsDBNull(rs_trfr.Fields("ssrepl").Value) Then ssrepl = ssrepl + rs_trfr.Fields("ssrepl").Value
                If Not IsDBNull(rs_trfr.Fields("SSS").Value) Then sss = sss + rs_trfr.Fields("SSS").Value
                If Not IsDBNull(rs_trfr.Fields("sssdis").Value) Then sssdis = sssdis + rs_trfr.Fields("sssdis").Value
                If Not IsDBNull(rs_trfr.Fields("esssfree").Value) Then esssfree = esssfree + rs_trfr.Fields("esssfree").Value
            Else
                If qtype = 1 Then
                    groupname = ""
                    groupname = "select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss, sum(discount) as sssdis,sum(freequantity*rate) as esssfree from saledetail where invno in (select sale.invno from sale where invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#  and pno1=" & LTrim(RTrim(prno1)) & " AND batchno='" & Replace(LTrim(RTrim(lbatch)), "'", "''") & "')"
                    If rs.State = 1 Then rs.Close()
                    rs.Open(groupname, dr, CursorTypeEnum.adOpenStatic)
                    If Not IsDBNull(rs.Fields("ss").Value) Then ss = ss + rs.Fields("ss").Value
                    If Not IsDBNull(rs.Fields("ssfree").Value) Then ssfree = ssfree + rs.Fields("ssfree").Value
                    If Not IsDBNull(rs.Fields("ssrepl").Value) Then ssrepl = ssrepl + rs.Fields("ssrepl").Value
                    If Not IsDBNull(rs.Fields("SSS").Value) Then sss = sss + rs.Fields("SSS").Value
                    If Not IsDBNull(rs.Fields("sssdis").Value) Then sssdis = sssdis + rs.Fields("sssdis").Value
                    If Not IsDBNull(rs.Fields("esssfree").Value) Then esssfree = esssfree + rs.Fields("esssfree").Value

                ElseIf qtype = 2 Then

                    groupname = ""

                    groupname = "select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss, sum(discount) as sssdis,sum(freequantity*rate) as esssfree from transferoutdetail where invno in (select transferout.invno from " & FILE & ".transferout where invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#  and pno1=" & LTrim(RTrim(prno1)) & " AND batchno='" & Replace(LTrim(RTrim(lbatch)), "'", "''") & "')"
                    If rs_trfr.State = 1 Then rs_trfr.Close()
                    rs_trfr.Open(groupname, dr, CursorTypeEnum.adOpenStatic)
                    If Not IsDBNull(rs_trfr.Fields("ss").Value) Then ss = ss + rs_trfr.Fields("ss").Value
                    If Not IsDBNull(rs_trfr.Fields("ssfree").Value) Then ssfree = ssfree + rs_trfr.Fields("ssfree").Value
                    If Not IsDBNull(rs_trfr.Fields("ssrepl").Value) Then ssrepl = ssrepl + rs_trfr.Fields("ssrepl").Value
                    If Not IsDBNull(rs_trfr.Fields("SSS").Value) Then sss = sss + rs_trfr.Fields("SSS").Value
                    If Not IsDBNull(rs_trfr.Fields("sssdis").Value) Then sssdis = sssdis + rs_trfr.Fields("sssdis").Value
                    If Not IsDBNull(rs_trfr.Fields("esssfree").Value) Then esssfree = esssfree + rs_trfr.Fields("esssfree").Value
                End If
            End If

            If rs1.State = 1 Then rs1.Close()
            qstring = ""
            ' Credit notes always count as returns. Sreturn adds sales returns and Treturn adds
            ' transfer-out returns, and lines with status 'P' are left out. The outer query sums
            ' the single-row totals of each UNION ALL branch.
            If Sreturn = 1 And Treturn = 1 Then
                ' Dates are written from cdt1 and cdt2 in MM-dd-yyyy form.
                qstring = "select sum(ss) as ss,sum(sss) as sss from ( select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail where creditno in (select credit.creditno from credit where ((creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(prno1))) & " and status<>'P' and batchno='" & Replace(LTrim(RTrim(lbatch)), "'", "''") & "') " & _
" union all select sum(quantity) as ss, sum((amount)-discount) as sss from salesreturndetail where creditno in (select sale.invno from sale where ((invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(prno1))) & " and status<>'P' and batchno='" & Replace(LTrim(RTrim(lbatch)), "'", "''") & "') " & _
" union all select sum(quantity) as ss, sum((amount)-discount) as sss from toutreturndetail where creditno in (select transferout.invno from transferout where ((invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(prno1))) & " and status<>'P' and batchno='" & Replace(LTrim(RTrim(lbatch)), "'", "''") & "') )"
            ElseIf Treturn = 1 Then
                qstring = "select sum(ss) as ss,sum(sss) as sss from ( select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail where creditno in (select credit.creditno from credit where ((creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(prno1))) & " and status<>'P' and batchno='" & Replace(LTrim(RTrim(lbatch)), "'", "''") & "')" & _
" union all select sum(quantity) as ss, sum((amount)-discount) as sss from toutreturndetail where creditno in (select transferout.invno from transferout where ((invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(prno1))) & " and status<>'P' and batchno='" & Replace(LTrim(RTrim(lbatch)), "'", "''") & "') )"
            ElseIf Sreturn = 1 Then
                qstring = "select sum(ss) as ss,sum(sss) as sss from ( select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail where creditno in (select credit.creditno from credit where ((creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(prno1))) & " and status<>'P' and batchno='" & Replace(LTrim(RTrim(lbatch)), "'", "''") & "')" & _
" union all select sum(quantity) as ss, sum((amount)-discount) as sss from salesreturndetail where creditno in (select sale.invno from sale where ((invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(prno1))) & " and status<>'P' and batchno='" & Replace(LTrim(RTrim(lbatch)), "'", "''") & "') )"
            Else
                qstring = "select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail where creditno in (select credit.creditno from credit where ((creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(prno1))) & " and status<>'P' and batchno='" & Replace(LTrim(RTrim(lbatch)), "'", "''") & "')"
            End If
            rs1.Open(qstring, dr, CursorTypeEnum.adOpenStatic)
            srr = 0
            If Not IsDBNull(rs1.Fields("ss").Value) Then
                srr = rs1.Fields("ss").Value
            End If
            ' A product and batch gets a row only when it has sale, free, replacement or return
            ' quantity. Otherwise nothing is written and cntr does not move.
            If ss > 0 Or ssfree > 0 Or ssrepl > 0 Or srr > 0 Then
                frow = 0
                prno = rs2.Fields("pno1").Value
                ' Number and name are written only when they differ from the previous written row,
                ' so batches of one product sit under one label. This relies on rs2 being ordered
                ' by name and batch.
                If LTrim(RTrim(prno)) <> LTrim(RTrim(lpno1)) Then
                    myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, rs2.Fields("pno1").Value)
                End If
                lpno1 = rs2.Fields("pno1").Value

                frow = frow + 1
                prname = rs2.Fields("pname").Value
                If LTrim(RTrim(prname)) <> LTrim(RTrim(lpname)) Then
                    myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, rs2.Fields("pname").Value)
                End If
                lpname = rs2.Fields("pname").Value

                frow = frow + 1

                myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, rs2.Fields("batchno").Value)

                frow = frow + 1

                If ss > 0 Then
                    ' A fractional quantity is replaced by its one-decimal text. From here ss is
                    ' that rounded figure in the total, the Net Qty column and the case count.
                    If (Int(ss) - ss) <> 0 Then
                        ss = Format(Val(ss), "########0.0")
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, ss)
                    tqty = tqty + ss
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, 0)
                End If
                frow = frow + 1

                If ssfree > 0 Then
                    If (Int(ssfree) - ssfree) <> 0 Then
                        ssfree = Format(Val(ssfree), "########0.0")
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, ssfree)
                    tfreeqty = tfreeqty + ssfree
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, 0)
                End If
                frow = frow + 1

                If ssrepl > 0 Then
                    If (Int(ssrepl) - ssrepl) <> 0 Then
                        ssrepl = Format(Val(ssrepl), "########0.0")
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, ssrepl)
                    TSSREPL = TSSREPL + ssrepl
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, 0)
                End If

                frow = frow + 1
                namt = 0
                ndis = 0
                If sss > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, Format(Val(sss), "########0.00"))
                    namt = sss
                    tamt = tamt + sss
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, 0)
                End If

                frow = frow + 1

                If sssdis > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, Format(Val(sssdis), "########0.00"))
                    ndis = sssdis
                    tdis = tdis + sssdis
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, 0)
                End If
                frow = frow + 1

                ' Net amount is amount less discount, e.g. 1000 - 50 = 950, and it adds to
                ' TAX_SALE.
                myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, Format(Val(namt - ndis), "########0.00"))
                TAX_SALE = TAX_SALE + (namt - ndis)
                ' ndis is cleared here and reused for the free value.
                ndis = 0

                frow = frow + 1
                If esssfree > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, Format(Val(esssfree), "########0.00"))
                    ndis = esssfree
                    t_esssfree = t_esssfree + esssfree
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, 0)
                End If

                ' The same return query runs again for the credit columns. qstring still holds it
                ' because it is replaced only further down.
                If rs1.State = 1 Then rs1.Close()
                rs1.Open(qstring, dr, CursorTypeEnum.adOpenStatic)

                frow = frow + 1
                If Not IsDBNull(rs1.Fields("ss").Value) Then
                    If rs1.Fields("ss").Value > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, Format(rs1.Fields("ss").Value, "########0.0"))
                        t_ss = t_ss + rs1.Fields("ss").Value
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, 0)
                    End If
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, 0)
                End If

                frow = frow + 1
                If Not IsDBNull(rs1.Fields("SSS").Value) Then
                    If rs1.Fields("SSS").Value > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, Format(rs1.Fields("SSS").Value, "########0.00"))
                        t_sss = t_sss + rs1.Fields("SSS").Value
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, 0)
                    End If
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, 0)
                End If

                frow = frow + 1
                If Not IsDBNull(rs1.Fields("ss").Value) Then
                    If rs1.Fields("ss").Value > 0 Then
                        ' Net Qty is sold less returned quantity, e.g. 120 - 20 = 100. With no
                        ' returns it is the sold quantity.
                        myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, Format(ss - rs1.Fields("ss").Value, "#######0.0#"))
                        tt_ss = tt_ss + (ss - rs1.Fields("ss").Value)
                    Else
                        tt_ss = Val(tt_ss) + Val(ss)
                        myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, Format(Val(ss), "########0.0#"))
                    End If
                Else
                    tt_ss = Val(tt_ss) + Val(ss)
                    myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, Format(Val(ss), "########0.0#"))
                End If

                frow = frow + 1
                If Not IsDBNull(rs1.Fields("SSS").Value) Then
                    If rs1.Fields("SSS").Value > 0 Then
                        ' Net Amt. is amount less discount less return value, e.g. 1000 - 50 - 200
                        ' = 750.
                        myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, Format(sss - sssdis - rs1.Fields("SSS").Value, "########0.00"))
                        tt_sss = tt_sss + (sss - sssdis - rs1.Fields("SSS").Value)
                    Else
                        tt_sss = Val(tt_sss) + Val(sss) - Val(sssdis)
                        myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, Format(Val(sss) - Val(sssdis), "########0.00"))
                    End If
                Else
                    tt_sss = Val(tt_sss) + Val(sss) - Val(sssdis)
                    myform.MSHFlexGrid1.set_TextMatrix(cntr, frow, Format(Val(sss) - Val(sssdis), "########0.00"))
                End If

                fcol = frow
                If rsv1.RecordCount > 0 Then
                    rsv1.MoveFirst()
                    cnt = 1
                    Do While rsv1.EOF = False
                        ' Size columns in sizedata are named s1, s2 and so on by position. The nth
                        ' SizeMaster record reads column sN, matching the header written from the
                        ' same recordset.
                        tmsumss = "s" & LTrim(Str(cnt))
                        msumss = 0
                        If qtype = 3 Then
                            If rss33.State = 1 Then rss33.Close()
                            ' Size sums are filtered by product and period, not by batch, so every
                            ' batch row of one product shows the same size figures.
                            rss33.Open("select sum((" & LTrim(RTrim(tmsumss)) & ")) as stot  from sizedata where pno1 =" & LTrim(Str(prno1)) & " and rno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and recordof='SALE'", dr, CursorTypeEnum.adOpenStatic)
                            If IsDBNull(rss33.Fields("stot").Value) Then
                                msumss = 0
                            Else
                                msumss = rss33.Fields("stot").Value
                            End If

                            If rsstot.State = 1 Then rsstot.Close()
                            rsstot.Open("select sum((" & LTrim(RTrim(tmsumss)) & ")) as stot  from sizedata where pno1 =" & LTrim(Str(prno1)) & " and rno in (select transferout.invno from transferout where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and recordof='TOUT'", dr, CursorTypeEnum.adOpenStatic)
                            If IsDBNull(rsstot.Fields("stot").Value) Then
                            Else
                                msumss = msumss + rsstot.Fields("stot").Value
                            End If
                        Else

                            If qtype = 1 Then
                                If rss33.State = 1 Then rss33.Close()
                                rss33.Open("select sum((" & LTrim(RTrim(tmsumss)) & ")) as stot  from sizedata where pno1 =" & LTrim(Str(prno1)) & " and rno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and recordof='SALE'", dr, CursorTypeEnum.adOpenStatic)
                                If IsDBNull(rss33.Fields("stot").Value) Then
                                    msumss = 0
                                Else
                                    msumss = rss33.Fields("stot").Value
                                End If
                            ElseIf qtype = 2 Then
                                If rsstot.State = 1 Then rsstot.Close()
                                rsstot.Open("select sum((" & LTrim(RTrim(tmsumss)) & ")) as stot  from sizedata where pno1 =" & LTrim(Str(prno1)) & " and rno in (select transferout.invno from transferout where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and recordof='TOUT'", dr, CursorTypeEnum.adOpenStatic)
                                If IsDBNull(rsstot.Fields("stot").Value) Then
                                Else
                                    msumss = msumss + rsstot.Fields("stot").Value
                                End If
                            End If

                        End If
                        fcol = fcol + 1
                        myform.MSHFlexGrid1.set_TextMatrix(cntr, fcol, msumss)
                        cnt = cnt + 1
                        rsv1.MoveNext()
                    Loop
                End If

                If rs5.State = 1 Then rs5.Close()

                If qtype = 3 Then
                    qstring = "select amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from saledetail where invno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) AND batchno='" & Replace(LTrim(RTrim(lbatch)), "'", "''") & "' and pno1= " & LTrim(RTrim(Str(prno1)))
                    astring2 = "select amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from transferoutdetail where invno in (select transferout.invno from transferout where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)  AND batchno='" & Replace(LTrim(RTrim(lbatch)), "'", "''") & "' and pno1= " & LTrim(RTrim(Str(prno1)))
                    qstring = qstring & " UNION ALL " & astring2
                ElseIf qtype = 1 Then
                    qstring = "select amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from saledetail where invno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) AND batchno='" & Replace(LTrim(RTrim(lbatch)), "'", "''") & "' and pno1= " & LTrim(RTrim(Str(prno1)))
                ElseIf qtype = 2 Then
                    qstring = "select amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from transferoutdetail where invno in (select transferout.invno from transferout where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)  AND batchno='" & Replace(LTrim(RTrim(lbatch)), "'", "''") & "' and pno1= " & LTrim(RTrim(Str(prno1)))
                End If

                rs5.Open(qstring, dr, CursorTypeEnum.adOpenStatic)
                If rs5.RecordCount > 0 Then rs5.MoveFirst()
                salqty = 0
                salfreeqty = 0

                Do While rs5.EOF = False
                    amt = rs5.Fields("amount").Value
                    disc = rs5.Fields("discount").Value
                    surcharge = 0
                    vtaxper = rs5.Fields("taxper").Value
                    qty = rs5.Fields("quantity").Value
                    freeqty = rs5.Fields("freequantity").Value
                    srate = rs5.Fields("rate").Value
                    discper = rs5.Fields("discountper").Value
                    mrp = rs5.Fields("mrp").Value
                    If rs13.State = 1 Then rs13.Close()
                    rs13.Open("select taxplan.*,party.pname as tx, taxplanstructure.GSTTYPE from (taxplan inner join party on  taxplan.account=party.pcode) LEFT JOIN taxplanstructure ON party.pcode = taxplanstructure.AccountNo where taxname ='" & Replace(LTrim(RTrim(vtaxper)), "'", "''") & "' order by orderby", dr, rsCursorType)

                    OrgRate = 0
                    If Not IsDBNull(rs5.Fields("orgrate").Value) Then
                        OrgRate = Val(rs5.Fields("orgrate").Value)
                    End If
                    ' OrgRate counts as 0 when orgrate is null before the rate is chosen.
                    srate = RG_GetSaleRate(OrgRate, rs5.Fields("rate").Value, rs13)

                    If rs13.RecordCount > 0 Then rs13.MoveFirst()

                    taxminus = 0
                    totalweight = 0
                    TAXAPPLY = 0
                    taxamtper = 0
                    gstcharge = 0
                    surcharge = 0
                    TbltouchMRP = 0
                    ngstcharge = 0
                    taxadd = 0

                    ' Each tax plan stage runs in orderby order, and a stage can build on earlier
                    ' ones. gstcharge still holds the previous stage's tax until it is cleared
                    ' below, and surcharge carries the tax built up so far on this line.
                    ' Reordering stages changes the amounts.
                    Do While rs13.EOF = False
                        ngstcharge = ngstcharge + gstcharge
                        ctaxsur = rs13.Fields("taxsur").Value
                        cafterbefore = rs13.Fields("afterbefore").Value
                        ctaxon = rs13.Fields("taxonrate").Value
                        ctaxon_free = rs13.Fields("taxonfree").Value
                        ccalculateon = rs13.Fields("calculateon").Value

                        ' taxonrate picks the base for the stage. 1 uses the line rate times
                        ' quantity, 2 uses MRP times quantity, and 3 uses MRP with this stage's
                        ' percent taken out first. With taxonfree set, the free quantity joins the
                        ' base. In case 1 the discount is still worked on paid quantity only.
                        If ctaxon = 1 Then

                            If ctaxon_free = False Then
                                TbltouchMRP = srate * qty
                                camt = srate * qty
                            Else
                                TbltouchMRP = srate * (qty + freeqty)
                                camt = srate * qty
                            End If
                            If hcharge > 0 Then
                                disc = hcharge
                            Else
                                disc = camt * discper / 100
                            End If

                        ElseIf ctaxon = 2 Then

                            If ctaxon_free = False Then
                                TbltouchMRP = mrp * qty
                            Else
                                TbltouchMRP = mrp * (qty + freeqty)
                            End If
                            ' Bases 2 and 3 carry no discount, so the before/after discount choice
                            ' below gives the same result for them.
                            disc = 0
                        ElseIf ctaxon = 3 Then
                            If ctaxon_free = False Then
                                ' Worked number for base 3: MRP 112 at 12 percent gives 100 per
                                ' unit before quantity.
                                TbltouchMRP = ((100 / (100 + Val(rs13.Fields("percent").Value))) * mrp) * qty
                            Else
                                TbltouchMRP = ((100 / (100 + Val(rs13.Fields("percent").Value))) * mrp) * (qty + freeqty)
                            End If
                            disc = 0
                        End If
                        ' Unless calculateon is 2, the previous stage's tax is added to the base,
                        ' which gives tax on tax. Example: base 1000 and a first stage at 12
                        ' percent give 120. A next stage at 1 percent then works on 1120 and gives
                        ' 11.20.
                        If ccalculateon = 2 Then
                            TbltouchMRP = TbltouchMRP
                        Else
                            TbltouchMRP = TbltouchMRP + gstcharge
                        End If

                        If rowhcharge <> 0 Then
                            TbltouchMRP = TbltouchMRP + (rowhcharge * qty)
                        End If

                        If hchargeper > 0 Then
                            disc = disc - (disc * hchargeper / 100)
                        End If

                        ' This is cleared only after the base above has used it, so the carry from
                        ' one stage to the next depends on this order.
                        gstcharge = 0

                        rcalc = TbltouchMRP
                        taxamtper = rcalc

                        ' A negative percent skips the whole stage, including the account match
                        ' below.
                        If Val(rs13.Fields("percent").Value) >= 0 Then
                            ' A taxsur 2 stage takes surcharge, the tax built up so far on this
                            ' line, as its base instead of the amount.
                            If rs13.Fields("taxsur").Value = 2 Then
                                taxamtper = surcharge
                            End If

                            ' With afterbefore 1 the percent applies after the discount, otherwise
                            ' before it. Example: base 1000, discount 100 and 5 percent give 45
                            ' after and 50 before.
                            If rs13.Fields("afterbefore").Value = 1 Then

                                ' A taxsur 3 stage is taken out of the running value and kept in
                                ' taxadd and GSTAMOUNTADD, never in gstcharge. So the tax for its
                                ' account gets 0 from this stage.
                                If rs13.Fields("taxsur").Value = 3 Then
                                    taxadd = surcharge - taxadd + (((taxamtper - disc) * rs13.Fields("percent").Value) / 100)
                                    GSTAMOUNTADD = GSTAMOUNTADD + (((taxamtper - disc) * rs13.Fields("percent").Value) / 100)
                                    rcalc = rcalc - (((taxamtper - disc) * rs13.Fields("percent").Value) / 100)
                                Else
                                    surcharge = surcharge - taxadd + (((taxamtper - disc) * rs13.Fields("percent").Value) / 100)
                                    gstcharge = gstcharge + (((taxamtper - disc) * rs13.Fields("percent").Value) / 100)
                                    rcalc = rcalc + (((taxamtper - disc) * rs13.Fields("percent").Value) / 100)
                                    ' taxminus holds the taxable base of the last ordinary stage
                                    ' and feeds On Amt. below.
                                    taxminus = taxamtper - disc
                                End If
                            Else
                                If rs13.Fields("taxsur").Value = 3 Then
                                    taxadd = surcharge - taxadd + (((taxamtper - disc) * rs13.Fields("percent").Value) / 100)
                                    GSTAMOUNTADD = GSTAMOUNTADD + (((taxamtper - disc) * rs13.Fields("percent").Value) / 100)
                                    rcalc = rcalc - (((taxamtper - disc) * rs13.Fields("percent").Value) / 100)
                                Else
                                    surcharge = surcharge - taxadd + ((taxamtper * rs13.Fields("percent").Value) / 100)
                                    gstcharge = gstcharge + ((taxamtper * rs13.Fields("percent").Value) / 100)
                                    rcalc = rcalc + ((taxamtper * rs13.Fields("percent").Value) / 100)
                                    taxminus = taxamtper
                                End If

                            End If

                            If rs13.Fields("taxsur").Value = 1 Then
                                taxamtper = rcalc
                            ElseIf rs13.Fields("taxsur").Value = 3 Then
                                taxamtper = rcalc
                            End If

                            TotalDI = 0

                            scol = 1
                            If rs_salewisebill.RecordCount > 0 Then rs_salewisebill.MoveFirst()
                            Do While rs_salewisebill.EOF = False

                                ' Tax plan rows are matched to report columns by account name.
                                ' scol counts accounts in pcode order, the same order as the
                                ' headers. Two accounts with the same name would both receive the
                                ' stage's amounts.
                                If rs13.Fields("tx").Value = rs_salewisebill.Fields("pname").Value Then

                                    ' GSTTYPE 0 adds to SGST, 1 to IGST, 2 to CGST and 4 to CESS.
                                    ' Only IGST, CGST and rows with no GSTTYPE add their base to
                                    ' On Amt.; SGST and CESS add 0, so a CGST and SGST pair counts
                                    ' the taxable base once. Other GSTTYPE values add nothing to
                                    ' On Amt.
                                    If Not IsDBNull(rs13.Fields("GSTTYPE").Value) Then
                                        If rs13.Fields("GSTTYPE").Value = 0 Then
                                            Tsgst = Tsgst + Format(Val(gstcharge), "########0.00")
                                            TTsgst = TTsgst + Format(Val(gstcharge), "########0.00")
                                            catamt(scol) = Val(catamt(scol)) + 0
                                        ElseIf rs13.Fields("GSTTYPE").Value = 1 Then
                                            Tigst = Tigst + Format(Val(gstcharge), "########0.00")
                                            TTigst = TTigst + Format(Val(gstcharge), "########0.00")
                                            catamt(scol) = Val(catamt(scol)) + Format(Val(taxminus), "########0.00")
                                        ElseIf rs13.Fields("GSTTYPE").Value = 2 Then
                                            Tcgst = Tcgst + Format(Val(gstcharge), "########0.00")
                                            TTcgst = TTcgst + Format(Val(gstcharge), "########0.00")
                                            catamt(scol) = Val(catamt(scol)) + Format(Val(taxminus), "########0.00")
                                        ElseIf rs13.Fields("GSTTYPE").Value = 4 Then
                                            Tcess = Tcess + Format(Val(gstcharge), "########0.00")
                                            TTcess = TTcess + Format(Val(gstcharge), "########0.00")
                                            catamt(scol) = Val(catamt(scol)) + 0
                                        End If
                                    End If

                                    If IsDBNull(rs13.Fields("GSTTYPE").Value) Then
                                        catamt(scol) = Val(catamt(scol)) + Format(Val(taxminus), "########0.00")
                                    End If
                                    ' Each stage's tax is formatted to two decimals before it is
                                    ' added, so the sums are sums of rounded amounts. Two stages
                                    ' of 10.004 give 20.00, not 20.01.
                                    tsadate(scol) = Val(tsadate(scol)) + Format(Val(gstcharge), "########0.00")
                                    ' Net Sale uses the stored amount less the stored discount of
                                    ' the line, not the discount recomputed above.
                                    satamt(scol) = Val(satamt(scol)) + (rs5.Fields("amount").Value - rs5.Fields("discount").Value)
                                    ' tcramt, srramt and rltamt are never cleared per row, so they
                                    ' run over the whole report and feed the totals row.
                                    tcramt(scol) = Val(tcramt(scol)) + Format(Val(gstcharge), "########0.00")
                                    srramt(scol) = Val(srramt(scol)) + Format(Val(taxminus), "########0.00")
                                    rltamt(scol) = Val(rltamt(scol)) + (rs5.Fields("amount").Value - rs5.Fields("discount").Value)
                                End If
                                scol = scol + 1

                                rs_salewisebill.MoveNext()
                            Loop
                        End If

                        rs13.MoveNext()
                    Loop

                    rs5.MoveNext()

                Loop
                If rs.State = 1 Then rs.Close()
                ' Product details come from sales lines only, even when transfers are reported.
                ' Lines are joined with "::", and line breaks inside a detail become commas.
                prdsql = "select batchtoprint,ProdDetail from saledetail where invno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) AND batchno='" & Replace(LTrim(RTrim(lbatch)), "'", "''") & "' and pno1= " & LTrim(RTrim(Str(prno1)))
                rs.Open(prdsql, dr, CursorTypeEnum.adOpenStatic)

                If rs.RecordCount > 0 Then rs.MoveFirst()
                Var_PrdDetail = ""
                Do While rs.EOF = False
                    If Not IsDBNull(rs.Fields("ProdDetail").Value) Then
                        If rs.Fields("ProdDetail").Value <> "" Then
                            If Var_PrdDetail = "" Then
                                Var_PrdDetail = Replace(rs.Fields("ProdDetail").Value, vbCrLf, ",")
                            Else
                                Var_PrdDetail = Var_PrdDetail & "::" & Replace(rs.Fields("ProdDetail").Value, vbCrLf, ",")
                            End If
                        End If
                    End If
                    rs.MoveNext()
                Loop

                ' Account triples start right after the last size column. Example: fixed columns
                ' end at index 13 and 15 sizes end at 28, so the first account fills 29, 30 and 31
                ' as Net Sale, On Amt. and tax.
                srl = fcol
                x = 1
                kk = x

                ' Here scol is one past the account count, whichever loop set it last, so each
                ' account is written once.
                Do While kk < scol
                    myform.MSHFlexGrid1.set_TextMatrix(cntr, srl + x, Format(Val(satamt(kk)), "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(cntr, srl + x + 1, Format(Val(catamt(kk)), "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(cntr, srl + x + 2, Format(Val(tsadate(kk)), "########0.00"))
                    ' Tax(T) sums the tax columns, and Net Sale(T) sums the On Amt. columns, not
                    ' the Net Sale columns.
                    rowtax = rowtax + Format(tsadate(kk), "########0.00")
                    rownetsale = rownetsale + Format(catamt(kk), "########0.00")
                    kk = kk + 1
                    x = x + 3
                Loop
                myform.MSHFlexGrid1.set_TextMatrix(cntr, myform.MSHFlexGrid1.get_cols - 13, Format(Val(rownetsale), "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(cntr, myform.MSHFlexGrid1.get_cols - 12, Format(Val(rowtax), "########0.00"))

                tempcol = 0
                s4 = ""
                tempcol = rs2.Fields("noofcase").Value
                ' The case text is read back from the grid and split at its first '-'. The left
                ' part adds to PCASE and the right part to PSALE, so "3-5" adds 3 and 5.
                myform.MSHFlexGrid1.set_TextMatrix(cntr, myform.MSHFlexGrid1.get_cols - 11, CaseConv(tempcol, ss, 0))

                s4 = myform.MSHFlexGrid1.get_TextMatrix(cntr, myform.MSHFlexGrid1.get_cols - 11)

                PCASE = PCASE + Val(Microsoft.VisualBasic.Left(s4, InStr(s4, "-") - 1))
                PSALE = PSALE + Val(Mid(s4, InStr(s4, "-") + 1))

                PT_SALE = PT_SALE + rownetsale
                PT_TAX = PT_TAX + rowtax
                rownetsale = 0
                rowtax = 0

                myform.MSHFlexGrid1.set_TextMatrix(cntr, myform.MSHFlexGrid1.get_cols - 10, Var_PrdDetail)

                myform.MSHFlexGrid1.set_TextMatrix(cntr, myform.MSHFlexGrid1.get_cols - 9, Format(Val(Tcgst), "########0.00"))

                myform.MSHFlexGrid1.set_TextMatrix(cntr, myform.MSHFlexGrid1.get_cols - 8, Format(Val(Tsgst), "########0.00"))

                myform.MSHFlexGrid1.set_TextMatrix(cntr, myform.MSHFlexGrid1.get_cols - 7, Format(Val(Tigst), "########0.00"))

                myform.MSHFlexGrid1.set_TextMatrix(cntr, myform.MSHFlexGrid1.get_cols - 6, Format(Val(Tcess), "########0.00"))

                ' Per-row GST sums are cleared after writing. TTcgst, TTsgst, TTigst and TTcess
                ' keep the report totals.
                Tcgst = 0
                Tsgst = 0
                Tigst = 0
                Tcess = 0

                myform.MSHFlexGrid1.set_TextMatrix(cntr, myform.MSHFlexGrid1.get_cols - 5, rs2.Fields("PRODPACK").Value)

                ' A producttype other than G or S leaves the cell blank.
                If UCase(rs2.Fields("producttype").Value) = "G" Then
                    myform.MSHFlexGrid1.set_TextMatrix(cntr, myform.MSHFlexGrid1.get_cols - 4, "Goods")
                Else
                    If UCase(rs2.Fields("producttype").Value) = "S" Then
                        myform.MSHFlexGrid1.set_TextMatrix(cntr, myform.MSHFlexGrid1.get_cols - 4, "Service")
                    End If
                End If

                x = x + 1

                prodcategory = ""
                ' Codes 2 to 5 map to named categories. Any other value, null included, shows GST
                ' APPLICABLE.
                If rs2.Fields("gstProdCategory").Value = "2" Then
                    prodcategory = "NIL RATED"
                ElseIf rs2.Fields("gstProdCategory").Value = "3" Then
                    prodcategory = "EXEMPTED"
                ElseIf rs2.Fields("gstProdCategory").Value = "4" Then
                    prodcategory = "NONE GST"
                ElseIf rs2.Fields("gstProdCategory").Value = "5" Then
                    prodcategory = "ZERO RATED"
                Else
                    prodcategory = "GST APPLICABLE"
                End If

                myform.MSHFlexGrid1.set_TextMatrix(cntr, myform.MSHFlexGrid1.get_cols - 3, prodcategory)

                x = x + 1
                ' ITC 1 and 2 show True and False, and other values leave the cell blank.
                ' DeemedExport works the same way with 1 and 0.
                If Val(rs2.Fields("ITC").Value) = 1 Then
                    myform.MSHFlexGrid1.set_TextMatrix(cntr, myform.MSHFlexGrid1.get_cols - 2, "True")
                ElseIf Val(rs2.Fields("ITC").Value) = 2 Then
                    myform.MSHFlexGrid1.set_TextMatrix(cntr, myform.MSHFlexGrid1.get_cols - 2, "False")
                End If

                x = x + 1
                If Val(rs2.Fields("DEEMEDEXPORT").Value) = 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(cntr, myform.MSHFlexGrid1.get_cols - 1, "False")
                ElseIf Val(rs2.Fields("DEEMEDEXPORT").Value) = 1 Then
                    myform.MSHFlexGrid1.set_TextMatrix(cntr, myform.MSHFlexGrid1.get_cols - 1, "True")
                End If

                myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
                cntr = cntr + 1

            End If
            rs2.MoveNext()
        Loop
        ' Only the first 14 columns of the totals row are coloured here. Below, only the first
        ' cell of each account triple is coloured.
        For fcol = 0 To 13
            myform.MSHFlexGrid1.row = cntr + 2
            myform.MSHFlexGrid1.col = fcol
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        Next fcol

        myform.MSHFlexGrid1.set_TextMatrix(cntr + 2, 0, "Total")
        ' Column 1 of the totals row shows the number of written rows.
        myform.MSHFlexGrid1.set_TextMatrix(cntr + 2, 1, cntr - 1)
        myform.MSHFlexGrid1.set_TextMatrix(cntr + 2, 3, Format(Val(tqty), "########0.0"))
        myform.MSHFlexGrid1.set_TextMatrix(cntr + 2, 4, Format(Val(tfreeqty), "########0.0"))
        myform.MSHFlexGrid1.set_TextMatrix(cntr + 2, 5, Format(Val(TSSREPL), "########0.0"))
        myform.MSHFlexGrid1.set_TextMatrix(cntr + 2, 6, Format(Val(tamt), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(cntr + 2, 7, Format(Val(tdis), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(cntr + 2, 8, Format(Val(TAX_SALE), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(cntr + 2, 9, Format(Val(t_esssfree), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(cntr + 2, 10, Format(Val(t_ss), "########0.0"))
        myform.MSHFlexGrid1.set_TextMatrix(cntr + 2, 11, Format(Val(t_sss), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(cntr + 2, 12, Format(Val(tt_ss), "########0.0"))
        myform.MSHFlexGrid1.set_TextMatrix(cntr + 2, 13, Format(Val(tt_sss), "########0.00"))
        ' Account totals use the report-wide sums and the start column srl taken from the last
        ' written row.
        If rs_salewisebill.RecordCount > 0 Then rs_salewisebill.MoveFirst()
        x = 1
        kk = 1
        Do While rs_salewisebill.EOF = False

            myform.MSHFlexGrid1.row = cntr + 2
            myform.MSHFlexGrid1.col = srl + x
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(cntr + 2, srl + x, Format(Val(rltamt(kk)), "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(cntr + 2, srl + x + 1, Format(Val(srramt(kk)), "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(cntr + 2, srl + x + 2, Format(Val(tcramt(kk)), "########0.00"))

            rs_salewisebill.MoveNext()
            x = x + 3
            kk = kk + 1
        Loop

        myform.MSHFlexGrid1.set_TextMatrix(cntr + 2, myform.MSHFlexGrid1.get_cols - 13, Format(Val(PT_SALE), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(cntr + 2, myform.MSHFlexGrid1.get_cols - 12, Format(Val(PT_TAX), "########0.00"))
        ' The two case sums are joined without carrying the remainder into cases, so "3-5" and
        ' "2-7" give "5-12".
        myform.MSHFlexGrid1.set_TextMatrix(cntr + 2, myform.MSHFlexGrid1.get_cols - 11, PCASE & "-" & PSALE)
        myform.MSHFlexGrid1.set_TextMatrix(cntr + 2, myform.MSHFlexGrid1.get_cols - 9, Format(Val(TTcgst), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(cntr + 2, myform.MSHFlexGrid1.get_cols - 8, Format(Val(TTsgst), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(cntr + 2, myform.MSHFlexGrid1.get_cols - 7, Format(Val(TTigst), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(cntr + 2, myform.MSHFlexGrid1.get_cols - 6, Format(Val(TTcess), "########0.00"))

        ' Two more rows make room for the total less credit row at cntr + 4.
        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 2
        myform.MSHFlexGrid1.set_TextMatrix(cntr + 4, 1, "Total (Less Cr. Amount)")
        ' Total less credit is the net amount less the return value, e.g. 950 - 200 = 750, placed
        ' under C. Amt.
        myform.MSHFlexGrid1.set_TextMatrix(cntr + 4, 11, Format(Val(TAX_SALE) - Val(t_sss), "########0.00"))
        myform.Show()

        Call pmsCloseProcess(pprocess)

        If dr.State = 1 Then
            dr.Close()
        End If

    End Sub
End Class
