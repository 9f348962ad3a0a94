Partial Public Class ReportEssNet
    Public Function SaleReportBillAll_Main_g2192018(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim oconn As New ADODB.Connection
        oconn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.text = ""
        myform.text = ""

        Dim ostr As String
        Dim label1 As String
        Dim TextBox1 As String
        Dim Text1 As String
        Dim lostr As String
        Dim linkvalues1 As String
        Dim bypouch As Double

        Dim billreportflag As Integer

        Dim FromYdateSt As Date
        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then
            Dim ordate As New ADODB.Recordset
            ostr = "SELECT yearfrom, yearto,prefix From company"
            ordate.Open(ostr, oconn, 3)
            ' An unset Date equals midnight with no date part, so this catches both missing and
            ' default dates.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = ordate.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = ordate.Fields("yearto").Value
                cdt1.AddDays(1)
                FromYdateSt = ordate.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            ordate.Close()
            Sk_CallDateDialog(constring, 0)
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                Sk_CallDateDialog(constring, 0)
            End If
        End If

        Dim xcdt1 As String
        Dim xcdt2 As String

        ' These month-first strings are stored at slots 3 and 4 and passed on to the report. The
        ' Date values themselves go in slots 5 and 6.
        xcdt1 = Format(cdt1, "MM/dd/yyyy")
        xcdt2 = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2
        SK_FrmCusparty.MSHFlexGrid1.Clear()
        bypouch = 0

        ostr = "|SL|Sale,Transferout"
        label1 = "Select Sale Type"
        TextBox1 = "1"
        Text1 = "2000"
        lostr = "Day Total,TaxDetail"
        linkvalues1 = "Select Type"
        Sk_LoadCusparty(ostr, 1, label1, Text1, TextBox1, 1, oconn, 0, "", "Show Additional Detail", lostr, 1, linkvalues1, Text1, TextBox1, 1, oconn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)

        ' Cancelling or leaving no rows returns Nothing, and no stack entry is pushed.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            oconn.Close()
            Exit Function
        End If
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            oconn.Close()
            Exit Function
        End If
        ' And binds tighter than Or, so this reads (both 1) Or (both 0). Both checked or both
        ' unchecked gives 3, only row 1 gives 1, and only row 2 gives 2. Any other cell content
        ' leaves the flag at 0.
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Or SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0 Then
            billreportflag = 3
        Else
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                billreportflag = 1
            Else
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    billreportflag = 2
                End If
            End If
        End If

        Dim billreportflag2 As Integer
        billreportflag2 = 0
        ' Val turns a blank cell into 0, so an untouched option counts as off.
        If Val(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1)) = 1 Then
            billreportflag2 = 1
        Else
            billreportflag2 = 0
        End If
        If Val(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1)) = 1 Then
            bypouch = 1
        Else
            bypouch = 0
        End If
        Dim bypouch1 As Integer
        bypouch1 = 0
        If SK_FrmCusparty.Check1.Checked = True Then
            bypouch1 = 1
        Else
            bypouch1 = 0
        End If
        SK_FrmCusparty.Close()

        ' CInt(True) is -1 in Visual Basic, so the flag later reaches the report routine as -1
        ' when set and 0 otherwise, never 1.
        Dim blnwarehousewisesaleyn As Boolean = 0
        Dim rs As New ADODB.Recordset
        Dim sqlstr As String
        sqlstr = "select * from parameter2 where FieldName1='RAISEJOURNALINSALE' and FieldValue1=1"
        ' Cursor type 3 is static, so RecordCount is exact. Any matching parameter row turns the
        ' flag on.
        rs.Open(sqlstr, oconn, 3)

        If rs.RecordCount > 0 Then
            blnwarehousewisesaleyn = True
        End If

        ' Both branches push the same 12 entries so the run can be redisplayed. Only the report
        ' routine called afterwards differs.
        If billreportflag2 = 1 Then
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Bill Wise Sale Report All|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = xcdt1
            DispRecord(DispStack, 4) = xcdt2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(billreportflag)
            DispRecord(DispStack, 8) = CStr(billreportflag2)
            DispRecord(DispStack, 9) = CStr(bypouch1)
            DispRecord(DispStack, 10) = CStr(bypouch)
            DispRecord(DispStack, 11) = CStr(FromYdateSt)
            SaleReportBillAll(myform, constring, xcdt1, xcdt2, cdt1, cdt2, billreportflag, billreportflag2, bypouch1, CInt(bypouch), FromYdateSt, LoginOperator, RptMenuPath, RptLegend, CInt(blnwarehousewisesaleyn))
        Else
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Bill Wise Sale Report All|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = xcdt1
            DispRecord(DispStack, 4) = xcdt2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(billreportflag)
            DispRecord(DispStack, 8) = CStr(billreportflag2)
            DispRecord(DispStack, 9) = CStr(bypouch1)
            DispRecord(DispStack, 10) = CStr(bypouch)
            DispRecord(DispStack, 11) = CStr(FromYdateSt)
            nk_SaleReportBillAll_g2192018(myform, constring, xcdt1, xcdt2, cdt1, cdt2, billreportflag, billreportflag2, bypouch1, CInt(bypouch), FromYdateSt, LoginOperator, RptMenuPath, RptLegend, CInt(blnwarehousewisesaleyn))
        End If
        oconn.Close()

        ' retval11 must already hold an instance. It is shared, so each run replaces the previous
        ' result. Callers read the new stack depth from key "1" because DispStack is passed ByVal.
        ' The array writes stay visible through key "2" as well.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        Return retval11

    End Function
    Public Function TaxCalFree_g2192018(ByVal constring As String, ByVal Rate1 As Double, ByVal Mrp1 As Double, ByVal Qty1 As Double, ByVal Free1 As Double, ByVal Dis1 As Double, ByVal TaxPlan1 As String, ByVal Addl As Integer, ByVal acname As Integer, ByVal ddd As Integer)
        On Error Resume Next
        Dim oconn As New ADODB.Connection
        Dim taxsur As Double
        Dim afterbefore As Double
        Dim taxonrate As Double
        Dim taxonfree As Double
        Dim calculateon As Double
        Dim discv As Double
        If oconn.State = 1 Then oconn.Close()
        oconn.Open(constring)
        Dim topay As Double
        Dim buy As Double

        Dim olsur As New ADODB.Recordset
        If olsur.State = 1 Then olsur.Close()
        If olsur.State = 1 Then olsur.Close()
        Dim taxName As String = LTrim(RTrim(TaxPlan1))
        Dim taxCmd As New ADODB.Command
        taxCmd.ActiveConnection = oconn
        taxCmd.CommandText = "select * from taxplan where (taxname = ?) order by orderby"
        ' The size is kept at 1 or more so that a blank trimmed plan name still binds as a valid
        ' parameter.
        taxCmd.Parameters.Append(taxCmd.CreateParameter("taxname", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(taxName)), taxName))
        olsur.Open(taxCmd, , 3)

        ' When an account is asked for and no plan row carries it, the function returns without
        ' assigning a value.
        If acname > 0 Then
            Dim r As Integer
            r = 0
            If olsur.RecordCount > 0 Then
                olsur.MoveFirst()
                While (Not olsur.EOF)
                    If olsur.Fields("account").Value = Val(acname) Then
                        r = r + 1
                    End If
                    olsur.MoveNext()
                End While
            End If
            If r = 0 Then
                oconn.Close()
                Exit Function
            End If
        End If
        Dim tsur As Double

        If olsur.RecordCount > 0 Then olsur.MoveFirst()
        Dim oamt As Double
        Dim plans1 As Double
        Dim plansval As Double
        Dim plansur2 As Double
        Dim plansvalf As Double
        Dim gstring As Double
        plansur2 = 0

        ' Rows are applied in orderby sequence. The order matters because topay carries over
        ' between rows.
        While olsur.EOF = False
            taxsur = olsur.Fields("taxsur").Value
            afterbefore = olsur.Fields("afterbefore").Value
            taxonrate = olsur.Fields("taxonrate").Value
            taxonfree = olsur.Fields("taxonfree").Value
            calculateon = olsur.Fields("calculateon").Value

            If taxonrate = 1 Then
                If taxonfree = 0 Then
                    oamt = 0
                    plansval = 0
                Else
                    oamt = Val((Rate1 * Free1))
                    plansval = 0
                End If
                ' A positive ddd is a fixed discount amount that takes the place of the percentage
                ' calculation.
                If ddd > 0 Then
                    discv = ddd
                Else
                    discv = Val(plansval * Dis1) / 100
                End If
            ElseIf taxonrate = 2 Then
                If taxonfree = 0 Then
                    oamt = 0
                Else
                    oamt = Val(Mrp1) * Val(Free1)
                End If
                discv = 0
            ElseIf taxonrate = 3 Then ' Manual Rate
                If taxonfree = 0 Then
                    oamt = 0
                Else
                    ' This removes this row's percent from an MRP-inclusive price. For example, 5%
                    ' on an MRP of 105 with 1 free unit gives a base of 100.
                    oamt = Val(100 / (100 + olsur.Fields("percent").Value) * Mrp1 * Free1)
                End If
                discv = 0
            End If

            If calculateon = 2 Then
                oamt = Val(oamt)
            Else
                ' When calculateon is not 2, tax already accumulated from earlier rows is added to
                ' the base, so later rows compound. For example, a free value of 100 with 5% gives
                ' topay 5; a following 2% row is then taxed on 105, making topay 7.1.
                oamt = Val(oamt + topay)
            End If

            If taxonrate = 1 Then
                If Addl <> 0 Then
                    oamt = Val(oamt) + Val(Addl * Qty1)
                End If
            End If
            If tsur > 0 Then
                discv = Val(discv) - Val((discv * tsur) / 100)
            End If

            Dim plansur3 As Double = 0
            Dim rowtopay As Double = topay

            plansvalf = oamt
            plans1 = plansvalf
            ' A row with a zero percent adds no tax, although its base is still worked out.
            If Val(olsur.Fields("percent").Value) <> 0 Then
                If olsur.Fields("taxsur").Value = 2 Then
                    plans1 = Val(plansur2)
                End If
                ' afterbefore 1 taxes the base after discv is taken off. Otherwise, except for
                ' taxsur 3, the full base is taxed.
                If olsur.Fields("afterbefore").Value = 1 Then
                    If olsur.Fields("taxsur").Value = 3 Then
                        plansur3 = Val((plansur2 - plansur3)) + Val(((plans1 - discv) * olsur.Fields("percent").Value) / 100)
                        buy = Val(buy) + Val(((plans1 - discv) * olsur.Fields("percent").Value) / 100)
                        plansvalf = Val(plansvalf) - Val(((plans1 - discv) * olsur.Fields("percent").Value) / 100)
                    Else
                        plansur2 = Val((plansur2 - plansur3)) + Val(((plans1 - discv) * olsur.Fields("percent").Value) / 100)
                        topay = Val(topay) + ((plans1 - discv) * olsur.Fields("percent").Value) / 100
                        plansvalf = Val(plansvalf) + ((plans1 - discv) * olsur.Fields("percent").Value) / 100
                    End If
                Else
                    ' taxsur 3 rows accumulate in buy and reduce plansvalf instead of adding to
                    ' topay, so they never enter the returned amount.
                    If olsur.Fields("taxsur").Value = 3 Then
                        plansur3 = Val((plansur2 - plansur3)) + Val(((plans1 - discv) * olsur.Fields("percent").Value) / 100)
                        buy = Val(buy) + Val(((plans1 - discv) * olsur.Fields("percent").Value) / 100)
                        plansvalf = Val(plansvalf) - Val(((plans1 - discv) * olsur.Fields("percent").Value) / 100)
                    Else
                        plansur2 = Val((plansur2 - plansur3)) + Val(((plans1) * olsur.Fields("percent").Value) / 100)
                        topay = Val(topay) + Val(((plans1) * olsur.Fields("percent").Value) / 100)
                        plansvalf = Val(plansvalf) + Val(((plans1) * olsur.Fields("percent").Value) / 100)
                    End If
                End If
                If olsur.Fields("taxsur").Value = 1 Then
                    plans1 = plansvalf
                ElseIf olsur.Fields("taxsur").Value = 3 Then
                    plans1 = plansvalf
                End If
                ' Only the tax this row added to topay is counted for the account.
                If olsur.Fields("account").Value = Val(acname) Then
                    gstring = Val(gstring + (topay - rowtopay))
                End If

            End If
            olsur.MoveNext()
        End While
        oconn.Close()

        ' The account-specific total is returned only when it is positive and an account was asked
        ' for. Otherwise the whole plan's tax is returned.
        If gstring > 0 And acname > 0 Then
            TaxCalFree_g2192018 = Val(gstring)
        Else
            TaxCalFree_g2192018 = Val(topay)
        End If
    End Function
End Class
