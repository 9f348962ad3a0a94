Imports ADODB
Partial Public Class ReportEssNet

    Sub StockStatusCompanyAll(myform As Object, constring As String, p_Dt1 As String, p_Dt2 As String, cdt1 As Date, cdt2 As Date, P_TCOM As Object, h_cdt1 As Date, LoginOperator As String, Optional RptMenuPath As String = "", Optional RptLegend As String = "", Optional letterformat As Integer = 0)
        ' Any failing statement is skipped and execution continues with the next one, so a failed
        ' query or field read leaves earlier values in place instead of stopping the report.
        On Error Resume Next

        Dim log1 As New clsPmsErrorLog
        Dim adoperrorconn As New ADODB.Connection
        adoperrorconn.Open(constring)
        Dim resultstring As String
        Dim splitedstr1, splitedstr As String
        Dim x1 As Integer
        Dim i As Integer
        Dim Z As Integer
        Dim amt1 As Double
        Dim amt2 As Double
        Dim amt3 As Double
        Dim amt4 As Double
        Dim J As Double
        Dim CurrentPcode As Long
        Dim y1 As Long
        Dim recpst As New ADODB.Recordset
        Dim recdet As New ADODB.Recordset
        Dim recslm As New ADODB.Recordset

        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.Name.ToString, myform.Label3.Font.Size, Drawing.FontStyle.Bold)
        myform.Text = "|| Stock In Hand Report Company Wise ||"
        myform.Label3.Text = "Stock Report Batch Company Wise As On : " & Format(Today, "dd/MM/yy")
        With myform
            Z = 0
            amt4 = 0
            ' A letterformat of 0 shows the form. Any other value fills the grid with the form
            ' hidden.
            If letterformat = 0 Then
                .Show
            Else
                .Hide
            End If
            .MSHFlexGrid1.Rows = 3
            .MSHFlexGrid1.fixedRows = 1
            .MSHFlexGrid1.set_Cols(8)
            Dim XHeading(8) As String
            XHeading(1) = "NO"
            XHeading(2) = "COMPANY / PRODUCT"
            XHeading(3) = "GROUP NAME"
            XHeading(4) = BatchName(constring)
            XHeading(5) = "MFG DATE"
            XHeading(6) = "EXP DATE"
            XHeading(7) = "QTY"
            XHeading(8) = "CASES"
            ' XHeading is filled from index 1 and grid columns start at 0, so heading Z+1 goes in
            ' column Z. XHeading(0) is never used.
            For Z = 0 To 7
                .MSHFlexGrid1.set_TextMatrix(0, Z, XHeading(Z + 1))
            Next
            .MSHFlexGrid1.set_ColWidth(0, 1000)
            .MSHFlexGrid1.set_ColWidth(1, 3000)
            .MSHFlexGrid1.set_ColWidth(2, 1500)
            .MSHFlexGrid1.set_ColWidth(3, 1500)
            .MSHFlexGrid1.set_ColWidth(4, 1500)
            .MSHFlexGrid1.set_ColWidth(5, 1200)
            .MSHFlexGrid1.set_ColWidth(6, 1200)
            .MSHFlexGrid1.set_ColWidth(7, 1200)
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
            .MSHFlexGrid1.set_ColAlignment(5, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(5, 1)
            .MSHFlexGrid1.set_ColAlignment(6, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(6, 7)
            .MSHFlexGrid1.set_ColAlignment(7, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(7, 7)
            JK_ShowProgressbar("Stock Report Batch Company ", "Preparing...", myform, 0, 0, "")
            ' Row 0 is the header and row 1 stays blank. Throughout the loops Rows is kept at x1 +
            ' 1, so the row being written always exists.
            x1 = 2
            Z = 0
            i = 0
            amt2 = 0
            CurrentPcode = 0
            amt1 = 0
            J = 0
            Dim comcmd As New ADODB.Command
            comcmd.ActiveConnection = adoperrorconn
            Dim complaceholders As New System.Text.StringBuilder
            ' P_TCOM is a comma-separated list of company codes. Spaces and single quotes are
            ' stripped, and items that do not parse as numbers are dropped. For example "'12', 15"
            ' gives "?,?" with parameters 12 and 15.
            For Each comitem As String In CStr(P_TCOM).Split(","c)
                Dim comcode As String = comitem.Trim().Trim("'"c).Trim()
                Dim comvalue As Double
                If Not Double.TryParse(comcode, comvalue) Then Continue For
                If complaceholders.Length > 0 Then complaceholders.Append(",")
                complaceholders.Append("?")
                comcmd.Parameters.Append(comcmd.CreateParameter("", DataTypeEnum.adDouble, ParameterDirectionEnum.adParamInput, , comvalue))
            Next
            resultstring = "SELECT party.pname,party.pcode FROM party WHERE party.pcode IN(" & complaceholders.ToString() & ") ORDER BY PNAME"
            comcmd.CommandText = resultstring
            comcmd.CommandType = CommandTypeEnum.adCmdText
            recpst = Nothing
            recpst = New ADODB.Recordset
            ' A static cursor (3) is used so that RecordCount holds the real row count.
            recpst.Open(comcmd, , 3, -1)
            If recpst.RecordCount > 0 Then recpst.MoveFirst()
            y1 = recpst.RecordCount
            Do While recpst.State = 1 AndAlso recpst.EOF = False
                ' A True result ends the report at once, leaving the rows written so far in the
                ' grid.
                If JK_ReSetProgressbar("Stock Report Batch Company ", "Preparing...", 0, 0, "", -1) = True Then
                    GoTo CloseReport
                End If
                ' Only batches with quantity above zero are read. They are ordered by product
                ' name, then expiry, so the batches of one product arrive together.
                resultstring = "SELECT stock.*,product.pname as pname,product.pno1 as pno1,product.noofcase as noofcase,PRODUCT.groupname as groupname FROM (stock INNER JOIN product ON product.pno1=stock.pno1)WHERE PRODUCT.COMPANY=" & recpst.Fields("pcode").Value & " and stock.quantity>0 ORDER BY PRODUCT.Pname,stock.[expdate]"
                If recslm.State = 1 Then recslm.Close()
                recslm = Nothing
                recslm = New ADODB.Recordset
                recslm.Open(resultstring, adoperrorconn, 3, -1)
                splitedstr = recpst.Fields("PNAME").Value
                ' A company heading row is added only when the company has stock.
                If recslm.RecordCount > 0 Then
                    .MSHFlexGrid1.Row = x1
                    .MSHFlexGrid1.Col = 1
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(x1, 1, "COMPANY : " & splitedstr)
                    i = 0
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                    x1 = x1 + 1
                End If
                Do While recslm.EOF = False
                    If JK_ReSetProgressbar("Stock Report Batch Company ", "Preparing...", 0, 0, "", -1) = True Then
                        GoTo CloseReport
                    End If
                    ' CurrentPcode is not reset between companies. A change of pno1 marks the
                    ' first batch of a new product.
                    If CurrentPcode = recslm.Fields("pno1").Value Then
                    Else
                        ' J counts the distinct products in the current company.
                        J = J + 1
                        ' A nonzero CurrentPcode means an earlier product's batches are already on
                        ' the grid.
                        If CurrentPcode Then
                            ' i is the number of batch rows for the previous product. A subtotal
                            ' row is added only when there were two or more; a single batch row
                            ' already shows its own quantity.
                            If i > 1 Then
                                .MSHFlexGrid1.Row = x1
                                .MSHFlexGrid1.Col = 5

                                .MSHFlexGrid1.CellFontBold = True
                                .MSHFlexGrid1.set_TextMatrix(x1, 5, "TOTAL : ")
                                splitedstr1 = ""
                                splitedstr1 = CaseConv(amt4, amt2, 0)
                                ' Fractional totals get at least two decimals, for example 12.5
                                ' becomes "12.50" and 1.2345 becomes "1.235". Whole numbers are
                                ' written as they are.
                                If Not (Int(amt2) = amt2) Then
                                    .MSHFlexGrid1.set_TextMatrix(x1, 6, Format(amt2, "########0.00#"))
                                    .MSHFlexGrid1.set_TextMatrix(x1, 7, splitedstr1)
                                Else
                                    .MSHFlexGrid1.Row = x1
                                    .MSHFlexGrid1.Col = 6
                                    .MSHFlexGrid1.CellFontBold = True

                                    .MSHFlexGrid1.set_TextMatrix(x1, 6, amt2)
                                    .MSHFlexGrid1.Row = x1
                                    .MSHFlexGrid1.Col = 7
                                    .MSHFlexGrid1.CellFontBold = True

                                    .MSHFlexGrid1.set_TextMatrix(x1, 7, splitedstr1)
                                End If
                                i = 0
                                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                                x1 = x1 + 1
                            Else
                                i = 0
                            End If
                        End If
                        ' For a new product the running total amt2 restarts at zero before this
                        ' batch's quantity is added below.
                        amt3 = 0
                        CurrentPcode = recslm.Fields("pno1").Value

                        If CurrentPcode = recslm.Fields("pno1").Value Then
                            amt2 = 0
                        End If
                        amt3 = recslm.Fields("quantity").Value
                        .MSHFlexGrid1.set_TextMatrix(x1, 0, recslm.Fields("pno1").Value)
                        .MSHFlexGrid1.set_TextMatrix(x1, 1, recslm.Fields("pname").Value)
                        .MSHFlexGrid1.set_TextMatrix(x1, 2, recslm.Fields("groupname").Value)
                    End If
                    i = i + 1
                    .MSHFlexGrid1.set_TextMatrix(x1, 3, recslm.Fields("batchno").Value)
                    If Not IsDBNull(recslm.Fields("mfgdate").Value) Then .MSHFlexGrid1.set_TextMatrix(x1, 4, Format(recslm.Fields("mfgdate").Value, "dd/MM/yy"))
                    If Not IsDBNull(recslm.Fields("expdate").Value) Then .MSHFlexGrid1.set_TextMatrix(x1, 5, Format(recslm.Fields("expdate").Value, "dd/MM/yy"))
                    ' amt1 is the company total and amt2 is the product total.
                    amt1 = amt1 + recslm.Fields("quantity").Value
                    amt2 = amt2 + recslm.Fields("quantity").Value
                    If recslm.Fields("quantity").Value <> Int(recslm.Fields("quantity").Value) Then
                        .MSHFlexGrid1.set_TextMatrix(x1, 6, Format(recslm.Fields("quantity").Value, "########0.00#"))
                    Else
                        .MSHFlexGrid1.set_TextMatrix(x1, 6, recslm.Fields("quantity").Value)
                    End If
                    splitedstr1 = ""
                    splitedstr1 = CaseConv(recslm.Fields("noofcase").Value, recslm.Fields("quantity").Value, 0)
                    .MSHFlexGrid1.set_TextMatrix(x1, 7, splitedstr1)
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                    x1 = x1 + 1
                    Z = Z + 1
                    amt4 = recslm.Fields("noofcase").Value
                    recslm.MoveNext()
                Loop
                ' The last product of a company has no following product to trigger its subtotal,
                ' so the subtotal is written here.
                If i > 1 Then
                    If JK_ReSetProgressbar("Stock Report Batch Company ", "Preparing...", 0, 0, "", -1) = True Then
                        GoTo CloseReport
                    End If
                    resultstring = "select product.* from product where pno1=" & CurrentPcode
                    recdet = Nothing
                    recdet = New ADODB.Recordset
                    recdet.Open(resultstring, adoperrorconn, 3, -1)
                    splitedstr1 = ""
                    If recpst.RecordCount > 0 Then
                        ' Cases use the product's noofcase together with amt2, the summed quantity
                        ' of the product's batches.
                        splitedstr1 = CaseConv(recdet.Fields("noofcase").Value, amt2, 0)
                    End If
                    If Not IsNothing(recdet) Then
                        If recdet.State = 1 Then recdet.Close()
                        recdet = Nothing
                    End If
                    If Val(amt2) > 0 Then

                        .MSHFlexGrid1.Row = x1
                        .MSHFlexGrid1.Col = 5

                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(x1, 5, "TOTAL : ")
                        .MSHFlexGrid1.Row = x1
                        .MSHFlexGrid1.Col = 6
                        .MSHFlexGrid1.CellFontBold = True

                        .MSHFlexGrid1.set_TextMatrix(x1, 6, amt2)
                        .MSHFlexGrid1.Row = x1
                        .MSHFlexGrid1.Col = 7
                        .MSHFlexGrid1.CellFontBold = True

                        .MSHFlexGrid1.set_TextMatrix(x1, 7, splitedstr1)
                    End If
                    amt2 = 0
                End If
                amt4 = 0

                ' This leaves a blank row after the last product block.
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                x1 = x1 + 1
                ' A company total is shown only when the company has more than one product. The
                ' label shows the product count, for example "TOTAL : 4".
                If Val(J) > 1 Then
                    .MSHFlexGrid1.Row = x1
                    .MSHFlexGrid1.Col = 1

                    .MSHFlexGrid1.CellFontBold = True

                    .MSHFlexGrid1.set_TextMatrix(x1, 1, "TOTAL : " & LTrim(RTrim(Str(J))))
                    .MSHFlexGrid1.Row = x1
                    .MSHFlexGrid1.Col = 6

                    .MSHFlexGrid1.CellFontBold = True

                    .MSHFlexGrid1.set_TextMatrix(x1, 6, amt1)
                End If
                ' The product count and company total restart for the next company.
                J = 0
                amt1 = 0

                ' Two spare rows separate this company from the next one.
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 2
                x1 = x1 + 2
                recpst.MoveNext()
            Loop
            ' This takes back the three rows appended by the last pass of the company loop,
            ' keeping Rows equal to x1 + 1.
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows - 3
            x1 = x1 - 3
            ' The report's use is logged with the form title and the first 200 characters of the
            ' heading label.
            WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)
        End With
CloseReport:
        If Not IsNothing(recslm) Then
            If recslm.State = 1 Then recslm.Close()
            recslm = Nothing
        End If
        If Not IsNothing(recpst) Then
            If recpst.State = 1 Then recpst.Close()
            recpst = Nothing
        End If
        JK_CloseProgressbar()
        adoperrorconn.Close()
        recpst = Nothing
        recdet = Nothing
        recslm = Nothing
        GC.Collect()

    End Sub
End Class
