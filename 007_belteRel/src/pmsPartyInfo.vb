Imports System.Data.OleDb
Imports System.ComponentModel

Public Class pmsPartyInfo
    Dim Gconstr As String
    Dim GretValue As Double
    Dim Gacc As Long
    Dim Gcdtt As Date
    Dim GpendingPara As Dictionary(Of String, Object)

    Public bgwReturnBalance As New BackgroundWorker

    Sub New()
        ' bgwReturnBalance is not declared WithEvents, so the handlers are attached here. Each
        ' instance owns its own worker.
        AddHandler bgwReturnBalance.DoWork, AddressOf bgwReturnBalance_DoWork
        AddHandler bgwReturnBalance.RunWorkerCompleted, AddressOf bgwReturnBalance_RunWorkerCompleted
    End Sub

    Private Sub bgwReturnBalance_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' The keys must match those added in ReturnBalanceBGW. This runs on a worker thread, so it
        ' must not touch StatusLabel. The Object values are converted late bound to
        ' ReturnBalance's parameter types.
        Dim para As Dictionary(Of String, Object) = e.Argument
        Try
            Dim returnValue As Double
            returnValue = ReturnBalance(para.Item("acc"), para.Item("cdtt"), para.Item("conStr"), para.Item("showsale"), para.Item("showtout"))
            e.Result = returnValue
        Catch ex As Exception

        End Try

    End Sub

    Private Sub bgwReturnBalance_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If GpendingPara IsNot Nothing Then
            Dim nextPara As Dictionary(Of String, Object) = GpendingPara
            GpendingPara = Nothing
            bgwReturnBalance.RunWorkerAsync(nextPara)
            Return
        End If
        Dim Strl As String = "0.00"
        ' If DoWork caught an exception, e.Result is Nothing and CDbl gives 0, so a failed fetch
        ' shows as a nil balance.
        Dim val As Double = CDbl(e.Result)
        ' Zero falls into the Cr. branch, so a nil balance shows "0.00 Cr.". Negatives are
        ' flipped, e.g. -150.5 shows "150.50 Cr.".
        If val > 0 Then
            Strl = Format(val, "0.00") + " Dr."
        ElseIf val <= 0 Then
            Strl = Format(val * -1, "0.00") + " Cr."
        End If

        StatusLabel.Caption = ""
        ' This compares the signed balance, so a Cr. balance never exceeds a non-negative limit.
        ' With creditLimit left at its default of 0, every Dr. balance is flagged.
        If val > creditLimit Then
            StatusLabel.Caption = Strl & "  LIMIT EXCEED"
        Else
            StatusLabel.Caption = Strl
        End If
        ' retBalance is set only here, so reading it before the fetch completes gives the previous
        ' text.
        retBalance = Strl
    End Sub

    Public Sub ReturnBalanceBGW(ByRef acc As Long, ByRef cdtt As Date, ByVal conStr As String, ByVal lbl As Object, Optional showsale As Integer = 1, Optional showtout As Integer = 1)
        ' StatusLabel is late bound, so whatever is passed must expose a settable Caption.
        ' RunWorkerCompleted writes to it and runs on the calling thread when ReturnBalanceBGW is
        ' called from a UI thread.
        StatusLabel = lbl
        StatusLabel.Caption = "Fetching.."
        Dim para As New Dictionary(Of String, Object)
        para.Add("acc", acc)
        para.Add("cdtt", cdtt)
        para.Add("conStr", conStr)
        para.Add("showsale", showsale)
        para.Add("showtout", showtout)
        ' While a fetch is running, the newest request is held and started when that fetch
        ' completes; the running fetch's result is then not written to the label.
        If Not bgwReturnBalance.IsBusy Then
            bgwReturnBalance.RunWorkerAsync(para)
        Else
            GpendingPara = para
        End If

    End Sub

    Public Property retBalance As String

    Public Property creditLimit As Double

    Public StatusLabel As New Object

    Function ReturnBalance(ByVal acc As Long, ByVal cdtt As Date, ByVal constr As String, Optional showsale As Integer = 1, Optional showtout As Integer = 1)
        ' With On Error Resume Next, a failing query or read does not stop the calculation. The
        ' total it should have filled keeps its earlier value, normally 0, and the final sum still
        ' goes ahead.
        On Error Resume Next
        Dim cpycmd = New OleDbCommand()
        Dim cn As New OleDbConnection
        Dim sqlStr As String = ""
        Dim accType As Integer
        Dim dtt, mdtt As Date
        Dim balance As Double = 0
        Dim sale As Double
        Dim mfromtot As Double
        Dim mtotot As Double
        Dim prevBalance As Double = 0
        Dim payment, tpayment, creditTot, debitTot, transferOut As Double
        Dim transferInam, otherAdjAmount, otherSaleAdjAmount, transferOutam As Double
        Dim vfromtot, vtotot, jfrmtot, jtotot, ffrmtot, ftotot, mjfrmtot, mjtotot As Double
        Dim dt As New DataTable, dts As New DataTable
        Dim cpyda As New OleDbDataAdapter()
        sale = 0
        Dim opening As Double
        opening = 0
        prevBalance = 0
        cn.ConnectionString = constr
        cn.Open()
        cpyda = New OleDbDataAdapter("select accounttype,dropening,cropening from party where pcode =" & acc, cn)
        cpyda.Fill(dt)
        cpyda = New OleDbDataAdapter("select yearfrom from company", cn)
        cpyda.Fill(dts)
        If dt.Rows.Count = 0 Then
            cn.Close()
            ' With no party row, the function's own value comes back untouched. ReturnBalance has
            ' no declared type, so this is Nothing, which the completed handler turns into 0.
            Return ReturnBalance
        End If
        accType = dt.Rows(0).Item("accounttype")
        ' The range ends the day before cdtt, so the result is the balance at the start of that
        ' day. BETWEEN includes both ends: for cdtt 15/06, entries from yearfrom through 14/06
        ' count.
        mdtt = cdtt.AddDays(-1)
        dtt = dts.Rows(0).Item("yearfrom")
        ' The opening is one signed figure: dropening 0 and cropening 250 give -250, a Cr.
        ' opening.
        opening = Val(dt.Rows(0).Item("dropening").ToString) - Val(dt.Rows(0).Item("cropening").ToString)
        ' For acc 4 only, the stock-opening valuation, (quantity + quantityfree) * purchaserate
        ' summed over all rows, is added to the opening.
        If acc = 4 Then
            Dim rdetgetprevbalances16 As OleDbDataReader
            sqlStr = "select sum((quantity+quantityfree) * purchaserate) as ss2 from prodstockopening"
            rdetgetprevbalances16 = dmReturnDataReader(rdetgetprevbalances16, cn, sqlStr)
            If rdetgetprevbalances16.HasRows Then
                rdetgetprevbalances16.Read()
                opening = opening + Format(Val(rdetgetprevbalances16.Item("ss2").ToString), "#########0.00")
            End If
        End If
        ' When the financial year starts on or after cdtt there is nothing to add, so only the
        ' opening is returned, including the acc 4 stock value.
        If dtt >= cdtt Then
            balance = opening
            ReturnBalance = balance
            cn.Close()
            Return ReturnBalance
        End If
        ' Only accounttype 1 and 2 read the party's own sale, transfer, purchase, credit and debit
        ' totals. For other types those totals stay 0.
        If dt.Rows(0).Item("accounttype") = 1 Or dt.Rows(0).Item("accounttype") = 2 Then
            Dim rdget2 As OleDbDataReader
            Dim rdget3 As OleDbDataReader
            Dim rdget4 As OleDbDataReader
            Dim rdget5 As OleDbDataReader
            Dim rdget12 As OleDbDataReader
            Dim rdget13 As OleDbDataReader

            ' With showsale not 1, a zero-valued query still fills rdget2, so the read below needs
            ' no branch. Sales then add nothing whether or not that query returns a row.
            If showsale = 1 Then
                ' The # literals are rebuilt by position from the text of dtt and mdtt, which
                ' assumes that text reads dd/MM/yyyy. Access reads # literals month first, so
                ' 05/04/2024 becomes #04-05-2024#. Under a month-first culture the day and month
                ' would trade places. Only the first ten characters are used, so any time of day
                ' is dropped.
                sqlStr = "select sum(sale.gross) as billtot from sale where invdate between #" + Mid(dtt, 4, 2) & "-" & Mid(dtt, 1, 2) & "-" & Mid(dtt, 7, 4) + "# and #" + Mid(mdtt, 4, 2) & "-" & Mid(mdtt, 1, 2) & "-" & Mid(mdtt, 7, 4) + "# and pcode = " + LTrim(Str(acc))
                rdget2 = dmReturnDataReader(rdget2, cn, sqlStr)
            Else
                sqlStr = "select 0 as billtot from sale where invno='0' and pcode = " + LTrim(Str(acc))
                rdget2 = dmReturnDataReader(rdget2, cn, sqlStr)
            End If
            ' Same as showsale, for transfers out.
            If showtout = 1 Then
                sqlStr = "select sum(transferout.gross) as billtot from transferout where invdate between #" + Mid(dtt, 4, 2) & "-" & Mid(dtt, 1, 2) & "-" & Mid(dtt, 7, 4) + "# and #" + Mid(mdtt, 4, 2) & "-" & Mid(mdtt, 1, 2) & "-" & Mid(mdtt, 7, 4) + "# and postinginaccount = true and pcode = " + LTrim(Str(acc))
                rdget3 = dmReturnDataReader(rdget3, cn, sqlStr)
            Else
                sqlStr = "select 0 as billtot from transferout where invno='0'  and postinginaccount = true and pcode = " + LTrim(Str(acc))
                rdget3 = dmReturnDataReader(rdget3, cn, sqlStr)
            End If

            sqlStr = "select sum(purchase.invamt) as purtot from purchase where sdate between #" + Mid(dtt, 4, 2) & "-" & Mid(dtt, 1, 2) & "-" & Mid(dtt, 7, 4) + "# and #" + Mid(mdtt, 4, 2) & "-" & Mid(mdtt, 1, 2) & "-" & Mid(mdtt, 7, 4) + "# and pcode = " + LTrim(Str(acc))
            rdget4 = dmReturnDataReader(rdget4, cn, sqlStr)
            sqlStr = "select sum(transferin.invamt) as purtot from transferin where sdate between #" + Mid(dtt, 4, 2) & "-" & Mid(dtt, 1, 2) & "-" & Mid(dtt, 7, 4) + "# and #" + Mid(mdtt, 4, 2) & "-" & Mid(mdtt, 1, 2) & "-" & Mid(mdtt, 7, 4) + "# and postinginaccount = true and pcode = " + LTrim(Str(acc))
            rdget5 = dmReturnDataReader(rdget5, cn, sqlStr)
            sqlStr = "select sum(credit.gross) as purtot from credit where creditdate between #" + Mid(dtt, 4, 2) & "-" & Mid(dtt, 1, 2) & "-" & Mid(dtt, 7, 4) + "# and #" + Mid(mdtt, 4, 2) & "-" & Mid(mdtt, 1, 2) & "-" & Mid(mdtt, 7, 4) + "# and pcode = " + LTrim(Str(acc)) + " and postinginaccount = true"
            rdget12 = dmReturnDataReader(rdget12, cn, sqlStr)
            sqlStr = "select sum(debit.gross) as purtot from debit where creditdate between #" + Mid(dtt, 4, 2) & "-" & Mid(dtt, 1, 2) & "-" & Mid(dtt, 7, 4) + "# and #" + Mid(mdtt, 4, 2) & "-" & Mid(mdtt, 1, 2) & "-" & Mid(mdtt, 7, 4) + "# and postinginaccount = true and pcode = " + LTrim(Str(acc))
            rdget13 = dmReturnDataReader(rdget13, cn, sqlStr)

            sale = 0
            ' A SUM without GROUP BY returns one row even when nothing matches, so HasRows holds
            ' whenever the query ran. An empty sum arrives as a null.
            If rdget2.HasRows Then
                rdget2.Read()
                ' Format rounds to two places and the text is converted back to Double on
                ' assignment, e.g. 1234.567 becomes 1234.57. Each total is rounded before the
                ' final sum.
                sale = Format(Val(rdget2.Item("billtot").ToString), "#########0.00")
            End If

            creditTot = 0
            If rdget12.HasRows Then
                rdget12.Read()
                creditTot = Format(Val(rdget12.Item("purtot").ToString), "#########0.00")
            End If
            debitTot = 0
            If rdget13.HasRows Then
                rdget13.Read()
                debitTot = Format(Val(rdget13.Item("purtot").ToString), "#########0.00")
            End If
            transferOut = 0
            If rdget3.HasRows Then
                rdget3.Read()
                transferOut = Format(Val(rdget3.Item("billtot").ToString), "#########0.00")
            End If
            payment = 0
            If rdget4.HasRows Then
                rdget4.Read()
                payment = Format(Val(rdget4.Item("purtot").ToString), "#########0.00")
            End If
            tpayment = 0
            If rdget5.HasRows Then
                rdget5.Read()
                tpayment = Format(Val(rdget5.Item("purtot").ToString), "#########0.00")
            End If

        End If
        Dim puractot As Double = 0
        Dim saleactot As Double = 0
        ' The acc 2, 6, 7 and 3 queries have no pcode filter, so they total across all parties in
        ' the period.
        If acc = 2 Then
            Dim rdget6 As OleDbDataReader
            Dim rdget11 As OleDbDataReader
            sqlStr = "select sum(purchase.total+purchase.exciseamt+purchase.kotamt-purchase.proddis) as puractot from purchase where sdate between #" + Mid(dtt, 4, 2) & "-" & Mid(dtt, 1, 2) & "-" & Mid(dtt, 7, 4) + "# and #" + Mid(mdtt, 4, 2) & "-" & Mid(mdtt, 1, 2) & "-" & Mid(mdtt, 7, 4) + "#"
            rdget6 = dmReturnDataReader(rdget6, cn, sqlStr)
            If rdget6.HasRows Then
                rdget6.Read()
                puractot = Format(Val(rdget6.Item("puractot").ToString), "#########0.00")
            End If
            sqlStr = "select sum(transferin.total+transferin.exciseamt+transferin.kotamt-transferin.proddis) as puractot from transferin where sdate between #" + Mid(dtt, 4, 2) & "-" & Mid(dtt, 1, 2) & "-" & Mid(dtt, 7, 4) + "# and #" + Mid(mdtt, 4, 2) & "-" & Mid(mdtt, 1, 2) & "-" & Mid(mdtt, 7, 4) + "# and postinginaccount = true "
            rdget11 = dmReturnDataReader(rdget11, cn, sqlStr)
            If rdget11.HasRows Then
                rdget11.Read()
                transferInam = Format(Val(rdget11.Item("puractot").ToString), "#########0.00")
            End If
        ElseIf acc = 6 Then
            Dim rdgetadjTot1 As OleDbDataReader
            'current bill amt not udjusted if bill adjusted with discount
            sqlStr = "select sum(debit.amount-debit.lessdiscount) as puractot from debit where creditdate between #" & Mid(dtt, 4, 2) & "-" & Mid(dtt, 1, 2) & "-" & Mid(dtt, 7, 4) & "# and #" & Mid(mdtt, 4, 2) & "-" & Mid(mdtt, 1, 2) & "-" & Mid(mdtt, 7, 4) & "# and postinginaccount = true "
            rdgetadjTot1 = dmReturnDataReader(rdgetadjTot1, cn, sqlStr)
            If rdgetadjTot1.HasRows Then
                rdgetadjTot1.Read()
                otherAdjAmount = Format(Val(rdgetadjTot1.Item("puractot").ToString), "#########0.00")
            End If

            rdgetadjTot1 = Nothing
            ' When this read returns, it is added to the debit-note figure taken above. The value is
            ' made non-negative: -250 and 250 both give 250.
            sqlStr = "select sum(purchase.otheradj) as puractot from purchase where sdate between #" & Mid(dtt, 4, 2) & "-" & Mid(dtt, 1, 2) & "-" & Mid(dtt, 7, 4) & "# and #" & Mid(mdtt, 4, 2) & "-" & Mid(mdtt, 1, 2) & "-" & Mid(mdtt, 7, 4) & "# "
            rdgetadjTot1 = dmReturnDataReader(rdgetadjTot1, cn, sqlStr)
            If rdgetadjTot1.HasRows AndAlso rdgetadjTot1.Read() AndAlso Not IsDBNull(rdgetadjTot1.Item("puractot")) Then
                If Val(rdgetadjTot1.Item("puractot").ToString) > 0 Then
                    otherAdjAmount = otherAdjAmount + Format(Val(rdgetadjTot1.Item("puractot").ToString), "#########0.00")
                Else

                    otherAdjAmount = otherAdjAmount + Format(Val(rdgetadjTot1.Item("puractot").ToString) * -1, "#########0.00")
                End If

            End If

        ElseIf acc = 7 Then
            Dim rdget22 As OleDbDataReader
            sqlStr = "select sum(credit.amount - credit.lessdiscount) as saleactot from credit where creditdate between #" & Mid(dtt, 4, 2) & "-" & Mid(dtt, 1, 2) & "-" & Mid(dtt, 7, 4) & "# and #" & Mid(mdtt, 4, 2) & "-" & Mid(mdtt, 1, 2) & "-" & Mid(mdtt, 7, 4) & "# and postinginaccount = true"
            rdget22 = dmReturnDataReader(rdget22, cn, sqlStr)
            If rdget22.HasRows Then
                rdget22.Read()
                otherSaleAdjAmount = Format(Val(rdget22.Item("saleactot").ToString), "#########0.00")
            End If

        ElseIf acc = 3 Then
            Dim rdget21 As OleDbDataReader
            Dim rdget118 As OleDbDataReader

            ' With showsale 0 the query yields 0 per row, so sales add nothing to saleactot.
            If showsale = 0 Then
                sqlStr = "select 0 as saleactot from sale where invdate between #" & Mid(dtt, 4, 2) & "-" & Mid(dtt, 1, 2) & "-" & Mid(dtt, 7, 4) & "# and #" & Mid(mdtt, 4, 2) & "-" & Mid(mdtt, 1, 2) & "-" & Mid(mdtt, 7, 4) & "#"
                rdget21 = dmReturnDataReader(rdget21, cn, sqlStr)
            Else
                sqlStr = "select sum(sale.total-sale.prodwisediscount) as saleactot from sale where invdate between #" & Mid(dtt, 4, 2) & "-" & Mid(dtt, 1, 2) & "-" & Mid(dtt, 7, 4) & "# and #" & Mid(mdtt, 4, 2) & "-" & Mid(mdtt, 1, 2) & "-" & Mid(mdtt, 7, 4) & "#"
                rdget21 = dmReturnDataReader(rdget21, cn, sqlStr)
            End If

            If rdget21.HasRows Then
                rdget21.Read()
                saleactot = Format(Val(rdget21.Item("saleactot").ToString), "#########0.00")
            End If
            'New 18 apr 2019 add transfer out
            If showtout = 0 Then
                sqlStr = "select 0 as saleactot from transferout where invdate between #" & Mid(dtt, 4, 2) & "-" & Mid(dtt, 1, 2) & "-" & Mid(dtt, 7, 4) & "# and #" & Mid(mdtt, 4, 2) & "-" & Mid(mdtt, 1, 2) & "-" & Mid(mdtt, 7, 4) & "# and postinginaccount = true "
                rdget118 = dmReturnDataReader(rdget118, cn, sqlStr)
            Else
                sqlStr = "select sum(transferout.total-prodwisediscount) as saleactot from transferout where invdate between #" & Mid(dtt, 4, 2) & "-" & Mid(dtt, 1, 2) & "-" & Mid(dtt, 7, 4) & "# and #" & Mid(mdtt, 4, 2) & "-" & Mid(mdtt, 1, 2) & "-" & Mid(mdtt, 7, 4) & "# and postinginaccount = true "
                rdget118 = dmReturnDataReader(rdget118, cn, sqlStr)
            End If

            If rdget118.HasRows Then
                rdget118.Read()
                transferOutam = Format(Val(rdget118.Item("saleactot").ToString), "#########0.00")
            End If
        End If

        Dim rdget8 As OleDbDataReader
        Dim rdget9 As OleDbDataReader
        Dim rdget10 As OleDbDataReader
        'get other payment rcpt through moneydetail
        sqlStr = "select sum(moneydetail.cramount) as mfromtot from moneydetail left join [money] on moneydetail.mno = [money].mno where ([money].mdate between #" + Mid(dtt, 4, 2) & "-" & Mid(dtt, 1, 2) & "-" & Mid(dtt, 7, 4) + "# and #" + Mid(mdtt, 4, 2) & "-" & Mid(mdtt, 1, 2) & "-" & Mid(mdtt, 7, 4) + "#) and moneydetail.pcode = " + LTrim(Str(acc))
        rdget8 = dmReturnDataReader(rdget8, cn, sqlStr)

        'get other payment rcpt through moneydetail
        sqlStr = "select sum(moneydetail.dramount) as mtotot from moneydetail left join [money] on moneydetail.mno = [money].mno  where ([money].mdate between #" + Mid(dtt, 4, 2) & "-" & Mid(dtt, 1, 2) & "-" & Mid(dtt, 7, 4) + "# and #" + Mid(mdtt, 4, 2) & "-" & Mid(mdtt, 1, 2) & "-" & Mid(mdtt, 7, 4) + "#) and moneydetail.pcode = " + LTrim(Str(acc))
        rdget9 = dmReturnDataReader(rdget9, cn, sqlStr)

        'get other payment rcpt through voucher detail
        sqlStr = "select sum(voucherdetail.cramount) as vfromtot from voucherdetail left join voucher on voucherdetail.mno = voucher.mno where (voucher.mdate between #" + Mid(dtt, 4, 2) & "-" & Mid(dtt, 1, 2) & "-" & Mid(dtt, 7, 4) + "# and #" + Mid(mdtt, 4, 2) & "-" & Mid(mdtt, 1, 2) & "-" & Mid(mdtt, 7, 4) + "#) and voucherdetail.pcode = " + LTrim(Str(acc))
        rdget10 = dmReturnDataReader(rdget10, cn, sqlStr)
        Dim rdget17 As OleDbDataReader
        Dim rdget18 As OleDbDataReader
        sqlStr = "select sum(voucherdetail.dramount) as vtotot from voucherdetail left join voucher on voucherdetail.mno = voucher.mno where (voucher.mdate between #" + Mid(dtt, 4, 2) & "-" & Mid(dtt, 1, 2) & "-" & Mid(dtt, 7, 4) + "# and #" + Mid(mdtt, 4, 2) & "-" & Mid(mdtt, 1, 2) & "-" & Mid(mdtt, 7, 4) + "#) and voucherdetail.pcode = " + LTrim(Str(acc))
        rdget17 = dmReturnDataReader(rdget17, cn, sqlStr)
        sqlStr = "select sum(journaldetail.cramount) as vfromtot from journaldetail left join journal on journaldetail.mno = journal.mno where (journal.mdate between #" + Mid(dtt, 4, 2) & "-" & Mid(dtt, 1, 2) & "-" & Mid(dtt, 7, 4) + "# and #" + Mid(mdtt, 4, 2) & "-" & Mid(mdtt, 1, 2) & "-" & Mid(mdtt, 7, 4) + "#) and journaldetail.pcode = " + LTrim(Str(acc))
        rdget18 = dmReturnDataReader(rdget18, cn, sqlStr)
        Dim rdget19 As OleDbDataReader
        sqlStr = "select sum(journaldetail.dramount) as vtotot from journaldetail left join journal on journaldetail.mno = journal.mno where (journal.mdate between #" + Mid(dtt, 4, 2) & "-" & Mid(dtt, 1, 2) & "-" & Mid(dtt, 7, 4) + "# and #" + Mid(mdtt, 4, 2) & "-" & Mid(mdtt, 1, 2) & "-" & Mid(mdtt, 7, 4) + "#) and journaldetail.pcode = " + LTrim(Str(acc))
        rdget19 = dmReturnDataReader(rdget19, cn, sqlStr)
        Dim rdget23 As OleDbDataReader
        Dim rdget24 As OleDbDataReader
        ' footerdetail carries its own mdate, so no join is needed.
        sqlStr = "select sum(footerdetail.cramount) as vfromtot from footerdetail where (mdate between #" + Mid(dtt, 4, 2) & "-" & Mid(dtt, 1, 2) & "-" & Mid(dtt, 7, 4) + "# and #" + Mid(mdtt, 4, 2) & "-" & Mid(mdtt, 1, 2) & "-" & Mid(mdtt, 7, 4) + "#) and footerdetail.pcode = " + LTrim(Str(acc))
        rdget23 = dmReturnDataReader(rdget23, cn, sqlStr)
        sqlStr = "select sum(footerdetail.dramount) as vtotot from footerdetail where (mdate between #" + Mid(dtt, 4, 2) & "-" & Mid(dtt, 1, 2) & "-" & Mid(dtt, 7, 4) + "# and #" + Mid(mdtt, 4, 2) & "-" & Mid(mdtt, 1, 2) & "-" & Mid(mdtt, 7, 4) + "#) and footerdetail.pcode = " + LTrim(Str(acc))
        rdget24 = dmReturnDataReader(rdget24, cn, sqlStr)
        Dim rdget25 As OleDbDataReader
        Dim rdget26 As OleDbDataReader
        sqlStr = "select sum(mjournaldetail.cramount) as vfromtot from mjournaldetail left join mjournal on mjournaldetail.mno = mjournal.mno where (mjournal.mdate between #" + Mid(dtt, 4, 2) & "-" & Mid(dtt, 1, 2) & "-" & Mid(dtt, 7, 4) + "# and #" + Mid(mdtt, 4, 2) & "-" & Mid(mdtt, 1, 2) & "-" & Mid(mdtt, 7, 4) + "#) and mjournaldetail.pcode = " + LTrim(Str(acc))
        rdget25 = dmReturnDataReader(rdget25, cn, sqlStr)
        sqlStr = "select sum(mjournaldetail.dramount) as vtotot from mjournaldetail left join mjournal on mjournaldetail.mno = mjournal.mno where (mjournal.mdate between #" + Mid(dtt, 4, 2) & "-" & Mid(dtt, 1, 2) & "-" & Mid(dtt, 7, 4) + "# and #" + Mid(mdtt, 4, 2) & "-" & Mid(mdtt, 1, 2) & "-" & Mid(mdtt, 7, 4) + "#) and mjournaldetail.pcode = " + LTrim(Str(acc))
        rdget26 = dmReturnDataReader(rdget26, cn, sqlStr)

        mfromtot = 0
        If rdget8.HasRows Then
            rdget8.Read()
            mfromtot = Format(Val(rdget8.Item("mfromtot").ToString), "#########0.00")
        End If
        vfromtot = 0
        If rdget10.HasRows Then
            rdget10.Read()
            vfromtot = Format(Val(rdget10.Item("vfromtot").ToString), "#########0.00")
        End If
        mtotot = 0
        If rdget9.HasRows Then
            rdget9.Read()
            mtotot = Format(Val(rdget9.Item("mtotot").ToString), "#########0.00")
        End If
        vtotot = 0
        If rdget17.HasRows Then
            rdget17.Read()
            vtotot = Format(Val(rdget17.Item("vtotot").ToString), "#########0.00")
        End If
        jfrmtot = 0
        If rdget18.HasRows Then
            rdget18.Read()
            jfrmtot = Format(Val(rdget18.Item("vfromtot").ToString), "#########0.00")
        End If
        jtotot = 0
        If rdget19.HasRows Then
            rdget19.Read()
            jtotot = Format(Val(rdget19.Item("vtotot").ToString), "#########0.00")
        End If
        ffrmtot = 0
        If rdget23.HasRows Then
            rdget23.Read()
            ffrmtot = Format(Val(rdget23.Item("vfromtot").ToString), "#########0.00")
        End If
        ftotot = 0
        If rdget24.HasRows Then
            rdget24.Read()
            ftotot = Format(Val(rdget24.Item("vtotot").ToString), "##########0.00")
        End If
        mjfrmtot = 0
        If rdget25.HasRows Then
            rdget25.Read()
            mjfrmtot = Format(Val(rdget25.Item("vfromtot").ToString), "#########0.00")
        End If
        mjtotot = 0
        If rdget26.HasRows Then
            rdget26.Read()
            mjtotot = Format(Val(rdget26.Item("vtotot").ToString), "##########0.00")
        End If

        ' Debit-side totals add and credit-side totals subtract, so a positive result is a Dr.
        ' balance. Example: opening 1000, sales 500 and moneydetail cramount 300 give 1000 + 500 -
        ' 300 = 1200, shown as "1200.00 Dr.". Totals from branches that did not run for this party
        ' stay 0.
        balance = Val(mtotot) + Val(vtotot) + Val(jtotot) + Val(ftotot) + Val(mjtotot) + Val(sale) + Val(transferOut) + Val(opening) + Val(debitTot) + Val(puractot) + Val(transferInam) + Val(otherSaleAdjAmount) _
            - (Val(mfromtot) + Val(vfromtot) + Val(jfrmtot) + Val(ffrmtot) + Val(mjfrmtot) + Val(payment) + Val(tpayment) + Val(transferOutam) + Val(saleactot) + Val(creditTot) + Val(otherAdjAmount))
        ReturnBalance = balance
        cn.Close()
        Return ReturnBalance

    End Function

    ''' <summary>
    ''' The dataRdr argument is passed ByVal and only overwritten; callers use the returned reader.
    ''' Readers are left open on the shared connection.
    ''' </summary>
    Public Function dmReturnDataReader(ByVal dataRdr As OleDbDataReader, ByVal lCon As OleDbConnection, ByVal sqlQuery As String) As OleDbDataReader
        Dim db_cmd As New OleDbCommand(sqlQuery, lCon)
        dataRdr = db_cmd.ExecuteReader()
        Return dataRdr
    End Function

    ''' <summary>
    ''' This computes the same balance from DataTables on a connection the caller supplies. It has
    ''' no showsale or showtout switches, so sales and transfers out always count. It returns 0 when
    ''' the party row is missing.
    ''' </summary>
    Function ReturnBalance_G04122017(ByRef acc As Long, ByRef cdtt As Date, ByVal Condr As OleDbConnection) As Double
        On Error Resume Next
        Dim Adata As New OleDbDataAdapter()
        Dim dt As New DataTable
        Dim dt9 As New DataTable
        Dim dt10 As New DataTable, dt11 As New DataTable
        Dim dt17 As New DataTable, dt18 As New DataTable
        Dim dt19 As New DataTable, dt20 As New DataTable
        Dim dt21 As New DataTable, dt22 As New DataTable
        Dim dt23 As New DataTable, dt24 As New DataTable
        Dim dt26 As New DataTable, dt25 As New DataTable
        Dim dt8 As New DataTable, dt12 As New DataTable
        Dim dt13 As New DataTable
        Dim dt14 As New DataTable, dt15 As New DataTable
        Dim accType As String
        Dim prevBalance As Double = 0.0
        Dim dtt, dts As Date
        Dim sqlStr2 As String, sqlstr3 As String, sqlstr4 As String, sqlstr5 As String
        Dim mfromtot As Double = 0, mtotot As Double = 0
        Dim vfromtot As Double
        Dim vtotot As Double, jfrmtot As Double, jtotot As Double, ffrmtot As Double
        Dim ftotot As Double, mjfrmtot As Double, mjtotot As Double
        Dim constr As String
        Dim balanc As Double = 0.0, balanc1 As Double, balanc7 As Double = 0.0, balanc2 As Double
        Dim balanc3 As Double, balanc4 As Double, balanc5 As Double, balanc6 As Double
        Dim balanc8 As Double = 0.0, balanc11 As Double = 0.0, balanc9 As Double, balanc10 As Double
        Dim balanc12 As Double = 0.0, balanc14 As Double, balanc16 As Double, balanc17 As Double
        Dim balanc13 As Double = 0.0, balanc19 As Double, balanc21 As Double, balanc22 As Double
        Dim accno As String
        dt = New DataTable
        Dim objRow As OleDbDataReader
        Dim noOfRows As Long = 0
        Adata = New OleDbDataAdapter("select * from Party where pcode = " & acc.ToString, Condr)
        Adata.Fill(dt) 'retrieve all rows from table into 'dt' datatable
        Adata.Dispose()
        noOfRows = dt.Rows.Count
        If noOfRows = 0 Then
            Exit Function
        End If
        accType = dt.Rows(0).Item("accounttype")
        ' Here dtt is the end date (cdtt minus one day) and dts is the year start, the reverse of
        ' the names in ReturnBalance.
        dtt = Date.FromOADate(cdtt.ToOADate - 1)
        Dim sqlstr7 As String = "select yearfrom from company"
        ' as_GetValue opens Condr if it is closed and leaves it open. A failed query returns
        ' Nothing.
        dts = as_GetValue(sqlstr7, Condr)
        ' Dates go into the # literals year first, e.g. 2024/06/14.
        Dim mDtts As String = Format(dts, "yyyy/MM/dd").ToString
        Dim mDttf As String = Format(dtt, "yyyy/MM/dd").ToString
        balanc = dt.Rows(0).Item("dropening") - dt.Rows(0).Item("cropening")
        If acc = 4 Then
            Dim sqlstr10 As String = "select sum((quantity+quantityfree) *purchaserate) as ss2 from prodstockopening "
            dt10.Clear()
            Adata = New OleDbDataAdapter(sqlstr10, Condr)
            Adata.Fill(dt10)
            Adata.Dispose()
            ' IsNumeric keeps a null sum from being added to the opening.
            If IsNumeric(dt10.Rows(0).Item("ss2")) Then
                balanc = balanc + Format(dt10.Rows(0).Item("ss2"), "#########0.00")
            End If
        End If
        If dts >= cdtt Then
            balanc13 = balanc
            Return balanc13
        End If

        If dt.Rows(0).Item("accounttype") = 1 Or dt.Rows(0).Item("accounttype") = 2 Then
            sqlStr2 = "select sum(sale.gross) as billtot from sale where invdate between #" & mDtts & "# and #" & mDttf & "# and pcode = " & acc
            Adata = New OleDbDataAdapter(sqlStr2, Condr)
            Adata.Fill(dt8)
            Adata.Dispose()

            sqlstr3 = "select sum(transferout.gross) as billtot from transferout where invdate between #" & mDtts & "# and #" & mDttf & "# and postinginaccount = 1 and pcode = " & LTrim(Str(acc))
            Adata = New OleDbDataAdapter(sqlstr3, Condr)
            Adata.Fill(dt9)
            Adata.Dispose()

            sqlstr4 = "select sum(purchase.invamt) as purtot from purchase where sdate between #" & mDtts & "# and #" & mDttf & "# and pcode = " & LTrim(Str(acc))
            Adata = New OleDbDataAdapter(sqlstr4, Condr)
            Adata.Fill(dt11)
            Adata.Dispose()

            sqlstr5 = "select sum(transferin.invamt) as purtot from transferin where sdate between #" & mDtts & "# and #" & mDttf & "# and postinginaccount = 1 and pcode = " & LTrim(Str(acc))
            Adata = New OleDbDataAdapter(sqlstr5, Condr)
            Adata.Fill(dt17)
            Adata.Dispose()

            sqlstr4 = "select sum(credit.gross) as purtot from credit where creditdate between #" & mDtts & "# and #" & mDttf & "# and pcode = " & LTrim(Str(acc)) & " and postinginaccount = 1"
            Adata = New OleDbDataAdapter(sqlstr4, Condr)
            Adata.Fill(dt18)
            Adata.Dispose()

            sqlstr5 = "select sum(debit.gross) as purtot from debit where creditdate between #" & mDtts & "# and #" & mDttf & "# and postinginaccount = 1 and pcode = " & LTrim(Str(acc))
            Adata = New OleDbDataAdapter(sqlstr5, Condr)
            Adata.Fill(dt19)
            Adata.Dispose()

            ' A SUM without GROUP BY returns one row, so Rows(0) exists whenever the fill
            ' succeeded. The null check turns an empty sum into 0.
            If IsDBNull(dt8.Rows(0).Item("billtot")) Then
                balanc7 = 0.0
            Else
                balanc7 = Format(dt8.Rows(0).Item("billtot"), "#########0.00")
            End If
            If IsDBNull(dt18.Rows(0).Item("purtot")) Then
                balanc5 = 0.0
            Else
                balanc5 = Format(dt18.Rows(0).Item("purtot"), "#########0.00")
            End If
            If IsDBNull(dt19.Rows(0).Item("purtot")) Then
                balanc6 = 0.0
            Else
                balanc6 = Format(dt19.Rows(0).Item("purtot"), "#########0.00")
            End If
            If IsDBNull(dt9.Rows(0).Item("billtot")) Then
                balanc8 = 0.0
            Else
                balanc8 = Format(dt9.Rows(0).Item("billtot"), "#########0.00")
            End If
            If IsDBNull(dt11.Rows(0).Item("purtot")) Then
                balanc3 = 0.0
            Else
                balanc3 = Format(dt11.Rows(0).Item("purtot"), "#########0.00")
            End If
            If IsDBNull(dt17.Rows(0).Item("purtot")) Then
                balanc4 = 0.0
            Else
                balanc4 = Format(dt17.Rows(0).Item("purtot"), "#########0.00")
            End If
        End If
        Dim puractot As Double = 0.0, puractot2 As Double = 0.0
        Dim saleactot As Double = 0.0, saleactot2 As Double = 0.0
        Dim puractot1 As Double, saleactot3 As Double
        If acc = 2 Then
            Dim sqlstr14 As String = "select sum(purchase.total+purchase.exciseamt+purchase.kotamt-purchase.proddis) as puractot from purchase where sdate between #" + mDtts + "# and #" + mDttf + "#"
            Adata = New OleDbDataAdapter(sqlstr14, Condr)
            Adata.Fill(dt21)
            Adata.Dispose()
            If Not IsDBNull(dt21.Rows(0).Item("puractot")) Then
                puractot = Format(dt21.Rows(0).Item("puractot"), "#########0.00")
            End If
            Dim sqlstr141 As String = "select sum(transferin.total+transferin.exciseamt+transferin.kotamt-transferin.proddis) as puractot from transferin where sdate between #" + mDtts + "# and #" + mDttf + "# and postinginaccount = 1 "
            Dim dttin As New DataTable
            Adata = New OleDbDataAdapter(sqlstr141, Condr)
            Adata.Fill(dttin)
            Adata.Dispose()
            If Not IsDBNull(dttin.Rows(0).Item("puractot")) Then
                puractot2 = Format(dttin.Rows(0).Item("puractot"), "#########0.00")
            End If

        ElseIf acc = 6 Then
            Dim sqlOther As String = "select sum(debit.amount-debit.lessdiscount) as puractot from debit where creditdate between #" & mDtts & "# and #" & mDttf & "# and postinginaccount = 1 "
            Dim dtOther As New DataTable
            Adata = New OleDbDataAdapter(sqlOther, Condr)
            Adata.Fill(dtOther)
            Adata.Dispose()
            If Not IsDBNull(dtOther.Rows(0).Item("puractot")) Then
                puractot1 = Format(dtOther.Rows(0).Item("puractot"), "#########0.00")
            End If

            dtOther.Clear()
            ' Unlike the other queries, this one uses quoted yyyy-MM-dd text cut by position from
            ' the date's text, which again assumes dd/MM/yyyy.
            Dim sqlstr113 As String = "select sum(purchase.otheradj) as puractot from purchase where sdate between '" + Mid(dts, 7, 4) & "-" & Mid(dts, 4, 2) & "-" & Mid(dts, 1, 2) & "' and '" + Mid(dtt, 7, 4) & "-" & Mid(dtt, 4, 2) & "-" & Mid(dtt, 1, 2) + "' "
            Adata = New OleDbDataAdapter(sqlstr113, Condr)
            Adata.Fill(dtOther)
            Adata.Dispose()
            If Not IsDBNull(dtOther.Rows(0).Item("puractot")) Then
                ' As in ReturnBalance, the otheradj total is added to the debit figure above and is
                ' made non-negative.
                If dtOther.Rows(0).Item("puractot") > 0 Then
                    puractot1 = puractot1 + Format(dtOther.Rows(0).Item("puractot"), "#########0.00")
                Else

                    puractot1 = puractot1 + Format(dtOther.Rows(0).Item("puractot") * -1, "#########0.00")
                End If

            End If
        ElseIf acc = 7 Then
            Dim sqlstr1133 As String = "select sum(credit.amount - credit.lessdiscount) as saleactot from credit where creditdate between #" + mDtts + "# and #" + mDttf + "# and postinginaccount = 1 "
            Dim dtSaleOther As New DataTable
            Adata = New OleDbDataAdapter(sqlstr1133, Condr)
            Adata.Fill(dtSaleOther)
            Adata.Dispose()
            If Not IsDBNull(dtSaleOther.Rows(0).Item("saleactot")) Then
                saleactot2 = Format(dtSaleOther.Rows(0).Item("saleactot"), "#########0.00")
            End If
        ElseIf acc = 3 Then
            Dim sqlstr141 As String = "select sum(sale.total-sale.prodwisediscount) as saleactot from sale where invdate between #" + mDtts + "# and #" + mDttf + "#"
            Dim dtsale As New DataTable
            Adata = New OleDbDataAdapter(sqlstr141, Condr)
            Adata.Fill(dtsale)
            Adata.Dispose()
            If Not IsDBNull(dtsale.Rows(0).Item("saleactot")) Then
                saleactot = Format(dtsale.Rows(0).Item("saleactot"), "#########0.00")
            End If
            'new 18 apr 2019 transfer out
            sqlstr141 = "select sum(transferout.total-prodwisediscount) as saleactot from transferout where invdate between #" + mDtts + "# and #" + mDttf + "# and postinginaccount = 1 "
            dtsale = New DataTable
            Adata = New OleDbDataAdapter(sqlstr141, Condr)
            Adata.Fill(dtsale)
            Adata.Dispose()
            If Not IsDBNull(dtsale.Rows(0).Item("saleactot")) Then
                saleactot3 = Format(dtsale.Rows(0).Item("saleactot"), "#########0.00")
            End If

        End If
        ' These money, voucher, journal and mjournal filters use the detail table's own mdate
        ' rather than the header's.
        Dim sqlstr12 As String = "select sum(moneydetail.cramount) as mfromtot from moneydetail left join [money] on moneydetail.mno = [money].mno where (moneyDETAIL.mdate between #" + mDtts + "# and #" + mDttf + "#) and moneydetail.pcode = " + LTrim(Str(acc))
        Adata = New OleDbDataAdapter(sqlstr12, Condr)
        Adata.Fill(dt12)
        Adata.Dispose()

        Dim sqlstr13 As String = "select sum(moneydetail.dramount) as mtotot from moneydetail left join [money] on moneydetail.mno = [money].mno  where (moneyDETAIL.mdate between #" + mDtts + "# and #" + mDttf + "#) and moneydetail.pcode = " + LTrim(Str(acc))
        Adata = New OleDbDataAdapter(sqlstr13, Condr)
        Adata.Fill(dt13)
        Adata.Dispose()

        Dim vfromtot2 As String = "select sum(voucherdetail.cramount) as vfromtot from voucherdetail left join voucher on voucherdetail.mno = voucher.mno where (voucherDETAIL.mdate between #" + mDtts + "# and #" + mDttf + "#) and voucherdetail.pcode = " + LTrim(Str(acc))
        Adata = New OleDbDataAdapter(vfromtot2, Condr)
        Adata.Fill(dt15)
        Adata.Dispose()

        Dim vtotot2 As String = "select sum(voucherdetail.dramount) as vtotot from voucherdetail left join voucher on voucherdetail.mno = voucher.mno where (voucherDETAIL.mdate between #" + mDtts + "# and #" + mDttf + "#) and voucherdetail.pcode = " + LTrim(Str(acc))
        Adata = New OleDbDataAdapter(vtotot2, Condr)
        Adata.Fill(dt20)
        Adata.Dispose()

        Dim jfrmtot2 As String = "select sum(journaldetail.cramount) as vfromtot from journaldetail left join journal on journaldetail.mno = journal.mno where (journalDETAIL.mdate between #" + mDtts + "# and #" + mDttf + "#) and journaldetail.pcode = " + LTrim(Str(acc))
        Adata = New OleDbDataAdapter(jfrmtot2, Condr)
        Adata.Fill(dt23)
        Adata.Dispose()

        Dim jtotot2 As String = "select sum(journaldetail.dramount) as vtotot from journaldetail left join journal on journaldetail.mno = journal.mno where (journalDETAIL.mdate between #" + mDtts + "# and #" + mDttf + "#) and journaldetail.pcode = " + LTrim(Str(acc))
        Adata = New OleDbDataAdapter(jtotot2, Condr)
        Adata.Fill(dt24)
        Adata.Dispose()

        Dim ffrmtot2 As String = "select sum(footerdetail.cramount) as vfromtot from footerdetail where (mdate between #" + mDtts + "# and #" + mDttf + "#) and footerdetail.pcode = " + LTrim(Str(acc))
        Adata = New OleDbDataAdapter(ffrmtot2, Condr)
        Adata.Fill(dt25)
        Adata.Dispose()

        Dim ftotot2 As String = "select sum(footerdetail.dramount) as vtotot from footerdetail where (mdate between #" + mDtts + "# and #" + mDttf + "#) and footerdetail.pcode = " + LTrim(Str(acc))
        Adata = New OleDbDataAdapter(ftotot2, Condr)
        Adata.Fill(dt26)
        Adata.Dispose()

        Dim mjfrmtot2 As String = "select sum(mjournaldetail.cramount) as vfromtot from mjournaldetail left join mjournal on mjournaldetail.mno = mjournal.mno where (mjournalDETAIL.mdate between #" + mDtts + "# and #" + mDttf + "#) and mjournaldetail.pcode = " + LTrim(Str(acc))
        Adata = New OleDbDataAdapter(mjfrmtot2, Condr)
        Adata.Fill(dt22)
        Adata.Dispose()

        Dim mjtotot2 As String = "select sum(mjournaldetail.dramount) as vtotot from mjournaldetail left join mjournal on mjournaldetail.mno = mjournal.mno where (mjournalDETAIL.mdate between #" + mDtts + "# and #" + mDttf + "#) and mjournaldetail.pcode = " + LTrim(Str(acc))
        Adata = New OleDbDataAdapter(mjtotot2, Condr)
        Adata.Fill(dt14)
        Adata.Dispose()

        If IsDBNull(dt12.Rows(0).Item("mfromtot")) Then
            mfromtot = 0.0
        Else
            mfromtot = Format(dt12.Rows(0).Item("mfromtot"), "#########0.00")
        End If
        If IsDBNull(dt15.Rows(0).Item("vfromtot")) Then
            vfromtot = 0.0
        Else
            vfromtot = Format(dt15.Rows(0).Item("vfromtot"), "#########0.00")
        End If
        If IsDBNull(dt13.Rows(0).Item("mtotot")) Then
            mtotot = 0.0
        Else
            mtotot = Format(dt13.Rows(0).Item("mtotot"), "#########0.00")
        End If
        If IsDBNull(dt20.Rows(0).Item("vtotot")) Then
            vtotot = 0.0
        Else
            vtotot = Format(dt20.Rows(0).Item("vtotot"), "#########0.00")
        End If
        If IsDBNull(dt23.Rows(0).Item("vfromtot")) Then
            jfrmtot = 0.0
        Else
            jfrmtot = Format(dt23.Rows(0).Item("vfromtot"), "#########0.00")
        End If
        If IsDBNull(dt24.Rows(0).Item("vtotot")) Then
            jtotot = 0.0
        Else
            jtotot = Format(dt24.Rows(0).Item("vtotot"), "#########0.00")
        End If
        If IsDBNull(dt22.Rows(0).Item("vfromtot")) Then
            mjfrmtot = 0.0
        Else
            mjfrmtot = Format(dt22.Rows(0).Item("vfromtot"), "#########0.00")
        End If
        If IsDBNull(dt14.Rows(0).Item("vtotot")) Then
            mjtotot = 0.0
        Else
            mjtotot = Format(dt14.Rows(0).Item("vtotot"), "##########0.00")
        End If
        If IsDBNull(dt25.Rows(0).Item("vfromtot")) Then
            ffrmtot = 0.0
        Else
            ffrmtot = Format(dt25.Rows(0).Item("vfromtot"), "#########0.00")
        End If
        If IsDBNull(dt26.Rows(0).Item("vtotot")) Then
            ftotot = 0.0
        Else
            ftotot = Format(dt26.Rows(0).Item("vtotot"), "##########0.00")
        End If

        ' This follows the same sign rule as ReturnBalance. balanc7 (sales), balanc8 (transfers
        ' out), balanc6 (debit notes), the opening and the dramount totals add. balanc3
        ' (purchases), balanc4 (transfers in), balanc5 (credit notes) and the cramount totals
        ' subtract.
        balanc13 = Val(CStr(mtotot)) + Val(CStr(vtotot)) + Val(CStr(jtotot)) + Val(CStr(ftotot)) + Val(CStr(mjtotot)) + Val(CStr(balanc7)) + Val(CStr(balanc8)) + Val(CStr(balanc)) + Val(CStr(balanc6)) + Val(CStr(puractot)) + Val(CStr(puractot2)) + Val(CStr(saleactot2)) _
            - (Val(CStr(mfromtot)) + Val(CStr(vfromtot)) + Val(CStr(jfrmtot)) + Val(CStr(ffrmtot)) + Val(CStr(mjfrmtot)) + Val(CStr(balanc3)) + Val(CStr(balanc4)) + Val(CStr(saleactot3)) + Val(CStr(saleactot)) + Val(CStr(balanc5)) + Val(CStr(puractot1)))

        Return balanc13

    End Function

    ''' <summary>
    ''' This returns the first column of the first row, or Nothing if the query fails.
    ''' </summary>
    Function as_GetValue(ByVal strQuery As String, ByVal con As OleDbConnection) As Object
        On Error Resume Next
        Dim cmd As OleDbCommand
        Dim barcd
        barcd = Nothing
        cmd = New OleDbCommand
        If con.State = ConnectionState.Closed Then
            con.Open()
        End If
        cmd = New OleDbCommand(strQuery, con)
        barcd = cmd.ExecuteScalar()
        cmd.Dispose()
        Return barcd
    End Function
End Class
