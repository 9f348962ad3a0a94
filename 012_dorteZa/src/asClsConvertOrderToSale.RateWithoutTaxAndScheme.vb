Imports System.Data.OleDb
Partial Public Class asClsConvertOrderToSale

    ''' <summary>
    ''' Each tax row's amount is rounded to two decimals before it joins the running total, and the
    ''' result is a two-decimal string.
    ''' </summary>
    Private Function Sk_RateWithoutTax(ByRef P_Rate As Object, ByRef P_TaxPlan As Object, ByVal g_con As OleDbConnection) As Object
        On Error Resume Next
        On Error Resume Next
        Dim gRs As OleDbDataAdapter
        Dim TRate As Object
        Dim LsTaxAmt As Object
        Dim LsLastTaxAmt As Object
        Dim lsPeroncurramt As Object
        Dim lsPert As Object
        Dim lsPercent As Object
        Dim Ratewithouttax As Object
        Dim gDtableTaxplan As New DataTable
        gRs = New OleDbDataAdapter
        LsLastTaxAmt = 0
        gRs = New OleDbDataAdapter("Select * From Taxplan Where Taxname = ?", g_con)
        gRs.SelectCommand.Parameters.AddWithValue("@TaxName", "" & P_TaxPlan)
        gRs.Fill(gDtableTaxplan)
        gRs.Dispose()
        lsPercent = gDtableTaxplan.Rows.Count
        If lsPercent > 0 Then
            Dim i As Int64
            For i = 0 To gDtableTaxplan.Rows.Count - 1
                LsTaxAmt = 0
                If gDtableTaxplan.Rows(i).Item("Percent") <> "" Then
                    lsPert = gDtableTaxplan.Rows(i).Item("Percent")
                Else
                    lsPert = 0
                End If
                If gDtableTaxplan.Rows(i).Item("LessPerOnAmt") <> "" Then
                    lsPeroncurramt = Format(gDtableTaxplan.Rows(i).Item("LessPerOnAmt"), "########0.00")
                Else
                    lsPeroncurramt = 0
                End If
                If gDtableTaxplan.Rows(i).Item("CalculateOn") = "2" And gDtableTaxplan.Rows(i).Item("TaxSur") = "1" Then
                    ' Clears the running total, so taxes of earlier rows are no longer taken off
                    ' the rate.
                    LsLastTaxAmt = 0
                End If
                If gDtableTaxplan.Rows(i).Item("TaxOnRate") = "1" Then
                    ' Backs the row's percent out of the inclusive rate: 118 at 18 percent gives
                    ' 100.
                    TRate = (Val(P_Rate) / (100 + Val(lsPert))) * 100 '(Rate/lsper)*100
                    If Val(lsPeroncurramt) > 0 Then
                        LsTaxAmt = Val(TRate) * Val(lsPeroncurramt) / 100
                        LsTaxAmt = Format(Val(LsTaxAmt), "########0.00")
                    End If
                    TRate = Val(TRate) - Val(LsTaxAmt)
                    TRate = Val(TRate) + Val(LsLastTaxAmt)
                    If gDtableTaxplan.Rows(i).Item("TaxSur") = 2 Then
                        ' A TaxSur of 2 is a surcharge charged on the taxes so far, not on the
                        ' rate.
                        TRate = LsLastTaxAmt
                    End If
                    Ratewithouttax = Val(TRate) * Val(lsPert) / 100
                    Ratewithouttax = Format(Val(Ratewithouttax), "########0.00")
                    LsLastTaxAmt = Val(LsLastTaxAmt) + Val(Ratewithouttax)
                End If
            Next
        End If
        gDtableTaxplan.Clear()
        gDtableTaxplan.Dispose()
        Dim LsFinalAmt As Object
        ' Only rows with TaxOnRate "1" add to the total, so other rows leave the rate untouched:
        ' 118 with one 18 percent row gives 100.00.
        LsFinalAmt = Val(P_Rate) - Val(LsLastTaxAmt)
        Sk_RateWithoutTax = Format(Val(LsFinalAmt), "########0.00")
    End Function

    ''' <summary>
    ''' Unlike Sk_RateWithoutTax, row tax is not rounded, rows run in orderby order, and the base
    ''' can be the rate, the MRP or the MRP less its tax.
    ''' </summary>
    Private Function Sk_RateWithoutTax_250310(ByVal P_Rate As Double, ByVal P_TaxPlan As String, ByVal P_Mrp As Double, ByVal asCon As OleDbConnection) As String
        On Error Resume Next
        Dim S As String
        Dim gRs As OleDbDataAdapter
        Dim TRate, TaxAmt, First As Object
        Dim LastTaxAmt As Object = 0
        Dim lsPercent, lsPeroncurramt, lsPert As Object
        Dim LsTaxAmt, AddLastTaxAmt, Rateperc As Object
        Dim thisrowsphb As DataRow
        Dim gDtableTaxplan As New DataTable
        Dim LsFinalAmt As Object
        gRs = New OleDbDataAdapter
        S = ""
        S = "Select * From Taxplan Where Taxname = ? Order By [orderby]"
        gRs = New OleDbDataAdapter(S, asCon)
        gRs.SelectCommand.Parameters.AddWithValue("@TaxName", If(P_TaxPlan, ""))
        gRs.Fill(gDtableTaxplan)
        lsPercent = gDtableTaxplan.Rows.Count
        If lsPercent > 0 Then
            For Each thisrowsphb In gDtableTaxplan.Rows
                ' Reset each row, so a row without LessPerOnAmt deducts nothing.
                TaxAmt = 0
                If thisrowsphb("Percent") <> "" Then
                    lsPert = thisrowsphb("Percent")
                Else
                    lsPert = 0
                End If
                If thisrowsphb("LessPerOnAmt") <> "" Then
                    lsPeroncurramt = Format(thisrowsphb("LessPerOnAmt"), "########0.00")
                Else
                    lsPeroncurramt = 0
                End If
                If thisrowsphb("CalculateOn") = "2" And thisrowsphb("TaxSur") = "1" Then
                    LastTaxAmt = 0
                End If
                ' If TaxOnRate is none of 1, 2 or 3, TRate keeps the base of the previous row.
                If thisrowsphb("TaxOnRate") = "1" Then
                    TRate = P_Rate
                End If
                If thisrowsphb("TaxOnRate") = "2" Then
                    TRate = P_Mrp
                End If
                If thisrowsphb("TaxOnRate") = "3" Then
                    ' MRP with this row's percent backed out: 236 at 18 percent gives 200.
                    TRate = (Val(P_Mrp) / (100 + Val(lsPert))) * 100
                End If
                If Val(lsPeroncurramt) > 0 Then
                    TaxAmt = Val(TRate) * Val(lsPeroncurramt) / 100
                    TaxAmt = Format(Val(TaxAmt), "########0.00")
                End If
                TRate = Val(TRate) - Val(TaxAmt)
                ' LastTaxAmt is added to the base, so each row is taxed on the taxes of the rows
                ' before it as well.
                TRate = Val(TRate) + Val(LastTaxAmt)
                If thisrowsphb("TaxSur") = 2 Then
                    If thisrowsphb("CalculateOn") = "1" Then
                        TRate = LastTaxAmt
                    Else
                        ' First holds the tax of the row whose orderby is 1, so the Order By in
                        ' the query must keep that row ahead of any surcharge that uses it.
                        TRate = First
                    End If
                End If
                LsTaxAmt = Val(TRate) * Val(lsPert) / 100
                LastTaxAmt = Val(LastTaxAmt) + Val(LsTaxAmt)
                If thisrowsphb("orderby") = 1 Then
                    First = Val(LsTaxAmt)
                End If
                ' Tax on the rate is kept apart from tax on the MRP, because the two are taken off
                ' the rate in different ways.
                If thisrowsphb("TaxOnRate") = "1" Then
                    Rateperc = Val(Rateperc) + Val(LsTaxAmt)
                Else
                    AddLastTaxAmt = Val(AddLastTaxAmt) + Val(LsTaxAmt)
                End If

            Next
        End If
        If Val(AddLastTaxAmt) > 0 Then
            ' Taxes worked on the MRP are taken straight off the rate.
            LsFinalAmt = P_Rate - Val(AddLastTaxAmt)
        Else
            LsFinalAmt = P_Rate
        End If
        If Val(Rateperc) > 0 Then
            ' Taxes on the rate are backed out of what is left, not added on: 100 with 18 of rate
            ' tax gives 100 / 118 * 100 = 84.7457…, returned unrounded.
            LsFinalAmt = Val(LsFinalAmt) / (Val(LsFinalAmt) + Val(Rateperc)) * Val(LsFinalAmt)
        End If
        Sk_RateWithoutTax_250310 = CStr(Val(LsFinalAmt))
    End Function

    ''' <summary>
    ''' 3, 4, 5 and 6 give that many decimals and any other value gives two. Format returns a string
    ''' with at least one whole digit, so 0.5 with 4 gives "0.5000".
    ''' </summary>
    Private Function as_DecimalUpto24Num(ByRef target As Object, ByVal ParamValue As Long) As String
        On Error Resume Next
        If ParamValue = 4 Then
            as_DecimalUpto24Num = Format(target, "########0.0000")
        ElseIf ParamValue = 3 Then
            as_DecimalUpto24Num = Format(target, "########0.000")
        ElseIf ParamValue = 5 Then
            as_DecimalUpto24Num = Format(target, "########0.00000")
        ElseIf ParamValue = 6 Then
            as_DecimalUpto24Num = Format(target, "########0.000000")
        Else
            as_DecimalUpto24Num = Format(target, "########0.00")
        End If
    End Function

    ''' <summary>
    ''' Returns the free quantity, or "Scheme1+free" when P_Rtype is 1, and "" when no scheme
    ''' applies.
    ''' </summary>
    Private Function Sk_PartyProductScheme(ByVal asCon As OleDbConnection, ByVal P_PCODE As Long, ByVal P_Pno As Long, ByVal P_Qty As Double, ByVal P_Date As Date, Optional ByVal P_Fraction As Long = 0, Optional ByVal P_Rtype As Long = 0) As String
        On Error Resume Next
        Dim S As String
        Dim Tempm As Double
        Dim gSaleScheme As New DataTable
        Sk_PartyProductScheme = ""
        Dim Sch1, Sch2, Sch3 As Integer
        Sch1 = 0 : Sch2 = 0 : Sch3 = 0
        Tempm = 0

        If IsDate(P_Date) = True Then
            ' Scheme1 is the quantity needed, and the descending sort puts the largest level
            ' reached in the first row.
            S = "Select * From scheme Where Pcode = (" & P_PCODE & ") And Pnoon = (" & P_Pno & ") And [from] <= '" & Format(P_Date, "yyyy-MM-dd") & "' And [To] >= '" & Format(P_Date, "yyyy-MM-dd") & "' And Scheme1 <= (" & P_Qty & ") Order By Scheme1 DESC"
            gSaleScheme = asFillDataTable(S, asCon)
            If gSaleScheme.Rows.Count > 0 Then
                If gSaleScheme.Rows(0).Item("scheme1") > 0 Then
                    Sch1 = gSaleScheme.Rows(0).Item("Scheme1")
                Else
                    Sch1 = 0
                End If
                If gSaleScheme.Rows(0).Item("scheme2") > 0 Then
                    Sch2 = gSaleScheme.Rows(0).Item("Scheme2")
                Else
                    Sch2 = 0
                End If
                If gSaleScheme.Rows(0).Item("scheme3") > 0 Then
                    Sch3 = gSaleScheme.Rows(0).Item("Scheme3")
                Else
                    Sch3 = 0
                End If
                ' Free quantities count only where the scheme names this product in pnofrom or
                ' pnofrom1.
                If gSaleScheme.Rows(0).Item("pnofrom") = Val(P_Pno) Then
                    Tempm = Val(Tempm) + Val(Sch2)
                End If
                If gSaleScheme.Rows(0).Item("pnofrom1") = Val(P_Pno) Then
                    Tempm = Val(Tempm) + Val(Sch3)
                End If
                If P_Fraction > 0 Then
                    ' A fraction gives free goods in proportion: a 10 + 1 scheme on 25 gives 2.5.
                    Tempm = (Val(Tempm) / Sch1) * Val(P_Qty)
                    Tempm = Format(Val(Tempm), "########0.0")
                Else
                    Dim LsMultiFees As Double
                    LsMultiFees = Val(P_Qty) / Val(Sch1)
                    ' Only whole multiples of Scheme1 earn free goods: a 10 + 1 scheme on 25 gives
                    ' 2.
                    LsMultiFees = Fix(Val(LsMultiFees))
                    Tempm = Val(Tempm) * Val(LsMultiFees)
                End If
                If P_Rtype = 1 Then
                    Sk_PartyProductScheme = Val(Sch1) & "+" & Val(Tempm)
                Else
                    Sk_PartyProductScheme = Val(Tempm)
                End If
            End If
            gSaleScheme = New DataTable
            ' A dated scheme always leaves a value, even "0", so the undated schemes are tried
            ' only when no dated scheme is found, and Tempm is still 0 then.
            If LTrim(RTrim(Sk_PartyProductScheme)) = "" Then
                ' Undated schemes are those with both dates empty.
                S = "Select * From scheme Where Pcode = (" & P_PCODE & ") And Pnoon = (" & P_Pno & ") And Scheme1 <= (" & P_Qty & ") And [from] is Null And [To] is Null Order By Scheme1 DESC"
                gSaleScheme = asFillDataTable(S, asCon)
                If gSaleScheme.Rows.Count > 0 Then
                    If gSaleScheme.Rows(0).Item("scheme1") > 0 Then
                        Sch1 = gSaleScheme.Rows(0).Item("Scheme1")
                    Else
                        Sch1 = 0
                    End If
                    If gSaleScheme.Rows(0).Item("scheme2") > 0 Then
                        Sch2 = gSaleScheme.Rows(0).Item("Scheme2")
                    Else
                        Sch2 = 0
                    End If
                    If gSaleScheme.Rows(0).Item("scheme3") > 0 Then
                        Sch3 = gSaleScheme.Rows(0).Item("Scheme3")
                    Else
                        Sch3 = 0
                    End If
                    If gSaleScheme.Rows(0).Item("pnofrom") = Val(P_Pno) Then
                        Tempm = Val(Tempm) + Val(Sch2)
                    End If
                    If gSaleScheme.Rows(0).Item("pnofrom1") = Val(P_Pno) Then
                        Tempm = Val(Tempm) + Val(Sch3)
                    End If
                    If P_Fraction > 0 Then
                        Tempm = (Val(Tempm) / Sch1) * Val(P_Qty)
                        Tempm = Format(Val(Tempm), "########0.0")
                    Else
                        Dim LsMultiFees As Double
                        LsMultiFees = Val(P_Qty) / Val(Sch1)
                        LsMultiFees = Fix(Val(LsMultiFees))
                        Tempm = Val(Tempm) * Val(LsMultiFees)
                    End If
                    If P_Rtype = 1 Then
                        Sk_PartyProductScheme = Val(Sch1) & "+" & Val(Tempm)
                    Else
                        Sk_PartyProductScheme = Val(Tempm)
                    End If
                End If
            End If
            gSaleScheme.Dispose()
        Else
            S = "Select * From scheme Where Pcode = (" & P_PCODE.ToString & ") And Pnoon = (" & P_Pno.ToString & ") And Scheme1 <= (" & P_Qty.ToString & ") Order By Scheme1 DESC"
            gSaleScheme = New DataTable
            gSaleScheme = asFillDataTable(S, asCon)
            If gSaleScheme.Rows.Count > 0 Then
                If gSaleScheme.Rows(0).Item("scheme1") > 0 Then
                    Sch1 = gSaleScheme.Rows(0).Item("Scheme1")
                Else
                    Sch1 = 0
                End If
                If gSaleScheme.Rows(0).Item("scheme2") > 0 Then
                    Sch2 = gSaleScheme.Rows(0).Item("Scheme2")
                Else
                    Sch2 = 0
                End If
                If gSaleScheme.Rows(0).Item("scheme3") > 0 Then
                    Sch3 = gSaleScheme.Rows(0).Item("Scheme3")
                Else
                    Sch3 = 0
                End If
                If gSaleScheme.Rows(0).Item("pnofrom") = Val(P_Pno) Then
                    Tempm = Val(Tempm) + Val(Sch2)
                End If
                If gSaleScheme.Rows(0).Item("pnofrom1") = Val(P_Pno) Then
                    Tempm = Val(Tempm) + Val(Sch3)
                End If
                If P_Fraction > 0 Then
                    Tempm = (Val(Tempm) / Sch1) * Val(P_Qty)
                    Tempm = Format(Val(Tempm), "########0.0")
                Else
                    Dim LsMultiFees As Double
                    LsMultiFees = Val(P_Qty) / Val(Sch1)
                    LsMultiFees = Fix(Val(LsMultiFees))
                    Tempm = Val(Tempm) * Val(LsMultiFees)
                End If
                If P_Rtype = 1 Then
                    Sk_PartyProductScheme = Val(Sch1) & "+" & Val(Tempm)
                Else
                    Sk_PartyProductScheme = Val(Tempm)
                End If
            End If
        End If
    End Function

End Class
