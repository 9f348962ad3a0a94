Partial Module Module2
    Function TaxCal(ByRef Rate1 As Double, ByRef Mrp1 As Double, ByRef Qty1 As Double, ByRef Free1 As Double, ByRef Dis1 As Single, ByRef TaxPlan1 As String, ByRef Addl As Double, ByRef acname As Integer, ByRef ddd As Double, ByRef RsDis As Double, Optional ByRef Actualrate As Double = 0, Optional ByRef KotAmt As Double = 0, Optional ByRef onamt As Double = 0)
        On Error Resume Next
        Dim StrTaxTotal As Object
        Dim Rd As Object
        Dim Mytable As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim NoOfRecords As Object
        Dim dblTaxBefore As Double
        Dim K As Boolean
        Dim kk As Object
        Dim dlltotApp As Object
        Dim k2, k3, k4 As Double
        Dim alDis As Double
        dlltotApp = 0
        dblTaxBefore = 0
        kk = 0
        k2 = 0
        ' Quotes in the plan name are doubled for the SQL literal. Rows come back in orderby
        ' order, and later rows build on tax already added by earlier rows.
        Mytable = Db.OpenRecordset("select taxplan.* from taxplan where (taxname ='" & Replace(LTrim(RTrim(TaxPlan1)), "'", "''") & "') order by orderby", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
        ' A plan with no rows gives zero tax.
        If Mytable.RecordCount <= 0 Then
            Mytable.Close()
            TaxCal = 0
            Exit Function
        End If
        ' When one account is asked for, a plan with no row for that account returns 0 without
        ' working out any tax.
        If acname > 0 Then
            NoOfRecords = 0
            If Mytable.RecordCount > 0 Then Mytable.MoveFirst()
            Do While Not Mytable.EOF
                If Mytable.Fields("account").Value = acname Then NoOfRecords = NoOfRecords + 1
                Mytable.MoveNext()
            Loop
            If NoOfRecords = 0 Then
                Mytable.Close()
                TaxCal = 0
                Exit Function
            End If
        End If
        If Actualrate > 0 Then
            Mytable.MoveFirst()
            K = False
            Do While Not Mytable.EOF
                If Mytable.Fields("schemewisetaxplan").Value > 0 Then
                    K = True
                    Exit Do
                End If
                Mytable.MoveNext()
            Loop
            ' Rate1 is ByRef, so the caller's rate is replaced too, but only when some row of the
            ' plan has schemewisetaxplan set.
            If K = True Then Rate1 = Actualrate
        End If
        If Mytable.RecordCount > 0 Then Mytable.MoveFirst()
        Dim TaxonRate As Double
        Dim rate1to2Total As Object
        Dim Totnew, newRate As Object
        Dim AlDisTotal As Double
        While Not Mytable.EOF
            k4 = 0
            Dim TaxonSur As Object
            Dim Afterbefore As Object
            Dim TaxonRate1 As Object
            Dim taxonfree As Object
            Dim CalculateOn1 As Object
            Dim lessperonamt As Object
            TaxonSur = Mytable.Fields("taxsur").Value
            Afterbefore = Mytable.Fields("afterbefore").Value
            TaxonRate1 = Mytable.Fields("taxonrate").Value
            taxonfree = Mytable.Fields("taxonfree").Value
            CalculateOn1 = Mytable.Fields("Calculateon").Value
            lessperonamt = Mytable.Fields("LessPerOnAmt").Value
            If TaxonRate1 = 1 Then

                If taxonfree = False Then 'free Without
                    newRate = Rate1 * Qty1
                    rate1to2Total = Rate1 * Qty1
                Else
                    newRate = Rate1 * (Qty1 + Free1)
                    rate1to2Total = Rate1 * (Qty1 + Free1)
                End If
                If ddd > 0 Then
                    Totnew = ddd
                Else
                    ' ddd, when positive, is used in place of the percentage discount. Otherwise
                    ' the discount is rounded to 2 places, e.g. rate 100, qty 3, Dis1 10 gives
                    ' 30.00.
                    Totnew = Format((rate1to2Total * Dis1) / 100, "#########0.00")
                End If

                If RsDis > 0 Then
                    Totnew = Totnew + RsDis
                End If
            ElseIf TaxonRate1 = 2 Then
                If taxonfree = False Then
                    newRate = Mrp1 * Qty1
                Else
                    newRate = Mrp1 * (Qty1 + Free1)
                End If
                Totnew = 0
            ElseIf TaxonRate1 = 3 Then
                If taxonfree = False Then
                    ' The tax is taken out of the MRP, e.g. MRP 112 at 12 percent, qty 1 gives
                    ' 100/112*112 = 100.
                    newRate = (100 / (100 + (Val(Mytable.Fields("percent").Value))) * Mrp1 * Qty1)
                Else
                    newRate = (100 / (100 + (Val(Mytable.Fields("percent").Value))) * Mrp1 * (Qty1 + Free1))
                End If
                Totnew = 0
            End If


            If CalculateOn1 = 2 Then
                newRate = newRate

            ElseIf CalculateOn1 = 3 And TaxonSur = 1 Then
                newRate = newRate + kk

            ElseIf CalculateOn1 = 3 And TaxonSur = 2 Then
                newRate = kk

            Else
                ' By default the tax added by earlier rows (k2) joins the base, so tax is charged
                ' on tax.
                newRate = newRate + k2
            End If
            If lessperonamt <> 0 Then
                ' For example, 20 on a base of 500 leaves 400.
                newRate = newRate - ((newRate * lessperonamt) / 100)

            End If
            If TaxonRate1 = 1 Then 'Added on 27/02/07
                If Not Addl = 0 Then newRate = newRate + (Addl * Qty1)
            End If
            If AlDisTotal > 0 Then Totnew = Totnew - ((Totnew * AlDisTotal) / 100)
            StrTaxTotal = 0
            ' Mytable328 must already be open on a current record. With showkot 2, KotAmt is ByRef
            ' and grows across rows and calls.
            If Mytable328.Fields("showkot").Value = 2 Then
                KotAmt = KotAmt + newRate
                Rd = KotAmt
            Else
                Rd = newRate
            End If
            If Val(Mytable.Fields("percent").Value) <> 0 Then
                If Mytable.Fields("taxsur").Value = 2 Then

                    If CalculateOn1 = 2 Then
                        Rd = dblTaxBefore
                    ElseIf CalculateOn1 = 3 Then
                        Rd = kk
                    Else : Rd = Totnew
                    End If
                End If
                If Mytable.Fields("afterbefore").Value = 1 Then

                    If Mytable.Fields("taxsur").Value = 3 Then
                        k3 = k3 + (((Rd - Totnew) * Mytable.Fields("percent").Value) / 100)
                        onamt = Rd - Totnew
                        alDis = alDis + (((Rd - Totnew) * Mytable.Fields("percent").Value) / 100)
                        Rd = Rd - ((Rd - Totnew) * Mytable.Fields("percent").Value) / 100
                    Else
                        ' The rate is applied to the base less the discount, e.g. (1000 - 100) at
                        ' 5 percent adds 45.
                        dblTaxBefore = dblTaxBefore + (((Rd - Totnew) * Mytable.Fields("percent").Value) / 100)
                        onamt = Rd - Totnew
                        dlltotApp = dlltotApp + (((Rd - Totnew) * Mytable.Fields("percent").Value) / 100)

                        k2 = k2 + (((Rd - Totnew) * Mytable.Fields("percent").Value) / 100)
                    End If
                ElseIf Mytable.Fields("taxsur").Value = 3 Then
                    k3 = k3 + (((Rd - Totnew) * Mytable.Fields("percent").Value) / 100)
                    onamt = Rd - Totnew
                    alDis = alDis + (((Rd - Totnew) * Mytable.Fields("percent").Value) / 100)
                    Rd = Rd - ((Rd - Totnew) * Mytable.Fields("percent").Value) / 100
                Else
                    dblTaxBefore = dblTaxBefore + ((Rd * Mytable.Fields("percent").Value) / 100)
                    onamt = Rd
                    k2 = k2 + (((Rd) * Mytable.Fields("percent").Value) / 100)
                    StrTaxTotal = ((Rd * Mytable.Fields("percent").Value) / 100)
                    k4 = k4 + ((Rd * Mytable.Fields("percent").Value) / 100)
                End If
                ' kk is set once, to the first non-zero running total, and later rows can use it
                ' as their base.
                If kk = 0 Then
                    kk = k2
                End If

                If CalculateOn1 <> 3 Then
                    Totnew = k2
                End If


                If Mytable.Fields("taxsur").Value = 1 Then
                    Rd = k4
                ElseIf Mytable.Fields("taxsur").Value = 3 Then
                    Rd = k4

                End If
                ' StrTaxTotal is set only in the plain branch above, so rows from the other
                ' branches add nothing to the account total.
                If Mytable.Fields("account").Value = acname Then TaxonRate = TaxonRate + StrTaxTotal
            End If

            Mytable.MoveNext()
        End While
        ' A positive acname gives that account's share. Otherwise the running total of all rows is
        ' returned.
        If acname > 0 Then
            TaxCal = Val(TaxonRate)
        Else
            TaxCal = k2
        End If
        Mytable.Close()
    End Function
    
    Public Function SchemeCheck(ByRef target As Object) As Object
        On Error Resume Next
        Dim ctl As Object
        Dim mlen, plusposition, sch1, sch2, mstr As Object

        ctl = target
        sch1 = 0
        sch2 = 0
        mstr = target.Text
        If mstr = "" Then
            Exit Function
        End If
        plusposition = InStr(mstr, "+")
        mlen = Len(LTrim(RTrim(mstr)))
        ' With no "+", the Mid call fails and is skipped, so sch1 stays 0 and the box is cleared.
        sch1 = Val(Mid(mstr, 1, plusposition - 1))
        sch2 = Val(Mid(mstr, plusposition + 1, mlen))
        If sch1 > 0 And sch2 > 0 Then
            ' Str puts a leading space before positive numbers, hence the trims, e.g. "5 + 1"
            ' becomes "5+1".
            target.Text = LTrim(RTrim(Str(sch1))) & "+" & LTrim(RTrim(Str(sch2)))
            Exit Function
        Else
            target.Text = ""
            Exit Function
        End If
    End Function
    
End Module
