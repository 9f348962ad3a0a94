Imports System.Data.OleDb
Imports System.Math

Partial Public Class ReportEssNet
    ''' <summary>
    ''' Returns the balance carried into cdtt. It starts from the signed opening figure, adds the
    ''' debit-side totals, and subtracts the credit-side totals for postings from the first day of
    ''' the financial year through the day before cdtt. A positive result is a debit balance.
    ''' </summary>
    Public Function ReturnBalance(ByVal acc As Integer, ByVal cdtt As Date, Optional ByVal constring As String = "")
        ' Under On Error Resume Next a failing query or read does not raise. Execution continues,
        ' and a total whose assignment failed keeps the value it already had.
        On Error Resume Next
        Dim dr As clsPmsErrorLog = New clsPmsErrorLog
        Dim da4 As Date
        Dim da5 As Date
        Dim cn As New ADODB.Connection
        If constring <> "" Then
            cn.Open(constring)
        End If

        Dim de2 As Double = 0
        Dim tot2 As Double
        Dim dd3 As Double
        Dim crt As Double
        Dim tot As Double = 0
        Dim c1 As Double = 0
        Dim dc1 As Double = 0
        Dim c6 As Double
        Dim d8 As Double
        Dim c8 As Double
        Dim openb As Double = 0
        Dim strSql As String
        Dim str1, str2, str3, str7, str8 As String
        Dim rs As New ADODB.Recordset
        Dim rs5 As ADODB.Recordset
        Dim rs6, rs7, rs8, rs9, rs10, rs11 As ADODB.Recordset
        strSql = "select * from party where pcode =" & acc & ""
        Dim rspct As New ADODB.Recordset
        rspct.Open(strSql, cn, 3, -1)
        Dim acctype As String
        acctype = rspct("accounttype").Value
        ' da5 is the last day counted, so postings dated cdtt itself are excluded. For example, a
        ' cdtt of 1 April sums postings up to 31 March.
        da5 = DateAdd("d", -1, cdtt)
        Dim rscy As ADODB.Recordset = New ADODB.Recordset
        strSql = "SELECT yearfrom, yearto,prefix From company"
        If rscy.State = 1 Then
            rscy.Close()
        End If
        rscy.Open(strSql, cn, 3, -1)
        da4 = rscy.Fields("yearfrom").Value
        rscy.Close()
        ' Opening balance is signed as debit minus credit; for example, 500 debit and 200 credit
        ' gives 300.
        openb = rspct("dropening").Value - rspct("cropening").Value
        ' Account code 4 also carries the opening stock value: (quantity plus free quantity) times
        ' purchase rate. For example, (10 + 2) * 5 adds 60.
        If acc = 4 Then
            rs5 = New ADODB.Recordset
            strSql = "select sum((quantity+quantityfree) *purchaserate) as ss2 from prodstockopening "
            If rs5.State = 1 Then
                rs5.Close()
            End If
            rs5.Open(strSql, cn, 3, -1)
            If IsNumeric(rs5("ss2").Value) = True Then
                ' Format rounds to two decimals and returns text, which converts back to a number
                ' when added. Each source total is therefore rounded to cents before it is summed.
                openb = openb + Format(rs5("ss2").Value, "#########0.00")
            End If
        End If
        ' If the year starts on or after cdtt there can be no earlier postings in this year, so
        ' only the opening figures are returned.
        If da4 >= cdtt Then
            tot = openb
            ReturnBalance = tot
            cn.Close()
            Exit Function
        End If
        ' Account types 1 and 2 total their own documents by pcode. Sales, posted transfers out
        ' and posted debit notes go to tot2 on the debit side. Purchases, posted transfers in and
        ' posted credit notes go to dd3 on the credit side.
        If rspct("accounttype").Value = 1 Or rspct("accounttype").Value = 2 Then
            ' Each date literal is rebuilt as month-day-year from characters 4-5, 1-2 and 7-10 of
            ' the date's text form. This needs dates to convert to text as dd/mm/yyyy.
            strSql = "select sum(sale.gross) as billtot from sale where invdate between #" & Mid(da4, 4, 2) & "-" & Mid(da4, 1, 2) & "-" & Mid(da4, 7, 4) & "# and #" & Mid(da5, 4, 2) & "-" & Mid(da5, 1, 2) & "-" & Mid(da5, 7, 4) & "# and pcode = " & LTrim(Str(acc))
            str1 = "select sum(transferout.gross) as billtot from transferout where invdate between #" & Mid(da4, 4, 2) & "-" & Mid(da4, 1, 2) & "-" & Mid(da4, 7, 4) & "# and #" & Mid(da5, 4, 2) & "-" & Mid(da5, 1, 2) & "-" & Mid(da5, 7, 4) & "# and postinginaccount = true and pcode = " & LTrim(Str(acc))
            str2 = "select sum(debit.gross) as billtot from debit where creditdate between #" & Mid(da4, 4, 2) & "-" & Mid(da4, 1, 2) & "-" & Mid(da4, 7, 4) & "# and #" & Mid(da5, 4, 2) & "-" & Mid(da5, 1, 2) & "-" & Mid(da5, 7, 4) & "# and postinginaccount = true and pcode = " & LTrim(Str(acc))
            ' UNION ALL keeps one row per source even when two sums are equal; a plain UNION would
            ' merge equal totals and drop one of them.
            strSql = strSql & " UNION all " & str1 & " UNION all " & str2
            rs = Nothing
            rs = New ADODB.Recordset
            rs.Open(strSql, cn, 3, -1)
            If rs.RecordCount > 0 Then
                rs.MoveFirst()
                While rs.EOF = False
                    ' SUM over no matching rows yields NULL, so a source with no postings in the
                    ' range adds nothing.
                    If IsDBNull(rs.Fields("billtot").Value) Then
                        tot2 = tot2 + 0
                    Else
                        tot2 = tot2 + Format(rs.Fields("billtot").Value, "#########0.00")
                    End If
                    rs.MoveNext()
                End While
            End If
            If IsNothing(rs) = False Then
                If rs.State = 1 Then
                    rs.Close()
                    rs = Nothing
                End If
            End If
            strSql = "select sum(purchase.invamt) as purtot from purchase where sdate between #" & Mid(da4, 4, 2) & "-" & Mid(da4, 1, 2) & "-" & Mid(da4, 7, 4) & "# and #" & Mid(da5, 4, 2) & "-" & Mid(da5, 1, 2) & "-" & Mid(da5, 7, 4) & "# and pcode = " & LTrim(Str(acc))
            str1 = "select sum(transferin.invamt) as purtot from transferin where sdate between #" & Mid(da4, 4, 2) & "-" & Mid(da4, 1, 2) & "-" & Mid(da4, 7, 4) & "# and #" & Mid(da5, 4, 2) & "-" & Mid(da5, 1, 2) & "-" & Mid(da5, 7, 4) & "# and postinginaccount = true and pcode = " & LTrim(Str(acc))
            str2 = "select sum(credit.gross) as purtot from credit where creditdate between #" & Mid(da4, 4, 2) & "-" & Mid(da4, 1, 2) & "-" & Mid(da4, 7, 4) & "# and #" & Mid(da5, 4, 2) & "-" & Mid(da5, 1, 2) & "-" & Mid(da5, 7, 4) & "# and pcode = " & LTrim(Str(acc)) & " and postinginaccount = true"
            strSql = strSql & " UNION all " & str1 & " UNION all " & str2
            rs = Nothing
            rs = New ADODB.Recordset
            rs.Open(strSql, cn, 3, -1)
            If rs.RecordCount > 0 Then
                rs.MoveFirst()
                While rs.EOF = False
                    If IsDBNull(rs.Fields("purtot").Value) Then
                        dd3 = dd3 + 0
                    Else
                        dd3 = dd3 + Format(rs.Fields("purtot").Value, "#########0.00")
                    End If
                    rs.MoveNext()
                End While
            End If
            If IsNothing(rs) = False Then
                If rs.State = 1 Then
                    rs.Close()
                    rs = Nothing
                End If
            End If

        End If
        Dim pfc As Double = 0
        Dim salepfc As Double = 0
        ' Codes 2, 6, 7 and 3 are totalled from every party's documents in the range, with no
        ' pcode filter.
        If acc = 2 Then
            rs10 = New ADODB.Recordset
            ' Purchase value net of product discount: total plus exciseamt plus kotamt minus
            ' proddis.
            strSql = "select sum(purchase.total+purchase.exciseamt+purchase.kotamt-purchase.proddis) as puractot from purchase where sdate between #" & Mid(da4, 4, 2) & "-" & Mid(da4, 1, 2) & "-" & Mid(da4, 7, 4) & "# and #" & Mid(da5, 4, 2) & "-" & Mid(da5, 1, 2) & "-" & Mid(da5, 7, 4) & "#"
            If rs10.State = 1 Then
                rs10.Close()
            End If
            rs10.Open(strSql, cn, 3, -1)
            If IsDBNull(rs10.Fields("puractot").Value) = False Then
                pfc = Format(rs10.Fields("puractot").Value, "#########0.00")
            End If
            rs6 = New ADODB.Recordset
            ' Posted transfers in use the same formula and go to salepfc, also on the debit side.
            strSql = "select sum(transferin.total+transferin.exciseamt+transferin.kotamt-transferin.proddis) as puractot from transferin where sdate between #" & Mid(da4, 4, 2) & "-" & Mid(da4, 1, 2) & "-" & Mid(da4, 7, 4) & "# and #" & Mid(da5, 4, 2) & "-" & Mid(da5, 1, 2) & "-" & Mid(da5, 7, 4) & "# and postinginaccount = true "
            If rs6.State = 1 Then
                rs6.Close()
            End If
            rs6.Open(strSql, cn, 3, -1)
            If IsDBNull(rs6.Fields("puractot").Value) = False Then
                salepfc = Format(rs6.Fields("puractot").Value, "#########0.00")
            End If
        ElseIf acc = 6 Then
            rs7 = New ADODB.Recordset
            ' Posted debit notes net of lessdiscount go to de2 on the credit side.
            strSql = "select sum(debit.amount-debit.lessdiscount) as puractot from debit where creditdate between #" & Mid(da4, 4, 2) & "-" & Mid(da4, 1, 2) & "-" & Mid(da4, 7, 4) & "# and #" & Mid(da5, 4, 2) & "-" & Mid(da5, 1, 2) & "-" & Mid(da5, 7, 4) & "# and postinginaccount = true "
            If rs7.State = 1 Then
                rs7.Close()
            End If
            rs7.Open(strSql, cn, 3, -1)
            If IsDBNull(rs7.Fields("puractot").Value) = False Then
                de2 = Format(rs7.Fields("puractot").Value, "#########0.00")
            End If
            rs7 = Nothing
            rs7 = New ADODB.Recordset
            strSql = "select sum(purchase.otheradj) as puractot from purchase where sdate between #" & Mid(da4, 4, 2) & "-" & Mid(da4, 1, 2) & "-" & Mid(da4, 7, 4) & "# and #" & Mid(da5, 4, 2) & "-" & Mid(da5, 1, 2) & "-" & Mid(da5, 7, 4) & "# "
            If rs7.State = 1 Then
                rs7.Close()
            End If
            rs7.Open(strSql, cn, 3, -1)
            If IsDBNull(rs7.Fields("puractot").Value) = False Then
                ' The sign of the summed adjustment is dropped; for example, -40 and 40 both give
                ' 40.
                If rs7.Fields("puractot").Value > 0 Then
                    de2 = de2 + Format(rs7.Fields("puractot").Value, "#########0.00")
                Else
                    de2 = de2 + Format(rs7.Fields("puractot").Value * -1, "#########0.00")
                End If
            End If
        ElseIf acc = 7 Then
            rs8 = New ADODB.Recordset
            ' Posted credit notes net of lessdiscount go to c8 on the debit side.
            strSql = "select sum(credit.amount - credit.lessdiscount) as saleactot from credit where creditdate between #" & Mid(da4, 4, 2) & "-" & Mid(da4, 1, 2) & "-" & Mid(da4, 7, 4) & "# and #" & Mid(da5, 4, 2) & "-" & Mid(da5, 1, 2) & "-" & Mid(da5, 7, 4) & "# and postinginaccount = true"
            If rs8.State = 1 Then
                rs8.Close()
            End If
            rs8.Open(strSql, cn, 3, -1)
            If IsDBNull(rs8.Fields("saleactot").Value) = False Then
                c8 = Format(rs8.Fields("saleactot").Value, "#########0.00")
            End If
        ElseIf acc = 3 Then
            rs9 = New ADODB.Recordset
            ' Sales net of product-wise discount go to c1, and posted transfers out go to dc1,
            ' both on the credit side.
            strSql = "select sum(sale.total-sale.prodwisediscount) as saleactot from sale where invdate between #" & Mid(da4, 4, 2) & "-" & Mid(da4, 1, 2) & "-" & Mid(da4, 7, 4) & "# and #" & Mid(da5, 4, 2) & "-" & Mid(da5, 1, 2) & "-" & Mid(da5, 7, 4) & "#"
            If rs9.State = 1 Then
                rs9.Close()
            End If
            rs9.Open(strSql, cn, 3, -1)
            If IsDBNull(rs9.Fields("saleactot").Value) = False Then
                c1 = Format(rs9.Fields("saleactot").Value, "#########0.00")
            End If
            rs11 = New ADODB.Recordset
            strSql = "select sum(transferout.total-prodwisediscount) as saleactot from transferout where invdate between #" & Mid(da4, 4, 2) & "-" & Mid(da4, 1, 2) & "-" & Mid(da4, 7, 4) & "# and #" & Mid(da5, 4, 2) & "-" & Mid(da5, 1, 2) & "-" & Mid(da5, 7, 4) & "# and postinginaccount = true "
            If rs11.State = 1 Then
                rs11.Close()
            End If
            rs11.Open(strSql, cn, 3, -1)
            If IsDBNull(rs11.Fields("saleactot").Value) = False Then
                dc1 = Format(rs11.Fields("saleactot").Value, "#########0.00")
            End If
        End If
        ' Credit amounts for this account from the money, voucher, journal, footer and mjournal
        ' details are summed into c6 on the credit side.
        str1 = "select sum(moneydetail.cramount) as mf1 from moneydetail left join [money] on moneydetail.mno = [money].mno where ([money].mdate between #" & Mid(da4, 4, 2) & "-" & Mid(da4, 1, 2) & "-" & Mid(da4, 7, 4) & "# and #" & Mid(da5, 4, 2) & "-" & Mid(da5, 1, 2) & "-" & Mid(da5, 7, 4) & "#) and moneydetail.pcode = " & LTrim(Str(acc))
        str2 = "select sum(voucherdetail.cramount) as mf1 from voucherdetail left join voucher on voucherdetail.mno = voucher.mno where (voucher.mdate between #" & Mid(da4, 4, 2) & "-" & Mid(da4, 1, 2) & "-" & Mid(da4, 7, 4) & "# and #" & Mid(da5, 4, 2) & "-" & Mid(da5, 1, 2) & "-" & Mid(da5, 7, 4) & "#) and voucherdetail.pcode = " & LTrim(Str(acc))
        str3 = "select sum(journaldetail.cramount) as mf1 from journaldetail left join journal on journaldetail.mno = journal.mno where (journal.mdate between #" & Mid(da4, 4, 2) & "-" & Mid(da4, 1, 2) & "-" & Mid(da4, 7, 4) & "# and #" & Mid(da5, 4, 2) & "-" & Mid(da5, 1, 2) & "-" & Mid(da5, 7, 4) & "#) and journaldetail.pcode = " & LTrim(Str(acc))
        ' footerdetail holds its own mdate, so it is filtered without a header join.
        str8 = "select sum(footerdetail.cramount) as mf1 from footerdetail where (mdate between #" & Mid(da4, 4, 2) & "-" & Mid(da4, 1, 2) & "-" & Mid(da4, 7, 4) & "# and #" & Mid(da5, 4, 2) & "-" & Mid(da5, 1, 2) & "-" & Mid(da5, 7, 4) & "#) and footerdetail.pcode = " & LTrim(Str(acc))
        str7 = "select sum(mjournaldetail.cramount) as mf1 from mjournaldetail left join mjournal on mjournaldetail.mno = mjournal.mno where (mjournal.mdate between #" & Mid(da4, 4, 2) & "-" & Mid(da4, 1, 2) & "-" & Mid(da4, 7, 4) & "# and #" & Mid(da5, 4, 2) & "-" & Mid(da5, 1, 2) & "-" & Mid(da5, 7, 4) & "#) and mjournaldetail.pcode = " & LTrim(Str(acc))
        strSql = str1 & " UNION all " & str2 & " UNION all " & str3 & " UNION all " & str8 & " UNION all " & str7
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open(strSql, cn, 3, -1)
        If rs.RecordCount > 0 Then
            rs.MoveFirst()
            While rs.EOF = False
                If IsDBNull(rs.Fields("mf1").Value) Then
                    c6 = c6 + 0
                Else
                    c6 = c6 + Format(rs.Fields("mf1").Value, "#########0.00")
                End If
                rs.MoveNext()
            End While
        End If
        If IsNothing(rs) = False Then
            If rs.State = 1 Then
                rs.Close()
                rs = Nothing
            End If
        End If
        ' The matching debit amounts from the same five sources are summed into crt on the debit
        ' side.
        str1 = "select sum(moneydetail.dramount) as mt from moneydetail left join [money] on moneydetail.mno = [money].mno  where ([money].mdate between #" & Mid(da4, 4, 2) & "-" & Mid(da4, 1, 2) & "-" & Mid(da4, 7, 4) & "# and #" & Mid(da5, 4, 2) & "-" & Mid(da5, 1, 2) & "-" & Mid(da5, 7, 4) & "#) and moneydetail.pcode = " & LTrim(Str(acc))
        str2 = "select sum(voucherdetail.dramount) as mt from voucherdetail left join voucher on voucherdetail.mno = voucher.mno where (voucher.mdate between #" & Mid(da4, 4, 2) & "-" & Mid(da4, 1, 2) & "-" & Mid(da4, 7, 4) & "# and #" & Mid(da5, 4, 2) & "-" & Mid(da5, 1, 2) & "-" & Mid(da5, 7, 4) & "#) and voucherdetail.pcode = " & LTrim(Str(acc))
        str3 = "select sum(journaldetail.dramount) as mt from journaldetail left join journal on journaldetail.mno = journal.mno where (journal.mdate between #" & Mid(da4, 4, 2) & "-" & Mid(da4, 1, 2) & "-" & Mid(da4, 7, 4) & "# and #" & Mid(da5, 4, 2) & "-" & Mid(da5, 1, 2) & "-" & Mid(da5, 7, 4) & "#) and journaldetail.pcode = " & LTrim(Str(acc))
        str8 = "select sum(footerdetail.dramount) as mt from footerdetail where (mdate between #" & Mid(da4, 4, 2) & "-" & Mid(da4, 1, 2) & "-" & Mid(da4, 7, 4) & "# and #" & Mid(da5, 4, 2) & "-" & Mid(da5, 1, 2) & "-" & Mid(da5, 7, 4) & "#) and footerdetail.pcode = " & LTrim(Str(acc))
        str7 = "select sum(mjournaldetail.dramount) as mt from mjournaldetail left join mjournal on mjournaldetail.mno = mjournal.mno where (mjournal.mdate between #" & Mid(da4, 4, 2) & "-" & Mid(da4, 1, 2) & "-" & Mid(da4, 7, 4) & "# and #" & Mid(da5, 4, 2) & "-" & Mid(da5, 1, 2) & "-" & Mid(da5, 7, 4) & "#) and mjournaldetail.pcode = " & LTrim(Str(acc))
        strSql = str1 & " UNION all " & str2 & " UNION all " & str3 & " UNION all " & str8 & " UNION all " & str7
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open(strSql, cn, 3, -1)
        If rs.RecordCount > 0 Then
            rs.MoveFirst()
            While rs.EOF = False
                If IsDBNull(rs.Fields("mt").Value) Then
                    crt = crt + 0
                Else
                    crt = crt + Format(rs.Fields("mt").Value, "##########0.00")
                End If
                rs.MoveNext()
            End While
        End If
        If IsNothing(rs) = False Then
            If rs.State = 1 Then
                rs.Close()
                rs = Nothing
            End If
        End If

        ' Debit side is crt, tot2, pfc, salepfc, c8 and openb; credit side is c6, dd3, dc1, c1, d8
        ' and de2. For example, openb 300, tot2 1000 and crt 200, less dd3 400 and c6 150, gives
        ' 950.
        tot = Val(crt) + Val(tot2) + Val(pfc) + Val(salepfc) + Val(c8) + Val(openb) - (Val(c6) + Val(dd3) + Val(dc1) + Val(c1) + Val(d8) + Val(de2))
        ReturnBalance = tot
        cn.Close()
    End Function
End Class
