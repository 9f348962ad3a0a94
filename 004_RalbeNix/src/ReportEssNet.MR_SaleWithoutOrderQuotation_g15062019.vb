Imports RalbeNix.SK_ModGlobal
Imports ADODB
Partial Public Class ReportEssNet
    ''' <summary>
    ''' Lists invoices dated p_Dt1 to p_Dt2 that have neither an order number nor an lrno. cdt1 and
    ''' cdt2 only label the captions. A letterformat of 0 shows the form and the progress window,
    ''' and any other value hides the form.
    ''' </summary>
    Public Sub MR_SaleWithoutOrderQuotation_g15062019(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Every failing statement is skipped and the next one runs, so the report carries on past
        ' any failed step.
        On Error Resume Next
        Dim RSc As New ADODB.Connection
        RSc.Open(constring)
        Dim prw As Integer, PrSts As Integer
        Dim jline As Integer, ProcMsg As String, MStr As String, LastKey As String
        Dim lhead As Object, brec As Object, slsrec As Object, lastrec As Object, daysum As Object, grndTotal As Object
        Dim curinv As Object, previnv As Object, sgross As Object, grptot As Object
        Dim DateCount As Integer, Totalcount As Long
        Dim RSt As New ADODB.Recordset, RSn As New ADODB.Recordset
        myform.text = "Sale Without Sale Order And Quotation "
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString(), _
        myform.Label3.Font.size, System.Drawing.FontStyle.Bold)
        myform.Label3.text = " Sale Without Sale Order And Quotation From : " + Format(cdt1, "dd/MM/yy") + " To " + Format(cdt2, "dd/MM/yy")
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        myform.MSHFlexGrid1.set_Cols(7)
        myform.MSHFlexGrid1.Rows = 2
        myform.MSHFlexGrid1.FixedRows = 1
        jline = 0
        myform.MSHFlexGrid1.set_TextMatrix(0, jline, "QR NO") : jline = jline + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, jline, "QR DATE") : jline = jline + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, jline, "PARTY NAME") : jline = jline + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, jline, "PRODUCT") : jline = jline + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, jline, "QR QTY") : jline = jline + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, jline, "GROSS") : jline = jline + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, jline, "REMARKS") : jline = jline + 1
        jline = 0
        myform.MSHFlexGrid1.set_ColAlignmentFixed(jline, 1)
        myform.MSHFlexGrid1.set_ColWidth(jline, 1000)
        myform.MSHFlexGrid1.set_ColAlignment(jline, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(jline, 1)
        jline = jline + 1
        myform.MSHFlexGrid1.set_ColWidth(jline, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(jline, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(jline, 1)
        jline = jline + 1
        myform.MSHFlexGrid1.set_ColWidth(jline, 2500)
        myform.MSHFlexGrid1.set_ColAlignment(jline, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(jline, 1)
        jline = jline + 1
        myform.MSHFlexGrid1.set_ColWidth(jline, 2500)
        myform.MSHFlexGrid1.set_ColAlignment(jline, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(jline, 1)
        jline = jline + 1
        myform.MSHFlexGrid1.set_ColWidth(jline, 1200)
        ' Alignment 7 right-aligns the quantity and gross columns, and 1 left-aligns the others.
        myform.MSHFlexGrid1.set_ColAlignment(jline, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(jline, 7)
        jline = jline + 1
        myform.MSHFlexGrid1.set_ColWidth(jline, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(jline, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(jline, 7)
        jline = jline + 1
        myform.MSHFlexGrid1.set_ColWidth(jline, 2500)
        myform.MSHFlexGrid1.set_ColAlignment(jline, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(jline, 1)
        jline = jline + 1
        ' Left joins keep invoices that have no detail rows. Gross repeats on every product row of
        ' an invoice, so it is written only once per invoice below. The dates are spliced between
        ' # delimiters, so p_Dt1 and p_Dt2 must be in a form the provider reads as date literals.
        MStr = " Select Sale.invno,Sale.csno,Sale.invdate,Party.pname as party,Product.pname as Product,Sale.gross,Sale.remarks,Sum(Saledetail.quantity+Saledetail.freequantity) as qty " _
        & " from ((Sale left join Saledetail on Sale.invno=Saledetail.invno)left join party on Sale.pcode=party.pcode)left join product on Saledetail.pno1=Product.pno1  where ((Sale.Orderno='' or Sale.Orderno is NULL) and (Sale.lrno='' or Sale.lrno is NULL))" _
        & " and  Sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# group by Sale.invno,Sale.csno,Sale.invdate,Party.pname ,Product.pname ,Sale.gross,Sale.remarks Order by Sale.invdate,Sale.csno,Product.pname"
        If MStr <> "" Then
            RSt = Nothing
            RSt = New ADODB.Recordset
            ' A static cursor gives a real RecordCount. A forward-only cursor would report -1,
            ' which the check below reads as no records.
            RSt.Open(MStr, RSc, ADODB.CursorTypeEnum.adOpenStatic)
        End If
        If RSt.RecordCount <= 0 Then
            MsgBox("NO Record Found!!, Exiting")
            RSt.Close() : RSc.Close()
            Exit Sub
        End If
        prw = 1
        Dim row1 As Object, val1 As String
        brec = 0
        If RSt.RecordCount > 0 Then
            RSt.MoveFirst()
            Totalcount = RSt.RecordCount
            Do While Not RSt.EOF
                ' Progress is shown only when the form is visible. The first record opens the
                ' progress window. For later records, a True from pmsProcessStatus ends the report
                ' at once.
                If letterformat = 0 Then
                    DateCount = RSt.AbsolutePosition
                    Dim ProLine As Long
                    ProLine = DateCount
                    ProcMsg = "Sale Without Order And Quotation From : " + Format(cdt1, "dd/MM/yy") + " To " + Format(cdt2, "dd/MM/yy")
                    If Val(ProLine) = 1 Then
                        PrSts = pmsSetProcess("Please Wait !!! Preparing Report.....", ProcMsg)
                    Else
                        If pmsProcessStatus(PrSts, ProcMsg) Then RSt.Close() : RSc.Close() : Exit Sub
                    End If
                End If
                lastrec = 5 : lhead = ""
                lhead = LTrim(RTrim((RSt.Fields("remarks").Value)))
                jline = 0
                ' A group is keyed on invoice number and date together, as is the gross check below.
                val1 = RSt.Fields("invno").Value & "" & RSt.Fields("invdate").Value
                If val1 <> LastKey Then
                    ' A subtotal row appears only for invoices with more than one product row.
                    ' Products of qty 3 and 2 give "TOTAL:2" and 5.00. The subtotal fills the
                    ' pending empty row, and a new row is appended for the next invoice.
                    If brec > 1 Then
                        row1 = prw - 1
                        myform.MSHFlexGrid1.row = prw
                        myform.MSHFlexGrid1.col = 3
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(prw, 3, "TOTAL:" & Val(brec))
                        myform.MSHFlexGrid1.row = prw
                        myform.MSHFlexGrid1.col = 4
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(prw, 4, Format(Val(slsrec), "########0.00"))
                        prw = myform.MSHFlexGrid1.rows
                        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
                    Else
                        ' row1 is the previous invoice's last product row, or row 1 itself on the
                        ' first record.
                        If prw > 1 Then
                            row1 = prw - 1
                        Else
                            row1 = prw
                        End If
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(prw, jline, RSt.Fields("invno").Value) : jline = jline + 1
                    myform.MSHFlexGrid1.set_TextMatrix(prw, jline, Format(RSt.Fields("invdate").Value, "dd/MM/yy")) : jline = jline + 1
                    myform.MSHFlexGrid1.set_TextMatrix(prw, jline, RSt.Fields("party").Value) : jline = jline + 1
                    brec = 0 : slsrec = 0
                Else
                    ' Further product rows of the same invoice leave invoice, date and party
                    ' blank.
                    jline = jline + 3
                End If
                LastKey = RSt.Fields("invno").Value & "" & RSt.Fields("invdate").Value
                myform.MSHFlexGrid1.set_TextMatrix(prw, jline, RSt.Fields("PRODUCT").Value) : jline = jline + 1
                myform.MSHFlexGrid1.set_TextMatrix(prw, jline, Format(Val(RSt.Fields("qty").Value), "########0.00")) : jline = jline + 1
                daysum = daysum + Val(RSt.Fields("qty").Value)
                slsrec = slsrec + Val(RSt.Fields("qty").Value)
                curinv = RSt.Fields("invno").Value & "" & RSt.Fields("invdate").Value
                If curinv <> previnv Then
                    lastrec = jline
                    ' The gross written here belongs to the previous invoice. sgross still holds
                    ' the last record's gross, and row1 is that invoice's closing product row. On
                    ' the first record sgross is empty and Val gives 0.
                    myform.MSHFlexGrid1.set_TextMatrix(row1, jline, Format(Val(sgross), "########0.00")) : jline = jline + 1
                    myform.MSHFlexGrid1.set_TextMatrix(prw, jline, LTrim(RTrim((RSt.Fields("remarks").Value))))
                    ' Each invoice's gross is added once, when the next invoice starts, and the
                    ' last one is added after the loop. Invoices of gross 100 and 50 add 0, then
                    ' 100, then 50, for a total of 150.
                    grndTotal = grndTotal + Val(sgross)
                Else
                    jline = jline + 1
                End If
                previnv = RSt.Fields("invno").Value & "" & RSt.Fields("invdate").Value
                brec = brec + 1
                grptot = grptot + 1
                ' This is assigned after the write above so that, at the next invoice change, it
                ' still holds the invoice just finished.
                sgross = Val(RSt.Fields("gross").Value)
                ' Each record uses a row and appends a new one, so prw always points at an empty
                ' bottom row.
                prw = myform.MSHFlexGrid1.rows
                myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
                RSt.MoveNext()

            Loop
            ' After the loop prw is the empty trailing row, so prw - 1 is the final invoice's last
            ' product row, which the write above never reaches. lastrec is reset to 5 for each
            ' record, so this is the gross column.
            myform.MSHFlexGrid1.set_TextMatrix(prw - 1, lastrec, Format(Val(sgross), "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(prw - 1, lastrec + 1, lhead)
            grndTotal = grndTotal + Val(sgross)
            If brec > 1 Then
                myform.MSHFlexGrid1.row = prw
                myform.MSHFlexGrid1.col = 3
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.set_TextMatrix(prw, 3, "TOTAL:" & Val(brec))
                myform.MSHFlexGrid1.row = prw
                myform.MSHFlexGrid1.col = 4
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.set_TextMatrix(prw, 4, Format(Val(slsrec), "########0.00"))
                prw = myform.MSHFlexGrid1.rows
                myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
            End If
        End If
        ' This leaves one blank row between the data and the grand total.
        prw = myform.MSHFlexGrid1.rows
        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1


        ' Cell formatting applies to the current cell, so row and col are set before each
        ' CellBackColor or CellFontBold.
        myform.MSHFlexGrid1.row = prw
        myform.MSHFlexGrid1.col = 3
        myform.MSHFlexGrid1.cellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.set_TextMatrix(prw, 3, "GRAND TOTAL:" & Val(grptot))
        myform.MSHFlexGrid1.row = prw
        myform.MSHFlexGrid1.col = 4
        myform.MSHFlexGrid1.cellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.set_TextMatrix(prw, 4, Format(Val(daysum), "########0.00"))
        myform.MSHFlexGrid1.row = prw
        myform.MSHFlexGrid1.col = 5
        myform.MSHFlexGrid1.cellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.set_TextMatrix(prw, 5, Format(Val(grndTotal), "########0.00"))
        prw = myform.MSHFlexGrid1.rows
        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
        If Not IsNothing(RSt) Then
            If RSt.State = ADODB.ObjectStateEnum.adStateOpen Then RSt.Close()
            RSt = Nothing
        End If
        pmsCloseProcess(PrSts)
        myform = Nothing
        RSc.Close()
        RSt = Nothing
        GC.Collect()
    End Sub
End Class
