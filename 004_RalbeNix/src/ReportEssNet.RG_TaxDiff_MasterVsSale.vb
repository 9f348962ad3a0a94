Partial Public Class ReportEssNet

    Function RG_TaxDiff_MasterVsSale(ByVal myform, ByVal constring, ByVal UseReportDateUniv, ByVal cddt1, ByVal cddt2, ByVal DispStack, ByVal DispRecord, ByVal LoginOperator)
        On Error Resume Next
        Dim ErrObj As New clsPmsErrorLog
        Dim RdoADO As New ADODB.Connection
        Dim Rec1 As ADODB.Recordset
        RdoADO.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        cdt1 = CDate(cddt1)
        cdt2 = CDate(cddt2)
        Dim SqlStr As String, i As Object
        If UseReportDateUniv = False Then
            Rec1 = New ADODB.Recordset
            SqlStr = "SELECT yearfrom, yearto,prefix From company"
            Rec1.Open(SqlStr, RdoADO, ADODB.CursorTypeEnum.adOpenStatic)
            ' An unset Date equals CDate("12:00:00 AM"), so a missing bound is treated the same as
            ' an invalid one. The range then falls back to the company year.
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
                cdt1 = Rec1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = Rec1.Fields("yearto").Value
                cdt1.AddDays(1)
                h_cdt1 = Rec1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = CDate(cddt1)
                cdt2 = CDate(cddt2)
            End If
            Rec1.Close()
            ' A dialog result of 5 ends the report before any grid is built.
            If Sk_CallDateDialog(constring, 0) = 5 Then RdoADO.Close() : Exit Function
        Else
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then RdoADO.Close() : Exit Function
            End If
        End If


        ' Jet reads #...# date literals month-first, so both bounds are formatted MM/dd/yyyy for
        ' the query below, whatever the display format is.
        Dim dtfrom As Object = Format(cdt1, "MM/dd/yyyy")
        Dim dtto As Object = Format(cdt2, "MM/dd/yyyy")

        cddt1 = CDate(cdt1)
        cddt2 = CDate(cdt2)

        ' This pipe-separated list supplies the choices offered by the selection form. Their order
        ' must match the rows tested below.
        SqlStr = "|SL|SALE TAX Vs MASTER TAX MISMATCH,INTER STATE TO INTRA STATE BILL MISMATCH REPORT,BLANK PARTY STATECODE REPORT,INVOICE ON UIN"

        Sk_LoadCusparty(SqlStr, 1, "", "7000", "1", 2, RdoADO, 1, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked Then
        Else
            ' A selection grid holding only one row has no options to read, so nothing runs.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then RdoADO.Close() : Exit Function
            ' Grid rows 2, 3 and 4 stand for the second, third and fourth entries of the option
            ' list. The first one found set wins. When none is set, the sale-versus-master report
            ' runs.
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                myform.MSHFlexGrid1.ClearStructure()
                RG_InterStateVsIntraState(myform, dtfrom, dtto, constring, cdt1, cdt2)
            ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 1) = 1 Then
                myform.MSHFlexGrid1.ClearStructure()
                RG_StateCodeBlank(myform, dtfrom, dtto, constring, cdt1, cdt2)
            ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(4, 1) = 1 Then
                myform.MSHFlexGrid1.ClearStructure()
                RG_ReportOnUIN(myform, dtfrom, dtto, constring, cdt1, cdt2)
            Else
                ' Headings are filled from index 1 but written to column i - 1, so heading 1 lands
                ' in grid column 0.
                Dim heading As Object = New Object(15) {}
                Dim col As Integer = 1
                heading(col) = "INV NO"
                col = col + 1
                heading(col) = "INV DATE"
                col = col + 1
                heading(col) = "PARTY"
                col = col + 1
                heading(col) = "ADDRESS"
                col = col + 1
                heading(col) = "PRODUCT"
                col = col + 1
                heading(col) = "HSN"
                col = col + 1
                heading(col) = "SALE TAX"
                col = col + 1
                heading(col) = "TAX AMT"
                col = col + 1
                heading(col) = "MASTER TAX"
                col = col + 1
                heading(col) = "TAX AMT"
                col = col + 1
                heading(col) = "DIFF AMT"

                ' Two rows give the header plus a first data row. Each record then adds one row
                ' after it is filled, so one blank row always trails the data. With 3 records,
                ' rows 1-3 hold data, row 4 is blank, and the total lands on row 5.
                myform.MSHFlexGrid1.Rows = 2
                myform.MSHFlexGrid1.set_Cols(col)
                myform.MSHFlexGrid1.FixedCols = 1
                myform.MSHFlexGrid1.fixedRows = 1
                For i = 1 To col
                    myform.MSHFlexGrid1.set_TextMatrix(0, i - 1, heading(i))
                Next
                myform.MSHFlexGrid1.set_ColWidth(1, 1300)
                myform.MSHFlexGrid1.set_ColWidth(2, 3000)
                myform.MSHFlexGrid1.set_ColWidth(3, 3000)
                myform.MSHFlexGrid1.set_ColWidth(4, 3000)
                myform.MSHFlexGrid1.set_ColWidth(7, 1300)
                myform.MSHFlexGrid1.set_ColWidth(8, 1300)
                myform.MSHFlexGrid1.set_ColWidth(9, 1300)
                myform.MSHFlexGrid1.set_ColWidth(10, 1300)
                myform.MSHFlexGrid1.set_ColAlignment(0, 1)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
                myform.MSHFlexGrid1.set_ColAlignment(1, 1)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
                myform.MSHFlexGrid1.set_ColAlignment(2, 1)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)
                myform.MSHFlexGrid1.set_ColAlignment(3, 1)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(3, 1)
                myform.MSHFlexGrid1.set_ColAlignment(4, 1)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(4, 1)
                myform.MSHFlexGrid1.set_ColAlignment(5, 1)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(5, 1)
                myform.MSHFlexGrid1.set_ColAlignment(6, 1)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(6, 1)
                myform.MSHFlexGrid1.set_ColAlignment(7, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)
                myform.MSHFlexGrid1.set_ColAlignment(9, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(9, 7)
                myform.MSHFlexGrid1.set_ColAlignment(10, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(10, 7)
                myform.Text = "SALE TAX Vs MASTER TAX MISMATCH REPORT "
                myform.Label3.Text = "SALE TAX Vs MASTER TAX MISMATCH REPORT FROM " & cdt1 & " TO " & cdt2

                myform.Show()

                Dim rec As New ADODB.Recordset

                ' A row appears only when the charged rate and the master rate are both present
                ' and unequal, because a comparison with NULL is never true. Rows come ordered by
                ' invoice date, then sale.csno.
                SqlStr = "SELECT saledetail.discountper, saledetail.quantity, saledetail.freequantity, saledetail.Rate, saledetail.orgrate, saledetail.mrp, product.pname as product,product.prodpack,sale.invno, " & _
                                "sale.invdate,saledetail.tax, saledetail.taxper, product.SALETAX, party.pname, party.address1 FROM ((sale LEFT JOIN saledetail ON sale.invno = saledetail.invno) LEFT JOIN " & _
                                "product ON saledetail.pno1 = product.pno1) LEFT JOIN party ON sale.pcode = party.pcode where saledetail.taxper <> product.SALETAX AND sale.invdate between #" & dtfrom & "# and #" & dtto & "# order by invdate,sale.csno"


                ' k totals the tax actually charged and i1 totals the tax recalculated at the
                ' master rate. The total row shows both sums and their difference.
                Dim k As Double, j As Object, i1 As Double
                i = 1
                j = 0


                rec.Open(SqlStr, RdoADO, ADODB.CursorTypeEnum.adOpenStatic)
                While Not rec.EOF
                    j = 0
                    myform.MSHFlexGrid1.set_TextMatrix(i, j, rec.Fields("invno").Value)
                    j = j + 1
                    ' The grid shows dates day-first even though the query uses month-first.
                    myform.MSHFlexGrid1.set_TextMatrix(i, j, Format(rec.Fields("invdate").Value, "dd/MM/yyyy"))
                    j = j + 1
                    myform.MSHFlexGrid1.set_TextMatrix(i, j, rec.Fields("pname").Value)
                    j = j + 1
                    myform.MSHFlexGrid1.set_TextMatrix(i, j, rec.Fields("address1").Value.ToString)
                    j = j + 1
                    myform.MSHFlexGrid1.set_TextMatrix(i, j, rec.Fields("product").Value)
                    j = j + 1
                    myform.MSHFlexGrid1.set_TextMatrix(i, j, rec.Fields("prodpack").Value)
                    j = j + 1
                    myform.MSHFlexGrid1.set_TextMatrix(i, j, rec.Fields("taxper").Value)
                    j = j + 1
                    myform.MSHFlexGrid1.set_TextMatrix(i, j, Format(rec.Fields("tax").Value, "########0.00"))
                    j = j + 1
                    myform.MSHFlexGrid1.set_TextMatrix(i, j, rec.Fields("saletax").Value)
                    j = j + 1

                    Dim OriginalRate As Object = 0
                    Dim rate As Object = 0
                    Dim qty As Object = 0
                    Dim fqty As Object = 0
                    Dim mrp As Object = 0
                    Dim TaxAmt As Object = 0
                    Dim DiscountPer As Object = 0

                    If Not IsDBNull(rec.Fields("orgrate").Value) Then
                        OriginalRate = Val(rec.Fields("orgrate").Value)
                    End If
                    rate = Val(rec.Fields("rate").Value)
                    qty = Val(rec.Fields("quantity").Value)
                    fqty = Val(rec.Fields("freequantity").Value)
                    mrp = Val(rec.Fields("mrp").Value)
                    DiscountPer = Val(rec.Fields("discountper").Value)

                    ' The tax is recalculated with the product's master rate, so column 9 shows
                    ' what the master rate would have charged. Column 10 is charged minus
                    ' recalculated: 18.00 charged against 12.00 recalculated shows 6.00, and the
                    ' value is negative when the master rate is higher.
                    TaxAmt = TaxCal(Val(rate), Val(mrp), Val(qty), Val(fqty), Val(DiscountPer), rec.Fields("saletax").Value, 0, 0, 0, 0, constring, 0)
                    k = k + rec.Fields("tax").Value
                    i1 = i1 + Val(TaxAmt)

                    myform.MSHFlexGrid1.set_TextMatrix(i, j, Format(Val(TaxAmt), "########0.00"))
                    j = j + 1
                    myform.MSHFlexGrid1.set_TextMatrix(i, j, Format(rec.Fields("tax").Value - Val(TaxAmt), "########0.00"))
                    j = j + 1

                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

                    i = i + 1
                    rec.MoveNext()
                End While
                rec.Close()
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                i = i + 1
                ' CellBackColor colours only the current cell, so Col and Row must be set before
                ' each colour assignment.
                myform.MSHFlexGrid1.Col = 4
                myform.MSHFlexGrid1.Row = i
                myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(i, 4, "TOTAL : - ")

                myform.MSHFlexGrid1.Col = 7
                myform.MSHFlexGrid1.Row = i
                myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(i, 7, Format(k, "########0.00"))

                myform.MSHFlexGrid1.Col = 9
                myform.MSHFlexGrid1.Row = i
                myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(i, 9, Format(i1, "########0.00"))

                myform.MSHFlexGrid1.Col = 10
                myform.MSHFlexGrid1.Row = i
                myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(i, 10, Format(k - i1, "########0.00"))

                ' Only the first 200 characters of the caption, which holds the date range, go to
                ' the user log.
                WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)

            End If

        End If
        RdoADO.Close()

    End Function


End Class
