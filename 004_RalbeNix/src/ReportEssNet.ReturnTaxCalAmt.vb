Imports ADODB

Partial Public Class ReportEssNet

    Public Function ReturnTaxCalAmt(ByVal Rate1 As Double, ByVal Mrp1 As Double, ByVal Qty1 As Double, ByVal Free1 As Double, ByVal Dis1 As Single, ByVal Taxplan1 As String, ByVal Addl As Double, ByVal acname As Integer, ByVal ddd As Double, ByVal constring As String, Optional ByVal OrgRate As Double = 0) As Object
        ' Errors are not raised; a failing step is skipped and the function returns whatever
        ' BillTax holds at that point.
        On Error Resume Next
        Dim rs As ADODB.Recordset
        Dim Rs3 As ADODB.Recordset
        Dim sST As String
        Dim j As Integer
        Dim BillTax As Double
        Dim Taxon As Double
        Dim AfterBefore As Double
        Dim TaxPer As Double
        Dim TaxOnFree As Double
        Dim CalTaxOn As Double
        Dim calRate As Double
        Dim DiscCalRate As Double
        Dim DiscOnTax As Double
        Dim unun As Double
        Dim calRate1 As Double
        Dim Rs6 As ADODB.Recordset

        Dim Taxableamount1 As Double
        Dim Taxableamount5 As Double
        Dim Taxableamount6 As Double

        Dim addtaxper As Double

        Dim CT As New ADODB.Connection
        CT.Open(constring)
        rs = New ADODB.Recordset
        Rs3 = New ADODB.Recordset
        Rs6 = New ADODB.Recordset
        Dim TT As ADODB.Recordset
        TT = New ADODB.Recordset

        sST = "select count(structurename) as mr from taxplanstructure"
        TT.Open(sST, CT, 3, -1)

        If Rs3.State = 1 Then Rs3.Close()
        Rs3.Open("select party.* from  party where accounttype=20 order by pcode", CT, 3, -1)

        ' The plan name is trimmed and its single quotes are doubled before it goes into the SQL
        ' literal.
        sST = "select distinct taxplan.*,party.pname as tx, taxplanstructure.GSTTYPE from (taxplan inner join party on taxplan.account=party.pcode) LEFT JOIN taxplanstructure ON party.pcode = taxplanstructure.AccountNo " & _
                   "where taxname ='" & Replace(LTrim(RTrim(Taxplan1)), "'", "''") & "' order by orderby"

        If rs.State = 1 Then rs.Close()
        rs.Open(sST, CT, 3, -1)
        ' This scan leaves rs on the matching row or at EOF, which is why the cursor is moved back
        ' to the first row before the next pass.
        If OrgRate > 0 Then
            Dim sw As Boolean = False
            Do While Not rs.EOF
                If rs.Fields("schemewisetaxplan").Value > 0 Then
                    sw = True
                    Exit Do
                End If
                rs.MoveNext()
            Loop
            If sw = True Then
                Rate1 = OrgRate
            End If
        End If
        ' An account that appears in none of the plan rows gets 0 straight away.
        If acname > 0 Then
            j = 0
            If rs.RecordCount > 0 Then
                rs.MoveFirst()

                Do While Not rs.EOF
                    If rs.Fields("account").Value = acname Then
                        j = j + 1
                    End If

                    rs.MoveNext()

                Loop
            End If
            If j = 0 Then
                rs.Close()
                If CT.State = 1 Then CT.Close()

                ReturnTaxCalAmt = BillTax

                Exit Function

            End If
        End If
        If rs.RecordCount > 0 Then
            rs.MoveFirst()
        End If
        BillTax = 0
        Do While Not rs.EOF

            Taxon = rs.Fields("taxsur").Value
            AfterBefore = rs.Fields("afterbefore").Value
            TaxPer = rs.Fields("taxonrate").Value ' Rate  MRP
            TaxOnFree = rs.Fields("taxonfree").Value   ' Tax On Free Item  From Rate And Qty
            CalTaxOn = rs.Fields("calculateon").Value   'Taxable or before Tax

            If TaxPer = 1 Then

                ' calRate1 leaves out free quantity, so a percentage discount only applies to
                ' billed units. Example: rate 10, qty 5, free 1 gives calRate 60, calRate1 50, and
                ' at 10% a discount of 5.
                If TaxOnFree = 0 Then
                    calRate = Rate1 * Qty1   ' calulate  Tax on Invoice Qty
                    calRate1 = Rate1 * Qty1
                Else
                    calRate = Rate1 * (Qty1 + Free1)   ' calulate  Tax on Invoice Qty & Free Qty

                    calRate1 = Rate1 * Qty1
                End If

                ' A positive ddd is taken as a fixed discount amount and replaces the percentage.
                If ddd > 0 Then
                    DiscCalRate = ddd
                Else
                    DiscCalRate = (calRate1 * Dis1) / 100
                End If
            ElseIf TaxPer = 2 Then    'MRP TAX
                If TaxOnFree = 0 Then
                    calRate = Mrp1 * Qty1   ' calulate  Tax on Invoice Qty
                Else '    MRP Qty and Free Qty

                    calRate = Mrp1 * (Qty1 + Free1)   ' calulate  Tax on Invoice Qty & Free Qty
                End If
                DiscCalRate = 0
            ElseIf TaxPer = 3 Then
                If TaxOnFree = 0 Then
                    ' This backs the tax out of an inclusive MRP. Example: MRP 112 at 12% gives
                    ' 100 per unit.
                    calRate = ((100 / (100 + Val(rs.Fields("percent").Value))) * Mrp1) * Qty1   ' calulate  Tax on Invoice Qty
                Else '    MRP Qty and Free Qty

                    calRate = ((100 / (100 + Val(rs.Fields("percent").Value))) * Mrp1) * (Qty1 + Free1)   ' calulate  Tax on Invoice Qty & Free Qty

                End If
                DiscCalRate = 0
            End If
            ' Any value other than 2 compounds: the tax from earlier rows (Taxableamount1) joins
            ' the base, so the orderby sort in the query decides which taxes are taxed again.
            If CalTaxOn = 2 Then
                calRate = calRate
            Else
                calRate = calRate + Taxableamount1

            End If

            ' The per-unit additional amount only applies to rate-based tax.
            If TaxPer = 1 Then
                If Not Addl = 0 Then
                    calRate = calRate + (Addl * Qty1)
                End If
            End If

            If DiscOnTax > 0 Then
                DiscCalRate = DiscCalRate - ((DiscCalRate * DiscOnTax) / 100)
            End If
            Dim Service1 As Double = 0
            Dim addtaxper1 As Double = 0
            addtaxper = calRate
            Taxableamount5 = addtaxper
            ' Rows with a zero or blank percent are skipped entirely and add nothing to the
            ' result.
            If Not Val(rs.Fields("percent").Value) = 0 Then
                If rs.Fields("taxsur").Value = 2 Then  'Service
                    Taxableamount5 = Service1
                End If

                ' When afterbefore is 1 the discount comes off before the percent. Example: base
                ' 100, discount 5, percent 5 gives 4.75. Otherwise only taxsur 3 rows take the
                ' discount off.
                If rs.Fields("afterbefore").Value = 1 Then  'if vat value-then Add on...
                    If rs.Fields("taxsur").Value = 3 Then
                        'Surcharge
                        addtaxper1 = (Service1 - addtaxper1) + (((Taxableamount5) - DiscCalRate) * rs.Fields("percent").Value) / 100
                        Taxableamount6 = Taxableamount6 + (((Taxableamount5) - DiscCalRate) * rs.Fields("percent").Value) / 100
                        addtaxper = addtaxper - (((Taxableamount5) - DiscCalRate) * rs.Fields("percent").Value) / 100
                    Else
                        Service1 = (Service1 - addtaxper1) + ((Taxableamount5) - DiscCalRate) * rs.Fields("percent").Value / 100
                        Taxableamount1 = Taxableamount1 + ((Taxableamount5) - DiscCalRate) * rs.Fields("percent").Value / 100
                        addtaxper = addtaxper + ((Taxableamount5) - DiscCalRate) * rs.Fields("percent").Value / 100
                    End If
                Else
                    If rs.Fields("taxsur").Value = 3 Then
                        addtaxper1 = (Service1 - addtaxper1) + (((Taxableamount5) - DiscCalRate) * rs.Fields("percent").Value) / 100
                        Taxableamount6 = Taxableamount6 + (((Taxableamount5) - DiscCalRate) * rs.Fields("percent").Value) / 100
                        addtaxper = addtaxper - (((Taxableamount5) - DiscCalRate) * rs.Fields("percent").Value) / 100
                    Else
                        Service1 = (Service1 - addtaxper1) + ((Taxableamount5) * rs.Fields("percent").Value) / 100
                        Taxableamount1 = Taxableamount1 + ((Taxableamount5) * rs.Fields("percent").Value) / 100
                        addtaxper = addtaxper + ((Taxableamount5) * rs.Fields("percent").Value) / 100
                    End If
                End If

                sST = "Select * from party where pcode=" & rs.Fields("account").Value
                If Rs6.State = 1 Then Rs6.Close()
                Rs6.Open(sST, CT, 3, -1)
                If Rs3.RecordCount > 0 Then
                    Rs3.MoveFirst()
                End If
                Do While Not Rs3.EOF

                    ' Each row of Rs3 whose pname equals this account's pname adds calRate again,
                    ' so two accounttype 20 parties with the same name count the amount twice.
                    If Rs6.Fields("pname").Value = Rs3.Fields("pname").Value Then
                        ' If taxplanstructure is empty, rows that have a GSTTYPE add nothing; only
                        ' rows with a null GSTTYPE still count.
                        If TT.Fields("mr").Value > 0 Then
                            If Not IsDBNull(rs.Fields("GSTTYPE").Value) Then


                                ' The return value sums the taxable base (calRate) of GSTTYPE 1
                                ' and 2 rows, not the tax itself; types 0 and 4 add nothing.
                                If rs.Fields("GSTTYPE").Value = 0 Then
                                    BillTax = BillTax + 0
                                ElseIf rs.Fields("GSTTYPE").Value = 1 Then
                                    BillTax = BillTax + calRate
                                ElseIf rs.Fields("GSTTYPE").Value = 2 Then
                                    BillTax = BillTax + calRate
                                ElseIf rs.Fields("GSTTYPE").Value = 4 Then
                                    BillTax = BillTax + 0
                                End If
                            End If
                        End If
                    End If
                    Rs3.MoveNext()
                Loop

                ' A null GSTTYPE means the left join found no structure row for the account, and
                ' then calRate is always added.
                If IsDBNull(rs.Fields("GSTTYPE").Value) Then
                    BillTax = BillTax + calRate
                End If

                If rs.Fields("taxsur").Value = 1 Then

                    Taxableamount5 = addtaxper
                ElseIf rs.Fields("taxsur").Value = 3 Then


                    Taxableamount5 = addtaxper
                End If

                If rs.Fields("account").Value = acname Then
                    unun = unun + Taxableamount1
                End If

            End If


            rs.MoveNext()

        Loop


        rs.Close()
        If BillTax > 0 Then
            ReturnTaxCalAmt = BillTax
        Else
            ReturnTaxCalAmt = BillTax
        End If
        If CT.State = 1 Then
            CT.Close()
        End If

    End Function


    Public Function CaseConv(ByVal noofcase As Double, ByVal Qty As Double, Optional ByVal ReturnType As Integer = 0) As Object
        On Error Resume Next
        Dim Chrg As New clsPmsErrorLog
        Dim NoOfCases, Qty1
        CaseConv = ""
        NoOfCases = 0
        NoOfCases = noofcase
        Qty1 = Qty
        If Qty1 <> 0 And NoOfCases > 0 Then
            If ReturnType = 0 Then

                ' Gives "cases-loose". Example: qty 25 with 12 per case gives "2-1", and 24 gives
                ' "2-0".
                CaseConv = LTrim(Str(Fix(Qty1 / NoOfCases)))
                If Fix(Qty1 Mod NoOfCases) <> 0 Then
                    CaseConv = CaseConv + "-" + LTrim(Str(Fix(Qty1 Mod NoOfCases)))

                Else
                    CaseConv = CaseConv & "-0"
                End If

            ElseIf ReturnType = 1 Then
                ' Type 1 gives only the case count, "2" for 25 at 12 per case.
                CaseConv = LTrim(Str(Fix(Qty1 / NoOfCases)))
            ElseIf ReturnType = 2 Then
                ' Type 2 gives the loose units, or an empty string when they divide exactly.
                If Fix(Qty1 Mod NoOfCases) <> 0 Then
                    CaseConv = LTrim(Str(Fix(Qty1 Mod NoOfCases)))
                End If
            End If
        Else
            ' A zero quantity or a case size of zero or less gives "0".
            CaseConv = "0"
        End If
    End Function

    Public Function NK_CHECK_LEVEL_DIALOG_review(ByVal constring As String) As Object
        On Error GoTo 0
        Dim Chrg As New clsPmsErrorLog
        Dim I, J, X As Integer
        Dim CT As New ADODB.Connection
        CT.Open(constring)

        Dim Result As String
        Result = ""

        Dim Result1 As String


        Dim Rs1 As New ADODB.Recordset
        Dim Rs As New ADODB.Recordset
        Dim sST As String
        Dim fld, fld1, fld2 As String
        Dim sql2, fld11, fld111, fld6, fld11111, fld66 As String


        sST = "SELECT * FROM LevelProducts"
        Rs1.Open(sST, CT, 3, -1)
        If Rs1.RecordCount > 0 Then


            sST = "SELECT  ProdLevel1.Sname,ProdLevel1.Sno FROM ProdLevel1 ORDER BY ProdLevel1.Sname  "

            fld = "LEVEL1,SNO"
            fld1 = "3000,1500"
            fld2 = "1,1"

            sql2 = "SELECT ProdLevel2.Sname,ProdLevel2.Sno,ProdLevel2.LEVEL1NO FROM ProdLevel2 ORDER BY ProdLevel2.Sname ::2=1"

            fld11 = "LEVEL2,SNO"

            fld111 = "SELECT ProdLevel3.Sname,ProdLevel3.Sno,ProdLevel3.LEVEL2NO FROM ProdLevel3 ORDER BY ProdLevel3.Sname ::2=1"
            fld6 = "LEVEL3,SNO"

            fld11111 = "SELECT ProdLevel4.Sname,ProdLevel4.Sno,ProdLevel4.LEVEL3NO FROM ProdLevel4 ORDER BY ProdLevel4.Sname ::2=1"
            fld66 = "LEVEL4,SNO"

            Call Sk_ModCusparty.Sk_LoadCusparty(sST, 0, fld, fld1, fld2, 1, CT, 0, "", "USE LEVEL", sql2, 0, fld11, fld1, fld2, 1, CT, fld111, 0, fld6, fld1, fld2, 1, CT, fld11111, 0, fld66, fld1, fld2, 1, CT, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)
            ' On reject, or when the grid has only its header row, no return value is set, so the
            ' caller gets Nothing rather than an empty string.
            If SK_FrmCusparty.cbCheckReject.Checked = True Then
                If Rs1.State = 1 Then Rs1.Close()
                If CT.State = 1 Then CT.Close()
                Exit Function
            End If

            J = 0

            If SK_FrmCusparty.MSHFlexGrid4.Rows = 1 Then
                If Rs1.State = 1 Then Rs1.Close()
                If CT.State = 1 Then CT.Close()
                Exit Function
            End If
            For I = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                ' Column 1 holds 1 for ticked rows and column 3 holds the level number. Row 0 is
                ' the header.
                If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(I, 1) = 1 Then

                    If Result1 = "" Then
                        Result1 = SK_FrmCusparty.MSHFlexGrid4.TextMatrix(I, 3)
                    Else
                        Result1 = Result1 & "," & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(I, 3)
                    End If

                    X = X + 1
                    J = J + 1
                End If
            Next

            ' When nothing is ticked, every listed level is used.
            If J = 0 Then

                For I = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                    If Result1 = "" Then
                        Result1 = SK_FrmCusparty.MSHFlexGrid4.TextMatrix(I, 3)
                    Else
                        Result1 = Result1 & "," & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(I, 3)
                    End If
                    X = X + 1
                Next

            End If

            ' Without Check1 the result stays empty even when levels were chosen.
            If SK_FrmCusparty.Check1.Checked = True Then

                ' Result1 goes into IN (...) without quotes, so the level numbers must be numeric.
                sST = "SELECT LevelProducts.Pno1, LevelProducts.Levelno FROM LevelProducts WHERE LevelProducts.Levelno IN (" & Result1 & ") "
                Rs.Open(sST, CT, 3, -1)
                If Rs.RecordCount > 0 Then
                    Rs.MoveFirst()
                    Do While Not Rs.EOF
                        If Result = "" Then
                            Result = Rs.Fields("PNO1").Value
                        Else
                            Result = Result & "," & Rs.Fields("PNO1").Value
                        End If
                        Rs.MoveNext()
                    Loop
                End If
            End If
        End If

        If CT.State = 1 Then CT.Close()
        NK_CHECK_LEVEL_DIALOG_review = Result
    End Function

    Public Function NK_ReturnMonthLastDay(ByVal dm1 As Date) As Object
        On Error Resume Next
        Dim Chrg As New clsPmsErrorLog
        Dim nReturnValue As Double
        Dim nMonth As Integer
        Dim nYear As Integer

        nMonth = Month(dm1)
        nYear = Year(dm1)

        ' The leap year rule used here is any year divisible by 4.
        If nMonth = "1" Or nMonth = "3" Or nMonth = "5" Or nMonth = "7" Or nMonth = "8" Or nMonth = "10" Or nMonth = "12" Then
            nReturnValue = 31

        ElseIf nMonth = "4" Or nMonth = "6" Or nMonth = "9" Or nMonth = "11" Then
            nReturnValue = 30

        ElseIf nYear Mod 4 = 0 Then
            nReturnValue = 29

        Else
            nReturnValue = 28
        End If

        ' The date is built from its year, month and day parts, so the current culture's date
        ' order does not matter. Example: any day in February 2024 gives 29/2/2024.
        NK_ReturnMonthLastDay = DateSerial(nYear, nMonth, CInt(nReturnValue))

    End Function

    Public Function RG_GetSaleRate(ByVal OrgRate As Double, ByVal SaleRate As Double _
                                   , ByVal rs As ADODB.Recordset) As Double
        On Error Resume Next
        Dim Chrg As New clsPmsErrorLog
        Dim Result As Double = 0

        ' The scan starts from the current position of rs and leaves it on the matching row or at
        ' EOF, so callers must move back to the first row before reading it again.
        If OrgRate > 0 Then

            Dim sw As Boolean = False
            Do While Not rs.EOF
                If rs.Fields("schemewisetaxplan").Value > 0 Then
                    sw = True
                    Exit Do
                End If
                rs.MoveNext()
            Loop
            If sw = True Then
                Result = OrgRate
            End If
        End If

        ' OrgRate wins only if it is positive and some remaining row is scheme-wise; otherwise
        ' SaleRate is returned.
        If Result > 0 Then
            RG_GetSaleRate = Result
        Else
            RG_GetSaleRate = SaleRate
        End If
    End Function

End Class
