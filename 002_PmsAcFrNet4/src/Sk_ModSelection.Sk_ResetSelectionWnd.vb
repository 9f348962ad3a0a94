Partial Module Sk_ModSelection
    ''' <summary>
    ''' Plain F2 filters the rows on the current column and returns the criteria. Alt+F2 (Shift 4)
    ''' reloads the full list and returns "".
    ''' </summary>
    Function Sk_ResetSelectionWnd(ByRef Shift As Object, ByRef KeyCode As Object, ByRef P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, Optional ByRef P_Lbl As System.Windows.Forms.Label = Nothing, Optional ByRef P_Type As Integer = 0, Optional ByRef P_MSQL As String = "") 'Ref Added
        ' A failing statement is skipped and the rest still runs, so a failed open or fetch can
        ' leave the grid cleared.
        On Error Resume Next
        Dim Sk_Rs As ADODB.Recordset
        Dim Sk_Rs1 As ADODB.Recordset
        Dim Sk_I, Sk_Count, Sk_OkFlag, Sk_RowNo As Object
        Dim Sk_Str, Sk_ColWidth(), Sk_ColAlign(), Sk_ColAlignFix, Sk_Crit, Sk_Col, Sk_SplVch, Sk_MSQL As Object
        Dim Sk_NewWidth(), Sk_NewAlign(), Sk_NewAlignFix As Object
        Dim Sk_Str1, Sk_Str2 As Object
        Dim Sk_NewStr As Object
        Dim Sk_RsFlag As Object
        If KeyCode = System.Windows.Forms.Keys.F2 Then
            Sk_Rs = New ADODB.Recordset
            Sk_OkFlag = 0
            Sk_Str = P_Tgt.Text
            Sk_Col = P_Tgt.Col
            Sk_Str2 = P_Tgt.Tag
            Sk_Count = P_Tgt.Cols - 1
            Sk_OkFlag = 0
            If Shift = 0 Then
                If LTrim(RTrim(CStr(Sk_Str2))) <> "" Then
                    Sk_Str1 = P_Tgt.DataField(0, Sk_Col)
                    Sk_Crit = Sk_GetSelectionCreteria(Sk_Str1, Sk_Str)
                    ' A blank or cleared search leaves the grid as it was.
                    If LTrim(RTrim(Sk_Crit)) <> "" Then
                        ReDim Sk_NewWidth(Sk_Count)
                        ReDim Sk_NewAlign(Sk_Count)
                        ReDim Sk_ColWidth(Sk_Count)
                        ReDim Sk_ColAlign(Sk_Count)
                        For Sk_I = 0 To P_Tgt.Cols - 1
                            ' Sk_NewWidth holds headings, Sk_NewAlign holds widths, Sk_ColWidth
                            ' holds alignment and Sk_ColAlign holds fixed-row alignment.
                            Sk_NewWidth(Sk_I) = P_Tgt.TextMatrix(0, Sk_I) 'Save Column Headings
                            Sk_NewAlign(Sk_I) = P_Tgt.ColWidth(Sk_I)
                            Sk_ColWidth(Sk_I) = P_Tgt.ColAlignment(Sk_I)
                            Sk_ColAlign(Sk_I) = P_Tgt.ColAlignmentFixed(Sk_I)
                            If P_Tgt.TextMatrix(0, Sk_I) = "" Then P_Tgt.ColWidth(Sk_I) = 0 'Hide Hidden Columns
                        Next
                        P_Tgt.Clear()
                        P_Tgt.Rows = 2
                        P_Tgt.FixedRows = 1
                        P_Tgt.FixedCols = 0
                        P_Tgt.Redraw = True

                        Sk_MSQL = Sk_Crit
                        Err.Clear()
                        Sk_Rs.Open(Sk_Str2, G_Con, ADODB.CursorTypeEnum.adOpenDynamic)
                        ' Each F2 reopens the unfiltered query kept in Tag and filters it on the
                        ' client, so successive searches replace each other rather than narrowing
                        ' further.
                        Sk_Rs.Filter = Sk_MSQL
                        ' Rows come back tab-separated with a carriage return after each row, the
                        ' same layout the grid's Clip property takes, so the whole result can be
                        ' pasted in one assignment.
                        Sk_RowNo = Sk_Rs.GetString(ADODB.StringFormatEnum.adClipString, , Chr(9), Chr(13))
                        Sk_OkFlag = Err.Number
                        'Check Record count 0
                        Sk_SplVch = Split(Sk_RowNo, Chr(13))
                        ' The carriage return after the last row leaves an empty final piece, so
                        ' UBound equals the row count. For example, three rows give four pieces
                        ' and UBound 3.
                        Sk_Count = UBound(Sk_SplVch)
                        If Sk_Count > 0 Then
                            P_Tgt.Visible = False
                            P_Tgt.Clear()
                            ' One extra row holds the fixed heading row above the data rows.
                            P_Tgt.Rows = Sk_Count + 1
                            P_Tgt.FixedRows = 1
                            P_Tgt.FixedCols = 0
                            P_Tgt.Row = 1
                            P_Tgt.Col = 0

                            ' The selection must cover every data cell, because Clip fills only
                            ' the selected range.
                            P_Tgt.RowSel = P_Tgt.Rows - 1
                            P_Tgt.ColSel = P_Tgt.Cols - 1
                            P_Tgt.Clip = Sk_RowNo

                            P_Tgt.Row = 1
                            P_Tgt.Col = 0

                            P_Tgt.CellBackColor = P_Tgt.BackColor
                            P_Tgt.Visible = True
                        End If
                        Sk_Rs.Close()
                        For Sk_I = 0 To P_Tgt.Cols - 1
                            P_Tgt.TextMatrix(0, Sk_I) = Sk_NewWidth(Sk_I)
                            P_Tgt.ColWidth(Sk_I) = Sk_NewAlign(Sk_I)
                            P_Tgt.ColAlignment(Sk_I) = Sk_ColWidth(Sk_I)
                            P_Tgt.ColAlignmentFixed(Sk_I) = Sk_ColAlign(Sk_I)
                            P_Tgt.ColData(Sk_I) = 0 'Unlock Cols
                        Next
                        ' The label keeps the query and the criteria joined by "[::]", so Alt+F2
                        ' can split off the query and reload the full list.
                        If P_Type = 1 And Val(Sk_OkFlag) = 0 Then P_Lbl.Text = Sk_Str2 & "[::]" & Sk_Crit
                        If Val(Sk_OkFlag) = 0 Then Sk_ResetSelectionWnd = Sk_Crit
                        P_Tgt.Tag = Sk_Str2
                        For Sk_I = 0 To P_Tgt.Cols - 1
                            P_Tgt.ColData(Sk_I) = 0 'Unlock Cols
                            If P_Tgt.TextMatrix(0, Sk_I) = "" Then P_Tgt.ColWidth(Sk_I) = 0 'Hide Hidden Columns
                        Next
                        P_Tgt.Col = Sk_Col
                        P_Tgt.Row = 1
                        ' OLE colour &HFF00 is green. It marks the current cell.
                        P_Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
                        P_Tgt.Focus()
                    Else
                    End If
                End If
            ElseIf Shift = 4 Then
                If P_Type = 1 AndAlso Not LTrim(RTrim(P_Lbl.Text)) = "" Then
                    Sk_NewStr = Split(P_Lbl.Text, "[::]")
                    Sk_Str2 = Sk_NewStr(0)
                    P_Lbl.Text = ""
                ElseIf LTrim(RTrim(P_MSQL)) <> "" Then
                    Sk_Str2 = P_MSQL
                    P_Lbl.Text = P_MSQL
                End If
                If LTrim(RTrim(CStr(Sk_Str2))) <> "" Then
                    If P_Tgt.ColData(13) = "120" Then Sk_OkFlag = 5
                    ReDim Sk_NewWidth(Sk_Count)
                    ReDim Sk_NewAlign(Sk_Count)
                    ReDim Sk_ColWidth(Sk_Count)
                    ReDim Sk_ColAlign(Sk_Count)
                    For Sk_I = 0 To P_Tgt.Cols - 1
                        Sk_NewWidth(Sk_I) = P_Tgt.TextMatrix(0, Sk_I) 'Save Column Headings
                        Sk_NewAlign(Sk_I) = P_Tgt.ColWidth(Sk_I)
                        Sk_ColWidth(Sk_I) = P_Tgt.ColAlignment(Sk_I)
                        Sk_ColAlign(Sk_I) = P_Tgt.ColAlignmentFixed(Sk_I)
                    Next
                    P_Tgt.Clear()
                    P_Tgt.Rows = 2
                    P_Tgt.FixedRows = 1
                    P_Tgt.FixedCols = 0
                    Sk_Rs.Open(Sk_Str2, G_Con, ADODB.CursorTypeEnum.adOpenDynamic)
                    If Sk_Rs.EOF = False Then
                        ' Binding a recordset puts field names in the heading row, so the saved
                        ' headings, widths and alignment are written back afterwards. An empty
                        ' result leaves one blank data row.
                        P_Tgt.Recordset = Sk_Rs
                        Sk_RsFlag = 5
                    End If
                    For Sk_I = 0 To P_Tgt.Cols - 1
                        P_Tgt.TextMatrix(0, Sk_I) = Sk_NewWidth(Sk_I)
                        P_Tgt.ColWidth(Sk_I) = Sk_NewAlign(Sk_I)
                        P_Tgt.ColAlignment(Sk_I) = Sk_ColWidth(Sk_I)
                        P_Tgt.ColAlignmentFixed(Sk_I) = Sk_ColAlign(Sk_I)
                        P_Tgt.ColData(Sk_I) = 0 'Unlock Cols
                    Next
                    Sk_ResetSelectionWnd = ""
                    For Sk_I = 0 To P_Tgt.Cols - 1
                        P_Tgt.ColData(Sk_I) = 0 'Unlock Cols
                    Next
                    If Val(Sk_OkFlag) > 0 Then
                        P_Tgt.ColData(13) = 120
                        P_Tgt.ColWidth(13) = 1500
                    End If
                    P_Tgt.Tag = Sk_Str2
                    P_Tgt.Col = Sk_Col
                    P_Tgt.Row = 1
                    P_Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
                    P_Tgt.Focus()
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Reloads the full query saved in Tag and keeps headings, widths and alignment.
    ''' </summary>
    Function Sk_SelWndMasterCreation(ByRef P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid)
        On Error Resume Next
        Dim Sk_Rs As ADODB.Recordset
        Dim Sk_I, Sk_Count As Object
        Dim Sk_ColWidth(), Sk_ColAlign(), Sk_ColAlignFix, Sk_Crit, Sk_Col As Object
        Dim Sk_NewWidth(), Sk_NewAlign(), Sk_NewAlignFix As Object
        Dim Sk_Str1 As Object
        Dim Sk_Frmcreteria As Object
        Sk_Str1 = P_Tgt.Tag
        Sk_Col = P_Tgt.Col
        If LTrim(RTrim(CStr(Sk_Str1))) <> "" Then
            Sk_Frmcreteria.ShowDialog()
            Sk_Count = P_Tgt.Cols - 1
            ReDim Sk_NewWidth(Sk_Count)
            ReDim Sk_NewAlign(Sk_Count)
            ReDim Sk_ColWidth(Sk_Count)
            ReDim Sk_ColAlign(Sk_Count)
            For Sk_I = 0 To P_Tgt.Cols - 1
                Sk_NewWidth(Sk_I) = P_Tgt.TextMatrix(0, Sk_I) 'Save Column Headings
                Sk_NewAlign(Sk_I) = P_Tgt.ColWidth(Sk_I)
                Sk_ColWidth(Sk_I) = P_Tgt.ColAlignment(Sk_I)
                Sk_ColAlign(Sk_I) = P_Tgt.ColAlignmentFixed(Sk_I)
            Next
            P_Tgt.Clear()
            P_Tgt.Rows = 2
            P_Tgt.FixedRows = 1
            P_Tgt.FixedCols = 0
            Sk_Rs = New ADODB.Recordset
            Sk_Rs.Open(Sk_Str1, G_Con, ADODB.CursorTypeEnum.adOpenDynamic)
            If Sk_Rs.EOF = False Then
                P_Tgt.Recordset = Sk_Rs
            End If
            For Sk_I = 0 To P_Tgt.Cols - 1
                P_Tgt.TextMatrix(0, Sk_I) = Sk_NewWidth(Sk_I)
                P_Tgt.ColWidth(Sk_I) = Sk_NewAlign(Sk_I)
                P_Tgt.ColAlignment(Sk_I) = Sk_ColWidth(Sk_I)
                P_Tgt.ColAlignmentFixed(Sk_I) = Sk_ColAlign(Sk_I)
            Next
            P_Tgt.Col = Sk_Col
            P_Tgt.Row = 1
            P_Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
            P_Tgt.Focus()
        End If
    End Function
    Function Sk_GetSelectionCreteria(ByRef P_Fd, ByRef P_CellText)
        ' A new form is made on each call, so the text box starts from the current cell text.
        P_ModVoucher.Sk_Frmcreteria = New Sk_FrmcreteriaJK
        On Error Resume Next
        Dim Sk_Crit As Object
        Dim Sk_Creatition As Object
        Dim Sk_Demo As Object
        Dim Sk_I As Object
        Dim Sk_Sp As Object
        Dim Sk_Str As Object
        P_ModVoucher.Sk_Frmcreteria.Text1.Text = P_CellText
        P_ModVoucher.Sk_Frmcreteria.ShowDialog()
        Sk_Str = LTrim(RTrim(P_ModVoucher.Sk_Frmcreteria.Text1.Text))
        P_ModVoucher.Sk_Frmcreteria.Close()
        P_ModVoucher.Sk_Frmcreteria.Dispose()
        If LTrim(RTrim(CStr(Sk_Str))) <> "" Then
            Sk_Sp = Split(Sk_Str, ":")
            For Sk_I = LBound(Sk_Sp) To UBound(Sk_Sp)
                Sk_Crit = Sk_Sp(Sk_I)
                ' Doubling quotes keeps a quote typed by the user inside the SQL string literal.
                Sk_Crit = Replace(CStr(Sk_Crit), "'", "''")
                ' Each colon-separated term matches either the whole value or a prefix, and all
                ' terms are joined with Or. For field Name and input "ab:c" this gives Name Like
                ' 'ab' Or Name Like 'ab%' or Name Like 'c' Or Name Like 'c%'.
                Sk_Demo = P_Fd & " Like '" & Sk_Crit & "' Or " & P_Fd & " Like '" & Sk_Crit & "%'"
                If Sk_Creatition = "" Then
                    Sk_Creatition = Sk_Demo
                Else
                    Sk_Creatition = Sk_Creatition & " or " & Sk_Demo
                End If
            Next
            Sk_GetSelectionCreteria = Sk_Creatition
        Else
            Sk_GetSelectionCreteria = ""
        End If
        Sk_GetSelectionCreteria = Sk_GetSelectionCreteria
    End Function
End Module
