Imports belteRel
Partial Public Class asClsConvertOrderToSale
    ''' <summary>
    ''' Runs a SELECT and returns the rows. OleDb binds parameters by position, so the values in
    ''' Params must follow the order of the ? markers in Query. Under On Error Resume Next a failed
    ''' query comes back as an empty or partly filled table, not an exception.
    ''' </summary>
    Private Function asFillDataTable(ByVal Query As String, ByVal con As OleDb.OleDbConnection, ByVal ParamArray Params() As Object) As DataTable
        On Error Resume Next
        Dim da As New OleDb.OleDbDataAdapter
        Dim dt As New DataTable
        da = New OleDb.OleDbDataAdapter(Query, con)
        For Each prm As Object In Params
            da.SelectCommand.Parameters.AddWithValue("?", prm)
        Next
        da.Fill(dt)
        da.Dispose()

        Return dt
    End Function
    ''' <summary>
    ''' Picks a sale bill series, finds the next free number in it, records that number in xxx and
    ''' returns it. The result has three parts split by "::". With series "S" and number 42 it is "S
    ''' S42:: S:: S42".
    ''' </summary>
    Private Function asSaleInvoice(ByVal asCon As OleDb.OleDbConnection, ByVal TabelName As String, ByVal PCODE As String, Optional ByVal asSeriesName As String = "") As String
        On Error Resume Next
        Dim sl As String = ""
        Dim DestBillNo As String = ""
        Dim vr As Object
        Dim Sno As String
        Dim Bno As String = ""
        Dim bb As Boolean
        Dim q As String
        Dim No, NewNo As String
        Dim cmd As OleDb.OleDbCommand
        Dim CL, no2, sr As String
        Dim Dat As Date
        Dim datt As Date
        Dim da As OleDb.OleDbDataAdapter
        Dim Rmks As String
        Dim Rs As Object
        Dim NoVal As Object
        Dim res As String
        Dim DBill As String = ""
        Dim dtt As DataTable
        DBill = ""
        ' The machine name is stored with the numbering row in the CL column.
        CL = My.Computer.Name
        Dat = Today.Date
        ' Only the time of day is kept here. It goes into the insert as text, together with the
        ' date fixed to MM/dd/yyyy.
        datt = Format(Now, "H:m:s")
        sr = TabelName
        DBill = "" : q = "" : No = "" : DestBillNo = "" : DestBillNo = ""
        da = New OleDb.OleDbDataAdapter : dtt = New DataTable
        ' A series passed in by the caller skips the party-based choice.
        If asSeriesName <> "" Then
            DestBillNo = asSeriesName
            GoTo Line1
        End If
        bb = False
        ' A party with a non-blank BSTNO prefers the first series with INVOICETYPE=1.
        q = "SELECT IIF(BSTNO IS NULL,'',BSTNO) AS VATNO  FROM PARTY WHERE PCODE=?"
        dtt = asFillDataTable(q, asCon, PCODE)
        If dtt.Rows.Count > 0 Then
            If dtt.Rows(0)("vatno") <> "" Then bb = True
        End If
        ' The table is emptied here. When the party has no BSTNO the row check below then sees no
        ' rows and falls through to INVOICETYPE=2.
        dtt.Clear() : dtt.Dispose() : dtt = New DataTable
        If bb = True Then
            q = "Select * from billseries where billtype='SALE' AND INVOICETYPE=1"
            dtt = asFillDataTable(q, asCon)
        End If
        DestBillNo = ""
        If dtt.Rows.Count > 0 Then DestBillNo = dtt.Rows(0).Item("seriesname")
        ' Next choice is the first INVOICETYPE=2 sale series.
        If DestBillNo = "" Then
            q = "Select * from billseries where billtype='SALE' AND INVOICETYPE=2"
            dtt.Clear() : dtt.Dispose() : dtt = New DataTable
            dtt = asFillDataTable(q, asCon)
            If dtt.Rows.Count > 0 Then
                DestBillNo = dtt.Rows(0).Item("seriesname")
            Else
                DestBillNo = ""
            End If
        End If
        ' Last choice is any sale series. If there is none, DestBillNo stays empty and numbering
        ' runs over the whole table without a series filter.
        If DestBillNo = "" Then
            q = "Select * from billseries where billtype='SALE'"
            dtt.Clear() : dtt.Dispose() : dtt = New DataTable
            dtt = asFillDataTable(q, asCon)
            If dtt.Rows.Count > 0 Then
                DestBillNo = dtt.Rows(0).Item("seriesname")
            Else
                DestBillNo = ""
            End If
        End If
