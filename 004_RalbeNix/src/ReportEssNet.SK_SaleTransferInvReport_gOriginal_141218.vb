Partial Public Class ReportEssNet
    ''' <summary>
    ''' Builds the Bill Wise Detail Profit Report in myform's grid for a date range. It asks for the
    ''' invoice types, then for the invoices, then writes one row per invoice line, a subtotal row
    ''' per invoice and a grand total. With On Error Resume Next any failing statement is skipped
    ''' and the next one runs, so a bad field read does not stop the report.
    ''' </summary>
    Function SK_SaleTransferInvReport_gOriginal_141218(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim ctr As Object

        Dim cn As New ADODB.Connection
        cn.Open(constring)
        ' The grid is cleared before any prompt, so the previous report is gone even if the user
        ' rejects a dialog below.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.label3.text = ""
        myform.text = ""

        Dim strsql As String
        Dim cfr As String
        Dim cto As String
        Dim invno As String
        Dim previnvno As String
        Dim tqty As String
        Dim db As Date
        Dim gridrow As Integer
        Dim termdet As Integer
        Dim i As Integer
        Dim ikey As String
        Dim common As String
        Dim maindet As Integer
        Dim incmargin As Integer
        Dim recordcount As Integer
        Dim qty As Double
        Dim free As Double
        Dim repl As Double
        Dim pnet As Double
        Dim snet As Double
        Dim pamt As Double
        Dim samt As Double
        Dim margin As Double
        Dim marginper As Double
        Dim grpindicator As Double
        Dim grpqty As Double
        Dim totqty As Double
        Dim grpfree As Double
        Dim totfree As Double
        Dim grprepl As Double
        Dim totrepl As Double
        Dim grppamt As Double
        Dim totmarginper As Double
        Dim totpamt As Double
        Dim grpsamt As Double
        Dim grpmarginper As Double
        Dim totsamt As Double
        Dim grpmargin As Double
        Dim totmargin As Double
        Dim cdr As New ADODB.Recordset
        cdt1 = cddt1
        cdt2 = cddt2

        ' Here a missing date is one that is not a date or equals the time-only value 12:00:00 AM,
        ' meaning no day part was given. In that case the range falls back to the company's
        ' yearfrom and yearto.
        If UseReportDateUniv = False Then


            Dim acr As New ADODB.Recordset
            strsql = "SELECT yearfrom, yearto,prefix From company"
            acr.Open(strsql, cn, 3, -1)
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or (IsDate(cdt2) = False Or cdt2 = "12:00:00 AM") Then
                cdt1 = acr.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = acr.Fields("yearto").Value
                cdt1.AddDays(1)
                ' db is only set in this fallback and is compared with cdt1 when the title is
                ' built.
                db = acr.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            acr.Close()
            ' A dialog result of 5 ends the function before any report is built.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                cn.Close()
                Exit Function
            End If
        Else
            ' In this branch the company year is not read. The date dialog appears only when a
            ' bound is missing.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or (IsDate(cdt2) = False Or cdt2 = "12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    cn.Close()
                    Exit Function
                End If
            End If
            'chg18/02/05
        End If
        'chg 26/03/05
        cfr = Format(cdt1, "MM/dd/yyyy")
        ' Both bounds are placed between # delimiters in the SQL below, and Access date literals
        ' are read month first, so the format must stay MM/dd/yyyy whatever the display format.
        cto = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        '[Type]-------------------
        common = "|SL|SALE, TRANSFEROUT"
        ' Pre-ticked so the margin columns are included unless the user clears the box.
        SK_FrmCusparty.Check1.Checked = True
        Sk_LoadCusparty(common, 1, "SELECT TYPE", "2000", "1", 1, cn, 0, "", "Include Margin Column", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, True, "Select Invoice Type Report", "", "", False)
        ' A ticked reject box means the dialog was cancelled, so no report is produced.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            SK_FrmCusparty.Close()
            cn.Close()
            Exit Function
        End If
        ' Ticking both types or neither lists invoices from both tables.
        If (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 0) Then
            termdet = 3
            ' A UNION's ORDER BY can name only selected columns, so this list is sorted by invno
            ' alone. The single-table queries can also sort by invdate.
            common = "SELECT SALE.[type] + sale.invno AS INV,sale.invno,SALE.[type] FROM sale WHERE SALE.invdate between # " & cfr & "# And # " & cto & "#  UNION SELECT TRANSFEROUT.[TYPE]+ TRANSFEROUT.INVNO AS INV,TRANSFEROUT.INVNO,TRANSFEROUT.[TYPE] FROM TRANSFEROUT WHERE transferout.invdate between # " & cfr & "# And # " & cto & "#  ORDER BY INVno"
        Else
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                termdet = 1
                common = "SELECT SALE.[type] + sale.invno AS INV,sale.invno,SALE.[type] FROM sale WHERE SALE.invdate between # " & cfr & "# And # " & cto & "# ORDER BY INVDATE,INVNO"

            ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                common = "SELECT TRANSFEROUT.[TYPE]+ TRANSFEROUT.INVNO AS INV,TRANSFEROUT.INVNO,TRANSFEROUT.[TYPE] FROM TRANSFEROUT WHERE transferout.invdate between # " & cfr & "# And # " & cto & "#  ORDER BY INVDATE,INVNO"
                termdet = 2
            End If
        End If
        ' Read while the picker form is still open, before the Close below.
        If SK_FrmCusparty.Check1.Checked Then
            incmargin = 1
        Else
            incmargin = 0
        End If
        SK_FrmCusparty.Close()

        Dim oldrow As Integer = 0

        ' The invoice picker reuses SK_FrmCusparty. Its grid is read by both loops below, so it is
        ' not closed here. Column 3 holds the invoice number and column 4 the type.
        Sk_LoadCusparty(common, 0, "SELECT INVNO", "2000,2000", "1,1", 1, cn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select Invoice Wise Report", "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            SK_FrmCusparty.Close()
            cn.Close()
            Exit Function
        End If

        myform.Text = "|| Bill Wise Detail Profit Report ||"
        ' A non-zero letterformat fills the grid without showing the form.
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        If cdt1 = db Then

            myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
            myform.Label3.Text = "Bill Wise Detail Profit Report From : " & Format(cdt1, "dd/MM/yy") & " to " & Format(cdt2, "dd/MM/yy")
        Else

            myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
            myform.Label3.Text = "Bill Wise Detail Profit Report From : " & Format(cdt1, "dd/MM/yy") & " to " & Format(cdt2, "dd/MM/yy")
        End If

        With myform


            .MSHFlexGrid1.Rows = 1
            .MSHFlexGrid1.set_Cols(15)
            .MSHFlexGrid1.set_ColWidth(0, 1500)
            .MSHFlexGrid1.set_ColWidth(1, 1300)
            .MSHFlexGrid1.set_ColWidth(2, 2500)
            .MSHFlexGrid1.set_ColWidth(3, 2500)
            .MSHFlexGrid1.set_ColWidth(4, 1000)
            .MSHFlexGrid1.set_ColWidth(5, 1000)
            .MSHFlexGrid1.set_ColWidth(6, 1000)
            .MSHFlexGrid1.set_ColWidth(7, 1000)
            .MSHFlexGrid1.set_ColWidth(8, 1000)
            .MSHFlexGrid1.set_ColWidth(9, 1000)
            .MSHFlexGrid1.set_ColWidth(10, 1650)
            .MSHFlexGrid1.set_ColWidth(11, 1400)
            .MSHFlexGrid1.set_ColWidth(12, 1400)
            .MSHFlexGrid1.set_ColWidth(13, 1400)
            .MSHFlexGrid1.set_ColWidth(14, 1400)

            ' 1 is left-centre and 7 is right-centre. Text columns and the unformatted tax % sit
            ' left, and numeric columns sit right.
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(0, 1)

            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
            .MSHFlexGrid1.set_ColAlignment(2, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(2, 1)

            .MSHFlexGrid1.set_ColAlignment(3, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
            .MSHFlexGrid1.set_ColAlignment(4, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(4, 1)
            .MSHFlexGrid1.set_ColAlignment(5, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(5, 7)
            .MSHFlexGrid1.set_ColAlignment(6, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(6, 7)
            .MSHFlexGrid1.set_ColAlignment(7, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(7, 1)
            .MSHFlexGrid1.set_ColAlignment(8, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(8, 7)

            .MSHFlexGrid1.set_ColAlignment(9, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(9, 7)
            .MSHFlexGrid1.set_ColAlignment(10, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(10, 7)
            .MSHFlexGrid1.set_ColAlignment(11, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(11, 7)
            .MSHFlexGrid1.set_ColAlignment(12, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(12, 7)
            .MSHFlexGrid1.set_ColAlignment(13, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(13, 7)
            .MSHFlexGrid1.set_ColAlignment(14, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(14, 7)
            .MSHFlexGrid1.set_TextMatrix(0, 0, "INV NO")
            .MSHFlexGrid1.set_TextMatrix(0, 1, "INV DATE")
            .MSHFlexGrid1.set_TextMatrix(0, 2, "PARTY NAME")

            .MSHFlexGrid1.set_TextMatrix(0, 3, "PRODUCT")
            .MSHFlexGrid1.set_TextMatrix(0, 4, "BATCH NO")
            .MSHFlexGrid1.set_TextMatrix(0, 5, "RATE")
            .MSHFlexGrid1.set_TextMatrix(0, 6, "DISC %")
            .MSHFlexGrid1.set_TextMatrix(0, 7, "TAX %")
            .MSHFlexGrid1.set_TextMatrix(0, 8, "P NET")
            .MSHFlexGrid1.set_TextMatrix(0, 9, "S NET")
            .MSHFlexGrid1.set_TextMatrix(0, 10, "QTY+FREE+RPL")
            .MSHFlexGrid1.set_TextMatrix(0, 11, "P AMT")
            .MSHFlexGrid1.set_TextMatrix(0, 12, "S AMT")
            .MSHFlexGrid1.set_TextMatrix(0, 13, "MARGIN")
            .MSHFlexGrid1.set_TextMatrix(0, 14, "MARGIN %")
            ' Hidden by zero width rather than removed, so columns 13 and 14 keep their indexes
            ' and are still filled.
            If incmargin = 0 Then
                .MSHFlexGrid1.set_ColWidth(13, 0)
                .MSHFlexGrid1.set_ColWidth(14, 0)
            End If
            ' Rows = 1 means the picker listed no invoice. The grid is left with only its header.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                SK_FrmCusparty.Close()
                cn.Close()
                Exit Function
            End If
            For ctr = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                ' Only ticked invoices are reported in this pass.
                If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 1) = 1 Then

                    Dim cspl As String
                    Dim bspl As String
                    cspl = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 3)
                    bspl = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 4)
                    ikey = cspl
                    ' Only the SALE and TOUT types get a detail statement of their own.
                    If bspl = "SALE" Then
                        common = "Select Sale.Invno As Invno , Sale.Invdate As Invdate , Party.Pname As Party , Product.Pname As Product , Saledetail.Batchno As Batchno " & _
                                                     ", Saledetail.Rate As Rate , Saledetail.Discountper As Discper ,Saledetail.Taxper As Taxper ,Stock.Netrate As Pnet , Saledetail.Netrate As Snet , Saledetail.Quantity As Qty " & _
                                                     ", Saledetail.freequantity As Free,Saledetail.repqty As Repl " & _
                                                     "From Sale , Saledetail , Product , Party , Stock " & _
                                                     "Where Sale.Invno = Saledetail.Invno And Sale.Pcode = Party.Pcode And Saledetail.Pno1 = Product.Pno1 " & _
                                                     "And Saledetail.Pno1 = Stock.Pno1 And Saledetail.Batchno = Stock.Batchno And Sale.Invno = ?"
                        'chg04/01/05
                    ElseIf bspl = "TOUT" Then
                        common = "Select Transferout.Invno As Invno , Transferout.Invdate As Invdate , Party.Pname As Party , Product.Pname As Product , Transferoutdetail.Batchno As Batchno " & _
                            ", Transferoutdetail.Rate As Rate , Transferoutdetail.Discountper As Discper ,Transferoutdetail.Taxper As Taxper , Stock.Netrate As Pnet " & _
                            ", Transferoutdetail.Netrate As Snet , Transferoutdetail.Quantity As Qty " & _
                            ",Transferoutdetail.freequantity As Free,Transferoutdetail.repqty As Repl " & _
                            "From Transferout , Transferoutdetail , Product , Party , Stock " & _
                            "Where Transferout.Invno = Transferoutdetail.Invno And Transferout.Pcode = Party.Pcode And Transferoutdetail.Pno1 = Product.Pno1 " & _
                            "And Transferoutdetail.Pno1 = Stock.Pno1 And Transferoutdetail.Batchno = Stock.Batchno And Transferout.Invno = ?"
                    End If

                    Dim cmd As New ADODB.Command
                    cmd.ActiveConnection = cn
                    cmd.CommandText = common
                    ' The invoice number is bound to the ? placeholder instead of joined into the
                    ' text, so quotes in an invoice number cannot break the statement.
                    cmd.Parameters.Append(cmd.CreateParameter("invno", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, ikey))
                    cdr = Nothing
                    cdr = New ADODB.Recordset
                    recordcount = 0
                    ' Cursor type 3 is a static cursor. It makes RecordCount a real count; a
                    ' forward-only cursor would report -1.
                    cdr.Open(cmd, , 3, -1)
                    recordcount = cdr.RecordCount
                    If recordcount > 0 Then

                        Do While cdr.EOF = False

                            ' Per-line values are zeroed first. If a field read fails, for example
                            ' on a Null, the skipped assignment leaves a zero here, not the
                            ' previous line's value.
                            tqty = 0
                            qty = 0
                            free = 0
                            repl = 0
                            pnet = 0
                            snet = 0
                            pamt = 0
                            samt = 0
                            margin = 0
                            marginper = 0

                            ' Counts the lines of the current invoice. It is reset after each
                            ' invoice and drives both the subtotal test and its label.
                            grpindicator = Val(grpindicator) + 1
                            gridrow = .MSHFlexGrid1.Rows
                            .MSHFlexGrid1.Rows = gridrow + 1
                            invno = cdr.Fields("Invno").Value
                            ' Number, date and party are written only on an invoice's first line,
                            ' and later lines leave columns 0 to 2 blank. previnvno is cleared
                            ' after each invoice, so every invoice gets its header cells.
                            If invno <> previnvno Then
                                ' In this pass the number is shown with its type in front, SALE or
                                ' TOUT.
                                .MSHFlexGrid1.set_TextMatrix(gridrow, 0, bspl & cdr.Fields("InvNO").Value)
                                .MSHFlexGrid1.set_TextMatrix(gridrow, 1, Format(cdr.Fields("Invdate").Value, "dd/MM/yy"))
                                .MSHFlexGrid1.set_TextMatrix(gridrow, 2, cdr.Fields("Party").Value)

                            End If
                            previnvno = cdr.Fields("Invno").Value
                            .MSHFlexGrid1.set_TextMatrix(gridrow, 3, cdr.Fields("Product").Value)
                            .MSHFlexGrid1.set_TextMatrix(gridrow, 4, cdr.Fields("Batchno").Value)
                            .MSHFlexGrid1.set_TextMatrix(gridrow, 5, Format(cdr.Fields("Rate").Value, "########0.00"))
                            .MSHFlexGrid1.set_TextMatrix(gridrow, 6, Format(cdr.Fields("Discper").Value, "########0.00"))
                            .MSHFlexGrid1.set_TextMatrix(gridrow, 7, cdr.Fields("Taxper").Value)
                            .MSHFlexGrid1.set_TextMatrix(gridrow, 8, Format(cdr.Fields("Pnet").Value, "########0.00"))
                            pnet = cdr.Fields("Pnet").Value
                            .MSHFlexGrid1.set_TextMatrix(gridrow, 9, Format(cdr.Fields("Snet").Value, "########0.00"))
                            snet = cdr.Fields("Snet").Value

                            qty = cdr.Fields("Qty").Value
                            free = cdr.Fields("Free").Value
                            repl = cdr.Fields("Repl").Value

                            ' Shown as three parts, for example 10+2+0 for 10 billed, 2 free and
                            ' none replaced.
                            tqty = Val(qty) & "+" & Val(free) & "+" & Val(repl)
                            .MSHFlexGrid1.set_TextMatrix(gridrow, 10, tqty)
                            grpqty = Val(grpqty) + Val(qty)
                            totqty = Val(totqty) + Val(qty)
                            grpfree = Val(grpfree) + Val(free)
                            totfree = Val(totfree) + Val(free)
                            grprepl = Val(grprepl) + Val(repl)
                            totrepl = Val(totrepl) + Val(repl)

                            ' Only the billed quantity enters the amounts; free and replacement
                            ' quantities are shown but not valued. Example: P net 12.50, S net
                            ' 15.00, qty 10 and free 2 give P amt 125.00, S amt 150.00, margin
                            ' 25.00 and margin % 20.00.
                            pamt = Val(pnet) * Val(qty)
                            grppamt = Val(grppamt) + Val(pamt)
                            totpamt = Val(totpamt) + Val(pamt)
                            samt = Val(snet) * Val(qty)
                            grpsamt = Val(grpsamt) + Val(samt)
                            totsamt = Val(totsamt) + Val(samt)

                            margin = Val(samt) - Val(pamt)
                            grpmargin = Val(grpmargin) + Val(margin)
                            totmargin = Val(totmargin) + Val(margin)
                            marginper = 0

                            ' Margin % is taken against the purchase amount. A zero or negative
                            ' purchase amount shows 0.00 instead of dividing.
                            If pamt > 0 Then
                                marginper = Val(margin) / Val(pamt) * 100
                            End If

                            .MSHFlexGrid1.set_TextMatrix(gridrow, 11, Format(pamt, "########0.00"))
                            .MSHFlexGrid1.set_TextMatrix(gridrow, 12, Format(samt, "########0.00"))
                            .MSHFlexGrid1.set_TextMatrix(gridrow, 13, Format(margin, "########0.00"))
                            .MSHFlexGrid1.set_TextMatrix(gridrow, 14, Format(marginper, "########0.00"))
                            cdr.MoveNext()
                        Loop
                        ' A subtotal row is added only when the invoice has more than one line. An
                        ' invoice with 3 lines gets "TOTAL 3".
                        If grpindicator > 1 Then

                            gridrow = .MSHFlexGrid1.Rows
                            .MSHFlexGrid1.Rows = gridrow + 1
                            ' cellfontbold applies to the current cell only, so row and col are
                            ' set again before each bold cell.
                            .MSHFlexGrid1.row = gridrow
                            .MSHFlexGrid1.col = 3
                            .MSHFlexGrid1.cellfontbold = True

                            .MSHFlexGrid1.set_TextMatrix(gridrow, 3, "TOTAL " & grpindicator)
                            .MSHFlexGrid1.row = gridrow
                            .MSHFlexGrid1.col = 10
                            .MSHFlexGrid1.cellfontbold = True

                            .MSHFlexGrid1.set_TextMatrix(gridrow, 10, Val(grpqty) & "+" & Val(grpfree) & "+" & Val(grprepl))
                            .MSHFlexGrid1.row = gridrow
                            .MSHFlexGrid1.col = 11
                            .MSHFlexGrid1.cellfontbold = True

                            .MSHFlexGrid1.set_TextMatrix(gridrow, 11, Format(grppamt, "########0.00"))
                            .MSHFlexGrid1.row = gridrow
                            .MSHFlexGrid1.col = 12
                            .MSHFlexGrid1.cellfontbold = True

                            .MSHFlexGrid1.set_TextMatrix(gridrow, 12, Format(grpsamt, "########0.00"))
                            .MSHFlexGrid1.row = gridrow
                            .MSHFlexGrid1.col = 13
                            .MSHFlexGrid1.cellfontbold = True

                            .MSHFlexGrid1.set_TextMatrix(gridrow, 13, Format(grpmargin, "########0.00"))
                            .MSHFlexGrid1.row = gridrow
                            .MSHFlexGrid1.col = 14
                            .MSHFlexGrid1.cellfontbold = True
                            grpmarginper = 0
                            If grppamt > 0 Then
                                grpmarginper = Val(grpmargin) / Val(grppamt) * 100
                            End If
                            .MSHFlexGrid1.set_TextMatrix(gridrow, 14, Format(grpmarginper, "########0.00"))
                        End If
                        ' Group sums restart for each invoice, while the tot* sums run across
                        ' every invoice in the report.
                        grpindicator = 0
                        previnvno = ""
                        grpqty = 0
                        grpfree = 0
                        grprepl = 0
                        grppamt = 0
                        grpsamt = 0
                        grpmargin = 0
                        grpmarginper = 0
                        ' Every reported invoice ends with a blank separator row, whether it has
                        ' one line or several.
                        gridrow = .MSHFlexGrid1.Rows
                        .MSHFlexGrid1.Rows = gridrow + 1

                    End If
                    If Not IsNothing(cdr) Then
                        ' State 1 means the recordset is open. Only an open recordset is closed.
                        If cdr.State = 1 Then
                            cdr.Close()
                            cdr = Nothing
                        End If
                    End If
                    ' Counts the invoices handled in the ticked pass.
                    oldrow = oldrow + 1
                End If
            Next


            ' When no invoice was ticked, every listed invoice is reported.
            If oldrow = 0 Then
                For ctr = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1


                    Dim cspl As String
                    Dim bspl As String
                    cspl = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 3)
                    bspl = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ctr, 4)
                    ikey = cspl
                    If bspl = "SALE" Then
                        common = "Select Sale.Invno As Invno , Sale.Invdate As Invdate , Party.Pname As Party , Product.Pname As Product , Saledetail.Batchno As Batchno " & _
                                                     ", Saledetail.Rate As Rate , Saledetail.Discountper As Discper ,Saledetail.Taxper As Taxper ,Stock.Netrate As Pnet , Saledetail.Netrate As Snet , Saledetail.Quantity As Qty " & _
                                                     ", Saledetail.freequantity As Free,Saledetail.repqty As Repl " & _
                                                     "From Sale , Saledetail , Product , Party , Stock " & _
                                                     "Where Sale.Invno = Saledetail.Invno And Sale.Pcode = Party.Pcode And Saledetail.Pno1 = Product.Pno1 " & _
                                                     "And Saledetail.Pno1 = Stock.Pno1 And Saledetail.Batchno = Stock.Batchno And Sale.Invno = ?"
                    ElseIf bspl = "TOUT" Then
                        common = "Select Transferout.Invno As Invno , Transferout.Invdate As Invdate , Party.Pname As Party , Product.Pname As Product , Transferoutdetail.Batchno As Batchno " & _
                            ", Transferoutdetail.Rate As Rate , Transferoutdetail.Discountper As Discper ,Transferoutdetail.Taxper As Taxper , Stock.Netrate As Pnet " & _
                            ", Transferoutdetail.Netrate As Snet , Transferoutdetail.Quantity As Qty " & _
                            ",Transferoutdetail.freequantity As Free,Transferoutdetail.repqty As Repl " & _
                            "From Transferout , Transferoutdetail , Product , Party , Stock " & _
                            "Where Transferout.Invno = Transferoutdetail.Invno And Transferout.Pcode = Party.Pcode And Transferoutdetail.Pno1 = Product.Pno1 " & _
                            "And Transferoutdetail.Pno1 = Stock.Pno1 And Transferoutdetail.Batchno = Stock.Batchno And Transferout.Invno = ?"
                    End If

                    Dim cmd As New ADODB.Command
                    cmd.ActiveConnection = cn
                    cmd.CommandText = common
                    cmd.Parameters.Append(cmd.CreateParameter("invno", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, ikey))
                    cdr = Nothing
                    cdr = New ADODB.Recordset
                    recordcount = 0
                    cdr.Open(cmd, , 3, -1)
                    recordcount = cdr.RecordCount
                    If recordcount > 0 Then

                        Do While cdr.EOF = False

                            tqty = 0
                            qty = 0
                            free = 0
                            repl = 0
                            pnet = 0
                            snet = 0
                            pamt = 0
                            samt = 0
                            margin = 0
                            marginper = 0

                            grpindicator = Val(grpindicator) + 1
                            gridrow = .MSHFlexGrid1.Rows
                            .MSHFlexGrid1.Rows = gridrow + 1
                            invno = cdr.Fields("Invno").Value
                            If invno <> previnvno Then
                                ' This pass shows the invoice number without the type prefix, and
                                ' its subtotal label reads "TOTAL : ".
                                .MSHFlexGrid1.set_TextMatrix(gridrow, 0, cdr.Fields("InvNO").Value)
                                .MSHFlexGrid1.set_TextMatrix(gridrow, 1, Format(cdr.Fields("Invdate").Value, "dd/MM/yy"))
                                .MSHFlexGrid1.set_TextMatrix(gridrow, 2, cdr.Fields("Party").Value)

                            End If
                            previnvno = cdr.Fields("Invno").Value
                            .MSHFlexGrid1.set_TextMatrix(gridrow, 3, cdr.Fields("Product").Value)
                            .MSHFlexGrid1.set_TextMatrix(gridrow, 4, cdr.Fields("Batchno").Value)
                            .MSHFlexGrid1.set_TextMatrix(gridrow, 5, Format(cdr.Fields("Rate").Value, "########0.00"))
                            .MSHFlexGrid1.set_TextMatrix(gridrow, 6, Format(cdr.Fields("Discper").Value, "########0.00"))
                            .MSHFlexGrid1.set_TextMatrix(gridrow, 7, cdr.Fields("Taxper").Value)
                            .MSHFlexGrid1.set_TextMatrix(gridrow, 8, Format(cdr.Fields("Pnet").Value, "########0.00"))
                            pnet = cdr.Fields("Pnet").Value
                            .MSHFlexGrid1.set_TextMatrix(gridrow, 9, Format(cdr.Fields("Snet").Value, "########0.00"))
                            snet = cdr.Fields("Snet").Value

                            qty = cdr.Fields("Qty").Value
                            free = cdr.Fields("Free").Value
                            repl = cdr.Fields("Repl").Value

                            tqty = Val(qty) & "+" & Val(free) & "+" & Val(repl)
                            .MSHFlexGrid1.set_TextMatrix(gridrow, 10, tqty)
                            grpqty = Val(grpqty) + Val(qty)
                            totqty = Val(totqty) + Val(qty)
                            grpfree = Val(grpfree) + Val(free)
                            totfree = Val(totfree) + Val(free)
                            grprepl = Val(grprepl) + Val(repl)
                            totrepl = Val(totrepl) + Val(repl)

                            pamt = Val(pnet) * Val(qty)
                            grppamt = Val(grppamt) + Val(pamt)
                            totpamt = Val(totpamt) + Val(pamt)
                            samt = Val(snet) * Val(qty)
                            grpsamt = Val(grpsamt) + Val(samt)
                            totsamt = Val(totsamt) + Val(samt)

                            margin = Val(samt) - Val(pamt)
                            grpmargin = Val(grpmargin) + Val(margin)
                            totmargin = Val(totmargin) + Val(margin)
                            marginper = 0

                            If pamt > 0 Then
                                marginper = Val(margin) / Val(pamt) * 100
                            End If

                            .MSHFlexGrid1.set_TextMatrix(gridrow, 11, Format(pamt, "########0.00"))
                            .MSHFlexGrid1.set_TextMatrix(gridrow, 12, Format(samt, "########0.00"))
                            .MSHFlexGrid1.set_TextMatrix(gridrow, 13, Format(margin, "########0.00"))
                            .MSHFlexGrid1.set_TextMatrix(gridrow, 14, Format(marginper, "########0.00"))
                            cdr.MoveNext()
                        Loop

                        If grpindicator > 1 Then

                            gridrow = .MSHFlexGrid1.Rows
                            .MSHFlexGrid1.Rows = gridrow + 1
                            .MSHFlexGrid1.row = gridrow
                            .MSHFlexGrid1.col = 3
                            .MSHFlexGrid1.cellfontbold = True

                            .MSHFlexGrid1.set_TextMatrix(gridrow, 3, "TOTAL : " & grpindicator)
                            .MSHFlexGrid1.row = gridrow
                            .MSHFlexGrid1.col = 10
                            .MSHFlexGrid1.cellfontbold = True

                            .MSHFlexGrid1.set_TextMatrix(gridrow, 10, Val(grpqty) & "+" & Val(grpfree) & "+" & Val(grprepl))
                            .MSHFlexGrid1.row = gridrow
                            .MSHFlexGrid1.col = 11
                            .MSHFlexGrid1.cellfontbold = True

                            .MSHFlexGrid1.set_TextMatrix(gridrow, 11, Format(grppamt, "########0.00"))
                            .MSHFlexGrid1.row = gridrow
                            .MSHFlexGrid1.col = 12
                            .MSHFlexGrid1.cellfontbold = True

                            .MSHFlexGrid1.set_TextMatrix(gridrow, 12, Format(grpsamt, "########0.00"))
                            .MSHFlexGrid1.row = gridrow
                            .MSHFlexGrid1.col = 13
                            .MSHFlexGrid1.cellfontbold = True

                            .MSHFlexGrid1.set_TextMatrix(gridrow, 13, Format(grpmargin, "########0.00"))
                            grpmarginper = 0
                            If grppamt > 0 Then
                                grpmarginper = Val(grpmargin) / Val(grppamt) * 100
                            End If
                            .MSHFlexGrid1.row = gridrow
                            .MSHFlexGrid1.col = 14
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(gridrow, 14, Format(grpmarginper, "########0.00"))
                        End If
                        grpindicator = 0
                        previnvno = ""
                        grpqty = 0
                        grpfree = 0
                        grprepl = 0
                        grppamt = 0
                        grpsamt = 0
                        grpmargin = 0
                        grpmarginper = 0
                        gridrow = .MSHFlexGrid1.Rows
                        .MSHFlexGrid1.Rows = gridrow + 1

                    End If
                    If Not IsNothing(cdr) Then
                        If cdr.State = 1 Then
                            cdr.Close()
                        End If
                        cdr = Nothing

                    End If
                    ' i is counted only in this all-invoices pass.
                    i = i + 1

                Next


            End If
            ' The grand total row appears only when more than one invoice went through either
            ' pass.
            If i > 1 Or oldrow > 1 Then

                gridrow = .MSHFlexGrid1.Rows
                .MSHFlexGrid1.Rows = gridrow + 1
                .MSHFlexGrid1.row = gridrow
                .MSHFlexGrid1.col = 3
                ' cellbackcolor, like cellfontbold, affects only the current cell. Each
                ' grand-total cell is selected before it is coloured yellow.
                .MSHFlexGrid1.cellbackcolor = Color.Yellow

                .MSHFlexGrid1.set_TextMatrix(gridrow, 3, "GRAND TOTAL : ")
                .MSHFlexGrid1.row = gridrow
                .MSHFlexGrid1.col = 10
                .MSHFlexGrid1.cellbackcolor = Color.Yellow

                .MSHFlexGrid1.set_TextMatrix(gridrow, 10, Val(totqty) & "+" & Val(totfree) & "+" & Val(totrepl))
                .MSHFlexGrid1.row = gridrow
                .MSHFlexGrid1.col = 11
                .MSHFlexGrid1.cellbackcolor = Color.Yellow

                .MSHFlexGrid1.set_TextMatrix(gridrow, 11, Format(totpamt, "########0.00"))
                .MSHFlexGrid1.row = gridrow
                .MSHFlexGrid1.col = 12
                .MSHFlexGrid1.cellbackcolor = Color.Yellow

                .MSHFlexGrid1.set_TextMatrix(gridrow, 12, Format(totsamt, "########0.00"))
                .MSHFlexGrid1.row = gridrow
                .MSHFlexGrid1.col = 13
                .MSHFlexGrid1.cellbackcolor = Color.Yellow

                .MSHFlexGrid1.set_TextMatrix(gridrow, 13, Format(totmargin, "########0.00"))
                totmarginper = 0
                If totpamt > 0 Then
                    totmarginper = Val(totmargin) / Val(totpamt) * 100
                End If
                .MSHFlexGrid1.row = gridrow
                .MSHFlexGrid1.col = 14
                .MSHFlexGrid1.cellbackcolor = Color.Yellow

                .MSHFlexGrid1.set_TextMatrix(gridrow, 14, Format(totmarginper, "########0.00"))

                ' Adds a trailing blank row after the grand total.
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                gridrow = gridrow + 1
            End If

            ' Keeps the header row fixed while the report rows scroll.
            myform.MSHFlexGrid1.FixedRows = 1
            If incmargin = 0 Then
                .MSHFlexGrid1.set_ColWidth(13, 0)
                .MSHFlexGrid1.set_ColWidth(14, 0)
            End If

            SK_ModGlobal.pmsCloseProcess(maindet)
        End With

        cn.Close()
        cdr = Nothing
        System.GC.Collect()


    End Function
End Class
