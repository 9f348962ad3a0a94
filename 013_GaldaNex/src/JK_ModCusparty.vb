Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Data.OleDb


Module JK_ModCusparty

    ''' <summary>
    ''' Builds a new selection form, fills up to four grids and shows it modally. A grid is used
    ''' only when its P_SelTypeN is above zero. P_SqlTypeN = 0 means P_RSqlN is a query, and any
    ''' other value means it is a comma list of items. Saved choices are loaded before the form is
    ''' shown and saved after it closes, but only when at least one P_Get...Def flag is set.
    ''' </summary>
    Function JK_LoadCusparty(P_RSql1 As String, P_SqlType1 As Long, P_Header1 As String, P_ColWidth1 As String, _
            P_Align1 As String, P_SelType1 As Long, P_Cnn1 As OleDb.OleDbConnection, _
            Optional P_AutoResize As Long = 0, Optional ByVal P_Txthead As String = "", _
            Optional ByVal P_ChkBoxCap As String = "", _
            Optional P_RSql2 As String = "", Optional P_SqlType2 As Long = 0, Optional P_Header2 As String = "", Optional P_ColWidth2 As String = "", _
            Optional P_Align2 As String = "", Optional P_SelType2 As Long = 0, Optional P_Cnn2 As OleDb.OleDbConnection = Nothing, _
            Optional P_RSql3 As String = "", Optional P_SqlType3 As Long = 0, Optional P_Header3 As String = "", Optional P_ColWidth3 As String = "", _
            Optional P_Align3 As String = "", Optional P_SelType3 As Long = 0, Optional P_Cnn3 As OleDb.OleDbConnection = Nothing, _
            Optional P_RSql4 As String = "", Optional P_SqlType4 As Long = 0, Optional P_Header4 As String = "", Optional P_ColWidth4 As String = "", _
            Optional P_Align4 As String = "", Optional P_SelType4 As Long = 0, Optional P_Cnn4 As OleDb.OleDbConnection = Nothing, _
            Optional P_ReportName As String = "", Optional P_CuspartyNo As Long = 0, _
            Optional P_GetGrid1Def As Long = 0, Optional P_GetGrid2Def As Long = 0, Optional P_GetGrid3Def As Long = 0, Optional P_GetGrid4Def As Long = 0, _
            Optional P_GetTextDef As Long = 0, Optional P_GetCheckDef As Long = 0, Optional ByVal ReportTitle As String = "Select The Range") As Long
        ' With Resume Next, any failing step is skipped and setup carries on. For example, setting
        ' CurrentCell on a grid with no rows fails without stopping the dialog.
        On Error Resume Next
        ' Every other routine in this module works on SK_FrmCusparty, so they all act on the form
        ' created by the latest call.
        SK_FrmCusparty = New JK_FrmCusparty
        With SK_FrmCusparty
            Dim IntRefCount As Long
            Dim ArrTmp1 As Object, Arr1 As Object, Arr2 As Object, Arr3 As Object
            Dim RowTagg1 As Object, RowCapp1 As Object, RowTagg2 As Object, RowCapp2 As Object, RowTagg3 As Object, _
                RowCapp3 As Object, RowTagg4 As Object, RowCapp4 As Object
            Dim P_Col1Def As Long, P_Col2Def As Long, P_Col3Def As Long, P_Col4Def As Long
            Dim Tmp1 As Object

            .Label1.Text = ReportTitle

            P_Col1Def = 0
            P_Col2Def = 0
            P_Col3Def = 0
            P_Col4Def = 0

            .Label5Label5.Text = ""
            .DataGridView1.Visible = False
            .DataGridView2.Visible = False
            .DataGridView3.Visible = False
            .DataGridView4.Visible = False
            .Label2.Visible = False
            .Text1.Visible = False
            .Check1.Visible = False

            ' This is the default 2x2 layout. The two columns start at x 5 and x 273 (265 wide
            ' with a 3 pixel gap). The top row is 193 tall and the bottom row is 117 tall.
            .DataGridView1.Size = New Size(265, 193)
            .DataGridView1.Location = New Point(5, 26)
            .DataGridView2.Size = New Size(265, 193)
            .DataGridView2.Location = New Point(273, 26)
            .DataGridView3.Size = New Size(265, 117)
            .DataGridView3.Location = New Point(5, 222)
            .DataGridView4.Size = New Size(265, 117)
            .DataGridView4.Location = New Point(273, 222)

            ' In query mode, text after "::" becomes the label caption and the query is kept in
            ' the label Tag. JK_ResetGridFerSelection reads a label's Text as "target=source"
            ' column numbers and its Tag as the query to rerun.
            If Val(P_SelType4) > 0 Then
                If P_SqlType4 = 0 Then
                    Arr1 = VB.Split(P_RSql4, "::")
                    RowTagg4 = Arr1(0)
                    .LblGrid4.Tag = RowTagg4
                    If UBound(Arr1) >= 1 Then
                        .LblGrid4.Text = Arr1(1)
                    End If
                Else
                    RowTagg4 = P_RSql4
                End If
                P_Col4Def = JK_PrepareCuspartyGrid(.DataGridView4, RowTagg4, P_SqlType4, P_Header4, P_ColWidth4, P_Align4, P_SelType4, _
                    P_Cnn4, 4)
                ' This counts the enabled grids so the resize step can tell a single grid from two
                ' or three.
                IntRefCount = Val(IntRefCount) + 1
            End If
            If Val(P_SelType3) > 0 Then
                If P_SqlType3 = 0 Then
                    Arr2 = VB.Split(P_RSql3, "::")
                    RowTagg3 = Arr2(0)
                    .LblGrid3.Tag = RowTagg3
                    If UBound(Arr2) >= 1 Then
                        .LblGrid3.Text = Arr2(1)
                    End If
                Else
                    RowTagg3 = P_RSql3
                End If
                P_Col3Def = JK_PrepareCuspartyGrid(.DataGridView3, RowTagg3, P_SqlType3, P_Header3, P_ColWidth3, P_Align3, P_SelType3, _
                    P_Cnn3, 3)
                IntRefCount = Val(IntRefCount) + 1
            End If
            If Val(P_SelType2) > 0 Then
                If P_SqlType2 = 0 Then
                    ArrTmp1 = VB.Split(P_RSql2, "::")
                    RowTagg2 = ArrTmp1(0)
                    .LblGrid2.Tag = RowTagg2
                    If UBound(ArrTmp1) >= 1 Then
                        .LblGrid2.Text = ArrTmp1(1)
                    End If
                Else
                    RowTagg2 = P_RSql2
                End If
                P_Col2Def = JK_PrepareCuspartyGrid(.DataGridView2, RowTagg2, P_SqlType2, P_Header2, P_ColWidth2, P_Align2, P_SelType2, _
                    P_Cnn2, 2)
                IntRefCount = Val(IntRefCount) + 1
            End If

            If Val(P_SelType1) > 0 Then
                If P_SqlType1 = 0 Then
                    Arr3 = VB.Split(P_RSql1, "::")
                    RowTagg1 = Arr3(0)
                    .LblGrid1.Tag = RowTagg1
                    If UBound(Arr3) >= 1 Then
                        .LblGrid1.Text = Arr3(1)
                    End If
                Else
                    RowTagg1 = P_RSql1
                End If
                P_Col1Def = JK_PrepareCuspartyGrid(.DataGridView1, RowTagg1, P_SqlType1, P_Header1, P_ColWidth1, P_Align1, P_SelType1, _
                    P_Cnn1, 1)
                IntRefCount = Val(IntRefCount) + 1
            End If
            ' With AutoResize and exactly one grid, that grid fills the whole 533x313 area.
            If Val(IntRefCount) = 1 And P_AutoResize > 0 Then
                If Val(P_SelType1) > 0 Then
                    .DataGridView1.Size = New Size(533, 313)
                    .DataGridView1.Location = New Point(5, 26)
                End If
                If Val(P_SelType2) > 0 Then
                    .DataGridView2.Size = New Size(533, 313)
                    .DataGridView2.Location = New Point(5, 26)
                End If
                If Val(P_SelType3) > 0 Then
                    .DataGridView3.Size = New Size(533, 313)
                    .DataGridView3.Location = New Point(5, 26)
                End If
                If Val(P_SelType4) > 0 Then
                    .DataGridView4.Size = New Size(533, 313)
                    .DataGridView4.Location = New Point(5, 26)
                End If

            ElseIf Val(IntRefCount) <= 3 And P_AutoResize > 0 Then
                If Val(P_SelType1) > 0 And Val(P_SelType2) > 0 And Val(P_SelType3) = 0 Then
                    .DataGridView1.Size = New Size(265, 313)
                    .DataGridView1.Location = New Point(5, 26)
                    .DataGridView2.Size = New Size(265, 313)
                    .DataGridView2.Location = New Point(273, 26)
                End If
                If Val(P_SelType1) > 0 And Val(P_SelType3) > 0 And Val(P_SelType2) = 0 Then
                    .DataGridView1.Size = New Size(533, 193)
                    .DataGridView1.Location = New Point(5, 26)
                    .DataGridView3.Size = New Size(533, 117)
                    .DataGridView3.Location = New Point(5, 222)
                End If
            End If

            ' The value returned by JK_PrepareCuspartyGrid is the row of a "|CURP|" list item, and
            ' it is always 0 in query mode. A "|CURP|" item in row 0 also returns 0, so it ends up
            ' on column 1 of row 0 like the default case.
            If Val(P_SelType4) > 0 Then
                If Val(P_Col4Def) > 0 Then
                    .DataGridView4.CurrentCell = .DataGridView4(2, CInt(P_Col4Def))
                Else
                    .DataGridView4.CurrentCell = .DataGridView4(1, 0)
                End If
            End If

            If Val(P_SelType3) > 0 Then
                If Val(P_Col3Def) > 0 Then
                    .DataGridView3.CurrentCell = .DataGridView3(2, CInt(P_Col3Def))
                Else
                    .DataGridView3.CurrentCell = .DataGridView3(1, 0)
                End If
            End If
            If Val(P_SelType2) > 0 Then
                If Val(P_Col2Def) > 0 Then
                    .DataGridView2.CurrentCell = .DataGridView2(2, CInt(P_Col2Def))
                Else
                    .DataGridView2.CurrentCell = .DataGridView2(1, 0)
                End If
            End If
            If Val(P_SelType1) > 0 Then
                If Val(P_Col1Def) > 0 Then
                    .DataGridView1.CurrentCell = .DataGridView1(2, CInt(P_Col1Def))
                Else
                    .DataGridView1.CurrentCell = .DataGridView1(1, 0)
                End If
            End If

            If LTrim(RTrim(P_ChkBoxCap)) <> "" Then
                .Check1.Text = P_ChkBoxCap
                .Check1.Visible = True
            End If

            If LTrim(RTrim(P_Txthead)) <> "" Then
                .Label2.Text = P_Txthead
                .Label2.Visible = True
                .Text1.Visible = True
            End If

            ' Tmp1 is the sum of all six flags, so any nonzero flag turns on both loading and
            ' saving.
            Tmp1 = P_GetGrid1Def + P_GetGrid2Def + P_GetGrid3Def + P_GetGrid4Def + P_GetTextDef + P_GetCheckDef
            If Val(Tmp1) > 0 Then
                JK_GetCuspartyDefault(P_ReportName, P_CuspartyNo, P_GetGrid1Def, P_GetGrid2Def, P_GetGrid3Def, P_GetGrid4Def, P_GetTextDef, P_GetCheckDef, P_SelType1, P_SelType2, P_SelType3, P_SelType4)
            End If
            ' ShowDialog blocks until the form closes. The save that follows reads the controls as
            ' the user left them.
            .ShowDialog()
            If Val(Tmp1) > 0 Then
                JK_SaveCuspartyDefault(P_ReportName, P_CuspartyNo, P_GetGrid1Def, P_GetGrid2Def, P_GetGrid3Def, P_GetGrid4Def)
            End If

        End With
    End Function

    Function JK_GetCuspartyDefault(P_ReportName As String, P_CuspartyNo As Long, _
            P_GetGrid1Def As Long, P_GetGrid2Def As Long, P_GetGrid3Def As Long, P_GetGrid4Def As Long, _
            P_GetTextDef As Long, P_GetCheckDef As Long, _
            P_SelType1 As Long, P_SelType2 As Long, P_SelType3 As Long, P_SelType4 As Long) As Long
        On Error Resume Next
        With SK_FrmCusparty
            Dim Trd1 As New DataTable
            Dim Tcn1 As New OleDb.OleDbConnection
            Dim P_Sql1 As String
            Dim Tmp1 As Object

            pmsOpenConnection(Tcn1)
            ' Single quotes in the report name are doubled before it is embedded. The number is
            ' inserted as it is.
            P_Sql1 = "Select * From Cusparty Where ReportName = '" & Replace(P_ReportName, "'", "''") & "' And cuspartyno = (" & P_CuspartyNo & ")"
            Trd1 = KE_as_TableDataListInDataTable(P_Sql1, Tcn1)
            Tmp1 = Trd1.Rows.Count
            If Tmp1 > 0 Then
                If Trd1.Rows(0)("Grid1").ToString <> "" Then
                    Trd1.Rows(0)("Grid1").ToString()
                End If
                If Trd1.Rows(0)("Grid2").ToString <> "" Then
                    Trd1.Rows(0)("Grid2").ToString()
                End If
                If Trd1.Rows(0)("Grid3").ToString <> "" Then
                    Trd1.Rows(0)("Grid3").ToString()
                End If
                If Trd1.Rows(0)("Grid4").ToString <> "" Then
                    Trd1.Rows(0)("Grid4").ToString()
                End If
                If P_GetTextDef > 0 Then
                    If Trd1.Rows(0)("Textvalue").ToString <> "" Then
                        .Text1.Text = Trd1.Rows(0)("Textvalue")
                    End If
                End If
                If P_GetCheckDef > 0 Then
                    ' The stored Checkbox field decides the tick only when P_GetCheckDef is set.
                    If Trd1.Rows(0)("Checkbox") = True Then
                        .Check1.Checked = True
                    Else
                        .Check1.Checked = False
                    End If
                End If
            End If
            Trd1.Dispose()
            Tcn1.Close()
        End With
    End Function

    Function JK_SaveCuspartyDefault(P_ReportName As String, P_CuspartyNo As Long, P_GetGrid1Def As Long, P_GetGrid2Def As Long, _
            P_GetGrid3Def As Long, P_GetGrid4Def As Long) As Long
        On Error Resume Next
        With SK_FrmCusparty
            Dim P_Grid1 As String, P_Grid2 As String, P_Grid3 As String, P_Grid4 As String
            Dim P_Save As String, P_UsgCheck As Boolean
            Dim Tcn1 As New OleDb.OleDbConnection

            P_Grid1 = ""
            P_Grid2 = ""
            P_Grid3 = ""
            P_Grid4 = ""
            P_Save = ""
            P_UsgCheck = False
            pmsOpenConnection(Tcn1)
            ' The old row for this report and number is deleted first, so at most one row per pair
            ' is kept by these routines.
            KE_ExecuteNonQuery("Delete * From Cusparty Where ReportName = '" & Replace(P_ReportName, "'", "''") & "' And cuspartyno = (" & P_CuspartyNo & ")", Tcn1)
            ' The text box and tick box are always saved from the current controls. Only the grid
            ' values depend on their flags.
            If .Check1.Checked Then
                P_UsgCheck = True
            Else
                P_UsgCheck = False
            End If
            If P_GetGrid1Def > 0 Then
                P_Grid1 = JK_GetCuspartyGridStatus(.DataGridView1)
            End If
            If P_GetGrid2Def > 0 Then
                P_Grid2 = JK_GetCuspartyGridStatus(.DataGridView2)
            End If
            If P_GetGrid3Def > 0 Then
                P_Grid3 = JK_GetCuspartyGridStatus(.DataGridView3)
            End If
            If P_GetGrid4Def > 0 Then
                P_Grid4 = JK_GetCuspartyGridStatus(.DataGridView4)
            End If
            ' P_UsgCheck is concatenated as the text True or False. The grid strings hold only
            ' numbers and commas from Val, so they need no quote doubling.
            P_Save = "INSERT INTO Cusparty " & _
                     "(cuspartyno,ReportName,Textvalue,Checkbox,Grid1,Grid2,Grid3,Grid4)" & _
                     "VALUES" & _
                     "(" & P_CuspartyNo & ",'" & _
                     Replace(P_ReportName, "'", "''") & "','" & _
                     Replace(.Text1.Text, "'", "''") & "'," & _
                     P_UsgCheck & ",'" & _
                     P_Grid1 & "','" & _
                     P_Grid2 & "','" & _
                     P_Grid3 & "','" & _
                     P_Grid4 & "' " & _
                     ")"
            KE_ExecuteNonQuery(P_Save, Tcn1)
            Tcn1.Close()
        End With
    End Function

    ''' <summary>
    ''' Returns the column 1 values as a comma list, each passed through Val, starting from row 1,
    ''' so row 0 is not included. Column 1 holding "10","20","30" in rows 0 to 2 gives "20,30". Text
    ''' that is not numeric gives 0.
    ''' </summary>
    Function JK_GetCuspartyGridStatus(ByVal P_Tgt As DataGridView) As String
        On Error Resume Next
        Dim P_Result As String, Tmp1 As String
        Dim i As Integer

        P_Result = ""
        Tmp1 = ""
        For i = 1 To P_Tgt.Rows.Count - 1
            Tmp1 = Val(P_Tgt.Rows(i).Cells(1).Value)
            If P_Result = "" Then
                P_Result = Tmp1
            Else
                P_Result = P_Result & "," & Tmp1
            End If
        Next
        JK_GetCuspartyGridStatus = P_Result
    End Function

    ''' <summary>
    ''' Handles the header checkbox. It sets every checkbox cell in whichever grid has focus to the
    ''' header state.
    ''' </summary>
    Sub JK_checkcell_OnCheckBoxClicked(_Checked As Boolean)

        If TypeOf SK_FrmCusparty.ActiveControl Is DataGridView Then
            Dim dgv As DataGridView = CType(SK_FrmCusparty.ActiveControl, DataGridView)

            For Each row As DataGridViewRow In dgv.Rows
                For Each cell As DataGridViewCell In row.Cells
                    If TypeOf cell Is DataGridViewCheckBoxCell Then
                        cell.Value = _Checked
                    End If
                Next cell
            Next row

            ' Moving the current cell off column 0 ends any edit there, so the current row's box
            ' also shows the new value.
            If (dgv.CurrentCell.ColumnIndex = 0) Then
                dgv.CurrentCell = dgv.Item(1, dgv.CurrentCell.RowIndex)
            End If

            dgv.Focus()
        End If
    End Sub


    ''' <summary>
    ''' Clears and refills one grid and then makes it visible. Column 0 is always an editable
    ''' checkbox column, and every other column is read-only. The Tag gets P_SelType, and
    ''' AccessibleDescription becomes 1 only for selection type 2. In list mode the function returns
    ''' the row of the "|CURP|" item, otherwise 0.
    ''' </summary>
    Function JK_PrepareCuspartyGrid(ByVal P_Tgt As DataGridView, P_Sql As String, P_SqlType As Long, _
            P_Header As String, P_ColWidth As String, P_Align As String, P_SelType As Long, P_Cnn As OleDb.OleDbConnection, _
            ByVal P_GridNo As Long)
        On Error Resume Next
        With SK_FrmCusparty
            Dim Tcn1 As New OleDb.OleDbConnection
            Dim IntRecNo As Integer, P_SaveReturn As Long
            Dim A1, Tmp1, Tmp2, Tmp3, Tmp4 As Object

            pmsOpenConnection(Tcn1)
            P_SaveReturn = 0
            Dim D1 As New DataTable

            P_Tgt.Columns.Clear()
            P_Tgt.AutoGenerateColumns = True
            P_Tgt.AccessibleDescription = 0
            If P_SqlType = 0 Then
                D1 = KE_as_TableDataListInDataTable(P_Sql, If(P_Cnn Is Nothing, Tcn1, P_Cnn))
                ' An empty result leaves the grid unbound, so only the checkbox column is added.
                If D1.Rows.Count > 0 Then
                    P_Tgt.DataSource = D1
                End If
                P_Tgt.ColumnHeadersHeight = 22
                If P_SelType = 2 Then
                    P_Tgt.AccessibleDescription = 1
                End If

                Dim chkCol1 As New DataGridViewCheckBoxColumn
                Dim cc As New JK_Ref.DatagridViewCheckBoxHeaderCell
                ' The select-all header cell is attached only for selection type 1.
                If P_SelType = 1 Then
                    AddHandler cc.OnCheckBoxClicked, AddressOf JK_checkcell_OnCheckBoxClicked
                End If

                With chkCol1
                    .FalseValue = False
                    .TrueValue = True
                    .Frozen = True
                    .ReadOnly = False
                    If P_SelType = 1 Then
                        .HeaderCell = cc
                    End If
                    .DefaultCellStyle.Alignment = _
                        DataGridViewContentAlignment.MiddleCenter
                    .AutoSizeMode = _
                        DataGridViewAutoSizeColumnMode.DisplayedCells
                    .FlatStyle = FlatStyle.Standard
                    .CellTemplate = New DataGridViewCheckBoxCell
                    .CellTemplate.Style.BackColor = Color.Beige
                    .CellTemplate.Value = False
                    .CellTemplate.Style.Alignment = _
                        DataGridViewContentAlignment.MiddleCenter
                End With

                ' Data columns are made read-only before the checkbox column is inserted, so only
                ' column 0 stays editable.
                For IntRecNo = 0 To P_Tgt.Columns.Count - 1
                    P_Tgt.Columns(IntRecNo).ReadOnly = True
                Next
                P_Tgt.Columns.Insert(0, chkCol1)
            Else
                ' In list mode there are two text columns, value and flag. After the insert they
                ' sit at 1 and 2, behind the checkbox at 0.
                P_Tgt.ColumnCount = 2
                If P_SelType = 2 Then
                    P_Tgt.AccessibleDescription = 1
                End If

                Dim chkCol1 As New DataGridViewCheckBoxColumn
                Dim cc As New JK_Ref.DatagridViewCheckBoxHeaderCell
                If P_SelType = 1 Then
                    AddHandler cc.OnCheckBoxClicked, AddressOf JK_checkcell_OnCheckBoxClicked
                End If

                With chkCol1
                    .FalseValue = False
                    .TrueValue = True
                    .Frozen = True
                    .ReadOnly = False
                    If P_SelType = 1 Then
                        .HeaderCell = cc
                    End If
                    .DefaultCellStyle.Alignment =
                        DataGridViewContentAlignment.MiddleCenter
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                    .FlatStyle = FlatStyle.Standard
                    .CellTemplate = New DataGridViewCheckBoxCell
                    .CellTemplate.Value = False
                    .CellTemplate.Style.BackColor = Color.Beige
                    .CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With

                P_Tgt.Columns(0).Name = "Column1"
                P_Tgt.Columns(0).HeaderText = ""
                P_Tgt.Columns(0).ReadOnly = True
                P_Tgt.Columns(1).Name = "Column2"
                P_Tgt.Columns(1).HeaderText = ""
                P_Tgt.Columns(1).ReadOnly = True
                P_Tgt.Columns.Insert(0, chkCol1)

                ' Items are split on commas and trimmed. "|SL|" marks an item as preselected, with
                ' flag 1 and the box ticked. "|CURP|" marks the row to make current. For example,
                ' "A, |SL|B, |CURP|C" gives rows A, B (ticked) and C, and the function returns 2.
                A1 = VB.Split(P_Sql, ",")
                For IntRecNo = LBound(A1) To UBound(A1)
                    Tmp1 = P_Tgt.Rows.Add
                    Tmp2 = LTrim(RTrim(A1(IntRecNo)))
                    Tmp3 = Len(Tmp2)
                    Tmp4 = 0
                    If Left(Tmp2, 4) = "|SL|" Then
                        Tmp2 = Right(Tmp2, Tmp3 - 4)
                        Tmp4 = 1
                    ElseIf Left(Tmp2, 6) = "|CURP|" Then
                        Tmp2 = Right(Tmp2, Tmp3 - 6)
                        Tmp4 = 0
                        P_SaveReturn = Tmp1
                    End If
                    If Tmp4 = 0 Then
                        P_Tgt.Rows(Tmp1).Cells(2).Value = Tmp4
                        P_Tgt.Rows(Tmp1).Cells(1).Value = Tmp2
                    Else
                        P_Tgt.Rows(Tmp1).Cells(2).Value = Tmp4
                        P_Tgt.Rows(Tmp1).Cells(1).Value = Tmp2
                        P_Tgt.Rows(Tmp1).Cells(0).Value = True
                    End If
                Next

            End If

            Tmp1 = VB.Split(P_Header, ",")
            Tmp2 = VB.Split(P_ColWidth, ",")
            Tmp3 = VB.Split(P_Align, ",")


            ' Each list gets a leading entry for the checkbox column, so the caller's widths,
            ' alignments and headers start at column 1.
            KbSetWidthInDataGrid(P_Tgt, "100," & P_ColWidth)
            JK_SetAlignmentInDataGrid(P_Tgt, "32 ," & P_Align)
            JK_SetHeaderColInDataGrid(P_Tgt, " ," & P_Header)
            P_Tgt.Tag = P_SelType
            P_Tgt.CurrentCell = P_Tgt(1, 0)
            P_Tgt.Focus()

            If P_GridNo = 1 Then
                .DataGridView1.Visible = True
            End If
            If P_GridNo = 2 Then
                .DataGridView2.Visible = True
            End If
            If P_GridNo = 3 Then
                .DataGridView3.Visible = True
            End If
            If P_GridNo = 4 Then
                .DataGridView4.Visible = True
            End If
            JK_PrepareCuspartyGrid = Val(P_SaveReturn)
            Tcn1.Close()
        End With
    End Function

    ''' <summary>
    ''' Selects the first cell in the current column whose text starts with P_Tx, ignoring case. For
    ''' example, "ab" matches "ABC". An empty P_Tx only refreshes the grid.
    ''' </summary>
    Function JK_ResetCuspartygridtext(P_Tgt As DataGridView, P_Tx As String) As Long
        On Error Resume Next
        Dim Tmp1, Tmp2, Tmp3, Tmp4, Tmp5, Tmp6, I As Object

        If P_Tx <> "" Then
            P_Tgt.Refresh()
            Tmp1 = P_Tgt.Rows.Count
            Tmp2 = P_Tgt.CurrentCell.ColumnIndex
            For I = 0 To Tmp1 - 1
                Tmp3 = Len(Trim(P_Tx))
                Tmp4 = P_Tgt.Rows(I).Cells(Tmp2).Value
                Tmp5 = P_Tx
                Tmp6 = Left(Tmp4, Tmp3)
                If UCase(Tmp5) = UCase(Tmp6) Then
                    P_Tgt.Rows(I).Cells(Tmp2).Selected = True
                    Exit For
                End If
            Next
        Else
            P_Tgt.Refresh()
            P_Tgt.Refresh()
        End If

    End Function

    ''' <summary>
    ''' Reloads the target grid from the query in the label Tag, narrowed by values taken from the
    ''' source grid. The label Text "D=C" picks the target column name at index D+2 and the source
    ''' value at index C+2. For example, "1=0" uses target column 3's name and source cell 2.
    ''' </summary>
    Function JK_ResetGridFerSelection(ByVal P_STgt As DataGridView, ByVal P_TTgt As DataGridView, ByVal P_LblCrt As Label) As Long
        On Error Resume Next
        Dim PCVal As Object, PCValD As Object, PCValC As Object, RN As Integer, CN As Object, PAry As Object, PCText As Object
        Dim PAryVal As Object, PAryVal2 As Object, PAryAli As Object, PCheck As String, RunSql As Object, PField As Object
        Dim P_FieldData As Object, PFieldName As Object, I As Object
        Dim H As Object, SumD As String
        Dim Trd1 As New DataTable
        Dim Tcn1 As New OleDb.OleDbConnection
        Dim chkCol1 As DataGridViewCheckBoxColumn

        pmsOpenConnection(Tcn1)

        PCVal = P_LblCrt.Text
        PAry = VB.Split(PCVal, "=")
        PCValD = Val(PAry(0))
        PCValC = Val(PAry(1))
        RunSql = P_LblCrt.Tag
        CN = P_TTgt.Columns.Count - 1
        PCheck = ""
        If Val(PCValD) > 0 And LTrim(RTrim(RunSql)) <> "" Then
            PField = Val(PCValC) + 2
            I = 0
            H = Val(PCValD) + 2
            PFieldName = P_TTgt.Columns(H).Name
            If LTrim(RTrim(PFieldName)) <> "" Then
                For RN = 0 To P_STgt.Rows.Count - 1
                    If P_STgt.Rows(RN).Cells(0).Value = True Then
                        I = 5
                        Exit For
                    End If
                Next
                For RN = 0 To P_STgt.Rows.Count - 1
                    If I = 0 Or P_STgt.Rows(RN).Cells(0).Value = True Then
                        P_FieldData = P_STgt.Rows(RN).Cells(PField).Value
                        ' PCheck collects values as "v1#v2". PCText builds "Name = (v1) OR Name =
                        ' (v2)".
                        If PCheck = "" Then
                            PCheck = P_FieldData
                        Else
                            PCheck = PCheck & "#" & P_FieldData
                        End If
                        If PCText = "" Then
                            PCText = "" & PFieldName & " = (" & P_FieldData & ")"
                        Else
                            PCText = PCText & " OR " & PFieldName & " = (" & P_FieldData & ")"
                        End If
                    End If
                Next
                SumD = AS_Check_PCTextDataType_220411(PCText, PCheck)

                ' The target's column names, widths and alignments are saved before rebinding so
                ' they can be applied again.
                ReDim PAryVal(CN)
                ReDim PAryVal2(CN)
                ReDim PAryAli(CN)
                For ColNo As Integer = 0 To P_TTgt.Columns.Count - 1
                    PAryVal(ColNo) = P_TTgt.Columns(ColNo).Name
                    PAryVal2(ColNo) = P_TTgt.Columns(ColNo).Width
                    PAryAli(ColNo) = P_TTgt.Columns(ColNo).DefaultCellStyle.Alignment
                Next

                chkCol1 = New DataGridViewCheckBoxColumn
                With chkCol1
                    .HeaderText = " "
                    .Name = "Column1"
                    .FalseValue = 0
                    .TrueValue = 1
                    .Frozen = True
                    .ReadOnly = False
                    .DefaultCellStyle.Alignment =
                        DataGridViewContentAlignment.MiddleCenter
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                    .FlatStyle = FlatStyle.Standard
                    .CellTemplate = New DataGridViewCheckBoxCell
                    .CellTemplate.Style.BackColor = Color.Beige
                    .CellTemplate.Style.Alignment =
                    DataGridViewContentAlignment.MiddleCenter
                End With

                Trd1 = KE_as_TableDataListInDataTable(RunSql, Tcn1)

                Trd1.DefaultView.RowFilter = SumD
                Trd1 = Trd1.DefaultView.ToTable()

                ' The target is rebound only when the query returns rows. Otherwise it keeps its
                ' old contents.
                If Trd1.Rows.Count > 0 Then
                    P_TTgt.DataSource = Trd1
                    P_TTgt.ColumnHeadersHeight = 22

                    For ColNo As Integer = 0 To P_TTgt.Columns.Count - 1
                        P_TTgt.Columns(ColNo).ReadOnly = True
                    Next
                    P_TTgt.Columns.Insert(0, chkCol1)

                    ' Each list again gets a leading entry for the inserted checkbox column.
                    KbSetWidthInDataGrid(P_TTgt, "100," & JK_GetStrFromArr(PAryVal2))
                    JK_SetAlignmentInDataGrid(P_TTgt, "32 ," & JK_GetStrFromArr(PAryAli))
                    JK_SetHeaderColInDataGrid(P_TTgt, " ," & JK_GetStrFromArr(PAryVal))
                End If
            End If
        End If
        Tcn1.Close()
    End Function

    ''' <summary>
    ''' Joins the array with " , ". For example, {100, 80} gives "100 , 80".
    ''' </summary>
    Function JK_GetStrFromArr(arr As Object) As String
        Dim Result As String
        Dim I As Integer

        Result = ""
        For I = 0 To UBound(arr)
            If Result = "" Then
                Result = arr(I)
            Else
                Result = Result & " , " & arr(I)
            End If
        Next
        JK_GetStrFromArr = Result
    End Function

    ''' <summary>
    ''' P_FullyNumeric becomes True when any "#"-separated value is not numeric. In that case every
    ''' parenthesised value is quoted, so "Code = (A) OR Code = (7)" becomes "Code = ('A') OR Code =
    ''' ('7')".
    ''' </summary>
    Private Function AS_Check_PCTextDataType_220411(PCText As String, vToCheck As String) As String
        Dim Arr As String, ix1 As Integer, PAry() As String, P_FullyNumeric As Boolean
        PAry = Split(vToCheck, "#")
        P_FullyNumeric = False
        For ix1 = LBound(PAry) To UBound(PAry)
            If IsNumeric(PAry(ix1)) = False Then
                P_FullyNumeric = True
                Exit For
            End If
        Next

        If P_FullyNumeric Then
            Arr = Replace(PCText, "(", "('")
            Arr = Replace(Arr, ")", "')")
        Else
            Arr = PCText
        End If

        AS_Check_PCTextDataType_220411 = Arr
    End Function

#Region "Message_Triger"

    ''' <summary>
    ''' Enter moves to the next control by sending Tab.
    ''' </summary>
    Public Function KeyF(ByVal K As System.Windows.Forms.KeyPressEventArgs) As Integer
        On Error Resume Next
        If Asc(K.KeyChar) = 13 Then
            SendKeys.Send(vbTab)
        End If
    End Function

    ''' <summary>
    ''' Up arrow moves to the previous control by sending Shift+Tab.
    ''' </summary>
    Public Function Keyb(ByVal K As System.Windows.Forms.KeyEventArgs) As Integer

        On Error Resume Next

        If K.KeyCode = Keys.Up Then
            SendKeys.Send("+" & vbTab)
        End If

    End Function

#End Region

End Module
