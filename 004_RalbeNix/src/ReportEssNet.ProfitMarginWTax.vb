Partial Public Class ReportEssNet

    Public Function MR_ProfitMarginWTax(ByVal ppno1 As Long, ByVal Mrp1 As Double, ByVal Rate1 As Double, ByVal Qty1 As Double, _
                                    ByVal Free1 As Double, ByVal Dis1 As Double, ByVal disamt As Double, ByVal Batch1 As String, _
                                    ByVal TaxPlan As String, ByVal TaxAmt As Double, _
                                    ByVal mytemp41 As ADODB.Recordset, ByVal TaxPl As ADODB.Recordset, ByVal Constring As String)
        ' TALBEVIO-RPT0166788 - Report | Wrong profit calc
        On Error Resume Next
        Dim Pmserrorlog As New clsPmsErrorLog
        Dim Con As New ADODB.Connection
        Con.Open(Constring)

        Dim Netamount As Double
        Dim GrNetamount As Double
        Dim TaxAmount As Double
        Dim GrossAmt As Double
        Dim MarginIA As Double
        Dim MarginTA As Double
        Dim MarginT1 As Double
        Dim MarginAmtForProject As Double

        Dim xPurRateForSold As Double = 0
        Dim xMarginAmtOnSoldQty As Double = 0
        Dim xTaxAmountMargin As Double = 0
        Dim xAmtBeforeTaxForSoldQty As Double = 0
        Dim xNetMarginPercentage As Double = 0
        Dim xTaxMarginOnSoldQty As Double = 0
        Dim xNetProfitMargin As Double = 0

        Netamount = 0

        Netamount = Qty1 * Rate1 - disamt
        mytemp41.Filter = "pno1=" & LTrim(RTrim(Str(ppno1))) & " and " & _
                                    "batchno='" & LTrim(Batch1) & "'"
        If mytemp41.RecordCount > 0 Then
            ' Free goods are costed too, so net rate is applied to sold plus free quantity. With
            ' no matching batch, GrNetamount stays 0 and the whole gross counts as margin.
            GrNetamount = (Qty1 + Free1) * mytemp41.Fields("netrate").Value
            xPurRateForSold = mytemp41.Fields("purchaserate").Value
        End If
        ' The filter is cleared because the caller's recordset is shared across sales lines.
        mytemp41.Filter = ADODB.FilterGroupEnum.adFilterNone
        TaxAmount = TaxAmt
        GrossAmt = Netamount + TaxAmount
        MarginIA = 0
        MarginIA = GrossAmt - GrNetamount

        '***********************08-08-2006 If Condition ******************************
        TaxPl.Filter = "taxname='" & LTrim(TaxPlan) & "'"
        If TaxPl.RecordCount > 0 Then
            TaxPl.MoveFirst()
        End If
        MarginTA = MarginIA
        MarginT1 = 0
        MarginAmtForProject = 0
        xMarginAmtOnSoldQty = (Qty1 + Free1) * Val(xPurRateForSold)
        xTaxAmountMargin = GrNetamount
        xAmtBeforeTaxForSoldQty = Netamount - Val(xMarginAmtOnSoldQty)
        ' A zero cost, from a zero purchase rate or no batch match, skips the division.
        ' xNetProfitMargin then stays 0.
        If Val(xMarginAmtOnSoldQty) <> 0 Then
            ' Worked example: qty 10, free 0, rate 12, no discount gives Netamount 120. A purchase
            ' rate of 10 gives cost 100, so the mark-up is 20 and the percentage is 20. A net rate
            ' of 11 gives GrNetamount 110, so the tax margin is 22 and xNetProfitMargin is 22 - 20
            ' = 2.
            xNetMarginPercentage = Val(xAmtBeforeTaxForSoldQty) * 100 / Val(xMarginAmtOnSoldQty)
            xTaxMarginOnSoldQty = Val(xTaxAmountMargin) * Val(xNetMarginPercentage) / 100
            xNetProfitMargin = Val(xTaxMarginOnSoldQty) - Val(xAmtBeforeTaxForSoldQty)
        End If

        ' Every row of the chosen plan runs, and each pass overwrites MarginT1, so the last row's
        ' reimbursable flag decides the result. A flag other than 0, 1 or -1 leaves MarginT1 at 0.
        While Not TaxPl.EOF
            ' A flag of 0 takes off the full tax amount, 1 takes off only the tax share of the
            ' margin, and -1 keeps the gross margin untouched.
            If TaxPl.Fields("reimbursable").Value = 0 Then
                MarginT1 = MarginIA - TaxAmt
                xNetProfitMargin = 0
            ElseIf TaxPl.Fields("reimbursable").Value = 1 Then
                MarginT1 = MarginIA - xNetProfitMargin
            ElseIf TaxPl.Fields("reimbursable").Value = -1 Then
                MarginT1 = MarginTA
                xNetProfitMargin = 0
            End If
            TaxPl.MoveNext()
        End While

        ' The tax plan filter is removed so the caller's recordset is whole again for the next
        ' line.
        TaxPl.Filter = ADODB.FilterGroupEnum.adFilterNone

        If Con.State = ADODB.ObjectStateEnum.adStateOpen Then Con.Close()

        ' The result is text of the form "margin" & "PMS" & "tax margin". Callers split on "PMS"
        ' to get both values.
        MR_ProfitMarginWTax = MarginT1 & "PMS" & xNetProfitMargin

    End Function

