Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Partial Public Class ReportEssNet

    Public Sub purchasecomp(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtyp As Integer, ByVal myformval As String, ByVal loginoperator As String)
        ' Any failing statement is skipped and execution goes on with the next one.
        On Error Resume Next
        Dim paderr As Object
        Dim paderrLog As New clsPmsErrorLog
        Dim Con As Connection = New Connection
        Con.Open(constring)
        Dim totldn, totlcn, inttot As Double
        Dim sno, sno0, sno1 As String
        Dim k, m As Integer
        Dim tyr, cr, nhj, vvv, intprocess, i, strgrid4, Strgrid5, vv As Double
        Dim cprocess, cprocesscount As String
        Dim strcode, prevstrcode As Double
        Dim j, xcat, counter, icount As Integer
        Dim kuchbhi, KuchBhi1 As Object
        Dim sqltmp2, sqltmp As String
        Dim rsmain123 As New Recordset
        Dim tempValue(6) As String
        Dim ProcessOn As Integer
        Dim StartupTitle, CurrProcessCaption As String
        Dim currdayCount As Integer
        Dim currdate As Date
        Dim msheetstr As String
        Dim rcount As Long
        Dim ii As Double
        Dim netamt As Double
        Dim totcrdtamt As Double
        Dim totalcash As Double
        Dim totctdc, totcrdt, total As Double
        Dim found As Boolean
        With myform
            .Label3.Font = New Font(.Label3.Font.Name.ToString, .Label3.Font.Size, FontStyle.Bold)
            .Text = "|| Purchase Report, Bill Wise Company Wise ||"
            .Label3.Text = "Company Bill Wise, Purchase Report From : " + VB.Format(cdt1, "dd/MM/yy") + " To " + VB.Format(cdt2, "dd/MM/yy")
            If paderr = 0 Then
                .Show()
            Else
                .Hide()
            End If
            Dim pcodeList As String = BuildPcodeList(myformval)
            ' qtyp 1 reads purchase bills only, 2 reads transfer-in bills only, and 3 reads both.
            ' Any other value leaves sqltmp empty.
            If qtyp = 3 Then
                ' Mid picks characters 4-5, 1-2 and 7-10 of each date's string form. A dd/MM/yyyy
                ' form such as 05/03/2024 therefore becomes #03-05-2024#, month first inside the #
                ' literal. The union output is sorted by pcode first because the loop below
                ' detects a new supplier only when pcode changes.
                sqltmp = "select type,sno,Purchase.AutoInc,sdate,invno,invdate,party.pcode,gross,invamt, invoicetype,party.pname from purchase left join party on purchase.pcode=party.pcode  where sdate between #" + Mid(cdt1, 4, 2) + "-" + Mid(cdt1, 1, 2) + "-" + Mid(cdt1, 7, 4) + "# and #" + Mid(cdt2, 4, 2) + "-" + Mid(cdt2, 1, 2) + "-" + Mid(cdt2, 7, 4) + "# and party.pcode in (" + pcodeList + ")  union (select type,sno,Transferin.AutoInc,sdate,invno,invdate,party.pcode,gross,invamt, invoicetype,party.pname from  transferin left join party on transferin.pcode=party.pcode   where sdate between #" + Mid(cdt1, 4, 2) + "-" + Mid(cdt1, 1, 2) + "-" + Mid(cdt1, 7, 4) + "# and #" + Mid(cdt2, 4, 2) + "-" + Mid(cdt2, 1, 2) + "-" + Mid(cdt2, 7, 4) + "# and party.pcode in (" + pcodeList + ") ) order by pcode,sdate,AutoInc,sno"
            ElseIf qtyp = 1 Then
                sqltmp = "select type,sno,Purchase.AutoInc,sdate,invno,invdate,party.pcode,gross,invamt, invoicetype,party.pname from  purchase left join party on purchase.pcode=party.pcode where sdate between #" + Mid(cdt1, 4, 2) + "-" + Mid(cdt1, 1, 2) + "-" + Mid(cdt1, 7, 4) + "# and #" + Mid(cdt2, 4, 2) + "-" + Mid(cdt2, 1, 2) + "-" + Mid(cdt2, 7, 4) + "# and party.pcode in (" + pcodeList + ") order by party.pcode,sdate,Purchase.AutoInc,sno"
            ElseIf qtyp = 2 Then
                sqltmp = "select type,sno,Transferin.AutoInc,sdate,invno,invdate,party.pcode,gross,invamt, invoicetype,party.pname from  transferin left join party on transferin.pcode=party.pcode where sdate between #" + Mid(cdt1, 4, 2) + "-" + Mid(cdt1, 1, 2) + "-" + Mid(cdt1, 7, 4) + "# and #" + Mid(cdt2, 4, 2) + "-" + Mid(cdt2, 1, 2) + "-" + Mid(cdt2, 7, 4) + "# and party.pcode in ( " + pcodeList + ") order by party.pcode, sdate,Transferin.AutoInc,sno"
            End If
            rsmain123 = Nothing
            rsmain123 = New adodb.recordset
            ' A static cursor is used so RecordCount and AbsolutePosition give real values.
            rsmain123.Open(sqltmp, Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified, -1)
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.set_Cols(6)
            .MSHFlexGrid1.Fixedrows = 1
            If rsmain123.RecordCount > 0 Then rsmain123.MoveFirst()
            tempValue(1) = "SNO"
            tempValue(2) = "DATE"
            tempValue(3) = "COMPANY / INV NO"
            tempValue(4) = "INV DATE"
            tempValue(5) = "INV TYPE"
            tempValue(6) = "GROSS"
            counter = 0
            Do
                .MSHFlexGrid1.set_TextMatrix(0, counter, tempValue(counter + 1))
                counter = counter + 1
            Loop Until counter > 5
            ' Alignment 1 is left-centre and 7 is right-centre, so only the amount column is right
            ' aligned.
            .MSHFlexGrid1.set_ColWidth(0, 1100)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
            .MSHFlexGrid1.set_ColWidth(1, 1100)
            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
            .MSHFlexGrid1.set_ColWidth(2, 2500)
            .MSHFlexGrid1.set_ColAlignment(2, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
            .MSHFlexGrid1.set_ColWidth(3, 1100)
            .MSHFlexGrid1.set_ColAlignment(3, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
            .MSHFlexGrid1.set_ColWidth(4, 1500)
            .MSHFlexGrid1.set_ColAlignment(4, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(4, 1)
            .MSHFlexGrid1.set_ColWidth(5, 1700)
            .MSHFlexGrid1.set_ColAlignment(5, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(5, 7)
            currdate = cdt1
            icount = 1
            cprocess = 0
            counter = 0
            ' Data starts at row 2, leaving row 1 blank under the header row.
            icount = icount + 1
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1

            Do While Not rsmain123.EOF
                k = rsmain123.AbsolutePosition
                rcount = k
                StartupTitle = "Company Bill Wise, Purchase Report From : " + VB.Format(cdt1, "dd/MM/yy") + " To " + VB.Format(cdt2, "dd/MM/yy")
                ' The progress window is opened on the first record. On later records a True
                ' status leaves the sub at once, skipping the totals, the recordset close and the
                ' user log below.
                If Val(rcount) = 1 Then
                    ProcessOn = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", StartupTitle)
                Else
                    If SK_ModGlobal.pmsProcessStatus(ProcessOn, "") = True Then Exit Sub
                End If
                CurrProcessCaption = "Gathering Information....."
                strcode = rsmain123.Fields("pcode").Value
                ' prevstrcode starts at 0, so the first record always opens a supplier header
                ' unless its pcode is 0.
                If strcode = prevstrcode Then
                Else
                    ' Subtotal rows are written only when the previous supplier had more than one
                    ' bill, so a one-bill supplier gets none. They are printed here, at the first
                    ' bill of the next supplier, so the last supplier is handled after the loop.
                    If currdayCount > 1 Then
                        .MSHFlexGrid1.set_TextMatrix(icount, 4, "T CASH ")
                        .MSHFlexGrid1.Row = icount
                        .MSHFlexGrid1.Col = 4
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(icount, 5, VB.Format(Val(totctdc), "#######0.00"))
                        .MSHFlexGrid1.Row = icount
                        .MSHFlexGrid1.Col = 5
                        .MSHFlexGrid1.CellFontBold = True
                        icount = icount + 1
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        .MSHFlexGrid1.set_TextMatrix(icount, 4, "T CREDIT ")
                        .MSHFlexGrid1.Row = icount
                        .MSHFlexGrid1.Col = 4
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(icount, 5, VB.Format(Val(totcrdt), "######0.00"))
                        .MSHFlexGrid1.Row = icount
                        .MSHFlexGrid1.Col = 5
                        .MSHFlexGrid1.CellFontBold = True
                        icount = icount + 1
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        .MSHFlexGrid1.set_TextMatrix(icount, 4, "G TOTAL : ")
                        .MSHFlexGrid1.Row = icount
                        .MSHFlexGrid1.Col = 4
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(icount, 5, VB.Format(Val(totcrdt) + Val(totctdc), "#######0.00"))
                        .MSHFlexGrid1.Row = icount
                        .MSHFlexGrid1.Col = 5
                        .MSHFlexGrid1.CellFontBold = True
                        icount = icount + 1
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                    End If
                    .MSHFlexGrid1.Row = icount
                    .MSHFlexGrid1.Col = 2
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(icount, 2, rsmain123.Fields("pname").Value)
                    icount = icount + 1
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                    ' Per-supplier counters restart at each new supplier header, while the
                    ' report-wide totals never reset.
                    currdayCount = 0
                    totcrdt = 0
                    totctdc = 0
                End If
                prevstrcode = rsmain123.Fields("pcode").Value
                .MSHFlexGrid1.set_TextMatrix(icount, 0, rsmain123.Fields("type").Value + "-" + LTrim(RTrim(CStr(rsmain123.Fields("sno").Value))))
                .MSHFlexGrid1.set_TextMatrix(icount, 1, Format(rsmain123.Fields("sdate").Value, "dd/MM/yy"))
                .MSHFlexGrid1.set_TextMatrix(icount, 2, rsmain123.Fields("invno").Value)
                .MSHFlexGrid1.set_TextMatrix(icount, 3, Format(rsmain123.Fields("invdate").Value, "dd/MM/yy"))
                ' Only invoicetype "1" counts as cash. Any other value, including an empty field,
                ' counts as credit.
                If rsmain123.Fields("invoicetype").Value.ToString = "1" Then
                    .MSHFlexGrid1.set_TextMatrix(icount, 4, "Cash")
                    ' totctdc and totcrdt are per supplier, while totalcash, totcrdtamt and total
                    ' run across the whole report. Example: bills of 100 cash and 250 credit give
                    ' T CASH 100.00, T CREDIT 250.00 and G TOTAL 350.00.
                    totctdc = totctdc + rsmain123.Fields("invamt").Value
                    totalcash = totalcash + rsmain123.Fields("invamt").Value
                Else
                    .MSHFlexGrid1.set_TextMatrix(icount, 4, "Credit")
                    totcrdt = totcrdt + rsmain123.Fields("invamt").Value
                    totcrdtamt = totcrdtamt + rsmain123.Fields("invamt").Value
                End If
                .MSHFlexGrid1.set_TextMatrix(icount, 5, Format(rsmain123.Fields("invamt").Value, "########0.00"))
                total = total + rsmain123.Fields("invamt").Value
                icount = icount + 1
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                counter = counter + 1
                currdayCount = currdayCount + 1
                rsmain123.MoveNext()
            Loop

            ' Closes the last supplier's subtotals, which the loop cannot print since no later
            ' pcode change follows.
            If currdayCount > 1 Then
                .MSHFlexGrid1.set_TextMatrix(icount, 4, "T CASH  ")
                .MSHFlexGrid1.Row = icount
                .MSHFlexGrid1.Col = 4
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(icount, 5, VB.Format(Val(totctdc), "#######0.00"))
                .MSHFlexGrid1.Row = icount
                .MSHFlexGrid1.Col = 5
                .MSHFlexGrid1.CellFontBold = True
                icount = icount + 1
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                .MSHFlexGrid1.set_TextMatrix(icount, 4, "T CREDIT  ")
                .MSHFlexGrid1.set_TextMatrix(icount, 5, VB.Format(Val(totcrdt), "#######0.00"))
                icount = icount + 1
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                .MSHFlexGrid1.set_TextMatrix(icount, 4, "GRAND TOTAL : ")
                .MSHFlexGrid1.Row = icount
                .MSHFlexGrid1.Col = 4
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(icount, 5, VB.Format(Val(totcrdt) + Val(totctdc), "#######0.00"))
                .MSHFlexGrid1.Row = icount
                .MSHFlexGrid1.Col = 5
                .MSHFlexGrid1.CellFontBold = True
                icount = icount + 1
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            End If
            ' Leaves one blank row between the last supplier and the report totals.
            icount = icount + 1
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            .MSHFlexGrid1.Row = icount
            .MSHFlexGrid1.Col = 2
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            ' counter holds the number of bill rows listed.
            .MSHFlexGrid1.set_TextMatrix(icount, 2, "GRAND TOTAL : " & Val(counter))
            .MSHFlexGrid1.Row = icount
            .MSHFlexGrid1.Col = 4
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(icount, 4, "CASH ")
            .MSHFlexGrid1.Row = icount
            .MSHFlexGrid1.Col = 5
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(icount, 5, VB.Format(totalcash, "########0.00"))
            icount = icount + 1
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            .MSHFlexGrid1.Row = icount
            .MSHFlexGrid1.Col = 4
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(icount, 4, "CREDIT ")
            .MSHFlexGrid1.Row = icount
            .MSHFlexGrid1.Col = 5
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(icount, 5, VB.Format(totcrdtamt, "########0.00"))
            icount = icount + 1
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            .MSHFlexGrid1.Row = icount
            .MSHFlexGrid1.Col = 4
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(icount, 4, "GRAND TOTAL ")
            .MSHFlexGrid1.Row = icount
            .MSHFlexGrid1.Col = 5
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(icount, 5, VB.Format(total, "########0.00"))
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            If Not IsNothing(rsmain123) Then
                If rsmain123.State = 1 Then rsmain123.Close()
                rsmain123 = Nothing
            End If
            Call SK_ModGlobal.pmsCloseProcess(ProcessOn)
            ' The log entry records the form title and at most 200 characters of the report
            ' caption.
            SK_ModGlobal.WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, loginoperator)
            Con.Close()
            rsmain123 = Nothing
            System.GC.Collect()
        End With
    End Sub

    ''' <summary>
    ''' Turns a comma-separated list into SQL IN items. Quoted items stay text with inner quotes
    ''' doubled, and unquoted numbers are rewritten in invariant round-trip form. Other unquoted
    ''' text is quoted, blanks outside quotes are dropped and empty unquoted items are skipped.
    ''' Example: "12, 'A''B', x, 1.50" gives 12,'A''B','x',1.5. An empty or Nothing input gives an
    ''' empty string.
    ''' </summary>
    Private Function BuildPcodeList(ByVal values As String) As String
        Dim items As New System.Collections.Generic.List(Of String)
        Dim current As New System.Text.StringBuilder
        Dim quoted As Boolean = False
        Dim inQuote As Boolean = False
        Dim pos As Integer = 0
        If values Is Nothing Then values = ""
        ' The loop runs one step past the end and treats that step as a comma, so the last item is
        ' flushed, even inside an unclosed quote.
        Do While pos <= values.Length
            Dim ch As Char = If(pos < values.Length, values(pos), ","c)
            If inQuote AndAlso pos < values.Length Then
                ' Two quotes in a row inside a quoted item stand for one literal quote.
                If ch = "'"c AndAlso pos + 1 < values.Length AndAlso values(pos + 1) = "'"c Then
                    current.Append(ch)
                    pos += 1
                ElseIf ch = "'"c Then
                    inQuote = False
                Else
                    current.Append(ch)
                End If
            ElseIf ch = "'"c Then
                inQuote = True
                quoted = True
            ElseIf ch = ","c Then
                Dim text As String = current.ToString()
                Dim number As Double
                ' A quoted item is kept as text even when it looks numeric, and '' yields an empty
                ' text item.
                If quoted Then
                    items.Add("'" & text.Replace("'", "''") & "'")
                ElseIf Double.TryParse(text, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, number) Then
                    items.Add(number.ToString("R", System.Globalization.CultureInfo.InvariantCulture))
                ElseIf text.Length > 0 Then
                    items.Add("'" & text.Replace("'", "''") & "'")
                End If
                current.Length = 0
                quoted = False
            ElseIf Not Char.IsWhiteSpace(ch) Then
                current.Append(ch)
            End If
            pos += 1
        Loop
        Return String.Join(",", items.ToArray())
    End Function


End Class
