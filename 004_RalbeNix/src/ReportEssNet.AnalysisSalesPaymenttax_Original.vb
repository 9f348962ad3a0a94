Option Strict Off
Option Explicit On

Imports System.Drawing

Partial Public Class ReportEssNet


    ''' <summary>
    ''' Fills MSHFlexGrid1 on myform with one block per customer code in the comma-separated
    ''' p_tprod. Each block has a name row, one row per product active in the range p_Dt1 to p_Dt2,
    ''' a subtotal and a "Less Cr." row, and the report ends with a grand total. qtype 1 reads sales
    ''' and transfer-outs together, 2 reads sales only and 3 reads transfer-outs only. p_SReturn = 1
    ''' and P_ToutReturn = 1 add sales and transfer-out returns to the credited figures. SH_CASE = 0
    ''' removes the CASE column.
    ''' </summary>
    Sub AnalysisSalesPaymenttax_Original(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal p_tprod As String, ByVal netfree As Double, ByVal p_SReturn As Double, ByVal P_ToutReturn As Double, ByVal qtype As Integer, ByVal SH_CASE As Integer, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        ' Any statement that raises an error is skipped and the next one runs. A failed query or
        ' missing field therefore leaves the affected variables at their previous values instead
        ' of stopping the report.
        On Error Resume Next
        Dim ITM(), Q() As Object
        Dim invdt1, invdt2 As String
        invdt1 = Mid(p_Dt1, 4, 2) & "/" & Mid(p_Dt1, 1, 2) & "/" & Mid(p_Dt1, 9, 2)
        invdt2 = Mid(p_Dt2, 4, 2) & "/" & Mid(p_Dt2, 1, 2) & "/" & Mid(p_Dt2, 9, 2)
        ' The queries wrap dates in their own # delimiters, so any # already in p_Dt1 and p_Dt2 is
        ' removed first.
        p_Dt1 = Replace(p_Dt1, "#", "")
        p_Dt2 = Replace(p_Dt2, "#", "")

        Dim astr1, S_PNAME, pot, selqy11, pweight, selqy3, selqy2, selqy4, prev_pno, pcodestr As String
        Dim irec, srr, rsc_max, COLSNO, party_no, ni, dt_rcount, dxx, gdct, nr, cust_no As Integer
        Dim sq0 As String
        Dim gncase, gnfree, gnrepl, gnamt, gndisc, gnfamt, gntax As Double
        Dim sumtax, sum_repl, gtcase1, gtcase2, tcase1, tcase2, nctax As Double
        Dim g_qty, g_free, g_repl, g_amt, g_disc, g_netamt, g_famt, g_cramt As Double
        Dim sumfree, sumnetamt, sumdisc, sumcramt, sumfamt As Double
        Dim g_swt, g_cwt, g_nwt, sum_swt, sum_cwt, sum_nwt, g_tax As Double
        Dim ncqty, ncamt, ls_qty, afqty, arqty, total_col As Double
        Dim arate, anamt, ansamt, sr1, NOOFCASE As Double

        Dim rssd As New ADODB.Recordset
        Dim Rs2 As New ADODB.Recordset
        Dim Rs3 As New ADODB.Recordset
        Dim rsselreplace As New ADODB.Recordset
        Dim rssitems As New ADODB.Recordset
        Dim rsstot As New ADODB.Recordset
        Dim RsP As New ADODB.Recordset
        Dim i, j As Integer
        Dim goproc As Integer

        Dim cn1 As New ADODB.Connection
        ' One connection serves every query and is closed at the end.
        cn1.Open(constring)

        Dim ssfrm As Object
        ssfrm = myform
        ' letterformat 0 shows the form while it fills; any other value fills it while hidden.
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        Dim sumnetqty, g_netqty As Double
        Dim selqy1 As String
        Dim pno As Long
        Dim sumqty, sumamt As Double
        Dim rsm As New ADODB.Recordset

        j = 0
        irec = 0
        srr = 0

        selqy1 = "select SizeMaster.* from SizeMaster "

        If rsm.State = 1 Then
            rsm.Close()
        End If
        ' A static cursor is needed so RecordCount returns the real count, since a forward-only
        ' cursor reports -1. It also lets MoveFirst and AbsolutePosition work when rsm is walked
        ' again for every product row.
        rsm.Open(selqy1, cn1, ADODB.CursorTypeEnum.adOpenStatic, -1)

        rsc_max = 0
        If rsm.RecordCount > 0 Then
            rsc_max = rsm.RecordCount
        End If

        ' There are 18 fixed headers plus one per size. Q(0) stays unused, so the upper bound 18 +
        ' rsc_max is exactly the last COLSNO reached after the size loop.
        ReDim Q(18 + rsc_max)

        COLSNO = 1
        Q(COLSNO) = "PNO"
        COLSNO = COLSNO + 1
        Q(COLSNO) = "P NAME"
        COLSNO = COLSNO + 1
        Q(COLSNO) = "QTY"
        COLSNO = COLSNO + 1
        Q(COLSNO) = "CASE"
        COLSNO = COLSNO + 1
        Q(COLSNO) = "FREE"
        COLSNO = COLSNO + 1
        Q(COLSNO) = "RPL"
        COLSNO = COLSNO + 1
        Q(COLSNO) = "AMT"
        COLSNO = COLSNO + 1
        Q(COLSNO) = "DISC"
        COLSNO = COLSNO + 1
        Q(COLSNO) = "TAX"
        COLSNO = COLSNO + 1
        Q(COLSNO) = "NET AMT"
        COLSNO = COLSNO + 1
        Q(COLSNO) = "FREE AMT"
        COLSNO = COLSNO + 1
        Q(COLSNO) = "CR QTY"
        COLSNO = COLSNO + 1
        Q(COLSNO) = "CTAX"
        COLSNO = COLSNO + 1
        Q(COLSNO) = "CR NET AMT"
        COLSNO = COLSNO + 1
        Q(COLSNO) = "QTY(S-C)"
        COLSNO = COLSNO + 1
        Q(COLSNO) = "SALE WT"
        COLSNO = COLSNO + 1
        Q(COLSNO) = "CR WT"
        COLSNO = COLSNO + 1
        Q(COLSNO) = "NET WT"

        If rsm.RecordCount > 0 Then
            rsm.MoveFirst()
            Do While Not rsm.EOF
                COLSNO = COLSNO + 1
                Q(COLSNO) = rsm.Fields("size").Value
                rsm.MoveNext()
            Loop
        End If

        ' Row 0 is the header and row 1 stays blank. From here on Rows is kept at i + 1 after
        ' every increment, so i always indexes the last grid row. Each new line is written by
        ' first adding a row.
        ssfrm.MSHFlexGrid1.Rows = 2

        ' Q is 1-based and the grid is 0-based. Header Q(k) lands in column k-1, so the 18 fixed
        ' headers take columns 0 to 17 and sizes start at column 18. Example: 4 sizes give COLSNO
        ' 22 and 22 columns, with sizes in columns 18 to 21.
        ssfrm.MSHFlexGrid1.set_Cols(COLSNO)

        Dim tot_itm As Long
        Dim addstr As String
        Dim last_itm, ni_pos As Long

        ssfrm.mshflexgrid1.fixedrows = 1
        ssfrm.MSHFlexGrid1.FixedCols = 2

        For i = 1 To COLSNO
            ssfrm.MSHFlexGrid1.set_TextMatrix(0, i - 1, Q(i))
        Next

        ' Widths and alignments are set only for columns 0 to 16, so NET WT and the size columns
        ' keep the grid defaults. Alignment 1 is left-center and 7 is right-center.
        ssfrm.MSHFlexGrid1.set_ColWidth(0, 1000)
        ssfrm.MSHFlexGrid1.set_ColWidth(1, 3500)
        ssfrm.MSHFlexGrid1.set_ColWidth(2, 1100)
        ssfrm.MSHFlexGrid1.set_ColWidth(3, 1000)
        ssfrm.MSHFlexGrid1.set_ColWidth(4, 1000)
        ssfrm.MSHFlexGrid1.set_ColWidth(5, 1200)
        ssfrm.MSHFlexGrid1.set_ColWidth(6, 1700)
        ssfrm.MSHFlexGrid1.set_ColWidth(7, 1200)
        ssfrm.MSHFlexGrid1.set_ColWidth(8, 1000)
        ssfrm.MSHFlexGrid1.set_ColWidth(9, 1700)
        ssfrm.MSHFlexGrid1.set_ColWidth(10, 1000)
        ssfrm.MSHFlexGrid1.set_ColWidth(11, 1200)
        ssfrm.MSHFlexGrid1.set_ColWidth(12, 1000)
        ssfrm.MSHFlexGrid1.set_ColWidth(13, 1500)
        ssfrm.MSHFlexGrid1.set_ColWidth(14, 1200)
        ssfrm.MSHFlexGrid1.set_ColWidth(15, 1200)
        ssfrm.MSHFlexGrid1.set_ColWidth(16, 1200)

        ssfrm.MSHFlexGrid1.set_ColAlignment(0, 1)
        ssfrm.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
        ssfrm.MSHFlexGrid1.set_ColAlignment(1, 1)
        ssfrm.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
        ssfrm.MSHFlexGrid1.set_ColAlignment(2, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignmentFixed(2, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignment(3, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignmentFixed(3, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignment(4, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignment(5, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignment(6, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignment(7, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignment(8, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignmentFixed(8, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignment(9, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignmentFixed(9, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignment(10, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignmentFixed(10, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignment(11, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignmentFixed(11, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignment(12, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignmentFixed(12, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignment(13, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignmentFixed(13, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignment(14, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignmentFixed(14, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignment(15, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignmentFixed(15, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignment(16, 7)
        ssfrm.MSHFlexGrid1.set_ColAlignmentFixed(16, 7)

        ssfrm.Text = "Sale Report Party Product Wise Report"

        If cdt1 = h_cdt1 Then
            ssfrm.Label3.Text = "Sale Report Party Product Wise Report From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        Else
            ssfrm.Label3.Text = "Sale Report Party Product Wise Report From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If

        g_qty = 0
        g_free = 0
        g_repl = 0
        g_amt = 0
        g_disc = 0
        g_netamt = 0
        g_famt = 0
        g_cramt = 0
        sumfree = 0
        sumqty = 0
        sumamt = 0
        sumnetamt = 0
        sumdisc = 0
        sumcramt = 0
        sumfamt = 0
        g_swt = 0
        g_cwt = 0
        g_nwt = 0
        sum_swt = 0
        sum_cwt = 0
        sum_nwt = 0
        g_tax = 0
        sumnetqty = 0
        g_netqty = 0

        i = 1

        ssfrm.MSHFlexGrid1.Rows = ssfrm.MSHFlexGrid1.Rows + 1
        i = i + 1

        party_no = 1

        ' The trailing comma makes Split return one extra empty element, so UBound equals the
        ' number of codes and the loop below visits each code once. Example: "101,205" becomes
        ' "101,205," which splits into three elements, UBound 2, so j runs 0 and 1. An empty
        ' p_tprod still makes one pass, with code "0".
        astr1 = p_tprod & ","
        ITM = Split(astr1, ",")

        tot_itm = UBound(ITM)
        last_itm = tot_itm

        For j = 0 To tot_itm - 1

            ' Val keeps only the leading number of each entry ("12a" gives 12, plain text gives
            ' 0), and LTrim drops the leading space Str adds for positives. The code therefore
            ' goes into the SQL text as a bare number.
            pcodestr = LTrim(Str(Val(ITM(j))))

            ' Only parties with accounttype = 1 are looked up. The city, when not blank, is
            ' appended after a comma.
            selqy4 = "select pname,city from party where pcode =(" & pcodestr & ")and accounttype=1"

            If RsP.State = 1 Then
                RsP.Close()
            End If
            RsP.Open(selqy4, cn1, ADODB.CursorTypeEnum.adOpenStatic, -1)

            S_PNAME = ""
            S_PNAME = RsP.Fields("pname").Value
            If LTrim(RsP.Fields("city").Value) <> "" Then
                S_PNAME = S_PNAME & "," & RsP.Fields("city").Value
            End If
            RsP.Close()

            cust_no = ITM(j)

            If qtype = 1 Then
                selqy1 = "SELECT DISTINCT (product.pno1) AS pno1, product.weight, product.pname,product.noofcase as noofcase, sum(saledetail.quantity) AS ss, sum(saledetail.freequantity) AS ssfree, sum(saledetail.repqty) AS ssrepl, sum(saledetail.quantity * saledetail.rate) AS sss, sum (saledetail.discount) AS sssdis, sum(saledetail.freequantity * saledetail.rate) AS freeamt, sum(saledetail.tax) as stax FROM ((product LEFT JOIN saledetail ON saledetail.pno1=product.pno1) LEFT JOIN sale ON saledetail.invno = sale.invno) LEFT JOIN party ON party.pcode=sale.pcode WHERE product.saleable=true and sale.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and party.pcode in (" & pcodestr & ") GROUP BY product.pname, product.weight, product.pno1,product.noofcase"
                selqy11 = "SELECT DISTINCT (product.pno1) AS pno1, product.weight, product.pname,product.noofcase as noofcase, sum(transferoutdetail.quantity) AS ss, sum(transferoutdetail.freequantity) AS ssfree, sum(transferoutdetail.repqty) AS ssrepl, sum(transferoutdetail.quantity * transferoutdetail.rate) AS sss, sum (transferoutdetail.discount) AS sssdis, sum(transferoutdetail.freequantity * transferoutdetail.rate) AS freeamt, sum(transferoutdetail.tax) as stax FROM ((product LEFT JOIN transferoutdetail ON transferoutdetail.pno1=product.pno1) LEFT JOIN transferout ON transferoutdetail.invno = transferout.invno) LEFT JOIN party ON party.pcode=transferout.pcode WHERE product.saleable=true and transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and party.pcode in (" & pcodestr & ") GROUP BY product.pname, product.weight, product.pno1,product.noofcase"
                ' For qtype 1 the sale and transfer-out aggregates are built separately, joined by
                ' UNION ALL and grouped again. Each product then ends up as one row with both sources
                ' summed.
                selqy1 = "SELECT PNO1,WEIGHT,PNAME,noofcase,SUM(SS) AS SS,SUM(SSFREE) AS SSFREE,SUM(SSREPL) AS SSREPL,SUM(SSS) AS SSS,SUM(SSSDIS) AS SSSDIS,SUM(FREEAMT) AS FREEAMT,sum(stax) as stax FROM (" & selqy1 & " UNION ALL " & selqy11 & " ) GROUP BY PNO1,WEIGHT,PNAME,noofcase"
            ElseIf qtype = 2 Then
                selqy1 = "SELECT DISTINCT (product.pno1) AS pno1, product.weight, product.pname,product.noofcase, sum(saledetail.quantity) AS ss, sum(saledetail.freequantity) AS ssfree, sum(saledetail.repqty) AS ssrepl, sum(saledetail.quantity * saledetail.rate) AS sss, sum (saledetail.discount) AS sssdis, sum(saledetail.freequantity * saledetail.rate) AS freeamt, sum(saledetail.tax) as stax FROM ((product LEFT JOIN saledetail ON saledetail.pno1=product.pno1) LEFT JOIN sale ON saledetail.invno = sale.invno) LEFT JOIN party ON party.pcode=sale.pcode WHERE product.saleable=true and sale.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and party.pcode in (" & pcodestr & ")" & "GROUP BY product.pname, product.weight, product.pno1,product.noofcase ORDER BY product.pname"
            ElseIf qtype = 3 Then
                selqy1 = "SELECT DISTINCT (product.pno1) AS pno1, product.weight, product.pname,product.noofcase as noofcase, sum(transferoutdetail.quantity) AS ss, sum(transferoutdetail.freequantity) AS ssfree, sum(transferoutdetail.repqty) AS ssrepl, sum(transferoutdetail.quantity * transferoutdetail.rate) AS sss, sum (transferoutdetail.discount) AS sssdis, sum(transferoutdetail.freequantity * transferoutdetail.rate) AS freeamt, sum(transferoutdetail.tax) as stax FROM ((product LEFT JOIN transferoutdetail ON transferoutdetail.pno1=product.pno1) LEFT JOIN transferout ON transferoutdetail.invno = transferout.invno) LEFT JOIN party ON party.pcode=transferout.pcode WHERE product.saleable=true and transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and party.pcode in (" & pcodestr & ")" & "GROUP BY product.pname, product.weight, product.pno1,product.noofcase ORDER BY product.pname"
            End If

            rssd = Nothing
            rssd = New ADODB.Recordset
            rssd.Open(selqy1, cn1, ADODB.CursorTypeEnum.adOpenStatic, -1)

            dt_rcount = 0
            dxx = 1

            If rssd.RecordCount > 0 Then rssd.MoveFirst()

            If qtype = 1 Then
                prev_pno = rssd.Fields("pno1").Value
            End If

            ' With no rows, EOF is already true and the product loop never runs.
            Do While Not rssd.EOF

                pno = rssd.Fields("pno1").Value
                pweight = rssd.Fields("weight").Value
                NOOFCASE = rssd.Fields("NOOFCASE").Value

                ' Grouping gives one row per product, so this test normally fires for every row
                ' and resets the per-product sums. The sums carry over only when consecutive rows
                ' share a pno1. For qtype 1 prev_pno is preset to the first product, so that first
                ' row writes into the current grid row instead of adding one. prev_pno is a
                ' String, since every name in its Dim takes As String, and Option Strict Off
                ' converts it for the comparison with the Long pno.
                If pno <> prev_pno Then
                    ssfrm.MSHFlexGrid1.Rows = ssfrm.MSHFlexGrid1.Rows + 1
                    i = i + 1
                    gncase = 0
                    gnfree = 0
                    gnrepl = 0
                    gnamt = 0
                    gndisc = 0
                    gnfamt = 0
                    gntax = 0
                End If

                If qtype = 1 Then
                    If Not IsDBNull(rssd.Fields("ss").Value) Then
                        gncase = gncase + rssd.Fields("ss").Value
                    End If
                    If Not IsDBNull(rssd.Fields("ssfree").Value) Then
                        gnfree = gnfree + rssd.Fields("ssfree").Value
                    End If
                    If Not IsDBNull(rssd.Fields("ssrepl").Value) Then
                        gnrepl = gnrepl + rssd.Fields("ssrepl").Value
                    End If
                    If Not IsDBNull(rssd.Fields("SSS").Value) Then
                        gnamt = gnamt + rssd.Fields("SSS").Value
                    End If
                    If Not IsDBNull(rssd.Fields("sssdis").Value) Then
                        gndisc = gndisc + rssd.Fields("sssdis").Value
                    End If
                    If Not IsDBNull(rssd.Fields("freeamt").Value) Then
                        gnfamt = gnfamt + rssd.Fields("freeamt").Value
                    End If
                    If Not IsDBNull(rssd.Fields("stax").Value) Then
                        gntax = gntax + rssd.Fields("stax").Value
                    End If
                ElseIf qtype = 2 Then
                    If Not IsDBNull(rssd.Fields("ss").Value) Then
                        gncase = gncase + rssd.Fields("ss").Value
                    End If
                    If Not IsDBNull(rssd.Fields("ssfree").Value) Then
                        gnfree = gnfree + rssd.Fields("ssfree").Value
                    End If
                    If Not IsDBNull(rssd.Fields("ssrepl").Value) Then
                        gnrepl = gnrepl + rssd.Fields("ssrepl").Value
                    End If
                    If Not IsDBNull(rssd.Fields("SSS").Value) Then
                        gnamt = gnamt + rssd.Fields("SSS").Value
                    End If
                    If Not IsDBNull(rssd.Fields("sssdis").Value) Then
                        gndisc = gndisc + rssd.Fields("sssdis").Value
                    End If
                    If Not IsDBNull(rssd.Fields("freeamt").Value) Then
                        gnfamt = gnfamt + rssd.Fields("freeamt").Value
                    End If
                    If Not IsDBNull(rssd.Fields("stax").Value) Then
                        gntax = gntax + rssd.Fields("stax").Value
                    End If
                ElseIf qtype = 3 Then
                    If Not IsDBNull(rssd.Fields("ssfree").Value) Then
                        gnfree = gnfree + rssd.Fields("ssfree").Value
                    End If
                    If Not IsDBNull(rssd.Fields("ss").Value) Then
                        gncase = gncase + rssd.Fields("ss").Value
                    End If
                    If Not IsDBNull(rssd.Fields("ssrepl").Value) Then
                        gnrepl = gnrepl + rssd.Fields("ssrepl").Value
                    End If
                    If Not IsDBNull(rssd.Fields("SSS").Value) Then
                        gnamt = gnamt + rssd.Fields("SSS").Value
                    End If
                    If Not IsDBNull(rssd.Fields("sssdis").Value) Then
                        gndisc = gndisc + rssd.Fields("sssdis").Value
                    End If
                    If Not IsDBNull(rssd.Fields("freeamt").Value) Then
                        gnfamt = gnfamt + rssd.Fields("freeamt").Value
                    End If
                    If Not IsDBNull(rssd.Fields("stax").Value) Then
                        gntax = gntax + rssd.Fields("stax").Value
                    End If
                End If

                ncqty = 0
                ncamt = 0
                nctax = 0

                ' This reads credit notes for this customer and product whose credit date falls in
                ' the range; lines with status 'P' are left out. Each line counts as amount -
                ' discount + taxamount, so CR NET AMT already includes tax.
                selqy2 = "select sum(quantity) as ss, sum((amount)-discount + taxamount) as sss,sum(creditdetail.taxamount)as tamt from creditdetail where creditno in (select credit.creditno from credit where ((creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#) and pcode =" & LTrim(RTrim(Str(cust_no))) & ")) and (pno1= " & LTrim(RTrim(Str(pno))) & " and status<>'P')"

                If rsselreplace.State = 1 Then
                    rsselreplace.Close()
                End If
                rsselreplace.Open(selqy2, cn1, ADODB.CursorTypeEnum.adOpenStatic, -1)

                If Not IsDBNull(rsselreplace.Fields("ss").Value) Then
                    ncqty = rsselreplace.Fields("ss").Value
                End If
                If Not IsDBNull(rsselreplace.Fields("SSS").Value) Then
                    ncamt = rsselreplace.Fields("SSS").Value
                    sumcramt = sumcramt + ncamt
                End If
                If Not IsDBNull(rsselreplace.Fields("tamt").Value) Then
                    nctax = nctax + rsselreplace.Fields("tamt").Value
                End If
                rsselreplace.Close()

                If p_SReturn = 1 Then
                    ' Sales returns are joined to the sale through salesreturndetail.creditno =
                    ' sale.invno, so the date range and customer are matched on the sale's invdate
                    ' and pcode.
                    selqy2 = "select sum(salesreturndetail.quantity) as ss, sum((salesreturndetail.amount)-salesreturndetail.discount + taxamount) as sss,sum(salesreturndetail.taxamount)as tamt from salesreturndetail inner join sale on salesreturndetail.creditno = sale.invno where ((invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#) and pcode =" & LTrim(RTrim(Str(cust_no))) & ") and (pno1= " & LTrim(RTrim(Str(pno))) & " and status<>'P')"

                    If rsselreplace.State = 1 Then
                        rsselreplace.Close()
                    End If
                    rsselreplace.Open(selqy2, cn1, ADODB.CursorTypeEnum.adOpenStatic, -1)

                    If Not IsDBNull(rsselreplace.Fields("ss").Value) Then
                        ncqty = ncqty + rsselreplace.Fields("ss").Value
                    End If
                    If Not IsDBNull(rsselreplace.Fields("SSS").Value) Then
                        ncamt = ncamt + rsselreplace.Fields("SSS").Value
                        sumcramt = sumcramt + rsselreplace.Fields("SSS").Value
                    End If
                    If Not IsDBNull(rsselreplace.Fields("tamt").Value) Then
                        nctax = nctax + rsselreplace.Fields("tamt").Value
                    End If
                    rsselreplace.Close()
                End If

                If P_ToutReturn = 1 Then
                    ' Transfer-out returns follow the same pattern. They are joined to transferout
                    ' by invno and filtered on its invdate and pcode.
                    selqy3 = "select sum(quantity) as ss, sum((toutreturndetail.amount)-toutreturndetail.discount + taxamount) as sss,sum(Toutreturndetail.taxamount)as tamt from Toutreturndetail inner join transferout on Toutreturndetail.creditno = transferout.invno where ((invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#) and pcode =" & LTrim(RTrim(Str(cust_no))) & ") and (pno1= " & LTrim(RTrim(Str(pno))) & " and status<>'P')"

                    If rsselreplace.State = 1 Then
                        rsselreplace.Close()
                    End If
                    rsselreplace.Open(selqy3, cn1, ADODB.CursorTypeEnum.adOpenStatic, -1)

                    If Not IsDBNull(rsselreplace.Fields("ss").Value) Then
                        ncqty = ncqty + rsselreplace.Fields("ss").Value
                    End If
                    If Not IsDBNull(rsselreplace.Fields("SSS").Value) Then
                        ncamt = ncamt + rsselreplace.Fields("SSS").Value
                        sumcramt = sumcramt + rsselreplace.Fields("SSS").Value
                    End If
                    If Not IsDBNull(rsselreplace.Fields("tamt").Value) Then
                        nctax = nctax + rsselreplace.Fields("tamt").Value
                    End If
                    rsselreplace.Close()
                End If

                ' A product gets a row only when it has sold, free, replacement or credited
                ' quantity. Amounts alone do not make it appear.
                If gncase > 0 Or gnfree > 0 Or gnrepl > 0 Or ncqty > 0 Then

                    dt_rcount = dt_rcount + 1

                    ' dxx is 1 for each customer until its first shown product, and that product
                    ' is preceded by a bold yellow row holding the customer name. A customer with
                    ' nothing to show gets no name row and, through dt_rcount, no subtotal.
                    If dxx > 0 Then
                        ssfrm.MSHFlexGrid1.Row = i
                        ssfrm.MSHFlexGrid1.Col = 1
                        ssfrm.MSHFlexGrid1.CellFontBold = True
                        ssfrm.MSHFlexGrid1.CellBackColor = Color.Yellow
                        ssfrm.MSHFlexGrid1.set_TextMatrix(i, 1, S_PNAME)

                        ssfrm.MSHFlexGrid1.Rows = ssfrm.MSHFlexGrid1.Rows + 1
                        i = i + 1
                        dxx = 0
                    End If

                    ssfrm.MSHFlexGrid1.set_TextMatrix(i, 0, rssd.Fields("pno1").Value)
                    ssfrm.MSHFlexGrid1.set_TextMatrix(i, 1, rssd.Fields("pname").Value)

                    If gncase > 0 Then
                        ls_qty = gncase
                        ' Whole quantities go in unchanged. A fractional one is formatted to one
                        ' decimal and assigned back to the Double, so the rounded figure is both
                        ' shown and added to sumqty. Example: 2.46 shows 2.5 and adds 2.5. Free
                        ' and replacement quantities below follow the same rule.
                        If Int(gncase) - gncase <> 0 Then
                            ls_qty = Format(gncase, "########0.0")
                        End If
                        ssfrm.MSHFlexGrid1.set_TextMatrix(i, 2, ls_qty)
                        sumqty = sumqty + ls_qty
                    Else
                        ssfrm.MSHFlexGrid1.set_TextMatrix(i, 2, 0)
                    End If

                    ssfrm.MSHFlexGrid1.set_TextMatrix(i, 3, CaseConv(NOOFCASE, gncase, 0))
                    total_col = CaseConv(NOOFCASE, gncase, 0)

                    ' Case totals split the text of total_col at its first "-". The part before
                    ' adds to tcase1 and the part after adds to tcase2, and subtotals print the
                    ' two joined by "-". Example: "3-4" adds 3 and 4. Without a "-", Left gets
                    ' length -1 and raises an error that On Error skips, while Mid returns the
                    ' whole text, which goes into tcase2.
                    tcase1 = tcase1 + Val(Left(CStr(total_col), InStr(CStr(total_col), "-") - 1))
                    tcase2 = tcase2 + Val(Mid(CStr(total_col), InStr(CStr(total_col), "-") + 1))

                    If gnfree > 0 Then
                        afqty = gnfree
                        If Int(afqty) - afqty <> 0 Then
                            afqty = Format(afqty, "########0.0")
                        End If
                        ssfrm.MSHFlexGrid1.set_TextMatrix(i, 4, afqty)
                        sumfree = sumfree + afqty
                    Else
                        ssfrm.MSHFlexGrid1.set_TextMatrix(i, 4, 0)
                    End If

                    If gnrepl > 0 Then
                        arqty = gnrepl
                        If Int(arqty) - arqty <> 0 Then
                            arqty = Format(arqty, "########0.0")
                        End If
                        ssfrm.MSHFlexGrid1.set_TextMatrix(i, 5, arqty)
                        sum_repl = sum_repl + arqty
                    Else
                        ssfrm.MSHFlexGrid1.set_TextMatrix(i, 5, 0)
                    End If

                    ' arate, anamt and ansamt stay 0 unless their sum is positive, so NET AMT =
                    ' amount - discount + tax counts only positive parts. Example: AMT 1000, DISC
                    ' 50, TAX 95 gives 1045, and a discount of -20 would count as 0.
                    arate = 0
                    anamt = 0
                    ansamt = 0

                    If gnamt > 0 Then
                        ssfrm.MSHFlexGrid1.set_TextMatrix(i, 6, Format(gnamt, "########0.00"))
                        arate = gnamt
                        sumamt = sumamt + gnamt
                    Else
                        ssfrm.MSHFlexGrid1.set_TextMatrix(i, 6, 0)
                    End If

                    If gndisc > 0 Then
                        ssfrm.MSHFlexGrid1.set_TextMatrix(i, 7, Format(gndisc, "########0.00"))
                        anamt = gndisc
                        sumdisc = sumdisc + gndisc
                    Else
                        ssfrm.MSHFlexGrid1.set_TextMatrix(i, 7, 0)
                    End If

                    If gntax > 0 Then
                        ssfrm.MSHFlexGrid1.set_TextMatrix(i, 8, Format(gntax, "########0.00"))
                        ansamt = gntax
                        sumtax = sumtax + gntax
                    Else
                        ssfrm.MSHFlexGrid1.set_TextMatrix(i, 8, 0)
                    End If

                    ssfrm.MSHFlexGrid1.set_TextMatrix(i, 9, Format(arate - anamt + ansamt, "########0.00"))
                    sumnetamt = sumnetamt + (arate - anamt + ansamt)

                    If gnfamt > 0 Then
                        ssfrm.MSHFlexGrid1.set_TextMatrix(i, 10, Format(gnfamt, "########0.00"))
                        anamt = gnfamt
                        sumfamt = sumfamt + gnfamt
                    Else
                        ssfrm.MSHFlexGrid1.set_TextMatrix(i, 10, 0)
                    End If

                    ssfrm.MSHFlexGrid1.set_TextMatrix(i, 11, Format(ncqty, "########0.00"))
                    ssfrm.MSHFlexGrid1.set_TextMatrix(i, 12, Format(nctax, "########0.00"))
                    ssfrm.MSHFlexGrid1.set_TextMatrix(i, 13, Format(ncamt, "########0.00"))

                    ' QTY(S-C) = qty + free + replacement - credited and returned quantity, for
                    ' example 10 + 2 + 1 - 3 = 10. Fractional results show one to four decimals.
                    If Int(gncase + gnfree + gnrepl - ncqty) <> gncase + gnfree + gnrepl - ncqty Then
                        ssfrm.MSHFlexGrid1.set_TextMatrix(i, 14, Format(gncase + gnfree + gnrepl - ncqty, "########0.0###"))
                    Else
                        ssfrm.MSHFlexGrid1.set_TextMatrix(i, 14, gncase + gnfree + gnrepl - ncqty)
                    End If
                    sumnetqty = sumnetqty + (gncase + gnfree + gnrepl - ncqty)

                    ' Sale weight always includes free and replacement goods. With netfree = 1 the
                    ' net weight uses only the sold quantity minus the credited one; otherwise
                    ' free and replacement goods stay in. Example: weight 0.5, qty 10, free 2,
                    ' repl 0, credited 1 gives sale wt 6 and cr wt 0.5. Net wt is 4.5 when netfree
                    ' = 1 and 5.5 otherwise. Zero results leave the cell empty but are still added
                    ' to the totals.
                    If netfree = 1 Then
                        If (gncase + gnfree + gnrepl) * pweight <> 0 Then
                            ssfrm.MSHFlexGrid1.set_TextMatrix(i, 15, Format((gncase + gnfree + gnrepl) * pweight, "########0.0##"))
                        End If
                        sum_swt = sum_swt + (gncase + gnfree + gnrepl) * pweight

                        If ncqty * pweight <> 0 Then
                            ssfrm.MSHFlexGrid1.set_TextMatrix(i, 16, Format(ncqty * pweight, "########0.0##"))
                        End If
                        sum_cwt = sum_cwt + ncqty * pweight

                        If gncase * pweight - ncqty * pweight <> 0 Then
                            ssfrm.MSHFlexGrid1.set_TextMatrix(i, 17, Format(gncase * pweight - ncqty * pweight, "########0.0##"))
                        End If
                        sum_nwt = sum_nwt + (gncase * pweight - ncqty * pweight)
                    Else
                        If (gncase + gnfree + gnrepl) * pweight <> 0 Then
                            ssfrm.MSHFlexGrid1.set_TextMatrix(i, 15, Format((gncase + gnfree + gnrepl) * pweight, "########0.0##"))
                        End If
                        sum_swt = sum_swt + (gncase + gnfree + gnrepl) * pweight

                        If ncqty * pweight <> 0 Then
                            ssfrm.MSHFlexGrid1.set_TextMatrix(i, 16, Format(ncqty * pweight, "########0.0##"))
                        End If
                        sum_cwt = sum_cwt + ncqty * pweight

                        If (gncase + gnfree + gnrepl) * pweight - ncqty * pweight <> 0 Then
                            ssfrm.MSHFlexGrid1.set_TextMatrix(i, 17, Format((gncase + gnfree + gnrepl) * pweight - ncqty * pweight, "########0.0##"))
                        End If
                        sum_nwt = sum_nwt + ((gncase + gnfree + gnrepl) * pweight - ncqty * pweight)
                    End If

                    gdct = 17
                    If rsm.RecordCount > 0 Then
                        rsm.MoveFirst()
                        nr = 1

                        Do While Not rsm.EOF

                            ni = rsm.AbsolutePosition
                            ni_pos = ni

                            pot = "Sale Report Party Product Wise Report From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

                            ' On the first size of each shown product, a progress display is
                            ' opened with the report title and its handle is kept in goproc. On
                            ' later sizes pmsProcessStatus is polled, and a True result leaves the
                            ' method at once with the grid as filled so far. With only one size
                            ' the status is never polled.
                            If Val(ni_pos) = 1 Then
                                goproc = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", pot)
                            Else
                                If SK_ModGlobal.pmsProcessStatus(goproc, "") Then
                                    CloseRecordsetsAndConnection(cn1, rssd, rsm)
                                    Exit Sub
                                End If
                            End If

                            addstr = "Gathering Information....."

                            ' nr counts SizeMaster rows from 1, so the n-th size in the order rsm
                            ' returns maps to column s<n> of sizedata (s1, s2, ...). Headers were
                            ' filled from the same recordset in the same order, so header and data
                            ' columns line up only while both walks start from MoveFirst on rsm.
                            sq0 = "s" & LTrim(Str(nr))

                            ' sr1 is reset for every size, so qtype 3, which adds to it, gets only
                            ' its own transfer-out total. qtype 1 adds the TOUT sum to the SALE
                            ' sum.
                            sr1 = 0

                            If qtype = 1 Then
                                ' sizedata rows are tied to documents through rno = invoice number
                                ' and recordof 'SALE' or 'TOUT'.
                                selqy1 = "select sum((" & LTrim(RTrim(sq0)) & ")) as stot  from sizedata where pno1 =" & LTrim(Str(pno)) & " and rno in (select sale.invno from sale where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and pcode = " & LTrim(Str(cust_no)) & ") and recordof='SALE'"
                                rssitems = Nothing
                                rssitems = New ADODB.Recordset
                                rssitems.Open(selqy1, cn1, ADODB.CursorTypeEnum.adOpenStatic, -1)

                                If IsDBNull(rssitems.Fields("stot").Value) Then
                                    sr1 = 0
                                Else
                                    sr1 = rssitems.Fields("stot").Value
                                End If

                                selqy1 = "select sum((" & LTrim(RTrim(sq0)) & ")) as stot  from sizedata where pno1 =" & LTrim(Str(pno)) & " and rno in (select transferout.invno from transferout where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and pcode = " & LTrim(Str(cust_no)) & ") and recordof='TOUT'"
                                rsstot = Nothing
                                rsstot = New ADODB.Recordset
                                rsstot.Open(selqy1, cn1, ADODB.CursorTypeEnum.adOpenStatic, -1)

                                If IsDBNull(rsstot.Fields("stot").Value) Then
                                Else
                                    sr1 = sr1 + rsstot.Fields("stot").Value
                                End If
                            ElseIf qtype = 2 Then
                                selqy1 = "select sum((" & LTrim(RTrim(sq0)) & ")) as stot  from sizedata where pno1 =" & LTrim(Str(pno)) & " and rno in (select sale.invno from sale where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and pcode = " & LTrim(Str(cust_no)) & ") and recordof='SALE'"
                                If IsNothing(rssitems) Then rssitems = New ADODB.Recordset
                                If rssitems.State = 1 Then
                                    rssitems.Close()
                                End If
                                rssitems.Open(selqy1, cn1, ADODB.CursorTypeEnum.adOpenStatic, -1)

                                If IsDBNull(rssitems.Fields("stot").Value) Then
                                    sr1 = 0
                                Else
                                    sr1 = rssitems.Fields("stot").Value
                                End If
                            ElseIf qtype = 3 Then
                                selqy1 = "select sum((" & LTrim(RTrim(sq0)) & ")) as stot  from sizedata where pno1 =" & LTrim(Str(pno)) & " and rno in (select transferout.invno from transferout where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and pcode = " & LTrim(Str(cust_no)) & ") and recordof='TOUT'"
                                If IsNothing(rsstot) Then rsstot = New ADODB.Recordset
                                If rsstot.State = 1 Then
                                    rsstot.Close()
                                End If
                                rsstot.Open(selqy1, cn1, ADODB.CursorTypeEnum.adOpenStatic, -1)

                                If IsDBNull(rsstot.Fields("stot").Value) Then
                                Else
                                    sr1 = sr1 + rsstot.Fields("stot").Value
                                End If
                            End If

                            gdct = gdct + 1

                            ssfrm.MSHFlexGrid1.set_TextMatrix(i, gdct, sr1)

                            nr = nr + 1

                            ' Both recordsets are closed and set to Nothing after every size. That
                            ' is why the qtype 2 and 3 branches test IsNothing and create a new
                            ' recordset before opening one.
                            If IsNothing(rssitems) = False Then
                                If rssitems.State = 1 Then
                                    rssitems.Close()
                                    rssitems = Nothing
                                End If
                            End If

                            If IsNothing(rsstot) = False Then
                                If rsstot.State = 1 Then
                                    rsstot.Close()
                                    rsstot = Nothing
                                End If
                            End If

                            rsm.MoveNext()
                        Loop
                    End If

                End If

                ' prev_pno is updated for every row, shown or not, so the next row is compared
                ' with the last product read.
                prev_pno = rssd.Fields("pno1").Value
                rssd.MoveNext()
            Loop

            ' Every customer adds a row here. When the customer had shown products the subtotal is
            ' written into it; otherwise it stays blank.
            ssfrm.MSHFlexGrid1.Rows = ssfrm.MSHFlexGrid1.Rows + 1
            i = i + 1

            gncase = 0
            gnfree = 0
            gnrepl = 0
            gnamt = 0
            gndisc = 0
            gntax = 0
            gnfamt = 0

            If IsNothing(rssd) = False Then
                If rssd.State = 1 Then
                    rssd.Close()
                    rssd = Nothing
                End If
            End If

            If dt_rcount > 0 Then
                ssfrm.MSHFlexGrid1.Row = i
                ssfrm.MSHFlexGrid1.Col = 1
                ssfrm.MSHFlexGrid1.CellFontBold = True
                ssfrm.MSHFlexGrid1.set_TextMatrix(i, 1, "Total :")

                ssfrm.MSHFlexGrid1.Row = i
                ssfrm.MSHFlexGrid1.Col = 2
                ssfrm.MSHFlexGrid1.CellFontBold = True
                ssfrm.MSHFlexGrid1.set_TextMatrix(i, 2, sumqty)

                ssfrm.MSHFlexGrid1.Row = i
                ssfrm.MSHFlexGrid1.Col = 3
                ssfrm.MSHFlexGrid1.CellFontBold = True
                ssfrm.MSHFlexGrid1.set_TextMatrix(i, 3, tcase1 & "-" & tcase2)

                ssfrm.MSHFlexGrid1.Row = i
                ssfrm.MSHFlexGrid1.Col = 4
                ssfrm.MSHFlexGrid1.CellFontBold = True
                ssfrm.MSHFlexGrid1.set_TextMatrix(i, 4, sumfree)

                ssfrm.MSHFlexGrid1.Row = i
                ssfrm.MSHFlexGrid1.Col = 5
                ssfrm.MSHFlexGrid1.CellFontBold = True
                ssfrm.MSHFlexGrid1.set_TextMatrix(i, 5, sum_repl)

                ssfrm.MSHFlexGrid1.Row = i
                ssfrm.MSHFlexGrid1.Col = 6
                ssfrm.MSHFlexGrid1.CellFontBold = True
                ssfrm.MSHFlexGrid1.set_TextMatrix(i, 6, Format(sumamt, "########0.00"))

                ssfrm.MSHFlexGrid1.Row = i
                ssfrm.MSHFlexGrid1.Col = 7
                ssfrm.MSHFlexGrid1.CellFontBold = True
                ssfrm.MSHFlexGrid1.set_TextMatrix(i, 7, Format(sumdisc, "########0.00"))

                ssfrm.MSHFlexGrid1.Row = i
                ssfrm.MSHFlexGrid1.Col = 9
                ssfrm.MSHFlexGrid1.CellFontBold = True
                ssfrm.MSHFlexGrid1.set_TextMatrix(i, 9, Format(sumnetamt, "########0.00"))

                ssfrm.MSHFlexGrid1.Row = i
                ssfrm.MSHFlexGrid1.Col = 10
                ssfrm.MSHFlexGrid1.CellFontBold = True
                ssfrm.MSHFlexGrid1.set_TextMatrix(i, 10, Format(sumfamt, "########0.00"))

                ssfrm.MSHFlexGrid1.Row = i
                ssfrm.MSHFlexGrid1.Col = 13
                ssfrm.MSHFlexGrid1.CellFontBold = True
                ssfrm.MSHFlexGrid1.set_TextMatrix(i, 13, Format(sumcramt, "########0.00"))

                ssfrm.MSHFlexGrid1.Row = i
                ssfrm.MSHFlexGrid1.Col = 14
                ssfrm.MSHFlexGrid1.CellFontBold = True
                If Int(sumnetqty) <> sumnetqty Then
                    ssfrm.MSHFlexGrid1.set_TextMatrix(i, 14, Format(sumnetqty, "########0.0##"))
                Else
                    ssfrm.MSHFlexGrid1.set_TextMatrix(i, 14, sumnetqty)
                End If

                ssfrm.MSHFlexGrid1.Row = i
                ssfrm.MSHFlexGrid1.Col = 15
                ssfrm.MSHFlexGrid1.CellFontBold = True
                ssfrm.MSHFlexGrid1.set_TextMatrix(i, 15, Format(sum_swt, "########0.0##"))

                ssfrm.MSHFlexGrid1.Row = i
                ssfrm.MSHFlexGrid1.Col = 16
                ssfrm.MSHFlexGrid1.CellFontBold = True
                ssfrm.MSHFlexGrid1.set_TextMatrix(i, 16, Format(sum_cwt, "########0.0##"))

                ssfrm.MSHFlexGrid1.Row = i
                ssfrm.MSHFlexGrid1.Col = 17
                ssfrm.MSHFlexGrid1.CellFontBold = True
                ssfrm.MSHFlexGrid1.set_TextMatrix(i, 17, Format(sum_nwt, "########0.0##"))

                ssfrm.MSHFlexGrid1.Rows = ssfrm.MSHFlexGrid1.Rows + 1
                i = i + 1

                ssfrm.MSHFlexGrid1.Row = i
                ssfrm.MSHFlexGrid1.Col = 11
                ssfrm.MSHFlexGrid1.CellFontBold = True
                ssfrm.MSHFlexGrid1.set_TextMatrix(i, 11, "Less Cr.")

                ssfrm.MSHFlexGrid1.Row = i
                ssfrm.MSHFlexGrid1.Col = 13
                ssfrm.MSHFlexGrid1.CellFontBold = True
                ' The "Less Cr." line puts net amount minus credit amounts under CR NET AMT, for
                ' example 1045 - 200 = 845.
                ssfrm.MSHFlexGrid1.set_TextMatrix(i, 13, Format(sumnetamt - sumcramt, "########0.00"))

                ' Only customers that got a subtotal feed the grand totals. The per-customer sums
                ' below are reset in every case.
                gtcase1 = gtcase1 + tcase1
                gtcase2 = gtcase2 + tcase2
                g_qty = g_qty + sumqty
                g_free = g_free + sumfree
                g_repl = g_repl + sum_repl
                g_amt = g_amt + sumamt
                g_disc = g_disc + sumdisc
                g_netamt = g_netamt + sumnetamt
                g_famt = g_famt + sumfamt
                g_cramt = g_cramt + sumcramt
                g_swt = g_swt + sum_swt
                g_cwt = g_cwt + sum_cwt
                g_nwt = g_nwt + sum_nwt
                g_netqty = g_netqty + sumnetqty
                sumnetqty = 0
            End If

            tcase1 = 0
            tcase2 = 0
            sumqty = 0
            sumfree = 0
            sum_repl = 0
            sumamt = 0
            sumdisc = 0
            sumnetamt = 0
            sumfamt = 0
            sumcramt = 0
            sum_swt = 0
            sum_cwt = 0
            sum_nwt = 0
            sumnetqty = 0

            party_no = party_no + 1
        Next

        ' Two rows are added so that one blank row separates the grand total from the last
        ' customer block.
        If g_qty > 0 Or g_free > 0 Or g_repl > 0 Or g_cramt > 0 Then
            ssfrm.MSHFlexGrid1.Rows = ssfrm.MSHFlexGrid1.Rows + 2
            i = i + 2

            ssfrm.MSHFlexGrid1.Row = i
            ssfrm.MSHFlexGrid1.Col = 1
            ssfrm.MSHFlexGrid1.CellFontBold = True
            ssfrm.MSHFlexGrid1.CellBackColor = Color.Yellow
            ' After the For loop j equals tot_itm, the number of customer codes passed, so the
            ' label reads for example "G. Total:2" for two codes. Customers that showed no rows
            ' are counted too.
            ssfrm.MSHFlexGrid1.set_TextMatrix(i, 1, "G. Total:" & Val(j))

            ssfrm.MSHFlexGrid1.Row = i
            ssfrm.MSHFlexGrid1.Col = 2
            ssfrm.MSHFlexGrid1.CellFontBold = True
            ssfrm.MSHFlexGrid1.CellBackColor = Color.Yellow
            ssfrm.MSHFlexGrid1.set_TextMatrix(i, 2, g_qty)

            ssfrm.MSHFlexGrid1.Row = i
            ssfrm.MSHFlexGrid1.Col = 3
            ssfrm.MSHFlexGrid1.CellFontBold = True
            ssfrm.MSHFlexGrid1.CellBackColor = Color.Yellow
            ssfrm.MSHFlexGrid1.set_TextMatrix(i, 3, gtcase1 & "-" & gtcase2)

            ssfrm.MSHFlexGrid1.Row = i
            ssfrm.MSHFlexGrid1.Col = 4
            ssfrm.MSHFlexGrid1.CellFontBold = True
            ssfrm.MSHFlexGrid1.CellBackColor = Color.Yellow
            ssfrm.MSHFlexGrid1.set_TextMatrix(i, 4, g_free)

            ssfrm.MSHFlexGrid1.Row = i
            ssfrm.MSHFlexGrid1.Col = 5
            ssfrm.MSHFlexGrid1.CellFontBold = True
            ssfrm.MSHFlexGrid1.CellBackColor = Color.Yellow
            ssfrm.MSHFlexGrid1.set_TextMatrix(i, 5, g_repl)

            ssfrm.MSHFlexGrid1.Row = i
            ssfrm.MSHFlexGrid1.Col = 6
            ssfrm.MSHFlexGrid1.CellFontBold = True
            ssfrm.MSHFlexGrid1.CellBackColor = Color.Yellow
            ssfrm.MSHFlexGrid1.set_TextMatrix(i, 6, Format(g_amt, "########0.00"))

            ssfrm.MSHFlexGrid1.Row = i
            ssfrm.MSHFlexGrid1.Col = 7
            ssfrm.MSHFlexGrid1.CellFontBold = True
            ssfrm.MSHFlexGrid1.CellBackColor = Color.Yellow
            ssfrm.MSHFlexGrid1.set_TextMatrix(i, 7, Format(g_disc, "########0.00"))

            ssfrm.MSHFlexGrid1.Row = i
            ssfrm.MSHFlexGrid1.Col = 9
            ssfrm.MSHFlexGrid1.CellFontBold = True
            ssfrm.MSHFlexGrid1.CellBackColor = Color.Yellow
            ssfrm.MSHFlexGrid1.set_TextMatrix(i, 9, Format(g_netamt, "########0.00"))

            ssfrm.MSHFlexGrid1.Row = i
            ssfrm.MSHFlexGrid1.Col = 10
            ssfrm.MSHFlexGrid1.CellBackColor = Color.Yellow
            ssfrm.MSHFlexGrid1.CellFontBold = True
            ssfrm.MSHFlexGrid1.set_TextMatrix(i, 10, Format(g_famt, "########0.00"))

            ssfrm.MSHFlexGrid1.Row = i
            ssfrm.MSHFlexGrid1.Col = 13
            ssfrm.MSHFlexGrid1.CellBackColor = Color.Yellow
            ssfrm.MSHFlexGrid1.set_TextMatrix(i, 13, Format(g_cramt, "########0.00"))

            ssfrm.MSHFlexGrid1.Row = i
            ssfrm.MSHFlexGrid1.Col = 14
            ssfrm.MSHFlexGrid1.CellFontBold = True
            ssfrm.MSHFlexGrid1.CellBackColor = Color.Yellow
            If Int(g_netqty) <> g_netqty Then
                ssfrm.MSHFlexGrid1.set_TextMatrix(i, 14, Format(g_netqty, "########0.0##"))
            Else
                ssfrm.MSHFlexGrid1.set_TextMatrix(i, 14, g_netqty)
            End If

            ssfrm.MSHFlexGrid1.Row = i
            ssfrm.MSHFlexGrid1.Col = 15
            ssfrm.MSHFlexGrid1.CellFontBold = True
            ssfrm.MSHFlexGrid1.CellBackColor = Color.Yellow
            ssfrm.MSHFlexGrid1.set_TextMatrix(i, 15, Format(g_swt, "########0.0##"))

            ssfrm.MSHFlexGrid1.Row = i
            ssfrm.MSHFlexGrid1.Col = 16
            ssfrm.MSHFlexGrid1.CellFontBold = True
            ssfrm.MSHFlexGrid1.CellBackColor = Color.Yellow
            ssfrm.MSHFlexGrid1.set_TextMatrix(i, 16, Format(g_cwt, "########0.0##"))

            ssfrm.MSHFlexGrid1.Row = i
            ssfrm.MSHFlexGrid1.Col = 17
            ssfrm.MSHFlexGrid1.CellFontBold = True
            ssfrm.MSHFlexGrid1.CellBackColor = Color.Yellow
            ssfrm.MSHFlexGrid1.set_TextMatrix(i, 17, Format(g_nwt, "########0.0##"))

            ssfrm.MSHFlexGrid1.Rows = ssfrm.MSHFlexGrid1.Rows + 1
            i = i + 1

            ssfrm.MSHFlexGrid1.Row = i
            ssfrm.MSHFlexGrid1.Col = 11
            ssfrm.MSHFlexGrid1.CellFontBold = True
            ssfrm.MSHFlexGrid1.CellBackColor = Color.Yellow
            ssfrm.MSHFlexGrid1.set_TextMatrix(i, 11, "Less Cr.")

            ssfrm.MSHFlexGrid1.Row = i
            ssfrm.MSHFlexGrid1.Col = 13
            ssfrm.MSHFlexGrid1.CellFontBold = True
            ssfrm.MSHFlexGrid1.CellBackColor = Color.Yellow
            ssfrm.MSHFlexGrid1.set_TextMatrix(i, 13, Format(g_netamt - g_cramt, "########0.00"))
        End If

        ' Moving CASE (column 3) to the last position and then dropping one column removes it
        ' together with its data. Every later column shifts left by one.
        If SH_CASE = 0 Then
            ssfrm.MSHFlexGrid1.set_ColPosition(3, ssfrm.MSHFlexGrid1.get_Cols - 1)
            ssfrm.MSHFlexGrid1.set_Cols(ssfrm.MSHFlexGrid1.get_Cols - 1)
        End If

        ' This leaves one empty row after the report.
        ssfrm.MSHFlexGrid1.Rows = ssfrm.MSHFlexGrid1.Rows + 1

        ' goproc is still 0 if no size column was processed.
        SK_ModGlobal.pmsCloseProcess(goproc)

        If cn1.State = 1 Then
            cn1.Close()
        End If

        ssfrm = Nothing

    End Sub
End Class
