Option Strict Off
Option Explicit On

Partial Public Class ReportEssNet
    ''' <summary>
    ''' Fills myform.MSHFlexGrid1 with unpaid credit sale lines for the chosen parties and date
    ''' range, grouped by party with subtotals and a grand total.
    ''' </summary>
    Public Function MR_Creditbillpartyprod(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        ' Any failing statement is skipped and execution continues with the next one. Errors never
        ' stop the report.
        On Error Resume Next
        Dim i, f1, f2 As Object
        Dim cc As Object
        Dim partystr As Object
        Dim objerr As New clsPmsErrorLog
        Dim tmppartyname, tmppartynameprev As Object
        Dim chk As Object
        Dim rowcntr As Integer
        Dim partystrarr() As String
        Dim tmploopint As Integer

        Dim oconn As New ADODB.Connection
        oconn.Open(constring)
        ' The grid is emptied before any dialog, so a cancelled run leaves no earlier report on
        ' screen.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then
            Dim rs_company As New ADODB.Recordset
            Dim strcompany As String

            strcompany = "SELECT yearfrom, yearto,prefix From company"
            rs_company.Open(strcompany, oconn, ADODB.CursorTypeEnum.adOpenStatic)

            ' An unset Date parameter equals CDate("12:00:00 AM"). If either date is unset, the
            ' range falls back to the company's yearfrom and yearto.
            If ((IsDate(cdt1) = False) Or (cdt1 = CDate("12:00:00 AM"))) Or ((IsDate(cdt2) = False) Or (cdt2 = CDate("12:00:00 AM"))) Then

                '--- Find Company Financial year [If there is more than 2 years available for that particular Company]

                cdt1 = rs_company("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs_company("yearto").Value
                cdt1.AddDays(+1)

                h_cdt1 = rs_company("yearfrom").Value
                cdt1.AddDays(-1)

            Else

                cdt1 = cddt1
                cdt2 = cddt2

            End If
            With rs_company
                .Close()
            End With

            ' A dialog result of 5 ends the report before any party list or grid is built.
            If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then
                GoTo Return_Part
            End If

        Else

            If ((IsDate(cdt1) = False) Or (cdt1 = CDate("12:00:00 AM"))) Or ((IsDate(cdt2) = False) Or (cdt2 = CDate("12:00:00 AM"))) Then

                If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then
                    GoTo Return_Part
                End If

            End If

        End If    '--   If useReportdate=false

Here_Core:

        ' Dates go into the #...# literals in month/day/year order, which is how Jet/Access SQL
        ' reads them whatever the regional settings.
        f1 = Format(cdt1, "MM/dd/yyyy")
        f2 = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2

        Dim query As String
        Dim caption As String
        Dim colwidthstr As String
        Dim colalignstr As String
        Dim chktemp As Object

        ' Only parties with accounttype 1 are offered, sorted by name.
        query = "select  party.pname,party.pcode from party where accounttype=1 order by party.pname"
        caption = "COMPANY,CODE"
        colwidthstr = "2500,800"
        colalignstr = "1,1"
        Sk_ModCusparty.Sk_LoadCusparty(query, 0, caption, colwidthstr, colalignstr, 1, oconn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked Then
            GoTo Return_Part
        End If
        ' A single row means only the header is present and there are no parties to choose from.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            GoTo Return_Part
        Else

            ' Column 1 holds 1 for a ticked party and column 3 holds its code. If nothing is
            ' ticked, every listed party goes into the report.
            chktemp = 0
            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 1) = 1 Then
                    If partystr = "" Then
                        partystr = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 3)
                    Else
                        partystr = partystr & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 3)
                    End If
                    chktemp = 1
                End If
            Next
            If chktemp = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If partystr = "" Then
                        partystr = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 3)
                    Else
                        partystr = partystr & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 3)
                    End If
                Next
            End If

        End If
        chk = 0

        SK_FrmCusparty.Close()

        Dim rs_dom As New ADODB.Recordset

        Dim rw_col As Integer

        ' The grid has seven columns and row 0 as its fixed header. Rows = 2 here and the +1 below
        ' leave row 1 blank, so data starts at row 2, matching rowcntr = 2.
        myform.MSHFlexGrid1.Clear()       ' Initialize the flex grid
        myform.MSHFlexGrid1.set_Cols(7)
        myform.MSHFlexGrid1.Rows = 2
        myform.MSHFlexGrid1.fixedRows = 1

        rw_col = 0
        myform.MSHFlexGrid1.set_TextMatrix(0, rw_col, "INVNO")
        myform.MSHFlexGrid1.set_ColWidth(rw_col, 800)
        myform.MSHFlexGrid1.set_ColAlignment(rw_col, 1)

        rw_col = rw_col + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, rw_col, "INV DATE")
        myform.MSHFlexGrid1.set_ColWidth(rw_col, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(rw_col, 1)

        rw_col = rw_col + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, rw_col, "TRANSPORT")
        myform.MSHFlexGrid1.set_ColWidth(rw_col, 2400)
        myform.MSHFlexGrid1.set_ColAlignment(rw_col, 1)

        rw_col = rw_col + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, rw_col, "PRODUCT")
        myform.MSHFlexGrid1.set_ColWidth(rw_col, 3000)
        myform.MSHFlexGrid1.set_ColAlignment(rw_col, 1)

        rw_col = rw_col + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, rw_col, "RATE")
        myform.MSHFlexGrid1.set_ColWidth(rw_col, 1000)
        ' Alignment 7 right-aligns the numeric columns and their headers. Alignment 1 above
        ' left-aligns text.
        myform.MSHFlexGrid1.set_ColAlignmentFixed(rw_col, 7)
        myform.MSHFlexGrid1.set_ColAlignment(rw_col, 7)

        rw_col = rw_col + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, rw_col, "QTY(LT)")
        myform.MSHFlexGrid1.set_ColWidth(rw_col, 1100)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(rw_col, 7)
        myform.MSHFlexGrid1.set_ColAlignment(rw_col, 7)

        rw_col = rw_col + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, rw_col, "AMOUNT")
        myform.MSHFlexGrid1.set_ColWidth(rw_col, 1300)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(rw_col, 7)
        myform.MSHFlexGrid1.set_ColAlignment(rw_col, 7)

        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.Name.ToString, myform.Label3.Font.Size, System.Drawing.FontStyle.Bold)

        myform.Text = "Party Wise Credit Bill Product Report"
        myform.Label3.Text = "Party Wise Credit Bill Product Report For The Period Of: " & Format(cdt1, "MMM yy") & " To: " & Format(cdt2, "MMM yy")
        myform.Show()           ' Show the FlexGrid form

        Dim tmp_invno, prev_invno, tmp_invdate, prev_invdate, tmp_transport, prev_transport As Object
        Dim noofline, tmp_qty_total, tmp_linetotal As Object
        Dim tot_noofline, tot_qty, tot_amount As Object

        cc = 0
        rowcntr = 2
        rw_col = 0

        tmp_invno = ""
        prev_invno = ""
        tmp_invdate = ""
        prev_invdate = ""
        tmp_transport = ""
        prev_transport = ""

        Dim strsql As String

        ' Each picked code goes through Val and is written with the invariant culture, so the IN
        ' list holds only numerals with '.' as the decimal point. A non-numeric code becomes 0.
        partystrarr = Split(partystr, ",")
        For tmploopint = 0 To UBound(partystrarr)
            partystrarr(tmploopint) = Val(partystrarr(tmploopint)).ToString(System.Globalization.CultureInfo.InvariantCulture)
        Next
        partystr = Join(partystrarr, ",")

        ' The ORDER BY on party name is what keeps each party's lines together for the break test
        ' in the loop. The condition sale.gross > sale.paid keeps only invoices not fully paid. A
        ' sale with no detail line still yields one row, with empty product, rate and amount.
        strsql = "select party.pname,party.address1,Party.address2,Party.address3,Party.city,Party.state,Party.phone1,Party.phone2,Party.phone3,Product.pno1,Product.pname as product,sale.invno,sale.invdate,sale.invoicetype,sale.transport,saledetail.quantity,saledetail.rate,saledetail.amount" & _
            " from ((sale left join saledetail on sale.invno=saledetail.invno)left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode" & _
            " where party.pcode in(" & partystr & ") and sale.invdate between # " & f1 & "# and # " & f2 & " # and  sale.gross >sale.paid order by party.pname,sale.invdate,Product.pname"

        rs_dom.Open(strsql, oconn, ADODB.CursorTypeEnum.adOpenStatic)
        If rs_dom.RecordCount > 0 Then
            ' MoveFirst runs only when the recordset has rows. With no rows the loop body never
            ' runs.
            rs_dom.MoveFirst()
        End If

        tmppartyname = ""
        tmppartynameprev = ""
        noofline = 0
        tmp_qty_total = 0
        tmp_linetotal = 0

        ' rowcntr always points at the next empty row. Every row written is followed by Rows + 1,
        ' so the grid keeps one spare row at the bottom.
        Do While Not rs_dom.EOF
            rw_col = 0
            tmppartyname = rs_dom("pname").Value
            ' The party break is case-insensitive. The first record always starts a heading
            ' because the previous name begins as "".
            If UCase(tmppartyname) <> UCase(tmppartynameprev) Then
                '-- total of the previous party
                If noofline > 1 Then
                    ' A subtotal row is written only when the party had more than one line. A
                    ' single-line party gets no total row but still counts toward the grand total.
                    myform.MSHFlexGrid1.Row = rowcntr
                    myform.MSHFlexGrid1.Col = 3
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(rowcntr, 3, "Total:" & Val(noofline))

                    myform.MSHFlexGrid1.Row = rowcntr
                    ' With seven columns, Cols - 2 and Cols - 1 are QTY(LT) and AMOUNT.
                    myform.MSHFlexGrid1.Col = myform.MSHFlexGrid1.get_Cols - 2
                    myform.MSHFlexGrid1.CellFontBold = True
                    ' Totals use "########0.00", so 1234.5 shows as "1234.50" with no thousands
                    ' separator.
                    myform.MSHFlexGrid1.set_TextMatrix(rowcntr, myform.MSHFlexGrid1.get_Cols - 2, Format(tmp_qty_total, "########0.00"))

                    myform.MSHFlexGrid1.Row = rowcntr
                    myform.MSHFlexGrid1.Col = myform.MSHFlexGrid1.get_Cols - 1
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(rowcntr, myform.MSHFlexGrid1.get_Cols - 1, Format(tmp_linetotal, "########0.00"))

                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    rowcntr = rowcntr + 1
                End If
                tot_noofline = tot_noofline + noofline
                noofline = 0
                tmp_qty_total = 0
                tmp_linetotal = 0

                '-- party heading
                myform.MSHFlexGrid1.Row = rowcntr
                ' Each party heading takes three yellow rows: name and city, address 1 and state,
                ' address 2 and phones.
                myform.MSHFlexGrid1.Col = 2
                myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(rowcntr, 2, rs_dom("pname").Value)

                myform.MSHFlexGrid1.Row = rowcntr
                myform.MSHFlexGrid1.Col = 3
                myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(rowcntr, 3, "City:" & rs_dom("City").Value)

                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                rowcntr = rowcntr + 1

                myform.MSHFlexGrid1.Row = rowcntr
                myform.MSHFlexGrid1.Col = 2
                myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(rowcntr, 2, "Add1:" & rs_dom("Address1").Value)

                myform.MSHFlexGrid1.Row = rowcntr
                myform.MSHFlexGrid1.Col = 3
                myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(rowcntr, 3, "State:" & rs_dom("State").Value)

                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                rowcntr = rowcntr + 1

                myform.MSHFlexGrid1.Row = rowcntr
                myform.MSHFlexGrid1.Col = 2
                myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(rowcntr, 2, "Add2:" & rs_dom("Address2").Value)

                myform.MSHFlexGrid1.Row = rowcntr
                myform.MSHFlexGrid1.Col = 3
                myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(rowcntr, 3, "Ph1:" & rs_dom("phone1").Value & ";" & "Ph2:" & rs_dom("phone2").Value & ";" & "Ph3:" & rs_dom("phone3").Value)

                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                rowcntr = rowcntr + 1
            End If
            tmppartynameprev = rs_dom("pname").Value

            tmp_invno = rs_dom("invno").Value
            ' Invoice number, date and transport are printed only when they differ, after
            ' trimming, from the record above. Repeated values show once and the column is
            ' skipped.
            If LTrim(RTrim(tmp_invno)) <> LTrim(RTrim(prev_invno)) Then
                myform.MSHFlexGrid1.set_TextMatrix(rowcntr, rw_col, rs_dom("invno").Value)
                rw_col = rw_col + 1
            Else
                rw_col = rw_col + 1
            End If
            prev_invno = rs_dom("invno").Value

            tmp_invdate = rs_dom("invdate").Value
            If LTrim(RTrim(tmp_invdate)) <> LTrim(RTrim(prev_invdate)) Then
                myform.MSHFlexGrid1.set_TextMatrix(rowcntr, rw_col, rs_dom("invdate").Value)
                rw_col = rw_col + 1
            Else
                rw_col = rw_col + 1
            End If
            prev_invdate = rs_dom("invdate").Value

            tmp_transport = rs_dom("transport").Value
            If LTrim(RTrim(tmp_transport)) <> LTrim(RTrim(prev_transport)) Then
                myform.MSHFlexGrid1.set_TextMatrix(rowcntr, rw_col, rs_dom("transport").Value)
                rw_col = rw_col + 1
            Else
                rw_col = rw_col + 1
            End If
            prev_transport = rs_dom("transport").Value

            myform.MSHFlexGrid1.set_TextMatrix(rowcntr, rw_col, rs_dom("product").Value)
            rw_col = rw_col + 1

            myform.MSHFlexGrid1.set_TextMatrix(rowcntr, rw_col, rs_dom("rate").Value)
            rw_col = rw_col + 1

            myform.MSHFlexGrid1.set_TextMatrix(rowcntr, rw_col, rs_dom("quantity").Value)
            rw_col = rw_col + 1
            ' Quantity is shown as stored. The per-party and grand totals add its Val, so a
            ' non-numeric value adds 0.
            tmp_qty_total = tmp_qty_total + Val(rs_dom("quantity").Value)
            tot_qty = tot_qty + Val(rs_dom("quantity").Value)

            myform.MSHFlexGrid1.set_TextMatrix(rowcntr, rw_col, Format(rs_dom("amount").Value, "########0.00"))
            rw_col = rw_col + 1
            tmp_linetotal = tmp_linetotal + Val(rs_dom("amount").Value)
            tot_amount = tot_amount + Val(rs_dom("amount").Value)

            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            rowcntr = rowcntr + 1
            noofline = noofline + 1
            rs_dom.MoveNext()
        Loop

        '-- total of the last party
        If noofline > 1 Then
            ' The loop writes a subtotal only when the party changes, so the last party's subtotal
            ' is written here.
            myform.MSHFlexGrid1.Row = rowcntr
            myform.MSHFlexGrid1.Col = 3
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(rowcntr, 3, "Total:" & Val(noofline))

            myform.MSHFlexGrid1.Row = rowcntr
            myform.MSHFlexGrid1.Col = myform.MSHFlexGrid1.get_Cols - 2
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(rowcntr, myform.MSHFlexGrid1.get_Cols - 2, Format(tmp_qty_total, "########0.00"))

            myform.MSHFlexGrid1.Row = rowcntr
            myform.MSHFlexGrid1.Col = myform.MSHFlexGrid1.get_Cols - 1
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(rowcntr, myform.MSHFlexGrid1.get_Cols - 1, Format(tmp_linetotal, "########0.00"))

            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            rowcntr = rowcntr + 1
        End If
        ' This adds the last party's line count, which the loop never reaches.
        tot_noofline = tot_noofline + noofline

        '-- grand total
        myform.MSHFlexGrid1.Row = rowcntr
        ' The grand total row is always written, so an empty result still shows a zero total.
        myform.MSHFlexGrid1.Col = 3
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(rowcntr, 3, "GTotal:" & Val(tot_noofline))

        myform.MSHFlexGrid1.Row = rowcntr
        myform.MSHFlexGrid1.Col = myform.MSHFlexGrid1.get_Cols - 2
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(rowcntr, myform.MSHFlexGrid1.get_Cols - 2, Format(tot_qty, "########0.00"))

        myform.MSHFlexGrid1.Row = rowcntr
        myform.MSHFlexGrid1.Col = myform.MSHFlexGrid1.get_Cols - 1
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(rowcntr, myform.MSHFlexGrid1.get_Cols - 1, Format(tot_amount, "########0.00"))

        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        rowcntr = rowcntr + 1

        ' A State of 1 means the connection is open.
        If oconn.State = 1 Then
            oconn.Close()
        End If
        ' Only the first 200 characters of the heading go to the user log.
        SK_ModGlobal.WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)

Return_Part:
        If oconn.State = 1 Then
            oconn.Close()
        End If

    End Function
End Class
