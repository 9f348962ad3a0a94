' Builds a bill-wise profit analysis into the flex grid of the passed form, one row per sale or
' transfer-out bill in the date range, followed by a blank row and a yellow totals row. The sale
' and transfer-out detail lines are each queried once, joined to stock. The bill header recordset
' is then walked, and the matching detail set is filtered by invoice number for each bill to sum
' cost and call MR_ProfitMarginWTax. A second pass over the filled rows can add five sales-return
' columns and apply cash discount, querying the database again for each bill. A third pass can
' append three with-discount columns from an in-memory table keyed by the bill text shown in
' column 0.
Imports pmsglobal

Partial Public Class ReportEssNet

    ''' <summary>
    ''' Options steer the layout: qtype picks sales and transfers (1), sales only (2) or transfers
    ''' only (3); m_check = 0 hides margin value and margin %; S_RET = 1 adds the return columns;
    ''' CDIS and EXCOL pick where cash discount is taken off; wd adds the with-discount columns.
    ''' P_SRS is pasted into the detail queries as the SQL expression for the cost rate column.
    ''' </summary>
    Function ProfitBillWise(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As String, ByVal m_check As String, ByVal IN_CDT As String, ByVal W_CTAX As String, ByVal H_CDT1 As String, ByVal S_RET As Integer, ByVal CDIS As String, ByVal EXCOL As String, ByVal Stp As String, ByVal P_SRS As String, ByVal LoginOperator As String, Optional ByVal wd As Boolean = False, Optional ByVal SeriesVal As String = "")
        ' With Resume Next every runtime error falls through to the next statement, so only the
        ' explicit Err checks after the connection open and the header query stop the method
        ' early.
        On Error Resume Next
        Dim tdisc As Double, discvalre As Double, EXMARGP As Double, s11 As Double, gost5 As Double, gost6 As Double, gost7 As Double, EXTOT As Double, EXTOTW As Double, EXMARG As Double
        Dim procid As Integer
        Dim tdspf As Double
        Dim dW As Object, mamtwd As Object, gridbill As Object
        Dim objPmsErrorLog As New clsPmsErrorLog
        Dim tcn As New ADODB.Connection
        ' If the connection cannot open, the error text is shown and nothing is built.
        tcn.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Function
        End If
        Dim cst As Double, totEPech As Double, totEXDis As Double, perv11 As Double, pervsel As Double, m1 As Double, EPech As Double, diffperc As Double, gost11 As Double, exSAleTot As Double, d9 As Double, costval As Double, Selrone As Double, totsel As Double, totgross As Double, tot8 As Double, tot7 As Double, tot6 As Double, s10 As Double, s9 As Double, s12 As Double, tot11 As Double
        Dim slcode2 As String, tsql As String, taxplancon As String, pnam As String, sql2 As String, BILLSERISESIZE As String, txt As String, p_rem As String
        ' Rebuilds each date string by putting characters 4–5 before characters 1–2 and keeping
        ' characters 9–10 as a two-digit year, so the text given to CDate has the two-digit fields
        ' in swapped order.
        Dim chkdt1 As Date = CDate(Mid(P_Dt1, 4, 2) & "/" & Mid(P_Dt1, 1, 2) & "/" & Mid(P_Dt1, 9, 2))
        Dim chkdt2 As Date = CDate(Mid(P_Dt2, 4, 2) & "/" & Mid(P_Dt2, 1, 2) & "/" & Mid(P_Dt2, 9, 2))
        Dim rowind As Integer, rowind1 As Integer, rowcount As Integer
        Dim rno As Long
        Dim rs1 As New ADODB.Recordset
        Dim rsretfil As New ADODB.Recordset
        Dim rs As New ADODB.Recordset
        Dim rsretfilt As New ADODB.Recordset
        Dim rssale As New ADODB.Recordset
        Dim rstrout As New ADODB.Recordset
        Dim rsstock As New ADODB.Recordset
        Dim rsstock1 As New ADODB.Recordset
        Dim rtsl_taxplan As New ADODB.Recordset
        Dim rsparameter As New ADODB.Recordset
        Dim Rsl_ret As New ADODB.Recordset
        Dim rstaxplan As New ADODB.Recordset

        tsql = "select * from parameter"
        rsparameter.Open(tsql, tcn, 3, -1)
        BILLSERISESIZE = rsparameter.Fields("billseriessize").Value
        rsparameter.Close()

        ' Indexes 1 to 16 hold the captions, and the header loop writes caption i into grid column
        ' i-1, so grid columns run from 0 (bill) to 15.
        Dim colhead(18) As String
        Dim invnotran As String, p_cstr As String
        Dim fromdate As Date, todate As Date
        Dim EXDis_prf As Double
        Dim invs(2) As String

        colhead(1) = "BILL NO"
        colhead(2) = "DATE"
        colhead(3) = "PARTY NAME"
        colhead(4) = "CITY"
        colhead(5) = "GROSS VALUE"
        colhead(6) = "SALES VALUE"
        colhead(7) = "COST VALUE"
        colhead(8) = "MARGIN VALUE"
        colhead(9) = "MARGIN %"
        colhead(10) = "TAX VALUE"
        colhead(11) = "NET SALE VALUE"
        colhead(12) = "NET MARGIN %"
        colhead(13) = "MARGIN AMT"
        colhead(14) = "M AMT(EXCL. TAX)"
        colhead(15) = "DIFF. TAX AMT"
        colhead(16) = "SALES EXC"

        Dim tsaleret As String = String.Empty
        Dim p_profit_netsal_m As Double = 0
        Dim netsalewtot As Double = 0
        Dim p_profit_nmar_m As Double = 0
        Dim tsaleretwt As Double = 0
        Dim mamttot As Double = 0
        ' Keeps one row per bill, keyed by the same "type-invno" text shown in column 0, so the
        ' with-discount values can be matched back to grid rows after the main loop.
        Dim MDT1 As DataTable = New DataTable

        MDT1.Columns.Add("billno", GetType(String))
        MDT1.Columns.Add("netSale_wd", GetType(Double))
        MDT1.Columns.Add("netMargin_wd", GetType(Double))
        MDT1.Columns.Add("marginAmt_wd", GetType(Double))

        myform.Text = "Bill Wise Profit Analysis"
        ' The two titles differ only by a comma, chosen by whether cdt1 equals H_CDT1.
        If cdt1 = CDate(H_CDT1) Then
            myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
            myform.Label3.Text = "Profit Analysis, Bill Wise From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        Else
            myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
            myform.Label3.Text = "Profit Analysis Bill Wise From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If

        ' Starts with three rows (header, first data row, one spare); each bill later adds a row,
        ' so after n bills the grid has n+3 rows.
        myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.set_Cols(16)
        myform.MSHFlexGrid1.Fixedrows = 1

        For rowind = 1 To 16
            myform.MSHFlexGrid1.set_TextMatrix(0, rowind - 1, colhead(rowind))
        Next

        myform.MSHFlexGrid1.set_ColWidth(0, 1500)
        myform.MSHFlexGrid1.set_ColWidth(1, 1200)
        myform.MSHFlexGrid1.set_ColWidth(2, 3000)
        myform.MSHFlexGrid1.set_ColWidth(3, 1800)
        myform.MSHFlexGrid1.set_ColWidth(4, 1500)
        myform.MSHFlexGrid1.set_ColWidth(5, 1500)
        myform.MSHFlexGrid1.set_ColWidth(6, 1500)
        myform.MSHFlexGrid1.set_ColWidth(7, 1500)
        myform.MSHFlexGrid1.set_ColWidth(8, 1300)
        myform.MSHFlexGrid1.set_ColWidth(9, 1500)
        myform.MSHFlexGrid1.set_ColWidth(10, 1800)
        myform.MSHFlexGrid1.set_ColWidth(11, 1600)
        myform.MSHFlexGrid1.set_ColWidth(12, 1500)
        myform.MSHFlexGrid1.set_ColWidth(13, 2100)
        myform.MSHFlexGrid1.set_ColWidth(14, 1700)
        myform.MSHFlexGrid1.set_ColWidth(15, 1900)

        ' A width of 0 hides margin value (column 7) and margin % (column 8) without removing
        ' them, so later code can still read and write those cells; the same widths are set again
        ' after filling.
        If m_check = 0 Then
            myform.MSHFlexGrid1.set_ColWidth(7, 0)
            myform.MSHFlexGrid1.set_ColWidth(8, 0)
        End If

        ' In the flex grid alignment constants, 1 is left-centre and 7 is right-centre: text
        ' columns 0–3 and 15 sit left and the amount columns sit right.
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
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(8, 7)
        myform.MSHFlexGrid1.set_ColAlignment(9, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(9, 7)
        myform.MSHFlexGrid1.set_ColAlignment(10, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(10, 7)
        myform.MSHFlexGrid1.set_ColAlignment(11, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(11, 7)
        myform.MSHFlexGrid1.set_ColAlignment(12, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(12, 7)
        myform.MSHFlexGrid1.set_ColAlignment(13, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(13, 7)
        myform.MSHFlexGrid1.set_ColAlignment(14, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(14, 7)
        myform.MSHFlexGrid1.set_ColAlignment(15, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(15, 1)

        fromdate = cdt1
        todate = cdt2
        rowind = 1
        totgross = 0
        tot6 = 0
        tot7 = 0
        cst = 0
        tot8 = 0
        s9 = 0
        s10 = 0
        tot11 = 0
        s12 = 0
        totEPech = 0
        totEXDis = 0
        dW = 0
        myform.Show()

        ' The tax plan recordset stays open for the whole report and is handed to
        ' MR_ProfitMarginWTax for each detail line.
        taxplancon = "select taxplan.* from taxplan "
        rstaxplan = Nothing
        rstaxplan = New ADODB.Recordset
        rstaxplan.Open(taxplancon, tcn, 3, -1)

        taxplancon = "select saledetail.* from sale left join saledetail on sale.invno=saledetail.invno "
        ' Each sale line is joined to its stock row by pno1 and batchno; the P_SRS expression
        ' becomes stocknetrate, the per-unit cost used below, while the original net and purchase
        ' rates go to MR_ProfitMarginWTax.
        taxplancon = "select saledetail.*," & P_SRS & " as stocknetrate, stock.netrate as OrgStockNetRate, stock.purchaserate as OrgStockPurchaseRate From " & _
                     "(sale left Join saledetail on sale.invno=saledetail.invno) left join stock on saledetail.pno1=stock.pno1 and saledetail.batchno=stock.batchno"
        rssale = Nothing
        rssale = New ADODB.Recordset

        ' The query text returned by ApplyProfitBillWiseSeriesFilter, given SeriesVal and the two
        ' date strings, is what gets opened.
        taxplancon = ApplyProfitBillWiseSeriesFilter(taxplancon, SeriesVal, P_Dt1, P_Dt2)
        ' Cursor type 3 is a static cursor, which gives a usable RecordCount and lets Filter be
        ' changed for each bill without requerying.
        rssale.Open(taxplancon, tcn, 3, -1)

        taxplancon = "Select transferoutdetail.* From transferout left Join transferoutdetail On transferout.invno=transferoutdetail.invno "
        ' Same shape as the sale detail query, so the transfer-out branch can read the same column
        ' names.
        taxplancon = "select transferoutdetail.*," & P_SRS & " as stocknetrate, stock.netrate as OrgStockNetRate, stock.purchaserate as OrgStockPurchaseRate From " & _
                     "(transferout left Join transferoutdetail on transferout.invno=transferoutdetail.invno) left join stock on transferoutdetail.pno1=stock.pno1 and transferoutdetail.batchno=stock.batchno"
        rstrout = Nothing
        rstrout = New ADODB.Recordset

        taxplancon = ApplyProfitBillWiseSeriesFilter(taxplancon, SeriesVal, P_Dt1, P_Dt2)
        rstrout.Open(taxplancon, tcn, 3, -1)

        ' For each bill, m11 sums quantity*rate minus line discount and discnt sums the line
        ' discounts; in mode 1 the union of sale and transfer-out headers is ordered by invoice
        ' date then autoinc.
        If qtype = 1 Then
            taxplancon = "Select s.autoinc, s.type, s.invno, s.invdate, s.pcode, s.gross, s.salespersonno, party.pname, party.city, party1.pname As pnames,s.prodwisetax,s.cashdiscount,sum((quantity*rate)-discount) as m11 ,Sum(sd.discount) as discnt  From ((sale s LEFT Join party On party.pcode=s.pcode)  LEFT Join party As party1 On party1.pcode = s.salespersonno)  left join saledetail sd on s.invno=sd.invno Where s.invdate between #" & P_Dt1 & "# And #" & P_Dt2 & "#" &
                        " group by s.autoinc, s.type, s.invno, s.invdate, s.pcode, s.gross, s.salespersonno, party.pname, party.city, party1.pname,s.prodwisetax,s.cashdiscount " &
                        " union " &
                         " Select s.autoinc,s.type,s.invno,s.invdate,s.pcode, s.gross,s.salespersonno,party.pname,party.city,party1.pname As pnames,s.prodwisetax,s.cashdiscount,sum((sd.quantity*sd.rate)-sd.discount) as m11 ,Sum(sd.discount) as discnt " &
                         " FROM ((transferout s LEFT JOIN party ON party.pcode=s.pcode)  LEFT JOIN party AS party1 ON party1.pcode = s.salespersonno) left join transferoutdetail sd on s.invno=sd.invno where (s.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & "#)   " &
                         "group by s.autoinc, s.type, s.invno, s.invdate, s.pcode, s.gross, s.salespersonno, party.pname, party.city, party1.pname,s.prodwisetax,s.cashdiscount" &
                         " order by invdate,autoinc"
        ElseIf qtype = 2 Then
            taxplancon = "select s.autoinc,s.type,s.invno,s.invdate,s.pcode,s.gross,s.salespersonno,party.pname,party.city , party1.pname as pnames,s.prodwisetax, s.cashdiscount,sum((quantity*rate)-discount) as m11 ,Sum(saledetail.discount) as discnt  " &
                        "FROM (((sale s LEFT JOIN party ON party.pcode=s.pcode) LEFT JOIN party AS party1 ON party1.pcode = s.salespersonno) left join saledetail on s.invno=saledetail.invno) where s.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & "#" &
                        " group by s.autoinc,s.type,s.invno,s.invdate,s.pcode,s.gross,s.salespersonno,party.pname,party.city , party1.pname ,s.prodwisetax,s.cashdiscount"
        ElseIf qtype = 3 Then
            taxplancon = "select transferout.autoinc,transferout.type,transferout.invno,transferout.invdate,transferout.pcode,transferout.gross,transferout.salespersonno,party.pname, party.city," &
                      "party1.pname as pnames,transferout.prodwisetax,transferout.cashdiscount,sum((transferoutdetail.quantity*transferoutdetail.rate)-transferoutdetail.discount) as m11 ,Sum(transferoutdetail.discount) as discnt  " &
                      "FROM ((transferout LEFT JOIN party ON party.pcode=transferout.pcode) LEFT JOIN party AS party1 ON party1.pcode = transferout.salespersonno) left join transferoutdetail on transferout.invno=transferoutdetail.invno" &
                      " where (TRANSFEROUT.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & "#)  group by transferout.autoinc,transferout.type,transferout.invno,transferout.invdate,transferout.pcode,transferout.gross,transferout.salespersonno,party.pname, party.city,party1.pname ,transferout.prodwisetax,transferout.cashdiscount"
        End If

        rs = Nothing
        rs = New ADODB.Recordset

        taxplancon = ApplyProfitBillWiseSeriesFilter(taxplancon, SeriesVal, P_Dt1, P_Dt2)
        ' The error state is cleared first so the check below reacts only to a failure of this
        ' open; on failure every recordset opened so far and the connection are closed.
        Err.Clear()
        rs.Open(taxplancon, tcn, 3, -1)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            rssale.Close()
            rstrout.Close()
            rstaxplan.Close()
            tcn.Close()
            Exit Function
        End If

        ' An empty result skips the loop, leaving only the header, a blank row and a totals row
        ' with zero amounts.
        If rs.RecordCount > 0 Then rs.MoveFirst()

        Do While Not rs.EOF
            ' The position is used only to tell the first record, which starts the progress
            ' process. Later records poll pmsProcessStatus, and a True result closes everything
            ' and leaves before any totals are written.
            rowcount = rs.AbsolutePosition
            rno = rowcount
            pnam = "Profit Report Bill Wise from - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            If Val(rno) = 1 Then
                procid = pmsSetProcess("Please Wait !!! Preparing Report.....", pnam)
            Else
                If pmsProcessStatus(procid, "") Then
                    rs.Close()
                    rssale.Close()
                    rstrout.Close()
                    rstaxplan.Close()
                    tcn.Close()
                    Exit Function
                End If
            End If
            sql2 = "Gathering Information....."
            invnotran = rs.Fields("invno").Value
            slcode2 = rs.Fields("type").Value
            dW = rs.Fields("discnt").Value
            ' The "type-invno" text, for example "SALE-123", is the bill's key: the return pass
            ' slices the invoice number back out of it, and the with-discount pass looks it up in
            ' MDT1.
            myform.MSHFlexGrid1.set_TextMatrix(rowind, 0, rs.Fields("type").Value + "-" + rs.Fields("invno").Value.ToString.Trim)
            myform.MSHFlexGrid1.set_TextMatrix(rowind, 1, Format(rs.Fields("invdate").Value, "dd/MM/yy"))
            diffperc = 0
            EPech = 0
            EXDis_prf = 0
            p_cstr = ""

            myform.MSHFlexGrid1.set_TextMatrix(rowind, 2, rs.Fields("pname").Value)
            myform.MSHFlexGrid1.set_TextMatrix(rowind, 3, rs.Fields("city").Value.ToString)

            myform.MSHFlexGrid1.set_TextMatrix(rowind, 4, Format(rs.Fields("gross").Value, "########0.00"))
            totgross = totgross + rs.Fields("gross").Value

            ' Sales value is the bill's m11 (quantity*rate less line discounts), not the header
            ' gross shown in column 4.
            gost11 = 0
            gost11 = gost11 + rs.Fields("m11").Value
            myform.MSHFlexGrid1.set_TextMatrix(rowind, 5, Format(gost11, "########0.00"))
            tot6 = tot6 + gost11
            costval = 0
            If slcode2 = "SALE" Then
                ' Narrows the shared sale detail set to this bill's lines. Cost per line is
                ' (quantity + free quantity) * stocknetrate, e.g. 10 sold plus 2 free at 5.00
                ' gives 60.00, so free goods add to cost without adding to sales value.
                rssale.Filter = "invno='" & invnotran.Trim & "'"
                If ((rssale.State = 1)) Then
                    If rssale.RecordCount > 0 Then
                        While Not rssale.EOF
                            costval = costval + Val((rssale.Fields("quantity").Value + rssale.Fields("freequantity").Value) * rssale.Fields("stocknetrate").Value)

                            ' Only lines with a tax percent are sent to MR_ProfitMarginWTax. Its
                            ' result holds two numbers separated by "PMS": the first adds to
                            ' column 13 (M AMT EXCL. TAX) and the second to column 14 (DIFF. TAX
                            ' AMT).
                            If rssale.Fields("taxper").Value.ToString.Length > 0 Then
                                p_cstr = MR_ProfitMarginWTax(rssale.Fields("pno1").Value, rssale.Fields("mrp").Value, rssale.Fields("rate").Value, rssale.Fields("quantity").Value, rssale.Fields("freequantity").Value, rssale.Fields("discountper").Value, rssale.Fields("discount").Value, rssale.Fields("batchno").Value, rssale.Fields("taxper").Value, rssale.Fields("tax").Value, Rsl_ret, rstaxplan, constring, Val(rssale.Fields("OrgStockNetRate").Value.ToString), Val(rssale.Fields("OrgStockPurchaseRate").Value.ToString))
                                invs = Split(p_cstr, "PMS")
                                EPech = EPech + invs(0)
                                EXDis_prf = EXDis_prf + invs(1)
                            End If
                            If IsNothing(rtsl_taxplan) = False Then
                                If rtsl_taxplan.State = 1 Then
                                    rtsl_taxplan.Close()
                                    rtsl_taxplan = Nothing
                                End If
                            End If
                            rssale.MoveNext()
                        End While
                    End If
                    rstrout.Filter = ADODB.FilterGroupEnum.adFilterNone
                End If
            ElseIf slcode2 = "TOUT" Then
                ' Transfer bills take the same path against the transfer-out detail set, and the
                ' filter is cleared afterwards so the set is whole again.
                rstrout.Filter = "invno='" & invnotran.Trim & "'"
                If ((rstrout.State = 1)) Then
                    If rstrout.RecordCount > 0 Then
                        While (Not rstrout.EOF)
                            costval = costval + ((rstrout.Fields("quantity").Value + rstrout.Fields("freequantity").Value) * rstrout.Fields("stocknetrate").Value)
                            If Len(rstrout.Fields("taxper").Value) > 0 Then
                                p_cstr = MR_ProfitMarginWTax(rstrout.Fields("pno1").Value, rstrout.Fields("mrp").Value, rstrout.Fields("rate").Value, rstrout.Fields("quantity").Value, rstrout.Fields("freequantity").Value, rstrout.Fields("discountper").Value, rstrout.Fields("discount").Value, rstrout.Fields("batchno").Value, rstrout.Fields("taxper").Value, rstrout.Fields("tax").Value, Rsl_ret, rstaxplan, constring, Val(rstrout.Fields("OrgStockNetRate").Value.ToString), Val(rstrout.Fields("OrgStockPurchaseRate").Value.ToString))
                                invs = Split(p_cstr, "PMS")
                                EPech = EPech + Val(invs(0))
                                EXDis_prf = EXDis_prf + Val(invs(1))
                            End If
                            If IsNothing(rtsl_taxplan) = False Then
                                If rtsl_taxplan.State = 1 Then
                                    rtsl_taxplan.Close()
                                    rtsl_taxplan = Nothing
                                End If
                            End If
                            rstrout.MoveNext()
                        End While
                    End If
                    rstrout.Filter = ADODB.FilterGroupEnum.adFilterNone
                End If
            End If
            myform.MSHFlexGrid1.set_TextMatrix(rowind, 6, Format(costval, "########0.00"))
            tot7 = tot7 + costval
            m1 = 0
            ' Margin value is sales value minus cost; e.g. sales 100.00 and cost 80.00 give 20.00,
            ' and a margin % of 20/80*100 = 25.00.
            m1 = gost11 - costval
            myform.MSHFlexGrid1.set_TextMatrix(rowind, 7, Format(m1, "########0.00"))
            cst = cst + m1
            perv11 = 0
            ' A bill with zero or negative cost shows 0.00 % rather than dividing by zero.
            If costval > 0 Then
                perv11 = (m1 / costval) * 100
            End If
            myform.MSHFlexGrid1.set_TextMatrix(rowind, 8, Format(perv11, "########0.00"))
            tot8 = tot8 + perv11
            Selrone = 0
            ' Tax value comes from the header's prodwisetax and the cash discount from
            ' cashdiscount; both bill types read the same fields, and other types leave the
            ' previous discvalre untouched.
            If slcode2 = "SALE" Then
                Selrone = Selrone + rs.Fields("prodwisetax").Value
                discvalre = 0
                discvalre = Val(rs.Fields("cashdiscount").Value)
            ElseIf slcode2 = "TOUT" Then
                Selrone = Selrone + rs.Fields("prodwisetax").Value
                discvalre = 0
                discvalre = Val(rs.Fields("cashdiscount").Value)
            End If

            myform.MSHFlexGrid1.set_TextMatrix(rowind, 9, Format(Selrone, "########0.00"))
            s9 = s9 + Selrone
            ' Net sale value adds tax to sales value. E.g. 100.00 + 12.00 = 112.00 against cost
            ' 80.00 gives net margin 40.00 % and margin amount 32.00 in column 12.
            totsel = gost11 + Selrone
            myform.MSHFlexGrid1.set_TextMatrix(rowind, 10, Format(totsel, "########0.00"))
            s10 = s10 + gost11 + Selrone
            pervsel = 0
            If costval > 0 Then
                pervsel = ((totsel - costval) / costval) * 100
            End If
            myform.MSHFlexGrid1.set_TextMatrix(rowind, 11, Format(pervsel, "########0.00"))
            s11 = s11 + pervsel
            ' The margin amount is added after formatting, so the running total is the sum of the
            ' two-decimal values shown in column 12.
            s12 = s12 + Format(totsel - costval, "########0.00")
            myform.MSHFlexGrid1.set_TextMatrix(rowind, 12, Format(totsel - costval, "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(rowind, 13, Format(EPech, "########0.00"))
            totEPech = totEPech + EPech
            myform.MSHFlexGrid1.set_TextMatrix(rowind, 14, Format(EXDis_prf, "########0.00"))
            totEXDis = totEXDis + EXDis_prf
            ' Only when EXCOL is 0 and CDIS is 1 is the bill's cash discount taken off column 12
            ' here, e.g. 32.00 - 5.00 = 27.00. tdisc collects these so the totals row can take the
            ' same discounts off.
            If EXCOL = 0 Then
                If CDIS = 1 Then
                    exSAleTot = 0
                    exSAleTot = Val(myform.MSHFlexGrid1.get_TextMatrix(rowind, 12))

                    exSAleTot = exSAleTot - discvalre
                    myform.MSHFlexGrid1.set_TextMatrix(rowind, 12, Format(Val(exSAleTot), "########0.00"))

                    exSAleTot = 0
                    If Val(myform.MSHFlexGrid1.get_TextMatrix(rowind, 13)) < 0 Then
                        exSAleTot = -(Val(myform.MSHFlexGrid1.get_TextMatrix(rowind, 13)))
                    Else
                        exSAleTot = Val(myform.MSHFlexGrid1.get_TextMatrix(rowind, 13))
                    End If

                    tdisc = tdisc + discvalre
                End If
            End If

            ' The salesperson name is written to column 15 only when the joined party row exists.
            If Not IsDBNull(rs.Fields("pnames").Value) Then
                myform.MSHFlexGrid1.set_TextMatrix(rowind, 15, rs.Fields("pnames").Value)
            End If

            ' With-discount figures add the summed line discounts back to net sale value. E.g.
            ' 112.00 + 8.00 = 120.00 against cost 80.00 gives 50.00 % and 40.00, stored for the
            ' later column pass.
            If wd = True Then
                Dim dr As DataRow
                dr = MDT1.NewRow()
                dr("billno") = rs.Fields("type").Value + "-" + rs.Fields("invno").Value.ToString.Trim
                p_profit_netsal_m = 0
                p_profit_netsal_m = totsel + dW

                dr("netSale_wd") = p_profit_netsal_m
                netsalewtot = netsalewtot + p_profit_netsal_m

                p_profit_nmar_m = 0
                If costval > 0 Then
                    p_profit_nmar_m = (p_profit_netsal_m - costval) / costval * 100
                End If
                dr("netMargin_wd") = p_profit_nmar_m

                mamtwd = 0
                mamtwd = p_profit_netsal_m - costval
                dr("marginAmt_wd") = mamtwd
                mamttot = mamttot + mamtwd

                MDT1.Rows.Add(dr)
            End If
            ' Grows the grid before moving on, so the next bill's row exists when it is written.
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            rowind = rowind + 1
            rs.MoveNext()
        Loop

        ' Skipping one index leaves a blank separator row. After n bills the totals land on row
        ' n+2, the last row: for 2 bills, data sits in rows 1–2, row 3 is blank and row 4 holds
        ' totals.
        rowind = rowind + 1

        myform.MSHFlexGrid1.Row = rowind
        myform.MSHFlexGrid1.Col = 0
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        ' The label carries the bill count, and its "TOTAL" text is what the with-discount pass
        ' searches for to find this row.
        myform.MSHFlexGrid1.set_TextMatrix(rowind, 0, "TOTAL-" + rs.RecordCount.ToString.Trim)

        myform.MSHFlexGrid1.Row = rowind
        myform.MSHFlexGrid1.Col = 4
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(rowind, 4, Format(totgross, "########0.00"))

        myform.MSHFlexGrid1.Row = rowind
        myform.MSHFlexGrid1.Col = 5
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(rowind, 5, Format(tot6, "########0.00"))

        myform.MSHFlexGrid1.Row = rowind
        myform.MSHFlexGrid1.Col = 6
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(rowind, 6, Format(tot7, "########0.00"))

        myform.MSHFlexGrid1.Row = rowind
        myform.MSHFlexGrid1.Col = 7
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(rowind, 7, Format(cst, "########0.00"))

        myform.MSHFlexGrid1.Row = rowind
        myform.MSHFlexGrid1.Col = 8
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        ' The total margin % is summed margin over summed cost, weighted by cost rather than an
        ' average of bill percentages: 20 on 80 plus 10 on 20 gives 30/100 = 30.00 %, not the 37.5
        ' average.
        If tot7 > 0 Then
            myform.MSHFlexGrid1.set_TextMatrix(rowind, 8, Format((cst / tot7) * 100, "########0.00"))
        End If

        myform.MSHFlexGrid1.Row = rowind
        myform.MSHFlexGrid1.Col = 9
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(rowind, 9, Format(s9, "########0.00"))

        myform.MSHFlexGrid1.Row = rowind
        myform.MSHFlexGrid1.Col = 10
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(rowind, 10, Format(s10, "########0.00"))

        myform.MSHFlexGrid1.Row = rowind
        myform.MSHFlexGrid1.Col = 11
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        If tot7 > 0 Then
            ' Uses the column 12 total before the cash discounts are taken off, while the margin
            ' amount cell below does subtract them.
            myform.MSHFlexGrid1.set_TextMatrix(rowind, 11, Format((s12 / tot7) * 100, "########0.00"))
        End If

        myform.MSHFlexGrid1.Row = rowind
        myform.MSHFlexGrid1.Col = 12
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(rowind, 12, Format(s12 - tdisc, "########0.00"))

        myform.MSHFlexGrid1.Row = rowind
        myform.MSHFlexGrid1.Col = 13
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(rowind, 13, Format(totEPech, "########0.00"))

        myform.MSHFlexGrid1.Row = rowind
        myform.MSHFlexGrid1.Col = 14
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(rowind, 14, Format(totEXDis, "########0.00"))

        If m_check = 0 Then
            myform.MSHFlexGrid1.set_ColWidth(7, 0)
            myform.MSHFlexGrid1.set_ColWidth(8, 0)
        End If

        If IsNothing(rs) = False Then
            If rs.State = 1 Then
                rs.Close()
                rs = Nothing
            End If
        End If

        ' Rows-3 equals the bill count, so this pass visits each data row and skips the blank and
        ' totals rows.
        For rowind1 = 1 To myform.MSHFlexGrid1.Rows - 3

            ' The slice starts at character 6 of the bill text, or at its length if shorter, so
            ' "SALE-123" yields "123" as the invoice number for the per-bill queries.
            txt = Mid(myform.MSHFlexGrid1.get_TextMatrix(rowind1, 0), Len(Left(myform.MSHFlexGrid1.get_TextMatrix(rowind1, 0), 6)))
            p_rem = 0

            ' Return columns start at column 15 or 16 depending on IN_CDT; d9 is reset for each
            ' row and then stepped across the five columns.
            If IN_CDT = True Then d9 = 15 Else d9 = 16

            ' The five columns are added only on the first row; headers, widths and alignments are
            ' simply set again on later rows.
            If S_RET = 1 Then
                If rowind1 = 1 Then
                    myform.MSHFlexGrid1.set_Cols(myform.MSHFlexGrid1.get_Cols + 5)
                End If
                myform.MSHFlexGrid1.set_TextMatrix(0, d9, "F5 GROSS")
                myform.MSHFlexGrid1.set_TextMatrix(0, d9 + 1, "F5 SALE")
                myform.MSHFlexGrid1.set_TextMatrix(0, d9 + 2, "F5 COST")
                myform.MSHFlexGrid1.set_TextMatrix(0, d9 + 3, "F5 MARGIN")
                myform.MSHFlexGrid1.set_TextMatrix(0, d9 + 4, "S-F5 MARGIN")
                myform.MSHFlexGrid1.set_ColWidth(d9, 1500)
                myform.MSHFlexGrid1.set_ColWidth(d9 + 1, 1500)
                myform.MSHFlexGrid1.set_ColWidth(d9 + 2, 1500)
                myform.MSHFlexGrid1.set_ColWidth(d9 + 3, 1500)
                myform.MSHFlexGrid1.set_ColWidth(d9 + 4, 1500)

                myform.MSHFlexGrid1.set_ColAlignment(d9, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(d9, 7)
                myform.MSHFlexGrid1.set_ColAlignment(d9 + 1, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(d9 + 1, 7)
                myform.MSHFlexGrid1.set_ColAlignment(d9 + 2, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(d9 + 2, 7)
                myform.MSHFlexGrid1.set_ColAlignment(d9 + 3, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(d9 + 3, 7)
                myform.MSHFlexGrid1.set_ColAlignment(d9 + 4, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(d9 + 4, 7)

                gost5 = 0
                gost6 = 0
                gost7 = 0

                ' F5 GROSS is the summed cgross of SALE rows with this invoice number; a null sum
                ' leaves 0.00.
                sql2 = "SELECT SUM(SALE.cgross) AS AMT" & _
                    " FROM SALE " & _
                    "WHERE invno ='" & Replace(txt, "'", "''") & "' "

                ' An ADO recordset must be closed before it can be opened again with new SQL,
                ' hence the check before every reuse of rs1.
                If ((rs1.State = 1)) Then
                    rs1.Close()
                End If
                rs1.Open(sql2, tcn, 3, -1)

                If IsDBNull(rs1.Fields("AMT").Value) = False Then
                    gost5 = rs1.Fields("AMT").Value
                End If
                myform.MSHFlexGrid1.set_TextMatrix(rowind1, d9, Format(Val(gost5), "########0.00"))
                d9 = d9 + 1

                ' Sums returns raised against this invoice (creditno = invno) whose status is not
                ' 'P': SALEVAL is quantity*rate1 less discount, COST is (quantity + free) * stock
                ' net rate.
                sql2 = "SELECT Sum((salesreturndetail.quantity*salesreturndetail.rate1)-salesreturndetail.discount) AS SALEVAL , Sum((salesreturndetail.quantity+salesreturndetail.quantityfree)*stock.netrate) AS COST" & _
                " FROM (SALE LEFT JOIN salesreturndetail ON SALE.invno = salesreturndetail.creditno) LEFT JOIN stock ON (salesreturndetail.batchno = stock.batchno) AND (salesreturndetail.pno1 = stock.pno1)" & _
                        " WHERE invno ='" & Replace(txt, "'", "''") & "'  AND salesreturndetail.status<>'P'"
                If ((rs1.State = 1)) Then
                    rs1.Close()
                End If
                rs1.Open(sql2, tcn, 3, -1)
                If IsDBNull(rs1.Fields("SALEVAL").Value) = False Then
                    gost6 = Val(rs1.Fields("SALEVAL").Value)
                End If
                myform.MSHFlexGrid1.set_TextMatrix(rowind1, d9, Format(Val(gost6), "########0.00"))

                d9 = d9 + 1
                If IsDBNull(rs1.Fields("COST").Value) = False Then
                    gost7 = Val(rs1.Fields("COST").Value)
                End If
                myform.MSHFlexGrid1.set_TextMatrix(rowind1, d9, Format(Val(gost7), "########0.00"))

                d9 = d9 + 1
                ' d9 now points at F5 MARGIN. With W_CTAX it is F5 GROSS minus F5 COST (three and
                ' one columns back), otherwise F5 SALE minus F5 COST; e.g. starting at 16, this is
                ' column 16 or 17 minus column 18, written into 19.
                If W_CTAX = True Then
                    myform.MSHFlexGrid1.set_TextMatrix(rowind1, d9, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(rowind1, d9 - 3)) - Val(myform.MSHFlexGrid1.get_TextMatrix(rowind1, d9 - 1)), "########0.00"))
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(rowind1, d9, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(rowind1, d9 - 2)) - Val(myform.MSHFlexGrid1.get_TextMatrix(rowind1, d9 - 1)), "########0.00"))
                End If
                ' The accumulators go by the code: EXTOT sums return gross, EXTOTW return sales,
                ' EXMARG return cost and EXMARGP the F5 margin.
                EXTOT = EXTOT + Val(gost5)
                EXTOTW = EXTOTW + Val(gost6)
                EXMARG = EXMARG + Val(gost7)
                EXMARGP = EXMARGP + Val(myform.MSHFlexGrid1.get_TextMatrix(rowind1, d9))
                ' S-F5 MARGIN is the bill's own margin (column 12 with W_CTAX, column 7 otherwise)
                ' less the F5 margin; stepping d9 by 2 leaves it one past the last return column,
                ' e.g. 21.
                If W_CTAX = True Then
                    myform.MSHFlexGrid1.set_TextMatrix(rowind1, d9 + 1, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(rowind1, 12)) - Val(myform.MSHFlexGrid1.get_TextMatrix(rowind1, d9)), "########0.00"))
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(rowind1, d9 + 1, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(rowind1, 7)) - Val(myform.MSHFlexGrid1.get_TextMatrix(rowind1, d9)), "########0.00"))
                End If
                d9 = d9 + 2
            End If

            ' With EXCOL not 0, cash discount is taken from the column just before d9: the S-F5
            ' MARGIN column when returns were added, otherwise column 14 or 15. tdspf collects it
            ' for the totals.
            If CDIS = 1 And EXCOL <> 0 Then

                If ((rs1.State = 1)) Then
                    rs1.Close()
                End If
                rs1.Open("select sum(cashdiscount) as cdis from sale WHERE invno ='" & Replace(txt, "'", "''") & "'", tcn, 3, -1)
                exSAleTot = 0

                exSAleTot = Val(myform.MSHFlexGrid1.get_TextMatrix(rowind1, d9 - 1))

                If IsDBNull(rs1.Fields("cdis").Value) = False Then
                    exSAleTot = exSAleTot - rs1.Fields("cdis").Value
                End If
                If Not (IsDBNull(rs1.Fields("cdis").Value)) Then
                    tdspf = tdspf + rs1.Fields("cdis").Value
                End If

                myform.MSHFlexGrid1.set_TextMatrix(rowind1, d9 - 1, Format(Val(exSAleTot), "########0.00"))
            End If

        Next
        ' After the loop rowind1 is one past the last bill, so adding one reaches the totals row,
        ' e.g. 3 + 1 = 4 for two bills. The totals go into the fixed columns 16–20.
        If Not EXCOL = 0 Then
            rowind1 = rowind1 + 1
            myform.MSHFlexGrid1.row = rowind1
            myform.MSHFlexGrid1.Col = 16
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow

            myform.MSHFlexGrid1.row = rowind1
            myform.MSHFlexGrid1.Col = 17
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow

            myform.MSHFlexGrid1.row = rowind1
            myform.MSHFlexGrid1.Col = 18
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow

            myform.MSHFlexGrid1.row = rowind1
            myform.MSHFlexGrid1.Col = 19
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow

            myform.MSHFlexGrid1.row = rowind1
            myform.MSHFlexGrid1.Col = 20
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow

            myform.MSHFlexGrid1.set_TextMatrix(rowind1, 16, Format(EXTOT, "#######0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(rowind1, 17, Format(EXTOTW, "#######0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(rowind1, 18, Format(EXMARG, "#######0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(rowind1, 19, Format(EXMARGP, "#######0.00"))

            If W_CTAX = True Then
                ' The total S-F5 margin subtracts both the summed F5 margin and all cash discounts
                ' taken in the row pass from the total margin column.
                myform.MSHFlexGrid1.set_TextMatrix(rowind1, 20, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(rowind1, 12)) - (EXMARGP + tdspf), "########0.00"))
            Else
                myform.MSHFlexGrid1.set_TextMatrix(rowind1, 20, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(rowind1, 7)) - (EXMARGP + tdspf), "########0.00"))
            End If

            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
            rowind1 = rowind1 + 1
        End If

        ' The three with-discount columns go after whatever columns exist by now, so they follow
        ' the return columns when those were added.
        If wd = True Then

            If MDT1.Rows.Count > 0 Then

                Dim cntd1 As Double = 0
                cntd1 = myform.MSHFlexGrid1.get_Cols
                Dim p_tot_nmar_wd As Double = 0

                myform.MSHFlexGrid1.set_Cols(cntd1 + 3)
                myform.MSHFlexGrid1.set_TextMatrix(0, cntd1, "NET SALE VALUE(WD)")
                myform.MSHFlexGrid1.set_TextMatrix(0, cntd1 + 1, "NET MARGIN %(WD)")
                myform.MSHFlexGrid1.set_TextMatrix(0, cntd1 + 2, "MARGIN AMT(WD)")

                myform.MSHFlexGrid1.set_ColWidth(cntd1, 2350)
                myform.MSHFlexGrid1.set_ColWidth(cntd1 + 1, 2050)
                myform.MSHFlexGrid1.set_ColWidth(cntd1 + 2, 1900)

                myform.MSHFlexGrid1.set_ColAlignment(cntd1, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(cntd1, 7)
                myform.MSHFlexGrid1.set_ColAlignment(cntd1 + 1, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(cntd1 + 1, 7)
                myform.MSHFlexGrid1.set_ColAlignment(cntd1 + 2, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(cntd1 + 2, 7)

                Dim myRow1() As DataRow, mdrow1 As DataRow

                ' Rows with no matching bill in MDT1, such as the blank and totals rows, get no
                ' values from this loop.
                For loop1 As Integer = 0 To (myform.MSHFlexGrid1.Rows - 2)
                    gridbill = myform.MSHFlexGrid1.get_TextMatrix(loop1 + 1, 0)
                    myRow1 = MDT1.Select("billno='" & gridbill & "'")

                    For Each mdrow1 In myRow1
                        myform.MSHFlexGrid1.set_TextMatrix(loop1 + 1, cntd1, IIf(IsDBNull(mdrow1("netSale_wd")), Format(0, "#.00"), Format(Val(mdrow1("netSale_wd").ToString), "#.00")))
                        myform.MSHFlexGrid1.set_TextMatrix(loop1 + 1, cntd1 + 1, IIf(IsDBNull(mdrow1("netMargin_wd")), Format(0, "#.00"), Format(Val(mdrow1("netMargin_wd").ToString), "#.00")))
                        myform.MSHFlexGrid1.set_TextMatrix(loop1 + 1, cntd1 + 2, IIf(IsDBNull(mdrow1("marginAmt_wd")), Format(0, "#.00"), Format(Val(mdrow1("marginAmt_wd").ToString), "#.00")))
                    Next
                Next

                ' The totals row is found by searching column 0 for "total" in any letter case;
                ' its margin % is the with-discount margin total over total cost, or 0 when cost
                ' is not positive.
                For loopind As Integer = 0 To (myform.MSHFlexGrid1.Rows - 1)
                    Dim sale_code1 As String = myform.MSHFlexGrid1.get_TextMatrix(loopind, 0)
                    If sale_code1.ToLower.Contains("total") Then
                        myform.MSHFlexGrid1.Row = loopind
                        myform.MSHFlexGrid1.set_TextMatrix(loopind, cntd1, Format(netsalewtot, "#######0.00"))

                        myform.MSHFlexGrid1.Col = cntd1
                        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                        myform.MSHFlexGrid1.set_TextMatrix(loopind, cntd1 + 1, Format(If(tot7 > 0, (mamttot / tot7) * 100, 0), "#######0.00"))

                        myform.MSHFlexGrid1.Col = cntd1 + 1
                        myform.MSHFlexGrid1.CellBackColor = Color.Yellow

                        myform.MSHFlexGrid1.set_TextMatrix(loopind, cntd1 + 2, Format(mamttot, "#######0.00"))

                        myform.MSHFlexGrid1.Col = cntd1 + 2
                        myform.MSHFlexGrid1.CellBackColor = Color.Yellow

                    End If
                Next

            End If

        End If

        ' Closes the progress process, logs the report title and at most 200 characters of the
        ' caption for the operator, drops this reference to the form, and closes the connection.
        pmsCloseProcess(procid)

        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        myform = Nothing
        tcn.Close()

    End Function
End Class
