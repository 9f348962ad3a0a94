Imports ADODB

''' <summary>
''' These are the selection window helpers. The windows are single shared form objects, so only one
''' lookup of each kind can be open at a time.
''' </summary>
Module Sk_ModSelection

    ''' <summary>
    ''' This holds the master form passed to the last selection window call. Sk_SelWndMasterCreation
    ''' shows it.
    ''' </summary>
    Public P_SelWndMForm As Form
    ''' <summary>
    ''' This is the box that opened the last multi-column window.
    ''' </summary>
    Public P_MulticolParentBox As TextBox

    '=================================================
    'Purpose:Used for Searching data in a grid control
    'Date   :25 Oct 2004
    Function Sk_Setsearchtext(ByVal P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, _
    ByVal Nbox As System.Windows.Forms.TextBox, ByVal Slbl As System.Windows.Forms.Label, _
    ByVal KeyAscii As Integer, ByVal Container As System.Windows.Forms.GroupBox) As Integer
        ' Errors are skipped, so a failing grid call leaves the search state as it was.
        On Error Resume Next
        Dim lenstr As Integer
        Dim ftype As Integer
        Select Case KeyAscii

            Case 13
                'When Enter key is pressed
                ftype = P_Tgt.Row
                Nbox.Text = P_Tgt.get_TextMatrix(ftype, 0)
                Nbox.Focus()
                Container.Visible = False
                Exit Function
            ' 27 is Escape: the list is hidden and the box text is not changed.
            Case 27
                Container.Visible = False
                Nbox.Focus()
                Exit Function
            Case 8
                'Code For BackSpace is Entered..
                lenstr = Len(Trim(Slbl.Text))
                ' With an empty label there is nothing to remove, and Left cannot take a negative
                ' length.
                If lenstr > 0 Then

                    Slbl.Text = Left(Trim(Slbl.Text), (lenstr - 1))
                    'Capitalize The Slbl.text
                    Slbl.Text = UCase(Slbl.Text)
                    ' When the last character is removed, the blank text makes the grid go back to
                    ' its first row.
                    SK_Resetgridtext(P_Tgt, Slbl.Text)

                End If
                Exit Function
        End Select
        ' Any other key extends the search text. The match ignores case, and the label shows it in
        ' capitals.
        Slbl.Text = Slbl.Text & Chr(KeyAscii)
        'Capitalize The Slbl.text
        Slbl.Text = UCase(Slbl.Text)
        SK_Resetgridtext(P_Tgt, Slbl.Text)
    End Function

    ''' <summary>
    ''' The form-taking call that Sk_FrmNmasterJK (shared with 002) makes: the search runs on that
    ''' form's MSHFlexGrid1.
    ''' </summary>
    Function Sk_Setsearchtext(ByVal P_Frm As Object, ByVal Nbox As System.Windows.Forms.TextBox, ByVal Slbl As System.Windows.Forms.Label, _
    ByVal KeyAscii As Integer, ByVal Container As System.Windows.Forms.GroupBox) As Integer
        Return Sk_Setsearchtext(CType(P_Frm.MSHFlexGrid1, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid), Nbox, Slbl, KeyAscii, Container)
    End Function

    '=================================================
    'Purpose:function used for Seraching / Locating records on a grid
    'Date  :22 Oct 2004
    'Last Update:23 Oct 2004
    Function SK_Resetgridtext(ByVal Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByVal TX As String) As Integer
        On Error Resume Next
        Dim x As Integer
        Dim Estr1 As String
        Dim Estr2 As String
        Dim Tstr As String
        Dim lensrt As Integer
        Dim selcol As Integer
        ' Blank text selects the first data row; otherwise the column is scanned for a prefix
        ' match.
        If Not Trim(LTrim(RTrim(TX))) = "" Then

            'Change Backcolor of all of row to white
            Tgt.CellBackColor = Tgt.BackColor
            ' The scan stops at the first match, so the row order set here decides which of
            ' several matching rows is highlighted.
            Tgt.Sort = 1 ' Sort the Columns
            Tgt.Refresh()

            'Start Comparing data..
            For x = 1 To Tgt.Rows - 1
                selcol = Tgt.Col
                ' Only the first Len(Trim(TX)) characters of each cell are compared. For example,
                ' "AB" matches "ABC" but not "XAB".
                lensrt = Len(Trim(TX))

                Tstr = Tgt.get_TextMatrix(x, selcol)

                Estr1 = Trim(TX)
                Estr2 = Left(Tstr, lensrt)
                If UCase(Estr1) = UCase(Estr2) Then
                    ' TopRow scrolls the match into view. If nothing matches, the current row
                    ' stays where it was.
                    Tgt.TopRow = x
                    Tgt.Row = x
                    Tgt.Col = selcol
                    Tgt.CellBackColor = Color.Yellow
                    Exit For
                End If
            Next

        Else
            Tgt.CellBackColor = Tgt.BackColor
            Tgt.Sort = 0 ' Sort the Columns
            Tgt.Refresh()
            Tgt.Sort = 1
            Tgt.Refresh()

            'Find the data

            Tgt.TopRow = 1
            ' With no search text, the first data row is selected and highlighted.
            Tgt.Row = 1

            Tgt.CellBackColor = Color.Yellow


        End If
    End Function
    '=================================================
    'Purpose:function used for selecting a particular value from a list of
    '        records for a selected column.
    'Date  :Oct 21 2004

    'Last Update : 22 Oct 2004 , 29 Nov 2004
    Function Sk_Selectionwindow(ByVal P_Nbox As System.Windows.Forms.TextBox, ByVal P_SQL As String, ByVal P_Title As String, ByVal P_Con As ADODB.Connection, _
    ByVal P_Sbox As Windows.Forms.Control, Optional ByVal P_MasterForm As Windows.Forms.Form = Nothing) As Integer
        ' Errors are skipped, so a failing query still shows the window, with an empty placeholder
        ' row.
        On Error Resume Next
        Dim msg As Object
        Dim P_Rs As ADODB.Recordset
        ' P_SkFrm and Sk_FrmSelection name the same form object, so settings made through either
        ' one apply to the dialog shown.
        Dim P_SkFrm As SK_FrmSelectionJK = SK_FrmSelection
        P_SelWndMForm = P_MasterForm

        Sk_FrmSelection.Text1.Text = ""
        Sk_FrmSelection.Text2.Text = ""
        ' The box's current text is the initial search text.
        Sk_FrmSelection.Label1.Text = LTrim(RTrim(P_Nbox.Text))
        ' The grid Tag keeps the SQL so the F2 reload routines can requery it.
        Sk_FrmSelection.MSHFlexGrid1.Tag = (P_SQL)
        Dim p As Point
        ' p starts at (0,0), so this gives the box's top-left corner on screen, and the window
        ' opens over the box.
        p = P_Nbox.PointToScreen(p)
        Sk_FrmSelection.Top = p.Y

        Sk_FrmSelection.Left = p.X

        ' Two rows keep one data row under the fixed header even when the query returns nothing.
        P_SkFrm.MSHFlexGrid1.Rows = 2
        P_SkFrm.MSHFlexGrid1.FixedRows = 1
        P_SkFrm.MSHFlexGrid1.FixedCols = 0
        P_Rs = New ADODB.Recordset
        P_Rs.Open(P_SQL, P_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If P_Rs.EOF = False Then
            P_SkFrm.MSHFlexGrid1.Recordset = P_Rs
        End If
        P_Rs.Close()

        ' Widths are in twips; 3750 is about 2.6 inches.
        P_SkFrm.MSHFlexGrid1.set_ColWidth(0, 3750)
        P_SkFrm.MSHFlexGrid1.ColAlignmentFixed = 1
        P_SkFrm.MSHFlexGrid1.ColAlignment = 1
        ' The title is written after binding, so it is the last value put in header cell 0,0.
        P_SkFrm.MSHFlexGrid1.set_TextMatrix(0, 0, P_Title)
        If Not LTrim(RTrim(Sk_FrmSelection.Label1.Text)) = "" Then
            SK_Resetgridtext(Sk_FrmSelection.MSHFlexGrid1, Sk_FrmSelection.Label1.Text)
        End If
        'If the Size of the Grid is > 13 then Make the label Visible
        If P_SkFrm.MSHFlexGrid1.Rows > 13 Then
            P_SkFrm.Label2.Visible = True
            P_SkFrm.Label3.Visible = True
            msg = P_SkFrm.MSHFlexGrid1.Rows - 13
            P_SkFrm.Label3.Text = msg & " MORE RECORDS"
        End If

        P_SkFrm.ShowDialog()
        ' Text2 was cleared before showing, so unless the dialog writes a nonzero code, Text1 is
        ' copied back to the box.
        If Val(P_SkFrm.Text2.Text) = 0 Then

            P_Nbox.Text = Sk_FrmSelection.Text1.Text

            P_Sbox.Focus()
        End If
        P_SkFrm.Close()
        P_SkFrm = Nothing
    End Function

    '===============================================================================================
    '--- Function To display the Stiring Passed into the selection wIndow 
    '    instead of a table
    Function Sk_SelectionwindowTx(ByVal P_Nbox As System.Windows.Forms.TextBox, ByVal P_Stx As String, ByVal P_Title As String, ByVal P_Sbox As Windows.Forms.Control, _
                                 Optional ByVal colwidth As Integer = 0)
        On Error Resume Next

        Dim ptx As String
        Dim plen As Integer
        Dim pchar
        Dim pTemp
        Dim pow
        Dim ppos
        Dim msg As Object
        Dim P_SkFrm As SK_FrmSelectionJK = SK_FrmSelection
 
        SK_FrmSelection.Text1.Text = ""
        SK_FrmSelection.Text2.Text = ""
        SK_FrmSelection.Label1.Text = LTrim(RTrim(P_Nbox.Text))
        Dim p As Point
        p = P_Nbox.PointToScreen(p)
        SK_FrmSelection.Top = p.Y

        SK_FrmSelection.Left = p.X

        ' The list starts as just the header; each comma-separated item adds one row.
        P_SkFrm.MSHFlexGrid1.Rows = 1
        P_SkFrm.MSHFlexGrid1.ColAlignmentFixed = 1
        P_SkFrm.MSHFlexGrid1.ColAlignment = 1
        P_SkFrm.MSHFlexGrid1.set_TextMatrix(0, 0, P_Title)

        ' The column is never narrower than 3750 twips.
        If colwidth > 3750 Then
            P_SkFrm.MSHFlexGrid1.set_ColWidth(0, colwidth)
        Else
            P_SkFrm.MSHFlexGrid1.set_ColWidth(0, 3750)
        End If


        ptx = LTrim(RTrim(P_Stx))
        plen = Len(Trim(CStr(ptx)))
        pTemp = ""

        ' Each pass takes the text before the first comma, and the remainder is trimmed. When no
        ' comma is left, the remainder is the last row. For example, "A, B,C" gives rows A, B and
        ' C.
        Do While Not plen = 0
            For ppos = 1 To plen
                pchar = Mid(CStr(ptx), ppos, 1)
                If pchar = "," Then
                    pTemp = Left(CStr(ptx), ppos - 1)
                    ' plen - ppos characters remain, which drops the comma itself.
                    ptx = Right(CStr(ptx), plen - ppos)
                    Exit For
                End If

            Next ppos
            If Not LTrim(RTrim(CStr(pTemp))) = "" Then
                pow = P_SkFrm.MSHFlexGrid1.Rows
                P_SkFrm.MSHFlexGrid1.Rows = pow + 1
                P_SkFrm.MSHFlexGrid1.set_TextMatrix(pow, 0, LTrim(RTrim(CStr(pTemp))))
                pTemp = ""
            Else
                pow = P_SkFrm.MSHFlexGrid1.Rows
                P_SkFrm.MSHFlexGrid1.Rows = pow + 1
                P_SkFrm.MSHFlexGrid1.set_TextMatrix(pow, 0, LTrim(RTrim(CStr(ptx))))

                ptx = ""
                pTemp = ""
            End If


            ptx = LTrim(RTrim(CStr(ptx)))
            plen = Len(Trim(CStr(ptx)))


        Loop
        P_SkFrm.MSHFlexGrid1.FixedCols = 0

        ' FixedRows needs a non-fixed row below it, so an empty list gets one blank data row.
        If P_SkFrm.MSHFlexGrid1.Rows > 1 Then
            P_SkFrm.MSHFlexGrid1.FixedRows = 1
        Else
            P_SkFrm.MSHFlexGrid1.Rows = P_SkFrm.MSHFlexGrid1.Rows + 1
            P_SkFrm.MSHFlexGrid1.FixedRows = 1
        End If
        If Not LTrim(RTrim(SK_FrmSelection.Label1.Text)) = "" Then
            SK_Resetgridtext(SK_FrmSelection.MSHFlexGrid1, SK_FrmSelection.Label1.Text)
        End If
        'If the Size of the Grid is > 13 then Make the label Visible
        If P_SkFrm.MSHFlexGrid1.Rows > 13 Then
            P_SkFrm.Label2.Visible = True
            P_SkFrm.Label3.Visible = True
            msg = P_SkFrm.MSHFlexGrid1.Rows - 13
            P_SkFrm.Label3.Text = msg & " MORE RECORDS"
        End If

        P_SkFrm.ShowDialog()

        If Val(P_SkFrm.Text2.Text) = 0 Then

            P_Nbox.Text = Sk_FrmSelection.Text1.Text
            P_Sbox.Focus()

        End If
        P_SkFrm.Close()
        P_SkFrm = Nothing
    End Function


    '---------------------------------------------------------------------------------------


    Function Sk_MultiColSelectionWindow(ByVal P_Nbox As Windows.Forms.Control, _
            ByVal P_Sql As String, ByVal P_Con As ADODB.Connection, _
            ByVal P_Sbox As Windows.Forms.Control, Optional ByVal P_Colheading As String = "", _
            Optional ByVal P_ColWidth As String = "", Optional ByVal P_ColAlignment As String = "", _
            Optional ByVal P_FocusCol As Long = 0, Optional ByVal P_ReturnCol As Long = 0, _
            Optional ByVal P_MasterForm As Windows.Forms.Form = Nothing, Optional ByVal P_Header As String = "", _
            Optional ByVal P_Sort As Long = 0, Optional ByVal P_Alt As Long = 0, Optional ByVal P_MSQL As String = "", Optional ByVal P_SendTab As Long = 0, _
            Optional ByVal P_Fbox As System.Windows.Forms.Control = Nothing, Optional ByVal P_KeyDStr As String = "", Optional ByVal P_SeriesNoCol As String = "", _
            Optional ByVal P_SeriesColSort As Long = 0, Optional ByVal P_CRSQL As String = "", Optional ByVal P_CRCOL As Long = 0) As Long
        On Error Resume Next

        Dim Sk_Dim_RS As ADODB.Recordset
        Dim Sk_Dim_Str As Object
        Dim Sk_dim_str1 As Object
        Dim Sk_dim_str2 As Object
        Dim Sk_dim_str3 As Object
        Dim Sk_Dim_Arr As Object
        Dim P_Arr As Object
        Dim P_Arr1 As Object
        Dim P_Arr2 As Object
        Dim i As Object
        Dim j As Object
        Dim k As Object
        Dim P_Gridview As SK_FrmMulticolSelectionJK = SK_FrmMulticolSelection

        Dim K1 As Object
        Dim lbl11ob As Object

        ' The column count comes from the heading list. An empty P_Colheading still splits into
        ' one element, giving one column.
        Dim pvar = Split(P_Colheading, ",")
        Dim pcolcount = pvar.Length
        If Not P_SeriesNoCol = "" Then
            P_Gridview.Label13.Text = P_SeriesNoCol
        Else
            P_Gridview.Label13.Text = ""
        End If
        P_Gridview.Label13.Tag = P_SeriesColSort

        '----------- Changed 8th Aug  2016 ------------
        Dim P As Point
        Dim P0 As Point
        Dim P1 As String = ""

        P = P_Nbox.Parent.PointToScreen(P0)

        P_Gridview.Label14.Text = P.Y
        P_Gridview.Label15.Text = P.X

        ' When P_Fbox is omitted, reading its Name fails and the error is skipped. P1 then stays
        ' blank, so Check3 ends unchecked.
        P1 = P_Fbox.Name
        If LTrim(RTrim(P1)) <> "" Then
            P_Gridview.Check3.Checked = True
        Else
            P_Gridview.Check3.Checked = False
        End If

        If LTrim(RTrim(P_CRSQL)) <> "" Then
            P_Gridview.Label16.Text = P_CRSQL
            P_Gridview.Label16.Tag = P_CRCOL
            P_Gridview.Check1.Checked = True
        End If

        '------------------- Changed 8th Aug 2016 ------------------------------------


        P_SelWndMForm = P_MasterForm

        P_Gridview.Label10.Text = P_Header
        P_MulticolParentBox = P_Nbox
        Sk_FrmMulticolSelection.Text1.Text = ""
        Sk_FrmMulticolSelection.Text2.Text = ""
        Sk_FrmMulticolSelection.Label1.Text = P_Nbox.Text

        ' The grid Tag and Label11.Tag carry the base SQL and P_MSQL to the dialog. The F2 reload
        ' routines requery from the grid Tag.
        Sk_FrmMulticolSelection.MSHFlexGrid1.Tag = (P_Sql)
        P_Gridview.Label11.Tag = (P_MSQL)
        P_Gridview.Label11.Text = ""

        P = P_Nbox.PointToScreen(P0)

        Sk_FrmMulticolSelection.Top = P.Y

        Sk_FrmMulticolSelection.Left = P.X

        ' This keeps the window inside the screen's working width with a 10 pixel margin. For
        ' example, with width 1920, Left 1700 and Width 400, the overshoot is 180, the new Left is
        ' 1510 and the right edge lands at 1910.
        If (Sk_FrmMulticolSelection.Left + Sk_FrmMulticolSelection.Width) > Screen.PrimaryScreen.WorkingArea.Width Then
            Sk_FrmMulticolSelection.Left = Sk_FrmMulticolSelection.Left - (Sk_FrmMulticolSelection.Left + Sk_FrmMulticolSelection.Width - Screen.PrimaryScreen.WorkingArea.Width) - 10
        End If


        P_Gridview.MSHFlexGrid1.Rows = 2
        P_Gridview.MSHFlexGrid1.Cols = pcolcount
        P_Gridview.MSHFlexGrid1.FixedRows = 1
        P_Gridview.MSHFlexGrid1.FixedCols = 0

        Sk_Dim_Str = ""
        Sk_dim_str2 = ""
        Sk_dim_str3 = ""

        ' P_Nbox.Tag holds "value[::]sql[::]filter", as written back after the dialog closes. If
        ' Label11 was blank then, the Tag has only two parts, so reading part 2 fails, the error
        ' is skipped, and Sk_dim_str3 stays blank.
        If Not LTrim(RTrim(P_Nbox.Tag)) = "" Then

            Sk_Dim_Arr = Split(P_Nbox.Tag, "[::]")

            Sk_Dim_Str = Sk_Dim_Arr(0)
            Sk_dim_str2 = Sk_Dim_Arr(1)
            Sk_dim_str3 = Sk_Dim_Arr(2)
        End If

        ' A remembered SQL replaces P_Sql, so reopening the box reruns the last query, not the
        ' caller's default.
        If Not LTrim(RTrim(Sk_dim_str2)) = "" Then
            P_Sql = Sk_dim_str2
            P_Gridview.Label11.Text = Sk_dim_str2
        End If
        Sk_Dim_RS = New ADODB.Recordset
        Sk_Dim_RS.Open(P_Sql, P_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        If Sk_Dim_RS.EOF = False Then
            P_Gridview.MSHFlexGrid1.Recordset = Sk_Dim_RS
        End If

        If Not LTrim(RTrim(Sk_dim_str3)) = "" Then
            'Apply The Filter on
            P_Gridview.Label11.Text = P_Gridview.Label11.Text & "[::]" & Sk_dim_str3

            Sk_Dim_RS.Filter = Sk_dim_str3
            Sk_Dim_RS.Filter = Sk_dim_str3
            ' GetString ends every row with Chr(13), so the split yields one element more than the
            ' row count. For example, 3 rows give 4 elements, so UBound is 3 and Rows becomes 4
            ' (header plus 3).
            Sk_Dim_Str = Sk_Dim_RS.GetString()

            Sk_Dim_Arr = Split(Sk_Dim_Str, Chr(13))
            Sk_dim_str1 = UBound(Sk_Dim_Arr)

            ' Unless the filtered text holds at least one row terminator, the grid keeps what was
            ' bound above.
            If Sk_dim_str1 > 0 Then

                ' Rows is set before RowSel and ColSel, so the selection spans every data row.
                ' Clip then fills that range cell by cell, splitting on tabs and carriage returns.
                P_Gridview.MSHFlexGrid1.Clear()
                P_Gridview.MSHFlexGrid1.Rows = Sk_dim_str1 + 1
                P_Gridview.MSHFlexGrid1.FixedRows = 1
                P_Gridview.MSHFlexGrid1.FixedCols = 0
                P_Gridview.MSHFlexGrid1.Row = 1
                P_Gridview.MSHFlexGrid1.Col = 0
                P_Gridview.MSHFlexGrid1.RowSel = P_Gridview.MSHFlexGrid1.Rows - 1
                P_Gridview.MSHFlexGrid1.ColSel = P_Gridview.MSHFlexGrid1.Cols - 1

                P_Gridview.MSHFlexGrid1.Clip = Sk_Dim_Str

                P_Gridview.MSHFlexGrid1.Row = 1
                P_Gridview.MSHFlexGrid1.Col = 0

                P_Gridview.MSHFlexGrid1.CellBackColor = P_Gridview.MSHFlexGrid1.BackColor



            End If
        End If

        Sk_Dim_RS.Close()


        'Find Out width of the Grid  and fit it inside the screen


        Sk_dim_str1 = P_Gridview.MSHFlexGrid1.Cols

        ' Every column first gets 1200 twips and header alignment code 1. Any width or alignment
        ' lists given below override these defaults.
        For i = 0 To Sk_dim_str1 - 1

            P_Gridview.MSHFlexGrid1.set_ColWidth(i, 1200)
            P_Gridview.MSHFlexGrid1.Row = 0
            P_Gridview.MSHFlexGrid1.Col = i
            P_Gridview.MSHFlexGrid1.CellAlignment = 1

        Next

        If Not LTrim(RTrim(P_Colheading)) = "" Then
            P_Arr = Split(P_Colheading, ",")
        End If
        If Not LTrim(RTrim(P_ColWidth)) = "" Then
            P_Arr1 = Split(P_ColWidth, ",")
        End If
        If Not LTrim(RTrim(P_ColAlignment)) = "" Then
            P_Arr2 = Split(P_ColAlignment, ",")
        End If

        For i = LBound(P_Arr) To UBound(P_Arr)

            P_Gridview.MSHFlexGrid1.set_TextMatrix(0, i, P_Arr(i))

        Next
        ' P_ColWidth is a comma list in twips. For example, "1500,800" sets column 0 to 1500 and
        ' column 1 to 800, and the other columns keep 1200.
        For j = LBound(P_Arr1) To UBound(P_Arr1)
            P_Gridview.MSHFlexGrid1.set_ColWidth(j, P_Arr1(j))
        Next

        For k = LBound(P_Arr2) To UBound(P_Arr2)
            P_Gridview.MSHFlexGrid1.set_ColAlignment(k, Val(P_Arr2(k)))
        Next
        'Move Focus to the column required
        P_Gridview.MSHFlexGrid1.Col = P_FocusCol
        ' Label9, Label8, Label6 and Label13 through Label16 only pass settings to the dialog: the
        ' return column, P_Alt, the row count, key string, series, position and CR query.
        P_Gridview.Label9.Text = P_ReturnCol
        P_Gridview.MSHFlexGrid1.LeftCol = 0
        P_Gridview.Label8.Tag = P_Alt

        'Sort the grid In ascending Order
        P_Gridview.MSHFlexGrid1.Row = 1
        ' When no filter was reapplied, Sk_Dim_Str is the value remembered from the box's Tag, so
        ' the search moves to the previously chosen row. With nothing remembered, the box's
        ' current text is searched for instead.
        If LTrim(RTrim(Sk_Dim_Str)) = "" Then
            ' A nonzero P_Sort skips the initial search, so no row is highlighted.
            If P_Sort = 0 Then

                SK_Resetgridtext(Sk_FrmMulticolSelection.MSHFlexGrid1, Sk_FrmMulticolSelection.Label1.Text)
            End If
        Else
            If P_Sort = 0 Then

                SK_Resetgridtext(Sk_FrmMulticolSelection.MSHFlexGrid1, Sk_Dim_Str)
            End If
        End If

        ' This is the count of data rows, excluding the fixed header row.
        P_Gridview.Label8.Text = P_Gridview.MSHFlexGrid1.Rows - 1
        P_Gridview.Label6.Tag = P_KeyDStr
        P_Gridview.MSHFlexGrid1.Focus()

        'Show the grid form to the user
        P_Gridview.ShowDialog()

        'Now if the textbox.text is blank then exit
        If Val(P_Gridview.Text2.Text) = 0 And Len(Trim(P_Gridview.Text1.Text)) > 0 Then

            ' Result code 0 (a blank Text2 is also 0) accepts the pick. Code 10 sends focus to
            ' P_Fbox, and code 20 returns to the box and replays Label12's keys. Nothing is
            ' written when Text1 is blank.
            P_Nbox.Text = P_Gridview.Text1.Text
            ' A nonzero P_SendTab sends a Tab keystroke in place of focusing P_Sbox, so focus
            ' moves on by tab order.
            If P_SendTab = 0 Then
                P_Sbox.Focus()
            Else
                SendKeys.Send("{TAB}")
            End If

        ElseIf Val(P_Gridview.Text2.Text) = "10" And Len(Trim(P_Gridview.Text1.Text)) > 0 Then
            P_Fbox.TabStop = True
            P_Nbox.Text = P_Gridview.Text1.Text
            P_Fbox.Focus()
        ElseIf Val(P_Gridview.Text2.Text) = "20" And Len(Trim(P_Gridview.Text1.Text)) > 0 Then
            P_Nbox.Text = P_Gridview.Text1.Text
            P_Nbox.Focus()
            SendKeys.Send(P_Gridview.Label12.Text)

        End If

        K1 = P_Gridview.MSHFlexGrid1.Row
        lbl11ob = P_Gridview.MSHFlexGrid1.get_TextMatrix(K1, P_FocusCol)

        ' Remembers three things for the next open of this box: the focus-column value of the row
        ' that was current at close, the SQL, and the filter text. Label11 is blank, the SQL, or
        ' "sql[::]filter". This runs for every result code, including a cancel.
        P_Nbox.Tag = lbl11ob & "[::]" & P_Gridview.Label11.Text
        'This value i return is Real Return value from proc
        Sk_MultiColSelectionWindow = Val(P_Gridview.Text2.Text)
        P_Gridview.Close()
        P_Gridview = Nothing
        Exit Function
Sk_MultiColWndErr:
        MsgBox(Err.Description)
        Resume Next
    End Function

    '---------------for depatment sorting like open .,close,open/close,only close---------------//
    Function JK_MultiColSelectionWindowForRoomNoDisplay(ByVal P_Nbox As Windows.Forms.Control, _
            ByVal P_Sql As String, ByVal DRoom_Sql As String, ByVal DRoom_GetIndex As Integer, ByVal DRoom_SetIndex As Integer, _
            ByVal P_Con As ADODB.Connection, _
            ByVal P_Sbox As Windows.Forms.Control, _
            Optional ByVal P_Colheading As String = "", _
            Optional ByVal P_ColWidth As String = "", _
            Optional ByVal P_ColAlignment As String = "", _
            Optional ByVal P_FocusCol As Long = 0, _
            Optional ByVal P_ReturnCol As Long = 0, _
            Optional ByVal P_MasterForm As Windows.Forms.Form = Nothing,
            Optional ByVal P_Header As String = "", _
            Optional ByVal P_Sort As Long = 0, _
            Optional ByVal P_Alt As Long = 0, _
            Optional ByVal P_MSQL As String = "", _
            Optional ByVal P_SendTab As Long = 0, _
            Optional ByVal P_Fbox As System.Windows.Forms.Control = Nothing, _
            Optional ByVal P_KeyDStr As String = "", _
            Optional ByVal P_SeriesNoCol As String = "", _
            Optional ByVal P_SeriesColSort As Long = 0, _
            Optional ByVal P_CRSQL As String = "", _
            Optional ByVal P_CRCOL As Long = 0) As Long



        On Error Resume Next

        Dim Sk_Dim_RS As ADODB.Recordset
        Dim Sk_Dim_Str As Object
        Dim Sk_dim_str1 As Object
        Dim Sk_dim_str2 As Object
        Dim Sk_dim_str3 As Object
        Dim Sk_Dim_Arr As Object
        Dim P_Arr As Object
        Dim P_Arr1 As Object
        Dim P_Arr2 As Object
        Dim i As Object
        Dim j As Object
        Dim k As Object
        Dim P_Gridview As SK_FrmMulticolSelectionJK = SK_FrmMulticolSelection

        Dim K1 As Object
        Dim lbl11ob As Object

        'Changed on 8 Aug 2016
        Dim P As Point
        Dim P0 As Point
        Dim P1 As String = ""

        If Not P_SeriesNoCol = "" Then
            P_Gridview.Label13.Text = P_SeriesNoCol
        Else
            P_Gridview.Label13.Text = ""
        End If
        P_Gridview.Label13.Tag = P_SeriesColSort

        P = P_Nbox.Parent.PointToScreen(P0)

        P_Gridview.Label14.Text = P.Y
        P_Gridview.Label15.Text = P.X

        P1 = P_Fbox.Name
        If LTrim(RTrim(P1)) <> "" Then
            P_Gridview.Check3.Checked = True
        Else
            P_Gridview.Check3.Checked = False
        End If

        If LTrim(RTrim(P_CRSQL)) <> "" Then
            P_Gridview.Label16.Text = P_CRSQL
            P_Gridview.Label16.Tag = P_CRCOL
            P_Gridview.Check1.Checked = True
        End If


        'Changed on 8 Aug 2016

        P_SelWndMForm = P_MasterForm

        P_Gridview.Label10.Text = P_Header
        P_MulticolParentBox = P_Nbox
        Sk_FrmMulticolSelection.Text1.Text = ""
        Sk_FrmMulticolSelection.Text2.Text = ""
        Sk_FrmMulticolSelection.Label1.Text = P_Nbox.Text

        Sk_FrmMulticolSelection.MSHFlexGrid1.Tag = (P_Sql)
        P_Gridview.Label11.Tag = (P_MSQL)
        P_Gridview.Label11.Text = ""

        P = P_Nbox.PointToScreen(P0)

        Sk_FrmMulticolSelection.Top = P.Y

        Sk_FrmMulticolSelection.Left = P.X

        If (Sk_FrmMulticolSelection.Left + Sk_FrmMulticolSelection.Width) > Screen.PrimaryScreen.WorkingArea.Width Then
            Sk_FrmMulticolSelection.Left = Sk_FrmMulticolSelection.Left - (Sk_FrmMulticolSelection.Left + Sk_FrmMulticolSelection.Width - Screen.PrimaryScreen.WorkingArea.Width) - 10
        End If


        P_Gridview.MSHFlexGrid1.Rows = 2
        ' This window always has 7 columns, whatever the heading list holds.
        P_Gridview.MSHFlexGrid1.Cols = 7
        P_Gridview.MSHFlexGrid1.FixedRows = 1
        P_Gridview.MSHFlexGrid1.FixedCols = 0

        Sk_Dim_Str = ""
        Sk_dim_str2 = ""
        Sk_dim_str3 = ""

        If Not LTrim(RTrim(P_Nbox.Tag)) = "" Then

            Sk_Dim_Arr = Split(P_Nbox.Tag, "[::]")

            Sk_Dim_Str = Sk_Dim_Arr(0)
            Sk_dim_str2 = Sk_Dim_Arr(1)
            Sk_dim_str3 = Sk_Dim_Arr(2)
        End If

        If Not LTrim(RTrim(Sk_dim_str2)) = "" Then
            P_Sql = Sk_dim_str2
            P_Gridview.Label11.Text = Sk_dim_str2
        End If
        Sk_Dim_RS = New ADODB.Recordset
        Sk_Dim_RS.Open(P_Sql, P_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        If Sk_Dim_RS.EOF = False Then
            P_Gridview.MSHFlexGrid1.Recordset = Sk_Dim_RS
        End If
        '------------------------To add the room number in left grid when there is a series---------//
        If DRoom_Sql <> "" And P_Gridview.MSHFlexGrid1.Rows > 1 Then
            Dim SK_I1 As Integer
            Dim SK_Rec1 As New ADODB.Recordset
            Dim SK_Concatnate_Str As String = ""

            For SK_I1 = 1 To (P_Gridview.MSHFlexGrid1.Rows - 1)
                SK_Concatnate_Str = ""
                ' Val turns non-numeric cell text into 0 before it is appended to the query.
                SK_Rec1.Open(DRoom_Sql & " " & Val(P_Gridview.MSHFlexGrid1.get_TextMatrix(SK_I1, DRoom_GetIndex)), P_Con, ADODB.CursorTypeEnum.adOpenDynamic)

                ' The cell is written only when RecordCount is positive; otherwise it keeps its
                ' bound value.
                If SK_Rec1.RecordCount > 0 Then
                    Do While Not SK_Rec1.EOF

                        If SK_Concatnate_Str = "" Then
                            SK_Concatnate_Str = SK_Rec1.Fields(0).Value
                        Else
                            SK_Concatnate_Str = SK_Concatnate_Str & " , " & SK_Rec1.Fields(0).Value
                        End If

                        SK_Rec1.MoveNext()
                    Loop

                    P_Gridview.MSHFlexGrid1.set_TextMatrix(SK_I1, DRoom_SetIndex, (SK_Concatnate_Str))
                End If
                ' The same Recordset object is reopened for every row, so it must be closed before
                ' the next Open.
                SK_Rec1.Close()
            Next
        End If
        '-----------------------------------------------------------------------------------------------//
        If Not LTrim(RTrim(Sk_dim_str3)) = "" Then
            'Apply The Filter on
            P_Gridview.Label11.Text = P_Gridview.Label11.Text & "[::]" & Sk_dim_str3

            Sk_Dim_RS.Filter = Sk_dim_str3
            Sk_Dim_RS.Filter = Sk_dim_str3
            Sk_Dim_Str = Sk_Dim_RS.GetString()

            Sk_Dim_Arr = Split(Sk_Dim_Str, Chr(13))
            Sk_dim_str1 = UBound(Sk_Dim_Arr)

            If Sk_dim_str1 > 0 Then

                P_Gridview.MSHFlexGrid1.Clear()
                P_Gridview.MSHFlexGrid1.Rows = Sk_dim_str1 + 1
                P_Gridview.MSHFlexGrid1.FixedRows = 1
                P_Gridview.MSHFlexGrid1.FixedCols = 0
                P_Gridview.MSHFlexGrid1.Row = 1
                P_Gridview.MSHFlexGrid1.Col = 0
                P_Gridview.MSHFlexGrid1.RowSel = P_Gridview.MSHFlexGrid1.Rows - 1
                P_Gridview.MSHFlexGrid1.ColSel = P_Gridview.MSHFlexGrid1.Cols - 1

                P_Gridview.MSHFlexGrid1.Clip = Sk_Dim_Str

                P_Gridview.MSHFlexGrid1.Row = 1
                P_Gridview.MSHFlexGrid1.Col = 0

                P_Gridview.MSHFlexGrid1.CellBackColor = P_Gridview.MSHFlexGrid1.BackColor



            End If
        End If

        Sk_Dim_RS.Close()


        'Find Out width of the Grid  and fit it inside the screen


        Sk_dim_str1 = P_Gridview.MSHFlexGrid1.Cols


        For i = 0 To Sk_dim_str1 - 1

            P_Gridview.MSHFlexGrid1.set_ColWidth(i, 1200)


            P_Gridview.MSHFlexGrid1.Row = 0
            P_Gridview.MSHFlexGrid1.Col = i
            P_Gridview.MSHFlexGrid1.CellAlignment = 1

        Next

        If Not LTrim(RTrim(P_Colheading)) = "" Then
            P_Arr = Split(P_Colheading, ",")
        End If
        If Not LTrim(RTrim(P_ColWidth)) = "" Then
            P_Arr1 = Split(P_ColWidth, ",")
        End If
        If Not LTrim(RTrim(P_ColAlignment)) = "" Then
            P_Arr2 = Split(P_ColAlignment, ",")
        End If

        For i = LBound(P_Arr) To UBound(P_Arr)

            P_Gridview.MSHFlexGrid1.set_TextMatrix(0, i, P_Arr(i))

        Next
        For j = LBound(P_Arr1) To UBound(P_Arr1)
            P_Gridview.MSHFlexGrid1.set_ColWidth(j, P_Arr1(j))
        Next

        For k = LBound(P_Arr2) To UBound(P_Arr2)
            P_Gridview.MSHFlexGrid1.set_ColAlignment(k, Val(P_Arr2(k)))
        Next
        'Move Focus to the column required
        P_Gridview.MSHFlexGrid1.Col = P_FocusCol
        P_Gridview.Label9.Text = P_ReturnCol
        P_Gridview.MSHFlexGrid1.LeftCol = 0
        P_Gridview.Label8.Tag = P_Alt

        'Sort the grid In ascending Order
        P_Gridview.MSHFlexGrid1.Row = 1
        If LTrim(RTrim(Sk_Dim_Str)) = "" Then
            If P_Sort = 0 Then

                SK_Resetgridtext(Sk_FrmMulticolSelection.MSHFlexGrid1, Sk_FrmMulticolSelection.Label1.Text)
            End If
        Else
            If P_Sort = 0 Then

                SK_Resetgridtext(Sk_FrmMulticolSelection.MSHFlexGrid1, Sk_Dim_Str)
            End If
        End If

        P_Gridview.Label8.Text = P_Gridview.MSHFlexGrid1.Rows - 1
        P_Gridview.Label6.Tag = P_KeyDStr
        P_Gridview.MSHFlexGrid1.Focus()

        'Show the grid form to the user
        P_Gridview.ShowDialog()

        'Now if the textbox.text is blank then exit
        If Val(P_Gridview.Text2.Text) = 0 And Len(Trim(P_Gridview.Text1.Text)) > 0 Then

            P_Nbox.Text = P_Gridview.Text1.Text
            If P_SendTab = 0 Then
                P_Sbox.Focus()
            Else
                SendKeys.Send("{TAB}")
            End If

        ElseIf Val(P_Gridview.Text2.Text) = "10" And Len(Trim(P_Gridview.Text1.Text)) > 0 Then
            P_Fbox.TabStop = True
            P_Nbox.Text = P_Gridview.Text1.Text
            P_Fbox.Focus()
        ElseIf Val(P_Gridview.Text2.Text) = "20" And Len(Trim(P_Gridview.Text1.Text)) > 0 Then
            P_Nbox.Text = P_Gridview.Text1.Text
            P_Nbox.Focus()
            SendKeys.Send(P_Gridview.Label12.Text)

        End If

        K1 = P_Gridview.MSHFlexGrid1.Row
        lbl11ob = P_Gridview.MSHFlexGrid1.get_TextMatrix(K1, P_FocusCol)

        P_Nbox.Tag = lbl11ob & "[::]" & P_Gridview.Label11.Text
        'This value i return is Real Return value from proc
        JK_MultiColSelectionWindowForRoomNoDisplay = Val(P_Gridview.Text2.Text)
        P_Gridview.Close()
        P_Gridview = Nothing
        Exit Function
Sk_MultiColWndErr:
        MsgBox(Err.Description)
        Resume Next
    End Function


    Function JK_GetSelectionCreteria(ByVal P_Fd, ByVal P_CellText)

        On Error Resume Next
        Dim SK_Str As Object
        Dim SK_Str1 As Object

        Dim SK_Str2 As Object
        Dim p_arr As Object
        Dim p_arr1 As Object
        Dim p_arr2 As Object

        ' The criteria dialog opens pre-filled with the current cell text. A blank answer returns
        ' "".
        Sk_Frmcreteria.Text1.Text = P_CellText
        Sk_Frmcreteria.ShowDialog()
        SK_Str = LTrim(RTrim(Sk_Frmcreteria.Text1.Text))
        Sk_Frmcreteria.Close()

        If Not LTrim(RTrim(CStr(SK_Str))) = "" Then

            p_arr = Split(CStr(SK_Str), ":")

            For p_arr1 = LBound(p_arr) To UBound(p_arr)

                ' Single quotes are doubled so a quote typed by the user stays inside the string
                ' literal.
                p_arr2 = Replace(p_arr(p_arr1), "'", "''")
                ' Each pattern matches both as typed and as a prefix. For example, field Name with
                ' input "AB:C'D" gives Name Like 'AB' Or Name Like 'AB%' or Name Like 'C''D' Or
                ' Name Like 'C''D%'.
                SK_Str2 = P_Fd & " Like '" & p_arr2 & "' Or " & P_Fd & " Like '" & p_arr2 & "%'"

                ' SK_Str1 starts as Nothing, which compares equal to "", so the first term gets no
                ' leading "or".
                If SK_Str1 = "" Then
                    SK_Str1 = SK_Str2

                Else
                    SK_Str1 = SK_Str1 & " or " & SK_Str2

                End If
            Next

            JK_GetSelectionCreteria = SK_Str1
        Else

            JK_GetSelectionCreteria = ""

        End If
    End Function


    ''' <summary>
    ''' This builds the same Like criteria as JK_GetSelectionCreteria by splitting the criteria text
    ''' on colons by hand. The dialog opens without pre-filled text.
    ''' </summary>
    Function Sk_GetSelectionCreteria(ByVal P_Fd As String) As String


        On Error Resume Next
        Dim SK_Str As Object
        Dim SK_Str2 As Object
        Dim SK_i As Object
        Dim SK_Len As Object
        Dim SK_Left As Object
        Dim SK_Right As Object
        Dim SK_ConcatStr As Object
        Dim SK_GetCondition As Object
        Dim SK_Result As Object

        sk_Frmcreteria.ShowDialog()
        SK_Str = LTrim(RTrim(Sk_Frmcreteria.Text1.Text))
        sk_Frmcreteria.Close()
        If Not LTrim(RTrim(CStr(SK_Str))) = "" Then
            SK_Len = Len(LTrim(RTrim(CStr(SK_Str))))
            SK_GetCondition = Len(SK_Str)
            SK_ConcatStr = SK_Str
            Do Until SK_GetCondition = 0
                SK_Len = Len(CStr(SK_ConcatStr))
                SK_Left = ""
                SK_Right = ""
                For SK_i = 1 To SK_Len
                    SK_Str2 = Mid(CStr(SK_ConcatStr), SK_i, 1)
                    If SK_Str2 = ":" Then
                        SK_Left = Left(CStr(SK_ConcatStr), SK_i - 1)
                        ' Everything after the colon, trimmed, becomes the text for the next pass.
                        SK_Right = Right(CStr(SK_ConcatStr), SK_Len - SK_i)
                        SK_Right = LTrim(RTrim(CStr(SK_Right)))

                        Exit For

                    End If

                Next

                If Not SK_Left = "" Then
                    SK_Left = P_Fd & " Like '" & Replace(SK_Left, "'", "''") & "' Or " & P_Fd & " Like '" & Replace(SK_Left, "'", "''") & "%'"
                    If SK_Result = "" Then
                        SK_Result = SK_Left
                    Else
                        SK_Result = SK_Result & " Or " & SK_Left
                    End If
                End If

                ' A piece with no colon leaves SK_Right blank. That ends the loop with the piece
                ' still in SK_ConcatStr, and it is added after the loop.
                SK_GetCondition = Len(Trim(CStr(SK_Right)))
                If SK_GetCondition > 0 Then
                    SK_ConcatStr = SK_Right
                End If
            Loop

            If SK_ConcatStr <> "" Then
                SK_ConcatStr = P_Fd & " Like '" & Replace(SK_ConcatStr, "'", "''") & "' Or " & P_Fd & " Like '" & Replace(SK_ConcatStr, "'", "''") & "%'"
                If SK_Result = "" Then
                    SK_Result = SK_ConcatStr
                Else
                    SK_Result = SK_Result & " or " & SK_ConcatStr
                End If

            End If

            Sk_GetSelectionCreteria = SK_Result
        Else
            Sk_GetSelectionCreteria = ""
        End If
    End Function
    Function JK_ResetSelectionWnd(ByVal Shift As Short, ByVal KeyCode As Short, ByVal P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, Optional ByVal P_Lbl As Label = Nothing, Optional ByVal P_Type As Long = 0, Optional ByVal P_MSQL As String = "")

        On Error GoTo L1

        ' 113 is the F2 key code. Shift 0 (no modifier) prompts for criteria and filters; Shift 4
        ' (Alt) reloads without a filter.
        If KeyCode = 113 Then

            'Open form again When User Press F2 Key
            Dim SK_Dim_Rs As New ADODB.Recordset
            Dim SK_Dim_LRooms As Object
            Dim SK_Dim_Str As Object
            Dim Sk_Dim_Str1 As String
            Dim sk_dim_field As Object
            Dim SK_Dim_LChange As Object
            Dim SK_Dim_UChange As Object
            Dim SK_Dim_Arr() As Object
            Dim SK_Dim_Arr1() As Object
            Dim SK_Dim_I As Object
            Dim SK_Dim_Col As Object
            Dim SK_Dim_Filter As Object
            Dim SK_Dim_Str2 As Object
            Dim SK_Dim_Arr2 As Object
            Dim SK_dim_Arr3() As Object
            Dim SK_Dim_Arr4() As Object

            SK_Dim_LChange = 0
            ' The current cell text pre-fills the criteria dialog.
            Sk_Dim_Str1 = P_Tgt.Text
            P_Mcol = P_Tgt.Col
            SK_Dim_Str = P_Tgt.Tag
            SK_Dim_UChange = P_Tgt.Cols - 1
            SK_Dim_LChange = 0

            If Shift = 0 Then

                If Not LTrim(RTrim(CStr(SK_Dim_Str))) = "" Then
                    ' The criteria are built on the column's data field name, so the recordset
                    ' Filter can apply them.
                    sk_Dim_field = P_Tgt.get_DataField(0, P_Mcol)
                    SK_Dim_Filter = JK_GetSelectionCreteria(sk_Dim_field, Sk_Dim_Str1)

                    If Not LTrim(RTrim(CStr(SK_Dim_Filter))) = "" Then
                        ' Header text, widths and alignments are saved first, because Clear and
                        ' the rebinding replace them; they are restored after the reload.
                        ReDim SK_Dim_Arr(SK_Dim_UChange)
                        ReDim SK_Dim_Arr1(SK_Dim_UChange)
                        ReDim SK_dim_Arr3(SK_Dim_UChange)
                        ReDim SK_Dim_Arr4(SK_Dim_UChange)

                        For SK_Dim_I = 0 To P_Tgt.Cols - 1
                            SK_Dim_Arr(SK_Dim_I) = P_Tgt.get_TextMatrix(0, SK_Dim_I)
                            SK_Dim_Arr1(SK_Dim_I) = P_Tgt.get_ColWidth(SK_Dim_I)
                            SK_dim_Arr3(SK_Dim_I) = P_Tgt.get_ColAlignment(SK_Dim_I)
                            SK_Dim_Arr4(SK_Dim_I) = P_Tgt.get_ColAlignmentFixed(SK_Dim_I)
                        Next

                        P_Tgt.Clear()
                        P_Tgt.Rows = 2
                        P_Tgt.FixedRows = 1
                        P_Tgt.FixedCols = 0
                        P_Tgt.Redraw = 1

                        Sk_Dim_Str2 = SK_Dim_Filter
                        SK_Dim_Rs.Open(SK_Dim_Str, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

                        SK_Dim_Rs.Filter = Sk_Dim_Str2

                        Dim SK_Str1 As String
                        ' The arguments mean all rows, tab between columns, Chr(13) after each
                        ' row, and null fields as empty text. The split therefore gives row count
                        ' plus one elements.
                        SK_Str1 = SK_Dim_Rs.GetString(StringFormatEnum.adClipString, -1, Chr(9), Chr(13), "")
                        SK_dim_Arr2 = Split(SK_Str1, Chr(13))
                        SK_Dim_UChange = UBound(SK_dim_Arr2)

                        If SK_Dim_UChange > 0 Then

                            P_Tgt.Visible = False
                            P_Tgt.Clear()
                            P_Tgt.Rows = SK_Dim_UChange + 1
                            P_Tgt.FixedRows = 1
                            P_Tgt.FixedCols = 0
                            P_Tgt.Row = 1
                            P_Tgt.Col = 0
                            P_Tgt.RowSel = P_Tgt.Rows - 1
                            P_Tgt.ColSel = P_Tgt.Cols - 1
                            P_Tgt.Clip = SK_Str1
                            P_Tgt.Row = 1
                            P_Tgt.Col = 0
                            P_Tgt.CellBackColor = P_Tgt.BackColor
                            P_Tgt.Visible = True
                        End If
                        SK_Dim_Rs.Close()

                        For SK_Dim_I = 0 To P_Tgt.Cols - 1
                            P_Tgt.set_TextMatrix(0, SK_Dim_I, SK_Dim_Arr(SK_Dim_I))
                            P_Tgt.set_ColWidth(SK_Dim_I, SK_Dim_Arr1(SK_Dim_I))
                            P_Tgt.set_ColAlignment(SK_Dim_I, SK_dim_Arr3(SK_Dim_I))
                            P_Tgt.set_ColAlignmentFixed(SK_Dim_I, SK_Dim_Arr4(SK_Dim_I))
                            P_Tgt.set_ColData(SK_Dim_I, 0)
                        Next

                        If P_Type = 1 Then
                            ' The label keeps "sql[::]filter", so an Alt+F2 reload can take the
                            ' unfiltered SQL from part 0.
                            P_Lbl.Text = SK_Dim_Str & "[::]" & Sk_Dim_Str2
                        End If

                        ' The filter text is returned so the caller can keep it.
                        JK_ResetSelectionWnd = Sk_Dim_Str2

                        P_Tgt.Tag = SK_Dim_Str
                        For SK_Dim_Col = 0 To P_Tgt.Cols - 1
                            P_Tgt.set_ColData(SK_Dim_Col, 0)
                        Next
                        P_Tgt.Col = P_Mcol
                        P_Tgt.Row = 1
                        ' Lime marks the cell restored after a reload, apart from the yellow used
                        ' by type-ahead search.
                        P_Tgt.CellBackColor = Color.Lime
                        P_Tgt.Focus()
                    End If
                End If
            ElseIf Shift = 4 Then
                ' With P_Type 1 and a stored label, the SQL comes from the label, which is then
                ' cleared. Otherwise P_MSQL is used if given. If neither applies, SK_Dim_Str still
                ' holds the grid Tag, so the current SQL is reloaded.
                If P_Type = 1 And LTrim(RTrim(P_Lbl.Text)) <> "" Then
                    Sk_Dim_Arr2 = Split(P_Lbl.Text, "[::]")
                    SK_Dim_Str = Sk_Dim_Arr2(0)
                    P_Lbl.Text = ""
                Else
                    If Not LTrim(RTrim(P_MSQL)) = "" Then
                        SK_Dim_Str = P_MSQL
                        P_Lbl.Text = P_MSQL
                    End If


                End If
                If Not LTrim(RTrim(CStr(SK_Dim_Str))) = "" Then
                    ' Column 13 marked with ColData 120 gets width 1500 again after the reload.
                    If P_Tgt.get_ColData(13) = 120 Then
                        SK_Dim_LChange = 5
                    End If

                    ReDim SK_Dim_Arr(SK_Dim_UChange)
                    ReDim SK_Dim_Arr1(SK_Dim_UChange)
                    ReDim SK_dim_Arr3(SK_Dim_UChange)
                    ReDim SK_Dim_Arr4(SK_Dim_UChange)

                    For SK_Dim_I = 0 To P_Tgt.Cols - 1
                        SK_Dim_Arr(SK_Dim_I) = P_Tgt.get_TextMatrix(0, SK_Dim_I)
                        SK_Dim_Arr1(SK_Dim_I) = P_Tgt.get_ColWidth(SK_Dim_I)
                        SK_dim_Arr3(SK_Dim_I) = P_Tgt.get_ColAlignment(SK_Dim_I)
                        SK_Dim_Arr4(SK_Dim_I) = P_Tgt.get_ColAlignmentFixed(SK_Dim_I)
                    Next

                    P_Tgt.Clear()
                    P_Tgt.Rows = 2
                    P_Tgt.FixedRows = 1
                    P_Tgt.FixedCols = 0
                    SK_Dim_Rs.Open(SK_Dim_Str, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

                    If SK_Dim_Rs.EOF = False Then
                        ' A recordset is bound only when it has rows. An empty result leaves one
                        ' blank data row under the header.
                        P_Tgt.Recordset = SK_Dim_Rs
                        SK_Dim_LRooms = 5
                    End If

                    For SK_Dim_I = 0 To P_Tgt.Cols - 1
                        P_Tgt.set_TextMatrix(0, SK_Dim_I, SK_Dim_Arr(SK_Dim_I))
                        P_Tgt.set_ColWidth(SK_Dim_I, SK_Dim_Arr1(SK_Dim_I))
                        P_Tgt.set_ColAlignment(SK_Dim_I, SK_dim_Arr3(SK_Dim_I))
                        P_Tgt.set_ColAlignmentFixed(SK_Dim_I, SK_Dim_Arr4(SK_Dim_I))
                        P_Tgt.set_ColData(SK_Dim_I, 0)
                    Next

                    JK_ResetSelectionWnd = ""

                    For SK_Dim_Col = 0 To P_Tgt.Cols - 1
                        P_Tgt.set_ColData(SK_Dim_Col, 0)
                    Next

                    If Val(SK_Dim_LChange) > 0 Then
                        P_Tgt.set_ColData(13, 120)
                        P_Tgt.set_ColWidth(13, 1500)
                    End If

                    P_Tgt.Tag = SK_Dim_Str
                    P_Tgt.Col = P_Mcol
                    P_Tgt.Row = 1
                    P_Tgt.CellBackColor = Color.Lime
                    P_Tgt.Focus()
                End If
            End If
        End If
        Exit Function

L1:
        Resume Next

    End Function


    Function Sk_ResetSelectionWnd(ByVal P_Shift As Int32, ByVal P_Keycode As Int32, ByVal P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, Optional ByVal P_Lbl As Label = Nothing, Optional ByVal P_Type As Long = 0, Optional ByVal P_MSQL As String = "") As String


        On Error Resume Next

        ' The function returns "" unless an F2 filter was applied.
        Sk_ResetSelectionWnd = ""
        If P_Keycode = 113 Then

            'Open form again When User Press F2 Key
            Dim SK_Dim_Rs As New ADODB.Recordset
            Dim SK_Dim_LRooms As Object
            Dim SK_Dim_Str As Object
            Dim sk_dim_field As Object
            Dim SK_Dim_LChange As Object
            Dim SK_Dim_UChange As Object
            Dim SK_Dim_Arr() As Object
            Dim SK_Dim_Arr1() As Object
            Dim SK_Dim_I As Object
            Dim SK_Dim_Str1 As Object
            Dim SK_Dim_Arr2() As Object
            Dim SK_Dim_Arr3() As Object
            Dim SK_Dim_Arr4 As Object


            SK_Dim_LChange = 0
            P_Mcol = P_Tgt.Col
            SK_Dim_Str = P_Tgt.Tag
            SK_Dim_UChange = P_Tgt.Cols - 1
            SK_Dim_LChange = 0

            If P_Shift = 0 Then

                If Not LTrim(RTrim(CStr(SK_Dim_Str))) = "" Then
                    sk_dim_field = P_Tgt.get_DataField(0, P_Mcol)

                    SK_Dim_Arr4 = Sk_GetSelectionCreteria(sk_dim_field)

                    If Not LTrim(RTrim(CStr(SK_Dim_Arr4))) = "" Then
                        ReDim SK_Dim_Arr(SK_Dim_UChange)
                        ReDim SK_Dim_Arr1(SK_Dim_UChange)
                        ReDim SK_Dim_Arr2(SK_Dim_UChange)
                        ReDim SK_Dim_Arr3(SK_Dim_UChange)

                        For SK_Dim_I = 0 To P_Tgt.Cols - 1
                            SK_Dim_Arr(SK_Dim_I) = P_Tgt.get_TextMatrix(0, SK_Dim_I)
                            SK_Dim_Arr1(SK_Dim_I) = P_Tgt.get_ColWidth(SK_Dim_I)
                            SK_Dim_Arr2(SK_Dim_I) = P_Tgt.get_ColAlignment(SK_Dim_I)
                            SK_Dim_Arr3(SK_Dim_I) = P_Tgt.get_ColAlignmentFixed(SK_Dim_I)
                        Next

                        P_Tgt.Clear()
                        P_Tgt.Rows = 2
                        P_Tgt.FixedRows = 1
                        P_Tgt.FixedCols = 0
                        P_Tgt.Redraw = 1

                        SK_Dim_Str1 = (SK_Dim_Arr4)
                        SK_Dim_Rs.Open(SK_Dim_Str, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

                        SK_Dim_Rs.Filter = SK_Dim_Str1

                        Dim SK_Dim_Str2 As String
                        SK_Dim_Str2 = SK_Dim_Rs.GetString(StringFormatEnum.adClipString, -1, Chr(9), Chr(13), "")

                        SK_Dim_Arr4 = Split(SK_Dim_Str2, Chr(13))

                        SK_Dim_UChange = UBound(SK_Dim_Arr4)

                        If SK_Dim_UChange > 0 Then

                            P_Tgt.Visible = False
                            P_Tgt.Clear()
                            P_Tgt.Rows = SK_Dim_UChange + 1
                            P_Tgt.FixedRows = 1
                            P_Tgt.FixedCols = 0
                            P_Tgt.Row = 1
                            P_Tgt.Col = 0
                            P_Tgt.RowSel = P_Tgt.Rows - 1
                            P_Tgt.ColSel = P_Tgt.Cols - 1
                            P_Tgt.Clip = SK_Dim_Str2
                            P_Tgt.Row = 1
                            P_Tgt.Col = 0
                            P_Tgt.CellBackColor = P_Tgt.BackColor
                            P_Tgt.Visible = True
                        End If
                        SK_Dim_Rs.Close()

                        For SK_Dim_I = 0 To P_Tgt.Cols - 1
                            ' Col is set first because ColAlignment and ColAlignmentFixed without
                            ' an index act on the current column.
                            P_Tgt.Col = SK_Dim_I
                            P_Tgt.set_TextMatrix(0, SK_Dim_I, SK_Dim_Arr(SK_Dim_I))
                            P_Tgt.set_ColWidth(SK_Dim_I, SK_Dim_Arr1(SK_Dim_I))
                            P_Tgt.ColAlignment = SK_Dim_Arr2(SK_Dim_I)
                            P_Tgt.ColAlignmentFixed = SK_Dim_Arr3(SK_Dim_I)
                            P_Tgt.set_ColData(SK_Dim_I, 0)
                        Next

                        If P_Type = 1 Then
                            P_Lbl.Text = SK_Dim_Str & "[::]" & SK_Dim_Str1
                        End If

                        Sk_ResetSelectionWnd = SK_Dim_Str1

                        P_Tgt.Tag = SK_Dim_Str
                        P_Tgt.Col = P_Mcol
                        P_Tgt.Row = 1
                        P_Tgt.CellBackColor = Color.Lime
                        P_Tgt.Focus()
                    End If
                End If

            ElseIf P_Shift = 4 Then
                If P_Type = 1 And LTrim(RTrim(P_Lbl.Text)) <> "" Then
                    SK_Dim_Arr = Split(P_Lbl.Text, "[::]")
                    SK_Dim_Str = SK_Dim_Arr(0)
                    P_Lbl.Text = ""
                Else

                    If Not LTrim(RTrim(P_MSQL)) = "" Then
                        SK_Dim_Str = P_MSQL
                        P_Lbl.Text = P_MSQL
                    End If

                End If
                If Not LTrim(RTrim(CStr(SK_Dim_Str))) = "" Then
                    If P_Tgt.get_ColData(13) = 120 Then
                        SK_Dim_LChange = 5
                    End If

                    ReDim SK_Dim_Arr(SK_Dim_UChange)
                    ReDim SK_Dim_Arr1(SK_Dim_UChange)
                    ReDim SK_Dim_Arr2(SK_Dim_UChange)
                    ReDim SK_Dim_Arr3(SK_Dim_UChange)

                    For SK_Dim_I = 0 To P_Tgt.Cols - 1
                        SK_Dim_Arr(SK_Dim_I) = P_Tgt.get_TextMatrix(0, SK_Dim_I)
                        SK_Dim_Arr1(SK_Dim_I) = P_Tgt.get_ColWidth(SK_Dim_I)
                        SK_Dim_Arr2(SK_Dim_I) = P_Tgt.get_ColAlignment(SK_Dim_I)
                        SK_Dim_Arr3(SK_Dim_I) = P_Tgt.get_ColAlignmentFixed(SK_Dim_I)
                    Next

                    P_Tgt.Clear()
                    P_Tgt.Rows = 2
                    P_Tgt.FixedRows = 1
                    P_Tgt.FixedCols = 0
                    SK_Dim_Rs.Open(SK_Dim_Str, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

                    If SK_Dim_Rs.EOF = False Then
                        P_Tgt.Recordset = SK_Dim_Rs
                        SK_Dim_LRooms = 5
                    End If

                    For SK_Dim_I = 0 To P_Tgt.Cols - 1
                        ' Col is set first so the unindexed ColAlignmentFixed applies to this
                        ' column.
                        P_Tgt.Col = SK_Dim_I
                        P_Tgt.set_TextMatrix(0, SK_Dim_I, SK_Dim_Arr(SK_Dim_I))
                        P_Tgt.set_ColWidth(SK_Dim_I, SK_Dim_Arr1(SK_Dim_I))
                        P_Tgt.set_ColAlignment(SK_Dim_I, SK_Dim_Arr2(SK_Dim_I))
                        P_Tgt.ColAlignmentFixed = SK_Dim_Arr3(SK_Dim_I)
                        P_Tgt.set_ColData(SK_Dim_I, 0)
                    Next

                    Sk_ResetSelectionWnd = ""

                    If Val(SK_Dim_LChange) > 0 Then
                        P_Tgt.set_ColData(13, 120)
                        P_Tgt.set_ColWidth(13, 1500)
                    End If

                    P_Tgt.Tag = SK_Dim_Str
                    P_Tgt.Col = P_Mcol
                    P_Tgt.Row = 1
                    P_Tgt.CellBackColor = Color.Lime
                    P_Tgt.Focus()
                End If
            End If
        End If
        Exit Function

    End Function

    'Shows the Selection Window Form
    Function Sk_SelWndMasterCreation(ByVal P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid) As Int32

        On Error Resume Next
        Dim sk_dim_sql As Object
        sk_dim_sql = P_Tgt.Tag

        If Not LTrim(RTrim(sk_dim_sql)) = "" Then
            ' This opens the master form stored by the last selection window call. After it
            ' closes, the grid is requeried from its Tag SQL, so rows added or changed there
            ' appear, with the saved headers, widths and alignments reapplied.
            P_SelWndMForm.ShowDialog()

            Dim SK_Dim_I As Object
            Dim SK_Dim_Col As Object
            Dim SK_Dim_UChange As Object
            Dim SK_Dim_Arr() As Object
            Dim SK_Dim_Arr1() As Object
            Dim SK_Dim_Arr2() As Object
            Dim SK_Dim_Arr3() As Object
            Dim SK_Dim_Rs As ADODB.Recordset

            SK_Dim_Col = P_Tgt.Col
            SK_Dim_UChange = P_Tgt.Cols - 1

            ReDim SK_Dim_Arr(SK_Dim_UChange)
            ReDim SK_Dim_Arr1(SK_Dim_UChange)
            ReDim SK_Dim_Arr2(SK_Dim_UChange)
            ReDim SK_Dim_Arr3(SK_Dim_UChange)

            For SK_Dim_I = 0 To P_Tgt.Cols - 1
                SK_Dim_Arr(SK_Dim_I) = P_Tgt.get_TextMatrix(0, SK_Dim_I)
                SK_Dim_Arr1(SK_Dim_I) = P_Tgt.get_ColWidth(SK_Dim_I)
                SK_Dim_Arr2(SK_Dim_I) = P_Tgt.get_ColAlignment(SK_Dim_I)
                SK_Dim_Arr3(SK_Dim_I) = P_Tgt.get_ColAlignmentFixed(SK_Dim_I)
            Next

            P_Tgt.Clear()
            P_Tgt.Rows = 2
            P_Tgt.FixedRows = 1
            P_Tgt.FixedCols = 0
            SK_Dim_Rs = New ADODB.Recordset
            SK_Dim_Rs.Open(sk_dim_sql, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

            If SK_Dim_Rs.EOF = False Then

                P_Tgt.Recordset = SK_Dim_Rs

            End If

            For SK_Dim_I = 0 To P_Tgt.Cols - 1

                ' Col is set first so the unindexed ColAlignmentFixed applies to this column.
                P_Tgt.Col = SK_Dim_I
                P_Tgt.set_TextMatrix(0, SK_Dim_I, SK_Dim_Arr(SK_Dim_I))
                P_Tgt.set_ColWidth(SK_Dim_I, SK_Dim_Arr1(SK_Dim_I))
                P_Tgt.set_ColAlignment(SK_Dim_I, SK_Dim_Arr2(SK_Dim_I))
                P_Tgt.ColAlignmentFixed = SK_Dim_Arr3(SK_Dim_I)
                P_Tgt.set_ColData(SK_Dim_I, 0)

            Next

            P_Tgt.Col = SK_Dim_Col
            P_Tgt.Row = 1
            P_Tgt.CellBackColor = Color.Lime
            P_Tgt.Focus()

        End If
    End Function


End Module
