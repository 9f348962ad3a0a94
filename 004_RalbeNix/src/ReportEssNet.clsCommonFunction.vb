Imports System.Data.OleDb

Partial Public Class ReportEssNet

#Region "clsCommonFunction"
    Partial Public Class clsCommonFunction
        Dim dttaxplan As New DataTable
        Dim dtparty20 As New DataTable
        Dim dtparty As New DataTable
        Dim dttaxplan_party As New DataTable
        Dim dtcounttaxplanstructure As New DataTable

        Public Function FillTable(ByVal query As String, ByVal constr As String) As DataTable
            ' Under On Error Resume Next a failing query does not raise. The caller still gets a
            ' DataTable, which may be empty or partly filled.
            On Error Resume Next
            Dim Dt As New DataTable
            Using adp As New OleDbDataAdapter(query, constr)
                adp.Fill(Dt)
            End Using
            Return Dt
        End Function
        Public Sub New(ByVal conn As String)
            Dim str As String = ""
            ' All settings are loaded once here. The calculations read only these cached tables,
            ' so database changes made after construction are not seen.
            dttaxplan = FillTable("select * from taxplan order by orderby", conn)
            '----------- add Gst Type code 
            dtcounttaxplanstructure = FillTable("select count(structurename) as mr from taxplanstructure", conn)
            dtparty20 = FillTable("select party.* from  party where accounttype=20 order by pcode", conn)
            dtparty = FillTable("select party.* from  party ", conn)
            ' The inner join drops plans whose account is not in party. The LEFT JOIN keeps plans
            ' that have no structure row, and GSTTYPE is then null.
            str = "select distinct taxplan.*,party.pname as tx, taxplanstructure.GSTTYPE from (taxplan inner join party on taxplan.account=party.pcode) LEFT JOIN taxplanstructure ON party.pcode = taxplanstructure.AccountNo  order by orderby"
            dttaxplan_party = FillTable(str, conn)
        End Sub

        Public Function ReturnTaxCalAmt(ByVal Rate1 As Double, ByVal Mrp1 As Double, ByVal Qty1 As Double, ByVal Free1 As Double, ByVal Dis1 As Single, ByVal Taxplan1 As String, ByVal Addl As Double, ByVal acname As Int32, ByVal ddd As Double, ByVal constring As String, Optional ByVal OrgRate As Double = 0.0) As Object
            Dim ct As Integer
            Dim ctcmmSub As Double = 0
            Dim Tax As Double = 0
            Dim amt1 As Double
            Dim chkDeduct As Double
            Dim TaxApplyOn As Double
            Dim TaxOnRate As Double
            Dim calone As Double
            Dim percent As Double
            Dim bassamciv As Double
            Dim qtyfree As Double
            Dim bassamciv11 As Double
            Dim DisPer As Double
            Dim DisPer1 As Double
            Dim Tax1 As Double
            Dim rate11 As Double
            Dim mm As Double
            Dim sch As Boolean = False
            Dim qtyfree1 As Double
            On Error Resume Next
            Dim smallhsn As Double
            Dim Gstheadname1 As Double
            Dim party20() As DataRow
            Dim TaxRow() As DataRow
            ' Quotes are doubled so the trimmed plan name stays a single literal inside the
            ' DataTable filter, and a plan name with leading or trailing spaces still matches.
            TaxRow = dttaxplan_party.Select("taxname ='" & Replace(LTrim(RTrim(Taxplan1)), "'", "''") & "'", "")
            ' OrgRate replaces Rate1 only when it is positive and at least one matching plan row
            ' has schemewisetaxplan above 0.
            If OrgRate > 0 Then
                For Each dr As DataRow In TaxRow
                    If dr("schemewisetaxplan") > 0 Then
                        sch = True
                        Exit For
                    End If
                Next
                If sch = True Then
                    Rate1 = OrgRate
                End If
            End If
            If acname > 0 Then
                ct = 0
                If TaxRow.Length > 0 Then
                    For Each dr As DataRow In TaxRow
                        If dr("account") = acname Then
                            ct = ct + 1
                        End If
                    Next
                End If
                If ct = 0 Then
                    ReturnTaxCalAmt = ctcmmSub
                    Exit Function
                End If
            End If
            ctcmmSub = 0
            For Each dr As DataRow In TaxRow
                TaxApplyOn = dr("taxsur")
                chkDeduct = dr("afterbefore")
                TaxOnRate = dr("taxonrate")
                qtyfree = dr("taxonfree")
                calone = dr("calculateon")
                '=========== Start Rate Wise
                If TaxOnRate = 1 Then
                    If qtyfree = 0 Then
                        bassamciv = Rate1 * Qty1
                        bassamciv11 = Rate1 * Qty1
                    Else
                        bassamciv = Rate1 * (Qty1 + Free1)
                        bassamciv11 = Rate1 * Qty1
                    End If
                    If ddd > 0 Then
                        DisPer = ddd
                    Else
                        DisPer = (bassamciv11 * Dis1 / 100)
                    End If


                    '=========== Mrp Wise
                ElseIf TaxOnRate = 2 Then

                    If qtyfree = 0 Then
                        bassamciv = Mrp1 * Qty1

                    Else
                        bassamciv = Mrp1 * (Qty1 + Free1)
                    End If
                    DisPer = 0
                    '=========== Tax Inclusive
                ElseIf TaxOnRate = 3 Then
                    If qtyfree = 0 Then
                        ' Tax-inclusive MRP is brought back to its pre-tax value: MRP 118 at 18%
                        ' gives 100/118*118 = 100 per unit.
                        bassamciv = ((100 / (100 + Val(dr("percent")))) * Mrp1) * Qty1
                    Else
                        bassamciv = ((100 / (100 + Val(dr("percent")))) * Mrp1) * (Qty1 + Free1)
                    End If
                    DisPer = 0

                End If
                ' mm carries the tax of earlier rows that add to the amount, so unless calculateon
                ' is 2 each later row is taxed on base plus earlier taxes. Rows run in orderby
                ' order: 10% on 100 gives mm 10, then a 5% row is taxed on 110, giving 5.5.
                If calone = 2 Then
                    bassamciv = bassamciv
                Else
                    bassamciv = bassamciv + mm
                End If


                ' The add-on charge is per sold unit, applies only to rate-wise plans, and is
                ' added after the earlier-tax carry.
                If TaxOnRate = 1 Then
                    If Addl <> 0 Then
                        bassamciv = bassamciv + (Addl * Qty1)
                    End If
                End If
                If DisPer1 > 0 Then

                    DisPer = DisPer - ((DisPer * DisPer1) / 100)
                End If
                amt1 = 0
                Tax1 = 0
                '================ assiging basic amount to variable
                qtyfree1 = bassamciv
                rate11 = qtyfree1
                If Val(dr("percent")) <> 0 Then
                        If dr("taxsur") = 2 Then
                            rate11 = amt1
                        End If
                        ' When afterbefore is 1 the discount comes off before the percent is
                        ' applied. Otherwise only taxsur 3 rows deduct it.
                        If dr("afterbefore") = 1 Then
                            ' taxsur 3 rows go into Tax and lower qtyfree1 rather than adding to
                            ' mm, so later rows are not taxed on them.
                            If dr("taxsur") = 3 Then
                                Tax1 = (amt1 - Tax1) + (((rate11 - DisPer) * dr("percent")) / 100)
                                Tax = Tax + (((rate11 - DisPer) * dr("percent")) / 100)
                                qtyfree1 = qtyfree1 - (((rate11 - DisPer) * dr("percent")) / 100)
                            Else
                                amt1 = (amt1 - Tax1) + (((rate11 - DisPer) * dr("percent")) / 100)
                                mm = mm + (((rate11 - DisPer) * dr("percent")) / 100)
                                qtyfree1 = qtyfree1 + (((rate11 - DisPer) * dr("percent")) / 100)
                            End If
                        Else
                            If dr("taxsur") = 3 Then
                                Tax1 = (amt1 - Tax1) + (((rate11 - DisPer) * dr("percent")) / 100)
                                Tax = Tax + (((rate11 - DisPer) * dr("percent")) / 100)
                                qtyfree1 = qtyfree1 - (((rate11 - DisPer) * dr("percent")) / 100)
                            Else
                                amt1 = (amt1 - Tax1) + (((rate11) * dr("percent")) / 100)
                                mm = mm + (((rate11) * dr("percent")) / 100)
                                qtyfree1 = qtyfree1 + (((rate11) * dr("percent")) / 100)
                            End If
                        End If
                        ' Only plans whose account name matches an accounttype 20 party are
                        ' weighed by GST type. Types 1 and 2 add the row's base to the result, and
                        ' 0 and 4 add nothing.
                        party20 = dtparty.Select("pcode=" & dr("account"), "")
                        For Each dr20 As DataRow In dtparty20.Rows
                            If party20(0)("pname") = dr20("pname") Then
                                If dtcounttaxplanstructure.Rows(0)("mr") > 0 Then
                                    If Not IsDBNull(dr("GSTTYPE")) Then
                                        If dr("GSTTYPE") = 0 Then
                                            ctcmmSub = ctcmmSub + 0
                                        ElseIf dr("GSTTYPE") = 1 Then
                                            ctcmmSub = ctcmmSub + bassamciv
                                        ElseIf dr("GSTTYPE") = 2 Then
                                            ctcmmSub = ctcmmSub + bassamciv
                                        ElseIf dr("GSTTYPE") = 4 Then
                                            ctcmmSub = ctcmmSub + 0
                                        End If
                                    End If
                                End If
                            End If
                        Next
                        ' A plan with no taxplanstructure row for its account comes back from the
                        ' LEFT JOIN with a null GSTTYPE, and its base always counts, whether or
                        ' not its account is type 20.
                        If IsDBNull(dr("GSTTYPE")) Then
                            ctcmmSub = ctcmmSub + bassamciv
                        End If
                        If dr("taxsur") = 1 Then
                            rate11 = qtyfree1
                        ElseIf dr("taxsur") = 3 Then
                            rate11 = qtyfree1
                        End If
                        If dr("account") = acname Then
                            smallhsn = smallhsn + mm
                        End If
                End If
            Next

            If ctcmmSub > 0 Then
                ReturnTaxCalAmt = ctcmmSub

            Else

                ReturnTaxCalAmt = ctcmmSub

            End If
        End Function

        Public Function TaxCalFree(ByVal constring As String, ByVal Rate1 As Double, ByVal Mrp1 As Double, ByVal Qty1 As Double, ByVal Free1 As Double, ByVal Dis1 As Double, ByVal TaxPlan1 As String, ByVal Addl As Integer, ByVal acname As Int32, ByVal ddd As Integer) As Object
            On Error Resume Next
            Dim Taxsur As Double
            Dim AfterBefore As Double
            Dim TaxOnRate As Double
            Dim TaxonFree As Double
            Dim CalculateOn As Double
            Dim discount As Double
            Dim rateper As Double
            Dim assablevalue As Double
            Dim qtyfree As Double
            Dim tax1 As Double
            Dim taxapplyon As Double
            Dim bilwtx As Double
            Dim rate11 As Double
            Dim tax2 As Double
            Dim ct As Integer
            Dim deductper As Double
            Dim deductper3 As Object
            Dim TaxVal As Double
            Dim mm As Double
            Dim smallhsn As Double, DisPer As Double, DisPer1 As Double
            Dim clsError As New clsPmsErrorLog
            Dim party20() As DataRow
            Dim TaxRow() As DataRow
            ' This reads plain taxplan rows, with no GSTTYPE, so GST type plays no part in the
            ' free-quantity tax.
            TaxRow = dttaxplan.Select("taxname ='" & Replace(LTrim(RTrim(TaxPlan1)), "'", "''") & "'")
            If acname > 0 Then
                ct = 0
                If TaxRow.Length > 0 Then
                    For Each dr As Object In TaxRow
                        If dr("account") = Val(acname) Then
                            ct = ct + 1
                        End If
                    Next
                End If
                ' Leaving here returns Nothing rather than 0 when acname is given but no row of
                ' the plan uses that account.
                If ct = 0 Then
                    Exit Function
                End If
            End If
            For Each dr As DataRow In TaxRow
                Taxsur = dr("taxsur")
                AfterBefore = dr("afterbefore")
                TaxOnRate = dr("taxonrate")
                TaxonFree = dr("taxonfree")
                CalculateOn = dr("calculateon")
                ' Only the free quantity is taxed here. qtyfree is always 0, so Dis1 yields no
                ' discount and only a positive ddd gives one.
                If TaxOnRate = 1 Then
                    If TaxonFree = 0 Then
                        assablevalue = 0
                        qtyfree = 0
                    Else

                        assablevalue = Val(Rate1 * Free1)
                        qtyfree = 0
                    End If
                    If ddd > 0 Then
                        discount = ddd
                    Else
                        discount = Val(qtyfree * Dis1) / 100
                    End If

                ElseIf TaxOnRate = 2 Then
                    If TaxonFree = 0 Then
                        assablevalue = 0
                    Else
                        assablevalue = Val(Mrp1) * Val(Free1)
                    End If
                    discount = 0
                ElseIf TaxOnRate = 3 Then
                    If TaxonFree = 0 Then
                        assablevalue = 0
                    Else
                        ' Tax-inclusive free goods use the pre-tax MRP: MRP 112 at 12% with 2 free
                        ' gives 200.
                        assablevalue = Val(100 / (100 + dr("percent")) * Mrp1 * Free1)

                    End If

                    discount = 0

                End If
                If CalculateOn = 2 Then
                    assablevalue = Val(assablevalue)
                Else
                    ' deductper keeps running across rows, so with calculateon other than 2 each
                    ' later row's base includes the tax of earlier rows.
                    assablevalue = Val(assablevalue + deductper)
                End If
                If TaxOnRate = 1 Then
                    If Addl <> 0 Then
                        assablevalue = Val(assablevalue) + Val(Addl * Qty1)
                    End If
                End If
                If deductper3 > 0 Then
                    discount = Val(discount) - Val((discount * deductper3) / 100)
                End If
                tax1 = 0
                tax2 = 0
                taxapplyon = assablevalue

                rate11 = taxapplyon
                If Val(dr("percent")) <> 0 Then
                        If dr("taxsur") = 2 Then
                            rate11 = Val(tax1)
                        End If
                        If dr("afterbefore") = 1 Then
                            If dr("taxsur") = 3 Then
                                tax2 = Val(tax1 - tax2) + Val((((rate11 - discount) * dr("percent")) / 100))
                                TaxVal = Val(TaxVal) + Val((((rate11 - discount) * dr("percent")) / 100))
                                taxapplyon = Val(taxapplyon) - Val((((rate11 - discount) * dr("percent")) / 100))
                            Else
                                tax1 = Val(tax1 - tax2) + Val((((rate11 - discount) * dr("percent")) / 100))
                                deductper = Val(deductper) + (((rate11 - discount) * dr("percent")) / 100)
                                taxapplyon = Val(taxapplyon) + (((rate11 - discount) * dr("percent")) / 100)
                            End If
                        Else
                            If dr("taxsur") = 3 Then
                                tax2 = Val(tax1 - tax2) + Val((((rate11 - discount) * dr("percent")) / 100))
                                TaxVal = Val(TaxVal) + Val((((rate11 - discount) * dr("percent")) / 100))
                                taxapplyon = Val(taxapplyon) - Val((((rate11 - discount) * dr("percent")) / 100))
                            Else
                                tax1 = Val(tax1 - tax2) + Val((((rate11) * dr("percent")) / 100))
                                deductper = Val(deductper) + Val((((rate11) * dr("percent")) / 100))
                                taxapplyon = Val(taxapplyon) + Val((((rate11) * dr("percent")) / 100))
                            End If
                        End If
                        If dr("taxsur") = 1 Then
                            rate11 = taxapplyon
                        ElseIf dr("taxsur") = 3 Then
                            rate11 = taxapplyon
                        End If
                        ' smallhsn adds the running deductper each time a row of the given account
                        ' is reached, not that row's tax alone.
                        If dr("account") = Val(acname) Then
                            smallhsn = Val(smallhsn + deductper)
                        End If
                End If
            Next
            ' With a given account that has built up a positive total, that total is returned.
            ' Otherwise the result is the combined tax of all rows.
            If smallhsn > 0 And acname > 0 Then
                TaxCalFree = Val(smallhsn)
            Else
                TaxCalFree = Val(deductper)
            End If
        End Function
    End Class
#End Region
End Class