#Region "Breakage and Expiry Report Party Total & Changes for TALBEVIO-RPT1229841 and TALBEVIO-RPT1231489"
    Public Function ProfitMarginWTax(ByVal marginAmtWD As Double, _
                                     ByVal TaxPlan As String, ByVal TaxPl As ADODB.Recordset, ByVal Constring As String) As String
        ' TALBEVIO-RPT0166788 - Report | Wrong profit calc
        On Error Resume Next

        'main change
        TaxPl.Filter = "taxname='" & LTrim(TaxPlan) & "'"
        Dim PercentBaseTaxAMnt As Double = 0
        Dim Marginpercent As Double = 0

        If TaxPl.RecordCount > 0 Then
            TaxPl.MoveFirst()
        End If
        ' Only positive percents add tax. With margin 100 and rows of 5 and 2.5, the result is
        ' "92.50PMS7.50".
        While Not TaxPl.EOF
            If TaxPl.Fields("percent").Value > 0 Then
                PercentBaseTaxAMnt = Val(marginAmtWD * TaxPl.Fields("percent").Value) / 100
                Marginpercent = Marginpercent + PercentBaseTaxAMnt
            End If
            TaxPl.MoveNext()
        End While
        'Main Change
        ProfitMarginWTax = Format((marginAmtWD - Marginpercent), "#0.00") & "PMS" & Format(Marginpercent, "#0.00")

    End Function
