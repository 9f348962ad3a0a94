Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module Sk_ModSelection

    Function Sk_UserListWindow(ByRef P_Nbox As System.Windows.Forms.TextBox, ByRef P_Fld As Object, ByRef P_Tbl As Object, ByRef P_Con As ADODB.Connection, Optional ByRef KeyCode As Short = 0)
        ' =========================================================================================================================
        '    NAME: Sk_UserListWindow
        '    Description: Get Selection ListWindow
        '       
        '    Key Tag 20 : Callup ListWindow
        ' =========================================================================================================================
        On Error Resume Next
        Dim accDAO As New ADODB.Recordset
        Dim Rsfl, Con_txt, xslist
        Dim X, Y, Trow
        Dim RTemp, stword, H_midw, Mwidth
        Dim Sh, Sw, Sx, Sy, lx, Llen, nrow

        Rsfl = 0
        Dim name As System.IntPtr
        Dim rec As RECT, recP As RECT

        ' Tag "20" marks the list as open. Without it, this call only decides whether to open the
        ' list; with it, the key is routed to the open list.
        If P_Nbox.Tag <> "20" Then

            If LTrim(RTrim(P_Nbox.Text)) <> "" Then
                ' A trimmed exact match means the name is already complete, so no list is shown.
                accDAO.Open("Select * From " & P_Tbl & " Where Ltrim(Rtrim(" & P_Fld & ")) = '" _
                            & Replace(LTrim(RTrim(P_Nbox.Text)), "'", "''") & "'", P_Con, 3, -1)
                Rsfl = accDAO.RecordCount
                accDAO.Close()

                If Rsfl = 0 Then
                    ' The trailing % turns the typed text into a prefix match for LIKE; single
                    ' quotes are doubled.
                    stword = Replace(P_Nbox.Text, "'", "''") & "%"
                    accDAO.Open("Select Count(" & P_Fld & ") As Nfl From " & P_Tbl & " Where Ltrim(Rtrim(Username)) Like '" & stword & "' " & _
                                "And Autocomplete = True", P_Con, 2, -1)
                    If accDAO.Fields("Nfl").Value <> "" Then
                        nrow = accDAO.Fields("Nfl").Value
                    Else
                        nrow = 0
                    End If
                    accDAO.Close()
                    If Val(nrow) > 0 Then
                        xslist.MSHFlexGrid1.Rows = 1
                        H_midw = xslist.MSHFlexGrid1.RowHeight(0)
                        ' More than four matches fix the height at 1550 twips and the grid
                        ' scrolls. Fewer grow with the rows, e.g. row height 240 and 3 rows give
                        ' 240*3+100 = 820.
                        If Val(nrow) > 4 Then
                            Mwidth = 1550
                        Else
                            Mwidth = Val(H_midw) * Val(nrow) + 100
                        End If
                        accDAO.Open("Select " & P_Fld & " As Pn From " & P_Tbl & " Where Ltrim(Rtrim(Username)) Like '" & stword & "' " & _
                            "And Autocomplete = True Order By " & P_Fld & "", P_Con, 2, -1)
                        If Not accDAO.EOF Then
                            xslist.MSHFlexGrid1.Recordset = accDAO
                        End If
                        accDAO.Close()
                        name = P_Nbox.Handle
                        GetWindowRect(name.ToInt32(), rec)
                        name = P_Nbox.FindForm.Handle
                        GetWindowRect(name.ToInt32(), recP)

                        ' The position is taken relative to the form's window rectangle, because
                        ' the list becomes a child of the form.
                        Y = rec.bottom - recP.Top - 20
                        X = rec.Left_Renamed - recP.Left_Renamed - 5
                        Sh = VB6.PixelsToTwipsX(P_Nbox.Width) / VB6.TwipsPerPixelX
                        ' SetWindowPos takes pixels, so the twip height Mwidth is divided by
                        ' TwipsPerPixelX.
                        Sw = (Val(Mwidth)) / VB6.TwipsPerPixelX
                        lx = X * VB6.TwipsPerPixelX
                        Llen = VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) - 3100
                        Sx = Y * VB6.TwipsPerPixelX
                        Sy = VB6.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) - 2950
                        ' Near the right screen edge, the list is shifted left by the box width.
                        If Val(lx) > Val(Llen) Then
                            X = (Val(lx) - VB6.PixelsToTwipsX(P_Nbox.Width)) / VB6.TwipsPerPixelX
                        End If
                        ' Near the bottom screen edge, the list is moved up by its own height.
                        If Val(Sx) > Val(Sy) Then
                            Y = (Val(Sx) - Val(Mwidth)) / VB6.TwipsPerPixelX
                        End If

                        xslist.MSHFlexGrid1.ColWidth(0) = 2950
                        xslist.MSHFlexGrid1.ColAlignment(0) = 1
                        ' As a child window the list moves with the form. SWP_NOACTIVATE keeps
                        ' keyboard focus in the text box.
                        SetWindowLong(xslist.hwnd, GWL_STYLE, WS_CHILD)
                        SetParent(xslist.hwnd, P_Nbox.FindForm.Handle.ToInt32())
                        SetWindowPos(xslist.hwnd, 0, X, Y, Sh, Sw, SWP_NOACTIVATE)

                        SK_ResetMlisttext(xslist.MSHFlexGrid1, (P_Nbox.Text))
                        xslist.Label1.text = P_Nbox.Name
                        xslist.Show()
                        ' Focus and caret return to the end of the text, so typing continues.
                        P_Nbox.Focus()
                        P_Nbox.Tag = "20"
                        Trow = Len(P_Nbox.Text)
                        P_Nbox.SelectionStart = Trow + 1

                    End If
                End If
            End If
            Sk_UserListWindow = KeyCode
            Exit Function
        End If

        ' Enter and Space copy the highlighted row into the box. Clearing Tag makes the next call
        ' take the opening branch again.
        If KeyCode = 13 Then
            xslist.Timer1.Enabled = False
            Trow = xslist.MSHFlexGrid1.Row
            P_Nbox.Tag = ""
            Con_txt = xslist.MSHFlexGrid1.TextMatrix(Trow, 0)
            xslist.close()
            P_Nbox.Text = Con_txt
            Trow = Len(P_Nbox.Text)
            P_Nbox.SelectionStart = Trow + 1
        ElseIf KeyCode = 32 Then
            xslist.Timer1.Enabled = False
            Trow = xslist.MSHFlexGrid1.Row
            P_Nbox.Tag = ""
            Con_txt = xslist.MSHFlexGrid1.TextMatrix(Trow, 0)
            xslist.close()
            P_Nbox.Text = Con_txt
            Trow = Len(P_Nbox.Text)
            P_Nbox.SelectionStart = Trow + 1
        ElseIf KeyCode = 27 Then
            xslist.Timer1.Enabled = False
            P_Nbox.Tag = ""
            xslist.close()
            Trow = Len(P_Nbox.Text)
            P_Nbox.SelectionStart = Trow + 1
        ElseIf KeyCode = 40 Then
            xslist.Timer1.Enabled = False
            RTemp = xslist.MSHFlexGrid1.Row
            If RTemp < (xslist.MSHFlexGrid1.Rows - 1) Then
                xslist.MSHFlexGrid1.CellBackColor = &H80000005
                xslist.MSHFlexGrid1.Row = RTemp + 1
                xslist.MSHFlexGrid1.CellBackColor = &HFF00
            End If
            If xslist.MSHFlexGrid1.RowIsVisible(xslist.MSHFlexGrid1.Row) = False Then
                xslist.MSHFlexGrid1.TopRow = xslist.MSHFlexGrid1.TopRow + 1
            End If
            Trow = Len(P_Nbox.Text)
            P_Nbox.SelectionStart = Trow + 1
            xslist.Timer1.Enabled = True
        ElseIf KeyCode = 38 Then
            xslist.Timer1.Enabled = False
            RTemp = xslist.MSHFlexGrid1.Row
            If RTemp > 0 Then
                xslist.MSHFlexGrid1.CellBackColor = &H80000005
                xslist.MSHFlexGrid1.Row = RTemp - 1
                xslist.MSHFlexGrid1.CellBackColor = &HFF00
                If xslist.MSHFlexGrid1.RowIsVisible(xslist.MSHFlexGrid1.Row) = False Then
                    xslist.MSHFlexGrid1.TopRow = xslist.MSHFlexGrid1.TopRow - 1
                End If
            End If
            Trow = Len(P_Nbox.Text)
            P_Nbox.SelectionStart = Trow + 1
            xslist.Timer1.Enabled = True
        Else
            xslist.Timer1.Enabled = False
            SK_ResetMlisttext(xslist.MSHFlexGrid1, (P_Nbox.Text))
            accDAO.Open("Select * From " & P_Tbl & " Where " & P_Fld & " = '" & Replace(P_Nbox.Text, "'", "''") & "'", P_Con, 3, -1)
            Rsfl = accDAO.RecordCount
            accDAO.Close()
            xslist.Timer1.Enabled = True
            If Rsfl > 0 Then
                xslist.close()
                P_Nbox.Tag = ""
            End If
            If LTrim(RTrim(P_Nbox.Text)) = "" Then
                xslist.close()
                P_Nbox.Tag = ""
            End If
            Sk_UserListWindow = KeyCode

        End If
    End Function
End Module
