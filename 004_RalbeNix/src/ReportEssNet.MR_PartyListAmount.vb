' Fills the caller's form grid with one row per selected party and a closing total, using sale
' totals for a date range read through ADODB. With cb = 1 it sums sale.gross per party and lists
' parties from the highest amount to the lowest. Otherwise it sums sale.paid, lists parties by
' name and keeps only those whose sum reaches the minimum xyz. cb picks the titles, the heading of
' the ninth column and the query; then each record is written column by column while blank_namt
' and srno collect the amount and count for the yellow total row. A progress window opens on the
' first record and is polled on each later one, and a finished report is recorded through
' WriteUserlog; MR_PartyListAmt calls this with cb taken from its Check1 box and xyz from the
' entered amount.
#Region "MR_PartyListAmount"
Imports ADODB
Imports System.Data.SqlClient
Imports BetaDt

Partial Public Class ReportEssNet
    ''' <summary>
    ''' p_Dt1 and p_Dt2 are pasted as text between the # date delimiters of both queries, while cdt1
    ''' and cdt2 only feed the titles; pccode must be a comma-separated list of party codes that
    ''' fits inside IN(...), and xyz is used only when cb is not 1.
    ''' </summary>
    Public Sub MR_PartyListAmount(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal pccode As Object, ByVal cb As Integer, ByVal xyz As Object, ByVal LoginOperator As String)
        ' Every failing statement is skipped and the next one runs, so a failed grid write just
        ' leaves a cell empty; Err is tested only after the connection and recordset opens, which
        ' show the message and stop.
        On Error Resume Next
        Dim errnumber As Object
        Dim errlog As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        ' A failed connection open ends the method before the form's title or grid is changed.
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If

        Dim fmsg As String
        Dim ssStatusWindows As String
        Dim msubtitle As String
        Dim ErrNo As Integer
        Dim cur_page As Integer
        Dim mrow As Integer
        Dim rowid As Long

        Dim rs_Grid As New ADODB.Recordset

        Dim mparty1, mparty2 As String

        ' The label font is rebuilt from its own name and size, so only the style changes to bold.
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)

        If cb = 1 Then
            myform.Text = "Higher To Lower Sale Wise Party List On Collection Basis Report"
            myform.Label3.Text = "Party List On Collection Basis From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        Else
            myform.Text = "|| Party List On Collection Analysis Report ||"
            myform.Label3.Text = "Party List Report For Collection >=" & xyz & " From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If

        If errnumber = 0 Then
            myform.Show() '13-MAY-2010 : FOR SHOW FORMS
        Else
            myform.Hide() '13-MAY-2010 : FOR HIDE FORMS
        End If
        ' The grid is reset to nine columns, indices 0 to 8, with row 0 fixed as the header; two
        ' rows leave row 1 ready for the first party.
        myform.MSHFlexGrid1.Clear()
        myform.MSHFlexGrid1.set_Cols(9)
        myform.MSHFlexGrid1.Rows = 2
        myform.MSHFlexGrid1.fixedRows = 1

        '****** for Master Table Field List******************
        Dim c_add As Integer
        ' c_add steps one column right after each header, so the order of these blocks fixes the
        ' column order that the data loop must follow; alignment 1 left-aligns the text columns.
        c_add = 0
        myform.MSHFlexGrid1.set_TextMatrix(0, c_add, "PCODE")
        myform.MSHFlexGrid1.set_ColWidth(c_add, 800)
        myform.MSHFlexGrid1.set_ColAlignment(c_add, 1)
        c_add = c_add + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, c_add, "PARTY")
        myform.MSHFlexGrid1.set_ColWidth(c_add, 3000)
        myform.MSHFlexGrid1.set_ColAlignment(c_add, 1)
        c_add = c_add + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, c_add, "ADDRESS")
        myform.MSHFlexGrid1.set_ColWidth(c_add, 2500)
        myform.MSHFlexGrid1.set_ColAlignment(c_add, 1)
        c_add = c_add + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, c_add, "CITY")
        myform.MSHFlexGrid1.set_ColWidth(c_add, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(c_add, 1)
        c_add = c_add + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, c_add, "STATE")
        myform.MSHFlexGrid1.set_ColWidth(c_add, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(c_add, 1)
        c_add = c_add + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, c_add, "PHONE")
        myform.MSHFlexGrid1.set_ColWidth(c_add, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(c_add, 1)
        c_add = c_add + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, c_add, "TIN VAT")
        myform.MSHFlexGrid1.set_ColWidth(c_add, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(c_add, 1)
        c_add = c_add + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, c_add, "TIN CST")
        myform.MSHFlexGrid1.set_ColWidth(c_add, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(c_add, 1)
        c_add = c_add + 1

        ' Column 8 carries the amount, headed GROSS or COLLECTION by mode, and alignment 7
        ' right-aligns both its header and its cells.
        If cb = 1 Then
            myform.MSHFlexGrid1.set_TextMatrix(0, c_add, "GROSS")
            myform.MSHFlexGrid1.set_ColWidth(c_add, 1500)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(c_add, 7)
            myform.MSHFlexGrid1.set_ColAlignment(c_add, 7)
        Else
            myform.MSHFlexGrid1.set_TextMatrix(0, c_add, "COLLECTION")
            myform.MSHFlexGrid1.set_ColWidth(c_add, 1500)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(c_add, 7)
            myform.MSHFlexGrid1.set_ColAlignment(c_add, 7)
        End If
        '*****************************************************

        'Count No Of Rows
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        ' blank_namt sums the amounts written to the grid and srno counts the written rows, and
        ' both feed the total row; mrow is the next grid row to fill, starting just below the
        ' header.
        Dim blank_namt As Double 'Nov29
        Dim srno As Integer
        blank_namt = 0
        mrow = 1

        '*****for find record on condition *****
        If cb = 1 Then
            ' sale.gross is summed over every party column selected, so address and phone fields
            ' come back beside the aggregate; only sales whose invdate falls in the range and
            ' whose party is in pccode count.
            mparty1 = "Select party.pcode,party.pname,party.address1,party.address2,party.address3,party.city,party.state,party.phone1,party.phone2,party.phone3,party.cstno,party.bstno,sum(sale.gross)as pamt from sale left join party on sale.pcode=party.pcode where party.pcode in(" & pccode & ") and sale.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # group by party.pcode,party.pname,party.address1,party.address2,party.address3,party.city,party.state,party.phone1,party.phone2,party.phone3,party.cstno,party.bstno order by party.pname  "
            ' Wrapping the grouped query as the derived table dd lets the outer query order on the
            ' aggregate pamt, so the largest gross comes first and the inner name order is
            ' replaced.
            mparty2 = "Select pcode,pname,address1,address2,address3,city,state,phone1,phone2,phone3,cstno,bstno, pamt from (" & mparty1 & ")as dd order by pamt desc "
            rs_Grid = Nothing
            rs_Grid = New ADODB.Recordset
            ' Err is cleared right before Open so that the test that follows reflects only this
            ' query.
            Err.Clear()
            ' A static cursor gives the loop a usable RecordCount and AbsolutePosition.
            rs_Grid.Open(mparty2, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                cn.Close()
                Exit Sub
            End If
            ' With no records the loop is skipped, and only the total row, showing 0 and 0.00, is
            ' written.
            If rs_Grid.RecordCount > 0 Then
                rs_Grid.MoveFirst()
            End If

            Do While Not rs_Grid.EOF
                ' AbsolutePosition is 1 on the first record, which opens the progress window and
                ' keeps its handle in ErrNo; each later record polls that handle, and a true
                ' result closes the recordset and connection and ends without a total row or user
                ' log.
                cur_page = rs_Grid.AbsolutePosition
                rowid = cur_page
                msubtitle = "Party List On Collection Analysis Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                If Val(rowid) = 1 Then
                    ErrNo = pmsSetProcess("Please Wait !!! Preparing Report.....", msubtitle)
                Else
                    If pmsProcessStatus(ErrNo, "") Then
                        rs_Grid.Close()
                        cn.Close()
                        Exit Sub
                    End If
                End If

                ssStatusWindows = "Gathering Information....."
                c_add = 0

                myform.MSHFlexGrid1.set_TextMatrix(mrow, c_add, rs_Grid!pcode.Value)
                c_add = c_add + 1
                myform.MSHFlexGrid1.set_TextMatrix(mrow, c_add, rs_Grid!pname.Value)
                c_add = c_add + 1
                ' Joins the three address parts, adding a comma after each non-empty part except
                ' the third: parts 12 Main, empty, Town give 12 Main,Town, while A, B, empty give
                ' A,B, with a trailing comma. A null field turns into an empty string through
                ' ToString and is dropped by the empty test.
                myform.MSHFlexGrid1.set_TextMatrix(mrow, c_add, IIf((IsDBNull(rs_Grid!address1.Value.ToString)) Or (rs_Grid!address1.Value.ToString = ""), "", rs_Grid!address1.Value.ToString & ",") & IIf((IsDBNull(rs_Grid!address2.Value.ToString)) Or (rs_Grid!address2.Value.ToString = ""), "", rs_Grid!address2.Value.ToString & ",") & IIf((IsDBNull(rs_Grid!address3.Value.ToString)) Or (rs_Grid!address3.Value.ToString = ""), "", rs_Grid!address3.Value.ToString))
                c_add = c_add + 1
                myform.MSHFlexGrid1.set_TextMatrix(mrow, c_add, rs_Grid!city.Value)
                c_add = c_add + 1
                myform.MSHFlexGrid1.set_TextMatrix(mrow, c_add, rs_Grid!state.Value)
                c_add = c_add + 1
                ' Phones are joined by the same rule as the address.
                myform.MSHFlexGrid1.set_TextMatrix(mrow, c_add, IIf((IsDBNull(rs_Grid!phone1.Value.ToString)) Or (rs_Grid!phone1.Value.ToString = ""), "", rs_Grid!phone1.Value.ToString & ",") & IIf((IsDBNull(rs_Grid!phone2.Value.ToString)) Or (rs_Grid!phone2.Value.ToString = ""), "", rs_Grid!phone2.Value.ToString & ",") & IIf((IsDBNull(rs_Grid!phone3.Value.ToString)) Or (rs_Grid!phone3.Value.ToString = ""), "", rs_Grid!phone3.Value.ToString))
                c_add = c_add + 1
                ' bstno fills the TIN VAT column and cstno the TIN CST column, matching the header
                ' order.
                myform.MSHFlexGrid1.set_TextMatrix(mrow, c_add, rs_Grid!bstno.Value)
                c_add = c_add + 1
                myform.MSHFlexGrid1.set_TextMatrix(mrow, c_add, rs_Grid!cstno.Value)
                c_add = c_add + 1
                ' Format gives two decimals with no thousands separator, so 1234.5 shows as
                ' 1234.50.
                myform.MSHFlexGrid1.set_TextMatrix(mrow, c_add, Format(rs_Grid!pamt.Value, "########0.00"))
                c_add = c_add + 1
                blank_namt = blank_namt + Val(rs_Grid!pamt.Value)
                ' A row is added before mrow moves on, so the grid keeps one spare empty row below
                ' the last party.
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                mrow = mrow + 1
                srno = srno + 1
                rs_Grid.MoveNext()
            Loop
            If Not IsNothing(rs_Grid) Then
                If rs_Grid.State = 1 Then
                    rs_Grid.Close()
                End If
                rs_Grid = Nothing
            End If
        Else
            ' The collection mode sums sale.paid and orders by party name; the minimum xyz is not
            ' part of the SQL and is tested for each record below.
            mparty2 = "Select party.pcode,party.pname,party.address1,party.address2,party.address3,party.city,party.state,party.phone1,party.phone2,party.phone3,party.cstno,party.bstno,sum(sale.paid)as pamt from sale left join party on sale.pcode=party.pcode where party.pcode in(" & pccode & ") and sale.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # group by party.pcode,party.pname,party.address1,party.address2,party.address3,party.city,party.state,party.phone1,party.phone2,party.phone3,party.cstno,party.bstno order by party.pname "
            rs_Grid = Nothing
            rs_Grid = New ADODB.Recordset
            Err.Clear()
            rs_Grid.Open(mparty2, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                cn.Close()
                Exit Sub
            End If
            If rs_Grid.RecordCount > 0 Then
                rs_Grid.MoveFirst()
            End If

            Do While Not rs_Grid.EOF
                cur_page = rs_Grid.AbsolutePosition
                rowid = cur_page
                msubtitle = "Party List Report For Collection >=" & xyz & " From " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                If Val(rowid) = 1 Then
                    ErrNo = pmsSetProcess("Please Wait !!! Preparing Report.....", msubtitle)
                Else
                    If pmsProcessStatus(ErrNo, "") Then
                        rs_Grid.Close()
                        cn.Close()
                        Exit Sub
                    End If
                End If

                ssStatusWindows = "Gathering Information....."
                ' Only parties whose paid total reaches xyz take a grid row and count toward the
                ' totals; with xyz = 5000, a party at 4999.99 is passed over without using a row.
                If rs_Grid!pamt.Value >= xyz Then
                    c_add = 0

                    myform.MSHFlexGrid1.set_TextMatrix(mrow, c_add, rs_Grid!pcode.Value)
                    c_add = c_add + 1
                    myform.MSHFlexGrid1.set_TextMatrix(mrow, c_add, rs_Grid!pname.Value)
                    c_add = c_add + 1
                    myform.MSHFlexGrid1.set_TextMatrix(mrow, c_add, IIf((IsDBNull(rs_Grid!address1.Value.ToString)) Or (rs_Grid!address1.Value.ToString = ""), "", rs_Grid!address1.Value.ToString & ",") & IIf((IsDBNull(rs_Grid!address2.Value.ToString)) Or (rs_Grid!address2.Value.ToString = ""), "", rs_Grid!address2.Value.ToString & ",") & IIf((IsDBNull(rs_Grid!address3.Value.ToString)) Or (rs_Grid!address3.Value.ToString = ""), "", rs_Grid!address3.Value.ToString))
                    c_add = c_add + 1
                    myform.MSHFlexGrid1.set_TextMatrix(mrow, c_add, rs_Grid!city.Value.ToString)
                    c_add = c_add + 1
                    myform.MSHFlexGrid1.set_TextMatrix(mrow, c_add, rs_Grid!state.Value)
                    c_add = c_add + 1
                    myform.MSHFlexGrid1.set_TextMatrix(mrow, c_add, IIf((IsDBNull(rs_Grid!phone1.Value.ToString)) Or (rs_Grid!phone1.Value.ToString = ""), "", rs_Grid!phone1.Value.ToString & ",") & IIf((IsDBNull(rs_Grid!phone2.Value.ToString)) Or (rs_Grid!phone2.Value.ToString = ""), "", rs_Grid!phone2.Value.ToString & ",") & IIf((IsDBNull(rs_Grid!phone3.Value.ToString)) Or (rs_Grid!phone3.Value.ToString = ""), "", rs_Grid!phone3.Value.ToString))
                    c_add = c_add + 1
                    myform.MSHFlexGrid1.set_TextMatrix(mrow, c_add, rs_Grid!bstno.Value.ToString)
                    c_add = c_add + 1
                    myform.MSHFlexGrid1.set_TextMatrix(mrow, c_add, rs_Grid!cstno.Value.ToString)
                    c_add = c_add + 1
                    myform.MSHFlexGrid1.set_TextMatrix(mrow, c_add, Format(rs_Grid!pamt.Value, "########0.00"))
                    c_add = c_add + 1
                    blank_namt = blank_namt + Val(rs_Grid!pamt.Value)
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    mrow = mrow + 1
                    srno = srno + 1
                End If
                rs_Grid.MoveNext()
            Loop

            ' When no party reaches the minimum, a message is shown, the progress window and
            ' connection close, and the method ends before the total row and user log.
            If srno = 0 Then
                fmsg = "No Party Found With Collection >=" & xyz & " in Particular Date Range"
                MsgBox(fmsg)
                rs_Grid.Close()
                pmsCloseProcess(ErrNo)
                cn.Close()
                Exit Sub
            End If

        End If
        If Not IsNothing(rs_Grid) Then
            If rs_Grid.State = 1 Then
                rs_Grid.Close()
            End If
            rs_Grid = Nothing
        End If
        ' mrow already points at the spare empty row, so adding a row and stepping once more
        ' leaves a blank row before the total: with two parties in rows 1 and 2, row 3 stays blank
        ' and the total goes on row 4.
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        mrow = mrow + 1
        ' Row and Col select the cell that CellBackColor colours, so they are set before each
        ' yellow highlight; column 1 shows the count, e.g. TOTAL : 2.
        myform.MSHFlexGrid1.Row = mrow
        myform.MSHFlexGrid1.Col = 1
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(mrow, 1, "TOTAL : " & Val(srno))
        myform.MSHFlexGrid1.Row = mrow
        ' get_Cols() - 1 is column 8, the amount column, which receives blank_namt.
        myform.MSHFlexGrid1.Col = myform.MSHFlexGrid1.get_Cols() - 1
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(mrow, myform.MSHFlexGrid1.get_Cols() - 1, Format(blank_namt, "########0.00"))

        ' The progress window is closed, and then the form title is logged with the label text cut
        ' to its first 200 characters.
        pmsCloseProcess(ErrNo)
        'Write User Log
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)

        ' The connection is closed and the recordset reference dropped before a forced collection.
        cn.Close()
        rs_Grid = Nothing
        GC.Collect()
        Exit Sub

    End Sub

End Class
#End Region
