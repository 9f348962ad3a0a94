Partial Public Class ReportEssNet

    Sub MR_AnalysisSalesPayment_Original(ByVal myform As Object, ByVal constring As String, ByVal Gname As Object, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal p_tprod As String, ByVal netfree As Double, ByVal p_SReturn As Double, ByVal P_ToutReturn As Double, ByVal qtype As Integer, ByVal SH_CASE As Integer, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim strsql, strsqlsize, strsqlcredit, strsqlreturn, ls_sql As String
        Dim pcnt, cnt As Long
        Dim lstr(), arr3() As Object
        Dim sel_qty, sel_free, sel_rpl, sel_amt, sel_disc, sel_freeamt As Double
        Dim Scrap, sname, sgname, spname, lastpono As String
        Dim i, j, pnarr, v_itm, sa, id As Integer
        Dim pono, ss1 As Long
        Dim psqty, pscase As Double
        Dim tprod As String
        Dim fmx, tmx As Double
        Dim tot_sales_wt_ton As String
        Dim tot_sales_wt, tot_r_sales_wt, tot_tot_sales_wt As Double
        Dim tot_ret_wt_ton As Double
        Dim tot_netamt As Double
        Dim tscrap As Double
        Dim tsfw, tfsfw, tssw, tfssw As Double
        Dim lsales, lcredit As Double
        Dim lno_of_case As Double
        Dim rt_qty As Double
        Dim tot_s_repl, tot_s_amt, tot_s_disc, tot_s_frpl_amt, t_qty As Double
        Dim tot_tot_s_wt, tot_tot_s_rw, tot_tot_s_repl, tot_tot_s_amt, tot_tot_s_disc, tot_tot_s_netamt, tot_tot_s_frpl_amt, tot_tot_s_cramt, tot_t_qty As Double
        Dim tot_tot_s_cr_x1, tot_tot_s_cr_y1 As Double
        Dim tot_tot_sales_wt_tf_wt, tot_tot_ret_wt_tf_wt, tot_tot_tot_sales_wt_tf_wt As Double
        Dim startcol, lno_of_size, lngcol As Integer
        Dim sizerec, s_kg_cnt, s_k_cnt, card_cde, s As Integer
        Dim sname_r As String
        Dim sel_size_r As Double
        Dim rpt_title, Tsmsg As String

        Dim start_dt As String = Mid(p_Dt1, 4, 2) & "/" & Mid(p_Dt1, 1, 2) & "/" & Mid(p_Dt1, 9, 2) 'used for convert mr date to english mm/dd/yy format
        Dim until_dt As String = Mid(p_Dt2, 4, 2) & "/" & Mid(p_Dt2, 1, 2) & "/" & Mid(p_Dt2, 9, 2) 'used for convert mr date to english mm/dd/yy format

        Dim rs_saledetail As New ADODB.Recordset
        Dim PartyCrDetail3 As New ADODB.Recordset
        Dim tSize As New ADODB.Recordset
        Dim rs_transferoutdetail As New ADODB.Recordset
        Dim rs_saledetailSize As New ADODB.Recordset
        Dim rs_transferoutdetailSize As New ADODB.Recordset
        Dim rs_tmp As New ADODB.Recordset
        Dim conn As New ADODB.Connection

        conn.Open(constring)
        'set form object
        Dim frmObj As Object
        frmObj = myform

        Dim rs_gr As New ADODB.Recordset

        startcol = 0
        lno_of_size = 0

        strsql = "select SizeMaster.* from SizeMaster "

        If rs_gr.State = 1 Then rs_gr.Close()
        rs_gr.Open(strsql, conn, 3)

        '=========Grid Setup1 Start======================
        lngcol = 0

        If rs_gr.RecordCount > 0 Then
            lngcol = rs_gr.RecordCount
        End If
        ReDim lstr(16 + lngcol)

        j = 1

        lstr(j) = "PNO" : j = j + 1
        lstr(j) = "P Name" : j = j + 1
        lstr(j) = "QTY" : j = j + 1
        lstr(j) = "CASE" : j = j + 1
        lstr(j) = "FREE" : j = j + 1
        lstr(j) = "RPL" : j = j + 1
        lstr(j) = "AMT" : j = j + 1
        lstr(j) = "DISC" : j = j + 1
        lstr(j) = "NET AMT" : j = j + 1
        lstr(j) = "FREE AMT" : j = j + 1
        lstr(j) = "CR QTY" : j = j + 1
        lstr(j) = "CR AMT" : j = j + 1
        lstr(j) = "QTY(S-C)" : j = j + 1
        lstr(j) = "SALE WT" : j = j + 1
        lstr(j) = "CR WT" : j = j + 1
        lstr(j) = "NET WT"

        If rs_gr.RecordCount > 0 Then
            rs_gr.MoveFirst()
            Do While rs_gr.EOF = False
                j = j + 1
                lstr(j) = rs_gr.Fields("size").Value
                rs_gr.MoveNext()
            Loop
        End If

        frmObj.MSHFlexGrid1.Rows = 2
        frmObj.MSHFlexGrid1.set_Cols(j)
        frmObj.mshflexgrid1.fixedrows = 1

        For id = 1 To j
            frmObj.MSHFlexGrid1.set_TextMatrix(0, id - 1, lstr(id))
        Next

        frmObj.MSHFlexGrid1.set_ColWidth(0, 1000)
        frmObj.MSHFlexGrid1.set_ColWidth(1, 3500)
        frmObj.MSHFlexGrid1.set_ColWidth(2, 1100)
        frmObj.MSHFlexGrid1.set_ColWidth(3, 800)
        frmObj.MSHFlexGrid1.set_ColWidth(4, 800)
        frmObj.MSHFlexGrid1.set_ColWidth(5, 1200)
        frmObj.MSHFlexGrid1.set_ColWidth(6, 1400)
        frmObj.MSHFlexGrid1.set_ColWidth(7, 1200)
        frmObj.MSHFlexGrid1.set_ColWidth(8, 1500)
        frmObj.MSHFlexGrid1.set_ColWidth(9, 1200)
        frmObj.MSHFlexGrid1.set_ColWidth(10, 1000)
        frmObj.MSHFlexGrid1.set_ColWidth(11, 1200)
        frmObj.MSHFlexGrid1.set_ColWidth(12, 1200)
        frmObj.MSHFlexGrid1.set_ColWidth(13, 1200)
        frmObj.MSHFlexGrid1.set_ColWidth(14, 1200)
        frmObj.MSHFlexGrid1.set_ColWidth(15, 1200)

        frmObj.MSHFlexGrid1.set_ColAlignment(0, 1)
        frmObj.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
        frmObj.MSHFlexGrid1.set_ColAlignment(1, 1)
        frmObj.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
        frmObj.MSHFlexGrid1.set_ColAlignment(2, 7)
        frmObj.MSHFlexGrid1.set_ColAlignmentFixed(2, 7)
        frmObj.MSHFlexGrid1.set_ColAlignment(3, 7)
        frmObj.MSHFlexGrid1.set_ColAlignmentFixed(3, 7)
        frmObj.MSHFlexGrid1.set_ColAlignment(4, 7)
        frmObj.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
        frmObj.MSHFlexGrid1.set_ColAlignment(5, 7)
        frmObj.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)
        frmObj.MSHFlexGrid1.set_ColAlignment(6, 7)
        frmObj.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
        frmObj.MSHFlexGrid1.set_ColAlignment(7, 7)
        frmObj.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)
        frmObj.MSHFlexGrid1.set_ColAlignment(8, 7)
        frmObj.MSHFlexGrid1.set_ColAlignmentFixed(8, 7)
        frmObj.MSHFlexGrid1.set_ColAlignment(9, 7)
        frmObj.MSHFlexGrid1.set_ColAlignmentFixed(9, 7)
        frmObj.MSHFlexGrid1.set_ColAlignment(10, 7)
        frmObj.MSHFlexGrid1.set_ColAlignmentFixed(10, 7)
        frmObj.MSHFlexGrid1.set_ColAlignment(11, 7)
        frmObj.MSHFlexGrid1.set_ColAlignmentFixed(11, 7)
        frmObj.MSHFlexGrid1.set_ColAlignment(12, 7)
        frmObj.MSHFlexGrid1.set_ColAlignmentFixed(12, 7)
        frmObj.MSHFlexGrid1.set_ColAlignment(13, 7)
        frmObj.MSHFlexGrid1.set_ColAlignmentFixed(13, 7)
        frmObj.MSHFlexGrid1.set_ColAlignment(14, 7)
        frmObj.MSHFlexGrid1.set_ColAlignmentFixed(14, 7)
        frmObj.MSHFlexGrid1.set_ColAlignment(15, 7)
        frmObj.MSHFlexGrid1.set_ColAlignmentFixed(15, 7)

        frmObj.Text = "Sale Report Party Product Wise Report"
        If cdt1 = h_cdt1 Then
            frmObj.Label3.Text = "Sale Report Party Product Wise Report From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        Else
            frmObj.Label3.Text = "Sale Report Party Product Wise Report From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If
        '======Grid Setup1 End=========================
        tot_tot_s_wt = 0
        tot_tot_s_rw = 0
        tot_tot_s_repl = 0
        tot_tot_s_amt = 0
        tot_tot_s_disc = 0
        tot_tot_s_netamt = 0
        tot_tot_s_frpl_amt = 0
        tot_tot_s_cramt = 0
        tfssw = 0
        tssw = 0
        tot_s_amt = 0
        tot_netamt = 0
        tot_s_disc = 0
        tscrap = 0
        tot_s_frpl_amt = 0
        tot_tot_sales_wt_tf_wt = 0
        tot_tot_ret_wt_tf_wt = 0
        tot_tot_tot_sales_wt_tf_wt = 0
        tot_sales_wt = 0
        tot_r_sales_wt = 0
        tot_tot_sales_wt = 0
        tot_ret_wt_ton = 0
        t_qty = 0
        tot_t_qty = 0

        id = 1
        frmObj.MSHFlexGrid1.Rows = frmObj.MSHFlexGrid1.Rows + 1
        id = id + 1

        'get selected product
        pnarr = 1
        tprod = p_tprod & ","
        arr3 = Split(tprod, ",")
        pcnt = UBound(arr3)
        cnt = pcnt

        For i = 0 To pcnt - 1

            ls_sql = "select pname,city from party where pcode =(" & arr3(i) & ") and accounttype=1"
            If rs_tmp.State = 1 Then rs_tmp.Close()
            rs_tmp.Open(ls_sql, conn, 3)

            sgname = rs_tmp.Fields("pname").Value

            If LTrim(rs_tmp.Fields("city").Value) <> "" Then
                sgname = sgname & "," & rs_tmp.Fields("city").Value
            End If

            card_cde = CInt(arr3(i))

            'begin of product
            If qtype = 1 Then 'Complete

                strsql = _
                    "SELECT DISTINCT (product.pno1) AS pno1, product.Groupname as gpname, product.weight, product.pname,product.noofcase as noofcase, " & _
                    "sum(saledetail.quantity) AS ss, " & _
                    "sum(saledetail.freequantity) AS ssfree, " & _
                    "sum(saledetail.repqty) AS ssrepl, " & _
                    "sum(saledetail.quantity * saledetail.rate) AS sss, " & _
                    "sum (saledetail.discount) AS sssdis, " & _
                    "sum(saledetail.freequantity * saledetail.rate) AS freeamt " & _
                    "FROM ((product LEFT JOIN saledetail ON saledetail.pno1=product.pno1) " & _
                    "LEFT JOIN sale ON saledetail.invno = sale.invno) " & _
                    "LEFT JOIN party ON party.pcode=sale.pcode " & _
                    "WHERE product.saleable=true and sale.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and party.pcode in (" & arr3(i) & ") and product.groupname in (" & Gname & ") " & _
                    "GROUP BY product.Groupname,product.pname, product.weight, product.pno1,product.noofcase order by product.Groupname"

                strsqlsize = _
                    "SELECT DISTINCT (product.pno1) AS pno1, product.Groupname as gpname, product.weight, product.pname,product.noofcase as noofcase, " & _
                    "sum(transferoutdetail.quantity) AS ss, " & _
                    "sum(transferoutdetail.freequantity) AS ssfree, " & _
                    "sum(transferoutdetail.repqty) AS ssrepl, " & _
                    "sum(transferoutdetail.quantity * transferoutdetail.rate) AS sss, " & _
                    "sum (transferoutdetail.discount) AS sssdis, " & _
                    "sum(transferoutdetail.freequantity * transferoutdetail.rate) AS freeamt " & _
                    "FROM ((product LEFT JOIN transferoutdetail ON transferoutdetail.pno1=product.pno1) " & _
                    "LEFT JOIN transferout ON transferoutdetail.invno = transferout.invno) " & _
                    "LEFT JOIN party ON party.pcode=transferout.pcode " & _
                    "WHERE product.saleable=true and transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and party.pcode in (" & arr3(i) & ") and product.groupname in (" & Gname & ") " & _
                    "GROUP BY product.Groupname,product.pname, product.weight, product.pno1,product.noofcase order by product.Groupname"

                strsql = _
                    "SELECT PNO1,gpname,WEIGHT,PNAME,noofcase,SUM(SS) AS SS,SUM(SSFREE) AS SSFREE,SUM(SSREPL) AS SSREPL,SUM(SSS) AS SSS,SUM(SSSDIS) AS SSSDIS,SUM(FREEAMT) AS FREEAMT " & _
                    "FROM (" & strsql & " UNION ALL " & strsqlsize & " ) " & _
                    "GROUP BY PNO1,gpname,WEIGHT,PNAME,noofcase ORDER BY gpname"

            ElseIf qtype = 2 Then
                strsql = _
                    "SELECT DISTINCT (product.pno1) AS pno1, product.Groupname as gpname, product.weight, product.pname,product.noofcase, " & _
                    "sum(saledetail.quantity) AS ss, " & _
                    "sum(saledetail.freequantity) AS ssfree, " & _
                    "sum(saledetail.repqty) AS ssrepl, " & _
                    "sum(saledetail.quantity * saledetail.rate) AS sss, " & _
                    "sum (saledetail.discount) AS sssdis, " & _
                    "sum(saledetail.freequantity * saledetail.rate) AS freeamt " & _
                    "FROM ((product LEFT JOIN saledetail ON saledetail.pno1=product.pno1) " & _
                    "LEFT JOIN sale ON saledetail.invno = sale.invno) " & _
                    "LEFT JOIN party ON party.pcode=sale.pcode " & _
                    "WHERE product.saleable=true and sale.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and party.pcode in (" & arr3(i) & ") and product.groupname in (" & Gname & ") " & _
                    "GROUP BY product.Groupname,product.pname, product.weight, product.pno1,product.noofcase ORDER BY product.Groupname,product.pname"

            ElseIf qtype = 3 Then

                strsql = _
                     "SELECT DISTINCT (product.pno1) AS pno1, product.Groupname as gpname, product.weight, product.pname,product.noofcase, " & _
                     "sum(transferoutdetail.quantity) AS ss, " & _
                     "sum(transferoutdetail.freequantity) AS ssfree, " & _
                     "sum(transferoutdetail.repqty) AS ssrepl, " & _
                     "sum(transferoutdetail.quantity * transferoutdetail.rate) AS sss, " & _
                     "sum (transferoutdetail.discount) AS sssdis, " & _
                     "sum(transferoutdetail.freequantity * transferoutdetail.rate) AS freeamt " & _
                     "FROM ((product LEFT JOIN transferoutdetail ON transferoutdetail.pno1=product.pno1) " & _
                     "LEFT JOIN transferout ON transferoutdetail.invno = transferout.invno) " & _
                     "LEFT JOIN party ON party.pcode=transferout.pcode " & _
                     "WHERE product.saleable=true and transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and party.pcode in (" & arr3(i) & ") and product.groupname in (" & Gname & ") " & _
                     "GROUP BY product.Groupname,product.pname, product.weight, product.pno1,product.noofcase ORDER BY product.Groupname,product.pname"

            End If
            'end of product
            rs_saledetail = Nothing
            rs_saledetail = New ADODB.Recordset
            rs_saledetail.Open(strsql, conn, 3)

            v_itm = 0
            sa = 1

            If rs_saledetail.RecordCount > 0 Then
                rs_saledetail.MoveFirst()
            End If
            If qtype = 1 Then
                lastpono = rs_saledetail.Fields("pno1").Value
            End If

            Do While rs_saledetail.EOF = False
                pono = rs_saledetail.Fields("pno1").Value
                Scrap = rs_saledetail.Fields("weight").Value
                lno_of_case = rs_saledetail.Fields("NOOFCASE").Value

                If pono <> CDbl(lastpono) Then
                    frmObj.MSHFlexGrid1.Rows = frmObj.MSHFlexGrid1.Rows + 1
                    id = id + 1
                    sel_qty = 0
                    sel_free = 0
                    sel_rpl = 0
                    sel_amt = 0
                    sel_disc = 0
                    sel_freeamt = 0
                End If

                If qtype = 1 Then
                    If Not IsDBNull(rs_saledetail.Fields("ss").Value) Then
                        sel_qty = sel_qty + rs_saledetail.Fields("ss").Value
                    End If
                    If Not IsDBNull(rs_saledetail.Fields("ssfree").Value) Then
                        sel_free = sel_free + rs_saledetail.Fields("ssfree").Value
                    End If
                    If Not IsDBNull(rs_saledetail.Fields("ssrepl").Value) Then
                        sel_rpl = sel_rpl + rs_saledetail.Fields("ssrepl").Value
                    End If
                    If Not IsDBNull(rs_saledetail.Fields("SSS").Value) Then
                        sel_amt = sel_amt + rs_saledetail.Fields("SSS").Value
                    End If
                    If Not IsDBNull(rs_saledetail.Fields("sssdis").Value) Then
                        sel_disc = sel_disc + rs_saledetail.Fields("sssdis").Value
                    End If
                    If Not IsDBNull(rs_saledetail.Fields("freeamt").Value) Then
                        sel_freeamt = sel_freeamt + rs_saledetail.Fields("freeamt").Value
                    End If
                ElseIf qtype = 2 Then    'party
                    'begin of adding temp variable
                    If Not IsDBNull(rs_saledetail.Fields("ss").Value) Then
                        sel_qty = sel_qty + rs_saledetail.Fields("ss").Value
                    End If
                    If Not IsDBNull(rs_saledetail.Fields("ssfree").Value) Then
                        sel_free = sel_free + rs_saledetail.Fields("ssfree").Value
                    End If
                    If Not IsDBNull(rs_saledetail.Fields("ssrepl").Value) Then
                        sel_rpl = sel_rpl + rs_saledetail.Fields("ssrepl").Value
                    End If
                    If Not IsDBNull(rs_saledetail.Fields("SSS").Value) Then
                        sel_amt = sel_amt + rs_saledetail.Fields("SSS").Value
                    End If
                    If Not IsDBNull(rs_saledetail.Fields("sssdis").Value) Then
                        sel_disc = sel_disc + rs_saledetail.Fields("sssdis").Value
                    End If
                    If Not IsDBNull(rs_saledetail.Fields("freeamt").Value) Then
                        sel_freeamt = sel_freeamt + rs_saledetail.Fields("freeamt").Value
                    End If
                    'end of adding temp variable
                ElseIf qtype = 3 Then
                    If Not IsDBNull(rs_saledetail.Fields("ssfree").Value) Then
                        sel_free = sel_free + rs_saledetail.Fields("ssfree").Value
                    End If
                    If Not IsDBNull(rs_saledetail.Fields("ss").Value) Then
                        sel_qty = sel_qty + rs_saledetail.Fields("ss").Value
                    End If
                    If Not IsDBNull(rs_saledetail.Fields("ssrepl").Value) Then
                        sel_rpl = sel_rpl + rs_saledetail.Fields("ssrepl").Value
                    End If
                    If Not IsDBNull(rs_saledetail.Fields("SSS").Value) Then
                        sel_amt = sel_amt + rs_saledetail.Fields("SSS").Value
                    End If
                    If Not IsDBNull(rs_saledetail.Fields("sssdis").Value) Then
                        sel_disc = sel_disc + rs_saledetail.Fields("sssdis").Value
                    End If
                    If Not IsDBNull(rs_saledetail.Fields("freeamt").Value) Then
                        sel_freeamt = sel_freeamt + rs_saledetail.Fields("freeamt").Value
                    End If
                End If

                psqty = 0
                pscase = 0

                strsqlcredit = _
                   "select sum(quantity) as ss, " & _
                   "sum((amount)-discount) as sss " & _
                   "from creditdetail " & _
                   "where creditno in (select credit.creditno from credit where ((creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#) and pcode =" & LTrim(RTrim(Str(card_cde))) & ")) and (pno1= " & LTrim(RTrim(Str(pono))) & " and status<>'P')"

                If rs_transferoutdetail.State = 1 Then rs_transferoutdetail.Close()
                rs_transferoutdetail.Open(strsqlcredit, conn, 3)
                If Not IsDBNull(rs_transferoutdetail.Fields("ss").Value) Then
                    psqty = rs_transferoutdetail.Fields("ss").Value
                End If
                If Not IsDBNull(rs_transferoutdetail.Fields("SSS").Value) Then
                    pscase = rs_transferoutdetail.Fields("SSS").Value
                    tscrap = tscrap + pscase
                End If
                rs_transferoutdetail.Close()
                If p_SReturn = 1 Then
                    strsqlcredit = _
                        "select sum(salesreturndetail.quantity) as ss, " & _
                        "sum((salesreturndetail.amount)-salesreturndetail.discount) as sss " & _
                        "from salesreturndetail inner join sale on salesreturndetail.creditno = sale.invno " & _
                        "where ((invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#) and pcode =" & LTrim(RTrim(Str(card_cde))) & ") and (pno1= " & LTrim(RTrim(Str(pono))) & " and status<>'P')"
                    If rs_transferoutdetail.State = 1 Then rs_transferoutdetail.Close()
                    rs_transferoutdetail.Open(strsqlcredit, conn, 3)
                    If Not IsDBNull(rs_transferoutdetail.Fields("ss").Value) Then
                        psqty = psqty + rs_transferoutdetail.Fields("ss").Value
                    End If
                    If Not IsDBNull(rs_transferoutdetail.Fields("SSS").Value) Then
                        pscase = pscase + rs_transferoutdetail.Fields("SSS").Value
                        tscrap = tscrap + rs_transferoutdetail.Fields("SSS").Value
                    End If

                    rs_transferoutdetail.Close()
                End If

                If P_ToutReturn = 1 Then
                    strsqlreturn = _
                       "select sum(quantity) as ss, " & _
                       "sum((toutreturndetail.amount)-toutreturndetail.discount) as sss " & _
                       "from Toutreturndetail inner join transferout on Toutreturndetail.creditno = transferout.invno " & _
                       "where ((invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#) and pcode =" & LTrim(RTrim(Str(card_cde))) & ") and (pno1= " & LTrim(RTrim(Str(pono))) & " and status<>'P')"

                    If rs_transferoutdetail.State = 1 Then rs_transferoutdetail.Close()
                    rs_transferoutdetail.Open(strsqlreturn, conn, 3)
                    If Not IsDBNull(rs_transferoutdetail.Fields("ss").Value) Then
                        psqty = psqty + rs_transferoutdetail.Fields("ss").Value
                    End If
                    If Not IsDBNull(rs_transferoutdetail.Fields("SSS").Value) Then
                        pscase = pscase + rs_transferoutdetail.Fields("SSS").Value
                        tscrap = tscrap + rs_transferoutdetail.Fields("SSS").Value
                    End If
                    rs_transferoutdetail.Close()
                End If
                If sel_qty > 0 Or sel_free > 0 Or sel_rpl > 0 Or psqty > 0 Then
                    v_itm = v_itm + 1
                    If sa > 0 Then
                        'SET TEXT FOR PARTY NAME
                        frmObj.MSHFlexGrid1.Row = id
                        frmObj.MSHFlexGrid1.Col = 1
                        frmObj.MSHFlexGrid1.CellFontBold = True
                        frmObj.MSHFlexGrid1.CellBackColor = Color.Yellow

                        frmObj.MSHFlexGrid1.set_TextMatrix(id, 1, sgname)
                        frmObj.MSHFlexGrid1.Rows = frmObj.MSHFlexGrid1.Rows + 1
                        id = id + 1
                        sa = 0
                    End If

                    If rs_saledetail.Fields("gpname").Value.ToString() <> "" Then
                        spname = rs_saledetail.Fields("gpname").Value
                    End If

                    If UCase(spname) <> UCase(sname) Then
                        'SET TEXT FOR GROUP NAME
                        frmObj.MSHFlexGrid1.Row = id
                        frmObj.MSHFlexGrid1.Col = 1
                        frmObj.MSHFlexGrid1.CellFontBold = True
                        frmObj.MSHFlexGrid1.CellBackColor = Color.Yellow

                        frmObj.MSHFlexGrid1.set_TextMatrix(id, 1, rs_saledetail.Fields("gpname").Value)
                        frmObj.MSHFlexGrid1.Rows = frmObj.MSHFlexGrid1.Rows + 1
                        id = id + 1
                    End If

                    If rs_saledetail.Fields("gpname").Value <> "" Then
                        sname = rs_saledetail.Fields("gpname").Value
                    End If
                    'SET TEXT FOR PRODUCT CODE
                    frmObj.MSHFlexGrid1.set_TextMatrix(id, 0, rs_saledetail.Fields("pno1").Value)
                    'SET TEXT FOR PRODUCT NAME
                    frmObj.MSHFlexGrid1.set_TextMatrix(id, 1, rs_saledetail.Fields("pname").Value)

                    'SET TEXT FOR (QUANTITY)
                    If sel_qty > 0 Then
                        tsfw = sel_qty
                        If CDbl(Int(sel_qty)) - sel_qty <> 0 Then
                            tsfw = Format(sel_qty, "########0.0")
                        End If
                        frmObj.MSHFlexGrid1.set_TextMatrix(id, 2, tsfw)
                        tssw = tssw + tsfw
                    Else
                        frmObj.MSHFlexGrid1.set_TextMatrix(id, 2, 0)
                    End If

                    'SET TEXT FOR CASE
                    frmObj.MSHFlexGrid1.set_TextMatrix(id, 3, CaseConv(lno_of_case, sel_qty, 0))

                    tot_sales_wt_ton = CaseConv(lno_of_case, sel_qty, 0)

                    fmx = fmx + Val(Left(tot_sales_wt_ton, InStr(tot_sales_wt_ton, "-") - 1))
                    tmx = tmx + Val(Mid(tot_sales_wt_ton, InStr(tot_sales_wt_ton, "-") + 1))

                    'SET TEXT FOR FREE
                    If sel_free > 0 Then
                        tfsfw = sel_free
                        If CDbl(Int(tfsfw)) - tfsfw <> 0 Then
                            tfsfw = Format(tfsfw, "########0.0")
                        End If
                        frmObj.MSHFlexGrid1.set_TextMatrix(id, 4, tfsfw)
                        tfssw = tfssw + tfsfw
                    Else
                        frmObj.MSHFlexGrid1.set_TextMatrix(id, 4, 0)
                    End If
                    'SET TEXT FOR RPL
                    If sel_rpl > 0 Then
                        rt_qty = sel_rpl
                        If CDbl(Int(rt_qty)) - rt_qty <> 0 Then
                            rt_qty = Format(rt_qty, "########0.0")
                        End If
                        frmObj.MSHFlexGrid1.set_TextMatrix(id, 5, rt_qty)
                        tot_s_repl = tot_s_repl + rt_qty
                    Else
                        frmObj.MSHFlexGrid1.set_TextMatrix(id, 5, 0)
                    End If

                    lsales = 0
                    lcredit = 0
                    If sel_amt > 0 Then
                        frmObj.MSHFlexGrid1.set_TextMatrix(id, 6, Format(sel_amt, "########0.00"))
                        lsales = sel_amt
                        tot_s_amt = tot_s_amt + sel_amt
                    Else
                        frmObj.MSHFlexGrid1.set_TextMatrix(id, 6, 0)
                    End If

                    If sel_disc > 0 Then
                        frmObj.MSHFlexGrid1.set_TextMatrix(id, 7, Format(sel_disc, "########0.00"))
                        lcredit = sel_disc
                        tot_s_disc = tot_s_disc + sel_disc
                    Else
                        frmObj.MSHFlexGrid1.set_TextMatrix(id, 7, 0)
                    End If
                    'SET TEXT FOR NET AMT
                    frmObj.MSHFlexGrid1.set_TextMatrix(id, 8, Format(lsales - lcredit, "########0.00"))
                    tot_netamt = tot_netamt + (lsales - lcredit)

                    'SET TEXT FOR FREE AMT
                    If sel_freeamt > 0 Then
                        frmObj.MSHFlexGrid1.set_TextMatrix(id, 9, Format(sel_freeamt, "########0.00"))
                        lcredit = sel_freeamt
                        tot_s_frpl_amt = tot_s_frpl_amt + sel_freeamt
                    Else
                        frmObj.MSHFlexGrid1.set_TextMatrix(id, 9, 0)
                    End If
                    ''CR QTY
                    frmObj.MSHFlexGrid1.set_TextMatrix(id, 10, Format(psqty, "########0.00"))
                    ''CR AMT
                    frmObj.MSHFlexGrid1.set_TextMatrix(id, 11, Format(pscase, "########0.00"))
                    ''QTY(S-C)
                    If Int(sel_qty + sel_free + sel_rpl - psqty) <> sel_qty + sel_free + sel_rpl - psqty Then
                        frmObj.MSHFlexGrid1.set_TextMatrix(id, 12, Format(sel_qty + sel_free + sel_rpl - psqty, "########0.0###"))
                    Else
                        frmObj.MSHFlexGrid1.set_TextMatrix(id, 12, sel_qty + sel_free + sel_rpl - psqty)
                    End If
                    t_qty = t_qty + (sel_qty + sel_free + sel_rpl - psqty)
                    'SALE WT
                    If netfree = 1 Then
                        If (sel_qty + sel_free + sel_rpl) * Scrap <> 0 Then
                            frmObj.MSHFlexGrid1.set_TextMatrix(id, 13, Format((sel_qty + sel_free + sel_rpl) * Scrap, "########0.0##"))
                        End If
                        tot_sales_wt = tot_sales_wt + (sel_qty + sel_free + sel_rpl) * Scrap

                        If (psqty * Scrap) <> 0 Then
                            frmObj.MSHFlexGrid1.set_TextMatrix(id, 14, Format(psqty * Scrap, "########0.0##"))
                        End If
                        tot_r_sales_wt = tot_r_sales_wt + (psqty * Scrap)

                        If (sel_qty * Scrap - psqty * Scrap) <> 0 Then
                            frmObj.MSHFlexGrid1.set_TextMatrix(id, 15, Format(sel_qty * Scrap - psqty * Scrap, "########0.0##"))
                        End If
                        tot_tot_sales_wt = tot_tot_sales_wt + (sel_qty * Scrap - psqty * Scrap)
                    Else
                        If (sel_qty + sel_free + sel_rpl) * Scrap <> 0 Then
                            frmObj.MSHFlexGrid1.set_TextMatrix(id, 13, Format((sel_qty + sel_free + sel_rpl) * Scrap, "########0.0##"))
                        End If
                        tot_sales_wt = tot_sales_wt + (sel_qty + sel_free + sel_rpl) * Scrap

                        If (psqty * Scrap) <> 0 Then
                            frmObj.MSHFlexGrid1.set_TextMatrix(id, 14, Format(psqty * Scrap, "########0.0##"))
                        End If
                        tot_r_sales_wt = tot_r_sales_wt + (psqty * Scrap)

                        If ((sel_qty + sel_free + sel_rpl) * Scrap - psqty * Scrap) <> 0 Then
                            frmObj.MSHFlexGrid1.set_TextMatrix(id, 15, Format((sel_qty + sel_free + sel_rpl) * Scrap - psqty * Scrap, "########0.0##"))
                        End If
                        tot_tot_sales_wt = tot_tot_sales_wt + ((sel_qty + sel_free + sel_rpl) * Scrap - psqty * Scrap)
                    End If
                    s_kg_cnt = 15
                    If rs_gr.RecordCount > 0 Then
                        rs_gr.MoveFirst()
                        s_k_cnt = 1
                        Do While rs_gr.EOF = False
                            sizerec = rs_gr.AbsolutePosition
                            ss1 = CInt(sizerec)
                            rpt_title = "Sale Report Party Product Wise From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                            If Val(ss1) = 1 Then
                                s = pmsSetProcess("Please Wait !!! Preparing Report.....", rpt_title)
                            Else
                                If pmsProcessStatus(s, "") Then
                                    CloseRecordsetsAndConnection(conn, rs_saledetail, rs_gr)
                                    Exit Sub
                                End If
                            End If

                            Tsmsg = "Gathering Information....."
                            sname_r = CStr("s" & LTrim(Str(s_k_cnt)))
                            sel_size_r = 0
                            'sales
                            If qtype = 1 Then 'Complete
                                strsql = "select sum((" & LTrim(RTrim(sname_r)) & ")) as stot  from sizedata where pno1 =" & LTrim(Str(pono)) & " and rno in (select sale.invno from sale where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and pcode = " & LTrim(Str(card_cde)) & ") and recordof='SALE'"
                                rs_saledetailSize = Nothing
                                rs_saledetailSize = New ADODB.Recordset
                                rs_saledetailSize.Open(strsql, conn, 3)
                                If IsDBNull(rs_saledetailSize.Fields("stot").Value) Then
                                    sel_size_r = 0
                                Else
                                    sel_size_r = rs_saledetailSize.Fields("stot").Value
                                End If

                                strsql = _
                                            "select sum((" & LTrim(RTrim(sname_r)) & ")) as stot " & _
                                            " from sizedata where pno1 =" & LTrim(Str(pono)) & " and rno in " & _
                                            "(select transferout.invno from transferout where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and pcode = " & LTrim(Str(card_cde)) & ") and recordof='TOUT'"
                                rs_transferoutdetailSize = Nothing
                                rs_transferoutdetailSize = New ADODB.Recordset
                                rs_transferoutdetailSize.Open(strsql, conn, 3)
                                If IsDBNull(rs_transferoutdetailSize.Fields("stot").Value) Then
                                Else
                                    sel_size_r = sel_size_r + rs_transferoutdetailSize.Fields("stot").Value
                                End If
                            Else
                                If qtype = 2 Then    'party
                                    strsql = "select sum((" & LTrim(RTrim(sname_r)) & ")) as stot  from sizedata where pno1 =" & LTrim(Str(pono)) & " and rno in (select sale.invno from sale where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and pcode = " & LTrim(Str(card_cde)) & ") and recordof='SALE'"
                                    If IsNothing(rs_saledetailSize) Then rs_saledetailSize = New ADODB.Recordset
                                    If rs_saledetailSize.State = 1 Then rs_saledetailSize.Close()
                                    rs_saledetailSize.Open(strsql, conn, 3)
                                    If IsDBNull(rs_saledetailSize.Fields("stot").Value) Then
                                        sel_size_r = 0
                                    Else
                                        sel_size_r = rs_saledetailSize.Fields("stot").Value
                                    End If
                                Else
                                    If qtype = 3 Then
                                        strsql = "select sum((" & LTrim(RTrim(sname_r)) & ")) as stot  from sizedata where pno1 =" & LTrim(Str(pono)) & " and rno in " & _
                                            "(select transferout.invno from transferout where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and pcode = " & LTrim(Str(card_cde)) & ") and recordof='TOUT'"
                                        If IsNothing(rs_transferoutdetailSize) Then rs_transferoutdetailSize = New ADODB.Recordset
                                        If rs_transferoutdetailSize.State = 1 Then rs_transferoutdetailSize.Close()
                                        rs_transferoutdetailSize.Open(strsql, conn, 3)
                                        If IsDBNull(rs_transferoutdetailSize.Fields("stot").Value) Then
                                        Else
                                            sel_size_r = sel_size_r + rs_transferoutdetailSize.Fields("stot").Value
                                        End If

                                    End If
                                End If
                            End If
                            s_kg_cnt = s_kg_cnt + 1
                            frmObj.MSHFlexGrid1.set_TextMatrix(id, s_kg_cnt, sel_size_r)
                            s_k_cnt = s_k_cnt + 1

                            If Not IsNothing(rs_saledetailSize) Then
                                If rs_saledetailSize.State = 1 Then
                                    rs_saledetailSize.Close()
                                    rs_saledetailSize = Nothing
                                End If
                            End If

                            If Not IsNothing(rs_transferoutdetailSize) Then
                                If rs_transferoutdetailSize.State = 1 Then
                                    rs_transferoutdetailSize.Close()
                                    rs_transferoutdetailSize = Nothing
                                End If
                            End If
                            rs_gr.MoveNext()
                        Loop
                    End If
                End If
                lastpono = rs_saledetail.Fields("pno1").Value
                rs_saledetail.MoveNext()

            Loop
            frmObj.MSHFlexGrid1.Rows = frmObj.MSHFlexGrid1.Rows + 1

            id = id + 1

            sel_qty = 0
            sel_free = 0
            sel_rpl = 0
            sel_amt = 0
            sel_disc = 0
            sel_freeamt = 0

            If Not IsNothing(rs_saledetail) Then
                If rs_saledetail.State = 1 Then
                    rs_saledetail.Close()
                    rs_saledetail = Nothing
                End If
            End If
            If v_itm > 0 Then

                frmObj.MSHFlexGrid1.Row = id
                frmObj.MSHFlexGrid1.Col = 1
                frmObj.MSHFlexGrid1.CellFontBold = True
                frmObj.MSHFlexGrid1.set_TextMatrix(id, 1, "Total :")

                frmObj.MSHFlexGrid1.Row = id
                frmObj.MSHFlexGrid1.Col = 2
                frmObj.MSHFlexGrid1.CellFontBold = True
                frmObj.MSHFlexGrid1.set_TextMatrix(id, 2, tssw)

                frmObj.MSHFlexGrid1.Row = id
                frmObj.MSHFlexGrid1.Col = 3
                frmObj.MSHFlexGrid1.CellFontBold = True
                frmObj.MSHFlexGrid1.set_TextMatrix(id, 3, fmx & "-" & tmx)

                frmObj.MSHFlexGrid1.Row = id
                frmObj.MSHFlexGrid1.Col = 4
                frmObj.MSHFlexGrid1.CellFontBold = True
                frmObj.MSHFlexGrid1.set_TextMatrix(id, 4, tfssw)

                frmObj.MSHFlexGrid1.Row = id
                frmObj.MSHFlexGrid1.Col = 5
                frmObj.MSHFlexGrid1.CellFontBold = True
                frmObj.MSHFlexGrid1.set_TextMatrix(id, 5, tot_s_repl)

                frmObj.MSHFlexGrid1.Row = id
                frmObj.MSHFlexGrid1.Col = 6
                frmObj.MSHFlexGrid1.CellFontBold = True
                frmObj.MSHFlexGrid1.set_TextMatrix(id, 6, Format(tot_s_amt, "########0.00"))

                frmObj.MSHFlexGrid1.Row = id
                frmObj.MSHFlexGrid1.Col = 7
                frmObj.MSHFlexGrid1.CellFontBold = True
                frmObj.MSHFlexGrid1.set_TextMatrix(id, 7, Format(tot_s_disc, "########0.00"))

                frmObj.MSHFlexGrid1.Row = id
                frmObj.MSHFlexGrid1.Col = 8
                frmObj.MSHFlexGrid1.CellFontBold = True
                frmObj.MSHFlexGrid1.set_TextMatrix(id, 8, Format(tot_netamt, "########0.00"))

                frmObj.MSHFlexGrid1.Row = id
                frmObj.MSHFlexGrid1.Col = 9
                frmObj.MSHFlexGrid1.CellFontBold = True
                frmObj.MSHFlexGrid1.set_TextMatrix(id, 9, Format(tot_s_frpl_amt, "########0.00"))

                frmObj.MSHFlexGrid1.Row = id
                frmObj.MSHFlexGrid1.Col = 11
                frmObj.MSHFlexGrid1.CellFontBold = True
                frmObj.MSHFlexGrid1.set_TextMatrix(id, 11, Format(tscrap, "########0.00"))

                frmObj.MSHFlexGrid1.Row = id
                frmObj.MSHFlexGrid1.Col = 12
                frmObj.MSHFlexGrid1.CellFontBold = True
                If Int(t_qty) <> t_qty Then
                    frmObj.MSHFlexGrid1.set_TextMatrix(id, 12, Format(t_qty, "########0.0##"))
                Else
                    frmObj.MSHFlexGrid1.set_TextMatrix(id, 12, t_qty)
                End If

                frmObj.MSHFlexGrid1.Row = id
                frmObj.MSHFlexGrid1.Col = 13
                frmObj.MSHFlexGrid1.CellFontBold = True
                frmObj.MSHFlexGrid1.set_TextMatrix(id, 13, Format(tot_sales_wt, "########0.0##"))

                frmObj.MSHFlexGrid1.Row = id
                frmObj.MSHFlexGrid1.Col = 14
                frmObj.MSHFlexGrid1.CellFontBold = True
                frmObj.MSHFlexGrid1.set_TextMatrix(id, 14, Format(tot_r_sales_wt, "########0.0##"))

                frmObj.MSHFlexGrid1.Row = id
                frmObj.MSHFlexGrid1.Col = 15
                frmObj.MSHFlexGrid1.CellFontBold = True
                frmObj.MSHFlexGrid1.set_TextMatrix(id, 15, Format(tot_tot_sales_wt, "########0.0##"))

                frmObj.MSHFlexGrid1.Rows = frmObj.MSHFlexGrid1.Rows + 1
                id = id + 1
                frmObj.MSHFlexGrid1.Row = id
                frmObj.MSHFlexGrid1.Col = 10
                frmObj.MSHFlexGrid1.CellFontBold = True
                frmObj.MSHFlexGrid1.set_TextMatrix(id, 10, "Less Cr.")

                frmObj.MSHFlexGrid1.Row = id
                frmObj.MSHFlexGrid1.Col = 11
                frmObj.MSHFlexGrid1.CellFontBold = True
                frmObj.MSHFlexGrid1.set_TextMatrix(id, 11, Format(tot_netamt - tscrap, "########0.00"))

                tot_tot_s_cr_x1 = tot_tot_s_cr_x1 + fmx
                tot_tot_s_cr_y1 = tot_tot_s_cr_y1 + tmx
                tot_tot_s_wt = tot_tot_s_wt + tssw
                tot_tot_s_rw = tot_tot_s_rw + tfssw
                tot_tot_s_repl = tot_tot_s_repl + tot_s_repl
                tot_tot_s_amt = tot_tot_s_amt + tot_s_amt
                tot_tot_s_disc = tot_tot_s_disc + tot_s_disc
                tot_tot_s_netamt = tot_tot_s_netamt + tot_netamt
                tot_tot_s_frpl_amt = tot_tot_s_frpl_amt + tot_s_frpl_amt
                tot_tot_s_cramt = tot_tot_s_cramt + tscrap
                tot_tot_sales_wt_tf_wt = tot_tot_sales_wt_tf_wt + tot_sales_wt
                tot_tot_ret_wt_tf_wt = tot_tot_ret_wt_tf_wt + tot_r_sales_wt
                tot_tot_tot_sales_wt_tf_wt = tot_tot_tot_sales_wt_tf_wt + tot_tot_sales_wt
                tot_t_qty = tot_t_qty + t_qty
                t_qty = 0
            End If

            fmx = 0
            tmx = 0
            tssw = 0
            tfssw = 0
            tot_s_repl = 0
            tot_s_amt = 0
            tot_s_disc = 0
            tot_netamt = 0
            tot_s_frpl_amt = 0
            tscrap = 0
            tot_sales_wt = 0
            tot_r_sales_wt = 0
            tot_tot_sales_wt = 0
            t_qty = 0
            pnarr = pnarr + 1
        Next

        If tot_tot_s_wt > 0 Or tot_tot_s_rw > 0 Or tot_tot_s_repl > 0 Or tot_tot_s_cramt > 0 Then

            'Grand Total
            frmObj.MSHFlexGrid1.Rows = frmObj.MSHFlexGrid1.Rows + 2
            id = id + 2
            frmObj.MSHFlexGrid1.Row = id
            frmObj.MSHFlexGrid1.Col = 1
            frmObj.MSHFlexGrid1.CellFontBold = True
            frmObj.MSHFlexGrid1.CellBackColor = Color.Yellow
            frmObj.MSHFlexGrid1.set_TextMatrix(id, 1, "G. Total:" & Val(i))

            frmObj.MSHFlexGrid1.Row = id
            frmObj.MSHFlexGrid1.Col = 2
            frmObj.MSHFlexGrid1.CellFontBold = True
            frmObj.MSHFlexGrid1.CellBackColor = Color.Yellow
            frmObj.MSHFlexGrid1.set_TextMatrix(id, 2, tot_tot_s_wt)

            frmObj.MSHFlexGrid1.Row = id
            frmObj.MSHFlexGrid1.Col = 3
            frmObj.MSHFlexGrid1.CellFontBold = True
            frmObj.MSHFlexGrid1.CellBackColor = Color.Yellow
            frmObj.MSHFlexGrid1.set_TextMatrix(id, 3, tot_tot_s_cr_x1 & "-" & tot_tot_s_cr_y1)

            frmObj.MSHFlexGrid1.Row = id
            frmObj.MSHFlexGrid1.Col = 4
            frmObj.MSHFlexGrid1.CellFontBold = True
            frmObj.MSHFlexGrid1.CellBackColor = Color.Yellow
            frmObj.MSHFlexGrid1.set_TextMatrix(id, 4, tot_tot_s_rw)

            frmObj.MSHFlexGrid1.Row = id
            frmObj.MSHFlexGrid1.Col = 5
            frmObj.MSHFlexGrid1.CellFontBold = True
            frmObj.MSHFlexGrid1.CellBackColor = Color.Yellow
            frmObj.MSHFlexGrid1.set_TextMatrix(id, 5, tot_tot_s_repl)

            frmObj.MSHFlexGrid1.Row = id
            frmObj.MSHFlexGrid1.Col = 6
            frmObj.MSHFlexGrid1.CellFontBold = True
            frmObj.MSHFlexGrid1.CellBackColor = Color.Yellow
            frmObj.MSHFlexGrid1.set_TextMatrix(id, 6, Format(tot_tot_s_amt, "########0.00"))

            frmObj.MSHFlexGrid1.Row = id
            frmObj.MSHFlexGrid1.Col = 7
            frmObj.MSHFlexGrid1.CellFontBold = True
            frmObj.MSHFlexGrid1.CellBackColor = Color.Yellow
            frmObj.MSHFlexGrid1.set_TextMatrix(id, 7, Format(tot_tot_s_disc, "########0.00"))

            frmObj.MSHFlexGrid1.Row = id
            frmObj.MSHFlexGrid1.Col = 8
            frmObj.MSHFlexGrid1.CellFontBold = True
            frmObj.MSHFlexGrid1.CellBackColor = Color.Yellow
            frmObj.MSHFlexGrid1.set_TextMatrix(id, 8, Format(tot_tot_s_netamt, "########0.00"))

            frmObj.MSHFlexGrid1.Row = id
            frmObj.MSHFlexGrid1.Col = 9
            frmObj.MSHFlexGrid1.CellBackColor = Color.Yellow
            frmObj.MSHFlexGrid1.CellFontBold = True
            frmObj.MSHFlexGrid1.set_TextMatrix(id, 9, Format(tot_tot_s_frpl_amt, "########0.00"))

            frmObj.MSHFlexGrid1.Row = id
            frmObj.MSHFlexGrid1.Col = 11
            frmObj.MSHFlexGrid1.CellBackColor = Color.Yellow
            frmObj.MSHFlexGrid1.set_TextMatrix(id, 11, Format(tot_tot_s_cramt, "########0.00"))

            frmObj.MSHFlexGrid1.Row = id
            frmObj.MSHFlexGrid1.Col = 12
            frmObj.MSHFlexGrid1.CellFontBold = True
            frmObj.MSHFlexGrid1.CellBackColor = Color.Yellow
            If Int(tot_t_qty) <> tot_t_qty Then
                frmObj.MSHFlexGrid1.set_TextMatrix(id, 12, Format(tot_t_qty, "########0.0##"))
            Else
                frmObj.MSHFlexGrid1.set_TextMatrix(id, 12, tot_t_qty)
            End If

            frmObj.MSHFlexGrid1.Row = id
            frmObj.MSHFlexGrid1.Col = 13
            frmObj.MSHFlexGrid1.CellFontBold = True
            frmObj.MSHFlexGrid1.CellBackColor = Color.Yellow
            frmObj.MSHFlexGrid1.set_TextMatrix(id, 13, Format(tot_tot_sales_wt_tf_wt, "########0.0##"))

            frmObj.MSHFlexGrid1.Row = id
            frmObj.MSHFlexGrid1.Col = 14
            frmObj.MSHFlexGrid1.CellFontBold = True
            frmObj.MSHFlexGrid1.CellBackColor = Color.Yellow
            frmObj.MSHFlexGrid1.set_TextMatrix(id, 14, Format(tot_tot_ret_wt_tf_wt, "########0.0##"))

            frmObj.MSHFlexGrid1.Row = id
            frmObj.MSHFlexGrid1.Col = 15
            frmObj.MSHFlexGrid1.CellFontBold = True
            frmObj.MSHFlexGrid1.CellBackColor = Color.Yellow
            frmObj.MSHFlexGrid1.set_TextMatrix(id, 15, Format(tot_tot_tot_sales_wt_tf_wt, "########0.0##"))

            frmObj.MSHFlexGrid1.Rows = frmObj.MSHFlexGrid1.Rows + 1
            id = id + 1
            frmObj.MSHFlexGrid1.Row = id
            frmObj.MSHFlexGrid1.Col = 10
            frmObj.MSHFlexGrid1.CellFontBold = True
            frmObj.MSHFlexGrid1.CellBackColor = Color.Yellow
            frmObj.MSHFlexGrid1.set_TextMatrix(id, 10, "Less Cr.")

            frmObj.MSHFlexGrid1.Row = id
            frmObj.MSHFlexGrid1.Col = 11
            frmObj.MSHFlexGrid1.CellFontBold = True
            frmObj.MSHFlexGrid1.CellBackColor = Color.Yellow
            frmObj.MSHFlexGrid1.set_TextMatrix(id, 11, Format(tot_tot_s_netamt - tot_tot_s_cramt, "########0.00"))
            frmObj.MSHFlexGrid1.Rows = frmObj.MSHFlexGrid1.Rows + 1
        End If

        If SH_CASE = 0 Then
            frmObj.MSHFlexGrid1.set_ColPosition(3, frmObj.MSHFlexGrid1.get_Cols - 1)
            frmObj.MSHFlexGrid1.set_Cols(frmObj.MSHFlexGrid1.get_Cols - 1)
        End If

        pmsCloseProcess(s)
        frmObj = Nothing
        myform.Show()
        If conn.State = 1 Then conn.Close()

    End Sub


End Class
