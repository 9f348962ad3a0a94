' Builds a product-wise quotation report into the caller's form, laid out like the pack challan
' report. Each party gets a yellow heading row, one row per product and a bold subtotal row, and a
' yellow grand total follows when more than one product row was written. The method opens its own
' ADODB connection and runs a query that sums quotation detail per party and product. It walks the
' recordset, sorted by party name, while keeping two sets of running sums: one for the current
' party and one for the whole report. The FREE/RPL column shows the free and replacement
' quantities joined by a plus sign. Once the grid is filled, the form caption and heading are
' written to the user log and the connection is closed.
Imports ADODB
Imports System.Drawing
Imports System.Windows.Forms
Partial Public Class ReportEssNet

    '**********************************************************************************************************
    Public Sub K_Disp_ReportQUOTATIONP(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TCOM As Object, ByVal S_MAN As Object, ByVal S_WISE As Boolean, ByVal PENDING As Object, ByVal Sql2 As Object, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        ' From here on a failing statement is skipped; Err is checked only after opening the
        ' connection and after opening the query, and each of those failures ends the method.
        On Error Resume Next
        Dim _Log As New clsPmsErrorLog
        Dim Dbc As New ADODB.Connection
        Dbc.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If

        ' k, s and the DT variables hold the current party's row count and sums; bk, TOTAL, frty,
        ' BRPL, BAMT, DISC and netamt hold the report-wide ones; kk is the next grid row to write.
        Dim k As Integer, s As Double, kk As Integer
        Dim j As Integer, m As String, prevm As String
        Dim TOTAL As Double, frty As Double, BAMT As Double, DISC As Double, netamt As Double
        Dim bk As Integer, BRPL As Double
        Dim lk As Long, k1 As Long, xsql As String, ShowString As String
        Dim DTBAMT As Double, DTFRTY As Double, DTBRPL As Double
        Dim DTDisc As Double, DTNETamt As Double
        Dim RRDT4 As New ADODB.Recordset
        Dim alert_wind As Integer

        myform.Text = "Sale Report, Pack Challan Sale, Quotation Product Wise "
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        ' The dates in the caption use day/month/year, while p_Dt1 and p_Dt2 go into the query
        ' unchanged.
        myform.Label3.text = " Quotation Product Wise, Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        With myform

            ' A letterformat of 0 shows the form; any other value fills the grid on a hidden form.
            If letterformat = 0 Then
                .Show()
            Else
                .Hide()
            End If


            ' Row 0 is the fixed header and row 1 stays blank; data starts at row 2 (kk = 2), and
            ' Rows is kept one ahead of kk so that row kk exists before it is written.
            .MSHFlexGrid1.set_Cols(6)
            .MSHFlexGrid1.Rows = 3
            .MSHFlexGrid1.FixedRows = 1

            .MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY / PRODUCT / SALESMAN")
            .MSHFlexGrid1.set_TextMatrix(0, 1, "QTY")
            .MSHFlexGrid1.set_TextMatrix(0, 2, "FREE/RPL")
            .MSHFlexGrid1.set_TextMatrix(0, 3, "AMT")
            .MSHFlexGrid1.set_TextMatrix(0, 4, "DISC")
            .MSHFlexGrid1.set_TextMatrix(0, 5, "NET AMT")


            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            .MSHFlexGrid1.set_ColWidth(0, 3500)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(0, 1)

            .MSHFlexGrid1.set_ColWidth(1, 1500)
            .MSHFlexGrid1.set_ColAlignment(1, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(1, 7)

            .MSHFlexGrid1.set_ColWidth(2, 1500)
            .MSHFlexGrid1.set_ColAlignment(2, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(2, 7)

            .MSHFlexGrid1.set_ColWidth(3, 1500)
            .MSHFlexGrid1.set_ColAlignment(3, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(3, 7)

            .MSHFlexGrid1.set_ColWidth(4, 1500)
            .MSHFlexGrid1.set_ColAlignment(4, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(4, 7)

            .MSHFlexGrid1.set_ColWidth(5, 1500)
            .MSHFlexGrid1.set_ColAlignment(5, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(5, 7)
        End With


        ' With S_WISE, the party join goes through Quotation.salespersonno and S_MAN filters
        ' salespersons, so each group is headed by the salesperson's name. P_TCOM is a comma list
        ' of party codes for IN(). Sql2 is spliced in before GROUP BY, so it must be empty or
        ' start with a further condition.
        If S_WISE = True Then
            xsql = "SELECT party.pname AS party, quotationdetail.pno1 AS pno1, product.pname AS pname, sum(quantity) AS qty, sum(freequantity) AS free, sum(quotationdetail.amount) AS total, sum(repqty) AS rpl, sum(discount) AS dis, SUM(QuotationDetail.amount-QuotationDetail.discount) AS netamt FROM ((quotationdetail LEFT JOIN Quotation ON Quotation.invno=QuotationDetail.invno) LEFT JOIN party ON party.pcode=Quotation.salespersonno) LEFT JOIN product ON product.pno1=QuotationDetail.pno1 where Quotation.salespersonno in(" & S_MAN & ") and Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and Quotation.pcode in(" & P_TCOM & ") " & Sql2 & " GROUP BY QuotationDetail.pno1, product.pname, party.pname ORDER BY party.pname, product.pname"
        Else
            xsql = "SELECT party.pname AS party, quotationdetail.pno1 AS pno1, product.pname AS pname, sum(quantity) AS qty, sum(freequantity) AS free, sum(quotationdetail.amount) AS total, sum(repqty) AS rpl, sum(discount) AS dis, SUM(QuotationDetail.amount-QuotationDetail.discount) AS netamt FROM ((quotationdetail LEFT JOIN Quotation ON Quotation.invno=QuotationDetail.invno) LEFT JOIN party ON party.pcode=Quotation.pcode) LEFT JOIN product ON product.pno1=QuotationDetail.pno1 where Quotation.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and Quotation.pcode in(" & P_TCOM & ") " & Sql2 & " GROUP BY QuotationDetail.pno1, product.pname, party.pname ORDER BY party.pname, product.pname"

        End If

        RRDT4 = Nothing
        RRDT4 = New ADODB.Recordset
        Err.Clear()
        ' A static cursor gives the RecordCount and AbsolutePosition read below.
        RRDT4.Open(xsql, Dbc, ADODB.CursorTypeEnum.adOpenStatic)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Dbc.Close()
            Exit Sub
        End If
        kk = 2

        If RRDT4.RecordCount > 0 Then
            RRDT4.MoveFirst()
            lk = RRDT4.RecordCount
            Do Until RRDT4.EOF

                ' The progress window is used only when the form is shown; on hidden runs
                ' alert_wind stays 0 and nothing is polled.
                If letterformat = 0 Then
                    j = RRDT4.AbsolutePosition
                    k1 = (j)
                    ShowString = "Quotation Product Wise, Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                    If Val(k1) = 1 Then
                        alert_wind = pmsSetProcess("Please Wait !!! Preparing Report.....", ShowString)
                    Else
                        ' When the status call returns True, the recordset and connection are
                        ' closed and the report ends with only the rows written so far; the user
                        ' log is not written.
                        If pmsProcessStatus(alert_wind, ShowString) Then
                            RRDT4.Close()
                            Dbc.Close()
                            Exit Sub
                        End If
                    End If
                End If

                ' RRDT4!PARTY reads Fields("PARTY").Value. prevm starts as Nothing, which VB
                ' string comparison treats as equal to an empty string, so the first record opens
                ' a heading unless its party name is empty.
                m = RRDT4!PARTY
                If m <> prevm Then
                    ' k is 0 at the first heading, so no subtotal is written before the first
                    ' party.
                    If k > 0 Then
                        myform.mshflexgrid1.row = kk
                        myform.mshflexgrid1.col = 0
                        myform.mshflexgrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(kk, 0, "TOTAL : " & Val(k))
                        myform.mshflexgrid1.row = kk
                        myform.mshflexgrid1.col = 1
                        myform.mshflexgrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(kk, 1, Format(s, "######0.0"))
                        myform.mshflexgrid1.row = kk
                        myform.mshflexgrid1.col = 2
                        myform.mshflexgrid1.cellfontbold = True
                        ' The subtotal joins the free and replacement sums with no decimals; for
                        ' example, free 4 and rpl 1 give "4+1".
                        myform.MSHFlexGrid1.set_TextMatrix(kk, 2, Format(DTFRTY, "######0") & "+" & Format(DTBRPL, "######0"))
                        myform.mshflexgrid1.row = kk
                        myform.mshflexgrid1.col = 3
                        myform.mshflexgrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(kk, 3, Format(DTBAMT, "######0.00"))
                        myform.mshflexgrid1.row = kk
                        myform.mshflexgrid1.col = 4
                        myform.mshflexgrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(kk, 4, Format(DTDisc, "######0.00"))
                        myform.mshflexgrid1.row = kk
                        myform.mshflexgrid1.col = 5
                        myform.mshflexgrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(kk, 5, Format(DTNETamt, "#######0.00"))
                        kk = kk + 1
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    End If

                    ' The party's sums are added to the report totals and reset before the new
                    ' heading is written.
                    bk = bk + k

                    TOTAL = TOTAL + s
                    frty = frty + DTFRTY
                    BRPL = BRPL + DTBRPL
                    BAMT = BAMT + DTBAMT
                    DISC = DISC + DTDisc
                    netamt = netamt + DTNETamt
                    k = 0
                    s = 0
                    DTFRTY = 0
                    DTBRPL = 0
                    DTBAMT = 0
                    DTDisc = 0
                    DTNETamt = 0
                    myform.MSHFlexGrid1.Row = kk
                    myform.MSHFlexGrid1.col = 0
                    ' The party heading is coloured yellow but, unlike the subtotal cells, is not
                    ' set bold.
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(kk, 0, RRDT4!PARTY)
                    kk = kk + 1
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

                End If
                prevm = RRDT4!PARTY

                myform.MSHFlexGrid1.set_TextMatrix(kk, 0, RRDT4!PNAME)
                myform.MSHFlexGrid1.set_TextMatrix(kk, 1, Format(RRDT4!QTY, "#####0.0"))
                ' Each product row shows its own free and replacement quantities in the same
                ' joined form as the subtotal.
                myform.MSHFlexGrid1.set_TextMatrix(kk, 2, Format(RRDT4!FREE, "#####0") & "+" & Format(RRDT4!rpl, "#####0"))
                myform.MSHFlexGrid1.set_TextMatrix(kk, 3, Format(RRDT4!TOTAL, "#####0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(kk, 4, Format(RRDT4!DIS, "######0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(kk, 5, Format(RRDT4!NETAMT, "######0.00"))

                kk = kk + 1
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                ' These sums feed the subtotal written at the next change of party or after the
                ' loop.
                s = s + RRDT4!QTY
                DTFRTY = DTFRTY + RRDT4!FREE
                DTBRPL = DTBRPL + RRDT4!rpl
                DTBAMT = DTBAMT + RRDT4!TOTAL
                DTDisc = DTDisc + RRDT4!DIS
                DTNETamt = DTNETamt + RRDT4!NETAMT
                k = k + 1

                RRDT4.MoveNext()
            Loop
            ' After the loop, no change of name has closed the last party, so its subtotal is
            ' written here.
            If k > 0 Then
                myform.mshflexgrid1.row = kk
                myform.mshflexgrid1.col = 0
                myform.mshflexgrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(kk, 0, "TOTAL : " & Val(k))
                myform.mshflexgrid1.row = kk
                myform.mshflexgrid1.col = 1
                myform.mshflexgrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(kk, 1, Format(s, "######0.0"))
                myform.mshflexgrid1.row = kk
                myform.mshflexgrid1.col = 2
                myform.mshflexgrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(kk, 2, Format(DTFRTY, "######0") & "+" & Format(DTBRPL, "######0"))
                myform.mshflexgrid1.row = kk
                myform.mshflexgrid1.col = 3
                myform.mshflexgrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(kk, 3, Format(DTBAMT, "######0.00"))
                myform.mshflexgrid1.row = kk
                myform.mshflexgrid1.col = 4
                myform.mshflexgrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(kk, 4, Format(DTDisc, "######0.00"))
                myform.mshflexgrid1.row = kk
                myform.mshflexgrid1.col = 5
                myform.mshflexgrid1.cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(kk, 5, Format(DTNETamt, "#######0.00"))
                kk = kk + 1

                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            End If
            ' The last party's sums are added to the report totals here, the same way they are at
            ' each group break.
            bk = bk + k

            TOTAL = TOTAL + s
            frty = frty + DTFRTY
            BRPL = BRPL + DTBRPL
            BAMT = BAMT + DTBAMT
            DISC = DISC + DTDisc
            netamt = netamt + DTNETamt
            k = 0
            s = 0
            DTFRTY = 0
            DTBAMT = 0
            DTDisc = 0
            DTNETamt = 0

            ' The grand total needs more than one product row in all. For example, parties with 3
            ' and 1 products give G TOTAL : 4, while a single party with one product gives none.
            ' kk first steps past one row, which stays blank above the total.
            If bk > 1 Then
                kk = kk + 1
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                myform.MSHFlexGrid1.Row = kk
                myform.MSHFlexGrid1.col = 0
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(kk, 0, "G TOTAL : " & Val(bk))
                myform.MSHFlexGrid1.Row = kk
                myform.MSHFlexGrid1.col = 1
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(kk, 1, Format(TOTAL, "######0.0"))
                myform.MSHFlexGrid1.Row = kk
                myform.MSHFlexGrid1.col = 2
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                ' Here free is shown with one decimal and replacement with two; for example, 12
                ' and 3 give "12.0+3.00".
                myform.MSHFlexGrid1.set_TextMatrix(kk, 2, Format(frty, "######0.0") & "+" & Format(BRPL, "######0.00"))
                myform.MSHFlexGrid1.Row = kk
                myform.MSHFlexGrid1.col = 3
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(kk, 3, Format(BAMT, "######0.00"))
                myform.MSHFlexGrid1.Row = kk
                myform.MSHFlexGrid1.col = 4
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(kk, 4, Format(DISC, "######0.00"))
                myform.MSHFlexGrid1.Row = kk
                myform.MSHFlexGrid1.col = 5
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(kk, 5, Format(netamt, "#######0.00"))
                kk = kk + 1
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            End If

        End If
        ' The log gets the form caption and at most the first 200 characters of the Label3
        ' heading.
        Call WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)

        If Not IsNothing(RRDT4) Then
            ' A state of 1 is adStateOpen, so only an open recordset is closed.
            If RRDT4.State = 1 Then RRDT4.Close()
            RRDT4 = Nothing
        End If
        ' With alert_wind still 0, as on hidden runs, this is called all the same.
        Call pmsCloseProcess(alert_wind)

        Dbc.Close()

        RRDT4 = Nothing
        ' A collection is forced after the ADODB references are dropped.
        GC.Collect()


    End Sub


End Class
