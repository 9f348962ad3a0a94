' Builds an on-screen report of the userlog table in the form's MSHFlexGrid, grouped by date, by
' user or by record type. The method sets the form titles and grid columns, then runs one filtered
' and sorted query. It walks the rows, writing a yellow header row whenever the grouping key
' changes, a "TOTAL" row for groups with more than one entry, and one detail row per log entry.
' For each entry, the colon-separated valuetext tag chooses a lookup in the second database opened
' from orgConStr, which fills the gross, salesman, invoice type and amount columns. A grand total
' row closes the grid, and the heading is passed to WriteUserlog.
Imports RalbeNix.SK_ModGlobal
Imports System.Math
Imports System

Partial Public Class ReportEssNet


    ''' <summary>
    ''' Results go into myform's grid and captions, and callers get Nothing on every path. mdfy
    ''' picks the filter: 1 means Entry, Edit or Delete record types, 2 means every type, and any
    ''' other value means Delete only. s_type picks the grouping: 0 by date, 1 by user, 2 by record
    ''' type. P_Type and p_type2 are placed inside SQL IN (...) lists, so each must already be a
    ''' comma-separated list of quoted values. p_Dt1 and p_Dt2 go into the query, while cdt1 and
    ''' cdt2 only appear in captions.
    ''' </summary>
    Function MR_USL_UserlogrecordRectype(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_Type As Object, ByVal p_type2 As Object, ByVal s_type As Integer, ByVal mdfy As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal orgConStr As String = "")
        ' From here on, a statement that raises an error is skipped and execution continues with
        ' the next one. Err is checked explicitly in only two places: after the main connection
        ' opens and after the main query opens.
        On Error Resume Next
        Dim k As New clsPmsErrorLog
        Dim oCon As New ADODB.Connection

        ' The log query runs on this connection. The per-document lookups later use a separate
        ' connection built from orgConStr.
        oCon.Open(constring)
        ' If the connection fails, the error text is shown and the method returns before any form
        ' or grid changes.
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Function
        End If

        Dim mstr(5) As String

        Dim rs As New ADODB.Recordset
        Dim rsdetails As New ADODB.Recordset

        Dim p_crdt As String

        Dim sql As String

        Dim P_Date1 As String
        Dim P_Date2 As String

        Dim dat1 As String

        Dim oldtyp As String
        Dim typ As String

        Dim dcount As Integer

        Dim Rowcount As Integer
        Dim Progress_Handle As Integer

        ' A letterformat of 0 shows the form and also turns on the progress display inside the row
        ' loop. Any other value hides the form and skips all progress calls.
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        ' Makes the heading label bold while keeping its current font name and size.
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)

        ' The caption pair depends on mdfy and s_type. mdfy 2 takes the "Delete" wording here, and
        ' that word is stripped right after this block. An s_type outside 0–2 leaves both captions
        ' unchanged.
        If mdfy = 1 Then
            If s_type = 0 Then
                myform.Label3.Text = "User Log Modify Report Date Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                myform.Text = "|| User Log Modify Report Date Wise ||"
            ElseIf s_type = 1 Then
                myform.Label3.Text = "User Log Modify Report User Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                myform.Text = "|| User Log Modify Report User Wise ||"
            ElseIf s_type = 2 Then
                myform.Label3.Text = "User Log Modify Report Record Type Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                myform.Text = "|| User Log Modify Report Record Type Wise ||"
            End If
        Else
            If s_type = 0 Then
                myform.Label3.Text = "User Log Delete Report Date Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                myform.Text = "|| User Log Delete Report Date Wise ||"
            ElseIf s_type = 1 Then
                myform.Label3.Text = "User Log Delete Report User Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                myform.Text = "|| User Log Delete Report User Wise ||"
            ElseIf s_type = 2 Then
                myform.Label3.Text = "User Log Delete Report Record Type Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                myform.Text = "|| User Log Delete Report Record Type Wise ||"
            End If
        End If
        ' mdfy 2 is the User Log itself (ReportTelvilioNet): every row of the chosen users and record types.
        If mdfy = 2 Then myform.Label3.Text = Replace(myform.Label3.Text, "Delete ", "") : myform.Text = Replace(myform.Text, "Delete ", "")

        dcount = 0

        With myform
            ' Rearranges the date text by position: characters 4–5, then 1–2, then 9–10. A value
            ' shaped "AA/BB/CCYY" becomes "BB/AA/YY".
            P_Date1 = Mid(p_Dt1, 4, 2) & "/" & Mid(p_Dt1, 1, 2) & "/" & Mid(p_Dt1, 9, 2)
            P_Date2 = Mid(p_Dt2, 4, 2) & "/" & Mid(p_Dt2, 1, 2) & "/" & Mid(p_Dt2, 9, 2)

            ' Resets the grid to a header row plus one empty row, with ten columns. The first
            ' detail row is written at index 2, so row 1 stays blank.
            .MSHFlexGrid1.Clear()
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.set_Cols(10)
            .MSHFlexGrid1.set_TextMatrix(0, 0, "SNO")
            .MSHFlexGrid1.set_ColWidth(0, 1000)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            ' MSHFlexGrid alignment 1 is left-centre, used for text columns. Alignment 7, used
            ' below for the GROSS and AMT columns, is right-centre so the figures line up.
            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)

            ' Columns 1–3 change with the grouping, because the grouping field moves into the
            ' yellow header rows. By date, the rows show user, time and record type. By user, they
            ' show date, time and record type. By record type, they show date, time and user.
            If s_type = 0 Then
                .MSHFlexGrid1.set_TextMatrix(0, 1, "DATE / USER")
                .MSHFlexGrid1.set_ColWidth(1, 2000)
                .MSHFlexGrid1.set_ColAlignment(1, 1)
                .MSHFlexGrid1.set_ColAlignmentFixed(1, 1)

                .MSHFlexGrid1.set_TextMatrix(0, 2, "TIME")
                .MSHFlexGrid1.set_ColWidth(2, 1500)
                .MSHFlexGrid1.set_ColAlignment(2, 1)
                .MSHFlexGrid1.set_ColAlignmentFixed(2, 1)

                .MSHFlexGrid1.set_TextMatrix(0, 3, "RECORD TYPE")
                .MSHFlexGrid1.set_ColWidth(3, 2500)
                .MSHFlexGrid1.set_ColAlignment(3, 1)
                .MSHFlexGrid1.set_ColAlignmentFixed(3, 1)
            ElseIf s_type = 1 Then
                .MSHFlexGrid1.set_TextMatrix(0, 1, "DATE / USERLOG")
                .MSHFlexGrid1.set_ColWidth(1, 2000)
                .MSHFlexGrid1.set_ColAlignment(1, 1)
                .MSHFlexGrid1.set_ColAlignmentFixed(1, 1)

                .MSHFlexGrid1.set_TextMatrix(0, 2, "TIME")
                .MSHFlexGrid1.set_ColWidth(2, 1500)
                .MSHFlexGrid1.set_ColAlignment(2, 1)
                .MSHFlexGrid1.set_ColAlignmentFixed(2, 1)

                .MSHFlexGrid1.set_TextMatrix(0, 3, "RECORD TYPE")
                .MSHFlexGrid1.set_ColWidth(3, 2500)
                .MSHFlexGrid1.set_ColAlignment(3, 1)
                .MSHFlexGrid1.set_ColAlignmentFixed(3, 1)
            ElseIf s_type = 2 Then
                .MSHFlexGrid1.set_TextMatrix(0, 1, "DATE")
                .MSHFlexGrid1.set_ColWidth(1, 2000)
                .MSHFlexGrid1.set_ColAlignment(1, 1)
                .MSHFlexGrid1.set_ColAlignmentFixed(1, 1)

                .MSHFlexGrid1.set_TextMatrix(0, 2, "TIME")
                .MSHFlexGrid1.set_ColWidth(2, 1500)
                .MSHFlexGrid1.set_ColAlignment(2, 1)
                .MSHFlexGrid1.set_ColAlignmentFixed(2, 1)

                .MSHFlexGrid1.set_TextMatrix(0, 3, "USER")
                .MSHFlexGrid1.set_ColWidth(3, 2000)
                .MSHFlexGrid1.set_ColAlignment(3, 1)
                .MSHFlexGrid1.set_ColAlignmentFixed(3, 1)
            End If


            ' Columns 4 to 9 are the same for every grouping. Columns 6 to 9 are filled from
            ' valuetext and from the document lookups further down.
            .MSHFlexGrid1.set_TextMatrix(0, 4, "REC NO")
            .MSHFlexGrid1.set_ColWidth(4, 1500)
            .MSHFlexGrid1.set_ColAlignment(4, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(4, 1)

            .MSHFlexGrid1.set_TextMatrix(0, 5, "COMPUTER NAME")
            .MSHFlexGrid1.set_ColWidth(5, 1600)
            .MSHFlexGrid1.set_ColAlignment(5, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(5, 1)

            .MSHFlexGrid1.set_TextMatrix(0, 6, "GROSS")
            .MSHFlexGrid1.set_ColWidth(6, 1500)
            .MSHFlexGrid1.set_ColAlignment(6, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(6, 7)

            .MSHFlexGrid1.set_TextMatrix(0, 7, "SALESMAN")
            .MSHFlexGrid1.set_ColWidth(7, 1500)
            .MSHFlexGrid1.set_ColAlignment(7, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(7, 1)

            .MSHFlexGrid1.set_TextMatrix(0, 8, "INV TYPE")
            .MSHFlexGrid1.set_ColWidth(8, 1200)
            .MSHFlexGrid1.set_ColAlignment(8, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(8, 1)

            .MSHFlexGrid1.set_TextMatrix(0, 9, "AMT")
            .MSHFlexGrid1.set_ColWidth(9, 1500)
            .MSHFlexGrid1.set_ColAlignment(9, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(9, 7)

            ' The first ORDER BY key in each query must match the grouping key used in the loop. A
            ' group break is detected only by comparing a row with the row just before it, so a
            ' key that reappears later would get a second header. Within a group, rows come newest
            ' first by udate and utime. The #-delimited values are Jet date literals.
            If mdfy = 1 Then
                If s_type = 0 Then
                    sql = "Select * FROM userlog where udate between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                            "and username in(" & P_Type & ") and rtype in (" & p_type2 & ") and (instr(rtype,'Entry') > 0 or instr(rtype,'Edit') > 0 or instr(rtype,'Delete') > 0)  order by udate desc,utime desc,username,rtype"
                ElseIf s_type = 1 Then
                    sql = "Select * FROM userlog where udate between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                            "and username in(" & P_Type & ") and rtype in (" & p_type2 & ") and (instr(rtype,'Entry') > 0 or instr(rtype,'Edit') > 0 or instr(rtype,'Delete') > 0)   order by username,udate desc,utime desc,rtype"
                ElseIf s_type = 2 Then
                    sql = "Select * FROM userlog where udate between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                            "and username in(" & P_Type & ") and rtype in (" & p_type2 & ") and (instr(rtype,'Entry') > 0 or instr(rtype,'Edit') > 0 or instr(rtype,'Delete') > 0)  order by rtype,udate desc,utime desc,username"
                End If
            Else
                ' When mdfy is not 1, only record types whose rtype text contains "Delete" are
                ' kept.
                If s_type = 0 Then
                    sql = "Select * FROM userlog where udate between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                            "and username in(" & P_Type & ") and rtype in (" & p_type2 & ") and instr(rtype,'Delete') > 0  order by udate desc,utime desc,username,rtype"
                ElseIf s_type = 1 Then
                    sql = "Select * FROM userlog where udate between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                            "and username in(" & P_Type & ") and rtype in (" & p_type2 & ") and instr(rtype,'Delete') > 0   order by username,udate desc,utime desc,rtype"
                ElseIf s_type = 2 Then
                    sql = "Select * FROM userlog where udate between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                            "and username in(" & P_Type & ") and rtype in (" & p_type2 & ") and instr(rtype,'Delete') > 0   order by rtype,udate desc,utime desc,username"
                End If
            End If
            ' mdfy 2 comes through the Delete-only branch above. Removing that exact clause leaves
            ' only the date, user and record-type filters. The text must stay identical in all
            ' three queries for this replacement to work.
            If mdfy = 2 Then sql = Replace(sql, " and instr(rtype,'Delete') > 0", "")


            rs = Nothing
            rs = New ADODB.Recordset
            ' Clears any error left behind by earlier skipped statements, so the check below
            ' reflects only the query open.
            Err.Clear()
            ' A static cursor provides a real RecordCount and AbsolutePosition. The row count
            ' test, the count kept in topcount and the progress logic all depend on these.
            rs.Open(sql, oCon, ADODB.CursorTypeEnum.adOpenStatic)
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                oCon.Close()
                Exit Function
            End If

            ' With no matching rows, the grid keeps only its headers, and no grand total or
            ' document lookups happen.
            If rs.RecordCount > 0 Then

                ' This connection is used only for the per-document detail queries inside the
                ' loop, and it is closed once the loop and the totals are done.
                Dim orgAccountsConnection As New ADODB.Connection
                ' Running count of detail rows. It grows by each group's dcount at every group
                ' break and once more after the loop, so the grand total equals the number of log
                ' rows written.
                Dim RecordCount2 = 0
                Dim topcount As Long

                orgAccountsConnection.Open(orgConStr)

                topcount = rs.RecordCount
                rs.MoveFirst()

                Dim idx As Integer

                Dim Progress_Text As String
                Dim trans_Elapsed_Time As Long

                ' Rowcount always points at the empty row about to be written, and the grid is
                ' kept one row longer than that. Starting from two rows, the first write lands on
                ' row 2.
                Rowcount = .MSHFlexGrid1.Rows
                .MSHFlexGrid1.Rows = Rowcount + 1

                While rs.EOF = False
                    If letterformat = 0 Then
                        ' AbsolutePosition is 1-based. The first record creates the progress
                        ' display and keeps its handle, and every later record reports to that
                        ' handle.
                        idx = rs.AbsolutePosition

                        trans_Elapsed_Time = idx

                        Progress_Text = "User Log Record Listing From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

                        If Val(trans_Elapsed_Time) = 1 Then
                            Progress_Handle = pmsSetProcess("Please Wait !!! Preparing Report.....", Progress_Text)
                        Else
                            ' A True result from pmsProcessStatus stops the report: both
                            ' connections and the log recordset are closed, and the method returns
                            ' Nothing without adding totals.
                            If pmsProcessStatus(Progress_Handle, Progress_Text) Then
                                rs.Close()
                                orgAccountsConnection.Close()
                                oCon.Close()
                                Return Nothing
                            End If
                        End If
                    End If

                    If s_type = 0 Then
                        ' udate is held as text. dat1 starts empty, so the first row always opens
                        ' a group. dcount is 0 at that point, so no TOTAL row and nothing is added
                        ' to the running count.
                        p_crdt = rs.Fields("udate").Value
                        If p_crdt <> dat1 Then
                            ' A subtotal row is written only when the finished group had more than
                            ' one entry, so a group with a single entry gets no TOTAL line.
                            ' Example: three rows for one date followed by a new date write "TOTAL
                            ' : 3", add 3 to RecordCount2, and then write the new yellow header.
                            If dcount > 1 Then
                                .MSHFlexGrid1.Row = Rowcount
                                .MSHFlexGrid1.Col = 1

                                .MSHFlexGrid1.CellFontBold = True
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 1, "TOTAL : " & dcount)

                                Rowcount = .MSHFlexGrid1.Rows
                                .MSHFlexGrid1.Rows = Rowcount + 1
                            End If

                            ' The yellow bold header for the new group goes in column 1 of the
                            ' current empty row, and the next empty row is added after it.
                            .MSHFlexGrid1.Row = Rowcount
                            .MSHFlexGrid1.Col = 1
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.CellBackColor = Color.Yellow
                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 1, Format(rs.Fields("udate").Value, "dd/MM/yy"))

                            Rowcount = .MSHFlexGrid1.Rows
                            .MSHFlexGrid1.Rows = Rowcount + 1

                            RecordCount2 = RecordCount2 + dcount

                            dcount = 0

                        End If
                        ' Updated on every row, not only on a break, so each row is compared with
                        ' the row just before it.
                        dat1 = rs.Fields("udate").Value
                    ElseIf s_type = 1 Then
                        ' Same break logic as the date grouping, but keyed on username. The empty
                        ' starting oldtyp forces a header on the first row.
                        typ = rs.Fields("username").Value
                        If typ <> oldtyp Then
                            If dcount > 1 Then
                                .MSHFlexGrid1.Row = Rowcount
                                .MSHFlexGrid1.Col = 1

                                .MSHFlexGrid1.CellFontBold = True
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 1, "TOTAL : " & dcount)

                                Rowcount = .MSHFlexGrid1.Rows
                                .MSHFlexGrid1.Rows = Rowcount + 1
                            End If

                            .MSHFlexGrid1.Row = Rowcount
                            .MSHFlexGrid1.Col = 1
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.CellBackColor = Color.Yellow
                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 1, rs.Fields("username").Value)

                            Rowcount = .MSHFlexGrid1.Rows
                            .MSHFlexGrid1.Rows = Rowcount + 1

                            RecordCount2 = RecordCount2 + dcount

                            dcount = 0

                        End If
                        oldtyp = rs.Fields("username").Value
                    ElseIf s_type = 2 Then
                        ' Same break logic again, keyed on rtype. This matches the rtype-first
                        ' ORDER BY of the record-type queries.
                        typ = rs.Fields("rtype").Value
                        If typ <> oldtyp Then
                            If dcount > 1 Then
                                .MSHFlexGrid1.Row = Rowcount
                                .MSHFlexGrid1.Col = 1

                                .MSHFlexGrid1.CellFontBold = True
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 1, "TOTAL : " & dcount)

                                Rowcount = .MSHFlexGrid1.Rows
                                .MSHFlexGrid1.Rows = Rowcount + 1
                            End If

                            .MSHFlexGrid1.Row = Rowcount
                            .MSHFlexGrid1.Col = 1
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.CellBackColor = Color.Yellow
                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 1, rs.Fields("rtype").Value)

                            Rowcount = .MSHFlexGrid1.Rows
                            .MSHFlexGrid1.Rows = Rowcount + 1

                            RecordCount2 = RecordCount2 + dcount

                            dcount = 0

                        End If
                        oldtyp = rs.Fields("rtype").Value
                    End If

                    ' Every detail row gets sno in column 0, whatever the grouping, and the
                    ' group-specific fields follow.
                    .MSHFlexGrid1.set_TextMatrix(Rowcount, 0, rs.Fields("sno").Value)

                    If s_type = 0 Then
                        .MSHFlexGrid1.set_TextMatrix(Rowcount, 1, rs.Fields("username").Value)
                        .MSHFlexGrid1.set_TextMatrix(Rowcount, 2, Format(rs.Fields("utime").Value, "medium time"))
                        .MSHFlexGrid1.set_TextMatrix(Rowcount, 3, rs.Fields("rtype").Value)
                    ElseIf s_type = 1 Then
                        .MSHFlexGrid1.set_TextMatrix(Rowcount, 1, Format(rs.Fields("udate").Value, "dd/MM/yy"))
                        .MSHFlexGrid1.set_TextMatrix(Rowcount, 2, Format(rs.Fields("utime").Value, "medium time"))
                        .MSHFlexGrid1.set_TextMatrix(Rowcount, 3, rs.Fields("rtype").Value)
                    ElseIf s_type = 2 Then
                        .MSHFlexGrid1.set_TextMatrix(Rowcount, 1, Format(rs.Fields("udate").Value, "dd/MM/yy"))
                        .MSHFlexGrid1.set_TextMatrix(Rowcount, 2, Format(rs.Fields("utime").Value, "medium time"))
                        .MSHFlexGrid1.set_TextMatrix(Rowcount, 3, rs.Fields("username").Value)
                    End If

                    .MSHFlexGrid1.set_TextMatrix(Rowcount, 4, rs.Fields("recno").Value)
                    ' ToString turns a null computer name into empty text.
                    .MSHFlexGrid1.set_TextMatrix(Rowcount, 5, rs.Fields("cname").Value.ToString)
                    ' Gross, salesman and invoice type start as "0.00". Tags without a lookup, or
                    ' lookups that skip a column, leave this default showing. Column 9 has no
                    ' default and stays blank unless a branch fills it.
                    .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, "0.00")
                    .MSHFlexGrid1.set_TextMatrix(Rowcount, 7, "0.00")
                    .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "0.00")

                    ' A null valuetext gives empty text from ToString, so null or empty rows keep
                    ' the defaults above and skip every tag branch.
                    If rs.Fields("valuetext").Value.ToString <> "" And IsDBNull(rs.Fields("valuetext").Value) = False Then

                        Dim stringTobeSplit As String

                        stringTobeSplit = rs.Fields("valuetext").Value

                        ' valuetext is split on ":" into a tag in mstr(0) and numbers in the later
                        ' parts. Example: "SALE:100:20:5:3" gives mstr(0) "SALE" and mstr(1) to
                        ' mstr(4) as 100, 20, 5 and 3. Val reads the leading number of each part
                        ' and gives 0 for empty text.
                        mstr = Split(stringTobeSplit, ":", , CompareMethod.Binary)

                        ' An ACCOUNT entry needs no lookup. Its first number is used as both gross
                        ' and amount.
                        If mstr(0) = "ACCOUNT" Then
                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format(Val(mstr(1)), "########0.00"))
                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "ACCOUNT")
                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format(Val(mstr(1)), "########0.00"))

                            ' Blanking the tag after a branch means no later tag test in this
                            ' chain can match the same row. Every branch below ends the same way.
                            mstr(0) = ""
                            mstr(1) = ""
                            mstr(2) = ""
                            mstr(3) = ""
                            mstr(4) = ""
                        End If

                        ' For SALE, the invoice is looked up by recno, quoted as text with single
                        ' quotes doubled, and joined to party through the salesperson number to
                        ' get the salesman name.
                        If mstr(0) = "SALE" Then
                            sql = "select sale.invoicetype,sale.total,sale.gross,party.pname from sale left join party on sale.salespersonno=party.pcode where invno='" & Replace(Convert.ToString(rs.Fields("recno").Value), "'", "''") & "'"

                            rsdetails = Nothing
                            rsdetails = New ADODB.Recordset
                            rsdetails.Open(sql, orgAccountsConnection, ADODB.CursorTypeEnum.adOpenStatic)

                            ' A found sale maps invoicetype 1 to CASH and 2 to CREDIT. Any other
                            ' value leaves "0.00" in column 8. The amount column then shows the
                            ' sale's stored gross.
                            If rsdetails.RecordCount > 0 Then
                                If rsdetails.Fields("invoicetype").Value = 1 Then
                                    .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "CASH")
                                ElseIf rsdetails.Fields("invoicetype").Value = 2 Then
                                    .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "CREDIT")
                                End If

                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 7, rsdetails.Fields("pname").Value.ToString)
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format(rsdetails.Fields("gross").Value, "#######0.00"))
                            Else
                                ' With no matching sale, the amount is rebuilt from the log as
                                ' mstr(1) + mstr(2) − mstr(3) + mstr(4). Example:
                                ' "SALE:100:20:5:3" gives 100 + 20 − 5 + 3 = 118.00.
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "SALE")
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format((Val(mstr(1)) + Val(mstr(2)) - Val(mstr(3)) + Val(mstr(4))), "########0.00"))
                            End If

                            ' The detail recordset is closed only if it is open (State 1), then
                            ' released, so the next branch starts with a fresh recordset. The same
                            ' release step follows every lookup below.
                            If IsNothing(rsdetails) = False Then
                                If rsdetails.State = 1 Then
                                    rsdetails.Close()
                                End If

                                rsdetails = Nothing
                            End If

                            ' Gross always shows the first logged number, even when the lookup
                            ' found the invoice and put a different gross in the amount column.
                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format((Val(mstr(1))), "########0.00"))

                            mstr(0) = ""
                            mstr(1) = ""
                            mstr(2) = ""
                            mstr(3) = ""
                            mstr(4) = ""
                        End If

                        ' TOUT follows the SALE pattern against the transferout table, with the
                        ' same CASH/CREDIT mapping and the same four-part fallback total.
                        If mstr(0) = "TOUT" Then
                            sql = "select invoicetype,transferout.total,transferout.gross,party.pname from transferout left join party on transferout.salespersonno=party.pcode where invno='" & Replace(Convert.ToString(rs.Fields("recno").Value), "'", "''") & "'"

                            rsdetails = Nothing
                            rsdetails = New ADODB.Recordset
                            rsdetails.Open(sql, orgAccountsConnection, ADODB.CursorTypeEnum.adOpenStatic)

                            If rsdetails.RecordCount > 0 Then
                                If rsdetails.Fields("invoicetype").Value = 1 Then
                                    .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "CASH")
                                ElseIf rsdetails.Fields("invoicetype").Value = 2 Then
                                    .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "CREDIT")
                                End If

                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 7, rsdetails.Fields("pname").Value)
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format(rsdetails.Fields("gross").Value, "#######0.00"))
                            Else
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "TRANSFEROUT")
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format((Val(mstr(1)) + Val(mstr(2)) - Val(mstr(3)) + Val(mstr(4))), "########0.00"))
                            End If

                            If IsNothing(rsdetails) = False Then
                                If rsdetails.State = 1 Then
                                    rsdetails.Close()
                                End If

                                rsdetails = Nothing
                            End If

                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format((Val(mstr(1))), "########0.00"))

                            mstr(0) = ""
                            mstr(1) = ""
                            mstr(2) = ""
                            mstr(3) = ""
                            mstr(4) = ""
                        End If

                        ' PUR reads invoicetype and total from purchase by invoice number. There
                        ' is no party join, so the salesman column keeps its default, and the
                        ' amount column shows the purchase total instead of a gross.
                        If mstr(0) = "PUR" Then
                            sql = "select invoicetype,total from purchase where invno='" & Replace(Convert.ToString(rs.Fields("recno").Value), "'", "''") & "'"

                            rsdetails = Nothing
                            rsdetails = New ADODB.Recordset
                            rsdetails.Open(sql, orgAccountsConnection, ADODB.CursorTypeEnum.adOpenStatic)

                            If rsdetails.Fields("invoicetype").Value = 1 Then
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "CASH")
                            ElseIf rsdetails.Fields("invoicetype").Value = 2 Then
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "CREDIT")
                            End If

                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format(rsdetails.Fields("total").Value, "#######0.00"))

                            If IsNothing(rsdetails) = False Then
                                If rsdetails.State = 1 Then
                                    rsdetails.Close()
                                End If

                                rsdetails = Nothing
                            End If

                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format((Val(mstr(1))), "########0.00"))

                            mstr(0) = ""
                            mstr(1) = ""
                            mstr(2) = ""
                            mstr(3) = ""
                            mstr(4) = ""
                        End If

                        ' TIN matches the logged recno against either transferin.invno or
                        ' transferin.sno. The party join here uses transferin.pcode, not a
                        ' salesperson number.
                        If mstr(0) = "TIN" Or mstr(0) = "TRANSFERIN" Then
                            sql = "select transferin.invoicetype,transferin.total,transferin.gross,party.pname from transferin left join party on transferin.pcode=party.pcode where transferin.invno='" & Replace(Convert.ToString(rs.Fields("recno").Value), "'", "''") & "' or transferin.sno='" & Replace(Convert.ToString(rs.Fields("recno").Value), "'", "''") & "'"

                            rsdetails = Nothing
                            rsdetails = New ADODB.Recordset
                            rsdetails.Open(sql, orgAccountsConnection, ADODB.CursorTypeEnum.adOpenStatic)

                            If rsdetails.RecordCount > 0 Then
                                If rsdetails.Fields("invoicetype").Value = 1 Then
                                    .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "CASH")
                                ElseIf rsdetails.Fields("invoicetype").Value = 2 Then
                                    .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "CREDIT")
                                End If

                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 7, rsdetails.Fields("pname").Value.ToString)
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format(rsdetails.Fields("gross").Value, "#######0.00"))
                            Else
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "TRANSFERIN")
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format((Val(mstr(1)) + Val(mstr(2)) - Val(mstr(3)) + Val(mstr(4))), "#######0.00"))
                            End If

                            If IsNothing(rsdetails) = False Then
                                If rsdetails.State = 1 Then
                                    rsdetails.Close()
                                End If

                                rsdetails = Nothing
                            End If

                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format((Val(mstr(1))), "########0.00"))

                            mstr(0) = ""
                            mstr(1) = ""
                            mstr(2) = ""
                            mstr(3) = ""
                            mstr(4) = ""
                        End If

                        ' PACK takes the party name through the salesperson number and shows
                        ' pack.total as the amount.
                        If mstr(0) = "PACK" Then
                            sql = "select invoicetype,pack.total,party.pname from pack left join party on pack.salespersonno=party.pcode where invno='" & Replace(Convert.ToString(rs.Fields("recno").Value), "'", "''") & "'"

                            rsdetails = Nothing
                            rsdetails = New ADODB.Recordset
                            rsdetails.Open(sql, orgAccountsConnection, ADODB.CursorTypeEnum.adOpenStatic)

                            If rsdetails.Fields("invoicetype").Value = 1 Then
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "CASH")
                            ElseIf rsdetails.Fields("invoicetype").Value = 2 Then
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "CREDIT")
                            End If

                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 7, rsdetails.Fields("pname").Value)
                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format(rsdetails.Fields("total").Value, "#######0.00"))

                            If IsNothing(rsdetails) = False Then
                                If rsdetails.State = 1 Then
                                    rsdetails.Close()
                                End If

                                rsdetails = Nothing
                            End If

                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format((Val(mstr(1))), "########0.00"))

                            mstr(0) = ""
                            mstr(1) = ""
                            mstr(2) = ""
                            mstr(3) = ""
                            mstr(4) = ""
                        End If

                        ' MRT, VHR and JRL entries, and the CHAL, QUOTATION, STOCK TRANSFER and
                        ' MJRL entries further down, only copy the first logged number into gross.
                        ' Invoice type stays "0.00" and amount stays blank.
                        If mstr(0) = "MRT" Then
                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format((Val(mstr(1))), "########0.00"))

                            mstr(0) = ""
                            mstr(1) = ""
                            mstr(2) = ""
                            mstr(3) = ""
                            mstr(4) = ""
                        End If

                        If mstr(0) = "VHR" Then
                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format((Val(mstr(1))), "########0.00"))

                            mstr(0) = ""
                            mstr(1) = ""
                            mstr(2) = ""
                            mstr(3) = ""
                            mstr(4) = ""
                        End If

                        If mstr(0) = "JRL" Then
                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format((Val(mstr(1))), "########0.00"))

                            mstr(0) = ""
                            mstr(1) = ""
                            mstr(2) = ""
                            mstr(3) = ""
                            mstr(4) = ""
                        End If

                        ' Credit notes are looked up by creditno. When found, gross comes from the
                        ' note's amount and the amount column from its gross. When not found, the
                        ' log values are used with the four-part formula. Either way, the invoice
                        ' type column reads CREDIT.
                        If mstr(0) = "CDT" Or mstr(0) = "CREDIT" Then
                            sql = "select credit.amount,credit.gross,party.pname from credit left join party on credit.pcode=party.pcode where credit.creditno='" & Replace(Convert.ToString(rs.Fields("recno").Value), "'", "''") & "'"

                            rsdetails = Nothing
                            rsdetails = New ADODB.Recordset
                            rsdetails.Open(sql, orgAccountsConnection, ADODB.CursorTypeEnum.adOpenStatic)

                            If rsdetails.RecordCount > 0 Then
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format(Val(rsdetails.Fields("amount").Value), "########0.00"))
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 7, rsdetails.Fields("pname").Value.ToString)
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "CREDIT")
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format(Val(rsdetails.Fields("gross").Value), "########0.00"))
                            Else
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format((Val(mstr(1))), "########0.00"))
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "CREDIT")
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format((Val(mstr(1)) + Val(mstr(2)) - Val(mstr(3)) + Val(mstr(4))), "########0.00"))
                            End If

                            If IsNothing(rsdetails) = False Then
                                If rsdetails.State = 1 Then
                                    rsdetails.Close()
                                End If

                                rsdetails = Nothing
                            End If

                            mstr(0) = ""
                            mstr(1) = ""
                            mstr(2) = ""
                            mstr(3) = ""
                            mstr(4) = ""
                        End If

                        ' Debit notes mirror the credit branch against the debit table, also keyed
                        ' on a creditno column, and label the row DEBIT.
                        If mstr(0) = "DBT" Or mstr(0) = "DEBIT" Then
                            sql = "select debit.amount,debit.gross,party.pname from debit left join party on debit.pcode=party.pcode where debit.creditno='" & Replace(Convert.ToString(rs.Fields("recno").Value), "'", "''") & "'"

                            rsdetails = Nothing
                            rsdetails = New ADODB.Recordset
                            rsdetails.Open(sql, orgAccountsConnection, ADODB.CursorTypeEnum.adOpenStatic)

                            If rsdetails.RecordCount > 0 Then
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format(Val(rsdetails.Fields("amount").Value), "########0.00"))
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 7, rsdetails.Fields("pname").Value.ToString)
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "DEBIT")
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format(Val(rsdetails.Fields("gross").Value), "########0.00"))
                            Else
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format((Val(mstr(1))), "########0.00"))
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "DEBIT")
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format((Val(mstr(1)) + Val(mstr(2)) - Val(mstr(3)) + Val(mstr(4))), "########0.00"))
                            End If

                            If IsNothing(rsdetails) = False Then
                                If rsdetails.State = 1 Then
                                    rsdetails.Close()
                                End If

                                rsdetails = Nothing
                            End If

                            mstr(0) = ""
                            mstr(1) = ""
                            mstr(2) = ""
                            mstr(3) = ""
                            mstr(4) = ""
                        End If

                        If mstr(0) = "CHAL" Then
                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format((Val(mstr(1))), "########0.00"))

                            mstr(0) = ""
                            mstr(1) = ""
                            mstr(2) = ""
                            mstr(3) = ""
                            mstr(4) = ""
                        End If

                        ' The replace-in tags use a numeric key: Val of recno is inserted
                        ' unquoted, so a non-numeric recno becomes 0.
                        If mstr(0) = "RPLIN" Or mstr(0) = "REPLACEIN" Or mstr(0) = "REPLACE IN/OUT" Then
                            sql = "select replacein.amount,replacein.gross,party.pname from replacein left join party on replacein.pcode=party.pcode where replacein.creditno=" & Val(rs.Fields("recno").Value)

                            rsdetails = Nothing
                            rsdetails = New ADODB.Recordset
                            rsdetails.Open(sql, orgAccountsConnection, ADODB.CursorTypeEnum.adOpenStatic)

                            If rsdetails.RecordCount > 0 Then
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format(Val(rsdetails.Fields("amount").Value), "########0.00"))
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 7, rsdetails.Fields("pname").Value.ToString)
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "REPLACEIN")
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format(Val(rsdetails.Fields("gross").Value), "########0.00"))
                            Else
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format((Val(mstr(1))), "########0.00"))
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "REPLACEIN")
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format((Val(mstr(1)) + Val(mstr(2)) - Val(mstr(3)) + Val(mstr(4))), "########0.00"))
                            End If

                            If IsNothing(rsdetails) = False Then
                                If rsdetails.State = 1 Then
                                    rsdetails.Close()
                                End If

                                rsdetails = Nothing
                            End If

                            mstr(0) = ""
                            mstr(1) = ""
                            mstr(2) = ""
                            mstr(3) = ""
                            mstr(4) = ""
                        End If

                        ' Replace-out uses gross for both the gross and amount columns. vbYes is
                        ' 6, so the test compares invoicetype with 1 for CASH, and every other
                        ' value, including an empty one (Val gives 0), is shown as CREDIT.
                        If mstr(0) = "RPLOUT" Or mstr(0) = "REPLACEOUT" Then
                            sql = "select replaceout.invoicetype,replaceout.gross,party.pname from replaceout left join party on replaceout.pcode=party.pcode where replaceout.creditno=" & Val(rs.Fields("recno").Value)

                            rsdetails = Nothing
                            rsdetails = New ADODB.Recordset
                            rsdetails.Open(sql, orgAccountsConnection, ADODB.CursorTypeEnum.adOpenStatic)

                            If rsdetails.RecordCount > 0 Then
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format(Val(rsdetails.Fields("gross").Value), "########0.00"))
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 7, rsdetails.Fields("pname").Value.ToString)

                                If Val(rsdetails.Fields("invoicetype").Value) = vbYes - 5 Then
                                    .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "CASH")
                                Else
                                    .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "CREDIT")
                                End If

                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format(Val(rsdetails.Fields("gross").Value), "########0.00"))

                            Else
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format((Val(mstr(1))), "########0.00"))
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "REPLACEOUT")
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format((Val(mstr(1)) + Val(mstr(2)) - Val(mstr(3)) + Val(mstr(4))), "########0.00"))
                            End If


                            If IsNothing(rsdetails) = False Then
                                If rsdetails.State = 1 Then
                                    rsdetails.Close()
                                End If

                                rsdetails = Nothing
                            End If


                            mstr(0) = ""
                            mstr(1) = ""
                            mstr(2) = ""
                            mstr(3) = ""
                            mstr(4) = ""
                        End If

                        ' Shortage and surplus rows use a numeric key. When found, gross comes
                        ' from the stored total and amount from the stored gross. The fallback
                        ' uses only mstr(1) for both columns, not the four-part formula.
                        If mstr(0) = "SHORTAGE" Then
                            sql = "select shortage.total,shortage.gross from shortage where shortage.invno=" & Val(rs.Fields("recno").Value)

                            rsdetails = Nothing
                            rsdetails = New ADODB.Recordset
                            rsdetails.Open(sql, orgAccountsConnection, ADODB.CursorTypeEnum.adOpenStatic)

                            If rsdetails.RecordCount > 0 Then
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format(Val(rsdetails.Fields("total").Value), "########0.00"))
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "SHORTAGE")
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format(Val(rsdetails.Fields("gross").Value), "########0.00"))
                            Else
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format((Val(mstr(1))), "########0.00"))
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "SHORTAGE")
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format((Val(mstr(1))), "########0.00"))
                            End If

                            If IsNothing(rsdetails) = False Then
                                If rsdetails.State = 1 Then
                                    rsdetails.Close()
                                End If

                                rsdetails = Nothing
                            End If

                            mstr(0) = ""
                            mstr(1) = ""
                            mstr(2) = ""
                            mstr(3) = ""
                            mstr(4) = ""
                        End If

                        If mstr(0) = "SURPLUS" Then
                            sql = "select surplus.total,surplus.gross from surplus where surplus.invno=" & Val(rs.Fields("recno").Value)

                            rsdetails = Nothing
                            rsdetails = New ADODB.Recordset
                            rsdetails.Open(sql, orgAccountsConnection, ADODB.CursorTypeEnum.adOpenStatic)

                            If rsdetails.RecordCount > 0 Then
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format(Val(rsdetails.Fields("total").Value), "########0.00"))
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "SURPLUS")
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format(Val(rsdetails.Fields("gross").Value), "########0.00"))
                            Else
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format((Val(mstr(1))), "########0.00"))
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "SURPLUS")
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format((Val(mstr(1))), "########0.00"))
                            End If

                            If IsNothing(rsdetails) = False Then
                                If rsdetails.State = 1 Then
                                    rsdetails.Close()
                                End If

                                rsdetails = Nothing
                            End If

                            mstr(0) = ""
                            mstr(1) = ""
                            mstr(2) = ""
                            mstr(3) = ""
                            mstr(4) = ""
                        End If

                        ' All three breakage tags share one row format. The salesman column is set
                        ' to empty text, replacing the "0.00" default, and the first logged number
                        ' fills both gross and amount.
                        If mstr(0) = "BKG" Or mstr(0) = "STOCKBREAKAGE" Or mstr(0) = "STOCKBREAKAGEDELETE" Then
                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format(Val(mstr(1)), "########0.00"))
                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 7, "")
                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "STOCKBREAKAGE")
                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format(Val(mstr(1)), "########0.00"))

                            mstr(0) = ""
                            mstr(1) = ""
                            mstr(2) = ""
                            mstr(3) = ""
                            mstr(4) = ""
                        End If

                        ' LRDISPATCH needs no lookup. It is labelled LR, with the first logged
                        ' number as both gross and amount.
                        If mstr(0) = "LRDISPATCH" Then
                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format((Val(mstr(1))), "########0.00"))
                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "LR")
                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format(Val(mstr(1)), "#######0.00"))

                            mstr(0) = ""
                            mstr(1) = ""
                            mstr(2) = ""
                            mstr(3) = ""
                            mstr(4) = ""
                        End If


                        ' Gross is written from the log before the lookup. A found sample supplies
                        ' the party name and its total as the amount, and otherwise the first
                        ' logged number is used. The type column reads SAMPLE in both cases.
                        If mstr(0) = "SAMPLE" Then
                            sql = "select sample.total,party.pname from sample left join party on sample.pcode=party.pcode where invno='" & Replace(Convert.ToString(rs.Fields("recno").Value), "'", "''") & "'"

                            rsdetails = Nothing
                            rsdetails = New ADODB.Recordset
                            rsdetails.Open(sql, orgAccountsConnection, ADODB.CursorTypeEnum.adOpenStatic)

                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format((Val(mstr(1))), "########0.00"))

                            If rsdetails.RecordCount > 0 Then
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 7, rsdetails.Fields("pname").Value.ToString)
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format(rsdetails.Fields("total").Value, "#######0.00"))
                            Else
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format((Val(mstr(1))), "#######0.00"))
                            End If

                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "SAMPLE")

                            If IsNothing(rsdetails) = False Then
                                If rsdetails.State = 1 Then
                                    rsdetails.Close()
                                End If

                                rsdetails = Nothing
                            End If

                            mstr(0) = ""
                            mstr(1) = ""
                            mstr(2) = ""
                            mstr(3) = ""
                            mstr(4) = ""
                        End If

                        If mstr(0) = "QUOTATION" Then
                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format((Val(mstr(1))), "########0.00"))

                            mstr(0) = ""
                            mstr(1) = ""
                            mstr(2) = ""
                            mstr(3) = ""
                            mstr(4) = ""
                        End If

                        If mstr(0) = "STOCK TRANSFER" Then
                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format(Val(mstr(1)), "########0.00"))

                            mstr(0) = ""
                            mstr(1) = ""
                            mstr(2) = ""
                            mstr(3) = ""
                            mstr(4) = ""
                        End If

                        ' STOCKHOLD and RELEASE look up a single gross by numeric invoice number
                        ' and show it in both the gross and amount columns. With no match they
                        ' fall back to mstr(1). The type label is written after either outcome.
                        If mstr(0) = "STOCKHOLD" Then
                            sql = "select hold.gross from hold where hold.invno=" & Val(rs.Fields("recno").Value)

                            rsdetails = Nothing
                            rsdetails = New ADODB.Recordset
                            rsdetails.Open(sql, orgAccountsConnection, ADODB.CursorTypeEnum.adOpenStatic)

                            If rsdetails.RecordCount > 0 Then
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format(Val(rsdetails.Fields("gross").Value), "########0.00"))
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format(Val(rsdetails.Fields("gross").Value), "########0.00"))
                            Else
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format((Val(mstr(1))), "########0.00"))
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format((Val(mstr(1))), "########0.00"))
                            End If

                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "STOCKHOLD")

                            If IsNothing(rsdetails) = False Then
                                If rsdetails.State = 1 Then
                                    rsdetails.Close()
                                End If

                                rsdetails = Nothing
                            End If

                            mstr(0) = ""
                            mstr(1) = ""
                            mstr(2) = ""
                            mstr(3) = ""
                            mstr(4) = ""
                        End If

                        If mstr(0) = "RELEASE" Then
                            sql = "select release.gross from release where release.invno=" & Val(rs.Fields("recno").Value)

                            rsdetails = Nothing
                            rsdetails = New ADODB.Recordset
                            rsdetails.Open(sql, orgAccountsConnection, ADODB.CursorTypeEnum.adOpenStatic)

                            If rsdetails.RecordCount > 0 Then
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format(Val(rsdetails.Fields("gross").Value), "########0.00"))
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format(Val(rsdetails.Fields("gross").Value), "########0.00"))
                            Else
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format((Val(mstr(1))), "########0.00"))
                                .MSHFlexGrid1.set_TextMatrix(Rowcount, 9, Format((Val(mstr(1))), "########0.00"))
                            End If

                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 8, "RELEASE")

                            If IsNothing(rsdetails) = False Then
                                If rsdetails.State = 1 Then
                                    rsdetails.Close()
                                End If

                                rsdetails = Nothing
                            End If

                            mstr(0) = ""
                            mstr(1) = ""
                            mstr(2) = ""
                            mstr(3) = ""
                            mstr(4) = ""
                        End If

                        If mstr(0) = "MJRL" Then
                            .MSHFlexGrid1.set_TextMatrix(Rowcount, 6, Format((Val(mstr(1))), "########0.00"))

                            mstr(0) = ""
                            mstr(1) = ""
                            mstr(2) = ""
                            mstr(3) = ""
                            mstr(4) = ""
                        End If

                    End If

                    ' Moves Rowcount to the next empty row and grows the grid by one. Counting the
                    ' entry in dcount here means the group's size is known when the next key
                    ' change is detected.
                    Rowcount = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = Rowcount + 1

                    dcount = dcount + 1

                    rs.MoveNext()
                End While

                ' Writes the last group's subtotal after the loop, because no later key change
                ' will trigger it. As with the in-loop breaks, a single-entry group gets none.
                If dcount > 1 Then
                    .MSHFlexGrid1.Row = Rowcount
                    .MSHFlexGrid1.Col = 1

                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(Rowcount, 1, "TOTAL : " & dcount)

                    Rowcount = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = Rowcount + 1

                End If

                ' Adds the last group's size. Example: groups of 3 and 1 give 0 + 3 at the second
                ' header, then + 1 here, for 4.
                RecordCount2 = RecordCount2 + dcount
                ' Grows the grid and moves past the current empty row, leaving one blank row
                ' between the last detail or subtotal row and the grand total row.
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                Rowcount = Rowcount + 1


                .MSHFlexGrid1.Row = Rowcount
                .MSHFlexGrid1.Col = 1

                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                ' The grand total uses two yellow bold cells: the label in column 1 and the count
                ' of log rows in column 2.
                .MSHFlexGrid1.set_TextMatrix(Rowcount, 1, "GRAND TOTAL : ")

                .MSHFlexGrid1.Row = Rowcount
                .MSHFlexGrid1.Col = 2

                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.CellBackColor = Color.Yellow

                .MSHFlexGrid1.set_TextMatrix(Rowcount, 2, RecordCount2)

                orgAccountsConnection.Close()

            End If

            ' The log recordset is closed only if still open, then released. This also runs when
            ' the query returned no rows.
            If Not IsNothing(rs) Then
                If rs.State = 1 Then
                    rs.Close()
                End If
                rs = Nothing
            End If

            ' Marks row 0 as the single fixed header row and adds one more trailing empty row to
            ' the grid.
            Rowcount = .MSHFlexGrid1.Rows
            myform.MSHFlexGrid1.FixedRows = 1
            .MSHFlexGrid1.Rows = Rowcount + 1

            ' Closes the progress display using the handle saved at the first record. With
            ' letterformat nonzero, or with no rows, that handle was never set.
            pmsCloseProcess(Progress_Handle)

            ' Passes the form caption and the first 200 characters of the heading label to
            ' WriteUserlog.
            WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), "", "")

        End With

        ' Closes the main connection on the normal path. The cancel and error exits above close it
        ' themselves.
        oCon.Close()
        rs = Nothing
        rsdetails = Nothing
        ' Asks the runtime for a full collection after the ADO references are dropped.
        System.GC.Collect()

        Exit Function


    End Function


End Class