#End Region

    Private Sub PmsLoadBreakagePartyStatusTotals(ByVal Con As ADODB.Connection, ByVal pQuery As String, ByVal pTotalsByProductStatus As Generic.Dictionary(Of String, Object()))
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        rs.Open(pQuery, Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

        If rs.RecordCount > 0 Then rs.MoveFirst()
        Do While Not rs.EOF
            ' The key is the numeric party code, the numeric product number and the trimmed,
            ' upper-cased status, for example "7|42|EXP". The lookup below builds it the same way,
            ' so padding and case do not split totals.
            Dim xKey As String = Val(rs.Fields("pcode").Value) & "|" & Val(rs.Fields("pno1").Value) & "|" & UCase(Trim(rs.Fields("status").Value))
            Dim xQty As Double = 0 : Dim xAmt As Double = 0
            ' A null quantity or amount counts as 0.
            If Not IsDBNull(rs.Fields("m4ss1").Value) Then xQty = rs.Fields("m4ss1").Value
            If Not IsDBNull(rs.Fields("m4ss2").Value) Then xAmt = rs.Fields("m4ss2").Value
            ' Rows with the same key, and entries already in the dictionary from earlier queries,
            ' are added together rather than replaced.
            If pTotalsByProductStatus.ContainsKey(xKey) Then
                pTotalsByProductStatus(xKey)(0) = Val(pTotalsByProductStatus(xKey)(0)) + xQty
                pTotalsByProductStatus(xKey)(1) = Val(pTotalsByProductStatus(xKey)(1)) + xAmt
            Else
                pTotalsByProductStatus.Add(xKey, New Object() {xQty, xAmt})
            End If

            rs.MoveNext()
        Loop

        If rs.State = 1 Then rs.Close()
        rs = Nothing
    End Sub

    Private Sub PmsGetBreakagePartyStatusTotal(ByVal pPcode As Long, ByVal pPno1 As Long, ByVal pStatus As String, ByVal pTotalsByProductStatus As Generic.Dictionary(Of String, Object()), ByRef pQty As Double, ByRef pAmt As Double)
        On Error Resume Next
        ' Outputs are zeroed first, so an unknown key or a Nothing dictionary returns 0 and 0.
        pQty = 0 : pAmt = 0
        If pTotalsByProductStatus Is Nothing Then Exit Sub

        Dim xKey As String = Val(pPcode) & "|" & Val(pPno1) & "|" & UCase(Trim(pStatus))
        If pTotalsByProductStatus.ContainsKey(xKey) Then
            pQty = Val(pTotalsByProductStatus(xKey)(0))
            pAmt = Val(pTotalsByProductStatus(xKey)(1))
        End If

    End Sub

#Region "Breakage Report Party and Expiry Report Party"
    ''' <summary>
    ''' This is the same report with fast mode switched on.
    ''' </summary>
    Public Function BreakageReportParty_Fast_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        Return BreakageReportParty_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat, True)
    End Function

    Public Function BreakageReportParty_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False)
        On Error Resume Next
        Dim Pmserrorlog As New clsPmsErrorLog
        Dim Con As New ADODB.Connection
        Con.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""

        cdt1 = cddt1
        cdt2 = cddt2
        Dim qrystmt, sqlqry, fdt, tdt, pcode, Pname, sqlpname, pcolwidth, pcolform, pnamedisp, sqltype, [type], typecolwidth, typecolform, SplPlancol, SplPlancolform, SplPlancoldisp, SplsqlPlan As String
        Dim rs As ADODB.Recordset
        Dim ProductWise, BatchWise, ExpiryWise As Integer
        Dim invInclude As Integer
        Dim Selparty As Integer
        Dim uptodt, checkdt As Date
        Dim Schminimum As Double
        Dim fromvalue As Double
        Dim safetyqty As Double
        Dim safetydays As Long
        Dim reportOrderBy As Integer
        Dim ReportName, ReportType, IncludeSundry, incCreditnote, incMR, incReceipts, incDebitNote, SelectedProjects As String
        Dim currencycode As String
        Dim rsCurrency As ADODB.Recordset
        Dim rsConvRate As ADODB.Recordset
        Dim sqlqryconv As String
        Dim MultiFact As Double
        Dim rsCom As ADODB.Recordset
        Dim ComDate As Date
        If UseReportDateUniv = False Then
            rsCom = New ADODB.Recordset
            qrystmt = "SELECT yearfrom, yearto,prefix From company"

            rsCom.Open(qrystmt, Con, 3, -1)
            ' With no usable dates given, the range falls back to the company's financial year.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = rsCom.Fields("yearfrom").Value()
                cdt1.AddDays(-1)
                cdt2 = rsCom.Fields("yearto").Value()
                cdt1.AddDays(1)
                ComDate = rsCom.Fields("yearfrom").Value()
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rsCom.Close()
            If Sk_CallDateDialog(constring, 0) = 5 Then GoTo Label1
        ElseIf UseReportDateUniv = True Then
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then GoTo Label1
            End If
        End If
        ' The dates are written month first for use in query text.
        fdt = Format(cdt1, "MM/dd/yyyy")
        tdt = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        [type] = "|SL|Sale, Transferout"
        sqltype = "Select type"
        typecolwidth = "2000"
        typecolform = "1"
        SplsqlPlan = "SELECT party.pname AS pname, party.pcode AS pcode FROM party WHERE accounttype=1 ORDER BY pname"
        SplPlancoldisp = "Party Name, Party No"
        SplPlancol = "6000,2000"
        SplPlancolform = "1,1"

        sqlqry = "Select Invoice Type Party Wise"

        Sk_LoadCusparty([type], 1, sqltype, typecolwidth, typecolform, 2, Con, 0, "", "", SplsqlPlan, 0, SplPlancoldisp, SplPlancol, SplPlancolform, 1, Con, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, sqlqry, "", "", False)

        Dim ii As Object
        Dim rstemp As String
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            GoTo Label1
        End If
        ' Ticking both invoice types, or neither, includes all (1). Only the first gives 2, and
        ' only the second gives 3.
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Or SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0 Then
            invInclude = 1
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            invInclude = 2
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            invInclude = 3
        End If
        Dim chkselunsel As Integer
        ' A single row means the grid holds only its header and no parties were offered, so no
        ' report is run.
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            GoTo Label1
        End If
        For ii = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(ii, 1) = 1 Then
                If rstemp = "" Then
                    rstemp = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(ii, 3)

                Else
                    rstemp = rstemp & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(ii, 3)
                End If
                Selparty = Selparty + 1
                chkselunsel = chkselunsel + 1
            End If
        Next 'ii
        ' Leaving every party unticked means all parties are included.
        If chkselunsel = 0 Then
            For ii = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If rstemp = "" Then
                    rstemp = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(ii, 3)

                Else
                    rstemp = rstemp & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(ii, 3)
                End If
                Selparty = Selparty + 1
            Next
        End If

        SK_FrmCusparty.Close()

        ' The run is pushed onto the display stack with the arguments needed to show it again
        ' without prompting.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Breakage Expiry Party|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = fdt
        DispRecord(DispStack, 4) = tdt
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(invInclude)
        DispRecord(DispStack, 8) = rstemp
        DispRecord(DispStack, 9) = CStr(ComDate)

        BreakageReportParty(myform, constring, fdt, tdt, cdt1, cdt2, invInclude, rstemp, ComDate, LoginOperator, RptMenuPath, RptLegend, letterformat, pmsUseFastMode)
        ' retval11 is one shared object that is cleared and refilled, so a result held from an
        ' earlier call changes too.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        Con.Close()
        '=====================================================================================
        Return retval11
' Leaving through this label returns Nothing instead of the stack pair.
Label1:
        If Con.State = ADODB.ObjectStateEnum.adStateOpen Then Con.Close()

    End Function

#End Region

End Class
