Imports System.Data.OleDb

Partial Public Class pmsSeldetec
    Inherits System.Windows.Forms.Form

    Friend WithEvents pnlOrderInDetails As System.Windows.Forms.Panel
    Friend WithEvents dg2 As System.Windows.Forms.DataGridView
    Friend WithEvents lblImortDetails As System.Windows.Forms.Label
    Friend WithEvents pnlOrderEstimation As System.Windows.Forms.Panel
    Friend WithEvents dg3 As System.Windows.Forms.DataGridView
    Friend WithEvents cbCheckFactoryVahicle As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Returns the tax on one item line from the rows of its tax plan, taken in orderby order. With
    ''' acname above 0 it returns only the tax of rows booked to that account; otherwise it returns
    ''' the total of all rows that are not taxsur 3. GSTValues receives one
    ''' "base;percent;amount;gsttype" entry for each row with a nonzero percent, joined by "|PMS|".
    ''' </summary>
    Private Function asCalTaxAmt(ByVal asCon As System.Data.OleDb.OleDbConnection, ByVal P_Taxper As String, ByVal Qty1 As Double, ByVal Rate1 As Double, _
                                 ByVal Mrp1 As Double, ByVal Free1 As Double, ByVal Dis1 As Double, Optional ByVal Addl As Double = 0, Optional ByVal acname As Integer = 0, _
                                 Optional ByVal ddd As Double = 0, Optional ByVal RsDis As Double = 0, Optional ByRef GSTValues As String = "") As Double
        On Error Resume Next

        Dim asTaxAmount, GstValue23 As Double
        Dim rUtil As String = ""
        Dim gsts As String
        Dim C2 As Double
        Dim TaxRatePer As Double = 0
        Dim TaxAvgRound As Double = 0
        gsts = ""
        Dim qProd As String
        Dim dad As New OleDbDataAdapter
        qProd = ""
        Dim IterationAmt As Object
        Dim CounterTax As Integer
        Dim TaxPerAmt, AddShortValue As Double
        Dim QtyRate, TaxOnValue, TaxAvgAmt, C3 As Object
        Dim MainTax, LessPerOnAmt As Object
        Dim dt As New DataTable
        Dim GSTAmt As Double = 0
        Dim TotalTaxAmt As Double = 0
        asTaxAmount = 0
        CounterTax = 0
        qProd = "select taxplan.* from taxplan where (taxname = ?) order by orderby"
        dad = New OleDbDataAdapter(qProd, asCon)
        dad.SelectCommand.Parameters.AddWithValue("@taxname", LTrim(RTrim(P_Taxper)))
        dad.Fill(dt)
        ' With no plan rows the function returns 0, and GSTValues keeps what the caller passed.
        If dt.Rows.Count > 0 Then
            If acname > 0 Then
                CounterTax = 0
                For a = 0 To dt.Rows.Count - 1
                    If dt.Rows(a).Item("account") = acname Then
                        CounterTax = CounterTax + 1
                    End If
                Next

                ' A plan with no row for the requested account carries no tax for it, so the whole
                ' calculation is skipped.
                If CounterTax = 0 Then
                    asCalTaxAmt = 0
                    Exit Function
                End If
            End If


            Dim TaxSur, AfterBefore, TaxRate, Taxfree, CalculateOn, LessPerOnAmt1 As Object
            For Bb = 0 To dt.Rows.Count - 1
                TaxSur = dt.Rows(Bb).Item("taxsur")
                AfterBefore = dt.Rows(Bb).Item("afterbefore")
                TaxRate = dt.Rows(Bb).Item("taxonrate")
                Taxfree = dt.Rows(Bb).Item("taxonfree")
                CalculateOn = dt.Rows(Bb).Item("calculateon")
                LessPerOnAmt1 = dt.Rows(Bb).Item("LessPerOnAmt")

                If TaxRate = 1 Then
                    If Taxfree = False Then
                        TaxOnValue = Rate1 * Qty1
                        QtyRate = Rate1 * Qty1
                    Else
                        TaxOnValue = Rate1 * (Qty1 + Free1)
                        QtyRate = Rate1 * (Qty1 + Free1)
                    End If

                    ' A fixed discount amount in ddd takes precedence over the percentage Dis1,
                    ' and RsDis is added on top of either.
                    If ddd > 0 Then
                        LessPerOnAmt = ddd
                    Else
                        LessPerOnAmt = Format(QtyRate * Dis1 / 100, "#########0.00")
                    End If
                    If RsDis > 0 Then
                        LessPerOnAmt = LessPerOnAmt + RsDis
                    End If

                ElseIf TaxRate = 2 Then
                    If Taxfree = False Then
                        TaxOnValue = Mrp1 * Qty1
                    Else
                        TaxOnValue = Mrp1 * (Qty1 + Free1)
                    End If
                    LessPerOnAmt = 0
                ElseIf TaxRate = 3 Then
                    If Taxfree = False Then
                        ' Backs an inclusive percent out of the MRP. Example: MRP 112 at 12% and
                        ' quantity 2 gives 200.
                        TaxOnValue = (100 / (100 + Val(dt.Rows(Bb).Item("percent")))) * Mrp1 * Qty1
                    Else
                        TaxOnValue = (100 / (100 + Val(dt.Rows(Bb).Item("percent")))) * Mrp1 * (Qty1 + Free1)
                    End If
                    LessPerOnAmt = 0
                End If

                If CalculateOn = 2 Then
                    TaxOnValue = TaxOnValue
                Else
                    ' Unless CalculateOn is 2, the tax of the earlier rows is added to the base,
                    ' so later rows compound on it.
                    TaxOnValue = TaxOnValue + TaxAvgRound
                End If

                If LessPerOnAmt1 <> 0 Then
                    TaxOnValue = TaxOnValue - TaxOnValue * LessPerOnAmt1 / 100
                End If

                If TaxRate = 1 Then
                    If Addl <> 0 Then
                        TaxOnValue = TaxOnValue + (Addl * Qty1)
                    End If
                End If

                If MainTax > 0 Then
                    LessPerOnAmt = LessPerOnAmt - LessPerOnAmt * MainTax / 100
                End If

                TaxPerAmt = 0
                IterationAmt = 0
                C2 = TaxOnValue
                C3 = C2
                If Val(dt.Rows(Bb).Item("percent")) <> 0 Then
                    ' A taxsur 2 row is charged on tax. For CalculateOn 2 it uses the first tax
                    ' total reached (GSTAmt), otherwise the accumulated TaxAvgAmt.
                    If dt.Rows(Bb).Item("taxsur") = 2 Then
                        If CalculateOn = 2 Then
                            C3 = GSTAmt
                        Else
                            C3 = TaxAvgAmt
                        End If
                    End If

                    ' With afterbefore 1 the discount is taken off the base before the percent is
                    ' applied; otherwise the percent applies to the full base.
                    If dt.Rows(Bb).Item("afterbefore") = 1 Then
                        ' A taxsur 3 amount goes to asTaxAmount and lowers C2. It is never added
                        ' to TaxAvgRound, so it is not part of the returned tax.
                        If dt.Rows(Bb).Item("taxsur") = 3 Then
                            TaxPerAmt = TaxAvgAmt - TaxPerAmt + ((C3 - LessPerOnAmt) * dt.Rows(Bb).Item("percent") / 100)
                            AddShortValue = C3 - LessPerOnAmt
                            asTaxAmount = asTaxAmount + ((C3 - LessPerOnAmt) * dt.Rows(Bb).Item("percent") / 100)
                            GstValue23 = asTaxAmount
                            C2 = C2 - ((C3 - LessPerOnAmt) * dt.Rows(Bb).Item("percent") / 100)
                        Else
                            TaxAvgAmt = TaxAvgAmt - TaxPerAmt + ((C3 - LessPerOnAmt) * dt.Rows(Bb).Item("percent") / 100)
                            AddShortValue = C3 - LessPerOnAmt
                            TaxAvgRound = TaxAvgRound + ((C3 - LessPerOnAmt) * dt.Rows(Bb).Item("percent") / 100)
                            IterationAmt = ((C3 - LessPerOnAmt) * dt.Rows(Bb).Item("percent") / 100)
                            GstValue23 = IterationAmt
                            C2 = C2 + ((C3 - LessPerOnAmt) * dt.Rows(Bb).Item("percent") / 100)
                        End If
                    Else
                        If dt.Rows(Bb).Item("taxsur") = 3 Then
                            TaxPerAmt = TaxAvgAmt - TaxPerAmt + ((C3 - LessPerOnAmt) * dt.Rows(Bb).Item("percent") / 100)
                            AddShortValue = C3 - LessPerOnAmt
                            asTaxAmount = asTaxAmount + ((C3 - LessPerOnAmt) * dt.Rows(Bb).Item("percent") / 100)
                            GstValue23 = asTaxAmount
                            C2 = C2 - ((C3 - LessPerOnAmt) * dt.Rows(Bb).Item("percent") / 100)
                        Else
                            TaxAvgAmt = TaxAvgAmt - TaxPerAmt + C3 * dt.Rows(Bb).Item("percent") / 100
                            AddShortValue = C3
                            TaxAvgRound = TaxAvgRound + (C3 * dt.Rows(Bb).Item("percent") / 100)
                            IterationAmt = (C3 * dt.Rows(Bb).Item("percent") / 100)
                            GstValue23 = IterationAmt
                            C2 = C2 + (C3 * dt.Rows(Bb).Item("percent") / 100)
                        End If
                    End If

                    ' GSTAmt is captured once, from the first row that yields tax, and stays fixed
                    ' for later rows.
                    If GSTAmt = 0 Then
                        GSTAmt = TaxAvgRound
                    End If

                    If gsts = "" Then
                        ' For taxsur 3 rows the amount recorded is the running total in
                        ' asTaxAmount, not this row's share.
                        gsts = AddShortValue.ToString & ";" & dt.Rows(Bb).Item("percent").ToString & ";" & GstValue23.ToString & ";" & dt.Rows(Bb).Item("gsttype")
                    Else
                        gsts = gsts & "|PMS|" & AddShortValue.ToString & ";" & dt.Rows(Bb).Item("percent").ToString & ";" & GstValue23.ToString & ";" & dt.Rows(Bb).Item("gsttype")
                    End If

                    If dt.Rows(Bb).Item("taxsur") = 1 Then
                        C3 = C2
                    ElseIf dt.Rows(Bb).Item("taxsur") = 3 Then
                        C3 = C2
                    End If
                    ' IterationAmt stays 0 for taxsur 3 rows, so only the other rows count toward
                    ' the account total.
                    If dt.Rows(Bb).Item("account") = acname Then
                        TotalTaxAmt = TotalTaxAmt + IterationAmt
                    End If
                End If
            Next
            If Val(TaxAvgRound) = 0 Then TaxAvgRound = 0
            GSTValues = gsts
            If acname > 0 Then
                asCalTaxAmt = Val(TotalTaxAmt)
            Else
                asCalTaxAmt = TaxAvgRound
            End If
        End If
    End Function

    Private Function Sk_RateWithoutTax_250310(ByVal P_Rate As Double, ByVal P_TaxPlan As String, ByVal P_Mrp As Double, ByVal asCon As OleDbConnection)
        On Error Resume Next
        Dim qT As String
        Dim dad As OleDbDataAdapter
        Dim dt As New DataTable
        Dim Tper, LessPerAmt, NetRate, AmountBeforeLess, OnValue, MrpTaxAmt As Double
        Dim T1, T2 As Double
        Dim TotalTax As Double
        Dim CounterTax As Double
        qT = ""
        qT = "Select * From Taxplan Where Taxname = ? Order By [orderby]"
        CounterTax = 0

        dad = New OleDbDataAdapter
        dad = New OleDbDataAdapter(qT, asCon)
        dad.SelectCommand.Parameters.AddWithValue("@taxname", P_TaxPlan & "")
        dad.Fill(dt)
        Dim TotalRow As Integer = 0
        TotalRow = dt.Rows.Count
        If TotalRow > 0 Then
            ' Only the first plan row decides whether the plan is inclusive. A non-inclusive plan
            ' returns 0, while a plan with no rows falls through and returns P_Rate unchanged.
            If dt.Rows(0).Item("InclusiveInSaleRate") = False Then
                Sk_RateWithoutTax_250310 = 0
                Exit Function
            End If
        End If

        TotalTax = 0
        LessPerAmt = 0
        Tper = 0
        OnValue = 0
        AmountBeforeLess = 0
        NetRate = 0
        T1 = 0
        T2 = 0
        MrpTaxAmt = 0
        If TotalRow > 0 Then
            For Each r As DataRow In dt.Rows
                TotalTax = 0
                If r("Percent") <> "" Then
                    Tper = r("Percent")
                Else
                    Tper = 0
                End If

                If r("LessPerOnAmt") <> "" Then
                    LessPerAmt = Format(r("LessPerOnAmt"), "########0.00")
                Else
                    LessPerAmt = 0
                End If

                ' A CalculateOn 2 row with TaxSur 1 starts a fresh chain, so it is not charged on
                ' the tax of earlier rows.
                If r("CalculateOn") = "2" And r("TaxSur") = "1" Then CounterTax = 0

                If r("TaxOnRate") = "1" Then OnValue = P_Rate
                If r("TaxOnRate") = "2" Then OnValue = P_Mrp
                ' Backs the tax out of an inclusive MRP. Example: MRP 112 at 12% gives 100.
                If r("TaxOnRate") = "3" Then OnValue = (Val(P_Mrp) / (100 + Val(Tper))) * 100

                If Val(LessPerAmt) > 0 Then
                    TotalTax = Val(OnValue) * Val(LessPerAmt) / 100
                    TotalTax = Format(Val(TotalTax), "########0.00")
                End If
                OnValue = Val(OnValue) - Val(TotalTax)

                OnValue = Val(OnValue) + Val(CounterTax)

                ' A TaxSur 2 row is charged on tax rather than on the rate. It uses the running
                ' tax for CalculateOn 1, and otherwise the tax of the row with orderby 1.
                If r("TaxSur") = 2 Then
                    If r("CalculateOn") = "1" Then
                        OnValue = CounterTax
                    Else
                        OnValue = AmountBeforeLess
                    End If
                End If
                T1 = Val(OnValue) * Val(Tper) / 100
                CounterTax = Val(CounterTax) + Val(T1)

                If r("orderby") = 1 Then AmountBeforeLess = Val(T1)
                If r("TaxOnRate") = "1" Then
                    T2 = Val(T2) + Val(T1)
                Else
                    MrpTaxAmt = Val(MrpTaxAmt) + Val(T1)

                End If

            Next
        End If

        NetRate = 0
        ' MRP-based tax amounts are subtracted outright before the rate-based tax is backed out.
        If Val(MrpTaxAmt) > 0 Then
            NetRate = P_Rate - Val(MrpTaxAmt)
        Else
            NetRate = P_Rate
        End If
        If Val(T2) > 0 Then
            ' Takes out tax already included in the rate. T2 was worked out on the inclusive rate,
            ' so NetRate * NetRate / (NetRate + T2) scales it back. Example: rate 118 with one 18%
            ' row gives T2 21.24, and 118 * 118 / 139.24 = 100.
            NetRate = Val(NetRate) / (Val(NetRate) + Val(T2)) * Val(NetRate)
        End If

        Sk_RateWithoutTax_250310 = NetRate
    End Function

    Private Sub btnMakeOrder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMakeOrder.Click
        On Error Resume Next
        Dim Msg, dt As String
        Msg = ""
        dt = ""
        Dim TD As Date
        TD = dtPick.Value
        dt = Format(TD.Date, "dd/MM/yyyy")
        Msg = "Do you want to Convert in Order?"
        If MsgBox(Msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Confirm") = MsgBoxResult.No Then Exit Sub
        If cbCheckFactoryVahicle.Checked Then
            ' With factory/vehicle checking on, the conversion stops unless the validation passes.
            If Not asMakeOrderFactoryWise_Validation(1) Then Exit Sub
        End If
        Dim ar As ArrayList, da() As String, r As Integer
        ar = New ArrayList
        ar = asMakeOrderFactoryWise()
        ' A Nothing result ends without any message; only an empty list reports that no import was
        ' made.
        If Not ar Is Nothing Then
            If ar.Count > 0 Then
                dg2.Rows.Clear()
                For p = 0 To ar.Count - 1
                    ' Each result is a "|PMS|"-joined record. Field 4 is read only when cbOrdType
                    ' is checked, so those records need at least five fields.
                    da = Split(ar(p), "|PMS|")
                    dg2.Rows.Add()
                    r = dg2.Rows.Count - 1
                    dg2.Rows(r).Cells(0).Value = da(1)
                    If cbOrdType.Checked = False Then
                        dg2.Rows(r).Cells(1).Value = da(0)
                    Else
                        dg2.Rows(r).Cells(1).Value = da(4)
                    End If
                    dg2.Rows(r).Cells(2).Value = da(2)
                    dg2.Rows(r).Cells(3).Value = da(3)
                Next
                lblImortDetails.Text = "Order Import Details For Date: " & dt
                pnlOrderInDetails.Left = 50
                pnlOrderInDetails.Top = 90
                If cbOrdType.Checked Then dg2.Columns(1).HeaderText = "Shift"
                pnlOrderInDetails.Visible = True
            Else
                MsgBox("No Import made.")
            End If
        End If
    End Sub

    Private Sub Label16_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label16.Click
        On Error Resume Next
        pnlOrderInDetails.Visible = False
    End Sub

    ''' <summary>
    ''' Builds the estimate grid dg3 from dg. Each factory or vehicle takes three columns starting
    ''' at 3: the amount at p, the location at p+1 (id in Tag, name in Value), and at p+2 the value
    ''' copied to column 3.
    ''' </summary>
    Private Function asMakeOrderFactoryWise_Estimation() As ArrayList Handles btnUpdateWebOrder.Click
        On Error Resume Next
        Dim ord As New ArrayList, fv As Long, fvn As String, bill As ArrayList, pp(), pp1() As String, ppAmt As Double
        Dim Udid, udid1 As Integer
        Dim unm As String
        Dim PartyNo As Long
        Dim ror As Integer
        Dim loc As New ArrayList
        fv = 0
        fvn = ""
        bill = New ArrayList
        dg3.Rows.Clear()

        Dim ips As Integer = 0
        For p = 3 To dg.Columns.Count - 1 Step 3
            udid = dg.Rows(0).Cells(p).Value
            If udid <> 0 AndAlso (Not dg.Columns(p).HeaderText = "FACTORY" AndAlso Not dg.Columns(p).HeaderText = "VEHICLE") Then
                ' The loop stops at Count - 2, so the last grid row is left out.
                For p1 = 0 To dg.Rows.Count - 2
                    pp = Split(dg.Columns(p).Name, "|PMS|")
                    pp1 = Split(dg.Columns(p).HeaderText, vbCrLf)
                    udid1 = 0
                    unm = ""
                    fv = Val(dg.Columns(p).Name)
                    fvn = dg.Columns(p).HeaderText
                    udid1 = Val(dg.Rows(p1).Cells(p + 1).Tag)
                    unm = dg.Rows(p1).Cells(p + 1).Value
                    If udid1 > 0 Then
                        ' ord and loc are filled in step, so loc(p1) is the name for location id
                        ' ord(p1).
                        If Not ord.Contains(udid1) Then
                            ord.Add(udid1)
                            loc.Add(unm)
                        End If
                    Else
                        ' Rows without a location are grouped under id 0, except when
                        ' factory/vehicle checking is on.
                        If Not cbCheckFactoryVahicle.Checked Then
                            If Not ord.Contains(0) Then
                                ord.Add(0)
                                loc.Add("")
                            End If
                        End If
                    End If
                Next

                If ord.Count <> 0 Then
                    For p1 = 0 To ord.Count - 1

                        Dim ror1, rc As Integer
                        Dim RateQtyR, RateQtyBexR As Double
                        ror1 = 0
                        RateQtyR = 0
                        RateQtyBexR = 0
                        ror = 0
                        For o As Integer = 0 To dg.Rows.Count - 2
                            If Val(ord(p1)) = Val(dg.Rows(o).Cells(p + 1).Tag) Then
                                PartyNo = 0
                                ppAmt = 0
                                PartyNo = Val(dg.Rows(o).Cells(1).Value)
                                ppAmt = Val(dg.Rows(o).Cells(p).Value)
                                If ppAmt = 0 Then
                                    Continue For
                                End If

                                rc = 0
                                ' Only the first row of each location gets the serial number, the
                                ' first header line and the location name. Later rows of that
                                ' group leave these cells blank.
                                If ror = 0 Then
                                    ips = ips + 1
                                    dg3.Rows.Add()
                                    rc = dg3.Rows.Count - 1
                                    dg3.Rows(rc).Cells(0).Value = ips.ToString
                                    dg3.Rows(rc).Cells(1).Value = pp1(0)
                                    dg3.Rows(rc).Cells(2).Value = loc(p1)
                                    ror = 1
                                Else
                                    dg3.Rows.Add()
                                    rc = dg3.Rows.Count - 1
                                End If

                                dg3.Rows(rc).Cells(3).Value = dg.Rows(o).Cells(p + 2).Value
                                Dim dvn As DataView
                                dvn = New DataView
                                dvn.RowFilter = ""
                                ' This filters the shared DefaultView of dtP, so the pno1 filter
                                ' stays on it after this method ends.
                                dvn = dtP.DefaultView
                                dvn.RowFilter = "pno1=" & PartyNo
                                ' The cells from columns 0 and p are copied only for parties found
                                ' in dtP.
                                If dvn.Count > 0 Then
                                    dg3.Rows(rc).Cells(4).Value = dg.Rows(o).Cells(0).Value
                                    dg3.Rows(rc).Cells(5).Value = dg.Rows(o).Cells(p).Value
                                End If
                            End If
                        Next

                    Next
                End If
            End If
        Next
        If dg3.Rows.Count > 0 Then
            pnlOrderEstimation.Left = 50
            pnlOrderEstimation.Top = 90
            pnlOrderEstimation.Visible = True
        Else
            MsgBox("Sorry! No record found!")
        End If
    End Function
End Class
