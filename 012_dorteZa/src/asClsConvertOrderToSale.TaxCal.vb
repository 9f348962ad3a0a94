Imports System.Data.OleDb

Partial Public Class asClsConvertOrderToSale
    ''' <summary>
    ''' Returns the tax for one line summed over all plan rows. When acname &gt; 0, only rows whose
    ''' account equals acname count. Errors are skipped, so a failing row leaves earlier totals in
    ''' place.
    ''' </summary>
    Private Function TaxCal(ByVal Rate1 As Double, ByVal Mrp1 As Double, ByVal Qty1 As Double, ByVal Free1 As Double, ByVal Dis1 As Single, ByVal Taxplan1 As String, ByVal Addl As Double, ByVal acname As Short, ByVal ddd As Double, ByVal RsDis As Double, ByVal con As OleDb.OleDbConnection) As Double
        On Error Resume Next
        Dim TaxDiscount As Double
        Dim TaxableAmount As Double
        Dim TaxAmnt As Double
        Dim Lpa As Double
        Dim afteredtxamt As Double
        Dim AddTaxDisc As Double
        Dim MainTaxAmont As Double = 0
        Dim FreeTaxableamont As Double
        Dim ChangeTaxableAmount As Double = 0
        Dim Calbefdis As Double
        Dim CalAfter As Double = 0
        Dim TaxChange As Double = 0
        Dim TaxOnChange As Double = 0
        TaxAmnt = 0
        AddTaxDisc = 0
        TaxDiscount = 0
        Lpa = 0
        TaxableAmount = 0
        Dim TaxSur As Long = 0
        Dim AfterBefore As Long = 0
        Dim TaxOnRate As Long = 0
        Dim TaxOnFree As Long = 0
        Dim CalculateOn As Long = 0
        Dim LessPerOnAmt As Long = 0
        ChangeTaxableAmount = 0
        TaxOnChange = 0
        TaxChange = 0
        FreeTaxableamont = 0
        afteredtxamt = 0
        Dim TaxPlanTable As New DataTable
        Dim adp As New OleDb.OleDbDataAdapter
        FreeTaxableamont = 0
        ChangeTaxableAmount = 0
        TaxChange = 0
        adp = New OleDb.OleDbDataAdapter("select taxplan.* from taxplan where (taxname =?) order by orderby", con)
        adp.SelectCommand.Parameters.AddWithValue("@taxname", LTrim(RTrim(Taxplan1)))
        adp.Fill(TaxPlanTable)
        adp.Dispose()
        ' With no plan rows the function ends returning 0.
        If TaxPlanTable.Rows.Count <= 0 Then
            TaxPlanTable.Clear()
            TaxPlanTable.Dispose()
            Exit Function
        End If
        '================================================================ if tax is defined for particular account
        Dim i14 As Long
        If acname > 0 Then
            Dim ThisAcExist As Long
            ThisAcExist = 0
            If TaxPlanTable.Rows.Count > 0 Then
                For i14 = 0 To TaxPlanTable.Rows.Count - 1
                    If TaxPlanTable.Rows(i14).Item("account") = acname Then
                        ThisAcExist = ThisAcExist + 1
                    End If
                Next i14
            End If
            ' An account with no matching plan row gets no tax at all.
            If ThisAcExist = 0 Then
                Return 0
            End If
        End If
        '===============================================================================================

        For i14 = 0 To TaxPlanTable.Rows.Count - 1
            TaxSur = TaxPlanTable.Rows(i14).Item("taxsur")        '1 = ex 2 = surcharge 3 = % tax on 4 = zero rated
            AfterBefore = TaxPlanTable.Rows(i14).Item("afterbefore") ' 1 = after 2 = before
            TaxOnRate = TaxPlanTable.Rows(i14).Item("taxonrate") '1 = sale rate
            TaxOnFree = TaxPlanTable.Rows(i14).Item("taxonfree") '1 = bill on qty 2 = bill on free
            CalculateOn = TaxPlanTable.Rows(i14).Item("calculateon") '1 earlier , 2 supported one
            LessPerOnAmt = TaxPlanTable.Rows(i14).Item("LessPerOnAmt")
            If TaxOnRate = 1 Then
                If TaxOnFree = 0 Then
                    TaxableAmount = (Rate1 * Qty1)
                    Lpa = (Rate1 * Qty1)
                Else
                    TaxableAmount = (Rate1 * (Qty1 + Free1))
                    Lpa = (Rate1 * (Qty1 + Free1))
                End If
                If ddd > 0 Then
                    ' A fixed discount in ddd replaces the percentage discount; RsDis is then
                    ' added on top of either.
                    TaxDiscount = ddd
                Else
                    ' Rounded to two decimals, e.g. Lpa 1000 at Dis1 2.5 gives 25.00.
                    TaxDiscount = Format(Lpa * Dis1 / 100, "#########0.00")
                End If
                If RsDis > 0 Then
                    TaxDiscount = TaxDiscount + RsDis
                End If

            ElseIf TaxOnRate = 2 Then
                If TaxOnFree = 0 Then
                    TaxableAmount = (Mrp1 * Qty1)
                Else
                    TaxableAmount = (Mrp1 * (Qty1 + Free1))
                End If
                TaxDiscount = 0
            ElseIf TaxOnRate = 3 Then
                If TaxOnFree = 0 Then
                    ' Strips this row's percent out of MRP, e.g. percent 5, Mrp1 105, Qty1 2 gives
                    ' 100/105*105*2 = 200.
                    TaxableAmount = (100 / (100 + Val(TaxPlanTable.Rows(i14).Item("percent"))) * Mrp1 * Qty1)
                Else
                    TaxableAmount = (100 / (100 + Val(TaxPlanTable.Rows(i14).Item("percent"))) * Mrp1 * (Qty1 + Free1))
                End If
                TaxDiscount = 0
            End If

            If CalculateOn = 2 Then
                TaxableAmount = (TaxableAmount)
            Else
                ' Unless CalculateOn is 2, tax from earlier rows is added to this row's base, so
                ' tax compounds and the orderby sequence changes the result.
                TaxableAmount = (TaxableAmount + FreeTaxableamont)
            End If
            If LessPerOnAmt <> 0 Then
                TaxableAmount = TaxableAmount - (TaxableAmount * LessPerOnAmt / 100)
            End If

            If TaxOnRate = 1 Then
                If Addl <> 0 Then
                    TaxableAmount = TaxableAmount + (Addl * Qty1)
                End If
            End If

            If AddTaxDisc > 0 Then
                TaxDiscount = TaxDiscount - (TaxDiscount * AddTaxDisc / 100)
            End If

            Calbefdis = 0
            TaxAmnt = 0
            afteredtxamt = TaxableAmount
            CalAfter = afteredtxamt


            ' Rows with a zero percent add nothing and do not update CalAfter or the latched
            ' amount.
            If Val(TaxPlanTable.Rows(i14).Item("percent")) <> 0 Then

                If TaxPlanTable.Rows(i14).Item("taxsur") = 2 Then
                    If CalculateOn = 2 Then
                        ' A surcharge (taxsur 2) is charged on tax, not on the goods amount.
                        ' CalculateOn 2 uses the first tax total latched below; otherwise it uses
                        ' the running MainTaxAmont.
                        CalAfter = ChangeTaxableAmount
                    Else
                        CalAfter = MainTaxAmont
                    End If
                End If

                If TaxPlanTable.Rows(i14).Item("afterbefore") = 1 Then
                    If TaxPlanTable.Rows(i14).Item("taxsur") = 3 Then
                        ' Rows with taxsur 3 only lower afteredtxamt and never add to
                        ' FreeTaxableamont or TaxAmnt, so they never reach the returned total.
                        Calbefdis = MainTaxAmont - Calbefdis + ((CalAfter - TaxDiscount) * TaxPlanTable.Rows(i14).Item("percent")) / 100
                        TaxOnChange = TaxOnChange + ((CalAfter - TaxDiscount) * TaxPlanTable.Rows(i14).Item("percent")) / 100
                        afteredtxamt = afteredtxamt - (((CalAfter - TaxDiscount) * TaxPlanTable.Rows(i14).Item("percent")) / 100)
                    Else
                        MainTaxAmont = MainTaxAmont - Calbefdis + ((CalAfter - TaxDiscount) * TaxPlanTable.Rows(i14).Item("percent")) / 100
                        FreeTaxableamont = FreeTaxableamont + ((CalAfter - TaxDiscount) * TaxPlanTable.Rows(i14).Item("percent")) / 100
                        TaxAmnt = ((CalAfter - TaxDiscount) * TaxPlanTable.Rows(i14).Item("percent")) / 100
                        afteredtxamt = afteredtxamt + ((CalAfter - TaxDiscount) * TaxPlanTable.Rows(i14).Item("percent")) / 100
                    End If
                ElseIf TaxPlanTable.Rows(i14).Item("taxsur") = 3 Then
                    Calbefdis = MainTaxAmont - Calbefdis + ((CalAfter - TaxDiscount) * TaxPlanTable.Rows(i14).Item("percent")) / 100
                    TaxOnChange = TaxOnChange + ((CalAfter - TaxDiscount) * TaxPlanTable.Rows(i14).Item("percent")) / 100
                    afteredtxamt = afteredtxamt - (((CalAfter - TaxDiscount) * TaxPlanTable.Rows(i14).Item("percent")) / 100)
                Else
                    MainTaxAmont = MainTaxAmont - Calbefdis + (CalAfter * TaxPlanTable.Rows(i14).Item("percent")) / 100
                    FreeTaxableamont = FreeTaxableamont + (CalAfter * TaxPlanTable.Rows(i14).Item("percent")) / 100
                    TaxAmnt = (CalAfter * TaxPlanTable.Rows(i14).Item("percent")) / 100
                    afteredtxamt = afteredtxamt + (CalAfter * TaxPlanTable.Rows(i14).Item("percent")) / 100
                End If
                ' Keeps the first nonzero accumulated tax; later rows do not overwrite it.
                If ChangeTaxableAmount = 0 Then
                    ChangeTaxableAmount = FreeTaxableamont
                End If

                If TaxPlanTable.Rows(i14).Item("taxsur") = 1 Then
                    CalAfter = afteredtxamt
                ElseIf TaxPlanTable.Rows(i14).Item("taxsur") = 3 Then
                    CalAfter = afteredtxamt
                End If
                If TaxPlanTable.Rows(i14).Item("account") = acname Then
                    TaxChange = TaxChange + TaxAmnt
                End If
            End If

        Next
        Dim Tottax As Double = 0
        ' With no account, all non-taxsur-3 rows are summed.
        If acname > 0 Then
            Tottax = Val(TaxChange)
        Else
            Tottax = FreeTaxableamont
        End If
        TaxCal = Tottax
        Exit Function
    End Function
    ''' <summary>
    ''' WhatToDo 1 adds quantity to fQuantity; any other value subtracts it. A Nothing batch matches
    ''' batchno "". Errors are skipped, so a failed update is silent.
    ''' </summary>
    Private Sub asUpdateFakeStockQuantity(ByVal asCon As OleDbConnection, ByVal ProductCode As Long, ByVal BatchNo As String, ByVal quantity As Double, ByVal WhatToDo As Integer)
        On Error Resume Next
        Dim asQuery As String
        Dim asCmd As OleDbCommand
        If WhatToDo = 1 Then
            asQuery = "Update stock set fQuantity=fquantity+" & Trim(quantity) & " where pno1=" & Trim(ProductCode) & " and batchno=?"
        Else
            asQuery = "Update stock set fQuantity=fquantity-" & Trim(quantity) & " where pno1=" & Trim(ProductCode) & " and batchno=?"
        End If
        asCmd = New OleDbCommand
        asCmd = New OleDbCommand(asQuery, asCon)
        asCmd.Parameters.AddWithValue("@batchno", If(BatchNo, ""))
        asCmd.ExecuteNonQuery()
        asCmd.Dispose()
    End Sub

    ''' <summary>
    ''' Returns Nothing if the query fails. A connection opened here is left open for the caller.
    ''' </summary>
    Private Function as_GetValue(ByVal strQuery As String, ByVal con As OleDb.OleDbConnection) As Object
        'this function first checks whether the connection is open or not
        On Error Resume Next
        'if not open then it will open
        'the function will executeScalar and dispose the command

        Dim vrReturnValue As Object = Nothing
        Dim cmd As New OleDb.OleDbCommand

        If con.State = ConnectionState.Closed Then
            con.Open()
        End If
        cmd = New OleDbCommand(strQuery, con)

        vrReturnValue = cmd.ExecuteScalar
        cmd.Dispose()

        Return vrReturnValue
    End Function
    ''' <summary>
    ''' Turns chained discounts into one equivalent rate, working from the rightmost part. For
    ''' example, "10+5": 5% of 100 leaves 95, then 10% of 95 leaves 85.5, returning "14.5". An empty
    ''' string skips the loop and returns "100".
    ''' </summary>
    Private Function MultiDisc(ByVal tar As String) As String
        On Error Resume Next
        On Error Resume Next
        Dim tl, fp, fd As Object
        Dim inc As Double
        Dim article As Object
        Dim amount As Object
        Dim CalcAmt As Object
        tl = Len(tar)
        article = 100
        Do While tl > 0
            For fp = tl To 1 Step -1
                fd = Mid(tar, fp, 1)
                If fd = "+" Then
                    Exit For
                End If
            Next
            ' When no "+" is left, fp ends at 0, so the whole remaining text is read.
            amount = Val(Microsoft.VisualBasic.Right(tar, tl - fp))
            CalcAmt = (article * amount) / 100
            inc = (article - CalcAmt)
            If fd <> "+" Then
                tar = ""
                Exit Do
            End If
            tar = Microsoft.VisualBasic.Left(tar, fp - 1)
            tl = Len(tar)
            article = inc
        Loop
        ' Keeps at least one and at most four decimals.
        MultiDisc = Format(100 - inc, "#######0.0###")
    End Function
    ''' <summary>
    ''' Unlike the other helpers, this one has no error trapping, so a failing query raises to the
    ''' caller.
    ''' </summary>
    Private Sub asRunInsertUpdateQuery(ByVal asQuery As String, ByVal asCon As OleDbConnection)
        Dim asCmd As OleDbCommand
        asCmd = New OleDbCommand(asQuery, asCon)
        asCmd.ExecuteNonQuery()
        asCmd.Dispose()
    End Sub
    ''' <summary>
    ''' Any empty or zero input returns "__" before the database is read.
    ''' </summary>
    Private Function SaleRateInclusiveRateSale(ByVal QTax As String, ByVal QRate As Double, ByVal Product As Long, ByVal batch As String, ByVal PartyAC As Long, _
    ByVal QMrp As Double, ByVal asCon As OleDb.OleDbConnection, ByVal decimalupto As Long) As String
        On Error Resume Next
        'THIS FUNCTION WILL DECIDE WEATHER TAX IS INCLUSIVE IN SALE RATE OR NOT
        'IT WILL RETURN RATE WITHOUT TAX IF TAX IS INCLUSIVE IN SALE RATE
        'AND IT WOULD RETURN "__" IF TAX NOT INCLUSIVE IN SALE RATE
        Dim asQuery As String
        Dim asBatch As New DataTable
        If QTax = "" Then
            Return "__"
        End If
        If QRate = 0 Then
            Return "__"
        End If
        If Product = 0 Then
            Return "__"
        End If
        If batch = "" Then
            Return "__"
        End If
        If PartyAC = 0 Then
            Return "__"
        End If
        Dim QBilledAt, QTaxName As Object
        Dim QItemCode As Object
        Dim asData As String
        Dim asAdaptor As OleDb.OleDbDataAdapter
        Dim asQMrp As Object = QMrp
        asData = ""
        asQuery = ""
        Dim asRate As Object
        Dim asTAx As Object
        Dim asTaxPlan, asPartyTable As DataTable
        asTaxPlan = New DataTable

        asAdaptor = New OleDb.OleDbDataAdapter

        ' Sorted descending, so Rows(0) is the plan row with the highest orderby, and its
        ' inclusive flags decide the result.
        asQuery = "select taxplan.* from taxplan where taxname=? order by orderby desc"

        asAdaptor = New OleDb.OleDbDataAdapter(asQuery, asCon)
        asAdaptor.SelectCommand.Parameters.AddWithValue("@taxname", LTrim(RTrim(QTax)))

        asAdaptor.Fill(asTaxPlan)

        If asTaxPlan.Rows.Count = 0 Then
            Return "__"
        End If
        'either rate is sale rate inclusive or taxable mrp inclusive
        If asTaxPlan.Rows(0).Item("InclusiveInSaleRate") = True Then
            asPartyTable = New DataTable

            ' The party's billingon value names the stock column the rate is compared with; a
            ' blank value means SaleRate.
            asQuery = "select party.billingon from party where pcode=" & CStr(PartyAC)

            asAdaptor = New OleDb.OleDbDataAdapter(asQuery, asCon)

            asAdaptor.Fill(asPartyTable)

            asData = asPartyTable.Rows(0).Item("BILLINGON")

            If asData = "" Then
                asData = "SaleRate"
            End If

            QItemCode = 0

            QItemCode = Product

            ' The column name comes from the party table and is joined into the SQL text; only the
            ' batch is a parameter.
            asQuery = "select stock." & LTrim(RTrim(asData)) & " as BillMy from stock where (pno1=" & LTrim(RTrim(Str(QItemCode))) & " and batchno=?)"

            asAdaptor = New OleDb.OleDbDataAdapter(asQuery, asCon)
            asAdaptor.SelectCommand.Parameters.AddWithValue("@batchno", LTrim(RTrim(batch)))

            asAdaptor.Fill(asBatch)

            If asBatch.Rows.Count <= 0 Then
                Return "__"
            Else
                asTAx = asBatch.Rows(0).Item("BillMy")
            End If
            asRate = QRate

            ' Tax is removed only when the passed rate equals the batch's stored rate. Otherwise
            ' the MRP check below still runs.
            If asRate = asTAx Then
                Dim asReturnRate As Object
                asReturnRate = asRate
                QTaxName = QTax
                asQMrp = Val(QMrp)
                If asRate <= 0 Then
                    Return "__"
                Else
                    asReturnRate = asRate
                    asReturnRate = Sk_RateWithoutTax_250310(Val(asReturnRate), QTax, Val(asQMrp), asCon)
                    Return as_DecimalUpto24Num(Val(asReturnRate), decimalupto)
                End If
            End If

        End If

        If asTaxPlan.Rows(0).Item("InclusiveInMrp") = True Then
            'if tax inclusive in mrp - we need to judge this rate with mrp
            Dim QPcode As Object = 0
            QPcode = PartyAC
            asData = "Mrp"
            QItemCode = 0
            QItemCode = Product
            asQuery = "select stock." & LTrim(RTrim(asData)) & " as BillMy from stock where (pno1=" & LTrim(RTrim(Str(QItemCode))) & " and batchno=?)"

            asBatch = New DataTable

            asAdaptor = New OleDb.OleDbDataAdapter(asQuery, asCon)
            asAdaptor.SelectCommand.Parameters.AddWithValue("@batchno", LTrim(RTrim(batch)))

            asAdaptor.Fill(asBatch)

            If asBatch.Rows.Count <= 0 Then
                Return "__"
            Else
                asTAx = asBatch.Rows(0).Item("BillMy")
            End If
            ' Here QMrp, not QRate, is compared with the stock MRP.
            asRate = Val(QMrp)
            If asRate = asTAx Then
                Dim asReturnRate As Object
                asReturnRate = asRate
                QTaxName = QTax
                asQMrp = Val(QMrp)
                If asRate <= 0 Then
                    Return "__"
                Else
                    asReturnRate = asRate
                    asReturnRate = Sk_RateWithoutTax(asReturnRate, QTax, asCon)
                    Return as_DecimalUpto24Num(Val(asReturnRate), decimalupto)
                End If
            End If
        End If
        ' Reached when neither inclusive flag matches or the stored values differ.
        Return "__"
    End Function


End Class
