Partial Module Sk_ModSelection

    '~~> Reset RecordSet Grid Skipping From Editing Text
    Public Function SK_ResetProdSelGridtext(ByRef P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByRef P_Lbl As System.Windows.Forms.Label, ByRef P_Chk As System.Windows.Forms.CheckBox)
        '-----------------------------------------------------------------------------------------------
        ' Cast Windows.Forms.CheckState. Otherwise catches VB6
        '-----------------------------------------------------------------------------------------------
        On Error Resume Next
        ' On Error Resume Next is on, so any failing grid call is skipped and the search continues
        ' with whatever state remains.
        Dim vLen_t1, vLen_n1, vRefText_n1, vRefText_t1, vAppr, vCnt As Object
        Dim vLen_t2, vRefText_n2, vRefText_t2, vMatch_n2 As Object
        Dim vMatch_n1, vMatch_t1, vfound As Object
        vMatch_t1 = P_Lbl.Text
        '-----------------------------------------------------------------------------------------------
        If LTrim(RTrim(vMatch_t1)) <> "" Then
            '-----------------------------------------------------------------------------------------------
            ' 20161102
            ' Added Shifting back after a show then settlements re-query
            '-----------------------------------------------------------------------------------------------
            P_Tgt.CellBackColor = ColorTranslator.FromOle(&H80000005)
            '-----------------------------------------------------------------------------------------------
            vfound = 0
            vAppr = 0
            ' Re-sorting before each search keeps matching rows next to each other, so the first
            ' match found is the lowest in ascending order.
            P_Tgt.Sort = MSHierarchicalFlexGridLib.SortSettings.flexSortGenericAscending
            P_Tgt.Refresh()
            '~~~~Count The_Form
            vCnt = P_Tgt.Rows
            '-----------------------------------------------------------------------------------------------
            ' get current column
            '-----------------------------------------------------------------------------------------------
            Dim _Col As Object
            _Col = P_Tgt.Col
            '-----------------------------------------------------------------------------------------------
            For vRefText_n1 = 1 To vCnt - 1
                vLen_t1 = Len(Trim(vMatch_t1))
                vRefText_t1 = P_Tgt.get_TextMatrix(vRefText_n1, _Col)

                vMatch_n1 = LTrim(RTrim(vMatch_t1))


                ' This is a case-insensitive prefix match on the trimmed search text. For example,
                ' "ab" matches "Abacus" because Left gives "Ab" and both sides are uppercased.
                Dim _b As Object = Left(vRefText_t1, vLen_t1)

                If UCase(vMatch_n1) = UCase(_b) Then
                    '~~~~Resize Scroll to the First Row Found
                    P_Tgt.TopRow = vRefText_n1
                    P_Tgt.Row = vRefText_n1
                    P_Tgt.Col = _Col
                    '~~~~Highlight The First Found
                    P_Tgt.CellBackColor = ColorTranslator.FromOle(&HFF00)
                    '~~~~
                    vfound = 5
                    '---------------------------------------------------------------------------------------
                    For vRefText_n2 = vRefText_n1 + 1 To vCnt - 1
                        vLen_t2 = Len(Trim(vMatch_t1))
                        vRefText_t2 = P_Tgt.get_TextMatrix(vRefText_n2, _Col)
                        vMatch_n2 = LTrim(RTrim(vMatch_t1))
                        Dim _c As Object = Left(vRefText_t2, vLen_t2)
                        If UCase(vMatch_n2) = UCase(_c) Then
                            ' A second matching row means the match is not unique, so the
                            ' selection is left unchecked.
                            vAppr = 5
                            Exit For
                        End If
                    Next
                    '---------------------------------------------------------------------------------------

                    If Val(vAppr) = 0 Then
                        '~~~~ Show that it's Already Selected
                        P_Chk.CheckState = System.Windows.Forms.CheckState.Checked
                        ' For a unique match, the label takes the full cell text, so the search
                        ' shows the chosen product.
                        P_Lbl.Text = P_Tgt.get_TextMatrix(vRefText_n1, _Col)
                        ' Both branches stop at the first match, so only one row is ever
                        ' highlighted.
                        Exit For
                    Else
                        Exit For
                    End If
                End If
            Next vRefText_n1
            '---------------------------------------------------------------------------------------
            If Val(vfound) = 0 Then
                vMatch_n1 = Len(Trim(P_Lbl.Text))
                If vMatch_n1 > 0 Then
                    vLen_n1 = vMatch_n1 - 1
                    ' A keystroke with no match is dropped. For example, "PENX" becomes "PEN" and
                    ' is uppercased.
                    P_Lbl.Text = Left(Trim(P_Lbl.Text), vLen_n1)
                    P_Lbl.Text = UCase(P_Lbl.Text)
                End If
                ' The current cell is re-highlighted so a failed keystroke leaves the previous
                ' position visible.
                P_Tgt.CellBackColor = ColorTranslator.FromOle(&HFF00)
            End If
            '-----------------------------------------------------------------------------------------------
        Else
            '~~~~Highlight The First 
            P_Tgt.CellBackColor = ColorTranslator.FromOle(&H80000005)
            ' Sort is set to none and then back to ascending, so an empty search re-applies the
            ' sort before returning to the first data row.
            P_Tgt.Sort = MSHierarchicalFlexGridLib.SortSettings.flexSortNone
            P_Tgt.Refresh()
            P_Tgt.Sort = MSHierarchicalFlexGridLib.SortSettings.flexSortGenericAscending
            P_Tgt.Refresh()
            P_Tgt.TopRow = 1
            P_Tgt.Row = 1
            P_Tgt.CellBackColor = ColorTranslator.FromOle(&HFF00)
        End If
    End Function

    '~~> Reset RecordSet Grid Not Skipping From Editing Text
    Public Function SK_ResetProdSelGridtext_1(ByRef P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByRef P_Lbl As System.Windows.Forms.Label, ByRef P_Chk As System.Windows.Forms.CheckBox)
        On Error Resume Next
        Dim vLen_t1, vLen_n1, vLen_t2, vRefText_n1, vRefText_t1, vCnt As Object
        Dim vRefText_t2, vMatch_n1, vMatch_n2, vMatch_t1, vfound As Object
        Dim _Col, _b, _c As Object
        vMatch_t1 = P_Lbl.Text
        If LTrim(RTrim(vMatch_t1)) <> "" Then
            P_Tgt.CellBackColor = ColorTranslator.FromOle(&H80000005)
            vfound = 0
            P_Tgt.Sort = MSHierarchicalFlexGridLib.SortSettings.flexSortGenericAscending
            P_Tgt.Refresh()
            '~~~~Count The_Form
            vCnt = P_Tgt.Rows
            _Col = P_Tgt.Col
            For vRefText_n1 = 1 To vCnt - 1
                vLen_t1 = Len(Trim(vMatch_t1))
                vRefText_t1 = P_Tgt.get_TextMatrix(vRefText_n1, _Col)
                vMatch_n1 = LTrim(RTrim(vMatch_t1))
                _b = Left(vRefText_t1, vLen_t1)
                ' Only the next row is checked for a second match. This relies on the ascending
                ' sort putting equal prefixes side by side.
                If vRefText_n1 < (P_Tgt.Rows - 1) Then
                    vLen_t2 = Len(Trim(vMatch_t1))
                    vRefText_t2 = P_Tgt.get_TextMatrix((vRefText_n1 + 1), _Col)
                    vMatch_n2 = LTrim(RTrim(vMatch_t1))
                    _c = Left(vRefText_t2, vLen_t2)
                Else
                    vMatch_n2 = Nothing
                    ' On the last row there is no next row. UCase(Nothing) gives "" and never
                    ' equals "A", so a match here always counts as unique.
                    _c = "A"
                End If
                If UCase(vMatch_n1) = UCase(_b) Then
                    '~~~~Resize Scroll to the First Row Found
                    P_Tgt.TopRow = vRefText_n1
                    P_Tgt.Row = vRefText_n1
                    P_Tgt.Col = _Col
                    '~~~~Highlight The First Found
                    P_Tgt.CellBackColor = ColorTranslator.FromOle(&HFF00)
                    '~~~~
                    vfound = 5
                    ' The match is unique when the following row does not share the prefix.
                    If UCase(vMatch_n2) <> UCase(_c) Then
                        '~~~~ Show that it's Already Selected
                        P_Chk.CheckState = System.Windows.Forms.CheckState.Checked
                        P_Lbl.Text = P_Tgt.get_TextMatrix(vRefText_n1, _Col)
                        Exit For
                    Else
                        Exit For
                    End If
                End If
            Next vRefText_n1
            If Val(vfound) = 0 Then
                vMatch_n1 = Len(Trim(P_Lbl.Text))
                If vMatch_n1 > 0 Then
                    vLen_n1 = vMatch_n1 - 1
                    P_Lbl.Text = Left(Trim(P_Lbl.Text), vLen_n1)
                    P_Lbl.Text = UCase(P_Lbl.Text)
                End If
                P_Tgt.CellBackColor = ColorTranslator.FromOle(&HFF00)
            End If
        Else
            '~~~~Highlight The First 
            P_Tgt.CellBackColor = ColorTranslator.FromOle(&H80000005)
            P_Tgt.Sort = MSHierarchicalFlexGridLib.SortSettings.flexSortNone
            P_Tgt.Refresh()
            P_Tgt.Sort = MSHierarchicalFlexGridLib.SortSettings.flexSortGenericAscending
            P_Tgt.Refresh()
            P_Tgt.TopRow = 1
            P_Tgt.Row = 1
            P_Tgt.CellBackColor = ColorTranslator.FromOle(&HFF00)
        End If
    End Function

End Module
