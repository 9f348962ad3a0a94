Imports ADODB

Partial Public Class ReportEssNet


    Function PartyProductByOrderIn_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False)


        ' Any runtime error below is skipped and the next statement runs, so a failed query leaves
        ' grids or strings empty instead of stopping the report.
        On Error Resume Next

        Dim obj5 As New clsPmsErrorLog
        Dim con5 As New ADODB.Connection

        con5.Open(constring)

        ' Output from an earlier run is cleared first, so nothing stale stays on screen if the
        ' user cancels.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        myform.Label3.text = ""

        myform.text = ""

        Dim st As String
        Dim qr As String
        Dim qry As String
        Dim qr1 As String
        Dim qr2 As String
        Dim cn3 As String
        Dim cn4 As String
        Dim oq As String
        Dim col As String
        Dim col1 As String
        Dim bit As String
        Dim ts As String

        Dim cc As Integer
        Dim i As Object

        Dim byr As String

        Dim col10 As String
        Dim oqt As String
        Dim qt1 As String
        Dim qt2 As String

        Dim d1 As Date
        Dim rs As New Recordset

        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then


            Dim rs8 As New ADODB.Recordset
            qt1 = "SELECT yearfrom, yearto,prefix From company"
            rs8.Open(qt1, con5, CursorTypeEnum.adOpenStatic)

            ' A period end that is not a date, or that compares equal to "12:00:00 AM", counts as
            ' unset and falls back to the company's year range.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs8("yearfrom").value
                cdt1.AddDays(-1)

                cdt2 = rs8("yearto").value
                cdt1.AddDays(1)

                d1 = rs8("yearfrom").value
                cdt1.AddDays(-1)

            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            rs8.Close()


            ' A return of 5 from the date dialog ends the report with no output.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                con5.Close()
                Exit Function
            End If

        Else

            ' With the universal report date in use, the dialog opens only when a period end is
            ' unset.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    con5.Close()
                    Exit Function
                End If
            End If

        End If

        Dim t1 As String
        Dim t2 As String

        ' The # date literals in the queries are read month first, so the period is formatted that
        ' way whatever the user's locale.
        t1 = Format(cdt1, "MM\/dd\/yyyy")
        t2 = Format(cdt2, "MM\/dd\/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2

        Dim cqcm, bits, binv, bach, showneg As Integer

        cqcm = 0

        ' The parameter name is upper-cased and trimmed in SQL, so a single row named
        ' SALEORDERBATCH turns on batch-wise selection.
        qry = "select FieldValue1 from parameter2 where FieldName1=ucase(ltrim(rtrim('SALEORDERBATCH')))"

        rs = Nothing
        rs = New Recordset
        rs.Open(qry, con5, CursorTypeEnum.adOpenStatic)

        If rs.RecordCount > 0 Then
            cqcm = rs("FieldValue1").value
        End If
        If IsNothing(rs) = False Then
            If rs.State = 1 Then
                rs.Close()
            End If
            rs = Nothing
        End If
        ' here start function of sale or orderin
        Dim salespersonno As Boolean = False
        bits = 0
        binv = 0
        bach = 0
        showneg = 0

        Dim REC As Integer
        Dim clients As Integer
        oqt = ""
        bit = ""

        ' The two options fill rows 1 and 2 of the first grid. Only row 2, Order Vs Sale, is read
        ' afterwards.
        oq = "|SL|Order Report(Pending And All),Order Vs Sale Report"

        qr = "Select"
        col10 = "1"
        cn4 = "4000"

        Call Sk_LoadCusparty(oq, 1, qr, cn4, col10, 2, con5, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            con5.Close()
            Exit Function
        Else
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then

                binv = 1

            End If
            If binv = 1 Then


                ' This mode lists every party and product that appears in orders or sales, with no
                ' date filter. Blank names are dropped.
                st = "select distinct pnme as Party,pcode from (select distinct Party.pname as pnme,Party.pcode from orderin left join Party on orderin.pcode=Party.pcode  union all select distinct Party.pname as pnme,Party.pcode from Sale left join Party on Sale.pcode=Party.pcode) where pnme<>'' order by pnme"
                cn3 = "select distinct pnme as Product,pno1 from (select distinct Product.pname as pnme,Product.pno1 from (orderin left join orderindetail on orderin.sno=orderindetail.sno)left join product on orderindetail.pno1=product.pno1  union all select distinct Product.pname as pnme,Product.pno1 from (Sale left join Saledetail on Sale.invno=Saledetail.invno)left join product on Saledetail.pno1=product.pno1 ) where pnme<>'' order by pnme"

                qr = "Party Name, Party Code"
                qr1 = "Product Name, Product No"
                col10 = "1,1"
                cn4 = "4000,2000"


                ts = "Select Party / Product Wise Report"
                Call Sk_LoadCusparty(st, 0, qr, cn4, col10, 1, con5, 0, "", "", cn3, 0, qr1, cn4, col10, 1, con5, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, ts, "", "", False)

                If SK_FrmCusparty.cbCheckReject.Checked = True Then
                    con5.Close()
                    Exit Function
                End If

                ' A party grid with only its header row means the dialog returned no data.
                If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                    MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Cancel")
                    con5.Close()
                    Exit Function
                End If

                ' The order-versus-sale report always shows negative pending quantities.
                showneg = 1
                bits = 0
                bit = ""

                salespersonno = False

                cc = 0

                If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                    con5.Close()
                    Exit Function
                Else
                    ' Row 0 is the header. Column 1 holds the tick (1 means selected) and column 3
                    ' holds the code. For example, ticking codes 12 and 15 gives "12,15".
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                            If col = "" Then
                                col = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                            Else
                                col = col & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                            End If
                            REC = REC + 1
                            cc = cc + 1
                        End If
                    Next i
                End If

                ' With nothing ticked, every listed row is taken, so an empty selection means all.
                If cc = 0 Then
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If col = "" Then
                            col = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                        Else
                            col = col & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                        End If
                        REC = REC + 1
                    Next i
                End If

                cc = 0


                If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                    con5.Close()
                    Exit Function
                Else
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then
                            If col1 = "" Then
                                col1 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                            Else
                                col1 = col1 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                            End If
                            REC = REC + 1
                            cc = cc + 1
                        End If
                    Next i
                End If
                If cc = 0 Then
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1

                        If col1 = "" Then
                            col1 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                        Else
                            col1 = col1 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                        End If
                        REC = REC + 1
                    Next i
                End If
            Else
                ' Only customer parties (accounttype 1) and saleable products with orders in the
                ' period are offered.
                st = "select DISTINCT(party.pname) as Party ,party.pcode as pcode from (party right join orderin on orderin.pcode=party.pcode)where party.accounttype=1 and OrderIn.date between  # " & t1 & "# and # " & t2 & "#  order by party.pname "

                cn3 = "select distinct(product.pname) as Product,product.pno1 as pno1,OrderIndetail.batchno from ((product right join OrderIndetail on OrderIndetail.pno1=product.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno)where product.saleable=true and OrderIn.date between  # " & t1 & "# and # " & t2 & "# order by product.pname"

                ' Salesmen are parties referenced by orderin.salespersonno. Whether any exist
                ' decides the layout of the range dialog.
                qr2 = "SELECT DISTINCT party.pname as party, party.pcode FROM party INNER JOIN orderin ON party.pcode=orderin.salespersonno where orderin.date between # " & t1 & "# and # " & t2 & "# ORDER BY party.pname"

                qr = "Party Name, Party Code"
                qr1 = "Product Name, Product No"
                col10 = "1,1"
                cn4 = "4000,2000"

                rs = Nothing
                rs = New Recordset
                rs.Open(qr2, con5, CursorTypeEnum.adOpenStatic)
                oqt = "SELECT SALESMAN, NO"

                qt2 = "3500,1500"

                col10 = "1,1"

                qt1 = "SHOW PRODUCT SUMMARY,WITH BATCH,PENDING ORDER ONLY,SHOW PENDING QTY IN [-ve] ALSO"

                ' The salesman grid is shown only when some order in the period names a salesman.
                If rs.RecordCount > 0 Then
                    ts = "Select Party / Product / SalesMan Wise Report"
                    Call Sk_LoadCusparty(st, 0, qr, cn4, col10, 1, con5, 0, "", "SALES MAN WISE REPORT", cn3, 0, qr1, cn4, col10, 1, con5, qr2, 0, oqt, qt2, col10, 1, con5, qt1, 1, "", "3000", "1", 1, con5, "", 0, 0, 0, 0, 0, 0, 0, False, ts, "", "", False)
                Else

                    ts = "Select Party / Product Wise Report"
                    Call Sk_LoadCusparty(st, 0, qr, cn4, col10, 1, con5, 0, "", "", cn3, 0, qr1, cn4, col10, 1, con5, qt1, 1, "", "3000", "1", 1, con5, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, ts, "", "", False)


                End If


                If SK_FrmCusparty.cbCheckReject.Checked = True Then
                    con5.Close()
                    Exit Function
                End If

                If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                    MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Cancel")
                    con5.Close()
                    Exit Function
                End If

                clients = 0


                ' rs still holds the salesman query from the range dialog. Its RecordCount decides
                ' which grid holds the options, so it must stay open until the report is chosen.
                If rs.RecordCount > 0 Then
                    ' With salesmen present, grid 3 lists salesmen and grid 4 holds the options.
                    ' Without them, the options move to grid 3. Rows follow qt1: 1 product
                    ' summary, 2 with batch, 3 pending only, 4 negative pending quantity.
                    If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(1, 1) = 1 Then

                        clients = 1

                    End If

                    ' Batch mode needs both the user's tick and the SALEORDERBATCH parameter set
                    ' to 1.
                    If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(2, 1) = 1 And cqcm = 1 Then
                        bits = 1

                    Else
                        bits = 0
                    End If
                    If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(3, 1) = 1 Then

                        bach = 1
                    End If

                    If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(4, 1) = 1 Then

                        showneg = 1
                    End If


                Else


                    If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then

                        clients = 1

                    End If

                    If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 And cqcm = 1 Then
                        bits = 1

                    Else
                        bits = 0
                    End If
                    If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 1 Then

                        bach = 1
                    End If

                    If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(4, 1) = 1 Then

                        showneg = 1
                    End If

                End If

                cc = 0


                If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                    con5.Close()
                    Exit Function
                Else
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                            If col = "" Then
                                col = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                            Else
                                col = col & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                            End If
                            REC = REC + 1
                            cc = cc + 1
                        End If
                    Next i
                End If

                If cc = 0 Then
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If col = "" Then
                            col = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                        Else
                            col = col & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                        End If
                        REC = REC + 1
                    Next i

                End If

                cc = 0


                If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                    con5.Close()
                    Exit Function
                Else
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then
                            If col1 = "" Then
                                col1 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                            Else
                                col1 = col1 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                            End If
                            ' Column 4 of the product grid is the batch number from the third
                            ' column of cn3. Each value is quoted for use in an IN list, e.g.
                            ' batches A1 and B2 give "'A1','B2'".
                            If bit = "" Then
                                bit = "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 4) & "'"
                            Else
                                bit = bit & ",'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 4) & "'"
                            End If
                            REC = REC + 1
                            cc = cc + 1
                        End If
                    Next i
                End If
                If cc = 0 Then
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                        If col1 = "" Then
                            col1 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                        Else
                            col1 = col1 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                        End If
                        If bit = "" Then
                            bit = "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 4) & "'"
                        Else
                            bit = bit & ",'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 4) & "'"
                        End If
                        REC = REC + 1
                    Next i
                End If

                salespersonno = False

                cc = 0
                ' Salesman codes and the salesman-wise tick are read only when the salesman grid
                ' was shown. Otherwise byr stays empty and salespersonno stays False.
                If rs.RecordCount > 0 Then

                    If SK_FrmCusparty.MSHFlexGrid3.Rows = 1 Then
                        con5.Close()
                        Exit Function
                    Else
                        For i = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 1) = 1 Then
                                If byr = "" Then
                                    byr = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 3)
                                Else
                                    byr = byr & "," & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 3)
                                End If
                                REC = REC + 1
                                cc = cc + 1
                            End If
                        Next i
                    End If

                    If cc = 0 Then
                        For i = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                            If byr = "" Then
                                byr = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 3)
                            Else
                                byr = byr & "," & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 3)
                            End If
                            REC = REC + 1
                        Next i
                    End If


                    If SK_FrmCusparty.Check1.Checked = True Then
                        salespersonno = True
                    Else
                        salespersonno = False
                    End If

                End If
            End If

            ' end if order in
            If col1 = "" Or col = "" Then
                ' With no party or no product codes there is nothing to report.
                con5.Close()
                Exit Function
            End If


            cddt1 = cdt1

            cddt2 = cdt2

            If IsNothing(rs) = False Then
                If rs.State = 1 Then
                    rs.Close()
                End If
                rs = Nothing
            End If

            ' Each branch pushes the same record onto the history stack before running its report.
            ' Slot 0 holds the menu label, 1 the form, 2 the connection string, 3 and 4 the
            ' formatted dates, 5 and 6 the raw dates as text, 7 the parties, 8 the products, 9 the
            ' salesmen, 10 the salesman-wise flag, 11 the batch flag and 12 the batch list.
            If binv = 1 Then

                DispStack += 1
                DispRecord(DispStack, 0) = "Sale Report ALL, Order In Report, Pending Order Party/Product|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = t1
                DispRecord(DispStack, 4) = t2
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = col
                DispRecord(DispStack, 8) = col1
                DispRecord(DispStack, 9) = byr
                DispRecord(DispStack, 10) = CStr(salespersonno)
                DispRecord(DispStack, 11) = CStr(bits)
                DispRecord(DispStack, 12) = bit

                MR_PartyProductByOrderInIncludingNonSettledProduct(myform, constring, t1, t2, cdt1, cdt2, col, col1, byr, salespersonno, bits, bit, showneg, binv, LoginOperator, RptMenuPath, RptLegend, letterformat)
            ElseIf clients = 1 And bach = 0 Then

                DispStack += 1
                DispRecord(DispStack, 0) = "Sale Report ALL, Order In Report, Pending Order Party/Product|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = t1
                DispRecord(DispStack, 4) = t2
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = col
                DispRecord(DispStack, 8) = col1
                DispRecord(DispStack, 9) = byr
                DispRecord(DispStack, 10) = CStr(salespersonno)
                DispRecord(DispStack, 11) = CStr(bits)
                DispRecord(DispStack, 12) = bit

                RG_ProductWiseOrder(myform, constring, t1, t2, cdt1, cdt2, col, col1, byr, salespersonno, bits, bit, showneg, LoginOperator, RptMenuPath, RptLegend, letterformat, pmsUseFastMode)

            ElseIf clients = 1 And bach = 1 Then

                DispStack += 1
                DispRecord(DispStack, 0) = "Sale Report ALL, Order In Report, Pending Order Party/Product|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = t1
                DispRecord(DispStack, 4) = t2
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = col
                DispRecord(DispStack, 8) = col1
                DispRecord(DispStack, 9) = byr
                DispRecord(DispStack, 10) = CStr(salespersonno)
                DispRecord(DispStack, 11) = CStr(bits)
                DispRecord(DispStack, 12) = bit

                MR_ProductWisePendingOrder(myform, constring, t1, t2, cdt1, cdt2, col, col1, byr, salespersonno, bits, bit, LoginOperator, RptMenuPath, RptLegend, letterformat)

            ElseIf bach = 1 And clients = 0 Then

                DispStack += 1
                DispRecord(DispStack, 0) = "Sale Report ALL, Order In Report, Pending Order Party/Product|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = t1
                DispRecord(DispStack, 4) = t2
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = col
                DispRecord(DispStack, 8) = col1
                DispRecord(DispStack, 9) = byr
                DispRecord(DispStack, 10) = CStr(salespersonno)
                DispRecord(DispStack, 11) = CStr(bits)
                DispRecord(DispStack, 12) = bit

                MR_PendingPartyProductOrderIn(myform, constring, t1, t2, cdt1, cdt2, col, col1, byr, salespersonno, bits, bit, LoginOperator, RptMenuPath, RptLegend, letterformat)

            ElseIf bach = 0 And clients = 0 Then

                DispStack += 1
                DispRecord(DispStack, 0) = "Sale Report ALL, Order In Report, Pending Order Party/Product|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = t1
                DispRecord(DispStack, 4) = t2
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = col
                DispRecord(DispStack, 8) = col1
                DispRecord(DispStack, 9) = byr
                DispRecord(DispStack, 10) = CStr(salespersonno)
                DispRecord(DispStack, 11) = CStr(bits)
                DispRecord(DispStack, 12) = bit


                PartyProductByOrderIn(myform, constring, t1, t2, cdt1, cdt2, col, col1, byr, salespersonno, bits, bit, showneg, LoginOperator, RptMenuPath, RptLegend, letterformat)

            End If

        End If

        ' DispStack is passed by value, so the caller sees the new stack depth only through key
        ' "1". Every Exit Function above returns Nothing instead.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        con5.Close()
        Return retval11

    End Function


End Class