Line1:
        q = ""
        ' A table name cannot be a parameter, so TabelName is joined into the SQL text. The start
        ' number is max(csno) + 1 within the series. For example, max 41 gives 42, and an empty
        ' table gives 1.
        If DestBillNo <> "" Then q = "Select max(csno) from " & TabelName & " where seriesname = ?" Else q = "Select max(csno) from " & TabelName
        cmd = New OleDb.OleDbCommand : cmd = New OleDb.OleDbCommand(q, asCon)
        If DestBillNo <> "" Then cmd.Parameters.AddWithValue("?", DestBillNo)
        vr = cmd.ExecuteScalar
        If IsDBNull(vr) = True Then vr = 0
        no2 = Val(vr) + 1
        cmd.Dispose()
        NewNo = no2
' Each number is probed in xxx under the key table name + series + number, for example "T" + "S" +
' "42" = "TS42". A number already recorded there is skipped and the next one tried. This covers
' numbers already handed out but not yet saved in the invoice table.
NewNoAlloc:
        q = "Select [No] from xxx where [sno]=?"
        cmd = New OleDb.OleDbCommand(q, asCon)
        If DestBillNo <> "" Then cmd.Parameters.AddWithValue("?", TabelName & DestBillNo & NewNo.ToString) Else cmd.Parameters.AddWithValue("?", TabelName & NewNo)
        Rs = cmd.ExecuteReader
        ' A row found means the number is taken, so the loop moves on to the next one.
        If Rs.Read = True Then GoTo NewNOIncr
        GoTo CR
NewNOIncr:
        NewNo = Val(NewNo) + 1
        NewNo = NewNo.ToString
        Rs.Close()
        GoTo NewNoAlloc
