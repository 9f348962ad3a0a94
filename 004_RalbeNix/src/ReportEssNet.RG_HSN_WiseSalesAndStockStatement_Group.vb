Imports ADODB

Partial Public Class ReportEssNet


    ''' <summary>
    ''' Fills myform's MSHFlexGrid1 with one row per product, grouped by groupname, with per-group
    ''' subtotals and a grand total. Group breaks are found only by comparing each row to the one
    ''' before, so sqlQuery must return rows ordered by groupname. Otherwise a group appears more
    ''' than once.
    ''' </summary>
    Public Sub RG_HSN_WiseSalesAndStockStatement_Group(ByVal sqlQuery As String, ByVal constring As String, ByVal myform As Object)
        ' Any failing statement is skipped and the next one runs, so a bad field leaves a cell
        ' blank or a total short and raises no error.
        On Error Resume Next

        Dim ColNo As Object
        Dim k As New clsPmsErrorLog



        Dim conn As ADODB.Connection
        conn = New ADODB.Connection

        conn.Open(constring)
        Dim i, j As Integer
        Dim rno As Integer
        Dim mtitle, msg As String
        Dim cnt, GTotal, RecCount As Integer
        Dim CGPqty, CGPOamt, CINQTY, CINAMT, COUTQTY, COUTAMT, CCLOSINGQTY, CCLOSINGAMT As Double
        Dim GPqty, GPOamt, INQTY, INAMT, OUTQTY, OUTAMT, CLOSINGQTY, CLOSINGAMT As Double
        Dim Tagcode, OldTagcode As String

        Dim rs As New ADODB.Recordset
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.text = "GROUP WISE HSN STOCK SUMMARY"
        myform.Label3.text = "GROUP WISE HSN STOCK SUMMARY FROM - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        myform.Show()

        rs = Nothing
        rs = New Recordset

        ' Cursor type 3 is a static cursor. RecordCount below needs it to return the real row
        ' count used in the grand total label.
        rs.Open(sqlQuery, conn, 3)
        If rs.State <> 1 Then
            conn.Close()
            Exit Sub
        End If

        ' Row 0 is the header and row 1 is left blank, so data starts at row 2. Throughout the
        ' loop Rows stays at i + 1, so row i always exists as the next empty row.
        myform.MSHFlexGrid1.set_Cols(9) : myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.Fixedrows = 1
        myform.MSHFlexGrid1.set_TextMatrix(0, 0, "HSN")
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
        myform.MSHFlexGrid1.SET_ColWidth(0, 2000)

        myform.MSHFlexGrid1.set_TextMatrix(0, 1, "OP QTY")
        myform.MSHFlexGrid1.set_ColAlignment(1, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 7)

        myform.MSHFlexGrid1.set_TextMatrix(0, 2, "OP AMT")
        myform.MSHFlexGrid1.set_ColAlignment(2, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 7)
        myform.MSHFlexGrid1.SET_ColWidth(2, 1500)

        myform.MSHFlexGrid1.set_TextMatrix(0, 3, "IN QTY")
        myform.MSHFlexGrid1.set_ColAlignment(3, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(3, 7)

        myform.MSHFlexGrid1.set_TextMatrix(0, 4, "IN AMT")
        myform.MSHFlexGrid1.set_ColAlignment(4, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
        myform.MSHFlexGrid1.SET_ColWidth(4, 1500)

        myform.MSHFlexGrid1.set_TextMatrix(0, 5, "OUT QTY")
        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)

        myform.MSHFlexGrid1.set_TextMatrix(0, 6, "OUT AMT")
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
        myform.MSHFlexGrid1.SET_ColWidth(6, 1500)

        myform.MSHFlexGrid1.set_TextMatrix(0, 7, "CLOSING QTY")
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)
        myform.MSHFlexGrid1.SET_ColWidth(7, 1500)

        myform.MSHFlexGrid1.set_TextMatrix(0, 8, "CLOSING AMT")
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(8, 7)
        myform.MSHFlexGrid1.SET_ColWidth(8, 1500)

        ' i is the next grid row to write.
        i = 2
        GPqty = 0 : GPOamt = 0 : INQTY = 0 : INAMT = 0 : OUTQTY = 0 : OUTAMT = 0 : CLOSINGQTY = 0 : CLOSINGAMT = 0
        Tagcode = "" : OldTagcode = "" : cnt = 0
        CGPqty = 0 : CGPOamt = 0 : CINQTY = 0 : CINAMT = 0 : COUTQTY = 0 : COUTAMT = 0 : CCLOSINGQTY = 0 : CCLOSINGAMT = 0
        GTotal = 0

        ' This is the count of products, not groups, and it is shown as the GRAND TOTAL count.
        RecCount = rs.RecordCount


        Do Until rs.EOF
            rno = (rs.AbsolutePosition)

            Dim z As Long
            z = rno
            mtitle = "Stock Report Detail From : " & Format(Module1.cdt1, "dd/MM/yy") & " To " & Format(Module1.cdt2, "dd/MM/yy")
            ' The first record opens the progress window and keeps its handle in j. Later records
            ' only update it.
            If Val(z) = 1 Then
                j = pmsSetProcess("Please Wait !!! Preparing Report.....", mtitle)
            Else
                ' A True result stops the report at once. The user log entry after the loop is
                ' then not written.
                If pmsProcessStatus(j, "") = True Then
                    If rs.State = 1 Then rs.Close()
                    conn.Close()
                    Exit Sub
                End If
            End If

            msg = "Gathering Information....."

            Tagcode = rs.Fields("groupname").Value


            ' The first record always starts a group because OldTagcode begins empty. cnt is still
            ' 0 then, so no subtotal is written before the first header.
            If Tagcode <> OldTagcode Then

                ' A subtotal row is written only for groups with two or more products. A
                ' one-product group gets none, but its values still go into the grand total.
                If cnt > 1 Then

                    ' CellFontBold affects the current cell, so row and col are set before each
                    ' flag. This block is repeated after the loop, so keep both copies in step.
                    myform.MSHFlexGrid1.row = i
                    myform.MSHFlexGrid1.col = 0 : myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 0, "TOTAL : " & cnt)
                    myform.MSHFlexGrid1.row = i
                    myform.MSHFlexGrid1.col = 1 : myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 1, CGPqty)
                    myform.MSHFlexGrid1.row = i
                    myform.MSHFlexGrid1.col = 2 : myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 2, Format(Val(CGPOamt), "########0.00"))

                    myform.MSHFlexGrid1.row = i
                    myform.MSHFlexGrid1.col = 3 : myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 3, CINQTY)
                    myform.MSHFlexGrid1.row = i
                    myform.MSHFlexGrid1.col = 4 : myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 4, Format(Val(CINAMT), "########0.00"))

                    myform.MSHFlexGrid1.row = i
                    myform.MSHFlexGrid1.col = 5 : myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 5, COUTQTY)
                    myform.MSHFlexGrid1.row = i
                    myform.MSHFlexGrid1.col = 6 : myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 6, Format(Val(COUTAMT), "########0.00"))

                    myform.MSHFlexGrid1.row = i
                    myform.MSHFlexGrid1.col = 7 : myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 7, CCLOSINGQTY)
                    myform.MSHFlexGrid1.row = i
                    myform.MSHFlexGrid1.col = 8 : myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 8, Format(Val(CCLOSINGAMT), "########0.00"))

                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    i = i + 1
                End If
                ' The group header colours column 0 only.
                myform.MSHFlexGrid1.col = 0
                myform.MSHFlexGrid1.Row = i
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(i, 0, rs.Fields("groupname").Value)
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                i = i + 1
                cnt = 0
                CGPqty = 0 : CGPOamt = 0 : CINQTY = 0 : CINAMT = 0
                COUTQTY = 0 : COUTAMT = 0 : CCLOSINGQTY = 0 : CCLOSINGAMT = 0
                ' GTotal counts groups and decides whether a grand total row is shown.
                GTotal = GTotal + 1
            End If
            OldTagcode = rs.Fields("groupname").Value
            cnt = cnt + 1

            ' A null prodpack leaves column 0 blank for that product.
            If Not IsDBNull(rs.Fields("prodpack").Value) Then
                myform.MSHFlexGrid1.set_TextMatrix(i, 0, rs.Fields("prodpack").Value)
            End If

            GPqty = GPqty + rs.Fields("OPQTY").Value
            CGPqty = CGPqty + rs.Fields("OPQTY").Value
            myform.MSHFlexGrid1.set_TextMatrix(i, 1, rs.Fields("OPQTY").Value)
            ' A null OPAMT leaves the cell blank and adds nothing to either amount total.
            ' CLOSINGAMT below is handled the same way.
            If Not IsDBNull(rs.Fields("OPAMT").Value) Then
                ' Amounts show two decimals with no thousands separator, so 1234.5 shows as
                ' 1234.50. Quantities are written unformatted.
                myform.MSHFlexGrid1.set_TextMatrix(i, 2, Format(rs.Fields("OPAMT").Value, "########0.00"))
                GPOamt = GPOamt + rs.Fields("OPAMT").Value
                CGPOamt = CGPOamt + rs.Fields("OPAMT").Value
            End If
            myform.MSHFlexGrid1.set_TextMatrix(i, 3, rs.Fields("INQTY").Value)
            INQTY = INQTY + rs.Fields("INQTY").Value
            CINQTY = CINQTY + rs.Fields("INQTY").Value

            myform.MSHFlexGrid1.set_TextMatrix(i, 4, Format(rs.Fields("INAMT").Value, "########0.00"))
            INAMT = INAMT + rs.Fields("INAMT").Value
            CINAMT = CINAMT + rs.Fields("INAMT").Value

            myform.MSHFlexGrid1.set_TextMatrix(i, 5, rs.Fields("OUTQTY").Value)
            OUTQTY = OUTQTY + rs.Fields("OUTQTY").Value
            COUTQTY = COUTQTY + rs.Fields("OUTQTY").Value

            myform.MSHFlexGrid1.set_TextMatrix(i, 6, Format(rs.Fields("OUTAMT").Value, "########0.00"))
            OUTAMT = OUTAMT + rs.Fields("OUTAMT").Value
            COUTAMT = COUTAMT + rs.Fields("OUTAMT").Value

            myform.MSHFlexGrid1.set_TextMatrix(i, 7, rs.Fields("CLOSINGQTY").Value)
            CLOSINGQTY = CLOSINGQTY + rs.Fields("CLOSINGQTY").Value
            CCLOSINGQTY = CCLOSINGQTY + rs.Fields("CLOSINGQTY").Value
            If Not IsDBNull(rs.Fields("CLOSINGAMT").Value) Then
                myform.MSHFlexGrid1.set_TextMatrix(i, 8, Format(rs.Fields("CLOSINGAMT").Value, "########0.00"))
                CLOSINGAMT = CLOSINGAMT + rs.Fields("CLOSINGAMT").Value
                CCLOSINGAMT = CCLOSINGAMT + rs.Fields("CLOSINGAMT").Value
            End If
            i = i + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            rs.MoveNext()
        Loop
        ' This writes the last group's subtotal, which no later group change could write. It goes
        ' at row i without adding a row.
        If cnt > 1 Then

            myform.MSHFlexGrid1.row = i
            myform.MSHFlexGrid1.col = 0 : myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(i, 0, "TOTAL : " & cnt)
            myform.MSHFlexGrid1.row = i
            myform.MSHFlexGrid1.col = 1 : myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(i, 1, CGPqty)
            myform.MSHFlexGrid1.row = i
            myform.MSHFlexGrid1.col = 2 : myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(i, 2, Format(Val(CGPOamt), "########0.00"))

            myform.MSHFlexGrid1.row = i
            myform.MSHFlexGrid1.col = 3 : myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(i, 3, CINQTY)
            myform.MSHFlexGrid1.row = i
            myform.MSHFlexGrid1.col = 4 : myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(i, 4, Format(Val(CINAMT), "########0.00"))

            myform.MSHFlexGrid1.row = i
            myform.MSHFlexGrid1.col = 5 : myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(i, 5, COUTQTY)
            myform.MSHFlexGrid1.row = i
            myform.MSHFlexGrid1.col = 6 : myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(i, 6, Format(Val(COUTAMT), "########0.00"))

            myform.MSHFlexGrid1.row = i
            myform.MSHFlexGrid1.col = 7 : myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(i, 7, CCLOSINGQTY)
            myform.MSHFlexGrid1.row = i
            myform.MSHFlexGrid1.col = 8 : myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(i, 8, Format(Val(CCLOSINGAMT), "########0.00"))

        End If


        ' The grand total is shown only when there are at least two groups. It skips one row
        ' first. For example, group A with 3 products fills rows 2 to 6, with its total at 6.
        ' Group B with 1 product fills rows 7 and 8. Row 9 stays blank and the grand total lands
        ' on row 10.
        If GTotal > 1 Then
            i = i + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            ' Bolds and colours all nine cells of the grand total row.
            For ColNo = 0 To 8
                myform.MSHFlexGrid1.Row = i
                myform.MSHFlexGrid1.col = ColNo
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            Next

            myform.MSHFlexGrid1.row = i
            myform.MSHFlexGrid1.col = 0
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(i, 0, "GRAND TOTAL : " & RecCount)
            myform.MSHFlexGrid1.row = i
            myform.MSHFlexGrid1.col = 1
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(i, 1, GPqty)
            myform.MSHFlexGrid1.row = i
            myform.MSHFlexGrid1.col = 2
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(i, 2, Format(Val(GPOamt), "########0.00"))

            myform.MSHFlexGrid1.row = i
            myform.MSHFlexGrid1.col = 3
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(i, 3, INQTY)
            myform.MSHFlexGrid1.row = i
            myform.MSHFlexGrid1.col = 4
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(i, 4, Format(Val(INAMT), "########0.00"))

            myform.MSHFlexGrid1.row = i
            myform.MSHFlexGrid1.col = 5
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(i, 5, OUTQTY)
            myform.MSHFlexGrid1.row = i
            myform.MSHFlexGrid1.col = 6
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(i, 6, Format(Val(OUTAMT), "########0.00"))

            myform.MSHFlexGrid1.row = i
            myform.MSHFlexGrid1.col = 7
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(i, 7, CLOSINGQTY)
            myform.MSHFlexGrid1.row = i
            myform.MSHFlexGrid1.col = 8
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(i, 8, Format(Val(CLOSINGAMT), "########0.00"))
        End If


        If Not IsNothing(rs) Then
            If rs.State = 1 Then rs.Close()
            rs = Nothing
        End If

        pmsCloseProcess(j)
        ' The log keeps at most the first 200 characters of the label text.
        Call WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        conn.Close()
        rs = Nothing : GC.Collect()
    End Sub


End Class
