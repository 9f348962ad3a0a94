Option Strict Off
Option Explicit On

''' <summary>
''' Report workers of the outstanding/ageing, stock, stock reconciliation and HSN/tax families that
''' the entries call and that stand nowhere else in the part. Each family shares one routine; the
''' workers pass it their caller's selections (dates, type, series, party, HQtr/area, company/group,
''' summary/detail) as parameters. Rows go to myform.MSHFlexGrid1 through WsGrid.
''' </summary>
Partial Public Class ReportEssNet

    ''' <summary>Runs sql with args bound to its ? in turn and returns the rows.</summary>
    Private Function WsRows(ByVal constring As String, ByVal sql As String, ByVal args As List(Of Object)) As List(Of Object())
        Dim rows As New List(Of Object())
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim rs As ADODB.Recordset = WrOpen(cn, sql, args)
        Do While Not rs.EOF
            Dim r(rs.Fields.Count - 1) As Object
            For c As Integer = 0 To rs.Fields.Count - 1
                r(c) = rs.Fields(c).Value
            Next
            rows.Add(r)
            rs.MoveNext()
        Loop
        rs.Close()
        cn.Close()
        Return rows
    End Function

    ''' <summary>
    ''' The items of a list as the dialogs build it: quoted ('A','B' or Party = 'A' Or Party = 'B'),
    ''' plain (1,2) or joined by :: .
    ''' </summary>
    Private Function WsList(ByVal list As Object) As List(Of String)
        Dim s As String = Trim(list & "")
        Dim out As New List(Of String)
        If InStr(s, "'") > 0 Then
            For Each m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(s, "'((?:[^']|'')*)'")
                out.Add(Replace(m.Groups(1).Value, "''", "'") & "")
            Next
        ElseIf s <> "" Then
            For Each p As String In Split(Replace(s, "::", ","), ",")
                If Trim(p) <> "" Then out.Add(Trim(p))
            Next
        End If
        Return out
    End Function

    ''' <summary>" and col in (?,?)" for the items of list, adding them to args; "" for no items.</summary>
    Private Function WsIn(ByVal col As String, ByVal list As Object, ByVal args As List(Of Object), Optional ByVal numeric As Boolean = False) As String
        Dim items As List(Of String) = WsList(list)
        If items.Count = 0 Then Return ""
        For Each v As String In items
            If numeric Then args.Add(Val(v)) Else args.Add(v)
        Next
        Return " and " & col & " in (" & String.Join(",", Enumerable.Repeat("?", items.Count)) & ")"
    End Function

    ''' <summary>
    ''' Writes heads and rows into myform.MSHFlexGrid1. Columns from numFrom on are amounts, summed
    ''' into the Total row (a text value there, such as a rate or a running balance, is shown as it is
    ''' and not summed). Rows whose first keyCols cells agree form a group closed by its total row;
    ''' with summary each group shows as that one row; spaced leaves a blank line after each group;
    ''' without oneRecordTotal a group of one row gets no total row.
    ''' Sets the captions, shows the form for
    ''' letterformat 0 and logs the run.
    ''' </summary>
    Private Sub WsGrid(ByVal myform As Object, ByVal constring As String, ByVal title As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal heads() As String, ByVal rows As List(Of Object()), ByVal numFrom As Integer, ByVal keyCols As Integer, ByVal summary As Boolean, ByVal LoginOperator As Object, ByVal letterformat As Object, Optional ByVal spaced As Boolean = False, Optional ByVal oneRecordTotal As Boolean = True)
        Dim n As Integer = heads.Length
        Dim inGroup As Integer = 0
        Dim tot(n - 1), sub1(n - 1) As Double
        Dim summed(n - 1) As Boolean
        Dim key As String = Nothing, keyRow() As Object = Nothing
        Dim c As Integer
        With myform.MSHFlexGrid1
            .Redraw = False
            .Clear()
            .Rows = 1
            .set_Cols(n)
            .FixedRows = 1
            .FixedCols = 0
            For c = 0 To n - 1
                .set_TextMatrix(0, c, heads(c))
                .set_ColWidth(c, IIf(c < numFrom, 2500, 1400))
            Next
            For i As Integer = 0 To rows.Count
                Dim k As String = Nothing
                If i < rows.Count Then k = String.Join("|", rows(i).Take(keyCols).Select(Function(x) x & ""))
                If keyCols > 0 AndAlso key IsNot Nothing AndAlso k <> key AndAlso Not oneRecordTotal AndAlso Not summary AndAlso inGroup = 1 Then
                    sub1 = New Double(n - 1) {}
                    If spaced Then .Rows = .Rows + 1
                ElseIf keyCols > 0 AndAlso key IsNot Nothing AndAlso k <> key Then
                    .Rows = .Rows + 1
                    For c = 0 To n - 1
                        If c >= numFrom And summed(c) Then
                            .set_TextMatrix(.Rows - 1, c, Format(sub1(c), "########0.00"))
                        ElseIf c < keyCols Then
                            .set_TextMatrix(.Rows - 1, c, IIf(TypeOf keyRow(c) Is Date, Format(keyRow(c), "dd/MM/yyyy"), keyRow(c) & ""))
                        End If
                        sub1(c) = 0
                    Next
                    If Not summary Then .set_TextMatrix(.Rows - 1, 0, "Total " & .get_TextMatrix(.Rows - 1, 0))
                    If spaced Then .Rows = .Rows + 1
                End If
                If i = rows.Count Then Exit For
                inGroup = IIf(k = key, inGroup + 1, 1)
                key = k
                keyRow = rows(i)
                If Not summary OrElse keyCols = 0 Then .Rows = .Rows + 1
                For c = 0 To n - 1
                    Dim v As Object = rows(i)(c)
                    If c >= numFrom And TypeOf v Is String Then
                        If Not summary OrElse keyCols = 0 Then .set_TextMatrix(.Rows - 1, c, v)
                    ElseIf c >= numFrom Then
                        summed(c) = True
                        tot(c) = tot(c) + Val(Str(v))
                        sub1(c) = sub1(c) + Val(Str(v))
                        If Not summary OrElse keyCols = 0 Then .set_TextMatrix(.Rows - 1, c, Format(Val(Str(v)), "########0.00"))
                    ElseIf summary AndAlso keyCols > 0 Then
                    ElseIf TypeOf v Is Date Then
                        .set_TextMatrix(.Rows - 1, c, Format(v, "dd/MM/yyyy"))
                    Else
                        .set_TextMatrix(.Rows - 1, c, v & "")
                    End If
                Next
            Next
            .Rows = .Rows + 1
            .set_TextMatrix(.Rows - 1, 0, "Total")
            For c = numFrom To n - 1
                If summed(c) Then .set_TextMatrix(.Rows - 1, c, Format(tot(c), "########0.00"))
            Next
            .Redraw = True
        End With
        WrShow(myform, constring, title, "", cdt1, cdt2, LoginOperator, letterformat)
    End Sub
    ''' <summary>The selections of an outstanding/ageing run.</summary>
    Private Class WsOutSel
        ''' <summary>1 sale, 2 transfer out, 3 (or unset) both, 4 purchase.</summary>
        Public Kind As Integer = 1
        ''' <summary>"", "HQtr", "Area" or "Series": that column comes first and groups the rows.</summary>
        Public GroupBy As String = ""
        ''' <summary>True: a group (HQtr/area) total rather than a party total closes the rows.</summary>
        Public GroupOnly As Boolean
        Public Summary, Ageing, ShowPaid, IncludeOpening, IncludeJournal, OneLineSpace As Boolean
        ''' <summary>Purchase payments by cheque not cleared by AsOn do not count as paid.</summary>
        Public ClearDate As Boolean
        ''' <summary>A party (or group) with one bill gets its total row too.</summary>
        Public OneRecordTotal As Boolean = True
        ''' <summary>Parties (accounttype 1) of the selection with no unpaid bill get a nil row.</summary>
        Public AllParties As Boolean
        ''' <summary>The party's address, city and phone after its name.</summary>
        Public PartyDetail As Boolean
        ''' <summary>False: every unpaid bill up to the end date; True: bills of the date range (and the opening bills brought forward).</summary>
        Public ByRange As Boolean
        ''' <summary>Above 0: only bills at least this many days old.</summary>
        Public DueDays As Integer
        Public AsOn As Date
        Public Parties, PartyCodes, Series, HqtrNames, HqtrNos, AreaNames, SaleTypes As Object
    End Class

    ''' <summary>
    ''' Unpaid bills of the selected parties, series and HQtrs/areas with their days and balance,
    ''' the age brackets of the parameter table (30/60/90 when unset) for ageing, a total per party
    ''' (or group) and a grand total.
    ''' </summary>
    Private Sub WsOutstanding(ByVal myform As Object, ByVal constring As String, ByVal title As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal s As WsOutSel, ByVal LoginOperator As Object, ByVal letterformat As Object)
        Dim parts As New List(Of String())
        If s.Kind < 1 Or s.Kind > 4 Then s.Kind = 3
        If s.Kind = 1 Or s.Kind = 3 Then parts.Add({"sale", "invno", "invdate", "gross", "seriesname", " and (b.cancel is null or b.cancel<>'Y')"})
        If s.Kind = 2 Or s.Kind = 3 Then parts.Add({"transferout", "invno", "invdate", "gross", "seriesname", ""})
        If s.Kind = 4 Then parts.Add({"purchase", "invno", "sdate", "gross", "seriesname", ""})
        If s.IncludeOpening And s.Kind <> 4 Then parts.Add({"openingbalance", "no1", "[date]", "dramount", "seriesname", " and b.type='Distribution'"})
        If s.IncludeJournal And s.Kind <> 4 Then parts.Add({"journaldetail", "mno", "mdate", "dramount", "", ""})
        Dim lim() As Double = {30, 60, 90}
        If s.Ageing Then
            Dim pr As List(Of Object()) = WsRows(constring, "select outstandingage1, outstandingage2, outstandingage3 from parameter", New List(Of Object))
            If pr.Count > 0 AndAlso Val(pr(0)(0) & "") > 0 Then lim = {Val(pr(0)(0) & ""), Val(pr(0)(1) & ""), Val(pr(0)(2) & "")}
        End If
        Dim rows As New List(Of Object())
        For Each p As String() In parts
            Dim args As New List(Of Object)
            Dim g As String = "''"
            If s.GroupBy = "HQtr" Then g = "district.districtname"
            If s.GroupBy = "Area" Then g = "area.areaname"
            If s.GroupBy = "Series" And p(4) <> "" Then g = "b." & p(4)
            Dim unc As String = "0"
            If s.ClearDate And p(0) = "purchase" Then
                unc = "(select sum(adjustvalue.amount) from adjustvalue inner join voucher on adjustvalue.fromno=voucher.mno where adjustvalue.type=4 and adjustvalue.totype='Purchase' and adjustvalue.tono=b.sno and voucher.mop<>'C' and (voucher.cleardate is null or voucher.cleardate>?))"
                args.Add(s.AsOn)
            End If
            Dim sql As String = "select " & g & ", party.pname, b." & p(1) & ", b." & p(2) & ", b." & p(3) & ", b.paid, party.address1, party.city, party.phone1, " & unc & " from ((" & p(0) & " b left join party on b.pcode=party.pcode) left join district on party.partydistrict=district.districtno) left join area on district.areano=area.areano where " & IIf(unc = "0", "b.paid<b." & p(3), "b.pcode>0") & p(5) & " and b." & p(2) & "<=?"
            args.Add(cdt2)
            If s.ByRange And p(0) <> "openingbalance" Then
                sql = sql & " and b." & p(2) & ">=?"
                args.Add(cdt1)
            End If
            sql = sql & WsIn("party.pname", s.Parties, args) & WsIn("b.pcode", s.PartyCodes, args, True) & If(p(4) = "", "", WsIn("b." & p(4), s.Series, args)) & WsIn("district.districtname", s.HqtrNames, args) & WsIn("district.districtno", s.HqtrNos, args, True) & WsIn("area.areaname", s.AreaNames, args)
            If WsList(s.SaleTypes).Count > 0 Then sql = sql & " and b.pcode in (select partydetail.pcode from partydetail where partydetail.pcode>0" & WsIn("partydetail.saletype", s.SaleTypes, args) & ")"
            For Each r As Object() In WsRows(constring, sql, args)
                Dim days As Long = DateDiff(DateInterval.Day, CDate(r(3)), s.AsOn)
                If days < s.DueDays Then Continue For
                Dim paid As Double = Val(Str(r(5))) - Val(Str(r(9)))
                Dim bal As Double = Val(Str(r(4))) - paid
                If bal <= 0 Then Continue For
                Dim row As New List(Of Object)
                If s.GroupBy <> "" Then row.Add(r(0) & "")
                row.Add(r(1) & "")
                If s.PartyDetail Then row.Add(Trim(Trim(r(6) & " " & r(7)) & " " & r(8)))
                row.AddRange({r(2) & "", r(3), days, Val(Str(r(4)))})
                If s.ShowPaid Then row.Add(paid)
                row.Add(bal)
                If s.Ageing Then row.AddRange({IIf(days <= lim(0), bal, 0), IIf(days > lim(0) And days <= lim(1), bal, 0), IIf(days > lim(1) And days <= lim(2), bal, 0), IIf(days > lim(2), bal, 0)})
                rows.Add(row.ToArray())
            Next
        Next
        Dim gc As Integer = IIf(s.GroupBy <> "", 1, 0)
        Dim bc As Integer = gc + IIf(s.PartyDetail, 2, 1)
        If s.AllParties Then
            Dim args As New List(Of Object)
            Dim sql As String = "select " & IIf(s.GroupBy = "HQtr", "district.districtname", IIf(s.GroupBy = "Area", "area.areaname", "''")) & ", party.pname, party.address1, party.city, party.phone1 from (party left join district on party.partydistrict=district.districtno) left join area on district.areano=area.areano where party.accounttype=1"
            sql = sql & WsIn("party.pname", s.Parties, args) & WsIn("district.districtname", s.HqtrNames, args) & WsIn("area.areaname", s.AreaNames, args)
            For Each r As Object() In WsRows(constring, sql, args)
                If rows.Any(Function(x) x(gc) & "" = r(1) & "") Then Continue For
                Dim row As New List(Of Object)
                If s.GroupBy <> "" Then row.Add(r(0) & "")
                row.Add(r(1) & "")
                If s.PartyDetail Then row.Add(Trim(Trim(r(2) & " " & r(3)) & " " & r(4)))
                row.AddRange({"", "", "", 0.0})
                If s.ShowPaid Then row.Add(0.0)
                row.Add(0.0)
                rows.Add(row.ToArray())
            Next
        End If
        rows = rows.OrderBy(Function(r) r(0) & "").ThenBy(Function(r) r(gc) & "").ThenBy(Function(r) If(TypeOf r(bc + 1) Is Date, CDate(r(bc + 1)), Date.MinValue)).ThenBy(Function(r) r(bc) & "").ToList()
        Dim heads As New List(Of String)
        If s.GroupBy <> "" Then heads.Add(s.GroupBy)
        heads.Add("Party")
        If s.PartyDetail Then heads.Add("Address / Phone")
        heads.AddRange({"Bill No", "Date", "Days", "Bill Amount"})
        If s.ShowPaid Then heads.Add("Paid")
        heads.Add("Balance")
        If s.Ageing Then heads.AddRange({lim(0) & " DAYS", (lim(0) + 1) & "-" & lim(1) & " DAYS", (lim(1) + 1) & "-" & lim(2) & " DAYS", "> " & lim(2) & " DAYS"})
        WsGrid(myform, constring, title, cdt1, cdt2, heads.ToArray(), rows, bc + 3, IIf(s.GroupOnly, 1, gc + 1), s.Summary, LoginOperator, letterformat, s.OneLineSpace, s.OneRecordTotal)
    End Sub
    Public Sub AgeOutComp(myform, constring, cmonthyear, sdt2, cdt1, cdt2, custstr, OnlyFut, fdate, DepoCustOnly, LoginOperator, RptMenuPath, RptLegend, letterformat, pmsUseFastMode)
        WsAgeOutComp(myform, constring, cdt1, cdt2, custstr, DepoCustOnly, False, OnlyFut, LoginOperator, letterformat)
    End Sub

    ''' <summary>AgeOutComp with the collection (paid) column the entry's first option asks for.</summary>
    Public Sub MR_AgeOutComp(myform, constring, cmonthyear, sdt2, cdt1, cdt2, custstr, OnlyFut, fdate, DepoCustOnly, LoginOperator, RptMenuPath, RptLegend, letterformat)
        WsAgeOutComp(myform, constring, cdt1, cdt2, custstr, DepoCustOnly, True, OnlyFut, LoginOperator, letterformat)
    End Sub

    ''' <summary>Purchase bills unpaid as on cdt2, aged, for the ticked companies (all with DepoCustOnly 1); clearDate ("Effected By Clear Date") counts a cheque payment only once cleared.</summary>
    Private Sub WsAgeOutComp(myform, constring, cdt1, cdt2, custstr, DepoCustOnly, showPaid, clearDate, LoginOperator, letterformat)
        Dim s As New WsOutSel With {.Kind = 4, .Ageing = True, .ShowPaid = showPaid, .AsOn = CDate(cdt2), .ClearDate = WsFlag(clearDate)}
        If Val(DepoCustOnly & "") = 0 Then s.PartyCodes = custstr
        WsOutstanding(myform, constring, "Purchase OutStanding Age Wise Report", CDate(cdt1), CDate(cdt2), s, LoginOperator, letterformat)
    End Sub

    Public Sub MRV_AgewiseOtherType(myform, constring, chkQuery, c1, cdt1, cdt2, ci, cj, c, ce, djstr, ctcho, quer, kstr, notalw2, kstr2, cg, cf, notalw, LoginOperator, RptMenuPath, RptLegend, letterformat)
        WsAgewiseParty(myform, constring, cdt1, cdt2, ci, cj, ce, djstr, quer, cg, c, notalw2, LoginOperator, letterformat)
    End Sub

    Public Sub MRV_AgewisePartyOut_090421(myform, constring, chkQuery, c1, cdt1, cdt2, ci, cj, c, ce, djstr, ctcho, quer, kstr, notalw2, kstr2, cg, cf, notalw, LoginOperator, RptMenuPath, RptLegend, letterformat)
        WsAgewiseParty(myform, constring, cdt1, cdt2, ci, cj, ce, djstr, quer, "", c, notalw2, LoginOperator, letterformat)
    End Sub

    Public Sub Sk_AgewisePartyOut_040210(myform, constring, fdate1, todate1, cdt1, cdt2, extype, repsl, repdesc, repLetterFormat, postringin, qu2, postringout, params, LoginOperator, RptMenuPath, RptLegend, letterformat)
        WsAgewiseParty(myform, constring, cdt1, cdt2, extype, repsl, repLetterFormat, postringin, postringout, "", repdesc, False, LoginOperator, letterformat)
    End Sub

    ''' <summary>
    ''' Sale/transfer-out bills unpaid as on cdt2, aged: kind 1 sale, 2 transfer out, 3 both; rtype 1
    ''' party, 2 HQtr/party, 3 area/party, 4 HQtr summary, 5 area summary; summary 1 one row per party;
    ''' places the ticked HQtr or area names, parties the ticked party names, saleTypes the sale types;
    ''' partyDetail shows the party's address.
    ''' </summary>
    Private Sub WsAgewiseParty(myform, constring, cdt1, cdt2, kind, rtype, summary, places, parties, saleTypes, title, partyDetail, LoginOperator, letterformat)
        Dim t As Integer = Val(rtype & "")
        Dim s As New WsOutSel With {.Kind = Val(kind & ""), .Ageing = True, .ShowPaid = True, .AsOn = CDate(cdt2), .Summary = Val(summary & "") = 1 Or t >= 4, .GroupOnly = t >= 4, .Parties = parties, .SaleTypes = saleTypes, .PartyDetail = WsFlag(partyDetail)}
        If t = 2 Or t = 4 Then s.GroupBy = "HQtr"
        If t = 3 Or t = 5 Then s.GroupBy = "Area"
        If t = 2 Then s.HqtrNames = places
        If t = 3 Then s.AreaNames = places
        WsOutstanding(myform, constring, IIf(title & "" = "", "Age Wise Party OutStanding Report", title), CDate(cdt1), CDate(cdt2), s, LoginOperator, letterformat)
    End Sub

    ''' <summary>Bills of the range of the series in SeriesList, by series or, where ByHqtr is 1, by the HQtrs numbered in HqtrNos; IncludeOpening / IncludeJournal 1 add opening and journal entries.</summary>
    Public Sub SK_OutStandingsBillSeriesWise(myform, constring, ReportDate, ReportTime, cdt1, cdt2, InvoiceType, SeriesList, ByHqtr, SeriesLen, HqtrNos, IncludeJournal, IncludeOpening, ageOutDate, LoginOperator, RptMenuPath, RptLegend, letterformat)
        Dim s As New WsOutSel With {.Kind = Val(InvoiceType & ""), .GroupBy = IIf(Val(ByHqtr & "") = 1, "HQtr", "Series"), .ShowPaid = True, .ByRange = True, .AsOn = CDate(cdt2), .Series = SeriesList, .IncludeOpening = Val(IncludeOpening & "") = 1, .IncludeJournal = Val(IncludeJournal & "") = 1}
        If Val(ByHqtr & "") = 1 Then s.HqtrNos = HqtrNos
        WsOutstanding(myform, constring, "OutStanding Bill Series Wise Report", CDate(cdt1), CDate(cdt2), s, LoginOperator, letterformat)
    End Sub

    ''' <summary>Unpaid bills by HQtr (GroupType 1) or area: "All Party" adds the parties with none, "Ledger &amp; Total For One Record" a total row under a party's single bill too.</summary>
    Public Sub SK_PartyOutStandingReportHQRArea(myform, SeriesLen, GroupType, OneLineSpace, IncludeOpening, IncludeJournal, ReportTitle, InvoiceType, NameList, SeriesList, constring, DateFrom, DateTo, cdt1, cdt2, AllParty, AddlDetail, LoginOperator, RptMenuPath, RptLegend, ExtraOpt, LedgerTotal, pmsUseFastMode)
        Dim s As New WsOutSel With {.Kind = Val(InvoiceType & ""), .ShowPaid = True, .ByRange = True, .AsOn = CDate(cdt2), .Series = SeriesList, .IncludeOpening = Val(IncludeOpening & "") = 1, .IncludeJournal = Val(IncludeJournal & "") = 1, .PartyDetail = WsFlag(AddlDetail), .OneLineSpace = WsFlag(OneLineSpace), .OneRecordTotal = WsFlag(LedgerTotal), .AllParties = WsFlag(AllParty)}
        If Val(GroupType & "") = 1 Then
            s.GroupBy = "HQtr"
            s.HqtrNames = NameList
        Else
            s.GroupBy = "Area"
            s.AreaNames = NameList
        End If
        WsOutstanding(myform, constring, IIf(ReportTitle & "" = "", "Party OutStanding Report HQtr / Area Wise", ReportTitle), CDate(cdt1), CDate(cdt2), s, LoginOperator, 0)
    End Sub

    ''' <summary>
    ''' All parties' unpaid bills by HQtr (hqoption 1) or area: mnthoption 1 all, 2 at least duration
    ''' days old, 3 the date range; outoption type, areaname the ticked HQtr/area names and billseries
    ''' the ticked series (the entry reads them from its dialog's second and fourth grids and passes
    ''' them in that order), yrsdata with opening, linkdistpath a blank line after each party.
    ''' </summary>
    Public Sub SK_AllPartyOutStandingReportHQRArea(myform, constring, firstcall, secondcall, cdt1, cdt2, hqoption, mnthoption, duration, outoption, linkdistpath, yrsdata, minvl, areaname, billseries, LoginOperator, RptMenuPath, RptLegend, letterformat)
        Dim s As New WsOutSel With {.Kind = Val(outoption & ""), .ShowPaid = True, .Series = billseries, .IncludeOpening = Val(yrsdata & "") = 1, .OneLineSpace = Val(linkdistpath & "") = 1}
        s.ByRange = Val(mnthoption & "") = 3
        s.AsOn = IIf(s.ByRange, CDate(cdt2), Date.Today)
        If Val(mnthoption & "") = 2 Then s.DueDays = Val(duration & "")
        If Val(hqoption & "") = 1 Then
            s.GroupBy = "HQtr"
            s.HqtrNames = areaname
        Else
            s.GroupBy = "Area"
            s.AreaNames = areaname
        End If
        WsOutstanding(myform, constring, "All Party OutStanding Report HQtr / Area Wise", CDate(cdt1), IIf(s.ByRange, CDate(cdt2), s.AsOn), s, LoginOperator, letterformat)
    End Sub
    ''' <summary>The selections of a sales and stock statement or stock report run.</summary>
    Private Class WsRecSel
        ''' <summary>"", "Company" or "Group": that column comes first and totals close each one.</summary>
        Public GroupBy As String = ""
        ''' <summary>One row per company/group instead of its products.</summary>
        Public GroupSummary As Boolean
        ''' <summary>Rows per batch of the stock in hand instead of per product.</summary>
        Public ByBatch As Boolean
        ''' <summary>Closing stock and value only, without the movements of the range.</summary>
        Public ClosingOnly As Boolean
        ''' <summary>Closing value at 1 purchase, 2 sale, 3 trade, 4 inst, 5 net, 6 MRP rate, changed by RatePercent.</summary>
        Public RateBasis As Integer = 1
        Public RatePercent As Double
        ''' <summary>The outward column counts 1 sale, 2 transfer out, 3 both.</summary>
        Public OutKind As Integer = 3
        Public WithoutFree, OnlyTransacted, OnlyQty, FreeOnly, ExcludeNil, ContinueOnly As Boolean
        ''' <summary>Quantities in cases (product.noofcase a case); a closing cases column; a closing weight column.</summary>
        Public InCase, WithCase, WithWeight As Boolean
        ''' <summary>Products in code order instead of name order; a blank column for a manual order entry.</summary>
        Public ByCode, OrderColumn As Boolean
        ''' <summary>Above 0: only rows whose closing stock is below it.</summary>
        Public LessThan As Double
        ''' <summary>The total rows show the quantities too, not only the values ("Include Qty Total").</summary>
        Public QtyTotal As Boolean = True
        ''' <summary>Company codes, company names, group names, HSN codes to keep (empty: all).</summary>
        Public Companies, CompanyNames, Groups, Hsn As Object
    End Class

    ''' <summary>
    ''' Per product (or batch) of the selected companies/groups: opening stock at cdt1, inward and
    ''' outward quantities (with their free quantities) of the range, closing stock at cdt2 worked
    ''' back from the stock in hand, and the closing value at the chosen rate; totals per
    ''' company/group and in all.
    ''' </summary>
    Private Sub WsStockRec(ByVal myform As Object, ByVal constring As String, ByVal title As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal s As WsRecSel, ByVal LoginOperator As Object, ByVal letterformat As Object)
        Dim rateCol As String = Choose(Math.Max(1, Math.Min(6, s.RateBasis)), "purchaserate", "salerate", "traderate", "instrate", "netrate", "mrp")
        Dim g As String = "''"
        If s.GroupBy = "Company" Then g = "party.pname"
        If s.GroupBy = "Group" Then g = "product.groupname"
        If s.GroupBy = "HSN" Then g = "product.prodpack"
        Dim key As String = " where d.pno1=product.pno1" & IIf(s.ByBatch, " and d.batchno=stock.batchno", "")
        Dim pur As String = " from purchasedetail d inner join purchase h on d.sno=h.sno" & key & " and h.sdate"
        Dim sal As String = " from saledetail d inner join sale h on d.invno=h.invno" & key & " and (h.cancel is null or h.cancel<>'Y') and h.invdate"
        Dim tro As String = " from transferoutdetail d inner join transferout h on d.invno=h.invno" & key & " and h.invdate"
        Dim crn As String = " from creditdetail d inner join credit h on d.creditno=h.creditno" & key & " and d.status='F' and h.creditdate"
        Dim args As New List(Of Object)
        Dim sql As String = "select " & g & ", product.pname, " & IIf(s.ByBatch, "stock.batchno", "''")
        For Each q As String In {"(select sum(d.qtybilled)" & pur, "(select sum(d.qtyfree)" & pur, "(select sum(d.quantity)" & sal, "(select sum(d.freequantity)" & sal, "(select sum(d.quantity)" & tro, "(select sum(d.freequantity)" & tro, "(select sum(d.quantity)" & crn, "(select sum(d.quantityfree)" & crn}
            sql = sql & ", " & q & " between ? and ?)"
            args.AddRange({cdt1, cdt2})
        Next
        For Each q As String In {"(select sum(d.qtybilled+d.qtyfree)" & pur, "(select sum(d.quantity+d.freequantity)" & sal, "(select sum(d.quantity+d.freequantity)" & tro, "(select sum(d.quantity+d.quantityfree)" & crn}
            sql = sql & ", " & q & ">?)"
            args.Add(cdt2)
        Next
        If s.ByBatch Then
            sql = sql & ", stock.quantity, stock." & rateCol & ", product.noofcase, product.weight from (stock inner join product on stock.pno1=product.pno1)"
        Else
            sql = sql & ", (select sum(stock.quantity) from stock where stock.pno1=product.pno1), (select max(stock." & rateCol & ") from stock where stock.pno1=product.pno1), product.noofcase, product.weight from product"
        End If
        sql = sql & " left join party on product.company=party.pcode where product.pno1>0"
        sql = sql & WsIn("product.company", s.Companies, args) & WsIn("party.pname", s.CompanyNames, args) & WsIn("product.groupname", s.Groups, args) & WsIn("product.prodpack", s.Hsn, args) & IIf(s.ContinueOnly, " and ucase(ltrim(rtrim(party.status)))='CONTINUE'", "")
        sql = sql & " order by " & IIf(g = "''", "", g & ", ") & IIf(s.ByCode, "product.pno1", "product.pname") & IIf(s.ByBatch, ", stock.batchno", "")
        Dim rows As New List(Of Object())
        For Each r As Object() In WsRows(constring, sql, args)
            Dim q(13) As Double
            For i As Integer = 0 To 13
                q(i) = Val(Str(r(i + 3)))
            Next
            Dim outQ As Double = IIf(s.OutKind <> 2, q(2), 0) + IIf(s.OutKind <> 1, q(4), 0)
            Dim outF As Double = IIf(s.OutKind <> 2, q(3), 0) + IIf(s.OutKind <> 1, q(5), 0)
            ' Credit notes' fresh lines (status F) come back into stock, counted in with the purchases as the original reports do.
            q(0) = q(0) + q(6) : q(1) = q(1) + q(7)
            Dim closing As Double = q(12) - q(8) + q(9) + q(10) - q(11)
            Dim opening As Double = closing - q(0) - q(1) + q(2) + q(3) + q(4) + q(5)
            Dim rate As Double = q(13) * (1 + s.RatePercent / 100)
            Dim perCase As Double = Val(r(17) & "")
            Dim cq As Double = IIf(s.InCase And perCase > 0, perCase, 1)
            If s.OnlyTransacted And q(0) + q(1) + outQ + outF = 0 Then Continue For
            If s.LessThan > 0 And closing >= s.LessThan Then Continue For
            If s.ExcludeNil And closing <= 0 Then Continue For
            Dim row As New List(Of Object)
            If g <> "''" Then row.Add(r(0) & "")
            row.Add(r(1) & "")
            If s.ByBatch Then row.Add(r(2) & "")
            If s.FreeOnly Then
                row.AddRange({q(1), outF})
            Else
                If Not s.OnlyQty Then row.Add(Format(rate, "0.00"))
                If Not s.ClosingOnly Then
                    row.AddRange({opening / cq, q(0) / cq})
                    If Not s.WithoutFree Then row.Add(q(1) / cq)
                    row.Add(outQ / cq)
                    If Not s.WithoutFree Then row.Add(outF / cq)
                End If
                row.Add(closing / cq)
                If s.WithCase Then row.Add(IIf(perCase > 0, closing / perCase, 0))
                If s.WithWeight Then row.Add(closing * Val(Str(r(18))))
                If s.OrderColumn Then row.Add("")
                If Not s.OnlyQty Then row.Add(closing * rate)
            End If
            rows.Add(row.ToArray())
        Next
        Dim heads As New List(Of String)
        If g <> "''" Then heads.Add(s.GroupBy)
        heads.Add("Product")
        If s.ByBatch Then heads.Add("Batch")
        Dim numFrom As Integer = heads.Count
        If s.FreeOnly Then
            heads.AddRange({"Free In", "Free Out"})
        Else
            If Not s.OnlyQty Then heads.Add("Rate")
            numFrom = heads.Count
            If Not s.ClosingOnly Then
                heads.AddRange({"Opening", "Purchase"})
                If Not s.WithoutFree Then heads.Add("Free In")
                heads.Add(Choose(Math.Max(1, Math.Min(3, s.OutKind)), "Sale", "Transfer Out", "Sale/Tr.Out"))
                If Not s.WithoutFree Then heads.Add("Free Out")
            End If
            heads.Add("Closing")
            If s.WithCase Then heads.Add("Cases")
            If s.WithWeight Then heads.Add("Weight")
            If s.OrderColumn Then heads.Add("Order")
            If Not s.OnlyQty Then heads.Add("Value")
        End If
        WsGrid(myform, constring, title, cdt1, cdt2, heads.ToArray(), rows, numFrom, IIf(g <> "''", 1, 0), s.GroupSummary, LoginOperator, letterformat)
        If s.QtyTotal Then Return
        With myform.MSHFlexGrid1
            For i As Integer = 1 To .Rows - 1
                If Not .get_TextMatrix(i, 0).StartsWith("Total") Then Continue For
                For c As Integer = numFrom To heads.Count - 1
                    If heads(c) <> "Value" Then .set_TextMatrix(i, c, "")
                Next
            Next
        End With
    End Sub

    Public Sub NK_StockReconciliationAllDetail(myform, constring, date91, date92, cdt1, cdt2, asc_order, Show_Vat_Wise, orderby, List_With_Case, Show_Op_Cl, tx2, Show_Transacted_Bal, WeightFlag, Chk_Order_column, LoginOperator, RptMenuPath, Optional RptLegend = Nothing, Optional letterformat = Nothing)
        WsRec(myform, constring, "Sales Stock Statement All Detail", cdt1, cdt2, "Group", False, orderby, Show_Vat_Wise, Show_Transacted_Bal, tx2, 0, Show_Op_Cl, 0, "", "", LoginOperator, letterformat, 0, WeightFlag, Chk_Order_column, List_With_Case)
    End Sub

    Public Sub StockReconciliationAllSummaryDetail(myform, constring, date91, date92, cdt1, cdt2, asc_order, Show_Vat_Wise, orderby, List_With_Case, Show_Op_Cl, Show_Transacted_Bal, WeightFlag, Chk_Order_column, LoginOperator, RptMenuPath, Optional RptLegend = Nothing, Optional letterformat = Nothing)
        WsRec(myform, constring, "Sales Stock Statement All Group Summary", cdt1, cdt2, "Group", True, orderby, Show_Vat_Wise, Show_Transacted_Bal, 0, 0, Show_Op_Cl, 0, "", "", LoginOperator, letterformat, 0, WeightFlag, Chk_Order_column, List_With_Case)
    End Sub

    Public Sub StockReconciliationAllSummary(myform, constring, date91, date92, cdt1, cdt2, asc_order, Show_Vat_Wise, orderby, List_With_Case, Show_Op_Cl, Grouping_order, tx2, byoperator, Show_Transacted_Bal, WeightFlag, Chk_Order_column, LoginOperator, RptMenuPath, Optional RptLegend = Nothing, Optional letterformat = Nothing)
        WsRec(myform, constring, "Sales Stock Statement All Summary", cdt1, cdt2, "", False, orderby, Show_Vat_Wise, Show_Transacted_Bal, tx2, 0, Show_Op_Cl, Grouping_order, "", "", LoginOperator, 0, byoperator, WeightFlag, Chk_Order_column, List_With_Case)
    End Sub

    Public Sub FreeStockReconciliationAllDetail(myform, constring, UseReportDateUniv, cddt1, cddt2, LoginOperator)
        ' As the original entries: unless the given dates are to be used, the date dialog gives the range (5: cancelled).
        If Not WsFlag(UseReportDateUniv) Then
            Module1.cdt1 = CDate(cddt1) : Module1.cdt2 = CDate(cddt2)
            If Sk_CallDateDialog(constring, 0) = 5 Then Exit Sub
            cddt1 = Module1.cdt1 : cddt2 = Module1.cdt2
        End If
        WsStockRec(myform, constring, "Free Sales Stock Statement All Detail", CDate(cddt1), CDate(cddt2), New WsRecSel With {.GroupBy = "Group", .FreeOnly = True, .OnlyTransacted = True}, LoginOperator, 0)
    End Sub

    ' The company statements: repvalue is the dialog's "Op/Cl Amt With Out Free" box; skipopclamtfree,
    ' PCaseWiseNum, PWeightWiseNum and PTlorder are its "Show In Case", "With Case", "With Weight" and
    ' "Show Only Transacted" rows. In the all statements byoperator is the "With Weight" row, WeightFlag
    ' "Order By Product", Chk_Order_column "Show Column For Manual Order Entry", Show_Op_Cl "Show In
    ' Case" and Grouping_order "With Case".
    Public Sub StockReconciliationCompanyDetail(myform, constring, PMonthFrom, PMonthTo, cdt1, cdt2, PcompanyAdd, repvalue, Ptype_num, skipopclamtfree, PTlorder, LoginOperator, RptMenuPath, RptLegend, letterformat)
        WsRec(myform, constring, "Sales Stock Statement Company Detail", cdt1, cdt2, "Company", False, Ptype_num, repvalue, PTlorder, 0, 0, skipopclamtfree, 0, PcompanyAdd, "", LoginOperator, letterformat)
    End Sub

    Public Sub StockReconciliationCompanyGroupSummary(myform, constring, PMonthFrom, PMonthTo, cdt1, cdt2, PcompanyAdd, CompanyAddId, repvalue, a9, Ptype_num, skipopclamtfree, PTlorder, LoginOperator, RptMenuPath, RptLegend, letterformat)
        WsRec(myform, constring, "Sales Stock Statement Company Group Summary", cdt1, cdt2, "Company", True, Ptype_num, repvalue, PTlorder, 0, 0, skipopclamtfree, 0, PcompanyAdd, "", LoginOperator, letterformat)
    End Sub

    Public Sub StockReconciliationCOMPANYSummary(myform, constring, PMonthFrom, PMonthTo, cdt1, cdt2, PcompanyAdd, repvalue, a8, Ptype_num, rtgrid, skipopclamtfree, PCaseWiseNum, rateper, PWeightWiseNum, PTlorder, LoginOperator, RptMenuPath, RptLegend, letterformat)
        WsRec(myform, constring, "Sales Stock Statement Company Summary", cdt1, cdt2, "", False, Ptype_num, repvalue, PTlorder, 0, 0, skipopclamtfree, PCaseWiseNum, PcompanyAdd, "", LoginOperator, letterformat, PWeightWiseNum)
    End Sub

    Public Sub StockReconciliationCOMPANYSummary_grpwise(myform, constring, PMonthFrom, PMonthTo, cdt1, cdt2, PcompanyAdd, repvalue, a8, Ptype_num, rtgrid, skipopclamtfree, PCaseWiseNum, rateper, PWeightWiseNum, PTlorder, grpgrid, LoginOperator, RptMenuPath, RptLegend, letterformat)
        WsRec(myform, constring, "Sales Stock Statement Company Summary Group Wise", cdt1, cdt2, "Group", False, Ptype_num, repvalue, PTlorder, 0, 0, skipopclamtfree, PCaseWiseNum, PcompanyAdd, grpgrid, LoginOperator, letterformat, PWeightWiseNum)
    End Sub

    ' The group statements: ReqFld the ticked groups, cnt2 the rate, prate "Op/Cl Amt Without Free",
    ' srate1 "With Case", mtrate "Show Only Transacted", Days "Stock Less Than", rateforqty "Show Only Qty",
    ' lstgrn (FreeQty in the summary) "Include Qty Total"; List_With_Case is that box in the all statements.
    Public Sub StockReconciliationGroupDetail(myform, constring, dt1, dt2, cdt1, cdt2, ReqFld, srate, prate, cnt2, srate1, mtrate, lstgrn, rateforqty, LoginOperator, RptMenuPath, Optional RptLegend = Nothing, Optional letterformat = Nothing)
        WsRec(myform, constring, "Sales Stock Statement Group Detail", cdt1, cdt2, "Group", False, cnt2, prate, mtrate, 0, 0, 0, srate1, "", ReqFld, LoginOperator, letterformat, 0, True, False, lstgrn)
    End Sub

    Public Sub StockReconciliationGroupGroupSummary(myform, constring, dt1, dt2, cdt1, cdt2, ReqFld, prate, cnt2, srate1, mtrate, lstgrn, rateforqty, LoginOperator, RptMenuPath, Optional RptLegend = Nothing, Optional letterformat = Nothing)
        WsRec(myform, constring, "Sales Stock Statement Group Group Summary", cdt1, cdt2, "Group", True, cnt2, prate, mtrate, 0, 0, 0, srate1, "", ReqFld, LoginOperator, letterformat, 0, True, False, lstgrn)
    End Sub

    Public Sub StockReconciliationGROUPSummary(myform, constring, dt1, dt2, cdt1, cdt2, qty, ReqFld, prate, cnt2, FreeQty, srate1, Days, a13, a14, mtrate, rateforqty, LoginOperator, RptMenuPath, RptLegend, letterformat)
        WsRec(myform, constring, "Sales Stock Statement Group Summary", cdt1, cdt2, "", False, cnt2, prate, mtrate, Days, rateforqty, 0, srate1, "", ReqFld, LoginOperator, letterformat, 0, True, False, FreeQty)
    End Sub

    ''' <summary>
    ''' A sales and stock statement: grouped by "Company"/"Group" (one row each with groupSummary) or
    ''' not; rate basis; op/cl without free; only transacted; stock less than; only qty; in cases;
    ''' with a cases column; the ticked company codes and group names; with a weight column; by product
    ''' name (else code); with a manual order column; quantities in the total rows ("Include Qty Total").
    ''' </summary>
    Private Sub WsRec(myform, constring, title, cdt1, cdt2, groupBy, groupSummary, rate, withoutFree, onlyTransacted, lessThan, onlyQty, inCase, withCase, companies, groups, LoginOperator, letterformat, Optional withWeight = 0, Optional byName = True, Optional orderColumn = False, Optional qtyTotal = True)
        Dim s As New WsRecSel With {.QtyTotal = WsFlag(qtyTotal), .GroupBy = groupBy, .GroupSummary = groupSummary, .RateBasis = Val(rate & ""), .WithoutFree = WsFlag(withoutFree), .OnlyTransacted = WsFlag(onlyTransacted), .LessThan = Val(lessThan & ""),
            .OnlyQty = WsFlag(onlyQty), .InCase = WsFlag(inCase), .WithCase = WsFlag(withCase), .WithWeight = WsFlag(withWeight), .ByCode = Not WsFlag(byName), .OrderColumn = WsFlag(orderColumn), .Companies = companies, .Groups = groups}
        WsStockRec(myform, constring, title, CDate(cdt1), CDate(cdt2), s, LoginOperator, letterformat)
    End Sub
    ''' <summary>Bill and detail tables, date, qty, free, amount, tax, filter and tax name columns of each voucher type.</summary>
    Private Shared ReadOnly WsHsnParts As New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase) From {
        {"SALE", {"sale", "saledetail", "invno", "invdate", "quantity", "freequantity", "amount", "tax", " and (h.cancel is null or h.cancel<>'Y')", "taxper"}},
        {"TRANSFEROUT", {"transferout", "transferoutdetail", "invno", "invdate", "quantity", "freequantity", "amount", "tax", "", "taxper"}},
        {"PURCHASE", {"purchase", "purchasedetail", "sno", "sdate", "qtybilled", "qtyfree", "total", "tax", "", "taxper"}},
        {"CREDIT NOTE", {"credit", "creditdetail", "creditno", "creditdate", "quantity", "quantityfree", "amount", "taxamount", "", "taxtype"}},
        {"DEBIT NOTE", {"debit", "debitdetail", "creditno", "creditdate", "quantity", "quantityfree", "amount", "taxamount", "", "taxtype"}},
        {"SALERETURN", {"credit", "salesreturndetail", "creditno", "creditdate", "quantity", "quantityfree", "amount", "taxamount", "", "taxtype"}},
        {"PURCHASERETURN", {"debit", "purreturndetail", "creditno", "creditdate", "quantity", "quantityfree", "amount", "taxamount", "", "taxtype"}}}

    ''' <summary>
    ''' Taxable value and tax by HSN code (product.prodpack) of the given voucher types in the range:
    ''' CGST/SGST for parties of the company's state, IGST for others. registered 1 keeps parties with
    ''' a GST number, 2 those without; each type in less counts negative. billWise lists each bill's
    ''' HSN lines under date totals; otherwise one row per type and HSN. taxAccounts keeps the lines
    ''' whose tax the tax plan carries to those accounts; journal adds the journal entries on them.
    ''' </summary>
    Private Sub WsHsn(ByVal myform As Object, ByVal constring As String, ByVal title As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal types As List(Of String), ByVal less As List(Of String), ByVal registered As Integer, ByVal lessRegisteredOnly As Boolean, ByVal billWise As Boolean, ByVal LoginOperator As Object, ByVal letterformat As Object, Optional ByVal taxAccounts As Object = "", Optional ByVal journal As Boolean = False)
        Dim co As List(Of Object()) = WsRows(constring, "select state from company where state<>''", New List(Of Object))
        Dim coState As String = ""
        If co.Count > 0 Then coState = UCase(Trim(co(0)(0) & ""))
        Dim lines As New List(Of Object())
        For Each t As String In types.Concat(less)
            Dim p() As String = WsHsnParts(t)
            Dim sql As String = "select h." & p(3) & ", h." & p(2) & ", party.pname, party.bstno, party.state, product.prodpack, product.unit, d." & p(4) & ", d." & p(5) & ", d." & p(6) & ", d." & p(7) &
                " from ((" & p(0) & " h inner join " & p(1) & " d on h." & p(2) & "=d." & p(2) & ") left join party on h.pcode=party.pcode) left join product on d.pno1=product.pno1 where h." & p(3) & " between ? and ?" & p(8)
            Dim reg As Integer = registered
            If less.Contains(t) And lessRegisteredOnly Then reg = 1
            If reg = 1 Then sql = sql & " and party.bstno<>''"
            If reg = 2 Then sql = sql & " and (party.bstno is null or party.bstno='')"
            Dim sign As Double = IIf(less.Contains(t), -1, 1)
            Dim args As New List(Of Object)({cdt1, cdt2})
            Dim plan As String = WsIn("taxplan.account", taxAccounts, args, True)
            If plan <> "" Then sql = sql & " and d." & p(9) & " in (select taxplan.taxname from taxplan where taxplan.account>0" & plan & ")"
            For Each r As Object() In WsRows(constring, sql, args)
                Dim tax As Double = sign * Val(Str(r(10)))
                Dim inter As Boolean = coState <> "" AndAlso Trim(r(4) & "") <> "" AndAlso UCase(Trim(r(4) & "")) <> coState
                Dim hsn As String = IIf(Trim(r(5) & "") = "", "BLANK HSN", Trim(r(5) & ""))
                Dim v As Object() = {hsn, Trim(r(6) & ""), sign * Val(Str(r(7))), sign * Val(Str(r(8))), sign * Val(Str(r(9))), IIf(inter, 0, tax / 2), IIf(inter, 0, tax / 2), IIf(inter, tax, 0), tax}
                If billWise Then
                    lines.Add(New Object() {CDate(r(0)), r(1) & "", t, r(2) & "", r(3) & ""}.Concat(v).ToArray())
                Else
                    lines.Add(New Object() {t}.Concat(v).ToArray())
                End If
            Next
        Next
        If journal Then
            ' Journal entries on the tax accounts: credit less debit as tax, under the account's name.
            Dim args As New List(Of Object)({cdt1, cdt2})
            Dim sql As String = "select j.mdate, j.mno, party.pname, j.cramount-j.dramount from journaldetail j inner join party on j.pcode=party.pcode where j.mdate between ? and ?" & WsIn("j.pcode", taxAccounts, args, True)
            For Each r As Object() In WsRows(constring, sql, args)
                Dim v As Object() = {r(2) & "", "", 0.0, 0.0, 0.0, 0.0, 0.0, 0.0, Val(Str(r(3)))}
                Dim head As Object() = IIf(billWise, New Object() {CDate(r(0)), r(1) & "", "JOURNAL", "", ""}, New Object() {"JOURNAL"})
                lines.Add(head.Concat(v).ToArray())
            Next
            types = types.Concat({"JOURNAL"}).ToList()
        End If
        Dim heads As New List(Of String)({"HSN Code", "UQC", "Qty", "Free", "Taxable Value", "CGST", "SGST", "IGST", "Total Tax"})
        Dim rows As New List(Of Object())
        If billWise Then
            heads.InsertRange(0, {"Date", "Bill No", "Type", "Party", "GST No"})
            rows = lines.OrderBy(Function(r) CDate(r(0))).ThenBy(Function(r) r(2) & "").ThenBy(Function(r) Val(r(1) & "")).ThenBy(Function(r) r(5) & "").ToList()
            WsGrid(myform, constring, title, cdt1, cdt2, heads.ToArray(), rows, 7, 1, False, LoginOperator, letterformat)
            Return
        End If
        ' One row per type and HSN code, the credit types under the type they are taken from.
        For Each grp In lines.GroupBy(Function(r) IIf(less.Contains(r(0) & ""), types(0), r(0) & "") & "|" & r(1)).OrderBy(Function(x) x.Key)
            Dim first As Object() = grp.First()
            Dim row As Object() = {IIf(less.Contains(first(0) & ""), types(0), first(0)), first(1), grp.Max(Function(r) r(2) & ""), 0.0, 0.0, 0.0, 0.0, 0.0, 0.0, 0.0}
            For c As Integer = 3 To 9
                row(c) = grp.Sum(Function(r) CDbl(r(c)))
            Next
            rows.Add(row)
        Next
        If types.Count > 1 Then heads.Insert(0, "Type") Else rows = rows.Select(Function(r) r.Skip(1).ToArray()).ToList()
        WsGrid(myform, constring, title, cdt1, cdt2, heads.ToArray(), rows, IIf(types.Count > 1, 3, 2), IIf(types.Count > 1, 1, 0), False, LoginOperator, letterformat)
    End Sub

    ''' <summary>Sale (CommCnt 1), transfer out (2) or both by HSN; GSTType Register/UnRegister; less credit notes all (UseUnRegister) or of registered parties (UseRegister).</summary>
    Public Sub RG_HSNSummary(myform, constring, FromDateStr, ToDateStr, cdt1, cdt2, CommCnt, UseRegister, UseUnRegister, LoginOperator, Optional GSTType = Nothing)
        Dim reg As Integer = 0
        If UCase(Trim(GSTType & "")) = "REGISTER" Then reg = 1
        If UCase(Trim(GSTType & "")) = "UNREGISTER" Then reg = 2
        Dim less As New List(Of String)
        If WsFlag(UseRegister) Or WsFlag(UseUnRegister) Then less.AddRange({"CREDIT NOTE", "SALERETURN"})
        WsHsn(myform, constring, "Sale HSN Summary", CDate(cdt1), CDate(cdt2), WsHsnTypes(CommCnt), less, reg, Not WsFlag(UseUnRegister), False, LoginOperator, 0)
    End Sub

    ''' <summary>A date the entries pass as MM/dd/yyyy text, or dflt.</summary>
    Private Function WsDate(ByVal v As Object, ByVal dflt As Date) As Date
        Dim d As Date
        If Date.TryParseExact(Trim(v & ""), "MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then Return d
        Return dflt
    End Function

    ''' <summary>" and product.saletax in (tax names of the tax plan for these accounts)", or "" for no accounts.</summary>
    Private Function WsTaxIn(ByVal accounts As Object, ByVal args As List(Of Object)) As String
        Dim inList As String = WsIn("taxplan.account", accounts, args, True)
        If inList = "" Then Return ""
        Return " and product.saletax in (select taxplan.taxname from taxplan where taxplan.account>0" & inList & ")"
    End Function

    ''' <summary>True for a ticked option passed as True, 1 or "1".</summary>
    Private Function WsFlag(ByVal v As Object) As Boolean
        Return Val(v & "") <> 0 Or UCase(v & "") = "TRUE"
    End Function

    ''' <summary>1 SALE, 2 TRANSFEROUT, 3 (or unset) both.</summary>
    Private Function WsHsnTypes(ByVal kind As Object) As List(Of String)
        Dim k As Integer = Val(kind & "")
        Dim t As New List(Of String)
        If k <> 2 Then t.Add("SALE")
        If k <> 1 Then t.Add("TRANSFEROUT")
        Return t
    End Function

    Public Sub RG_HSNBillCopyDateWise(myform, constring, fromdate, todate, cdt1, cdt2, transtype, LoginOperator)
        WsHsn(myform, constring, "HSN Bill Copy Date Wise", CDate(cdt1), CDate(cdt2), WsHsnTypes(transtype), New List(Of String), 0, False, True, LoginOperator, 0)
    End Sub

    ''' <summary>The ticked voucher types (the six flags, in the dialog's order) by HSN, of the lines whose tax the tax plan carries to the ticked tax accounts (ledgerList); isChecked ("Include Journal") adds the journal entries on those accounts.</summary>
    Public Sub RG_TaxQTRrt(myform, constring, invDate, h_invDate, cdt1, cdt2, isChecked, ledgerList, microFarea, smallFarea, largeFarea, mediumFarea, agricFarea, othFarea, LoginOperator)
        Dim names() As String = {"SALE", "PURCHASE", "CREDIT NOTE", "DEBIT NOTE", "SALERETURN", "PURCHASERETURN"}
        Dim flags() As Object = {microFarea, smallFarea, largeFarea, mediumFarea, agricFarea, othFarea}
        Dim types As New List(Of String)
        For i As Integer = 0 To 5
            If WsFlag(flags(i)) Then types.Add(names(i))
        Next
        If types.Count = 0 Then types.AddRange(names)
        WsHsn(myform, constring, "Tax Quarterly Report", CDate(cdt1), CDate(cdt2), types, New List(Of String), 0, False, False, LoginOperator, 0, ledgerList, WsFlag(isChecked))
    End Sub
    ''' <summary>
    ''' Stock ledger: the opening stock at cdt1 (worked back from the stock in hand), then each
    ''' purchase, sale, transfer out and credit note (its fresh lines) of the range with the running
    ''' balance, per product (batch with byBatch) of the selected products/batches/companies/groups; dateWise gives one row per
    ''' company/group (groupBy) and date instead. withFree counts the free quantities too; opInIn
    ''' counts the opening in the In total; onlyTransacted leaves out what did not move in the range;
    ''' noTotals leaves out the totals per product or company/group; taxAccounts keeps the products
    ''' whose sale tax the tax plan carries to those accounts; vatWise splits the groups by sale tax;
    ''' rateCol (a stock rate column) adds in, out and balance values at that rate.
    ''' </summary>
    Private Sub WsStockLedger(ByVal myform As Object, ByVal constring As String, ByVal title As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal groupBy As String, ByVal byBatch As Boolean, ByVal dateWise As Boolean, ByVal withFree As Boolean, ByVal products As Object, ByVal batches As Object, ByVal companies As Object, ByVal groups As Object, ByVal LoginOperator As Object, ByVal letterformat As Object, Optional ByVal opInIn As Boolean = False, Optional ByVal onlyTransacted As Boolean = False, Optional ByVal noTotals As Boolean = False, Optional ByVal taxAccounts As Object = "", Optional ByVal vatWise As Boolean = False, Optional ByVal rateCol As String = "")
        Dim g As String = "''"
        If groupBy = "Company" Then g = "cp.pname"
        If groupBy = "Group" Then g = "product.groupname"
        If vatWise Then g = IIf(g = "''", "product.saletax", g & " & ' / ' & product.saletax")
        If Not {"PURCHASERATE", "SALERATE", "TRADERATE", "INSTRATE", "NETRATE", "MRP"}.Contains(UCase(Trim(rateCol))) Then rateCol = ""
        Dim rateOf As String = IIf(rateCol = "", "0", "(select max(s2." & Trim(rateCol) & ") from stock s2 where s2.pno1=product.pno1)")
        Dim parts()() As String = {
            New String() {"PURCHASE", "purchase", "purchasedetail", "sno", "sdate", IIf(withFree, "d.qtybilled+d.qtyfree", "d.qtybilled"), "0", ""},
            New String() {"SALE", "sale", "saledetail", "invno", "invdate", "0", IIf(withFree, "d.quantity+d.freequantity", "d.quantity"), " and (h.cancel is null or h.cancel<>'Y')"},
            New String() {"TRANSFEROUT", "transferout", "transferoutdetail", "invno", "invdate", "0", IIf(withFree, "d.quantity+d.freequantity", "d.quantity"), ""},
            New String() {"CREDIT NOTE", "credit", "creditdetail", "creditno", "creditdate", IIf(withFree, "d.quantity+d.quantityfree", "d.quantity"), "0", " and d.status='F'"}}
        Dim filt As String, args As New List(Of Object)
        Dim lines As New List(Of Object())
        For Each p As String() In parts
            args = New List(Of Object)({cdt1})
            filt = WsIn("product.pno1", products, args, True) & WsIn("d.batchno", batches, args) & WsIn("product.company", companies, args) & WsIn("product.groupname", groups, args) & WsTaxIn(taxAccounts, args)
            lines.AddRange(WsRows(constring, "select " & g & ", product.pname, " & IIf(byBatch, "d.batchno", "''") & ", h." & p(4) & ", '" & p(0) & "', h." & IIf(p(3) = "creditno", "creditno", "invno") & ", party.pname, " & p(5) & ", " & p(6) & ", " & rateOf &
                " from (((" & p(1) & " h inner join " & p(2) & " d on h." & p(3) & "=d." & p(3) & ") inner join product on d.pno1=product.pno1) left join party on h.pcode=party.pcode) left join party cp on product.company=cp.pcode where h." & p(4) & ">=?" & p(7) & filt, args))
        Next
        args = New List(Of Object)
        filt = WsIn("product.pno1", products, args, True) & WsIn("d.batchno", batches, args) & WsIn("product.company", companies, args) & WsIn("product.groupname", groups, args) & WsTaxIn(taxAccounts, args)
        Dim stock As New Dictionary(Of String, Double), stockV As New Dictionary(Of String, Double)
        Dim keyOf As Func(Of Object(), String) = Function(r) r(0) & "|" & r(1) & "|" & r(2)
        If dateWise Then keyOf = Function(r) r(0) & "||"
        For Each r As Object() In WsRows(constring, "select " & g & ", product.pname, " & IIf(byBatch, "d.batchno", "''") & ", sum(d.quantity), sum(d.quantity*" & rateOf & ") from (stock d inner join product on d.pno1=product.pno1) left join party cp on product.company=cp.pcode where d.pno1>0" & filt & " group by " & g & ", product.pname" & IIf(byBatch, ", d.batchno", ""), args)
            stock(keyOf(r)) = If(stock.ContainsKey(keyOf(r)), stock(keyOf(r)), 0) + Val(Str(r(3)))
            stockV(keyOf(r)) = If(stockV.ContainsKey(keyOf(r)), stockV(keyOf(r)), 0) + Val(Str(r(4)))
        Next
        ' Opening = stock in hand less what came in since cdt1 plus what went out (the values at the chosen rate likewise).
        lines = lines.Select(Function(r) r.Take(9).Concat(New Object() {Val(Str(r(7))) * Val(Str(r(9))), Val(Str(r(8))) * Val(Str(r(9)))}).ToArray()).ToList()
        For Each r As Object() In lines
            stock(keyOf(r)) = If(stock.ContainsKey(keyOf(r)), stock(keyOf(r)), 0) - Val(Str(r(7))) + Val(Str(r(8)))
            stockV(keyOf(r)) = If(stockV.ContainsKey(keyOf(r)), stockV(keyOf(r)), 0) - r(9) + r(10)
        Next
        Dim inRange = lines.Where(Function(r) CDate(r(3)) <= cdt2)
        If dateWise Then
            inRange = inRange.GroupBy(Function(r) r(0) & "|" & Format(CDate(r(3)), "yyyyMMdd")).Select(Function(x) New Object() {x.First()(0), "", "", CDate(x.First()(3)), "", "", "", x.Sum(Function(r) Val(Str(r(7)))), x.Sum(Function(r) Val(Str(r(8)))), x.Sum(Function(r) CDbl(r(9))), x.Sum(Function(r) CDbl(r(10)))})
        End If
        Dim ordered = inRange.OrderBy(Function(r) keyOf(r)).ThenBy(Function(r) CDate(r(3))).ThenBy(Function(r) r(4) & "").ThenBy(Function(r) Val(r(5) & "")).ToList()
        Dim rows As New List(Of Object())
        Dim gc As Integer = IIf(g <> "''", 1, 0)
        Dim bc As Integer = IIf(byBatch And Not dateWise, 1, 0)
        For Each k As String In stock.Keys.OrderBy(Function(x) x)
            Dim key() As String = Split(k, "|")
            Dim bal As Double = stock(k), balV As Double = If(stockV.ContainsKey(k), stockV(k), 0)
            If onlyTransacted AndAlso Not ordered.Any(Function(x) keyOf(x) = k) Then Continue For
            Dim lead As New List(Of Object)
            If gc = 1 Then lead.Add(key(0))
            If Not dateWise Then lead.Add(key(1))
            If bc = 1 Then lead.Add(key(2))
            Dim vals As Object() = IIf(rateCol = "", New Object() {}, New Object() {IIf(opInIn, balV, 0.0), 0.0, Format(balV, "0.00")})
            rows.Add(lead.Concat(IIf(dateWise, New Object() {"Opening"}, New Object() {"", "Opening", "", ""})).Concat({IIf(opInIn, bal, 0.0), 0.0, Format(bal, "0.00")}).Concat(vals).ToArray())
            For Each r As Object() In ordered.Where(Function(x) keyOf(x) = k)
                bal = bal + Val(Str(r(7))) - Val(Str(r(8)))
                balV = balV + r(9) - r(10)
                vals = IIf(rateCol = "", New Object() {}, New Object() {CDbl(r(9)), CDbl(r(10)), Format(balV, "0.00")})
                rows.Add(lead.Concat(IIf(dateWise, New Object() {CDate(r(3))}, New Object() {CDate(r(3)), r(4), r(5) & "", r(6) & ""})).Concat({Val(Str(r(7))), Val(Str(r(8))), Format(bal, "0.00")}).Concat(vals).ToArray())
            Next
        Next
        Dim heads As New List(Of String)
        If gc = 1 Then heads.Add(Trim(groupBy & IIf(vatWise, " / Tax", "")))
        If Not dateWise Then heads.Add("Product")
        If bc = 1 Then heads.Add("Batch")
        heads.AddRange(IIf(dateWise, New String() {"Date"}, New String() {"Date", "Type", "No", "Party"}))
        Dim numFrom As Integer = heads.Count
        heads.AddRange({"In", "Out", "Balance"})
        If rateCol <> "" Then heads.AddRange({"In Value", "Out Value", "Value Balance"})
        WsGrid(myform, constring, title, cdt1, cdt2, heads.ToArray(), rows, numFrom, IIf(noTotals, 0, numFrom - IIf(dateWise, 1, 4)), False, LoginOperator, letterformat)
    End Sub

    ''' <summary>Ledger of the ticked products (chd), batch by batch.</summary>
    Public Sub StockLedgerProductBatchWise(myform, constring, F, T, cdt1, cdt2, chd, T_Prd, LoginOperator, RptMenuPath, RptLegend, letterformat)
        WsStockLedger(myform, constring, Trim("Stock Ledger Product Batch Wise " & T_Prd), CDate(cdt1), CDate(cdt2), "", True, False, True, chd, "", "", "", LoginOperator, letterformat)
    End Sub

    ''' <summary>
    ''' Date-wise stock of the ticked companies (WillwiseType 1) or groups (2), codes in WhereClause:
    ''' in, out and balance per date, valued at the chosen rate (Salesrate); the dialog's "With Free"
    ''' row (WillwiseVar) counts free quantities, its "Do Not Display Row For Total Column" box
    ''' (WillwithoutFree) leaves out the totals; the ticked tax accounts (JoinStr) keep the products
    ''' whose sale tax they carry; "Vat Wise" (WillVatWise) splits each company/group by tax.
    ''' </summary>
    Public Sub StockLedgerProductDateWiseGroupCompany(myform, constring, cndt1, cndt2, WArea, WillwiseVar, Salesrate, WhereClause1, WhereClause, JoinStr, WillwiseType, WillwithoutFree, WillVatWise, letterformat)
        Dim company As Boolean = Val(WillwiseType & "") <> 2
        WsStockLedger(myform, constring, "Stock Ledger Date Wise " & IIf(company, "Company", "Group"), WsDate(cndt1, Module1.cdt1), WsDate(cndt2, Module1.cdt2), IIf(company, "Company", "Group"), False, True, WsFlag(WillwiseVar), "", "", IIf(company, WhereClause, ""), IIf(company, "", WhereClause1), Module1.LoginOperator, letterformat, False, False, WsFlag(WillwithoutFree), JoinStr, WsFlag(WillVatWise), Salesrate & "")
    End Sub

    ''' <summary>
    ''' Ledger of the ticked products (dt1, codes) and batches (duration), product by product; digit2 counts
    ''' the opening in the In total, Sel_all_or_not False keeps only transacted products.
    ''' </summary>
    Public Sub MRV_StockLedgerProduct(myform, constring, FrmDateX, ToDateX, cdt1, cdt2, dt1, duration1, duration, filterby_groupwise, digit2, Sel_all_or_not, LoginOperator, array1, array2, array3, boolselall1, D_pwd, WArea, RptMenuPath, RptLegend, Optional letterformat = Nothing, Optional duration2 = Nothing, Optional summaizetoppgrplevel_yesno = Nothing)
        Dim codes As Object = IIf(WsList(dt1).All(Function(x) IsNumeric(x)), dt1, "")
        WsStockLedger(myform, constring, "Stock Report Stock Ledger", CDate(cdt1), CDate(cdt2), "", False, False, True, codes, duration, "", "", LoginOperator, letterformat, WsFlag(digit2), Not WsFlag(Sel_all_or_not))
    End Sub

    ''' <summary>
    ''' The stock report: closing stock (summary) or opening, in, out and closing (detail) by company
    ''' (companyGroup 1) or group (2), listed names in rangeAll (joined by ::) and second-level names
    ''' in range; per batch (trnRange 1), product (2) or company/group (3); sale and/or transfer out
    ''' (outOpt); net (netRate 1) or sale (sales 1) rate, changed by incDec %; free columns (freeCol 1);
    ''' without nil or negative stock (lessZero); only continuing companies (continueOnly); the rate
    ''' ticked in the range dialog (rateName, e.g. "SALE RATE") decides the value.
    ''' </summary>
    Private Sub WsStockReport(myform, constring, title, cdt1, cdt2, outOpt, companyGroup, trnRange, rangeAll, range, netRate, sales, incDec, freeCol, lessZero, continueOnly, closingOnly, LoginOperator, rateName)
        Dim s As New WsRecSel With {.OutKind = Math.Max(1, Val(outOpt & "")), .GroupBy = IIf(Val(companyGroup & "") = 2, "Group", "Company"), .ByBatch = Val(trnRange & "") = 1, .GroupSummary = Val(trnRange & "") = 3,
            .RateBasis = IIf(Val(netRate & "") = 1, 5, IIf(Val(sales & "") = 1, 2, 1)), .RatePercent = Val(incDec & ""), .WithoutFree = Val(freeCol & "") <> 1, .ExcludeNil = WsFlag(lessZero), .ContinueOnly = WsFlag(continueOnly), .ClosingOnly = closingOnly}
        Dim named As Integer = Array.IndexOf({"PUR RATE", "SALE RATE", "TRADE RATE", "INST RATE", "NET RATE", "M.R.P."}, UCase(Trim(rateName & "")))
        If named >= 0 Then s.RateBasis = named + 1
        If s.GroupBy = "Company" Then
            s.CompanyNames = rangeAll
            s.Groups = range
        Else
            s.Groups = rangeAll
            s.CompanyNames = range
        End If
        WsStockRec(myform, constring, title, CDate(cdt1), CDate(cdt2), s, LoginOperator, 0)
    End Sub

    Public Sub SK_StockReportSummary_100909(myform, constring, range10, range11, cdt1, cdt2, selected_series, selected_output_opt, selected_company_group, selected_trnrange, selected_hsn, selected_ratewise, if_condition, selected_rangeall, selected_rngapply, selected_optionPerc, selected_optionHSN, Selected_NetRate, selected_Sales, selected_ratesale_inputboxvalue, selected_freecol, selected_grouping, selected_optionVal, RngOther, selected_NetRate_value, RateHeader, FldsHeaderRate, Value4, FldvalRate, ExpDays, blnStatus, blnLessZero, range, Group_Selection, LoginOperator, Optional RptMenuPath = Nothing, Optional RptLegend = Nothing)
        WsStockReport(myform, constring, "Stock Report Summary", cdt1, cdt2, selected_output_opt, selected_company_group, selected_trnrange, selected_rangeall, range, Selected_NetRate, selected_Sales, selected_ratesale_inputboxvalue, selected_freecol, blnLessZero, blnStatus, True, LoginOperator, RateHeader)
    End Sub

    Public Sub SK_StockReportDetail_100909(myform, constring, range10, range11, cdt1, cdt2, selected_series, selected_output_opt, selected_company_group, selected_trnrange, selected_hsn, selected_ratewise, if_condition, selected_rangeall, selected_rngapply, selected_optionPerc, selected_optionHSN, Selected_NetRate, selected_Sales, selected_ratesale_inputboxvalue, selected_freecol, selected_grouping, selected_optionVal, RngOther, selected_NetRate_value, RateHeader, FldsHeaderRate, Value4, FldvalRate, ExpDays, selected_FreeOpAmt, blnLessZero, range, Group_Selection, Optional LoginOperator = Nothing, Optional RptMenuPath = Nothing, Optional RptLegend = Nothing)
        WsStockReport(myform, constring, "Stock Report Detail", cdt1, cdt2, selected_output_opt, selected_company_group, selected_trnrange, selected_rangeall, range, Selected_NetRate, selected_Sales, selected_ratesale_inputboxvalue, selected_freecol, blnLessZero, False, False, LoginOperator, RateHeader)
    End Sub

    ''' <summary>Stock of the range by HSN code for the ticked company codes or group names (range10/range11 MM/dd/yyyy).</summary>
    Public Sub RG_HSN_WiseStockDetail(range10, range11, selected_range, a3, myform, constring)
        WsStockRec(myform, constring, "HSN Wise Stock Detail", WsDate(range10, Module1.cdt1), WsDate(range11, Module1.cdt2), New WsRecSel With {.GroupBy = "HSN", .Companies = selected_range, .Groups = a3}, Module1.LoginOperator, 0)
    End Sub

    ''' <summary>
    ''' Stock in hand batch by batch with its unit, valued at purchase, sale and MRP rates: status is
    ''' the mask of positive (4), negative (2) and zero (1) stock; MR_Composition composition codes,
    ''' MR_ItemCode group names.
    ''' </summary>
    Public Sub MR_MltunitStockStatusEvaluationsub(myform, constring, selectedStaus, IsUnitName, LoginOperator, RptMenuPath, RptLegend, letterformat, MR_Composition, MR_ItemCode)
        Dim mask As Integer = Val(selectedStaus & "")
        If mask = 0 Then mask = 7
        Dim args As New List(Of Object)
        Dim sql As String = "select product.groupname, product.pname, product.unit, stock.batchno, stock.expdate, stock.quantity, stock.purchaserate, stock.salerate, stock.mrp from stock inner join product on stock.pno1=product.pno1 where stock.pno1>0" & WsIn("product.groupname", MR_ItemCode, args)
        If WsList(MR_Composition).Count > 0 Then sql = sql & " and stock.pno1 in (select prodcompdetail.pno from prodcompdetail where prodcompdetail.pno>0" & WsIn("prodcompdetail.compno", MR_Composition, args, True) & ")"
        Dim rows As New List(Of Object())
        For Each r As Object() In WsRows(constring, sql & " order by product.groupname, product.pname, stock.batchno", args)
            Dim q As Double = Val(Str(r(5)))
            If (q > 0 And (mask And 4) = 0) Or (q < 0 And (mask And 2) = 0) Or (q = 0 And (mask And 1) = 0) Then Continue For
            Dim rt() As Double = {Val(Str(r(6))), Val(Str(r(7))), Val(Str(r(8)))}
            rows.Add({r(0) & "", r(1) & "", MR_findstr(r(2)), r(3) & "", IIf(IsDate(r(4)), r(4), ""), q, Format(rt(0), "0.00"), q * rt(0), Format(rt(1), "0.00"), q * rt(1), Format(rt(2), "0.00"), q * rt(2)})
        Next
        WsGrid(myform, constring, "Multi Unit Stock Status Evaluation", Module1.cdt1, Module1.cdt2, {"Group", "Product", "Unit", "Batch", "Exp Date", "Qty", "Pur Rate", "Pur Eval", "Sale Rate", "Sale Eval", "MRP", "MRP Eval"}, rows, 5, 1, False, LoginOperator, letterformat)
    End Sub
End Class
