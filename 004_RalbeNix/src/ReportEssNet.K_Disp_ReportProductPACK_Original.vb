' Builds a product-wise sale report from pack challan data and writes it into the caller's form,
' filling its caption, Label3 and MSHFlexGrid1. The one method opens its own ADODB connection and
' runs a query that sums pack detail per party and product for a date range and a party list. It
' then walks the recordset, which is sorted by party name, in a single pass. For each party it
' writes a yellow heading row, one row per product and a bold subtotal row. A grand total row
' follows when more than one product row was written in all. A progress window is started on the
' first record and polled on each later one; if the poll returns True, the recordset and
' connection are closed and the report ends.
Imports System.DateTime
Imports ADODB
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports ClsResizeForm

Partial Public Class ReportEssNet



    ''' <summary>
    ''' p_Dt1 and p_Dt2 go verbatim between the # marks of the SQL date literal, so they must
    ''' already be text the provider reads as a date; cdt1 and cdt2 are used only in the captions.
    ''' sql1 is a comma list of party codes for the IN clause. Sql2 is spliced in just before GROUP
    ''' BY, so it must be empty or begin with a further condition such as AND. With S_WISE, s_MAN
    ''' lists salesperson codes and the party join goes through PACK.SALESPERSONNO, so each group is
    ''' headed by the salesperson's name.
    ''' </summary>
    Public Sub K_Disp_ReportProductPACK_Original(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal sql1 As String, ByVal Sql2 As String, ByVal pending As Integer, ByVal s_MAN As String, ByVal S_WISE As Boolean, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' From here on a failing statement is skipped; Err is checked only after opening the
        ' connection and after opening the query.
        On Error Resume Next
        Dim adoconst As ADODB.Connection = New ADODB.Connection
        adoconst.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If
        Dim sql, Str1, strtemp, ar As String
        Dim tot_rec As Long
        Dim tot As Long
        Dim Help As Integer
        Dim I As Integer
        Dim proc1 As Integer
        Dim tot_red As Integer
        Dim grand_tot_red As Integer
        Dim tot_qty, tot_free, tot_rpl, tot_dis, tot_tr As Double
        Dim grand_tot_qty, grand_tot_free, grand_tot_rpl, grand_tot_dis, grand_tot_tr As Double
        Dim rscheck As ADODB.Recordset = New ADODB.Recordset
        Dim orderby As String
        orderby = ""

        ' An empty party list would leave IN() empty in the query, so the report stops before any
        ' query is run.
        If sql1 = "" Then
            MsgBox("No Record")
            adoconst.Close()
            Exit Sub
        End If

        ' Either branch sets the window title and a Label3 heading that shows the dates as
        ' day/month/year.
        If h_cdt1 = cdt1 Then

            myform.Text = "Sale Report, Pack Challan Sale Challan, Product Wise"
            ' Label3 keeps its font name and size but is made bold.
            myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, CType(myform.Label3.Font.size, Single), FontStyle.Bold)
            myform.Label3.Text = "Sale Challan Party Wise, Product Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        Else
            myform.Text = "Sale Report, Pack Challan Sale Challan, Product Wise"
            myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, CType(myform.Label3.Font.size, Single), FontStyle.Bold)
            myform.Label3.Text = "Sale Challan Party Wise, Product Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If
        With myform
            ' A letterformat of 0 shows the form; any other value fills the grid on a hidden form.
            If letterformat = 0 Then
                .Show()
            Else
                .Hide()
            End If

            .MSHFlexGrid1.set_Cols(6)
            .MSHFlexGrid1.Rows = 3
            .MSHFlexGrid1.FixedRows = 1
            .MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY / PRODUCT / SALESMAN")
            .MSHFlexGrid1.set_TextMatrix(0, 1, "QTY")
            .MSHFlexGrid1.set_TextMatrix(0, 2, "FREE")
            .MSHFlexGrid1.set_TextMatrix(0, 3, "AMT")
            .MSHFlexGrid1.set_TextMatrix(0, 4, "DISC")
            .MSHFlexGrid1.set_TextMatrix(0, 5, "NET AMT")
            .MSHFlexGrid1.set_ColWidth(0, 3500)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            .MSHFlexGrid1.set_ColWidth(1, 1200)
            .MSHFlexGrid1.set_ColAlignment(1, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(1, 7)
            .MSHFlexGrid1.set_ColWidth(2, 1200)
            .MSHFlexGrid1.set_ColAlignment(2, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(2, 7)
            .MSHFlexGrid1.set_ColWidth(3, 1500)
            .MSHFlexGrid1.set_ColAlignment(3, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(3, 7)
            .MSHFlexGrid1.set_ColWidth(4, 1200)
            .MSHFlexGrid1.set_ColAlignment(4, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
            .MSHFlexGrid1.set_ColWidth(5, 1500)
            .MSHFlexGrid1.set_ColAlignment(5, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(5, 7)

            ' Both queries sum quantity, free quantity, amount, replacement quantity and discount
            ' per product and party name, and they sort by party name and then product name; the
            ' group-break loop below depends on this sort.
            If S_WISE = True Then
                sql = "SELECT PARTY.PNAME AS PARTY, PRODUCT.PNAME AS PNAME, PACKDETAIL.pno1, sum(quantity) AS qty, sum(freequantity) AS free, sum(packdetail.amount) AS total, sum(repqty) AS rpl, sum(discount) AS dis, SUM(packdetail.amount-discount) AS netamt FROM (((packdetail LEFT JOIN pack ON pack.invno=packdetail.invno) LEFT JOIN party ON party.pcode=pack.SALESPERSONNO) LEFT JOIN product ON product.pno1=packdetail.pno1) WHERE PACK.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# AND PACK.SALESPERSONNO IN (" & s_MAN & ") AND PACK.PCODE IN(" & sql1 & ")" & Sql2 & " GROUP BY PACKDETAIL.pno1, product.pname, party.pname ORDER BY PARTY.PNAME, PRODUCT.PNAME"
            Else
                sql = "SELECT PARTY.PNAME AS PARTY, PRODUCT.PNAME AS PNAME, PACKDETAIL.pno1, sum(quantity) AS qty, sum(freequantity) AS free, sum(packdetail.amount) AS total, sum(repqty) AS rpl, sum(discount) AS dis, SUM(packdetail.amount-discount) AS netamt FROM (((packdetail LEFT JOIN pack ON pack.invno=packdetail.invno) LEFT JOIN party ON party.pcode=pack.pcode) LEFT JOIN product ON product.pno1=packdetail.pno1) WHERE PACK.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# AND PACK.PCODE IN(" & sql1 & ")" & Sql2 & " GROUP BY PACKDETAIL.pno1, product.pname, party.pname ORDER BY PARTY.PNAME, PRODUCT.PNAME"
            End If
            tot_rec = 0
            rsCheck = Nothing
            rsCheck = New ADODB.Recordset
            Err.Clear()
            ' RecordCount and AbsolutePosition are both read below, so the cursor opened here has
            ' to support them.
            rsCheck.Open(sql, adoconst, 3, LockTypeEnum.adLockUnspecified)
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                adoconst.Close()
                Exit Sub
            End If
            I = 2

            ' With no rows, only the header is shown, but the progress close and cleanup below
            ' still run.
            If rsCheck.RecordCount > 0 Then
                rsCheck.MoveFirst()
                tot = rsCheck.RecordCount
                Do While Not rsCheck.EOF
                    ' AbsolutePosition counts from 1, so tot_rec is 1 only on the first record,
                    ' which starts the progress window; each later record polls it instead.
                    proc1 = rsCheck.AbsolutePosition
                    tot_rec = proc1
                    Str1 = "Sale Challan Party Wise, Product Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                    If Val(tot_rec) = 1 Then
                        Help = pmsSetProcess("Please Wait !!! Preparing Report.....", Str1)
                    Else
                        ' When the status call returns True, the recordset and connection are
                        ' closed and the report ends with only the rows written so far.
                        If pmsProcessStatus(Help, "") Then
                            rsCheck.Close()
                            adoconst.Close()
                            Exit Sub
                        End If
                    End If

                    strtemp = "Gathering Information....."
                    ar = rsCheck.Fields("PARTY").Value
                    ' The query sorts by party name, so each party's products arrive together and
                    ' a change of name marks a group break. orderby starts empty, so the first
                    ' record always opens a heading unless its party name is itself empty.
                    If ar <> orderby Then
                        ' tot_red counts the product rows of the current party; it is still 0 at
                        ' the first heading, so no subtotal comes before the first party.
                        If tot_red > 0 Then
                            ' Each cell is selected through row and col before writing so that
                            ' cellfontbold applies to that cell only.
                            .mshflexgrid1.row = I
                            .mshflexgrid1.col = 0
                            .mshflexgrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(I, 0, "TOTAL : " & Val(tot_red))

                            .mshflexgrid1.row = I
                            .mshflexgrid1.col = 1
                            .mshflexgrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(I, 1, Format(tot_qty, "######0.0"))

                            .mshflexgrid1.row = I
                            .mshflexgrid1.col = 2
                            .mshflexgrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(I, 2, Format(tot_free, "######0.0"))

                            .mshflexgrid1.row = I
                            .mshflexgrid1.col = 3
                            .mshflexgrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(I, 3, Format(tot_rpl, "######0.00"))

                            .mshflexgrid1.row = I
                            .mshflexgrid1.col = 4
                            .mshflexgrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(I, 4, Format(tot_dis, "######0.00"))

                            .mshflexgrid1.row = I
                            .mshflexgrid1.col = 5
                            .mshflexgrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(I, 5, Format(tot_tr, "#######0.00"))

                            I = I + 1
                            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        End If
                        ' The party's sums are added to the grand totals and reset before the next
                        ' heading; at the first heading this adds zeros.
                        grand_tot_red = grand_tot_red + tot_red
                        grand_tot_qty = grand_tot_qty + tot_qty
                        grand_tot_free = grand_tot_free + tot_free
                        grand_tot_rpl = grand_tot_rpl + tot_rpl
                        grand_tot_dis = grand_tot_dis + tot_dis
                        grand_tot_tr = grand_tot_tr + tot_tr
                        tot_red = 0
                        tot_qty = 0
                        tot_free = 0
                        tot_rpl = 0
                        tot_dis = 0
                        tot_tr = 0
                        .MSHFlexGrid1.Row = I
                        .MSHFlexGrid1.Col = 0
                        .mshflexgrid1.cellfontbold = True
                        ' The heading cell is made bold and yellow; the party name is written only
                        ' here, not on the product rows.
                        .MSHFlexGrid1.CellBackColor = Color.Yellow

                        .MSHFlexGrid1.set_TextMatrix(I, 0, rsCheck.Fields("PARTY").Value)

                        I += 1
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                    End If
                    orderby = rsCheck.Fields("PARTY").Value

                    ' Column 0 of a product row holds the product name, and the five figures
                    ' follow in the header's column order.
                    .MSHFlexGrid1.set_TextMatrix(I, 0, rsCheck.Fields("PNAME").Value)
                    .MSHFlexGrid1.set_TextMatrix(I, 1, Format(rsCheck.Fields("QTY").Value, "#####0.0"))
                    .MSHFlexGrid1.set_TextMatrix(I, 2, Format(rsCheck.Fields("FREE").Value, "#####0.0"))
                    .MSHFlexGrid1.set_TextMatrix(I, 3, Format(rsCheck.Fields("TOTAL").Value, "#####0.00"))
                    .MSHFlexGrid1.set_TextMatrix(I, 4, Format(rsCheck.Fields("DIS").Value, "######0.00"))
                    .MSHFlexGrid1.set_TextMatrix(I, 5, Format(rsCheck.Fields("NETAMT").Value, "######0.00"))

                    I += 1
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1

                    ' tot_rpl sums the TOTAL amount shown in the AMT column, and tot_tr sums
                    ' NETAMT, which the query computes as the sum of amount minus discount.
                    tot_qty = tot_qty + rsCheck.Fields("QTY").Value
                    tot_free = tot_free + rsCheck.Fields("FREE").Value
                    tot_rpl = tot_rpl + rsCheck.Fields("TOTAL").Value
                    tot_dis = tot_dis + rsCheck.Fields("DIS").Value
                    tot_tr = tot_tr + rsCheck.Fields("NETAMT").Value

                    tot_red = tot_red + 1
                    rsCheck.MoveNext()
                Loop

                ' After the loop, no change of name has closed the last party, so its subtotal is
                ' written here.
                If tot_red > 0 Then
                    .mshflexgrid1.row = I
                    .mshflexgrid1.col = 0
                    .mshflexgrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(I, 0, "TOTAL : " & Val(tot_red))

                    .mshflexgrid1.row = I
                    .mshflexgrid1.col = 1
                    .mshflexgrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(I, 1, Format(tot_qty, "######0.0"))

                    .mshflexgrid1.row = I
                    .mshflexgrid1.col = 2
                    .mshflexgrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(I, 2, Format(tot_free, "######0.0"))

                    .mshflexgrid1.row = I
                    .mshflexgrid1.col = 3
                    .mshflexgrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(I, 3, Format(tot_rpl, "######0.00"))

                    .mshflexgrid1.row = I
                    .mshflexgrid1.col = 4
                    .mshflexgrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(I, 4, Format(tot_dis, "######0.00"))

                    .mshflexgrid1.row = I
                    .mshflexgrid1.col = 5
                    .mshflexgrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(I, 5, Format(tot_tr, "#######0.00"))

                    I = I + 1
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                End If
                grand_tot_red = grand_tot_red + tot_red
                grand_tot_qty = grand_tot_qty + tot_qty
                grand_tot_free = grand_tot_free + tot_free
                grand_tot_rpl = grand_tot_rpl + tot_rpl
                grand_tot_dis = grand_tot_dis + tot_dis
                grand_tot_tr = grand_tot_tr + tot_tr
                tot_red = 0
                tot_qty = 0
                tot_free = 0
                tot_rpl = 0
                tot_dis = 0
                tot_tr = 0
                If grand_tot_red > 1 Then
                    I = I + 1
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1

                    .MSHFlexGrid1.Row = I
                    .MSHFlexGrid1.Col = 0
                    .mshflexgrid1.cellfontbold = True
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(I, 0, "GRAND TOTAL : " & Val(grand_tot_red))

                    .MSHFlexGrid1.Row = I
                    .MSHFlexGrid1.Col = 1
                    .mshflexgrid1.cellfontbold = True
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(I, 1, Format(grand_tot_qty, "######0.0"))

                    .MSHFlexGrid1.Row = I
                    .MSHFlexGrid1.Col = 2
                    .mshflexgrid1.cellfontbold = True
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(I, 2, Format(grand_tot_free, "######0.0"))

                    .MSHFlexGrid1.Row = I
                    .MSHFlexGrid1.Col = 3
                    .mshflexgrid1.cellfontbold = True
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(I, 3, Format(grand_tot_rpl, "######0.00"))

                    .MSHFlexGrid1.Row = I
                    .MSHFlexGrid1.Col = 4
                    .mshflexgrid1.cellfontbold = True
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(I, 4, Format(grand_tot_dis, "######0.00"))

                    .MSHFlexGrid1.Row = I
                    .MSHFlexGrid1.Col = 5
                    .mshflexgrid1.cellfontbold = True
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(I, 5, Format(grand_tot_tr, "#######0.00"))

                    I = I + 1
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                End If

            End If
            ' This runs whether or not any rows came back; with none, Help is still 0 when it is
            ' passed.
            pmsCloseProcess(Help)
            If Not IsNothing(rsCheck) Then
                If rsCheck.State = ADODB.ObjectStateEnum.adStateOpen Then
                    rsCheck.Close()
                End If
                rsCheck = Nothing
            End If
        End With
        adoconst.Close()
        rsCheck = Nothing
        ' A collection is forced after the ADODB references are dropped.
        Call System.GC.Collect()
    End Sub


End Class
