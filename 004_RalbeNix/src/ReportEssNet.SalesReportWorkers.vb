Option Strict Off
Option Explicit On

''' <summary>
''' Report workers of the sales, purchase, pack, order, day/month and collection families that
''' ReportEssNet.ReportWorkers.vb hands on to: each reads the options its entry passes, runs its SQL with
''' the values as parameters and fills myform.MSHFlexGrid1 through WrGridFill.
''' </summary>
Partial Public Class ReportEssNet

    ''' <summary>Opens sql with each ? bound to the next of vals.</summary>
    Private Function WrOpen(ByVal cn As ADODB.Connection, ByVal sql As String, ByVal vals As List(Of Object)) As ADODB.Recordset
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = cn
        cmd.CommandText = sql
        For i As Integer = 0 To vals.Count - 1
            Dim t As ADODB.DataTypeEnum = ADODB.DataTypeEnum.adDouble
            If TypeOf vals(i) Is Date Then t = ADODB.DataTypeEnum.adDate
            If TypeOf vals(i) Is String Then t = ADODB.DataTypeEnum.adVarWChar
            cmd.Parameters.Append(cmd.CreateParameter("p" & i, t, ADODB.ParameterDirectionEnum.adParamInput, If(TypeOf vals(i) Is String, Math.Max(Len(vals(i)), 1), 0), vals(i)))
        Next
        Dim rs As New ADODB.Recordset
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenStatic)
        Return rs
    End Function

    ''' <summary>A field's value as a number; 0 for Null.</summary>
    Private Function WrNum(ByVal v As Object) As Double
        If v Is Nothing OrElse IsDBNull(v) Then Return 0
        If TypeOf v Is String Then Return Val(v)
        Return Val(Str(v))
    End Function

    ''' <summary>"?, ?, ..." for the codes of a comma list such as "0, 12, 15"; their values go to vals.</summary>
    Private Function WrInList(ByVal codes As String, ByVal vals As List(Of Object)) As String
        Dim s As String = ""
        For Each c As String In Split(codes & "", ",")
            If Trim(c) <> "" Then
                s = s & If(s = "", "?", ", ?")
                vals.Add(Val(c))
            End If
        Next
        Return If(s = "", "null", s)
    End Function

    ''' <summary>
    ''' Writes heads and rows into myform.MSHFlexGrid1. Columns sumFrom to sumTo - 1 are amounts
    ''' (two decimals, whole numbers for Integer values) and are totalled; a Nothing cell stays
    ''' blank. Where keys is given, a change of key closes the group with a row "subLabel key" of its
    ''' sums (after a row naming the key when groupHead); a last row totLabel holds all the sums.
    ''' </summary>
    Private Sub WrGridFill(ByVal myform As Object, ByVal heads As List(Of String), ByVal rows As List(Of Object()), ByVal keys As List(Of String), ByVal sumFrom As Integer, ByVal sumTo As Integer, ByVal groupHead As Boolean, ByVal subLabel As String, ByVal totLabel As String)
        Dim n As Integer = heads.Count
        Dim tot(n), subt(n) As Double, isInt(n), anyVal(n) As Boolean
        Dim c, r As Integer
        For c = sumFrom To sumTo - 1
            isInt(c) = True
        Next
        With myform.MSHFlexGrid1
            .Redraw = False
            .Clear()
            .Rows = 1
            .set_Cols(n)
            .FixedRows = 1
            .FixedCols = 0
            For c = 0 To n - 1
                .set_TextMatrix(0, c, heads(c))
                .set_ColWidth(c, If(c >= sumFrom And c < sumTo, 1400, 2200))
            Next
            Dim last As String = Nothing
            For i As Integer = 0 To rows.Count + If(keys Is Nothing, -1, 0)
                Dim key As String = If(keys Is Nothing, "", If(i = rows.Count, ChrW(0), keys(i)))
                If keys IsNot Nothing AndAlso last IsNot Nothing AndAlso key <> last Then
                    .Rows = .Rows + 1
                    r = .Rows - 1
                    .set_TextMatrix(r, 0, subLabel & " " & last)
                    For c = sumFrom To sumTo - 1
                        .set_TextMatrix(r, c, Format(subt(c), If(isInt(c) And anyVal(c), "0", "########0.00")))
                        subt(c) = 0
                    Next
                End If
                If i = rows.Count Then Exit For
                If keys IsNot Nothing AndAlso groupHead AndAlso key <> last Then
                    .Rows = .Rows + 1
                    .set_TextMatrix(.Rows - 1, 0, key)
                End If
                last = key
                .Rows = .Rows + 1
                r = .Rows - 1
                For c = 0 To n - 1
                    Dim v As Object = rows(i)(c)
                    If v Is Nothing Then
                        .set_TextMatrix(r, c, "")
                    ElseIf c >= sumFrom And c < sumTo Then
                        If Not (TypeOf v Is Integer) Then isInt(c) = False
                        anyVal(c) = True
                        tot(c) = tot(c) + WrNum(v)
                        subt(c) = subt(c) + WrNum(v)
                        .set_TextMatrix(r, c, Format(WrNum(v), If(TypeOf v Is Integer, "0", "########0.00")))
                    ElseIf TypeOf v Is Date Then
                        .set_TextMatrix(r, c, Format(v, "dd/MM/yyyy"))
                    Else
                        .set_TextMatrix(r, c, v & "")
                    End If
                Next
            Next
            .Rows = .Rows + 1
            r = .Rows - 1
            .set_TextMatrix(r, 0, totLabel)
            For c = sumFrom To sumTo - 1
                .set_TextMatrix(r, c, Format(tot(c), If(isInt(c) And anyVal(c), "0", "########0.00")))
            Next
            .Redraw = True
        End With
    End Sub

    ''' <summary>Sets the captions, shows (letterformat 0) or hides the form and logs the run.</summary>
    Private Sub WrShow(ByVal myform As Object, ByVal constring As String, ByVal title As String, ByVal legend As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal LoginOperator As Object, ByVal letterformat As Object)
        myform.Text = title
        myform.Label3.Text = title & legend & " From : " & Format(cdt1, "dd/MM/yyyy") & " To : " & Format(cdt2, "dd/MM/yyyy")
        If Val(letterformat & "") = 0 Then myform.Show() Else myform.Hide()
        WriteUserlog(myform.Text, myform.Label3.Text, constring, LoginOperator & "")
    End Sub

    ''' <summary>
    ''' Bill wise sale report (both entries' workers). saleType 1 sale, 2 transfer out, else both;
    ''' dayTotal closes each date with a Day Total row; taxDetail adds taxable and tax per tax %;
    ''' collection adds what was collected on each bill and its balance; cashOnly / creditOnly keep
    ''' invoice type 1 / 2; addl adds total quantity, address, HQtr, mobile and sales executive.
    ''' eInvoice 1 adds each bill's IRN, 2 also keeps only the bills that have one.
    ''' </summary>
    Private Sub WrSaleBills(ByVal myform As Object, ByVal constring As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal saleType As Integer, ByVal dayTotal As Boolean, ByVal addl As Boolean, ByVal taxDetail As Boolean, ByVal collection As Boolean, ByVal cashOnly As Boolean, ByVal creditOnly As Boolean, ByVal LoginOperator As Object, ByVal letterformat As Object, Optional ByVal eInvoice As Integer = 0)
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim tabs As New List(Of String)
        If saleType <> 2 Then tabs.Add("sale")
        If saleType <> 1 Then tabs.Add("transferout")
        Dim bills As New List(Of Object())
        Dim taxes As New SortedSet(Of Double)
        Dim taxAmt As New Dictionary(Of String, Double)
        Dim coll As New Dictionary(Of String, Double())
        Dim qty As New Dictionary(Of String, Double)
        For Each t As String In tabs
            Dim d As String = t & "detail"
            Dim vals As New List(Of Object) From {cdt1, cdt2}
            Dim sql As String = "select " & t & ".invno, " & t & ".invdate, party.pname, " & t & ".gross, " & t & ".total, " & t & ".prodwisediscount, " & t & ".prodwisetax, " & t & ".cashdiscount, " & t & ".frieght, " & t & ".roundedoff, " & t & ".invoicetype, " & t & ".paid, party.address1, party.city, district.districtname, party.phone1, party1.pname as sexe" & If(eInvoice > 0, ", einvoice.irn from (((", " from ((") & t & " left join party on party.pcode=" & t & ".pcode) left join party as party1 on party1.pcode=" & t & ".salespersonno) left join district on district.districtno=party.partydistrict" & If(eInvoice > 0, ") left join einvoice on einvoice.invno=" & t & ".invno", "") & " where " & t & ".invdate between ? and ?" & If(eInvoice = 2, " and einvoice.irn<>''", "")
            If cashOnly And Not creditOnly Then sql = sql & " and " & t & ".invoicetype=1"
            If creditOnly And Not cashOnly Then sql = sql & " and " & t & ".invoicetype=2"
            Dim rs As ADODB.Recordset = WrOpen(cn, sql & " order by " & t & ".invdate, " & t & ".csno, " & t & ".invno", vals)
            Do While Not rs.EOF
                Dim gross As Double = WrNum(rs.Fields("gross").Value)
                Dim it As Integer = Val(rs.Fields("invoicetype").Value & "")
                bills.Add(New Object() {rs.Fields("invno").Value & "", rs.Fields("invdate").Value, rs.Fields("pname").Value & "", gross, WrNum(rs.Fields("total").Value), WrNum(rs.Fields("prodwisediscount").Value), WrNum(rs.Fields("prodwisetax").Value), WrNum(rs.Fields("cashdiscount").Value), WrNum(rs.Fields("frieght").Value), WrNum(rs.Fields("roundedoff").Value), If(it = 1, gross, 0.0), If(it = 2, gross, 0.0), If(it = 2, WrNum(rs.Fields("paid").Value), 0.0), UCase(t), it, rs.Fields("address1").Value & "", rs.Fields("city").Value & "", rs.Fields("districtname").Value & "", rs.Fields("phone1").Value & "", rs.Fields("sexe").Value & "", If(eInvoice > 0, rs.Fields("irn").Value & "", "")})
                rs.MoveNext()
            Loop
            rs.Close()
            Dim k As String = "'" & UCase(t) & "|' & " & d & ".invno"
            rs = WrOpen(cn, "select " & d & ".invno, " & d & ".taxper, sum(" & d & ".amount) as amt, sum(" & d & ".tax) as tx, sum(" & d & ".quantity+" & d & ".freequantity) as q from " & d & " inner join " & t & " on " & t & ".invno=" & d & ".invno where " & t & ".invdate between ? and ? group by " & d & ".invno, " & d & ".taxper", vals)
            Do While Not rs.EOF
                Dim key As String = UCase(t) & "|" & rs.Fields("invno").Value
                Dim tp As Double = WrNum(rs.Fields("taxper").Value)
                taxes.Add(tp)
                taxAmt(key & "|A" & tp) = WrNum(rs.Fields("amt").Value)
                taxAmt(key & "|T" & tp) = WrNum(rs.Fields("tx").Value)
                If qty.ContainsKey(key) Then qty(key) = qty(key) + WrNum(rs.Fields("q").Value) Else qty(key) = WrNum(rs.Fields("q").Value)
                rs.MoveNext()
            Loop
            rs.Close()
            If t = "sale" Then
                rs = WrOpen(cn, "select rscollectiondetail.invno, rscollectiondetail.transdetail, rscollectiondetail.amtreceived from rscollectiondetail inner join sale on sale.invno=rscollectiondetail.invno where sale.invdate between ? and ?", vals)
                Do While Not rs.EOF
                    Dim key As String = "SALE|" & rs.Fields("invno").Value
                    If Not coll.ContainsKey(key) Then coll(key) = New Double(1) {}
                    coll(key)(If(UCase(Left(rs.Fields("transdetail").Value & "", 4)) = "CARD", 1, 0)) += WrNum(rs.Fields("amtreceived").Value)
                    rs.MoveNext()
                Loop
                rs.Close()
            End If
        Next
        cn.Close()

        Dim heads As New List(Of String) From {"INV NO", "INV DATE", "PARTY", "GROSS", "AMT", "DISC", "TAX", "CASH DISC", "FREIGHT/ADJ", "ROUNDED OFF", "CASH BILL", "CREDIT BILL", "PAID BY MR"}
        If taxDetail Then
            For Each tp As Double In taxes
                heads.Add("TAXABLE " & tp & "%")
                heads.Add("TAX " & tp & "%")
            Next
        End If
        If collection Then heads.AddRange({"CASH COLL", "CARD COLL", "BALANCE"})
        If addl Then heads.Add("TOTAL QTY")
        Dim sumTo As Integer = heads.Count
        heads.Add("TYPE")
        If addl Then heads.AddRange({"ADDRESS", "CITY", "HEAD QTR", "MOBILE NO", "SALES EXE"})
        If eInvoice > 0 Then heads.Add("IRN")

        Dim rows As New List(Of Object())
        Dim keys As New List(Of String)
        For Each b As Object() In bills.OrderBy(Function(x) CDate(x(1)))
            Dim key As String = b(13) & "|" & b(0)
            Dim row As New List(Of Object)(b.Take(13))
            If taxDetail Then
                For Each tp As Double In taxes
                    row.Add(If(taxAmt.ContainsKey(key & "|A" & tp), taxAmt(key & "|A" & tp), 0.0))
                    row.Add(If(taxAmt.ContainsKey(key & "|T" & tp), taxAmt(key & "|T" & tp), 0.0))
                Next
            End If
            If collection Then
                Dim cc As Double() = If(coll.ContainsKey(key), coll(key), New Double(1) {})
                row.AddRange({cc(0), cc(1), b(3) - If(b(14) = 2, b(12), cc(0) + cc(1))})
            End If
            If addl Then row.Add(If(qty.ContainsKey(key), qty(key), 0.0))
            row.Add(b(13))
            If addl Then row.AddRange(b.Skip(15).Take(5))
            If eInvoice > 0 Then row.Add(b(20))
            rows.Add(row.ToArray())
            keys.Add(Format(b(1), "dd/MM/yyyy"))
        Next
        WrGridFill(myform, heads, rows, If(dayTotal, keys, Nothing), 3, sumTo, False, "Day Total", "Total")
        Dim legend As String = If(saleType = 1, " [Sale]", If(saleType = 2, " [Transferout]", "")) & If(cashOnly And Not creditOnly, " [Cash Bills]", "") & If(creditOnly And Not cashOnly, " [Credit Bills]", "")
        WrShow(myform, constring, If(eInvoice > 0, "E-Invoice Sale Report Bill Wise", "Sale Report Bill Wise"), legend, cdt1, cdt2, LoginOperator, letterformat)
    End Sub

    ''' <summary>
    ''' Day / week / month sale report. rType 1 sale, 2 transfer out, else both; period 2 weekly,
    ''' 3 monthly, else daily. groupType 1 salesman, 2 HQtr (one column each of codes), 3 area (HQtr
    ''' columns of the codes under a row per area of codes2), 0 overall. showProfit adds sale less
    ''' purchase cost; actAmtMode 1 / 2 adds the SALE AMT column of qty * rate (less discount).
    ''' </summary>
    ''' <summary>The day report's period, to which GetDwmActAmtDailyMap keeps its month and week rows.</summary>
    Private WrDwmFrom, WrDwmTo As Date

    Private Sub WrDayReport(ByVal myform As Object, ByVal constring As String, ByVal rType As Integer, ByVal period As Integer, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal groupType As Integer, ByVal codes As String, ByVal codes2 As String, ByVal showProfit As Boolean, ByVal actAmtMode As Integer, ByVal title As String, ByVal LoginOperator As Object, ByVal letterformat As Object)
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim cols As New List(Of String)
        Dim amt As New Dictionary(Of String, Double)
        Dim rowKeys As New List(Of String)
        For Each t As String In WrDayTables(rType)
            Dim vals As New List(Of Object) From {cdt1, cdt2}
            Dim rs As ADODB.Recordset = WrOpen(cn, "select " & t & ".invdate, " & t & ".gross, 0 as cost, " & WrDaySelect(t, t, groupType, codes, codes2, vals), vals)
            WrDayAdd(rs, cdt1, period, groupType, "B", amt, cols, rowKeys)
            If showProfit Then
                Dim d As String = t & "detail"
                vals = New List(Of Object) From {cdt1, cdt2}
                rs = WrOpen(cn, "select " & t & ".invdate, " & d & ".quantity*" & d & ".rate-" & d & ".discount as gross, (" & d & ".quantity+" & d & ".freequantity)*product.purchaserate as cost, " & WrDaySelect(t, "((" & d & " inner join " & t & " on " & t & ".invno=" & d & ".invno) left join product on product.pno1=" & d & ".pno1)", groupType, codes, codes2, vals), vals)
                WrDayAdd(rs, cdt1, period, groupType, "P", amt, cols, rowKeys)
            End If
        Next
        cols.Sort()
        Dim heads As New List(Of String) From {"PERIOD", "BILLS"}
        heads.AddRange(cols)
        heads.Add("TOTAL SALE")
        If showProfit Then heads.Add("PROFIT")
        Dim rows As New List(Of Object())
        Dim keys As New List(Of String)
        For Each grp As String In rowKeys.OrderBy(Function(x) x)
            Dim p As Date = WrDayStart(cdt1, period)
            Do While p <= cdt2
                Dim p2 As Date = If(period = 3, p.AddMonths(1).AddDays(-1), If(period = 2, p.AddDays(6), p))
                If p2 > cdt2 Then p2 = cdt2
                Dim pk As String = grp & "|" & Format(p, "yyyyMMdd")
                If amt.ContainsKey(pk & "|N") Then
                    Dim row As New List(Of Object) From {If(period = 3, Format(p, "MMMM yyyy"), If(period = 2, Format(If(p < cdt1, cdt1, p), "dd/MM/yyyy") & " - " & Format(p2, "dd/MM/yyyy"), Format(p, "dd/MM/yyyy"))), CInt(amt(pk & "|N"))}
                    For Each c As String In cols
                        row.Add(If(amt.ContainsKey(pk & "|B" & c), amt(pk & "|B" & c), 0.0))
                    Next
                    row.Add(amt(pk & "|B"))
                    If showProfit Then row.Add(If(amt.ContainsKey(pk & "|P"), amt(pk & "|P"), 0.0))
                    rows.Add(row.ToArray())
                    keys.Add(grp)
                End If
                p = If(period = 3, p.AddMonths(1), If(period = 2, p.AddDays(7), p.AddDays(1)))
            Loop
        Next
        WrGridFill(myform, heads, rows, If(groupType = 3, keys, Nothing), 1, heads.Count, True, "TOTAL", "G TOTAL")
        WrDwmFrom = cdt1.Date
        WrDwmTo = cdt2.Date
        If actAmtMode > 0 Then AddDwmActAmtColumn(myform, cn, rType, If(period = 2 Or period = 3, period, 1), codes, actAmtMode, groupType, codes2)
        FormatDwmGrandTotalRows(myform)
        cn.Close()
        WrShow(myform, constring, title, " [" & Choose(If(period = 2 Or period = 3, period, 1), "Daily", "Weekly", "Monthly") & ", " & Choose(If(rType = 1 Or rType = 2, rType, 3), "Sale", "Transferout", "Sale + Transferout") & "]", cdt1, cdt2, LoginOperator, letterformat)
    End Sub

    Private Function WrDayTables(ByVal rType As Integer) As List(Of String)
        Dim tabs As New List(Of String)
        If rType <> 2 Then tabs.Add("sale")
        If rType <> 1 Then tabs.Add("transferout")
        Return tabs
    End Function

    ''' <summary>The rest of a day report query on bill table t (joined in src): group fields, joins and the code filters.</summary>
    Private Function WrDaySelect(ByVal t As String, ByVal src As String, ByVal groupType As Integer, ByVal codes As String, ByVal codes2 As String, ByVal vals As List(Of Object)) As String
        Dim s As String = "party1.pname as sman, district.districtname, area.areaname from (((" & src & " left join party on party.pcode=" & t & ".pcode) left join party as party1 on party1.pcode=" & t & ".salespersonno) left join district on district.districtno=party.partydistrict) left join area on area.areano=district.areano where " & t & ".invdate between ? and ?"
        If groupType = 1 Then s = s & " and " & t & ".salespersonno in (" & WrInList(codes, vals) & ")"
        If groupType = 2 Or groupType = 3 Then s = s & " and party.partydistrict in (" & WrInList(codes, vals) & ")"
        If groupType = 3 Then s = s & " and district.areano in (" & WrInList(codes2, vals) & ")"
        Return s
    End Function

    Private Function WrDayStart(ByVal d As Date, ByVal period As Integer) As Date
        If period = 3 Then Return New Date(d.Year, d.Month, 1)
        Return d.Date
    End Function

    ''' <summary>Adds the rows of rs to amt under area|period start: kind B counts bills and sums gross per column, P sums profit.</summary>
    Private Sub WrDayAdd(ByVal rs As ADODB.Recordset, ByVal start As Date, ByVal period As Integer, ByVal groupType As Integer, ByVal kind As String, ByVal amt As Dictionary(Of String, Double), ByVal cols As List(Of String), ByVal rowKeys As List(Of String))
        Do While Not rs.EOF
            Dim d As Date = rs.Fields("invdate").Value
            Dim p As Date = If(period = 3, New Date(d.Year, d.Month, 1), If(period = 2, start.Date.AddDays(Int((d.Date - start.Date).TotalDays / 7) * 7), d.Date))
            Dim grp As String = If(groupType = 3, rs.Fields("areaname").Value & "", "")
            Dim col As String = Choose(Math.Max(groupType, 1), rs.Fields("sman").Value & "", rs.Fields("districtname").Value & "", rs.Fields("districtname").Value & "")
            Dim pk As String = grp & "|" & Format(p, "yyyyMMdd")
            Dim g As Double = WrNum(rs.Fields("gross").Value)
            If Not rowKeys.Contains(grp) Then rowKeys.Add(grp)
            If kind = "B" Then
                WrAddTo(amt, pk & "|N", 1)
                WrAddTo(amt, pk & "|B", g)
                If groupType > 0 Then
                    If Not cols.Contains(col) Then cols.Add(col)
                    WrAddTo(amt, pk & "|B" & col, g)
                End If
            Else
                WrAddTo(amt, pk & "|P", g - WrNum(rs.Fields("cost").Value))
            End If
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    Private Sub WrAddTo(ByVal map As Dictionary(Of String, Double), ByVal key As String, ByVal v As Double)
        If map.ContainsKey(key) Then map(key) = map(key) + v Else map(key) = v
    End Sub

    ''' <summary>
    ''' Collection [income] report: receipts (Dr [cash] To Party by voucher), parties credited by
    ''' journal (Dr To Party) and parties debited by journal (Cr To Party, as negative amounts) as
    ''' ticked (receipts when none is), kept by adjustment (1 adjusted, 2 un adjusted, 0 all) and,
    ''' for a salesman list, only those salesmen's, grouped by salesman with a total each.
    ''' </summary>
    Private Sub WrIncome(ByVal myform As Object, ByVal constring As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal byVoucher As Boolean, ByVal drJournal As Boolean, ByVal crJournal As Boolean, ByVal adjusted As Integer, ByVal salesmen As String, ByVal LoginOperator As Object, ByVal letterformat As Object)
        If Not (byVoucher Or drJournal Or crJournal) Then byVoucher = True
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim rows As New List(Of Object())
        Dim parts As New List(Of String())
        If byVoucher Then parts.Add({"RECEIPT", "money", "moneydetail", "cramount", "1"})
        If drJournal Then parts.Add({"DR JOURNAL", "journal", "journaldetail", "cramount", "1"})
        If crJournal Then parts.Add({"CR JOURNAL", "journal", "journaldetail", "dramount", "-1"})
        For Each p As String() In parts
            Dim vals As New List(Of Object) From {cdt1, cdt2}
            Dim sql As String = "select " & p(2) & ".mno, " & p(2) & ".mdate, party.pname, " & p(2) & "." & p(3) & " as amt, " & p(2) & ".paid, party1.pname as sman from ((" & p(2) & " left join " & p(1) & " on " & p(1) & ".mno=" & p(2) & ".mno) left join party on party.pcode=" & p(2) & ".pcode) left join party as party1 on party1.pcode=" & p(1) & ".salespersonno where " & p(2) & ".mdate between ? and ? and " & p(2) & "." & p(3) & "<>0"
            If adjusted = 1 Then sql = sql & " and " & p(2) & ".paid<>0"
            If adjusted = 2 Then sql = sql & " and " & p(2) & "." & p(3) & "-" & p(2) & ".paid<>0"
            sql = sql & WrInValues(p(1) & ".salespersonno", WrCodes(salesmen), vals)
            Dim rs As ADODB.Recordset = WrOpen(cn, sql, vals)
            Do While Not rs.EOF
                Dim a As Double = WrNum(rs.Fields("amt").Value), pd As Double = WrNum(rs.Fields("paid").Value)
                rows.Add(New Object() {rs.Fields("mno").Value & "", rs.Fields("mdate").Value, rs.Fields("pname").Value & "", Val(p(4)) * a, If(pd = 0, 0.0, Val(p(4)) * pd), If(a = pd, 0.0, Val(p(4)) * (a - pd)), p(0), rs.Fields("sman").Value & ""})
                rs.MoveNext()
            Loop
            rs.Close()
        Next
        cn.Close()
        Dim grouped As Boolean = WrCodes(salesmen).Count > 0
        Dim sorted As List(Of Object()) = rows.OrderBy(Function(x) If(grouped, x(7), "")).ThenBy(Function(x) CDate(x(1))).ThenBy(Function(x) x(0)).ToList()
        WrGridFill(myform, New List(Of String) From {"NO", "DATE", "PARTY", "AMOUNT", "ADJUSTED", "UN ADJUSTED", "TYPE", "SALES MAN"}, sorted, If(grouped, sorted.Select(Function(x) CStr(x(7))).ToList(), Nothing), 3, 6, grouped, "Total", "Total")
        WrShow(myform, constring, "Collection [Income] Report", If(adjusted = 1, " [Adjusted]", If(adjusted = 2, " [Un Adjusted]", "")), cdt1, cdt2, LoginOperator, letterformat)
    End Sub

    ''' <summary>Values of a list such as "'A','B'" or "7,8" (quotes dropped) for WrInValues.</summary>
    Private Function WrSplitList(ByVal list As String) As List(Of String)
        Dim l As New List(Of String)
        For Each c As String In Split(list & "", ",")
            c = Trim(c)
            If Left(c, 1) = "'" And Right(c, 1) = "'" And Len(c) >= 2 Then c = Replace(Mid(c, 2, Len(c) - 2), "''", "'")
            If c <> "" Then l.Add(c)
        Next
        Return l
    End Function

    ''' <summary>" and field in (?, ...)" for the items, their values added to vals; "" for no items.</summary>
    Private Function WrInValues(ByVal field As String, ByVal items As List(Of String), ByVal vals As List(Of Object)) As String
        If items.Count = 0 Then Return ""
        For Each v As String In items
            vals.Add(v)
        Next
        Return " and " & field & " in (" & String.Join(", ", items.Select(Function(x) "?")) & ")"
    End Function

    ''' <summary>
    ''' Sale of product groups to parties (entry as_GroupPartyWiseSaleReport_240911): the groups of
    ''' groups, parties of parties and bill series of series (quoted lists), from sale ("1"), transfer
    ''' out ("2") or both ("1:2"), a product column for showProduct, grouped by party (byParty) or by
    ''' product group with a total each.
    ''' </summary>
    Private Sub WrGroupPartySale(ByVal myform As Object, ByVal constring As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal groups As String, ByVal parties As String, ByVal series As String, ByVal kinds As String, ByVal byParty As Boolean, ByVal showProduct As Boolean, ByVal LoginOperator As Object)
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim sums As New SortedDictionary(Of String, Double())
        For Each t As String In WrDayTables(If(kinds = "1", 1, If(kinds = "2", 2, 3)))
            Dim d As String = t & "detail"
            Dim vals As New List(Of Object) From {cdt1, cdt2}
            Dim sql As String = "select party.pname as party, product.groupname, product.pname as product, " & d & ".quantity, " & d & ".freequantity, " & d & ".amount from ((" & d & " inner join " & t & " on " & t & ".invno=" & d & ".invno) left join party on party.pcode=" & t & ".pcode) left join product on product.pno1=" & d & ".pno1 where " & t & ".invdate between ? and ?" &
                WrInValues("product.groupname", WrSplitList(groups), vals) & WrInValues(t & ".pcode", WrSplitList(parties), vals) & WrInValues(t & ".seriesname", WrSplitList(series), vals)
            Dim rs As ADODB.Recordset = WrOpen(cn, sql, vals)
            Do While Not rs.EOF
                Dim a As String = rs.Fields("party").Value & "", g As String = rs.Fields("groupname").Value & ""
                Dim key As String = If(byParty, a & vbTab & g, g & vbTab & a) & vbTab & If(showProduct, rs.Fields("product").Value & "", "")
                If Not sums.ContainsKey(key) Then sums(key) = New Double(2) {}
                sums(key)(0) += WrNum(rs.Fields("quantity").Value)
                sums(key)(1) += WrNum(rs.Fields("freequantity").Value)
                sums(key)(2) += WrNum(rs.Fields("amount").Value)
                rs.MoveNext()
            Loop
            rs.Close()
        Next
        cn.Close()
        Dim heads As New List(Of String) From {If(byParty, "PARTY", "PRODUCT GROUP"), If(byParty, "PRODUCT GROUP", "PARTY")}
        If showProduct Then heads.Add("PRODUCT")
        heads.AddRange({"QTY", "FREE", "AMOUNT"})
        Dim rows As New List(Of Object())
        Dim keys As New List(Of String)
        For Each kv In sums
            Dim k() As String = Split(kv.Key, vbTab)
            Dim row As New List(Of Object) From {k(0), k(1)}
            If showProduct Then row.Add(k(2))
            row.AddRange({kv.Value(0), kv.Value(1), kv.Value(2)})
            rows.Add(row.ToArray())
            keys.Add(k(0))
        Next
        WrGridFill(myform, heads, rows, keys, heads.Count - 3, heads.Count, False, "Total", "G Total")
        WrShow(myform, constring, "Sale Report Party Group Wise", If(byParty, " [Party Wise]", " [Group Wise]"), cdt1, cdt2, LoginOperator, 0)
    End Sub

    ''' <summary>
    ''' Bill wise payment detail: the bills of sale (billType 1), transfer out (2) or both of the
    ''' parties named in partyList ("Party = 'A' Or Party = 'B'"), a row per receipt adjusted to
    ''' each; byWhat 2 / 3 orders and groups the parties by HQtr / area; withOpening adds each
    ''' party's balance before cdt1; dueOnly keeps the bills not fully paid.
    ''' </summary>
    Private Sub WrBillPayments(ByVal myform As Object, ByVal constring As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal billType As Integer, ByVal byWhat As Integer, ByVal partyList As String, ByVal withOpening As Boolean, ByVal LoginOperator As Object, ByVal letterformat As Object, ByVal dueOnly As Boolean)
        Dim names As New List(Of String)
        For Each part As String In Split(partyList & "", " Or ")
            If InStr(part, "=") > 0 Then names.AddRange(WrSplitList(Trim(Mid(part, InStr(part, "=") + 1))))
        Next
        Dim by As Integer = If(byWhat = 2 Or byWhat = 3, byWhat, 1)
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim bills As New List(Of Object())
        For Each t As String In WrDayTables(billType)
            Dim vals As New List(Of Object) From {cdt1, cdt2}
            Dim rs As ADODB.Recordset = WrOpen(cn, "select " & t & ".invno, " & t & ".invdate, " & t & ".gross, " & t & ".paid, party.pcode, party.pname, district.districtname, area.areaname from ((" & t & " left join party on party.pcode=" & t & ".pcode) left join district on district.districtno=party.partydistrict) left join area on area.areano=district.areano where " & t & ".invdate between ? and ?" & WrInValues("party.pname", names, vals) & If(dueOnly, " and " & t & ".gross-" & t & ".paid>0", ""), vals)
            Do While Not rs.EOF
                bills.Add(New Object() {Choose(by, "", rs.Fields("districtname").Value & " : ", rs.Fields("areaname").Value & " : ") & rs.Fields("pname").Value, rs.Fields("invno").Value & "", rs.Fields("invdate").Value, WrNum(rs.Fields("gross").Value), WrNum(rs.Fields("paid").Value), rs.Fields("pcode").Value})
                rs.MoveNext()
            Loop
            rs.Close()
        Next
        Dim rows As New List(Of Object())
        Dim keys As New List(Of String)
        Dim lastParty As String = Nothing
        For Each b As Object() In bills.OrderBy(Function(x) CStr(x(0))).ThenBy(Function(x) CDate(x(2)))
            If withOpening And b(0) <> lastParty Then
                rows.Add(New Object() {"OPENING", Nothing, WrNum(ReturnBalance(b(5), cdt1.AddDays(-1), constring)), 0.0, Nothing, Nothing, Nothing, Nothing})
                keys.Add(b(0))
            End If
            lastParty = b(0)
            Dim row As Object() = {b(1), b(2), b(3), b(4), b(3) - b(4), Nothing, Nothing, Nothing}
            Dim rs As ADODB.Recordset = WrOpen(cn, "select adjustvalue.fromno, [money].mdate, adjustvalue.amount from adjustvalue left join [money] on [money].mno=adjustvalue.fromno where adjustvalue.type=15 and adjustvalue.tono=? order by adjustvalue.orderby", New List(Of Object) From {CStr(b(1))})
            Do While Not rs.EOF
                row(5) = WrNum(rs.Fields("amount").Value)
                row(6) = rs.Fields("fromno").Value & ""
                row(7) = rs.Fields("mdate").Value
                rows.Add(row)
                keys.Add(b(0))
                row = New Object() {Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing}
                rs.MoveNext()
            Loop
            rs.Close()
            If row(0) IsNot Nothing Then
                rows.Add(row)
                keys.Add(b(0))
            End If
        Next
        cn.Close()
        WrGridFill(myform, New List(Of String) From {"INV NO", "INV DATE", "BILL AMT", "PAID", "BALANCE", "RECEIVED", "RECEIPT NO", "RECEIPT DATE"}, rows, keys, 2, 6, True, "Total", "G Total")
        WrShow(myform, constring, "Bill Wise Payment Detail", Choose(by, " [Party Wise]", " [HQtr Wise]", " [Area Wise]") & If(dueOnly, " [Due Invoices]", ""), cdt1, cdt2, LoginOperator, letterformat)
    End Sub

    ''' <summary>The tax accounts (accounttype 20) of a list such as "0,101,205"; none when it names them all.</summary>
    Private Function WrTaxAccounts(ByVal constring As String, ByVal list As Object) As List(Of String)
        Dim codes As List(Of String) = WrCodes(list)
        Dim all As Boolean = True
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim rs As ADODB.Recordset = WrOpen(cn, "select pcode from party where accounttype=20", New List(Of Object))
        Do While Not rs.EOF
            If Not codes.Contains(rs.Fields("pcode").Value & "") Then all = False
            rs.MoveNext()
        Loop
        rs.Close()
        cn.Close()
        Return If(all, New List(Of String), codes)
    End Function

    ''' <summary>" and taxCol in (the tax plans posting to those accounts)", their codes added to vals; "" for none.</summary>
    Private Function WrTaxIn(ByVal taxCol As String, ByVal accounts As List(Of String), ByVal vals As List(Of Object)) As String
        If accounts.Count = 0 Then Return ""
        Return " and " & taxCol & " in (select taxname from taxplan where 1=1" & WrInValues("account", accounts, vals) & ")"
    End Function

    ''' <summary>True for True, "True" or a number other than 0 (the callers pass flags in all three forms).</summary>
    Private Function WrFlag(ByVal o As Object) As Boolean
        Return UCase(Trim(o & "")) = "TRUE" OrElse Val(o & "") <> 0
    End Function

    ''' <summary>The codes of a list such as "0,5,6", leaving out the 0 the entries start their lists with.</summary>
    Private Function WrCodes(ByVal list As Object) As List(Of String)
        Dim l As List(Of String) = WrSplitList(list & "")
        l.RemoveAll(Function(x) x = "0")
        Return l
    End Function

    ''' <summary>
    ''' Bill copy by product: each line of the sale (kind 1), transfer out (2) or both bills of the
    ''' parties, product companies and bill series given (none given: all), with sales returns as
    ''' negative lines when withReturns. repeatHead writes bill no, date and party on every line (else
    ''' on the first); billTotals closes each bill with a Bill Total row; taxDetail adds tax % and tax;
    ''' showGodown the godown; dateFmt formats the dates; byParty orders by party with a Party Total each;
    ''' taxAccounts keeps the lines whose tax plan (taxper / taxtype) posts to one of those tax accounts.
    ''' </summary>
    Private Sub WrBillCopy(ByVal myform As Object, ByVal constring As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal kind As Integer, ByVal parties As List(Of String), ByVal companies As List(Of String), ByVal series As List(Of String), ByVal withReturns As Boolean, ByVal repeatHead As Boolean, ByVal billTotals As Boolean, ByVal taxDetail As Boolean, ByVal showGodown As Boolean, ByVal dateFmt As String, ByVal title As String, ByVal LoginOperator As Object, ByVal letterformat As Object, Optional ByVal byParty As Boolean = False, Optional ByVal taxAccounts As List(Of String) = Nothing)
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim lines As New List(Of Object())
        Dim srcs As New List(Of String())
        For Each t As String In WrDayTables(kind)
            srcs.Add({t, t & "detail", "invno", "invdate", "quantity", "freequantity", "taxper", "tax", t & ".seriesname", UCase(t)})
        Next
        If withReturns Then srcs.Add({"credit", "creditdetail", "creditno", "creditdate", "quantity", "quantityfree", "taxtype", "taxamount", "credit.seriesname", "RETURN"})
        For Each s As String() In srcs
            Dim t As String = s(0), d As String = s(1)
            Dim vals As New List(Of Object) From {cdt1, cdt2}
            Dim rs As ADODB.Recordset = WrOpen(cn, "select " & t & "." & s(2) & " as no, " & t & "." & s(3) & " as dt, party.pname as party, product.pname as product, " & d & ".batchno, " & d & "." & s(4) & " as q, " & d & "." & s(5) & " as fq, " & d & ".amount, " & d & "." & s(6) & " as tp, " & d & "." & s(7) & " as tx, " & d & ".godownname from ((" & d & " inner join " & t & " on " & t & "." & s(2) & "=" & d & "." & s(2) & ") left join party on party.pcode=" & t & ".pcode) left join product on product.pno1=" & d & ".pno1 where " & t & "." & s(3) & " between ? and ?" &
                WrInValues(t & ".pcode", parties, vals) & WrInValues("product.company", companies, vals) & WrInValues(s(8), series, vals) & WrTaxIn(d & "." & s(6), If(taxAccounts, New List(Of String)), vals), vals)
            Dim sign As Double = If(s(9) = "RETURN", -1, 1)
            Do While Not rs.EOF
                lines.Add(New Object() {rs.Fields("no").Value & "", rs.Fields("dt").Value, rs.Fields("party").Value & "", rs.Fields("product").Value & "", rs.Fields("batchno").Value & "", sign * WrNum(rs.Fields("q").Value), sign * WrNum(rs.Fields("fq").Value), sign * WrNum(rs.Fields("amount").Value), Val(rs.Fields("tp").Value & ""), sign * WrNum(rs.Fields("tx").Value), rs.Fields("godownname").Value & "", s(9)})
                rs.MoveNext()
            Loop
            rs.Close()
        Next
        cn.Close()
        Dim heads As New List(Of String) From {"INV NO", "INV DATE", "PARTY", "PRODUCT", "BATCH", "QTY", "FREE", "AMOUNT"}
        If taxDetail Then heads.Add("TAX")
        Dim sumTo As Integer = heads.Count
        If taxDetail Then heads.Add("TAX %")
        If showGodown Then heads.Add("GODOWN")
        heads.Add("TYPE")
        Dim rows As New List(Of Object())
        Dim keys As New List(Of String)
        Dim last As String = Nothing
        For Each l As Object() In lines.OrderBy(Function(x) If(byParty, CStr(x(2)), "")).ThenBy(Function(x) CDate(x(1))).ThenBy(Function(x) CStr(x(11))).ThenBy(Function(x) CStr(x(0)))
            Dim key As String = l(11) & " " & l(0)
            Dim first As Boolean = key <> last
            last = key
            Dim row As New List(Of Object) From {If(first Or repeatHead, l(0), ""), If(first Or repeatHead, Format(l(1), dateFmt), ""), If(first Or repeatHead, l(2), ""), l(3), l(4), l(5), l(6), l(7)}
            If taxDetail Then row.AddRange({l(9), l(8)})
            If showGodown Then row.Add(l(10))
            row.Add(l(11))
            rows.Add(row.ToArray())
            keys.Add(If(byParty, CStr(l(2)), key))
        Next
        WrGridFill(myform, heads, rows, If(billTotals Or byParty, keys, Nothing), 5, sumTo, False, If(byParty, "Party Total", "Bill Total"), "Total")
        WrShow(myform, constring, title, Choose(If(kind = 1 Or kind = 2, kind, 3), " [Sale]", " [Transferout]", ""), cdt1, cdt2, LoginOperator, letterformat)
    End Sub

    ''' <summary>
    ''' Runs sql with vals and writes its rows under its field names; columns from sumFrom on (to
    ''' sumTo - 1 when given) are totalled, and a change of the value in groupCol (-1: none) closes a group with its total.
    ''' </summary>
    Private Sub WrQueryFill(ByVal myform As Object, ByVal constring As String, ByVal sql As String, ByVal vals As List(Of Object), ByVal sumFrom As Integer, ByVal groupCol As Integer, ByVal title As String, ByVal legend As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal LoginOperator As Object, ByVal letterformat As Object, Optional ByVal sumTo As Integer = -1)
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim rs As ADODB.Recordset = WrOpen(cn, sql, vals)
        Dim heads As New List(Of String)
        For c As Integer = 0 To rs.Fields.Count - 1
            heads.Add(rs.Fields(c).Name)
        Next
        Dim rows As New List(Of Object())
        Dim keys As New List(Of String)
        Do While Not rs.EOF
            Dim row(heads.Count - 1) As Object
            For c As Integer = 0 To heads.Count - 1
                row(c) = If(c >= sumFrom And (sumTo < 0 Or c < sumTo), CObj(WrNum(rs.Fields(c).Value)), rs.Fields(c).Value)
            Next
            rows.Add(row)
            If groupCol >= 0 Then keys.Add(rs.Fields(groupCol).Value & "")
            rs.MoveNext()
        Loop
        rs.Close()
        cn.Close()
        WrGridFill(myform, heads, rows, If(groupCol >= 0, keys, Nothing), sumFrom, If(sumTo < 0, heads.Count, sumTo), False, "Total", "Total")
        WrShow(myform, constring, title, legend, cdt1, cdt2, LoginOperator, letterformat)
    End Sub

    ''' <summary>
    ''' Order lines of orderin (sale orders) or companyorder (purchase orders) of the parties,
    ''' products and product groups given (none: all), only those not fully released when
    ''' pendingOnly, grouped by product group (groupBy 0), party (1), product (2) or not at all (-1); salesmen and
    ''' hqtrs (codes) keep the orders of those salesmen and of parties of those HQtrs.
    ''' </summary>
    Private Sub WrOrders(ByVal myform As Object, ByVal constring As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal t As String, ByVal groupBy As Integer, ByVal pendingOnly As Boolean, ByVal parties As List(Of String), ByVal products As List(Of String), ByVal groups As List(Of String), ByVal title As String, ByVal LoginOperator As Object, ByVal letterformat As Object, Optional ByVal salesmen As List(Of String) = Nothing, Optional ByVal hqtrs As List(Of String) = Nothing)
        Dim d As String = t & "detail"
        Dim vals As New List(Of Object) From {cdt1, cdt2}
        Dim first As String = If(groupBy = 0, "product.groupname as [Group], ", If(groupBy = 1, "party.pname as [Group], ", If(groupBy = 2, "product.pname as [Group], ", "")))
        Dim sql As String = "select " & first & t & ".sno as [Order No], " & t & ".[date] as [Date], party.pname as [Party], product.pname as [Product], " & d & ".quantity as [Qty], " & d & ".releaseqty as [Released], " & d & ".quantity-" & d & ".releaseqty as [Pending], " & d & ".amount as [Amount] from ((" & t & " inner join " & d & " on " & t & ".sno=" & d & ".sno) left join party on " & t & ".pcode=party.pcode) left join product on " & d & ".pno1=product.pno1 where " & t & ".[date] between ? and ?" &
            WrInValues(t & ".pcode", parties, vals) & WrInValues(d & ".pno1", products, vals) & WrInValues("product.groupname", groups, vals) & WrInValues(t & ".salespersonno", If(salesmen, New List(Of String)), vals) & WrInValues("party.partydistrict", If(hqtrs, New List(Of String)), vals) & If(pendingOnly, " and " & d & ".quantity-" & d & ".releaseqty>0", "") &
            " order by " & If(first = "", "", "1, ") & t & ".[date], " & t & ".sno"
        Dim off As Integer = If(first = "", 0, 1)
        WrQueryFill(myform, constring, sql, vals, 4 + off, If(first = "", -1, 0), title, If(pendingOnly, " [Pending]", ""), cdt1, cdt2, LoginOperator, letterformat)
    End Sub

    ''' <summary>
    ''' Purchase product wise: quantity, free and amount per product of purchase (kind 1), transfer
    ''' in (2) or both, of the product companies given, per company when byCompany.
    ''' </summary>
    Private Sub WrPurchaseProducts(ByVal myform As Object, ByVal constring As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal kind As Integer, ByVal companies As List(Of String), ByVal byCompany As Boolean, ByVal LoginOperator As Object, ByVal letterformat As Object)
        Dim vals As New List(Of Object)
        Dim parts As New List(Of String)
        For Each t As String In {"purchase", "transferin"}
            If (t = "purchase" And kind = 2) Or (t = "transferin" And kind = 1) Then Continue For
            vals.AddRange({cdt1, cdt2})
            parts.Add("select company.pname as cname, product.pname as pname, " & t & "detail.qtybilled as q, " & t & "detail.qtyfree as f, " & t & "detail.total as a from ((" & t & "detail inner join " & t & " on " & t & ".sno=" & t & "detail.sno) left join product on product.pno1=" & t & "detail.pno1) left join party as company on company.pcode=product.company where " & t & ".invdate between ? and ?" & WrInValues("product.company", companies, vals))
        Next
        Dim sql As String = "select " & If(byCompany, "x.cname as [Company], ", "") & "x.pname as [Product], sum(x.q) as [Qty], sum(x.f) as [Free], sum(x.a) as [Amount] from (" & String.Join(" union all ", parts) & ") as x group by " & If(byCompany, "x.cname, ", "") & "x.pname order by " & If(byCompany, "x.cname, ", "") & "x.pname"
        WrQueryFill(myform, constring, sql, vals, If(byCompany, 2, 1), If(byCompany, 0, -1), "Purchase Report Product Wise", Choose(If(kind = 1 Or kind = 2, kind, 3), " [Purchase]", " [Transfer In]", ""), cdt1, cdt2, LoginOperator, letterformat)
    End Sub

    ''' <summary>
    ''' Sale bills of sale (kind 1), transfer out (2) or both grouped by the party's state, of the
    ''' state numbers given (none: all); withParty adds address, DL no, GST no and mobile.
    ''' </summary>
    Private Sub WrStateBills(ByVal myform As Object, ByVal constring As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal kind As Integer, ByVal states As List(Of String), ByVal withParty As Boolean, ByVal LoginOperator As Object)
        Dim vals As New List(Of Object)
        Dim parts As New List(Of String)
        For Each t As String In WrDayTables(kind)
            vals.AddRange({cdt1, cdt2})
            parts.Add("select party.state as [State], " & t & ".invno as [Inv No], " & t & ".invdate as [Inv Date], party.pname as [Party], party.address1 as [Address], party.dlno as [DL No], party.bstno as [GST No], party.phone1 as [Mobile], " & t & ".total as [Amount], " & t & ".prodwisetax as [Tax], " & t & ".gross as [Gross] from " & t & " left join party on party.pcode=" & t & ".pcode where " & t & ".invdate between ? and ?" &
                If(states.Count = 0, "", " and party.state in (select statename from [state] where 1=1" & WrInValues("stateno", states, vals) & ")"))
        Next
        Dim sql As String = String.Join(" union all ", parts) & " order by 1, 3, 2"
        If Not withParty Then sql = "select x.[State], x.[Inv No], x.[Inv Date], x.[Party], x.[Amount], x.[Tax], x.[Gross] from (" & String.Join(" union all ", parts) & ") as x order by 1, 3, 2"
        WrQueryFill(myform, constring, sql, vals, If(withParty, 8, 4), 0, "Sale Report State Wise Bill Wise", Choose(If(kind = 1 Or kind = 2, kind, 3), " [Sale]", " [Transferout]", ""), cdt1, cdt2, LoginOperator, 0)
    End Sub

    ''' <summary>
    ''' Sales / credit register: the bills of sale (kind 1), transfer out (2) or both whose number
    ''' starts with one of the series prefixes of likeList ("INVNO LIKE 'A%' OR ..."; none: all),
    ''' then the credit notes of the period as negative amounts.
    ''' </summary>
    Private Sub WrSalesCreditRegister(ByVal myform As Object, ByVal constring As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal kind As Integer, ByVal likeList As String, ByVal LoginOperator As Object)
        Dim prefixes As New List(Of String)
        For Each part As String In Split(likeList & "", " OR ")
            If InStr(part, "'") > 0 Then prefixes.AddRange(WrSplitList(Trim(Mid(part, InStr(part, "'")))))
        Next
        Dim vals As New List(Of Object)
        Dim parts As New List(Of String)
        For Each t As String In WrDayTables(kind)
            vals.AddRange({cdt1, cdt2})
            Dim f As String = ""
            For Each p As String In prefixes
                f = f & If(f = "", "", " or ") & t & ".invno like ?"
                vals.Add(p)
            Next
            parts.Add("select '" & UCase(t) & "' as [Type], " & t & ".invno as [No], " & t & ".invdate as [Date], party.pname as [Party], " & t & ".total as [Amount], " & t & ".prodwisetax as [Tax], " & t & ".gross as [Gross] from " & t & " left join party on party.pcode=" & t & ".pcode where " & t & ".invdate between ? and ?" & If(f = "", "", " and (" & f & ")"))
        Next
        vals.AddRange({cdt1, cdt2})
        parts.Add("select 'CREDIT' as [Type], credit.creditno, credit.creditdate, party.pname, 0-credit.amount, 0-credit.prodtax, 0-credit.gross from credit left join party on party.pcode=credit.pcode where credit.creditdate between ? and ?")
        WrQueryFill(myform, constring, String.Join(" union all ", parts) & " order by 1 desc, 3, 2", vals, 4, 0, "Sales / Credit Register", "", cdt1, cdt2, LoginOperator, 0)
    End Sub

    ''' <summary>
    ''' Credit notes party wise, date wise: the lines of the parties named (none: all), of the
    ''' credit series and kinds (E expiry, B breakage, P price difference, F sales return) given.
    ''' </summary>
    Private Sub WrCreditParty(ByVal myform As Object, ByVal constring As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal parties As List(Of String), ByVal series As List(Of String), ByVal kinds As List(Of String), ByVal LoginOperator As Object, ByVal letterformat As Object)
        Dim vals As New List(Of Object) From {cdt1, cdt2}
        Dim sql As String = "select party.pname as [Party], credit.creditno as [Credit No], credit.creditdate as [Date], product.pname as [Product], creditdetail.status as [Kind], creditdetail.quantity as [Qty], creditdetail.quantityfree as [Free], creditdetail.amount as [Amount] from ((credit inner join creditdetail on credit.creditno=creditdetail.creditno) left join party on party.pcode=credit.pcode) left join product on product.pno1=creditdetail.pno1 where credit.creditdate between ? and ?" &
            WrInValues("party.pname", parties, vals) & WrInValues("credit.seriesname", series, vals) & WrInValues("creditdetail.status", kinds, vals) & " order by party.pname, credit.creditdate, credit.creditno"
        WrQueryFill(myform, constring, sql, vals, 5, 0, "Credit Note Party Wise Date Wise Report", "", cdt1, cdt2, LoginOperator, letterformat)
    End Sub

    ''' <summary>
    ''' Sale bills of the HQtrs given (district codes; none: all) from sale (kind 1), transfer out
    ''' (2) or both, grouped by HQtr with a total each.
    ''' </summary>
    Private Sub WrInvoiceHead(ByVal myform As Object, ByVal constring As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal kind As Integer, ByVal hqtrs As List(Of String), ByVal legend As String, ByVal LoginOperator As Object, ByVal letterformat As Object)
        Dim vals As New List(Of Object)
        Dim parts As New List(Of String)
        For Each t As String In WrDayTables(If(kind = 1 Or kind = 2, kind, 3))
            vals.AddRange({cdt1, cdt2})
            parts.Add("select district.districtname as [HQtr], " & t & ".invno as [Inv No], " & t & ".invdate as [Inv Date], party.pname as [Party], " & t & ".total as [Amount], " & t & ".prodwisediscount as [Disc], " & t & ".prodwisetax as [Tax], " & t & ".gross as [Gross], " & t & ".paid as [Paid], " & t & ".gross-" & t & ".paid as [Balance] from (" & t & " left join party on party.pcode=" & t & ".pcode) left join district on district.districtno=party.partydistrict where " & t & ".invdate between ? and ?" & WrInValues("party.partydistrict", hqtrs, vals))
        Next
        WrQueryFill(myform, constring, String.Join(" union all ", parts) & " order by 1, 3, 2", vals, 4, 0, "Sale Report, All By Invoice HQtr", If(legend = "", "", " " & legend), cdt1, cdt2, LoginOperator, letterformat)
    End Sub

    ''' <summary>
    ''' Daily product report: per product (and batch when batchWise) of the product groups given,
    ''' the quantity sold (sale kind 1, transfer out 2, both 3) on each date, the total and its value
    ''' at the rate chosen (1 purchase, 2 sale, 3 trade, 4 inst, 5 the bill's net rate, 6 MRP).
    ''' Sorted by name or by product no (sortByNo); only sold products unless allProducts; only dates
    ''' with sales unless allDates; dates as day or day/month.
    ''' </summary>
    Private Sub WrDailyProducts(ByVal myform As Object, ByVal constring As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal kind As Integer, ByVal groups As List(Of String), ByVal sortByNo As Boolean, ByVal rateflag As Integer, ByVal batchWise As Boolean, ByVal allProducts As Boolean, ByVal allDates As Boolean, ByVal dayOnly As Boolean, ByVal LoginOperator As Object)
        Dim rateCol As String = Choose(If(rateflag >= 1 And rateflag <= 6, rateflag, 1), "product.purchaserate", "product.salerate", "product.traderate", "product.instrate", "{d}.netrate", "product.mrp")
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim qty As New Dictionary(Of String, Double)
        Dim prods As New SortedDictionary(Of String, Object())
        Dim dates As New SortedSet(Of Date)
        If allDates Then
            Dim dd As Date = cdt1.Date
            Do While dd <= cdt2.Date
                dates.Add(dd)
                dd = dd.AddDays(1)
            Loop
        End If
        For Each t As String In WrDayTables(If(kind = 1 Or kind = 2, kind, 3))
            Dim d As String = t & "detail"
            Dim vals As New List(Of Object) From {cdt1, cdt2}
            Dim rs As ADODB.Recordset = WrOpen(cn, "select product.pname, product.pno, " & d & ".batchno, " & t & ".invdate, " & d & ".quantity, " & d & ".quantity*" & Replace(rateCol, "{d}", d) & " as val from (" & d & " inner join " & t & " on " & t & ".invno=" & d & ".invno) left join product on product.pno1=" & d & ".pno1 where " & t & ".invdate between ? and ?" & WrInValues("product.groupname", groups, vals), vals)
            Do While Not rs.EOF
                Dim key As String = If(sortByNo, rs.Fields("pno").Value & "", "") & vbTab & rs.Fields("pname").Value & vbTab & If(batchWise, rs.Fields("batchno").Value & "", "")
                Dim dt As Date = CDate(rs.Fields("invdate").Value).Date
                dates.Add(dt)
                If Not prods.ContainsKey(key) Then prods(key) = New Object() {0.0, 0.0}
                prods(key)(0) += WrNum(rs.Fields("quantity").Value)
                prods(key)(1) += WrNum(rs.Fields("val").Value)
                WrAddTo(qty, key & vbTab & Format(dt, "yyyyMMdd"), WrNum(rs.Fields("quantity").Value))
                rs.MoveNext()
            Loop
            rs.Close()
        Next
        If allProducts Then
            Dim vals As New List(Of Object)
            Dim rs As ADODB.Recordset = WrOpen(cn, "select pname, pno from product where 1=1" & WrInValues("groupname", groups, vals), vals)
            Do While Not rs.EOF
                Dim key As String = If(sortByNo, rs.Fields("pno").Value & "", "") & vbTab & rs.Fields("pname").Value & vbTab
                If Not prods.Keys.Any(Function(k) k.StartsWith(key)) Then prods(key) = New Object() {0.0, 0.0}
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        cn.Close()
        Dim heads As New List(Of String) From {"PRODUCT"}
        If batchWise Then heads.Add("BATCH")
        Dim sumFrom As Integer = heads.Count
        For Each dt As Date In dates
            heads.Add(Format(dt, If(dayOnly, "dd", "dd/MM")))
        Next
        heads.AddRange({"TOTAL QTY", "VALUE"})
        Dim rows As New List(Of Object())
        For Each kv In prods
            Dim k() As String = Split(kv.Key, vbTab)
            Dim row As New List(Of Object) From {k(1)}
            If batchWise Then row.Add(k(2))
            For Each dt As Date In dates
                row.Add(If(qty.ContainsKey(kv.Key & vbTab & Format(dt, "yyyyMMdd")), qty(kv.Key & vbTab & Format(dt, "yyyyMMdd")), 0.0))
            Next
            row.AddRange(kv.Value)
            rows.Add(row.ToArray())
        Next
        WrGridFill(myform, heads, rows, Nothing, sumFrom, heads.Count, False, "", "Total")
        WrShow(myform, constring, "Daily Product Report", Choose(If(kind = 1 Or kind = 2, kind, 3), " [Sale]", " [Transferout]", ""), cdt1, cdt2, LoginOperator, 0)
    End Sub

    ''' <summary>
    ''' Company wise, group wise product sale of sale (kind 1), transfer out (2) or both to the
    ''' parties given (none: all), with a total per company; withCommission adds the commission at
    ''' each product's commission %.
    ''' </summary>
    Private Sub WrCompGroupProducts(ByVal myform As Object, ByVal constring As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal kind As Integer, ByVal parties As List(Of String), ByVal withCommission As Boolean, ByVal title As String, ByVal LoginOperator As Object, ByVal letterformat As Object)
        Dim vals As New List(Of Object)
        Dim parts As New List(Of String)
        For Each t As String In WrDayTables(If(kind = 1 Or kind = 2, kind, 3))
            Dim d As String = t & "detail"
            vals.AddRange({cdt1, cdt2})
            parts.Add("select company.pname as c, product.groupname as g, product.pname as p, " & d & ".quantity as q, " & d & ".freequantity as f, " & d & ".amount as a, product.commission as cm from ((" & d & " inner join " & t & " on " & t & ".invno=" & d & ".invno) left join product on product.pno1=" & d & ".pno1) left join party as company on company.pcode=product.company where " & t & ".invdate between ? and ?" & WrInValues(t & ".pcode", parties, vals))
        Next
        Dim sql As String = "select x.c as [Company], x.g as [Group], x.p as [Product], sum(x.q) as [Qty], sum(x.f) as [Free], sum(x.a) as [Amount]" & If(withCommission, ", sum(x.a*x.cm/100) as [Commission]", "") & " from (" & String.Join(" union all ", parts) & ") as x group by x.c, x.g, x.p order by x.c, x.g, x.p"
        WrQueryFill(myform, constring, sql, vals, 3, 0, title, Choose(If(kind = 1 Or kind = 2, kind, 3), " [Distribution]", " [Transferout]", ""), cdt1, cdt2, LoginOperator, letterformat)
    End Sub

    ''' <summary>
    ''' Inter / intra state register: bills out (natureType 2: sale, transfer out, debit notes) or in
    ''' (1: purchase, transfer in, credit notes), the kinds of the bits of frmSelect (4 first, 2
    ''' second, 1 third); rType 1 interstate (party's state code not the company's), 2 intrastate,
    ''' else both; icParty 1 parties with a GST no, 2 without; ratio above 0 keeps bills over it
    ''' (advFilter 1) or up to it (2); taxAccounts keeps the bills with a line of those tax accounts.
    ''' A total per kind.
    ''' </summary>
    Private Sub WrInterstate(ByVal myform As Object, ByVal constring As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal frmSelect As Integer, ByVal natureType As Integer, ByVal rType As Integer, ByVal icParty As Integer, ByVal advFilter As Integer, ByVal ratio As Double, ByVal LoginOperator As Object, ByVal taxAccounts As List(Of String))
        Dim srcs()() As String
        If natureType = 1 Then
            srcs = {New String() {"PURCHASE", "purchase", "invno", "invdate", "total", "prodtax", "gross", "purchasedetail", "sno", "taxper"}, New String() {"TRANSFERIN", "transferin", "invno", "invdate", "total", "prodtax", "gross", "transferindetail", "sno", "taxper"}, New String() {"CREDIT", "credit", "creditno", "creditdate", "amount", "prodtax", "gross", "creditdetail", "creditno", "taxtype"}}
        Else
            srcs = {New String() {"SALE", "sale", "invno", "invdate", "total", "prodwisetax", "gross", "saledetail", "invno", "taxper"}, New String() {"TRANSFEROUT", "transferout", "invno", "invdate", "total", "prodwisetax", "gross", "transferoutdetail", "invno", "taxper"}, New String() {"DEBIT", "debit", "creditno", "creditdate", "amount", "prodtax", "gross", "debitdetail", "creditno", "taxtype"}}
        End If
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim rs As ADODB.Recordset = WrOpen(cn, "select statecode from company", New List(Of Object))
        Dim ownState As String = If(rs.EOF, "", rs.Fields("statecode").Value & "")
        rs.Close()
        cn.Close()
        Dim vals As New List(Of Object)
        Dim parts As New List(Of String)
        For i As Integer = 0 To 2
            If (frmSelect And (4 >> i)) = 0 Then Continue For
            Dim s() As String = srcs(i), t As String = s(1)
            vals.AddRange({cdt1, cdt2})
            Dim w As String = t & "." & s(3) & " between ? and ?"
            If rType = 1 Or rType = 2 Then
                w = w & " and party.statecode" & If(rType = 1, "<>", "=") & "?"
                vals.Add(ownState)
            End If
            If icParty = 1 Then w = w & " and party.bstno<>''"
            If icParty = 2 Then w = w & " and (party.bstno='' or party.bstno is null)"
            If ratio > 0 Then
                w = w & " and " & t & "." & s(6) & If(advFilter = 2, "<=?", ">?")
                vals.Add(ratio)
            End If
            If taxAccounts.Count > 0 Then w = w & " and " & t & "." & s(8) & " in (select " & s(7) & "." & s(8) & " from " & s(7) & " where 1=1" & WrTaxIn(s(7) & "." & s(9), taxAccounts, vals) & ")"
            parts.Add("select '" & s(0) & "' as [Type], " & t & "." & s(2) & " as [Inv No], " & t & "." & s(3) & " as [Inv Date], party.pname as [Party], party.statecode as [State Code], party.bstno as [GST No], " & t & "." & s(4) & " as [Amount], " & t & "." & s(5) & " as [Tax], " & t & "." & s(6) & " as [Gross] from " & t & " left join party on party.pcode=" & t & ".pcode where " & w)
        Next
        If parts.Count = 0 Then Return
        WrQueryFill(myform, constring, String.Join(" union all ", parts) & " order by 1, 3, 2", vals, 6, 0, If(natureType = 1, "Inter / Intra State In Register", "Inter / Intra State Out Register"), Choose(If(rType = 1 Or rType = 2, rType, 3), " [Interstate]", " [Intrastate]", ""), cdt1, cdt2, LoginOperator, 0)
    End Sub

    ''' <summary>
    ''' Company / party / product sale of sale (kind 1), transfer out (2) or both less credit note
    ''' returns, for the companies, parties and products given (none: all), only lines with free
    ''' quantity when onlyFree; split gives a row per company, party and product with a total per
    ''' company, else one per product.
    ''' </summary>
    Private Sub WrCompPartyProducts(ByVal myform As Object, ByVal constring As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal kind As Integer, ByVal companies As List(Of String), ByVal parties As List(Of String), ByVal products As List(Of String), ByVal onlyFree As Boolean, ByVal split As Boolean, ByVal LoginOperator As Object, ByVal letterformat As Object)
        Dim vals As New List(Of Object)
        Dim parts As New List(Of String)
        Dim srcs As New List(Of String())
        For Each t As String In WrDayTables(If(kind = 1 Or kind = 2, kind, 3))
            srcs.Add({t, t & "detail", "invno", "invdate", "freequantity", "1"})
        Next
        srcs.Add({"credit", "creditdetail", "creditno", "creditdate", "quantityfree", "-1"})
        For Each s As String() In srcs
            Dim t As String = s(0), d As String = s(1)
            vals.AddRange({cdt1, cdt2})
            parts.Add("select company.pname as c, party.pname as p, product.pname as pr, " & s(5) & "*" & d & ".quantity as q, " & s(5) & "*" & d & "." & s(4) & " as f, " & s(5) & "*" & d & ".amount as a from (((" & d & " inner join " & t & " on " & t & "." & s(2) & "=" & d & "." & s(2) & ") left join party on party.pcode=" & t & ".pcode) left join product on product.pno1=" & d & ".pno1) left join party as company on company.pcode=product.company where " & t & "." & s(3) & " between ? and ?" &
                WrInValues("product.company", companies, vals) & WrInValues(t & ".pcode", parties, vals) & WrInValues(d & ".pno1", products, vals) & If(onlyFree, " and " & d & "." & s(4) & "<>0", ""))
        Next
        Dim sql As String = "select " & If(split, "x.c as [Company], x.p as [Party], ", "") & "x.pr as [Product], sum(x.q) as [Qty], sum(x.f) as [Free], sum(x.a) as [Amount] from (" & String.Join(" union all ", parts) & ") as x group by " & If(split, "x.c, x.p, ", "") & "x.pr order by " & If(split, "x.c, x.p, ", "") & "x.pr"
        WrQueryFill(myform, constring, sql, vals, If(split, 3, 1), If(split, 0, -1), "Company Party Product Report", If(onlyFree, " [Free / Scheme]", ""), cdt1, cdt2, LoginOperator, letterformat)
    End Sub

    ''' <summary>
    ''' Party / product sale of sale (kind 2), transfer out (3) or both (else) to the parties given:
    ''' quantity, free, net weight (free in it when freeInWt), amount, with credit note, sales return
    ''' and transfer out return lines (returns not of status P) as negative lines when withCredit,
    ''' withSReturn, withTReturn; byGroup adds the product group, byUnit the product's unit, withTax
    ''' the tax and withCases the quantity in cases (product's noofcase). A total per party.
    ''' </summary>
    Private Sub WrPartyProducts(ByVal myform As Object, ByVal constring As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal kind As Integer, ByVal parties As List(Of String), ByVal freeInWt As Boolean, ByVal withCredit As Boolean, ByVal byGroup As Boolean, ByVal withTax As Boolean, ByVal withCases As Boolean, ByVal LoginOperator As Object, ByVal letterformat As Object, ByVal withSReturn As Boolean, ByVal withTReturn As Boolean, ByVal byUnit As Boolean)
        Dim vals As New List(Of Object)
        Dim parts As New List(Of String)
        Dim srcs As New List(Of String())
        For Each t As String In WrDayTables(If(kind = 2, 1, If(kind = 3, 2, 3)))
            srcs.Add({t, t & "detail", "invno", "invdate", "freequantity", "tax", "1", "invno", ""})
        Next
        If withCredit Then srcs.Add({"credit", "creditdetail", "creditno", "creditdate", "quantityfree", "taxamount", "-1", "creditno", ""})
        If withSReturn Then srcs.Add({"sale", "salesreturndetail", "invno", "invdate", "quantityfree", "taxamount", "-1", "creditno", " and salesreturndetail.status<>'P'"})
        If withTReturn Then srcs.Add({"transferout", "toutreturndetail", "invno", "invdate", "quantityfree", "taxamount", "-1", "creditno", " and toutreturndetail.status<>'P'"})
        For Each s As String() In srcs
            Dim t As String = s(0), d As String = s(1), sg As String = s(6) & "*"
            vals.AddRange({cdt1, cdt2})
            parts.Add("select party.pname as p, product.groupname as g, product.pname as pr, product.unit as u, " & sg & d & ".quantity as q, " & sg & d & "." & s(4) & " as f, " & sg & "(" & d & ".quantity" & If(freeInWt, "+" & d & "." & s(4), "") & ")*product.weight as w, " & sg & d & ".amount as a, " & sg & d & "." & s(5) & " as tx, " & sg & "iif(val(product.noofcase)>0, " & d & ".quantity/val(product.noofcase), 0) as cs from ((" & d & " inner join " & t & " on " & t & "." & s(2) & "=" & d & "." & s(7) & ") left join party on party.pcode=" & t & ".pcode) left join product on product.pno1=" & d & ".pno1 where " & t & "." & s(3) & " between ? and ?" & s(8) & WrInValues(t & ".pcode", parties, vals))
        Next
        Dim sql As String = "select x.p as [Party], " & If(byGroup, "x.g as [Group], ", "") & "x.pr as [Product], " & If(byUnit, "x.u as [Unit], ", "") & "sum(x.q) as [Qty], sum(x.f) as [Free], sum(x.w) as [Net Wt], sum(x.a) as [Amount]" & If(withTax, ", sum(x.tx) as [Tax]", "") & If(withCases, ", sum(x.cs) as [Cases]", "") &
            " from (" & String.Join(" union all ", parts) & ") as x group by x.p, " & If(byGroup, "x.g, ", "") & "x.pr" & If(byUnit, ", x.u", "") & " order by x.p, " & If(byGroup, "x.g, ", "") & "x.pr"
        WrQueryFill(myform, constring, sql, vals, If(byGroup, 3, 2) + If(byUnit, 1, 0), 0, "Sales Report Party Product Wise Report", Choose(If(kind = 2 Or kind = 3, kind - 1, 3), " [Sale]", " [Transferout]", ""), cdt1, cdt2, LoginOperator, letterformat)
    End Sub
End Class
