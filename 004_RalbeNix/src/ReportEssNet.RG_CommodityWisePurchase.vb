Imports System.Drawing

Partial Public Class ReportEssNet
    ''' <summary>
    ''' Fills myform.MSHFlexGrid1 with one row per saleable product pack bought or transferred in
    ''' between the dates, followed by a totals row and a net-of-debit-notes row. Each tax account
    ''' (party with accounttype 20) gets three columns. p_Dt1/p_Dt2 feed the parameterised pack
    ''' query. cdt1/cdt2 are spliced into Access date literals.
    ''' </summary>
    Public Sub RG_CommodityWisePurchase(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        ' Any failing statement is skipped and execution continues, so a failed query leaves
        ' earlier values in place instead of stopping the report.
        On Error Resume Next
        Dim iResult As Object
        Dim objErr As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)

        Dim I, NoOfPack As Integer
        Dim sqlstring, sqlstring2 As String
        Dim _totaldP, _party As Double
        Dim ReportArray(23 + _party + _totaldP + 6) As String
        Dim TotalNetAmount, TotalDrQty, TotalDrAmount, TotalNetQty, TotalNetValue, TotalFreeValue As Double
        Dim Rptstr As String
        Dim _nos_on_rate, D_TotalDistAmount, D_TotalAmount, _TotalGross, TotalRepl, _row_Amount, _row_Dis, _nos_on_repl, _nos_on_free As Double

        Dim J As Integer

        Dim _tpg_1, _tpg_taxPerPlan, _tpg_2, _tpg_TAX, _tpg_3, _justcalulcate, _tpg___Tax As Double
        Dim vTaxSur, vafterBefore, vtaxonRate, vtaxonfree, vCalculateOn As Double
        Dim _rate_calculate, LP_DisAmt, _dhara, _tpg_Rate_Free, _dl_d, _t_DisPer, _a1 As Double
        Dim TotalDis As Double
        Dim _t, _t_Exp, _t1, _t2, _t3, _ts, _tpg__Tax, _tpg_Net, LP_Free, LP_DisPer, _OnRate As Double
        Dim LP_Tax As Double

        Dim NoOfPartyNetpurchase, ColNo, SrNo, K As Integer
        Dim TotalNetPurchaseAmount, _party_temp, TotalTaxAmount As Double
        Dim sqlstr As String
        Dim _totaldp_TaxAmount, _totaldp_OnAmount, _TotalGrossNet, TotalQty, TotalAmount As Double
        Dim vSql2 As String
        Dim ProcessN, I_exp As Integer
        Dim PosNo As Long
        Dim TotalFree As Double
        Dim LP_Pack, fullst As String

        Dim _party_Tax(_totaldP) As Double
        Dim TotalTaxOnPurchase(_totaldP) As Double
        Dim _party_Net(_totaldP) As Double
        Dim TotalOnAmount(_totaldP) As Double
        Dim _party_Amt(_totaldP) As Double
        Dim TotalNetPurchase(_totaldP) As Double

        Dim rs_Purchase As New ADODB.Recordset
        Dim rs_TaxPaid As New ADODB.Recordset
        Dim rs_party As New ADODB.Recordset
        Dim rs_Tax As New ADODB.Recordset
        Dim rspurchase As New ADODB.Recordset
        Dim rspack As New ADODB.Recordset
        Dim rs As New ADODB.Recordset
        Dim rs_Debit As New ADODB.Recordset
        Dim cmdPurchase As New ADODB.Command

        If iResult = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Text = "Commodity Wise Purchase Report"
        myform.Label3.Text = "Commodity Wise Purchase Report From " & Format(CDate(cdt1), "dd/MM/yy") & " To " & Format(CDate(cdt2), "dd/MM/yy")
        _party = 0
        _totaldP = 0
        If rs_party.State = 1 Then rs_party.Close()
        rs_party.Open("select count(*) as qq from party where accounttype=20", cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        _totaldP = rs_party.Fields("qq").Value
        ' Each tax account takes three columns, so the arrays are sized for three slots per
        ' account. For example, 4 accounts give 12.
        _totaldP = _totaldP * 3
        rs_party.Close()
        If rs_party.State = 1 Then rs_party.Close()
        rs_party.Open("select party.* from party where accounttype=20 order by pcode", cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        If rs_party.RecordCount > 0 Then rs_party.MoveFirst()
        ' The arrays are resized now that the account count is known. The first Dim ran while both
        ' counts were still zero.
        ReDim ReportArray(23 + _party + _totaldP + 6)
        ReDim _party_Tax(_totaldP)
        ReDim TotalTaxOnPurchase(_totaldP)
        ReDim _party_Net(_totaldP)
        ReDim TotalOnAmount(_totaldP)
        ReDim _party_Amt(_totaldP)
        ReDim TotalNetPurchase(_totaldP)
        TotalQty = 0
        TotalAmount = 0
        TotalNetAmount = 0
        TotalDrQty = 0
        TotalDrAmount = 0
        TotalNetQty = 0
        TotalNetValue = 0
        TotalFreeValue = 0
        I = 1
        ReportArray(I) = "SrNo." : I += 1
        ReportArray(I) = "Commodity Code" : I += 1
        ReportArray(I) = "Qty" : I += 1
        ReportArray(I) = "Free" : I += 1
        ReportArray(I) = "Repl" : I += 1
        ReportArray(I) = "Amount" : I += 1
        ReportArray(I) = "Dis." : I += 1
        ReportArray(I) = "Net Amt." : I += 1
        ReportArray(I) = "Free Value" : I += 1
        ReportArray(I) = "D. Qty" : I += 1
        ReportArray(I) = "D. Amt." : I += 1
        ReportArray(I) = "Net Qty" : I += 1
        ReportArray(I) = "Net Amt."
        ' Per account, the headers are Net Purchase, On Amt. and the account name. They are filled
        ' from _party_Amt, _party_Net and _party_Tax in that order. The pcode order here fixes the
        ' index J used for every account array.
        If rs_party.RecordCount > 0 Then
            rs_party.MoveFirst()
            Do While Not rs_party.EOF
                I += 1
                ReportArray(I) = "Net Purchase" : I += 1
                ReportArray(I) = "On Amt." : I += 1
                ReportArray(I) = rs_party.Fields("pname").Value
                rs_party.MoveNext()
            Loop
        End If
        I += 1
        ReportArray(I) = "Net Purchase(T)" : I += 1
        ReportArray(I) = "Tax(T)"
        myform.MSHFlexGrid1.Rows = 5
        myform.MSHFlexGrid1.set_Cols(I)
        myform.MSHFlexGrid1.FixedCols = 0
        myform.MSHFlexGrid1.Fixedrows = 1
        For NoOfPack = 1 To I
            myform.MSHFlexGrid1.set_TextMatrix(0, NoOfPack - 1, ReportArray(NoOfPack))
            myform.MSHFlexGrid1.set_ColWidth(NoOfPack - 1, 1500)
            myform.MSHFlexGrid1.set_ColAlignment(NoOfPack - 1, 7)
        Next
        ' These widths are set after the loop on purpose, overriding the default 1500 for SrNo and
        ' Commodity Code.
        myform.MSHFlexGrid1.set_ColWidth(0, 1000)
        myform.MSHFlexGrid1.set_ColWidth(1, 3000)

        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(2, 7)
        myform.MSHFlexGrid1.set_ColAlignment(3, 7)
        myform.MSHFlexGrid1.set_ColAlignment(4, 7)
        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignment(9, 7)
        myform.MSHFlexGrid1.set_ColAlignment(10, 7)
        myform.MSHFlexGrid1.set_ColAlignment(11, 7)
        myform.MSHFlexGrid1.set_ColAlignment(12, 7)
        myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols - 1, 1400)
        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 1, 7)

        NoOfPack = 1
        ' The pack list always spans both purchases and transfers in, whatever qtype is. UNION
        ' removes duplicate pno1 values.
        Rptstr = "select pno1 from purchasedetail where sno in (select sno from purchase where sdate between ? and ?) Union select pno1 from transferindetail where sno in (select sno from transferin where sdate between ? and ?) "
        cmdPurchase.ActiveConnection = cn
        cmdPurchase.CommandText = Rptstr
        ' Dates are parsed with the invariant culture, so p_Dt1 and p_Dt2 must be in a form it
        ' accepts, such as MM/dd/yyyy or yyyy-MM-dd. The four parameters bind positionally to the
        ' four ? marks, so their order must match the SQL.
        cmdPurchase.Parameters.Append(cmdPurchase.CreateParameter("pDt1a", ADODB.DataTypeEnum.adDate, ADODB.ParameterDirectionEnum.adParamInput, , Date.Parse(Trim(p_Dt1), System.Globalization.CultureInfo.InvariantCulture)))
        cmdPurchase.Parameters.Append(cmdPurchase.CreateParameter("pDt2a", ADODB.DataTypeEnum.adDate, ADODB.ParameterDirectionEnum.adParamInput, , Date.Parse(Trim(p_Dt2), System.Globalization.CultureInfo.InvariantCulture)))
        cmdPurchase.Parameters.Append(cmdPurchase.CreateParameter("pDt1b", ADODB.DataTypeEnum.adDate, ADODB.ParameterDirectionEnum.adParamInput, , Date.Parse(Trim(p_Dt1), System.Globalization.CultureInfo.InvariantCulture)))
        cmdPurchase.Parameters.Append(cmdPurchase.CreateParameter("pDt2b", ADODB.DataTypeEnum.adDate, ADODB.ParameterDirectionEnum.adParamInput, , Date.Parse(Trim(p_Dt2), System.Globalization.CultureInfo.InvariantCulture)))
        If rspurchase.State = 1 Then rspurchase.Close()
        rspurchase.Open(cmdPurchase, , ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        Do While Not rspurchase.EOF
            ' pno1 values are joined unquoted into an IN list, so they must be numeric.
            If fullst = "" Then
                fullst = rspurchase.Fields("pno1").Value
            Else
                fullst = fullst & "," & rspurchase.Fields("pno1").Value
            End If
            rspurchase.MoveNext()
        Loop
        ' A single placeholder keeps the IN list valid SQL when no lines fall in the range.
        If fullst = "" Then
            fullst = "0"
        End If
        rspack.Open("SELECT distinct product.ProdPack FROM product where product.ProdPack <> '' and product.pno1 in (" & fullst & ") and saleable=true order by ProdPack ", cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        If rspack.RecordCount > 0 Then
            rspack.MoveFirst()
        End If
        Do While Not rspack.EOF
            I_exp = rspack.AbsolutePosition
            PosNo = I_exp
            sqlstr = "Debit Note Register " & cdt1 & " To " & cdt2
            ' The first pack opens the progress window. Later packs check it for cancellation, and
            ' cancelling exits before the totals row and the user log are written.
            If Val(PosNo) = 1 Then
                ProcessN = pmsSetProcess("Please Wait !!! Preparing Report.....", sqlstr)
            ElseIf pmsProcessStatus(ProcessN, "") Then
                Exit Sub
            End If
            vSql2 = "Gathering Information....."
            pmsCloseProcess(ProcessN)

            LP_Pack = rspack.Fields("ProdPack").Value
            _nos_on_rate = 0
            _nos_on_free = 0
            _nos_on_repl = 0
            D_TotalDistAmount = 0
            D_TotalAmount = 0
            _TotalGross = 0

            ' The per-account accumulators are cleared for each pack. J ends one past the account
            ' count, which bounds the write loop below.
            J = 1
            If rs_party.RecordCount > 0 Then
                rs_party.MoveFirst()
                Do While Not rs_party.EOF
                    _party_Tax(J) = 0
                    _party_Net(J) = 0
                    _party_Amt(J) = 0
                    J += 1
                    rs_party.MoveNext()
                Loop
            End If

            ' qtype 3 sums purchases and transfers in, 1 purchases only and 2 transfers in only.
            ' Any other value leaves every sum at zero, so a pack gets a row only through
            ' debit-note quantity.
            If qtype = 3 Then
                If rs_Purchase.State = 1 Then rs_Purchase.Close()
                ' Each SUM query returns exactly one row, with NULL fields when no detail lines
                ' match, hence the IsDBNull guards. D_TotalDistAmount collects total,
                ' D_TotalAmount collects discountamount, and _TotalGross collects the free units
                ' valued at purchase rate. For example, 10 free at 12.50 gives 125.00.
                rs_Purchase.Open("select sum(qtybilled) as ss,sum(qtyfree) as ssfree,sum(qtyrepl) as ssrepl,sum(total) as sss,sum(discountamount) as sssdis,sum(qtyfree*purchaserate) as esssfree from purchasedetail where sno in (select purchase.sno from purchase where sdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1 in (select pno1 from product where prodpack='" & Replace(LP_Pack, "'", "''") & "')", cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                If Not IsDBNull(rs_Purchase.Fields("ss").Value) Then
                    _nos_on_rate = _nos_on_rate + rs_Purchase.Fields("ss").Value
                End If
                If Not IsDBNull(rs_Purchase.Fields("ssfree").Value) Then
                    _nos_on_free = _nos_on_free + rs_Purchase.Fields("ssfree").Value
                End If
                If Not IsDBNull(rs_Purchase.Fields("ssrepl").Value) Then
                    _nos_on_repl = _nos_on_repl + rs_Purchase.Fields("ssrepl").Value
                End If
                If Not IsDBNull(rs_Purchase.Fields("SSS").Value) Then
                    D_TotalDistAmount = D_TotalDistAmount + rs_Purchase.Fields("SSS").Value
                End If
                If Not IsDBNull(rs_Purchase.Fields("sssdis").Value) Then
                    D_TotalAmount = D_TotalAmount + rs_Purchase.Fields("sssdis").Value
                End If
                If Not IsDBNull(rs_Purchase.Fields("esssfree").Value) Then
                    _TotalGross = _TotalGross + rs_Purchase.Fields("esssfree").Value
                End If

                If rs.State = 1 Then rs.Close()
                rs.Open("select sum(qtybilled) as ss,sum(qtyfree) as ssfree,sum(qtyrepl) as ssrepl,sum(total) as sss,sum(discountamount) as sssdis, sum(qtyfree*purchaserate) as esssfree from transferindetail where sno in (select transferin.sno from transferin where sdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1 in (select pno1 from product where prodpack='" & Replace(LP_Pack, "'", "''") & "') ", cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                If Not IsDBNull(rs.Fields("ss").Value) Then
                    _nos_on_rate = _nos_on_rate + rs.Fields("ss").Value
                End If
                If Not IsDBNull(rs.Fields("ssfree").Value) Then
                    _nos_on_free = _nos_on_free + rs.Fields("ssfree").Value
                End If
                If Not IsDBNull(rs.Fields("ssrepl").Value) Then
                    _nos_on_repl = _nos_on_repl + rs.Fields("ssrepl").Value
                End If
                If Not IsDBNull(rs.Fields("SSS").Value) Then
                    D_TotalDistAmount = D_TotalDistAmount + rs.Fields("SSS").Value
                End If
                If Not IsDBNull(rs.Fields("sssdis").Value) Then
                    D_TotalAmount = D_TotalAmount + rs.Fields("sssdis").Value
                End If
                If Not IsDBNull(rs.Fields("esssfree").Value) Then
                    _TotalGross = _TotalGross + rs.Fields("esssfree").Value
                End If
            ElseIf qtype = 1 Then ' Only Purhcase
                If rs_Purchase.State = 1 Then rs_Purchase.Close()
                rs_Purchase.Open("select sum(qtybilled) as ss,sum(qtyfree) as ssfree,sum(qtyrepl) as ssrepl,sum(total) as sss,sum(discountamount) as sssdis,sum(qtyfree*purchaserate) as esssfree from purchasedetail where sno in (select purchase.sno from purchase where sdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1 in (select pno1 from product where prodpack='" & Replace(LP_Pack, "'", "''") & "')", cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                If Not IsDBNull(rs_Purchase.Fields("ss").Value) Then
                    _nos_on_rate = _nos_on_rate + rs_Purchase.Fields("ss").Value
                End If
                If Not IsDBNull(rs_Purchase.Fields("ssfree").Value) Then
                    _nos_on_free = _nos_on_free + rs_Purchase.Fields("ssfree").Value
                End If
                If Not IsDBNull(rs_Purchase.Fields("ssrepl").Value) Then
                    _nos_on_repl = _nos_on_repl + rs_Purchase.Fields("ssrepl").Value
                End If
                If Not IsDBNull(rs_Purchase.Fields("SSS").Value) Then
                    D_TotalDistAmount = D_TotalDistAmount + rs_Purchase.Fields("SSS").Value
                End If
                If Not IsDBNull(rs_Purchase.Fields("sssdis").Value) Then
                    D_TotalAmount = D_TotalAmount + rs_Purchase.Fields("sssdis").Value
                End If
                If Not IsDBNull(rs_Purchase.Fields("esssfree").Value) Then
                    _TotalGross = _TotalGross + rs_Purchase.Fields("esssfree").Value
                End If
            ElseIf qtype = 2 Then 'ONly Transfer in
                If rs.State = 1 Then rs.Close()
                rs.Open("select sum(qtybilled) as ss,sum(qtyfree) as ssfree,sum(qtyrepl) as ssrepl,sum(total) as sss,sum(discountamount) as sssdis, sum(qtyfree*purchaserate) as esssfree from transferindetail where sno in (select transferin.sno from transferin where sdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1 in (select pno1 from product where prodpack='" & Replace(LP_Pack, "'", "''") & "') ", cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                If Not IsDBNull(rs.Fields("ss").Value) Then
                    _nos_on_rate = _nos_on_rate + rs.Fields("ss").Value
                End If
                If Not IsDBNull(rs.Fields("ssfree").Value) Then
                    _nos_on_free = _nos_on_free + rs.Fields("ssfree").Value
                End If
                If Not IsDBNull(rs.Fields("ssrepl").Value) Then
                    _nos_on_repl = _nos_on_repl + rs.Fields("ssrepl").Value
                End If
                If Not IsDBNull(rs.Fields("SSS").Value) Then
                    D_TotalDistAmount = D_TotalDistAmount + rs.Fields("SSS").Value
                End If
                If Not IsDBNull(rs.Fields("sssdis").Value) Then
                    D_TotalAmount = D_TotalAmount + rs.Fields("sssdis").Value
                End If
                If Not IsDBNull(rs.Fields("esssfree").Value) Then
                    _TotalGross = _TotalGross + rs.Fields("esssfree").Value
                End If
            End If

            If rs_Debit.State = 1 Then rs_Debit.Close()
            ' The debit-note quantity is read here only so that a pack with returns but no
            ' purchases still gets a row. Lines with status 'P' are excluded.
            rs_Debit.Open("select sum(quantity) as ss, sum((amount)-discount) as sss from debitdetail where creditno in (select debit.creditno from debit where ((creditdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#))) and (pno1 in ((select pno1 from product where prodpack='" & Replace(LP_Pack, "'", "''") & "')) and status<>'P')", cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            _TotalGrossNet = 0
            If Not IsDBNull(rs_Debit.Fields("ss").Value) Then
                _TotalGrossNet = rs_Debit.Fields("ss").Value
            End If
            If _nos_on_rate > 0 Or _nos_on_free > 0 Or _nos_on_repl > 0 Or _TotalGrossNet > 0 Then
                myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, 0, NoOfPack)
                myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, 1, rspack.Fields("prodpack").Value)
                If _nos_on_rate > 0 Then
                    ' A fractional quantity is rounded to one decimal and stored back, so the
                    ' running total adds the rounded value. For example, 12.34 becomes 12.3. Whole
                    ' numbers are shown unformatted.
                    If Int(_nos_on_rate) - _nos_on_rate <> 0 Then
                        _nos_on_rate = Format(Val(_nos_on_rate), "########0.0")
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, 2, _nos_on_rate)
                    TotalQty = TotalQty + _nos_on_rate
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, 2, 0)
                End If
                If _nos_on_free > 0 Then
                    If Int(_nos_on_free) - _nos_on_free <> 0 Then
                        _nos_on_free = Format(Val(_nos_on_free), "########0.0")
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, 3, _nos_on_free)
                    TotalFree = TotalFree + _nos_on_free
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, 3, 0)
                End If
                If _nos_on_repl > 0 Then
                    If Int(_nos_on_repl) - _nos_on_repl <> 0 Then
                        _nos_on_repl = Format(Val(_nos_on_repl), "########0.0")
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, 4, _nos_on_repl)
                    TotalRepl = TotalRepl + _nos_on_repl
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, 4, 0)
                End If
                _row_Amount = 0
                _row_Dis = 0
                If D_TotalDistAmount > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, 5, Format(Val(D_TotalDistAmount), "########0.00"))
                    _row_Amount = D_TotalDistAmount
                    TotalAmount = TotalAmount + D_TotalDistAmount
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, 5, 0)
                End If
                If D_TotalAmount > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, 6, Format(Val(D_TotalAmount), "########0.00"))
                    _row_Dis = D_TotalAmount
                    TotalDis = TotalDis + D_TotalAmount
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, 6, 0)
                End If
                ' Net Amt. is total less discount. For example, 1000.00 - 50.00 = 950.00.
                myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, 7, Format(Val(_row_Amount - _row_Dis), "########0.00"))
                TotalNetAmount = TotalNetAmount + (_row_Amount - _row_Dis)
                _row_Dis = 0
                If _TotalGross > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, 8, Format(Val(_TotalGross), "########0.00"))
                    _row_Dis = _TotalGross
                    TotalFreeValue = TotalFreeValue + _TotalGross
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, 8, 0)
                End If
                sqlstring = ""
                ' The debit sums are read again for display. Only positive quantities and amounts
                ' are shown and added to totals; anything else shows 0.
                sqlstring = "select sum(quantity) as ss, sum((amount)-discount) as sss from debitdetail where creditno in (select debit.creditno from debit where ((creditdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#))) and (pno1 in (select pno1 from product where prodpack='" & Replace(LP_Pack, "'", "''") & "') and status<>'P')"
                If rs_Debit.State = 1 Then rs_Debit.Close()
                rs_Debit.Open(sqlstring, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

                If Not IsDBNull(rs_Debit.Fields("ss").Value) Then
                    If rs_Debit.Fields("ss").Value > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, 9, Format(rs_Debit.Fields("ss").Value, "########0.0"))
                        TotalDrQty = TotalDrQty + rs_Debit.Fields("ss").Value
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, 9, 0)
                    End If
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, 9, 0)
                End If

                If Not IsDBNull(rs_Debit.Fields("SSS").Value) Then
                    If rs_Debit.Fields("SSS").Value > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, 10, Format(rs_Debit.Fields("SSS").Value, "########0.00"))
                        TotalDrAmount = TotalDrAmount + rs_Debit.Fields("SSS").Value
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, 10, 0)
                    End If
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, 10, 0)
                End If

                If Not IsDBNull(rs_Debit.Fields("ss").Value) Then
                    If rs_Debit.Fields("ss").Value > 0 Then
                        ' Net Qty subtracts debit quantity from billed quantity only; free and
                        ' replacement units are not included. For example, 100 - 8 = 92.
                        myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, 11, Format(_nos_on_rate - rs_Debit.Fields("ss").Value, "#######0.0#"))
                        TotalNetQty = TotalNetQty + (_nos_on_rate - rs_Debit.Fields("ss").Value)
                    Else
                        TotalNetQty = TotalNetQty + _nos_on_rate
                        myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, 11, Format(Val(_nos_on_rate), "########0.0#"))
                    End If
                Else
                    TotalNetQty = TotalNetQty + _nos_on_rate
                    myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, 11, Format(Val(_nos_on_rate), "########0.0#"))
                End If

                If Not IsDBNull(rs_Debit.Fields("SSS").Value) Then
                    If rs_Debit.Fields("SSS").Value > 0 Then
                        ' Net Amt. is (total - discount) - debit amount. For example, (1000 - 50)
                        ' - 120 = 830.
                        myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, 12, Format((D_TotalDistAmount - D_TotalAmount) - rs_Debit.Fields("SSS").Value, "########0.00"))
                        TotalNetValue = TotalNetValue + ((D_TotalDistAmount - D_TotalAmount) - rs_Debit.Fields("SSS").Value)
                    Else
                        TotalNetValue = TotalNetValue + D_TotalDistAmount - D_TotalAmount
                        myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, 12, Format(D_TotalDistAmount - D_TotalAmount, "########0.00"))
                    End If
                Else
                    TotalNetValue = TotalNetValue + D_TotalDistAmount - D_TotalAmount
                    myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, 12, Format(D_TotalDistAmount - D_TotalAmount, "########0.00"))
                End If
                ' Column 12 is the last fixed column, so the account triples start at column 13.
                ColNo = 12
                If rs_TaxPaid.State = 1 Then rs_TaxPaid.Close()

                If qtype = 3 Then
                    sqlstring = "select total,discountamount,taxper,qtybilled,qtyfree,purchaserate,discountper,mrp,0 as orgrate from Purchasedetail where sno in (select Purchase.sno from Purchase where sdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1 IN (select pno1 from product where prodpack='" & Replace(LP_Pack, "'", "''") & "') "
                    sqlstring2 = "select total,discountamount,taxper,qtybilled,qtyfree,purchaserate,discountper,mrp,0 as orgrate from transferindetail where sno in (select transferin.sno from transferin where sdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1 IN (select pno1 from product where prodpack='" & Replace(LP_Pack, "'", "''") & "') "
                    ' UNION ALL keeps identical detail lines from both sources. A plain UNION
                    ' would merge them and lose quantity and tax.
                    sqlstring = sqlstring & " UNION ALL " & sqlstring2

                ElseIf qtype = 1 Then
                    sqlstring = "select total,discountamount,taxper,qtybilled,qtyfree,purchaserate,discountper,mrp,0 as orgrate from Purchasedetail where sno in (select Purchase.sno from Purchase where sdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1 IN (select pno1 from product where prodpack='" & Replace(LP_Pack, "'", "''") & "') "

                ElseIf qtype = 2 Then
                    sqlstring = "select total,discountamount,taxper,qtybilled,qtyfree,purchaserate,discountper,mrp,0 as orgrate from transferindetail where sno in (select transferin.sno from transferin where sdate between #" & Mid(cdt1, 4, 2) & "-" & Mid(cdt1, 1, 2) & "-" & Mid(cdt1, 7, 4) & "# and #" & Mid(cdt2, 4, 2) & "-" & Mid(cdt2, 1, 2) & "-" & Mid(cdt2, 7, 4) & "#) and pno1 IN (select pno1 from product where prodpack='" & Replace(LP_Pack, "'", "''") & "') "
                End If


                If rs_TaxPaid.State = 1 Then rs_TaxPaid.Close()
                rs_TaxPaid.Open(sqlstring, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                If rs_TaxPaid.RecordCount > 0 Then
                    rs_TaxPaid.MoveFirst()
                End If
                _t = 0
                _tpg_Net = 0
                Do While Not rs_TaxPaid.EOF
                    _t_Exp = rs_TaxPaid.Fields("total").Value
                    _t1 = rs_TaxPaid.Fields("discountamount").Value
                    _tpg__Tax = 0
                    LP_Tax = rs_TaxPaid.Fields("taxper").Value
                    LP_Free = rs_TaxPaid.Fields("qtybilled").Value
                    _t3 = rs_TaxPaid.Fields("qtyfree").Value
                    _t2 = rs_TaxPaid.Fields("purchaserate").Value
                    LP_DisPer = rs_TaxPaid.Fields("discountper").Value
                    _ts = rs_TaxPaid.Fields("mrp").Value
                    If rs_Tax.State = 1 Then rs_Tax.Close()
                    ' Tax plan rows are matched by the line's taxper name and walked in orderby
                    ' order. The order matters because each component can build on the previous
                    ' one's tax. The inner join on party drops any component whose account has no
                    ' party row.
                    rs_Tax.Open("select taxplan.*,party.pname as tx from taxplan inner join party on  taxplan.account=party.pcode where taxname ='" & LTrim(RTrim(LP_Tax)) & "' order by orderby", cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                    _OnRate = 0
                    If Not IsDBNull(rs_TaxPaid.Fields("orgrate").Value) Then
                        _OnRate = Val(rs_TaxPaid.Fields("orgrate").Value)
                    End If
                    If rs_Tax.RecordCount > 0 Then
                        rs_Tax.MoveFirst()
                    End If
                    _tpg_1 = 0
                    _tpg_taxPerPlan = 0
                    _tpg_2 = 0
                    _tpg_3 = 0
                    _tpg_TAX = 0
                    _tpg__Tax = 0
                    _justcalulcate = 0
                    _tpg___Tax = 0
                    Do While Not rs_Tax.EOF
                        _tpg___Tax = _tpg___Tax + _tpg_TAX
                        vTaxSur = rs_Tax.Fields("taxsur").Value
                        vafterBefore = rs_Tax.Fields("afterbefore").Value
                        vtaxonRate = rs_Tax.Fields("taxonrate").Value
                        vtaxonfree = rs_Tax.Fields("taxonfree").Value
                        vCalculateOn = rs_Tax.Fields("calculateon").Value

                        ' taxonrate picks the taxable base: 1 is purchaserate × billed qty (plus
                        ' free qty when taxonfree is set), 2 is mrp × qty with no discount, and 3
                        ' is mrp with this component's percent backed out. For 3 with 5%, mrp 105
                        ' and qty 10: 100/105 × 105 × 10 = 1000.
                        If vtaxonRate = 1 Then '''with Slab Benifit OF Discount
                            If vtaxonfree = 0 Then
                                _justcalulcate = _t2 * LP_Free
                                _rate_calculate = _t2 * LP_Free
                            Else
                                _justcalulcate = _t2 * (LP_Free + _t3)
                                _rate_calculate = _t2 * LP_Free
                            End If
                            If LP_DisAmt > 0 Then
                                _t1 = LP_DisAmt
                            Else
                                ' The discount is always worked on the billed quantity only, even
                                ' when the taxable base includes free units. For example, 2% of 50
                                ' × 20.00 gives 20.00.
                                _t1 = _rate_calculate * LP_DisPer / 100
                            End If
                        ElseIf vtaxonRate = 2 Then
                            If vtaxonfree = 0 Then
                                _justcalulcate = _ts * LP_Free
                            Else
                                _justcalulcate = _ts * (LP_Free + _t3)
                            End If
                            _t1 = 0
                        ElseIf vtaxonRate = 3 Then
                            If vtaxonfree = 0 Then
                                _justcalulcate = 100 / (100 + Val(rs_Tax.Fields("percent").Value)) * _ts * LP_Free
                            Else
                                _justcalulcate = 100 / (100 + Val(rs_Tax.Fields("percent").Value)) * _ts * (LP_Free + _t3)
                            End If
                            _t1 = 0
                        End If
                        ' With calculateon 2 the base stays as computed. Otherwise the tax from
                        ' the previous component in plan order is added, so that component taxes
                        ' tax.
                        If vCalculateOn = 2 Then
                            _justcalulcate = _justcalulcate  'rate ,free on free is not allowed
                        Else
                            _justcalulcate = _justcalulcate + _tpg_TAX 'all other situation 
                        End If
                        If _dhara <> 0 Then
                            _justcalulcate = _justcalulcate + _dhara * LP_Free
                        End If

                        If _t_DisPer > 0 Then
                            _t1 = _t1 - ((_t1 * _t_DisPer) / 100)
                        End If
                        _tpg_TAX = 0
                        _tpg_Rate_Free = _justcalulcate
                        _tpg_3 = _tpg_Rate_Free
                        ' A component with a negative percent contributes nothing.
                        If Val(rs_Tax.Fields("percent").Value) >= 0 Then
                            ' taxsur 2 makes the base the running tax of this line rather than the
                            ' amount. A 10% component after 50.00 of tax adds 5.00.
                            If rs_Tax.Fields("taxsur").Value = 2 Then
                                _tpg_3 = _tpg__Tax
                            End If
                            ' afterbefore 1 applies the percent after taking off the discount. For
                            ' base 1000, discount 20 and 5%, tax is 49.00 and the on-amount is
                            ' 980.00. Any other value applies it to the full base.
                            If rs_Tax.Fields("afterbefore").Value = 1 Then
                                ' A taxsur 3 component is subtracted from the running rate and
                                ' kept in _dl_d. It leaves _tpg_TAX at zero, so it adds nothing to
                                ' the tax columns.
                                If rs_Tax.Fields("taxsur").Value = 3 Then
                                    _a1 = _tpg__Tax - _a1 + (((_tpg_3 - _t1) * rs_Tax.Fields("percent").Value) / 100)
                                    _dl_d = _dl_d + (((_tpg_3 - _t1) * rs_Tax.Fields("percent").Value) / 100)
                                    _tpg_Rate_Free = _tpg_Rate_Free - (((_tpg_3 - _t1) * rs_Tax.Fields("percent").Value) / 100)
                                Else
                                    _tpg__Tax = _tpg__Tax - _a1 + ((_tpg_3 - _t1) * rs_Tax.Fields("percent").Value) / 100
                                    _tpg_TAX = _tpg_TAX + ((_tpg_3 - _t1) * rs_Tax.Fields("percent").Value) / 100
                                    _tpg_Rate_Free = _tpg_Rate_Free + ((_tpg_3 - _t1) * rs_Tax.Fields("percent").Value) / 100
                                    _tpg_1 = _tpg_3 - _t1
                                End If

                            Else
                                If rs_Tax.Fields("taxsur").Value = 3 Then
                                    _a1 = _tpg__Tax - _a1 + (((_tpg_3 - _t1) * rs_Tax.Fields("percent").Value) / 100)
                                    _dl_d = _dl_d + (((_tpg_3 - _t1) * rs_Tax.Fields("percent").Value) / 100)
                                    _tpg_Rate_Free = _tpg_Rate_Free - (((_tpg_3 - _t1) * rs_Tax.Fields("percent").Value) / 100)
                                Else
                                    _tpg__Tax = _tpg__Tax - _a1 + ((_tpg_3) * rs_Tax.Fields("percent").Value) / 100
                                    _tpg_TAX = _tpg_TAX + ((_tpg_3) * rs_Tax.Fields("percent").Value) / 100
                                    _tpg_Rate_Free = _tpg_Rate_Free + ((_tpg_3) * rs_Tax.Fields("percent").Value) / 100
                                    _tpg_1 = _tpg_3
                                End If
                            End If
                            If rs_Tax.Fields("taxsur").Value = 1 Then
                                _tpg_3 = _tpg_Rate_Free
                            ElseIf rs_Tax.Fields("taxsur").Value = 3 Then
                                _tpg_3 = _tpg_Rate_Free
                            End If
                            _party_temp = 0
                            J = 1
                            If rs_party.RecordCount > 0 Then
                                rs_party.MoveFirst()
                            End If
                            Do While Not rs_party.EOF
                                ' Components are matched to report columns by account name, not
                                ' code. Two tax accounts with the same pname would both receive
                                ' the amounts.
                                If rs_Tax.Fields("tx").Value = rs_party.Fields("pname").Value Then
                                    ' Each component's tax and on-amount is rounded to two
                                    ' decimals before it is added, so the column totals are sums
                                    ' of rounded figures.
                                    _party_Tax(J) = Val(_party_Tax(J)) + Format(Val(_tpg_TAX), "########0.00")
                                    _party_Net(J) = Val(_party_Net(J)) + Format(Val(_tpg_1), "########0.00")
                                    ' The line's total less discount is added once per matching
                                    ' component. A line with two components posting to the same
                                    ' account is counted twice in that account's Net Purchase.
                                    _party_Amt(J) = Val(_party_Amt(J)) + (rs_TaxPaid.Fields("total").Value - rs_TaxPaid.Fields("discountamount").Value)
                                    TotalTaxOnPurchase(J) = Val(TotalTaxOnPurchase(J)) + Format(Val(_tpg_TAX), "########0.00")
                                    TotalOnAmount(J) = Val(TotalOnAmount(J)) + Format(Val(_tpg_1), "########0.00")
                                    TotalNetPurchase(J) = Val(TotalNetPurchase(J)) + (rs_TaxPaid.Fields("total").Value - rs_TaxPaid.Fields("discountamount").Value)
                                End If
                                J = J + 1
                                rs_party.MoveNext()
                            Loop
                        End If
                        rs_Tax.MoveNext()
                    Loop
                    rs_TaxPaid.MoveNext()
                Loop
                NoOfPartyNetpurchase = ColNo
                K = 1
                SrNo = K
                ' Account k writes to columns 12 + 3(k-1) + 1 to + 3. For example, account 2 fills
                ' columns 16, 17 and 18.
                Do While SrNo < J
                    myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, NoOfPartyNetpurchase + K, Format(Val(_party_Amt(SrNo)), "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, NoOfPartyNetpurchase + K + 1, Format(Val(_party_Net(SrNo)), "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, NoOfPartyNetpurchase + K + 2, Format(Val(_party_Tax(SrNo)), "########0.00"))
                    _totaldp_TaxAmount = _totaldp_TaxAmount + Format(Val(_party_Tax(SrNo)), "########0.00")
                    _totaldp_OnAmount = _totaldp_OnAmount + Format(Val(_party_Net(SrNo)), "########0.00")
                    SrNo = SrNo + 1
                    K = K + 3
                Loop

                ' The last two columns hold this pack's on-amount and tax summed over all
                ' accounts. They are cleared below so the next pack starts from zero.
                myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, myform.MSHFlexGrid1.get_Cols - 2, Format(Val(_totaldp_OnAmount), "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(NoOfPack, myform.MSHFlexGrid1.get_Cols - 1, Format(Val(_totaldp_TaxAmount), "########0.00"))
                TotalNetPurchaseAmount = TotalNetPurchaseAmount + _totaldp_OnAmount
                TotalTaxAmount = TotalTaxAmount + _totaldp_TaxAmount
                _totaldp_OnAmount = 0
                _totaldp_TaxAmount = 0
                ' Rows starts at 5 and grows by one per printed pack. With m packs, the totals row
                ' at NoOfPack + 2 = m + 3 stays inside the grid.
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                NoOfPack = NoOfPack + 1
            End If
            rspack.MoveNext()
        Loop

        ' Only the fixed columns 1-12 of the totals row are highlighted. Row and col must be set
        ' before CellBackColor, which applies to the current cell.
        For ColNo = 1 To 12
            myform.MSHFlexGrid1.Row = NoOfPack + 2
            myform.MSHFlexGrid1.col = ColNo
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        Next ColNo
        myform.MSHFlexGrid1.set_TextMatrix(NoOfPack + 2, 1, "Total")
        myform.MSHFlexGrid1.set_TextMatrix(NoOfPack + 2, 2, Format(Val(TotalQty), "########0.0"))
        myform.MSHFlexGrid1.set_TextMatrix(NoOfPack + 2, 3, Format(Val(TotalFree), "########0.0"))
        myform.MSHFlexGrid1.set_TextMatrix(NoOfPack + 2, 4, Format(Val(TotalRepl), "########0.0"))
        myform.MSHFlexGrid1.set_TextMatrix(NoOfPack + 2, 5, Format(Val(TotalAmount), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(NoOfPack + 2, 6, Format(Val(TotalDis), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(NoOfPack + 2, 7, Format(Val(TotalNetAmount), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(NoOfPack + 2, 8, Format(Val(TotalFreeValue), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(NoOfPack + 2, 9, Format(Val(TotalDrQty), "########0.0"))
        myform.MSHFlexGrid1.set_TextMatrix(NoOfPack + 2, 10, Format(Val(TotalDrAmount), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(NoOfPack + 2, 11, Format(Val(TotalNetQty), "########0.0"))
        myform.MSHFlexGrid1.set_TextMatrix(NoOfPack + 2, 12, Format(Val(TotalNetValue), "########0.00"))

        If rs_party.RecordCount > 0 Then
            rs_party.MoveFirst()
        End If
        K = 1
        SrNo = 1
        Do While Not rs_party.EOF
            ' The totals row repeats the per-pack account layout, using the same pcode order and
            ' column offsets.
            myform.MSHFlexGrid1.set_TextMatrix(NoOfPack + 2, NoOfPartyNetpurchase + K, Format(Val(TotalNetPurchase(SrNo)), "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(NoOfPack + 2, NoOfPartyNetpurchase + K + 1, Format(Val(TotalOnAmount(SrNo)), "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(NoOfPack + 2, NoOfPartyNetpurchase + K + 2, Format(Val(TotalTaxOnPurchase(SrNo)), "########0.00"))
            rs_party.MoveNext()
            K = K + 3
            SrNo = SrNo + 1
        Loop
        myform.MSHFlexGrid1.set_TextMatrix(NoOfPack + 2, myform.MSHFlexGrid1.get_Cols - 2, Format(Val(TotalNetPurchaseAmount), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(NoOfPack + 2, myform.MSHFlexGrid1.get_Cols - 1, Format(Val(TotalTaxAmount), "########0.00"))
        ' Two more rows are added so the row at NoOfPack + 4 exists before it is written.
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 2
        myform.MSHFlexGrid1.set_TextMatrix(NoOfPack + 4, 1, "Total (Less Dr. Amount)")
        ' Total net amount less total debit amount is written under the D. Amt. column. For
        ' example, 950.00 - 120.00 = 830.00.
        myform.MSHFlexGrid1.set_TextMatrix(NoOfPack + 4, 10, Format(Val(TotalNetAmount) - Val(TotalDrAmount), "########0.00"))
        ' Only the first 200 characters of the report title go to the user log.
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        pmsCloseProcess(ProcessN)
        If cn.State = 1 Then cn.Close()
    End Sub
End Class
