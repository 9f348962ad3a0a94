Partial Module Sk_ModSelection

    Public Function SK_MultiSelection(ByRef P_Frm As Object, ByRef KeyCode As Object, ByRef P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid)
        ' Any failing step is skipped silently and the rest still run, so a form lacking Image1,
        ' Image2 or Text1 gives a partial update, not an error.
        On Error Resume Next

        Dim tmpRow, tmpCol

        tmpRow = P_Tgt.Row
        tmpCol = P_Tgt.Col

        Select Case KeyCode
            Case Keys.Space
                ' Column 1 holds each row's tick flag (0 or 1); column 0 shows its picture and
                ' colour.
                If P_Tgt.TextMatrix(tmpRow, 1) = 0 Then
                    P_Tgt.Col = 0
                    P_Tgt.CellPicture = P_Frm.Image2.Picture
                    P_Tgt.CellBackColor = Color.Red
                    P_Tgt.TextMatrix(tmpRow, 1) = 1
                Else
                    P_Tgt.Col = 0
                    P_Tgt.CellPicture = P_Frm.Image1.Picture
                    P_Tgt.CellBackColor = P_Tgt.BackColorFixed
                    P_Tgt.TextMatrix(tmpRow, 1) = 0
                End If
                P_Frm.Text1.SetFocus()
            Case Keys.F3
                tmpRow = P_Tgt.Row
                tmpCol = P_Tgt.Col

                If P_Tgt.ColData(0) = 0 Then
                    ' Repeat fill makes the picture, colour and text below apply to every cell
                    ' from Row/Col to RowSel/ColSel; it is set back to single fill afterwards.
                    P_Tgt.FillStyle = MSHierarchicalFlexGridLib.FillStyleSettings.flexFillRepeat
                    P_Tgt.Row = 1
                    P_Tgt.Col = 0
                    P_Tgt.RowSel = P_Tgt.Rows - 1
                    P_Tgt.ColSel = 0
                    P_Tgt.CellPicture = P_Frm.Image2.Picture
                    P_Tgt.CellPictureAlignment = 4
                    P_Tgt.CellBackColor = Color.Red
                    P_Tgt.Row = 1
                    P_Tgt.Col = 1
                    P_Tgt.RowSel = P_Tgt.Rows - 1
                    P_Tgt.ColSel = 1
                    P_Tgt.Text = 1
                    P_Tgt.Row = 1
                    P_Tgt.Col = 2
                    P_Tgt.FillStyle = MSHierarchicalFlexGridLib.FillStyleSettings.flexFillSingle
                    ' ColData(0) records the last F3 state; Space does not change it, so F3 flips
                    ' on this flag, not on the rows' flags.
                    P_Tgt.ColData(0) = 1
                Else
                    P_Tgt.FillStyle = MSHierarchicalFlexGridLib.FillStyleSettings.flexFillRepeat
                    P_Tgt.Row = 1
                    P_Tgt.Col = 0
                    P_Tgt.RowSel = P_Tgt.Rows - 1
                    P_Tgt.ColSel = 0
                    P_Tgt.CellPicture = P_Frm.Image1.Picture
                    P_Tgt.CellPictureAlignment = 4
                    P_Tgt.CellBackColor = P_Tgt.BackColorFixed
                    P_Tgt.Row = 1
                    P_Tgt.Col = 1
                    P_Tgt.RowSel = P_Tgt.Rows - 1
                    P_Tgt.ColSel = 1
                    P_Tgt.Text = 0
                    P_Tgt.Row = 1
                    P_Tgt.Col = 2
                    P_Tgt.FillStyle = MSHierarchicalFlexGridLib.FillStyleSettings.flexFillSingle
                    P_Tgt.ColData(0) = 0
                End If
                P_Frm.Text1.SetFocus()
        End Select

        P_Tgt.Row = tmpRow
        P_Tgt.Col = tmpCol

        P_Tgt.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
        P_Tgt.Focus()

    End Function

    ''' <summary>
    ''' Joins trimmed column P_Col values of ticked rows, skipping header row 0: ticked "A " and "
    ''' B" give "A,B"; none ticked gives "".
    ''' </summary>
    Public Function Sk_MultiColSelStr(ByRef P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByRef P_Col As Object)
        On Error Resume Next

        Dim I
        Dim tmp As Object = ""

        For I = 1 To P_Tgt.Rows - 1
            If P_Tgt.TextMatrix(I, 1) = 1 Then
                If tmp = "" Then
                    tmp = LTrim(RTrim(P_Tgt.TextMatrix(I, P_Col)))
                Else
                    tmp = tmp & "," & LTrim(RTrim(P_Tgt.TextMatrix(I, P_Col)))
                End If
            End If
        Next I
        Return tmp

    End Function

End Module
