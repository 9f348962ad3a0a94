Imports System.Data.OleDb
Imports System.Math
Imports System.Data.SqlClient
Imports System.Globalization

Partial Public Class ReportEssNet




    ''' <summary>
    ''' Returns the taxable amounts and the tax amounts per account of mytemp2, in mytemp2's row
    ''' order. Each list is joined with "::" and the two lists are joined by "~", e.g.
    ''' "100.00::0.00~12.00::0.00". mytemp2 must report a real RecordCount, because the arrays are
    ''' sized from it.
    ''' </summary>
    Public Function RG_PartyWiseTaxCalculation(ByVal Pcode As Object, ByVal ptype As String, ByVal constring As String, ByVal mytemp2 As ADODB.Recordset, ByVal P_Dt1 As String, ByVal P_Dt2 As String) As String
        ' Any failing statement is skipped and the next one runs, so a field that cannot be read
        ' leaves its variable at the previous value.
        On Error Resume Next

        Dim j As Object

        Dim mLErrorLogobjectf As New clsPmsErrorLog

        Dim conmain = New ADODB.Connection
        conmain.Open(constring)

        Dim strQery As String

        Dim SaleAmount, SalzQty3, SaleRate, SaleQty, Daymrp, Sum2, ActualAmount3 As Double
        Dim TaxType_Renamed As String
        Dim dis, of3, First, Sum1 As String
        Dim ponrate, Tamt, CalOn3, TaxOnAmt, taxac, taxon, surcal, caltaxonamt As String
        Dim TaxSur, AfterBefore, TaxOnRate, TaxOnFree, CalOn, LessPerOn, Gross_Rate, FlatD, CalculatedTaxAmt, LessPer, TaxTotalAmt, Adis As Double

        Dim counter As Integer

        Dim lValue As String, lErrorMsg As String

        ' counter starts at 1, so slot 0 of both arrays is never filled or returned.
        Dim PTax(mytemp2.RecordCount) As Double
        Dim PTaxAmount(mytemp2.RecordCount) As Double

        Dim Mrecordset As New ADODB.Recordset
        Dim tmp4 As New ADODB.Recordset

        ' Only these six ptype values are recognised.
        If ptype = "SALE" Then
            strQery = "SELECT  saledetail.* FROM sale LEFT JOIN saledetail ON sale.invno = saledetail.invno WHERE sale.invdate between ? and ? and sale.pcode=?"
        ElseIf ptype = "PUR" Then
            strQery = "SELECT  purchasedetail.* FROM purchase LEFT JOIN purchasedetail ON purchase.sno = purchasedetail.sno WHERE purchase.sdate between ? and ? and purchase.pcode=?"
        ElseIf ptype = "PURRETURN" Then
            strQery = "SELECT  PurReturnDetail.* FROM purchase inner JOIN PurReturnDetail ON purchase.sno = PurReturnDetail.creditno WHERE purchase.sdate between ? and ? and purchase.pcode=?"
        ElseIf ptype = "SALERETURN" Then
            strQery = "SELECT  salesreturndetail.* FROM sale inner JOIN salesreturndetail ON sale.invno = salesreturndetail.creditno WHERE sale.invdate between ? and ? and sale.pcode=?"
        ElseIf ptype = "CREDIT" Then
            strQery = "SELECT  creditdetail.* FROM credit inner JOIN creditdetail ON credit.creditno = creditdetail.creditno WHERE credit.creditdate between ? and ?  and status<>'P' and credit.pcode=?"
        ElseIf ptype = "DEBIT" Then
            strQery = "SELECT  debitdetail.* FROM debit inner JOIN debitdetail ON debit.creditno = debitdetail.creditno WHERE debit.creditdate between ? and ?  and status<>'P' and debit.pcode=?"
        End If

        Dim mainCmd As New ADODB.Command
        mainCmd.ActiveConnection = conmain
        mainCmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        mainCmd.CommandText = strQery
        ' The dates are parsed with the invariant culture, so the text must not rely on the local
        ' date format. The parameters must be appended in the same order as the three ? marks.
        mainCmd.Parameters.Append(mainCmd.CreateParameter("dt1", ADODB.DataTypeEnum.adDate, ADODB.ParameterDirectionEnum.adParamInput, , DateTime.Parse(P_Dt1, CultureInfo.InvariantCulture)))
        mainCmd.Parameters.Append(mainCmd.CreateParameter("dt2", ADODB.DataTypeEnum.adDate, ADODB.ParameterDirectionEnum.adParamInput, , DateTime.Parse(P_Dt2, CultureInfo.InvariantCulture)))
        mainCmd.Parameters.Append(mainCmd.CreateParameter("pcode", ADODB.DataTypeEnum.adDouble, ADODB.ParameterDirectionEnum.adParamInput, , Pcode))

        If Mrecordset.State = 1 Then Mrecordset.Close()
        Mrecordset.Open(mainCmd, , ADODB.CursorTypeEnum.adOpenStatic)

        Do Until Mrecordset.EOF

            If (ptype = "PUR") Then
                SaleAmount = Mrecordset.Fields("total").Value

            Else
                SaleAmount = Mrecordset.Fields("amount").Value

            End If

            If (ptype = "PUR") Then
                ActualAmount3 = Mrecordset.Fields("discountamount").Value
            Else
                ActualAmount3 = Mrecordset.Fields("discount").Value
            End If

            Sum2 = 0

            ' Return, credit and debit lines keep the tax plan name in taxtype, while sale and
            ' purchase lines keep it in taxper.
            If ptype = "PURRETURN" Or ptype = "SALERETURN" Or ptype = "CREDIT" Or ptype = "DEBIT" Then
                TaxType_Renamed = Mrecordset.Fields("taxtype").Value
            Else
                TaxType_Renamed = Mrecordset.Fields("taxper").Value
            End If

            If (ptype = "PUR") Then
                SaleQty = Mrecordset.Fields("qtybilled").Value
            Else
                SaleQty = Mrecordset.Fields("quantity").Value
            End If

            If ptype = "SALE" Then
                SalzQty3 = Mrecordset.Fields("freequantity").Value
            Else
                If ptype = "PUR" Then
                    SalzQty3 = Mrecordset.Fields("qtyfree").Value
                Else
                    If (ptype = "PURRETURN" Or ptype = "SALERETURN") Then
                        SalzQty3 = 0
                    Else
                        If ptype = "CREDIT" Or ptype = "DEBIT" Then
                            SalzQty3 = Mrecordset.Fields("quantityfree").Value
                        End If
                    End If
                End If
            End If

            If ptype = "SALE" Then
                SaleRate = Mrecordset.Fields("rate").Value
            Else
                If (ptype = "PUR") Then
                    SaleRate = Mrecordset.Fields("purchaserate").Value
                Else
                    If ptype = "PURRETURN" Or ptype = "SALERETURN" Or ptype = "CREDIT" Or ptype = "DEBIT" Then
                        SaleRate = Mrecordset.Fields("rate1").Value
                    End If
                End If
            End If
            dis = Mrecordset.Fields("discountper").Value

            If ptype = "SALE" Then
                of3 = Mrecordset.Fields("disfornet").Value + Mrecordset.Fields("discountrs").Value
            Else
                If (ptype = "PUR") Or ptype = "PURRETURN" Or ptype = "SALERETURN" Or ptype = "CREDIT" Or ptype = "DEBIT" Then
                    of3 = 0
                End If
            End If
            First = 0

            ' Return lines have no orgmrp, so First stays 0 and mrp is used.
            If ptype <> "PURRETURN" And ptype <> "SALERETURN" Then
                First = Mrecordset.Fields("orgmrp").Value
            End If

            If First <> 0 Then
                Daymrp = First
            Else
                Daymrp = Mrecordset.Fields("mrp").Value
            End If

            Sum1 = Sum1 + (SaleRate * SalzQty3)

            If tmp4.State = 1 Then tmp4.Close()
            ' Plan rows run in orderby order, and that order matters: a row can build on the tax
            ' of the row before it (taxac), the first tax of the line (taxon) or the running total
            ' (Sum2).
            tmp4.Open("select taxplan.*,party.pname as acc from taxplan inner join party on taxplan.account=party.pcode where taxname ='" & LTrim(RTrim(TaxType_Renamed)) & "' order by orderby", conmain, ADODB.CursorTypeEnum.adOpenStatic)
            If tmp4.RecordCount > 0 Then tmp4.MoveFirst()

            ' These are reset for every detail line, so one line's tax never carries into the
            ' next.
            ponrate = 0
            Tamt = 0
            CalOn3 = 0
            TaxOnAmt = 0
            taxac = 0
            taxon = 0
            Sum2 = 0
            surcal = 0
            caltaxonamt = 0
            Adis = 0

            Do While Not tmp4.EOF

                caltaxonamt = caltaxonamt + taxac
                TaxSur = tmp4.Fields("taxsur").Value
                AfterBefore = tmp4.Fields("afterbefore").Value
                TaxOnRate = tmp4.Fields("taxonrate").Value
                TaxOnFree = tmp4.Fields("taxonfree").Value
                CalOn = tmp4.Fields("calculateon").Value
                LessPerOn = tmp4.Fields("lessperonamt").Value

                ' TaxOnRate 1 taxes rate × quantity, with the discount taken only on the billed
                ' quantity. 2 taxes MRP × quantity. 3 removes the tax from the MRP first: MRP 112
                ' at 12 percent gives 100 / 112 × 112 = 100 per unit.
                If TaxOnRate = 1 Then
                    If TaxOnFree = 0 Then
                        surcal = SaleRate * SaleQty
                        Gross_Rate = SaleRate * SaleQty
                    Else
                        surcal = SaleRate * (SaleQty + SalzQty3)
                        Gross_Rate = SaleRate * SaleQty
                    End If
                    ' The discount is rounded to two decimals, e.g. gross 250 at 10 percent gives
                    ' 25.00.
                    ActualAmount3 = Format(Gross_Rate * dis / 100, "##########0.00")
                    If of3 > 0 Then
                        ActualAmount3 = ActualAmount3 + of3
                    End If
                ElseIf TaxOnRate = 2 Then
                    If TaxOnFree = 0 Then
                        surcal = Daymrp * SaleQty
                    Else
                        surcal = Daymrp * (SaleQty + SalzQty3)
                    End If
                    ActualAmount3 = 0
                ElseIf TaxOnRate = 3 Then
                    If TaxOnFree = 0 Then
                        surcal = 100 / (100 + Val(tmp4.Fields("percent").Value)) * Daymrp * SaleQty
                    Else
                        surcal = 100 / (100 + Val(tmp4.Fields("percent").Value)) * Daymrp * (SaleQty + SalzQty3)
                    End If
                    ActualAmount3 = 0
                End If

                ' With CalOn 2 the base leaves out earlier taxes. Otherwise the previous row's tax
                ' is added to the base, so tax is charged on tax.
                If CalOn = 2 Then
                    surcal = surcal
                Else
                    surcal = CStr(CDbl(surcal) + CDbl(taxac))
                End If

                ' lessperonamt cuts the base by a percent, e.g. 1000 at 5 gives 950.
                If LessPerOn <> 0 Then
                    surcal = surcal - surcal * LessPerOn / 100
                End If

                If FlatD <> 0 Then
                    surcal = surcal + FlatD * SaleQty
                End If

                If LessPer > 0 Then
                    ActualAmount3 = ActualAmount3 - ActualAmount3 * LessPer / 100
                End If

                taxac = 0
                CalculatedTaxAmt = surcal
                TaxOnAmt = CalculatedTaxAmt

                ' Rows with a negative percent add nothing to any account.
                If Val(tmp4.Fields("percent").Value) >= 0 Then
                    ' A taxsur 2 row is taxed on the first tax of the line when CalOn is 2, and on
                    ' the running tax total otherwise.
                    If tmp4.Fields("taxsur").Value = 2 Then
                        If CalOn = 2 Then
                            TaxOnAmt = taxon
                        Else
                            TaxOnAmt = Sum2
                        End If
                    End If

                    ' With afterbefore 1 the discount comes off the base before the percent is
                    ' applied: base 1000, discount 50 at 5 percent gives 47.50.
                    If tmp4.Fields("afterbefore").Value = 1 Then
                        ' taxsur 3 rows go to TaxTotalAmt and lower CalculatedTaxAmt. taxac stays
                        ' 0 here and ponrate is not set here.
                        If tmp4.Fields("taxsur").Value = 3 Then
                            Adis = Sum2 - Adis + (TaxOnAmt - ActualAmount3) * tmp4.Fields("percent").Value / 100
                            TaxTotalAmt = TaxTotalAmt + (TaxOnAmt - ActualAmount3) * tmp4.Fields("percent").Value / 100
                            CalculatedTaxAmt = CalculatedTaxAmt - (TaxOnAmt - ActualAmount3) * tmp4.Fields("percent").Value / 100
                        Else
                            Sum2 = Sum2 - Adis + (TaxOnAmt - ActualAmount3) * tmp4.Fields("percent").Value / 100
                            taxac = taxac + (TaxOnAmt - ActualAmount3) * tmp4.Fields("percent").Value / 100
                            CalculatedTaxAmt = CalculatedTaxAmt + (TaxOnAmt - ActualAmount3) * tmp4.Fields("percent").Value / 100
                            ponrate = TaxOnAmt - ActualAmount3
                        End If
                    Else
                        If tmp4.Fields("taxsur").Value = 3 Then
                            Adis = Sum2 - Adis + (TaxOnAmt - ActualAmount3) * tmp4.Fields("percent").Value / 100
                            TaxTotalAmt = TaxTotalAmt + (TaxOnAmt - ActualAmount3) * tmp4.Fields("percent").Value / 100
                            CalculatedTaxAmt = CalculatedTaxAmt - (TaxOnAmt - ActualAmount3) * tmp4.Fields("percent").Value / 100
                        Else
                            Sum2 = Sum2 - Adis + TaxOnAmt * tmp4.Fields("percent").Value / 100
                            taxac = taxac + TaxOnAmt * tmp4.Fields("percent").Value / 100
                            CalculatedTaxAmt = CalculatedTaxAmt + TaxOnAmt * tmp4.Fields("percent").Value / 100
                            ponrate = TaxOnAmt
                        End If
                    End If

                    ' taxon keeps the first nonzero tax of the line for later surcharge rows.
                    If taxon = 0 Then
                        taxon = taxac
                    End If

                    If tmp4.Fields("taxsur").Value = 1 Then
                        TaxOnAmt = CalculatedTaxAmt
                    ElseIf tmp4.Fields("taxsur").Value = 3 Then
                        TaxOnAmt = CalculatedTaxAmt
                    End If

                    ' Accounts are matched by party name, and the position in mytemp2 picks the
                    ' array slot. Duplicate names each receive the amount. Values are rounded to
                    ' two decimals before they are added.
                    If mytemp2.RecordCount > 0 Then mytemp2.MoveFirst()
                    counter = 1
                    Do While Not mytemp2.EOF
                        If tmp4.Fields("acc").Value = mytemp2.Fields("pname").Value Then
                            PTax(counter) = PTax(counter) + Format(ponrate, "#########0.00")
                            PTaxAmount(counter) = PTaxAmount(counter) + Format(taxac, "########0.00")
                        End If
                        counter = counter + 1
                        mytemp2.MoveNext()
                    Loop
                End If

                tmp4.MoveNext()
            Loop

            Mrecordset.MoveNext()
        Loop

        For j = 1 To UBound(PTax)
            If Not IsDBNull(PTax(j)) Then
                If lValue = "" Then
                    lValue = Format(PTax(j), "########0.00")
                Else
                    lValue = lValue + "::" + Format(PTax(j), "########0.00")
                End If
                If lErrorMsg = "" Then
                    lErrorMsg = Format(PTaxAmount(j), "########0.00")
                Else
                    lErrorMsg = lErrorMsg + "::" + Format(PTaxAmount(j), "########0.00")
                End If
            End If
        Next

        For j = 1 To UBound(PTax)
            PTax(j) = 0
            PTaxAmount(j) = 0
        Next
        If (conmain.State = 1) Then conmain.Close()
        Return CStr(lValue) + "~" + CStr(lErrorMsg)

    End Function


End Class