CR:
        Rs.Close()
        NoVal = NewNo
        ' This key has the same form as the probe key, so after the insert this number is seen as
        ' taken.
        Sno = sr & DestBillNo & NoVal.ToString
        NewNo = ""
        ' The invoice number carries the series prefix, for example "S42". It is the bare number
        ' when there is no series.
        If DestBillNo <> "" Then NewNo = DestBillNo & NoVal.ToString Else NewNo = NoVal.ToString
        q = ""
        ' The date and time are written into the SQL text. Only Sno, Name, No and CL are bound
        ' parameters, in that order.
        q = "Insert into xxx ([Sno],[Name],[No],[CL],[Date],[Time])values(?,?,?,?,'" & Format(Dat, "MM/dd/yyyy") & "','" & datt & "')"
        cmd = New OleDb.OleDbCommand(q, asCon)
        cmd.Parameters.AddWithValue("?", Sno)
        cmd.Parameters.AddWithValue("?", TabelName)
        cmd.Parameters.AddWithValue("?", NewNo)
        cmd.Parameters.AddWithValue("?", CL)
        cmd.ExecuteNonQuery()
        Return DestBillNo.Trim & " " & NewNo.ToString.Trim & ":: " & DestBillNo & ":: " & NewNo.ToString
    End Function
    ''' <summary>
    ''' Finds the discount rates for one party and product. The first matching rule wins, in this
    ''' order: party+product, party+group, party+company, state+product, state+group, state+company,
    ''' state only, general product, general group, general company, party only, global default.
    ''' Only rules with FromAmt=0 and ToAmt=0 are considered. Every value is 0 when the product is
    ''' missing or no rule matches.
    ''' </summary>
    Private Function DiscountMasterDistribution_ReturnVal(ByVal asCon As OleDb.OleDbConnection, ByVal P_PCODE As Long, ByVal P_PNo1 As Long) As System.Collections.IDictionary
        On Error Resume Next
        Dim dtbDiscount As New DataTable
        Dim daDiscount As New OleDb.OleDbDataAdapter
        Dim cmDiscount As OleDb.OleDbCommand
        Dim CoCode As Integer
        Dim GrName As String
        Dim Query, Query1 As String
        Dim Dis, Dis1, Dis2, Dis3 As Double
        Dim Less As Double
        Dim An, dt As Object
        Dim i As Integer
        Dim PCODE As Integer
        Dim PNo As Long
        Dim RsDis As Double = 0
        Dim RsDisAmt As Double = 0
        Dis = 0 : Dis1 = 0 : Dis2 = 0 : Dis3 = 0 : RsDis = 0 : RsDisAmt = 0 : Less = 0
        i = 1
        PCODE = CInt(P_PCODE)
        PNo = P_PNo1
        Query = "select * from product where pno1=" & PNo
        dtbDiscount = asFillDataTable(Query, asCon)
        ' The product's company and group drive the company and group tiers. An unknown product
        ' returns all zeros at once.
        If dtbDiscount.Rows.Count > 0 Then CoCode = dtbDiscount.Rows(0).Item("company") : GrName = dtbDiscount.Rows(0).Item("groupname") Else GoTo Donothing
        ' Party rule for this exact product, with no company and no group set.
        Query = "select discount.* from discount where partycode = " & LTrim(RTrim(Str(PCODE))) & " and prodcode=" & LTrim(RTrim(Str(PNo))) & " and companycode=0 and (LEN(LTRIM(RTRIM(groupname)))=0 or Groupname=Null) And FromAmt=0 And ToAmt=0 "
        dtbDiscount.Dispose()
        dtbDiscount.Clear()
        dtbDiscount = New DataTable
        dtbDiscount = asFillDataTable(Query, asCon)
        If dtbDiscount.Rows.Count > 0 Then
            ' Only the first matching row is read, so several rules on one tier give whichever row
            ' the database returns first.
            Less = dtbDiscount.Rows(0).Item("lessby") : Dis = dtbDiscount.Rows(0).Item("cash") : Dis1 = dtbDiscount.Rows(0).Item("credit") : Dis2 = dtbDiscount.Rows(0).Item("credit2") : Dis3 = dtbDiscount.Rows(0).Item("credit3")
            RsDis = dtbDiscount.Rows(0).Item("rsdis") : RsDisAmt = dtbDiscount.Rows(0).Item("disamt")
        Else
            ' The group name is trimmed before it is compared.
            Query = "select discount.* from discount where partycode = " & LTrim(RTrim(Str(PCODE))) & " and groupname=? and prodcode=0 and companycode=0 And FromAmt=0 And ToAmt=0"
            dtbDiscount.Dispose()
            dtbDiscount.Clear()
            dtbDiscount = New DataTable
            dtbDiscount = asFillDataTable(Query, asCon, LTrim(RTrim(GrName)))
            If dtbDiscount.Rows.Count > 0 Then
                Less = dtbDiscount.Rows(0).Item("lessby") : Dis = dtbDiscount.Rows(0).Item("cash") : Dis1 = dtbDiscount.Rows(0).Item("credit") : Dis2 = dtbDiscount.Rows(0).Item("credit2") : Dis3 = dtbDiscount.Rows(0).Item("credit3")
                RsDis = dtbDiscount.Rows(0).Item("rsdis") : RsDisAmt = dtbDiscount.Rows(0).Item("disamt")
            Else
                Query = "select discount.* from discount where partycode = " & LTrim(RTrim(Str(PCODE))) & " and companycode=" & LTrim(RTrim(Str(CoCode))) & " and (LEN(LTRIM(RTRIM(groupname)))=0 or Groupname=Null) and prodcode=0 And FromAmt=0 And ToAmt=0"
                dtbDiscount.Dispose()
                dtbDiscount.Clear()
                dtbDiscount = New DataTable
                dtbDiscount = asFillDataTable(Query, asCon)
                If dtbDiscount.Rows.Count > 0 Then
                    Less = dtbDiscount.Rows(0).Item("lessby") : Dis = dtbDiscount.Rows(0).Item("cash") : Dis1 = dtbDiscount.Rows(0).Item("credit") : Dis2 = dtbDiscount.Rows(0).Item("credit2") : Dis3 = dtbDiscount.Rows(0).Item("credit3")
                    RsDis = dtbDiscount.Rows(0).Item("rsdis") : RsDisAmt = dtbDiscount.Rows(0).Item("disamt")
                Else
                    ' The state is found through the chain party -> district -> area -> state.
                    ' State rules must have partycode 0.
                    Query = "select discount.* from discount WHERE statecode in (select state.stateno from ((state left join area on state.stateno = area.stateno) left join district on area.areano = district.areano) left join party on district.districtno = party.partydistrict where party.pcode = " & LTrim(RTrim(Str(PCODE))) & ") And partycode = 0 " & " and prodcode=" & LTrim(RTrim(Str(PNo))) & " and companycode=0 and (LEN(LTRIM(RTRIM(groupname)))=0 or GroupName=Null) And FromAmt=0 And ToAmt=0"
                    dtbDiscount.Dispose()
                    dtbDiscount.Clear()
                    dtbDiscount = New DataTable
                    dtbDiscount = asFillDataTable(Query, asCon)
                    If dtbDiscount.Rows.Count > 0 Then
                        Less = dtbDiscount.Rows(0).Item("lessby") : Dis = dtbDiscount.Rows(0).Item("cash") : Dis1 = dtbDiscount.Rows(0).Item("credit") : Dis2 = dtbDiscount.Rows(0).Item("credit2") : Dis3 = dtbDiscount.Rows(0).Item("credit3")
                        RsDis = dtbDiscount.Rows(0).Item("rsdis") : RsDisAmt = dtbDiscount.Rows(0).Item("disamt")
                    Else
                        Query = "select discount.* from discount WHERE statecode in (select state.stateno from ((state left join area on state.stateno = area.stateno) left join district on area.areano = district.areano) left join party on district.districtno = party.partydistrict where party.pcode = " & LTrim(RTrim(Str(PCODE))) & ") And partycode = 0 " & " and groupname=? and prodcode=0 and companycode=0 And FromAmt=0 And ToAmt=0"
                        dtbDiscount.Dispose()
                        dtbDiscount.Clear()
                        dtbDiscount = New DataTable
                        dtbDiscount = asFillDataTable(Query, asCon, LTrim(RTrim(GrName)))
                        If dtbDiscount.Rows.Count > 0 Then
                            Less = dtbDiscount.Rows(0).Item("lessby") : Dis = dtbDiscount.Rows(0).Item("cash") : Dis1 = dtbDiscount.Rows(0).Item("credit") : Dis2 = dtbDiscount.Rows(0).Item("credit2") : Dis3 = dtbDiscount.Rows(0).Item("credit3")
                            RsDis = dtbDiscount.Rows(0).Item("rsdis") : RsDisAmt = dtbDiscount.Rows(0).Item("disamt")
                        Else
                            Query = "select discount.* from discount WHERE statecode in (select state.stateno from ((state left join area on state.stateno = area.stateno) left join district on area.areano = district.areano) left join party on district.districtno = party.partydistrict where party.pcode = " & LTrim(RTrim(Str(PCODE))) & ") And partycode = 0 " & " and companycode=" & LTrim(RTrim(Str(CoCode))) & " and (LEN(LTRIM(RTRIM(groupname)))=0 or GroupName=Null) and prodcode=0 And FromAmt=0 And ToAmt=0 "
                            dtbDiscount.Dispose()
                            dtbDiscount.Clear()
                            dtbDiscount = New DataTable
                            dtbDiscount = asFillDataTable(Query, asCon)
                            If dtbDiscount.Rows.Count > 0 Then
                                Less = dtbDiscount.Rows(0).Item("lessby") : Dis = dtbDiscount.Rows(0).Item("cash") : Dis1 = dtbDiscount.Rows(0).Item("credit") : Dis2 = dtbDiscount.Rows(0).Item("credit2") : Dis3 = dtbDiscount.Rows(0).Item("credit3")
                                RsDis = dtbDiscount.Rows(0).Item("rsdis") : RsDisAmt = dtbDiscount.Rows(0).Item("disamt")
                            Else
                                ' This state rule has no product, group or company set.
                                Query1 = "select discount.* from discount WHERE statecode in (select state.stateno from ((state left join area on state.stateno = area.stateno) left join district on area.areano = district.areano) left join party on district.districtno = party.partydistrict where party.pcode = " & LTrim(RTrim(Str(PCODE))) & ") And partycode = 0 " & " and companycode=0 and (LEN(LTRIM(RTRIM(groupname)))=0 or groupname=null) and prodcode=0 And FromAmt=0 And ToAmt=0 "
                                dtbDiscount.Dispose()
                                dtbDiscount.Clear()
                                dtbDiscount = New DataTable
                                dtbDiscount = asFillDataTable(Query1, asCon)
                                If dtbDiscount.Rows.Count > 0 Then
                                    Less = dtbDiscount.Rows(0).Item("lessby") : Dis = dtbDiscount.Rows(0).Item("cash") : Dis1 = dtbDiscount.Rows(0).Item("credit") : Dis2 = dtbDiscount.Rows(0).Item("credit2") : Dis3 = dtbDiscount.Rows(0).Item("credit3")
                                    RsDis = dtbDiscount.Rows(0).Item("rsdis") : RsDisAmt = dtbDiscount.Rows(0).Item("disamt")
                                Else
                                    ' General rules have partycode 0 and statecode 0.
                                    Query1 = "select discount.* from discount where partycode = 0 and companycode=0 and (LEN(LTRIM(RTRIM(groupname)))=0 or GroupName=Null) And Statecode =0 And FromAmt=0 And ToAmt=0 and prodcode =" & LTrim(RTrim(Str(PNo)))
                                    dtbDiscount.Dispose()
                                    dtbDiscount.Clear()
                                    dtbDiscount = New DataTable
                                    dtbDiscount = asFillDataTable(Query1, asCon)
                                    If dtbDiscount.Rows.Count > 0 Then
                                        Less = dtbDiscount.Rows(0).Item("lessby") : Dis = dtbDiscount.Rows(0).Item("cash") : Dis1 = dtbDiscount.Rows(0).Item("credit") : Dis2 = dtbDiscount.Rows(0).Item("credit2") : Dis3 = dtbDiscount.Rows(0).Item("credit3")
                                        RsDis = dtbDiscount.Rows(0).Item("rsdis") : RsDisAmt = dtbDiscount.Rows(0).Item("disamt")
                                    Else
                                        Query1 = "select discount.* from  discount where partycode = 0 and groupname =? and prodcode=0 and companycode=0 And Statecode =0 And FromAmt=0 And ToAmt=0 "
                                        dtbDiscount.Dispose()
                                        dtbDiscount.Clear()
                                        dtbDiscount = New DataTable
                                        dtbDiscount = asFillDataTable(Query1, asCon, LTrim(RTrim(GrName)))
                                        If dtbDiscount.Rows.Count > 0 Then
                                            Less = dtbDiscount.Rows(0).Item("lessby") : Dis = dtbDiscount.Rows(0).Item("cash") : Dis1 = dtbDiscount.Rows(0).Item("credit") : Dis2 = dtbDiscount.Rows(0).Item("credit2") : Dis3 = dtbDiscount.Rows(0).Item("credit3")
                                            RsDis = dtbDiscount.Rows(0).Item("rsdis") : RsDisAmt = dtbDiscount.Rows(0).Item("disamt")
                                        Else
                                            Query1 = "select discount.* from discount where partycode = 0 and companycode =" & LTrim(RTrim(Str(CoCode))) & " and prodcode=0 and (LEN(LTRIM(RTRIM(groupname)))=0 or GroupName=Null) And Statecode =0 And FromAmt=0 And ToAmt=0"
                                            dtbDiscount.Dispose()
                                            dtbDiscount.Clear()
                                            dtbDiscount = New DataTable
                                            dtbDiscount = asFillDataTable(Query1, asCon)
                                            If dtbDiscount.Rows.Count > 0 Then
                                                Less = dtbDiscount.Rows(0).Item("lessby") : Dis = dtbDiscount.Rows(0).Item("cash") : Dis1 = dtbDiscount.Rows(0).Item("credit") : Dis2 = dtbDiscount.Rows(0).Item("credit2") : Dis3 = dtbDiscount.Rows(0).Item("credit3")
                                                RsDis = dtbDiscount.Rows(0).Item("rsdis") : RsDisAmt = dtbDiscount.Rows(0).Item("disamt")
                                            Else
                                                ' The party-only rule is checked after the general
                                                ' product, group and company rules. A general
                                                ' product rule therefore beats a party-wide one.
                                                Query1 = "select discount.* from discount where partycode =" & LTrim(RTrim(Str(PCODE))) & " and companycode =0 and prodcode=0 and (LEN(LTRIM(RTRIM(groupname)))=0 or GroupName=Null) And Statecode =0 And FromAmt=0 And ToAmt=0 "
                                                dtbDiscount.Dispose()
                                                dtbDiscount.Clear()
                                                dtbDiscount = New DataTable
                                                dtbDiscount = asFillDataTable(Query1, asCon)
                                                If dtbDiscount.Rows.Count > 0 Then
                                                    Less = dtbDiscount.Rows(0).Item("lessby") : Dis = dtbDiscount.Rows(0).Item("cash") : Dis1 = dtbDiscount.Rows(0).Item("credit") : Dis2 = dtbDiscount.Rows(0).Item("credit2") : Dis3 = dtbDiscount.Rows(0).Item("credit3")
                                                    RsDis = dtbDiscount.Rows(0).Item("rsdis") : RsDisAmt = dtbDiscount.Rows(0).Item("disamt")
                                                Else
                                                    Query1 = "select discount.* from discount where partycode=0 and companycode=0 and prodcode=0 and (LEN(LTRIM(RTRIM(groupname)))=0 or Groupname=Null) And Statecode =0 And FromAmt=0 And ToAmt=0 "
                                                    dtbDiscount.Dispose()
                                                    dtbDiscount.Clear()
                                                    dtbDiscount = New DataTable
                                                    dtbDiscount = asFillDataTable(Query1, asCon)
                                                    If dtbDiscount.Rows.Count > 0 Then
                                                        Less = dtbDiscount.Rows(0).Item("lessby") : Dis = dtbDiscount.Rows(0).Item("cash") : Dis1 = dtbDiscount.Rows(0).Item("credit") : Dis2 = dtbDiscount.Rows(0).Item("credit2") : Dis3 = dtbDiscount.Rows(0).Item("credit3")
                                                        RsDis = dtbDiscount.Rows(0).Item("rsdis") : RsDisAmt = dtbDiscount.Rows(0).Item("disamt")
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
Donothing:
        ' ListDictionary compares keys exactly, so callers must use this casing: less, dis, dis1,
        ' dis2, dis3, rsdis, disamt.
        Dim DVal, ValDV As Collections.Specialized.ListDictionary
        DVal = New Collections.Specialized.ListDictionary : ValDV = New Collections.Specialized.ListDictionary
        DVal.Add("less", Less) : DVal.Add("dis", Dis) : DVal.Add("dis1", Dis1) : DVal.Add("dis2", Dis2) : DVal.Add("dis3", Dis3) : DVal.Add("rsdis", RsDis) : DVal.Add("disamt", RsDisAmt)
        Return DVal
    End Function
End Class
