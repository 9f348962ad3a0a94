' Builds a cross-tab sales or transfer report in the calling form's MSHFlexGrid1 for a date range,
' with one row per party (and its city) or per product (and its company). It runs in two passes
' over one ADODB connection. The first query lists the distinct products or parties that become
' column pairs (quantity, then amount), plus total columns when there are several. The second
' query sums quantity and amount per company, product, party and city, and pours each row into the
' matching cells. A progress window opened on the first column pass supplies the handle that later
' cancel checks and the final close use.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Drawing

Partial Public Class ReportEssNet

    ''' <summary>
    ''' P_RT picks the layout: 1 puts parties in rows and products in columns, 2 puts products in
    ''' rows and parties in columns. P_RTYPE picks the source: 1 sales, 2 transfers out, 3 both.
    ''' p_Dt1 and p_Dt2 go straight into the SQL inside # delimiters, while cdt1 and cdt2 only feed
    ''' the caption. P_TPno, P_TParty and P_TCOMP are pasted into IN (...) clauses, so they must
    ''' already be valid SQL list text.
    ''' </summary>
    Public Sub SK_CompPartyProductReport(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_RTYPE As Integer, ByVal P_TCOMP As String, ByVal P_TParty As String, ByVal P_RT As Integer, ByVal P_TPno As String, ByVal LoginOperator As String)
        ' With errors resumed, a failing statement is skipped silently, so only the explicit
        ' Err.Number checks after the connect and after the main query stop the report.
        On Error Resume Next
        Dim k As New clsPmsErrorLog
        Dim c As New ADODB.Connection
        c.Open(constring)
        ' Without an open connection every later query would fail quietly, so the method reports
        ' the error and leaves at once.
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If
        Dim rs As New ADODB.Recordset
        Dim top As Integer
        Dim lr, lf, trc, cname, product, party, msg, mtext, city, tpno As String
        Dim totalqty, totalamount, mamt, SaleAmount, SaleQty, TransferAmount, TransferQty As Double
        Dim uid, cols, drow, mrow, tcol As Integer
        Dim rcnt As Double
        Dim mlr, rcur As String
        Dim mp, lrow, i, j, tempRowCount As Long
        Dim TotalPrintedRec, totalc As Integer
        Dim mcp As Object
        Dim amt(), ramt(), mp1, mp2, mp3, mp4, mp5 As String
        Dim totalcol() As Object
        Dim incr1, incr2 As Integer
        Dim otlqty, otlamt, qty, amount As Double
        Dim column As Object
        Dim crow As Integer
        myform.Label3.Font = New Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        ' cdt1 and cdt2 appear only in this caption and in the progress message; the queries
        ' filter on the string dates.
        myform.Label3.Text = "Company/Party Wise Product Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        myform.Text = "|| Company/Party Wise Comparative Analysis ||"
        With myform
            ' Columns 0 and 1 are fixed descriptors (party and city here), so the data column
            ' pairs always start at index 2, as the later matching loop assumes.
            If P_RT = 1 Then
                .MSHFlexGrid1.Clear()
                .MSHFlexGrid1.Rows = 1
                .MSHFlexGrid1.set_Cols(2)
                .MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY NAME")
                .MSHFlexGrid1.set_ColWidth(0, 2500)
                .MSHFlexGrid1.set_ColAlignment(0, 1)
                .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
                .MSHFlexGrid1.set_TextMatrix(0, 1, "CITY")
                .MSHFlexGrid1.set_ColWidth(1, 1500)
                .MSHFlexGrid1.set_ColAlignment(1, 1)
                .MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
                If P_RTYPE = 1 Then
                    rs = Nothing
                    rs = New ADODB.Recordset
                    rs.Open("Select Distinct Product.Pname As Sname From (Sale INNER JOIN Saledetail On Sale.Invno = Saledetail.Invno) INNER JOIN Product On Saledetail.Pno1 = Product.Pno1 Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Product.Pno1 In (" & P_TPno & ") Order By Product.Pname", c, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                ElseIf P_RTYPE = 2 Then
                    rs = Nothing
                    rs = New ADODB.Recordset
                    rs.Open("Select Distinct Product.Pname As Sname From (Transferout INNER JOIN Transferoutdetail On Transferout.Invno = Transferoutdetail.Invno) INNER JOIN Product On Transferoutdetail.Pno1 = Product.Pno1 Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Product.Pno1 In (" & P_TPno & ") Order By Product.Pname", c, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                ElseIf P_RTYPE = 3 Then
                    lr = "Select Distinct Product.Pname As Sname From (Sale INNER JOIN Saledetail On Sale.Invno = Saledetail.Invno) INNER JOIN Product On Saledetail.Pno1 = Product.Pno1 Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Product.Pno1 In (" & P_TPno & ")"
                    lf = "Select Distinct Product.Pname As Sname From (Transferout INNER JOIN Transferoutdetail On Transferout.Invno = Transferoutdetail.Invno) INNER JOIN Product On Transferoutdetail.Pno1 = Product.Pno1 Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Product.Pno1 In (" & P_TPno & ")"
                    rs = Nothing
                    rs = New ADODB.Recordset
                    ' UNION removes duplicate names, so a product both sold and transferred gets
                    ' only one column pair. The ORDER BY on the alias applies to the combined
                    ' result.
                    rs.Open(lr & " UNION " & lf & " Order By Sname", c, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                End If
                'MODULE FOR FETCHING PRODUCT WHICH IS SELECTED BY USER
            ElseIf P_RT = 2 Then
                'MODULE TO ENTER COMPANY WISE
                .MSHFlexGrid1.Clear()
                .MSHFlexGrid1.Rows = 1
                .MSHFlexGrid1.set_Cols(2)
                .MSHFlexGrid1.set_TextMatrix(0, 0, "PRODUCT NAME")
                .MSHFlexGrid1.set_ColWidth(0, 2500)
                .MSHFlexGrid1.set_ColAlignment(0, 1)
                .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
                .MSHFlexGrid1.set_TextMatrix(0, 1, "COMPANY")
                .MSHFlexGrid1.set_ColWidth(1, 1700)
                .MSHFlexGrid1.set_ColAlignment(1, 1)
                .MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
                If P_RTYPE = 1 Then
                    ' Parties are filtered by name, not code, so P_TParty must hold quoted party
                    ' names.
                    rs.Open("Select Distinct Party.Pname As Sname From Sale INNER JOIN Party On Sale.Pcode = Party.Pcode Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Party.pname In (" & P_TParty & ") Order By Party.Pname", c, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                ElseIf P_RTYPE = 2 Then
                    rs.Open("Select Distinct Party.Pname As Sname From Transferout INNER JOIN Party On Transferout.Pcode = Party.Pcode Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Party.pname In (" & P_TParty & ") Order By Party.Pname", c, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                ElseIf P_RTYPE = 3 Then
                    lr = "Select Distinct Party.Pname As Sname From Sale INNER JOIN Party On Sale.Pcode = Party.Pcode Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Party.pname In (" & P_TParty & ")"
                    lf = "Select Distinct Party.Pname As Sname From Transferout INNER JOIN Party On Transferout.Pcode = Party.Pcode Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Party.pname In (" & P_TParty & ")"
                    rs.Open(lr & " UNION " & lf & " Order By Sname", c, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                End If
            End If
            ' The static cursor makes RecordCount a real count, which decides below whether total
            ' columns are needed.
            totalc = rs.RecordCount
            If totalc > 0 Then
                Do Until rs.EOF
                    TotalPrintedRec = rs.AbsolutePosition
                    mp = TotalPrintedRec
                    mtext = "Company/Party Wise Product Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                    ' The first record opens the progress window and keeps its handle in uid;
                    ' later iterations reuse that handle.
                    If Val(mp) = 1 Then
                        uid = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", mtext)
                    Else
                        ' A True result from the status check ends the report early, closing the
                        ' recordset and connection without showing the form.
                        If SK_ModGlobal.pmsProcessStatus(uid, "") Then
                            rs.Close()
                            rs = Nothing
                            c.Close()
                            Exit Sub
                        End If
                    End If
                    mp1 = "Gathering Information....."
                    ' Each name adds two columns: its own header for quantity, then "AMT" for
                    ' amount. For example, products A and B give columns 2 to 5.
                    cols = .MSHFlexGrid1.get_Cols()
                    .MSHFlexGrid1.set_Cols(cols + 2)
                    .MSHFlexGrid1.set_TextMatrix(0, cols, rs.Fields("Sname").Value)
                    .MSHFlexGrid1.set_ColWidth(cols, 2000)
                    .MSHFlexGrid1.set_ColAlignment(cols, 7)
                    .MSHFlexGrid1.set_ColAlignmentFixed(cols, 7)
                    .MSHFlexGrid1.set_TextMatrix(0, cols + 1, "AMT")
                    .MSHFlexGrid1.set_ColWidth(cols + 1, 1500)
                    .MSHFlexGrid1.set_ColAlignment(cols + 1, 7)
                    .MSHFlexGrid1.set_ColAlignmentFixed(cols + 1, 7)
                    rs.MoveNext()
                Loop
                ' TOTAL QTY and TOTAL AMT are added only for two or more names. incr1 keeps that
                ' count so the fill loop knows the last two columns are totals.
                If totalc > 1 Then
                    cols = .MSHFlexGrid1.get_Cols()
                    .MSHFlexGrid1.set_Cols(cols + 2)
                    .MSHFlexGrid1.set_TextMatrix(0, cols, "TOTAL QTY")
                    .MSHFlexGrid1.set_ColWidth(cols, 1500)
                    .MSHFlexGrid1.set_ColAlignment(cols, 7)
                    .MSHFlexGrid1.set_ColAlignmentFixed(cols, 7)
                    .MSHFlexGrid1.set_TextMatrix(0, cols + 1, "TOTAL AMT")
                    .MSHFlexGrid1.set_ColWidth(cols + 1, 1500)
                    .MSHFlexGrid1.set_ColAlignment(cols + 1, 7)
                    .MSHFlexGrid1.set_ColAlignmentFixed(cols + 1, 7)
                    incr1 = totalc
                End If
            End If
            If Not IsNothing(rs) Then
                If rs.State = 1 Then
                    rs.Close()
                End If
                rs = Nothing
            End If
            'ENTRY OF COMPANY WISE DETAILS IS OVER END

            crow = .MSHFlexGrid1.get_Cols() - 1
            ' totalcol has one slot per grid column index, from 0 to the last column, and collects
            ' the figures for the grand-total row.
            ReDim totalcol(crow)
            ' This sales query carries the fixed conditions Pno1 = 0 and Pcode = 0 instead of the
            ' user's lists.
            lr = "Select party_1.pname As Company, product.pname As Product, party.pname As Party, party.city As City, Sum(saledetail.quantity) As Qty, Sum(saledetail.quantity*saledetail.Rate-saledetail.discount) As Amt FROM (((sale INNER JOIN saledetail On sale.invno = saledetail.invno) INNER JOIN party On sale.pcode = party.pcode) INNER JOIN product On saledetail.pno1 = product.pno1) INNER JOIN party As party_1 On product.company = party_1.pcode Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Saledetail.Pno1 = (0) And Sale.Pcode = (0) GROUP BY party_1.pname, product.pname, party.pname, party.city"
            ' Sales are grouped by company, product, party and city. The amount is quantity times
            ' rate minus the line discount, filtered by the product, party and company lists.
            lf = "Select party_1.pname As Company, product.pname As Product, party.pname As Party, party.city As City, Sum(saledetail.quantity) As Qty, Sum(saledetail.quantity*saledetail.Rate-saledetail.discount) As Amt FROM (((sale INNER JOIN saledetail On sale.invno = saledetail.invno) INNER JOIN party On sale.pcode = party.pcode) INNER JOIN product On saledetail.pno1 = product.pno1) INNER JOIN party As party_1 On product.company = party_1.pcode Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Saledetail.Pno1 In (" & P_TPno & ") And Party.Pname In (" & P_TParty & ") And Party_1.Pname In (" & P_TCOMP & ") GROUP BY party_1.pname, product.pname, party.pname, party.city"
            ' This is the same aggregation as the sales query, but drawn from transfer-out
            ' invoices and their detail lines.
            tpno = "Select party_1.pname As Company, product.pname As Product, party.pname As Party, party.city As City, Sum(Transferoutdetail.quantity) As Qty, Sum(Transferoutdetail.quantity*Transferoutdetail.Rate-Transferoutdetail.discount) As Amt FROM (((Transferout INNER JOIN Transferoutdetail On Transferout.invno = Transferoutdetail.invno) INNER JOIN party On Transferout.pcode = party.pcode) INNER JOIN product On Transferoutdetail.pno1 = product.pno1) INNER JOIN party As party_1 On product.company = party_1.pcode Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Transferoutdetail.Pno1 In (" & P_TPno & ") And Party.Pname In (" & P_TParty & ") And Party_1.Pname In (" & P_TCOMP & ") GROUP BY party_1.pname, product.pname, party.pname, party.city"
            If P_RTYPE = 1 Then
                mlr = lr & " UNION " & lf & ""
            ElseIf P_RTYPE = 2 Then
                mlr = lr & " UNION " & tpno & ""
            ElseIf P_RTYPE = 3 Then
                ' UNION ALL keeps a sales row and a transfer row even when every value in them
                ' matches, so both are added into the same cells instead of one being dropped.
                mlr = lf & " UNION ALL " & tpno & ""
            End If
            ' Clearing first means the check below reflects only errors from opening the main
            ' query.
            Err.Clear()
            If P_RT = 1 Then
                rs = Nothing
                rs = New ADODB.Recordset
                ' Sorting by the row key first keeps each party's lines together. This is needed
                ' because a new grid row starts only when the key differs from the previous
                ' record's key.
                rs.Open(mlr & " Order By Party,Product", c, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            Else
                rs = Nothing
                rs = New ADODB.Recordset
                rs.Open(mlr & " Order By Product,Party", c, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            End If
            ' The progress window is closed here too, so it does not stay open when the main query
            ' fails.
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                SK_ModGlobal.pmsCloseProcess(uid)
                c.Close()
                Exit Sub
            End If
            totalc = rs.RecordCount
            Dim ln As Integer
            If totalc > 0 Then
                Do Until rs.EOF
                    If P_RT = 1 Then
                        trc = rs.Fields("Party").Value
                    Else
                        trc = rs.Fields("Product").Value
                    End If
                    ' rcur holds the previous record's row key. Because the data is sorted, a
                    ' change in key means this party or product has not yet had a grid row.
                    If trc <> rcur Then
                        drow = .MSHFlexGrid1.Rows
                        .MSHFlexGrid1.Rows() = drow + 1
                        .MSHFlexGrid1.set_TextMatrix(drow, 0, trc)
                        If P_RT = 1 Then
                            If rs.Fields("City").Value.ToString <> "" Then
                                .MSHFlexGrid1.set_TextMatrix(drow, 1, rs.Fields("City").Value)
                            End If
                        Else
                            If rs.Fields("Company").Value.ToString <> "" Then
                                .MSHFlexGrid1.set_TextMatrix(drow, 1, rs.Fields("Company").Value)
                            End If
                        End If
                        ' ln counts the grid rows created, which decides whether a grand-total row
                        ' is worth adding.
                        ln = ln + 1
                    End If
                    rcur = trc
                    If P_RT = 1 Then
                        party = rs.Fields("Product").Value
                    Else
                        party = rs.Fields("Party").Value
                    End If
                    ' The column is found by a case-insensitive match of the record's product or
                    ' party name against the header text, starting at column 2. rcnt keeps the
                    ' quantity column's index.
                    For column = 2 To .MSHFlexGrid1.get_Cols() - 1
                        product = .MSHFlexGrid1.get_TextMatrix(0, column)
                        If UCase(party) = UCase(product) Then
                            rcnt = column
                            Exit For
                        End If
                    Next column
                    ' A blank or null Qty or Amt is treated as 0, so the additions below never
                    ' meet an empty value.
                    If rs.Fields("Qty").Value.ToString <> "" Then
                        qty = CDbl(rs.Fields("Qty").Value)
                    Else
                        qty = 0
                    End If
                    If rs.Fields("Amt").Value.ToString <> "" Then
                        amount = CDbl(rs.Fields("Amt").Value)
                    Else
                        amount = 0
                    End If
                    If rcnt > 0 Then
                        ' Quantity is added, formatted to at most four decimals, then passed
                        ' through Val again, which drops trailing zeros. For example, 2.5 plus
                        ' 1.25 shows as 3.75, and 2 plus 1 shows as 3, not 3.0.
                        .MSHFlexGrid1.set_TextMatrix(drow, rcnt, Val(.MSHFlexGrid1.get_TextMatrix(drow, rcnt)) + Val(qty))
                        .MSHFlexGrid1.set_TextMatrix(drow, rcnt, Format(Val(.MSHFlexGrid1.get_TextMatrix(drow, rcnt)), "########0.0###"))
                        .MSHFlexGrid1.set_TextMatrix(drow, rcnt, Val(.MSHFlexGrid1.get_TextMatrix(drow, rcnt)))
                        ' The amount cell beside it keeps two decimals. For example, 150 plus 49.5
                        ' shows as 199.50.
                        .MSHFlexGrid1.set_TextMatrix(drow, rcnt + 1, Val(.MSHFlexGrid1.get_TextMatrix(drow, rcnt + 1)) + Val(amount))
                        .MSHFlexGrid1.set_TextMatrix(drow, rcnt + 1, Format(Val(.MSHFlexGrid1.get_TextMatrix(drow, rcnt + 1)), "########0.00"))
                        ' The same quantity and amount also build up in totalcol at the matching
                        ' indexes, for the grand-total row.
                        totalcol(rcnt) = Val(totalcol(rcnt)) + Val(qty)
                        totalcol(rcnt) = Format(Val(totalcol(rcnt)), "########0.0###")
                        totalcol(rcnt) = Val(totalcol(rcnt))
                        totalcol(rcnt + 1) = Val(totalcol(rcnt + 1)) + Val(amount)
                        totalcol(rcnt + 1) = Format(Val(totalcol(rcnt + 1)), "########0.00")
                        ' With several name columns, the record is also added to the row's TOTAL
                        ' QTY and TOTAL AMT, which are the last two columns. For example, with 10
                        ' columns tcol is 8.
                        If Val(incr1) > 1 Then
                            tcol = .MSHFlexGrid1.get_Cols() - 2
                            .MSHFlexGrid1.set_TextMatrix(drow, tcol, Val(.MSHFlexGrid1.get_TextMatrix(drow, tcol)) + Val(qty))
                            .MSHFlexGrid1.set_TextMatrix(drow, tcol, Format(Val(.MSHFlexGrid1.get_TextMatrix(drow, tcol)), "########0.0###"))
                            .MSHFlexGrid1.set_TextMatrix(drow, tcol, Val(.MSHFlexGrid1.get_TextMatrix(drow, tcol)))
                            .MSHFlexGrid1.set_TextMatrix(drow, tcol + 1, Val(.MSHFlexGrid1.get_TextMatrix(drow, tcol + 1)) + Val(amount))
                            .MSHFlexGrid1.set_TextMatrix(drow, tcol + 1, Format(Val(.MSHFlexGrid1.get_TextMatrix(drow, tcol + 1)), "########0.00"))
                            totalcol(tcol) = Val(totalcol(tcol)) + Val(qty)
                            totalcol(tcol) = Format(Val(totalcol(tcol)), "########0.0###")
                            totalcol(tcol) = Val(totalcol(tcol))
                            totalcol(tcol + 1) = Val(totalcol(tcol + 1)) + Val(amount)
                            totalcol(tcol + 1) = Format(Val(totalcol(tcol + 1)), "########0.00")
                        End If
                    End If
                    rs.MoveNext()
                Loop
                ' Two rows are added: a blank separator, then the grand-total row. The second drow
                ' read points at the last row.
                If ln > 1 Then
                    drow = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows() = drow + 1
                    drow = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows() = drow + 1
                    .MSHFlexGrid1.set_TextMatrix(drow, 0, "GRAND TOTAL : ")
                    .MSHFlexGrid1.Row = drow
                    .MSHFlexGrid1.Col = 0
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    ' Every data column from 2 onward is highlighted and filled from totalcol.
                    ' This includes the total columns when they exist.
                    For column = 2 To .MSHFlexGrid1.get_Cols() - 1
                        .MSHFlexGrid1.Row = drow
                        .MSHFlexGrid1.Col = column
                        .MSHFlexGrid1.CellBackColor = Color.Yellow
                        .MSHFlexGrid1.set_TextMatrix(drow, column, totalcol(column))
                    Next column
                End If
            End If
            If Not IsNothing(rs) Then
                If rs.State = 1 Then
                    rs.Close()
                End If
                rs = Nothing
            End If
            ' A trailing empty row is added, and FixedRows = 1 keeps only the header row fixed.
            drow = .MSHFlexGrid1.Rows
            .MSHFlexGrid1.Rows() = drow + 1
            .MSHFlexGrid1.FixedRows() = 1
            ' The progress window opened during the column pass is closed only after both passes
            ' finish.
            SK_ModGlobal.pmsCloseProcess(uid)
            .Show()
            ' The user log gets the form title and at most the first 200 characters of the
            ' caption.
            Call SK_ModGlobal.WriteUserlog(.Text, Mid$(.Label3.Text, 1, 200), constring, LoginOperator)
        End With
        ' The connection stays open through both passes and is closed only after the form has been
        ' shown and the log written.
        c.Close()
        rs = Nothing
        GC.Collect()
        Exit Sub



    End Sub

End Class
