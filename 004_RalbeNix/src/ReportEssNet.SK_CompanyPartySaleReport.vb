' Builds a party-by-product sales summary on the MSHFlexGrid of the given form, using sale,
' transfer-out and credit lines within a date range. Up to three grouped queries are joined with
' UNION ALL, chosen by qtype and sorted by party and then product. The rows are then walked once:
' each party gets a yellow header row, then one row per product, then a bold TOTAL row if it had
' more than one product, and a GRAND TOTAL row closes the report when there is more than one
' party. Sums are kept at three levels: per product (final*), per party (Stotal*) and for the
' whole report (Gtotal*). When letterformat is 0, a progress dialog runs alongside and can end the
' walk early; the run always finishes by writing a user-log entry.
Partial Public Class ReportEssNet

    ''' <summary>
    ''' p_Dt1 and p_Dt2 go into the SQL as #date# literals, while cdt1 and cdt2 appear only in the
    ''' captions. P_TPROD1 is a comma list of customer party codes and p_tprod2 a comma list of
    ''' company party codes; both are pasted into IN lists as they are. qtype must be 1, 2 or 3.
    ''' </summary>
    Public Sub SK_CompanyPartySaleReport(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Object, ByVal P_TPROD1 As Object, ByVal p_tprod2 As Object, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Failing steps are skipped and the next line runs. Only the checks after the connection
        ' open and after the report query stop the run, each by showing the error message.
        On Error Resume Next
        Dim gclsPmsErrorLog As New clsPmsErrorLog
        Dim cnn As New ADODB.Connection
        cnn.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If
        Dim mp_var As Integer
        Dim mp_prod1 As String
        Dim mp_prod2 As String
        Dim lngrowcount As Integer, lngrows As Long
        Dim strprodname As String
        Dim mp_prodname As String
        Dim rsmain As New ADODB.Recordset
        Dim strty As String
        Dim strtmp As String
        Dim mp_qty, mp_repqty, mp_amt, mp_disc, mp_namt, mp_CQty, mp_CAmt As Double

        Dim lngCols As Integer
        Dim lngTrackGroupCount As Integer

        Dim stra As String
        Dim strb As String
        Dim strc As String
        Dim strg As String

        ' Per-product running sums, written to the current product row after each source row.
        ' final13 is qty, final15 free, final16 RPL, final14 amount, final12 discount, final11 net
        ' amount, final10 credit qty and final9 credit amount; final7 and final8 hold the derived
        ' net qty and net amount.
        Dim final3 As Double
        Dim final7 As Double
        Dim final8 As Double
        Dim final9 As Double
        Dim final10 As Double
        Dim final11 As Double
        Dim final12 As Double
        Dim final13 As Double
        Dim final14 As Double
        Dim final15 As Double
        Dim final16 As Double

        ' Per-party sums for the TOTAL row. Stotal2 is qty, 3 free, 4 RPL, 14 amount, 6 discount,
        ' 19 net amount, 22 credit qty and 25 credit amount; Stotal8 is the net qty worked out
        ' when the row is written.
        Dim Stotal2 As Double
        Dim Stotal3 As Double
        Dim Stotal4 As Double
        Dim Stotal6 As Double
        Dim Stotal8 As Double
        Dim Stotal14 As Double
        Dim Stotal19 As Double
        Dim Stotal22 As Double
        Dim Stotal25 As Double

        ' Whole-report sums for the GRAND TOTAL row. They are never reset inside the loop;
        ' Gtotal12 and Gtotal18 are worked out only when that row is written.
        Dim Gtotal2 As Double
        Dim Gtotal3 As Double
        Dim Gtotal4 As Double
        Dim Gtotal5 As Double
        Dim Gtotal7 As Double
        Dim Gtotal8 As Double
        Dim Gtotal10 As Double
        Dim Gtotal11 As Double
        Dim Gtotal12 As Double
        Dim Gtotal18 As Double

        Dim mp_qty1 As Integer
        Dim mp_free As Double

        Dim vendrec As Integer
        Dim strheading As String
        Dim ProgressValue As Integer
        Dim TRec As Long
        Dim mystr2 As String

        ' qtype arrives as Object and is narrowed to an Integer here, so the source choice further
        ' down compares numbers.
        mp_qty1 = qtype
        mp_prod2 = p_tprod2
        mp_prod1 = P_TPROD1
        ' Both branches set the same caption; the only difference is that the label is bold when
        ' h_cdt1 equals cdt1.
        If h_cdt1 = cdt1 Then
            myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
            myform.Label3.Text = "Party Wise Company Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        Else
            myform.Label3.Text = "Party Wise Company Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If
        myform.Text = "|| Comparative Analysis, Party Company Summary ||"
        ' A nonzero letterformat builds the grid on a hidden form and also skips the progress
        ' dialog inside the loop.
        If letterformat = 0 Then myform.Show() Else myform.Hide()
        ' Two rows leave header row 0 and a blank row 1, so the first party header lands at row 2
        ' (Rows is 2, lngrowcount becomes 2 and Rows becomes 3).
        myform.MSHFlexGrid1.Rows = 2
        myform.MSHFlexGrid1.set_Cols(11)
        ' lngrowcount is still 0 here, so every caption goes into row 0. That row is frozen as the
        ' fixed header only at the end.
        myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 0, "PARTY / PRODUCT NAME")
        myform.MSHFlexGrid1.set_ColWidth(0, 3000)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
        myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 1, "QTY")
        myform.MSHFlexGrid1.set_ColWidth(1, 1000)
        ' Alignment 7 right-aligns the numeric columns, while the name column uses 1 (left).
        myform.MSHFlexGrid1.set_ColAlignment(1, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 7)
        myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 2, "FREE")
        myform.MSHFlexGrid1.set_ColWidth(2, 1000)
        myform.MSHFlexGrid1.set_ColAlignment(2, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 7)
        myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 3, "RPL")
        myform.MSHFlexGrid1.set_ColWidth(3, 1000)
        myform.MSHFlexGrid1.set_ColAlignment(3, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(3, 7)
        myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 4, "AMT")
        myform.MSHFlexGrid1.set_ColWidth(4, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(4, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
        myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 5, "DISC")
        myform.MSHFlexGrid1.set_ColWidth(5, 1000)
        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)
        myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 6, "NET AMT")
        myform.MSHFlexGrid1.set_ColWidth(6, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)

        myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 7, "CDT QTY")
        myform.MSHFlexGrid1.set_ColWidth(7, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)
        myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 8, "CDT AMT")
        myform.MSHFlexGrid1.set_ColWidth(8, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(8, 7)

        myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 9, "NET QTY")
        myform.MSHFlexGrid1.set_ColWidth(9, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(9, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(9, 7)
        myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 10, "NET AMT")
        myform.MSHFlexGrid1.set_ColWidth(10, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(10, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(10, 7)

        ' Sales part: amount is quantity times rate and net amount subtracts the discount. The
        ' credit columns are the placeholder '0' so that all three SELECTs have the same column
        ' order and aliases, which UNION ALL needs. party_1 is the customer on the invoice and
        ' party is the product's company.
        stra = "SELECT party_1.pname As Party, product.pname As Product, Sum(saledetail.quantity) AS Qty, Sum(saledetail.freequantity) AS Free, Sum(saledetail.repqty) AS RepQty, Sum(Saledetail.Quantity * Saledetail.Rate) AS Amount, Sum(saledetail.discount) AS Discount, Sum(Saledetail.Quantity * Saledetail.Rate - Saledetail.discount) AS Netamount,'0' As CQty,'0' As CAmt"
        stra = stra & " FROM (((sale INNER JOIN saledetail ON sale.invno = saledetail.invno) INNER JOIN product ON saledetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode) INNER JOIN party AS party_1 ON sale.pcode = party_1.pcode"
        ' An empty code list gives "In ()", which the database rejects, and the open below then
        ' shows the error and leaves.
        stra = stra & " Where party_1.PCODE In (" & mp_prod1 & ")" & " And party.PCODE In (" & mp_prod2 & ")" & " And Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
        stra = stra & " GROUP BY party_1.pname, product.pname"

        ' Transfer-out part, built the same way as the sales part but on Transferout and
        ' Transferoutdetail.
        strb = "SELECT party_1.pname As Party, product.pname As Product, Sum(Transferoutdetail.quantity) AS Qty, Sum(Transferoutdetail.freequantity) AS Free, Sum(Transferoutdetail.repqty) AS RepQty, Sum(Transferoutdetail.Quantity*Transferoutdetail.Rate) AS Amount, Sum(Transferoutdetail.discount) AS Discount, Sum(Transferoutdetail.Quantity*Transferoutdetail.Rate-Transferoutdetail.discount) AS Netamount,'0' As CQty,'0' As CAmt"
        strb = strb & " FROM (((Transferout INNER JOIN Transferoutdetail ON Transferout.invno = Transferoutdetail.invno) INNER JOIN product ON Transferoutdetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode) INNER JOIN party AS party_1 ON Transferout.pcode = party_1.pcode"
        strb = strb & " Where party_1.PCODE In (" & mp_prod1 & ")" & " And party.PCODE In (" & mp_prod2 & ")" & " And Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
        strb = strb & " GROUP BY party_1.pname, product.pname"

        ' Credit part: the sale columns are '0' and only CQty and CAmt carry values, with the
        ' credit amount priced at rate1 less discount.
        strc = "SELECT party_1.pname As Party, product.pname As Product, '0' AS Qty, '0' AS Free, '0' AS RepQty, '0' AS Amount, '0' AS Discount, '0' AS Netamount,Sum(Creditdetail.Quantity) As CQty,Sum(Creditdetail.Quantity * Creditdetail.rate1 - Creditdetail.discount) As CAmt"
        strc = strc & " FROM (((Credit INNER JOIN Creditdetail ON Credit.Creditno = Creditdetail.Creditno) INNER JOIN product ON Creditdetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode) INNER JOIN party AS party_1 ON Credit.pcode = party_1.pcode"
        strc = strc & " Where party_1.PCODE In (" & mp_prod1 & ")" & " And party.PCODE In (" & mp_prod2 & ")" & " And Credit.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
        strc = strc & " GROUP BY party_1.pname, product.pname"

        ' 1 joins sales and credits, 2 joins transfers and credits, and 3 joins all three, so
        ' credits are always included. Any other value leaves strg empty and the open fails.
        ' Sorting by Party and Product keeps each party's rows together and places the source rows
        ' of one product next to each other, which the break tests below rely on.
        If mp_qty1 = 1 Then
            strg = stra & " UNION ALL " & strc & " Order By Party,Product"
        ElseIf mp_qty1 = 2 Then
            strg = strb & " UNION ALL " & strc & " Order By Party,Product"
        ElseIf mp_qty1 = 3 Then
            strg = stra & " UNION ALL " & strb & " UNION ALL " & strc & " Order By Party,Product"
        End If
        rsmain = Nothing
        rsmain = New ADODB.Recordset
        ' Clearing Err means the check below sees only a failure of this open and not one left
        ' over from an earlier skipped step.
        Err.Clear()
        rsmain.Open(strg, cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            cnn.Close()
            Exit Sub
        End If
        ' With a static cursor, RecordCount is the real row count. With zero rows the loop is
        ' skipped and only the header row is left.
        mp_var = rsmain.RecordCount
        If mp_var > 0 Then
            lngrows = rsmain.RecordCount
            Do While Not rsmain.EOF
                ' On the first record a progress dialog is opened. On each later record
                ' pmsProcessStatus is polled, and a True result closes everything and leaves
                ' without writing any totals.
                If letterformat = 0 Then
                    vendrec = rsmain.AbsolutePosition
                    TRec = vendrec
                    strheading = "Company Party Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                    If Val(TRec) = 1 Then
                        ProgressValue = pmsSetProcess("Please Wait !!! Preparing Report.....", strheading)
                    Else
                        If pmsProcessStatus(ProgressValue, "") = True Then
                            rsmain.Close()
                            cnn.Close()
                            Exit Sub
                        End If
                    End If
                    mystr2 = "Gathering Information....."
                End If
                mp_prodname = rsmain.Fields.Item("Party").Value
                ' A change of party name, compared without regard to case, closes the previous
                ' party and starts a new one. strprodname starts empty, so the first row always
                ' opens a party.
                If UCase(mp_prodname) <> UCase(strprodname) Then
                    ' A party's TOTAL row is written only if it had more than one product row,
                    ' since lngTrackGroupCount counts product rows. A party with a single product
                    ' gets no total.
                    If lngTrackGroupCount > 1 Then
                        lngrowcount = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = lngrowcount + 1
                        myform.MSHFlexGrid1.Row = lngrowcount
                        ' cellfontbold acts on the current cell, so Row and Col are set before
                        ' each cell is made bold.
                        myform.MSHFlexGrid1.col = 0
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 0, "TOTAL : ")
                        myform.MSHFlexGrid1.Row = lngrowcount
                        myform.MSHFlexGrid1.col = 1
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 1, Val(Stotal2))
                        myform.MSHFlexGrid1.Row = lngrowcount
                        myform.MSHFlexGrid1.col = 2
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 2, Val(Stotal3))
                        myform.MSHFlexGrid1.Row = lngrowcount
                        myform.MSHFlexGrid1.col = 3
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 3, Val(Stotal4))
                        myform.MSHFlexGrid1.Row = lngrowcount
                        myform.MSHFlexGrid1.col = 4
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 4, Format(Val(Stotal14), "########0.00"))
                        myform.MSHFlexGrid1.Row = lngrowcount
                        myform.MSHFlexGrid1.col = 5
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 5, Format(Val(Stotal6), "########0.00"))
                        myform.MSHFlexGrid1.Row = lngrowcount
                        myform.MSHFlexGrid1.col = 6
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 6, Format(Val(Stotal19), "########0.00"))
                        myform.MSHFlexGrid1.Row = lngrowcount
                        myform.MSHFlexGrid1.col = 7
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 7, Val(Stotal22))
                        myform.MSHFlexGrid1.Row = lngrowcount
                        myform.MSHFlexGrid1.col = 8
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 8, Format(Val(Stotal25), "########0.00"))
                        ' Net qty is qty plus free plus RPL less credit qty, and net amount is net
                        ' amount less credit amount. For example, 10 + 2 + 1 - 3 gives 10, and 500
                        ' - 120 gives 380.
                        Stotal8 = Val(Stotal2) + Val(Stotal3) + Val(Stotal4) - Val(Stotal22)
                        final8 = Val(Stotal19) - Val(Stotal25)
                        myform.MSHFlexGrid1.Row = lngrowcount
                        myform.MSHFlexGrid1.col = 9
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 9, Val(Stotal8))
                        myform.MSHFlexGrid1.Row = lngrowcount
                        myform.MSHFlexGrid1.col = 10
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 10, Format(Val(final8), "########0.00"))
                    End If
                    ' Every party after the first is preceded by a blank spacer row, because
                    ' lngTrackGroupCount is 0 only before the first party.
                    If lngTrackGroupCount > 0 Then
                        lngrowcount = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = lngrowcount + 1
                    End If
                    ' The party header row shows the party name in a yellow first cell.
                    lngrowcount = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = lngrowcount + 1
                    myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 0, rsmain.Fields.Item("Party").Value)
                    myform.MSHFlexGrid1.Row = lngrowcount
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    ' All product- and party-level sums and both break keys are reset. Clearing
                    ' strtmp makes the first product of the new party open its own row even when
                    ' its name matches the last product of the previous party.
                    final7 = 0
                    final13 = 0
                    final15 = 0
                    final16 = 0
                    final14 = 0
                    final12 = 0
                    final11 = 0
                    final10 = 0
                    final9 = 0
                    final7 = 0
                    final8 = 0
                    lngTrackGroupCount = 0
                    strty = ""
                    strtmp = ""
                    Stotal2 = 0
                    Stotal3 = 0
                    Stotal4 = 0
                    Stotal14 = 0
                    Stotal6 = 0
                    Stotal19 = 0
                    Stotal22 = 0
                    Stotal25 = 0
                    Stotal8 = 0
                    final3 = 0
                    ' lngCols counts parties and decides later whether a GRAND TOTAL is written.
                    lngCols = lngCols + 1
                End If
                strprodname = rsmain.Fields.Item("Party").Value
                strty = rsmain.Fields.Item("Product").Value
                ' A new grid row is opened only when the product name differs from the previous
                ' row's. The sales, transfer and credit rows of one product sit next to each other
                ' after the sort, so they add into the same grid row.
                If UCase(strty) <> UCase(strtmp) Then
                    lngrowcount = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = lngrowcount + 1
                    myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 0, rsmain.Fields.Item("Product").Value)
                    final13 = 0
                    final15 = 0
                    final16 = 0
                    final14 = 0
                    final12 = 0
                    final11 = 0
                    final10 = 0
                    final9 = 0
                    final7 = 0
                    final8 = 0
                    lngTrackGroupCount = lngTrackGroupCount + 1
                End If
                strtmp = rsmain.Fields.Item("Product").Value
                ' The placeholder '0' columns come back as strings, so each value is passed
                ' through Val before it is summed.
                mp_qty = rsmain.Fields.Item("Qty").Value
                mp_free = rsmain.Fields.Item("Free").Value
                mp_repqty = rsmain.Fields.Item("RepQty").Value
                mp_amt = rsmain.Fields.Item("Amount").Value
                mp_disc = rsmain.Fields.Item("Discount").Value
                mp_namt = rsmain.Fields.Item("NetAmount").Value
                mp_CQty = rsmain.Fields.Item("C" & "Qty").Value
                mp_CAmt = rsmain.Fields.Item("C" & "Amt").Value

                ' Each source row rewrites every cell of the product row from the running sums.
                ' For example, a sales row with qty 10 and then a credit row with CQty 3 leave QTY
                ' 10, CDT QTY 3 and NET QTY 7.
                final13 = Val(final13) + Val(mp_qty)
                final15 = Val(final15) + Val(mp_free)
                final16 = Val(final16) + Val(mp_repqty)
                final14 = Val(final14) + Val(mp_amt)
                final12 = Val(final12) + Val(mp_disc)
                final11 = Val(final11) + Val(mp_namt)
                final10 = Val(final10) + Val(mp_CQty)
                final9 = Val(final9) + Val(mp_CAmt)
                final7 = Val(final13) + Val(final15) + Val(final16) - Val(final10)
                final8 = Val(final11) - Val(final9)
                myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 1, Val(final13))
                ' The party and grand sums grow by the same per-row values as the product sums, so
                ' the TOTAL and GRAND TOTAL rows agree with the product rows.
                Stotal2 = Val(Stotal2) + Val(mp_qty)
                Gtotal2 = Val(Gtotal2) + Val(mp_qty)
                myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 2, Val(final15))
                Stotal3 = Val(Stotal3) + Val(mp_free)
                Gtotal3 = Val(Gtotal3) + Val(mp_free)
                myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 3, Val(final16))
                Stotal4 = Val(Stotal4) + Val(mp_repqty)
                Gtotal4 = Val(Gtotal4) + Val(mp_repqty)
                myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 4, Format(Val(final14), "########0.00"))
                Stotal14 = Val(Stotal14) + Val(mp_amt)
                Gtotal5 = Val(Gtotal5) + Val(mp_amt)
                myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 5, Format(Val(final12), "########0.00"))
                Stotal6 = Val(Stotal6) + Val(mp_disc)
                Gtotal7 = Val(Gtotal7) + Val(mp_disc)
                myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 6, Format(Val(final11), "########0.00"))
                Stotal19 = Val(Stotal19) + Val(mp_namt)
                Gtotal8 = Val(Gtotal8) + Val(mp_namt)
                myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 7, Val(final10))
                Stotal22 = Val(Stotal22) + Val(mp_CQty)
                Gtotal10 = Val(Gtotal10) + Val(mp_CQty)
                myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 8, Format(Val(final9), "########0.00"))
                Stotal25 = Val(Stotal25) + Val(mp_CAmt)
                Gtotal11 = Val(Gtotal11) + Val(mp_CAmt)
                myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 9, Val(final7))
                myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 10, Format(Val(final8), "########0.00"))
                rsmain.MoveNext()
            Loop
        End If

        ' State 1 means the recordset is open; if so, it is closed before the reference is
        ' dropped.
        If Not IsNothing(rsmain) Then
            If rsmain.State = 1 Then rsmain.Close()
            rsmain = Nothing
        End If

        ' The loop writes a party's TOTAL only when the next party starts, so the last party's
        ' total is written here, under the same rule of more than one product.
        If lngTrackGroupCount > 1 Then
            ' lngrowcount still holds the last product row. With a single party it is set to Rows,
            ' so the next line adds a blank row before the TOTAL; otherwise the next line leaves
            ' the row count unchanged.
            If lngCols = 1 Then
                lngrowcount = myform.MSHFlexGrid1.Rows
            End If
            myform.MSHFlexGrid1.Rows = lngrowcount + 1
            lngrowcount = myform.MSHFlexGrid1.Rows
            myform.MSHFlexGrid1.Rows = lngrowcount + 1
            myform.MSHFlexGrid1.Row = lngrowcount
            myform.MSHFlexGrid1.col = 0
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 0, "TOTAL : ")
            myform.MSHFlexGrid1.Row = lngrowcount
            myform.MSHFlexGrid1.col = 1
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 1, Val(Stotal2))
            myform.MSHFlexGrid1.Row = lngrowcount
            myform.MSHFlexGrid1.col = 2
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 2, Val(Stotal3))
            myform.MSHFlexGrid1.Row = lngrowcount
            myform.MSHFlexGrid1.col = 3
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 3, Val(Stotal4))
            myform.MSHFlexGrid1.Row = lngrowcount
            myform.MSHFlexGrid1.col = 4
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 4, Format(Val(Stotal14), "########0.00"))
            myform.MSHFlexGrid1.Row = lngrowcount
            myform.MSHFlexGrid1.col = 5
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 5, Format(Val(Stotal6), "########0.00"))
            myform.MSHFlexGrid1.Row = lngrowcount
            myform.MSHFlexGrid1.col = 6
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 6, Format(Val(Stotal19), "########0.00"))
            myform.MSHFlexGrid1.Row = lngrowcount
            myform.MSHFlexGrid1.col = 7
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 7, Val(Stotal22))
            myform.MSHFlexGrid1.Row = lngrowcount
            myform.MSHFlexGrid1.col = 8
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 8, Format(Val(Stotal25), "########0.00"))
            Stotal8 = Val(Stotal2) + Val(Stotal3) + Val(Stotal4) - Val(Stotal22)
            final8 = Val(Stotal19) - Val(Stotal25)
            myform.MSHFlexGrid1.Row = lngrowcount
            myform.MSHFlexGrid1.col = 9
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 9, Val(Stotal8))
            myform.MSHFlexGrid1.Row = lngrowcount
            myform.MSHFlexGrid1.col = 10
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 10, Format(Val(final8), "########0.00"))
        End If

        ' A GRAND TOTAL is written only when more than one party was shown. It comes after a blank
        ' row, has yellow cells, and uses the same net qty and net amount rules as the party
        ' totals.
        If lngCols > 1 Then
            lngrowcount = myform.MSHFlexGrid1.Rows
            myform.MSHFlexGrid1.Rows = lngrowcount + 1
            lngrowcount = myform.MSHFlexGrid1.Rows
            myform.MSHFlexGrid1.Rows = lngrowcount + 1
            myform.MSHFlexGrid1.Row = lngrowcount
            myform.MSHFlexGrid1.col = 0
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 0, "GRAND TOTAL : ")
            myform.MSHFlexGrid1.Row = lngrowcount
            myform.MSHFlexGrid1.col = 1
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 1, Val(Gtotal2))
            myform.MSHFlexGrid1.Row = lngrowcount
            myform.MSHFlexGrid1.col = 2
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 2, Val(Gtotal3))
            myform.MSHFlexGrid1.Row = lngrowcount
            myform.MSHFlexGrid1.col = 3
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 3, Val(Gtotal4))
            myform.MSHFlexGrid1.Row = lngrowcount
            myform.MSHFlexGrid1.col = 4
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 4, Format(Val(Gtotal5), "########0.00"))
            myform.MSHFlexGrid1.Row = lngrowcount
            myform.MSHFlexGrid1.col = 5
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 5, Format(Val(Gtotal7), "########0.00"))
            myform.MSHFlexGrid1.Row = lngrowcount
            myform.MSHFlexGrid1.col = 6
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 6, Format(Val(Gtotal8), "########0.00"))
            myform.MSHFlexGrid1.Row = lngrowcount
            myform.MSHFlexGrid1.col = 7
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 7, Val(Gtotal10))
            myform.MSHFlexGrid1.Row = lngrowcount
            myform.MSHFlexGrid1.col = 8
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 8, Format(Val(Gtotal11), "########0.00"))
            Gtotal12 = Val(Gtotal2) + Val(Gtotal3) + Val(Gtotal4) - Val(Gtotal10)
            Gtotal18 = Val(Gtotal8) - Val(Gtotal11)
            myform.MSHFlexGrid1.Row = lngrowcount
            myform.MSHFlexGrid1.col = 9
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 9, Val(Gtotal12))
            myform.MSHFlexGrid1.Row = lngrowcount
            myform.MSHFlexGrid1.col = 10
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(lngrowcount, 10, Format(Val(Gtotal18), "########0.00"))
        End If

        ' One more blank row is added at the end. FixedRows = 1 then freezes row 0 as the column
        ' header, which is safe because the grid has had at least two rows since the start.
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        myform.MSHFlexGrid1.FixedRows = 1
        myform.MSHFlexGrid1.Col = 1
        ' The log entry takes the form caption and at most the first 200 characters of the report
        ' title.
        WriteUserlog(myform.Text, Mid((myform.Label3.Text), 1, 200), constring, LoginOperator)
        ' Closes the progress dialog that was opened on the first record.
        pmsCloseProcess(ProgressValue)
        ' myform is passed ByVal, so this clears only the local reference, and the caller's form
        ' stays as it is.
        myform = Nothing
        cnn.Close()
        rsmain = Nothing
        GC.Collect()

    End Sub

End Class
