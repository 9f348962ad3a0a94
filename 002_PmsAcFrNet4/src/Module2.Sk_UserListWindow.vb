Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Office.Interop
Partial Module Module2
	
	Public Function Sk_UserListWindow(ByRef P_Nbox As System.Windows.Forms.TextBox, ByRef P_Fld As Object, ByRef P_Tbl As Object, ByRef P_Con As ADODB.Connection, Optional ByRef KeyCode As Short = 0) As Object
        On Error Resume Next
        Dim Fo As Object
        Dim Tp As Object
        Dim Lf As Object
        Dim W As Object
        Dim Ht As Object
        Dim RRc As Object
        Dim RTa As Object
        Dim W1 As Object
        Dim bts As RECT
        Dim frm As RECT
        Dim R1 As Object
        Dim R2 As Object
        Dim L1 As Object
        Dim L2 As Object
        Dim P_Rs As New ADODB.Recordset
        Dim W_Add As Object
        Dim Res As Object
        Dim W_Username As Object
        Dim W_Lrw As Object
        Dim W_Nfl As Object
        ' A Tag of "20" marks the list as open. Without it, look up matches and open the list;
        ' with it, treat KeyCode as a key pressed inside the open list.
        If P_Nbox.Tag <> "20" Then
            If LTrim(RTrim(P_Nbox.Text)) <> "" Then
                ' An exact (trimmed) match already in the table means the text is complete, so no
                ' list is opened.
                P_Rs.Open("Select * From " & P_Tbl & " Where Ltrim(Rtrim(" & P_Fld & ")) = '" & LTrim(RTrim(Replace(P_Nbox.Text, "'", "''"))) & "'", P_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                W_Nfl = P_Rs.RecordCount
                P_Rs.Close()
                If W_Nfl = 0 Then
                    ' Prefix pattern for Like. Quotes are doubled; the text is not trimmed here,
                    ' unlike the exact-match check.
                    W_Username = Replace(P_Nbox.Text, "'", "''") & "%"
                    P_Rs.Open("Select Count(" & P_Fld & ") As Nfl From " & P_Tbl & " Where Ltrim(Rtrim(Username)) Like '" & W_Username & "' And Autocomplete = True", P_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockUnspecified)
                    If P_Rs.Fields("Nfl").Value <> "" Then
                        W_Nfl = P_Rs.Fields("Nfl").Value
                    Else
                        W_Nfl = 0
                    End If
                    P_Rs.Close()
                    If Val(W_Nfl) > 0 Then
                        Fo.MSHFlexGrid1.Rows = 1
                        W_Lrw = Fo.MSHFlexGrid1.RowHeight(0)
                        ' Up to four matches size the list to fit, e.g. row height 240 and 3
                        ' matches give 240*3+100 = 820 twips. More than four are capped at 1550
                        ' and scroll.
                        If Val(W_Nfl) > 4 Then
                            W1 = 1550
                        Else
                            W1 = Val(W_Lrw) * Val(W_Nfl) + 100
                        End If
                        P_Rs.Open("Select " & P_Fld & " As Pn From " & P_Tbl & " Where Ltrim(Rtrim(Username)) Like '" & W_Username & "' And Autocomplete = True Order By " & P_Fld & "", P_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockUnspecified)
                        If P_Rs.EOF = False Then Fo.MSHFlexGrid1.Recordset = P_Rs
                        P_Rs.Close()
                        GetWindowRect(P_Nbox.Handle.ToInt32, bts)
                        GetWindowRect(P_Nbox.FindForm.Handle.ToInt32, frm)
                        ' Box bottom relative to the form's window, so the list sits just below
                        ' the box.
                        Tp = bts.bottom - frm.Top - 20
                        Lf = bts.Left_Renamed - frm.Left_Renamed - 5
                        W = VB6.PixelsToTwipsX(P_Nbox.Width) / VB6.TwipsPerPixelX
                        Ht = Val(W1) / VB6.TwipsPerPixelX
                        R1 = Lf * VB6.TwipsPerPixelX
                        R2 = VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - 3100
                        L1 = Tp * VB6.TwipsPerPixelX
                        L2 = VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - 2950
                        ' Too near the right edge of the primary screen: shift left by the box
                        ' width.
                        If Val(R1) > Val(R2) Then
                            Lf = (Val(R1) - VB6.PixelsToTwipsX(P_Nbox.Width)) / VB6.TwipsPerPixelX
                        End If
                        ' Too near the bottom: place the list above by its own height.
                        If Val(L1) > Val(L2) Then
                            Tp = (Val(L1) - Val(W1)) / VB6.TwipsPerPixelX
                        End If
                        Fo.MSHFlexGrid1.ColWidth(0) = 2950
                        Fo.MSHFlexGrid1.ColAlignment(0) = 1
                        ' WS_CHILD, so the list becomes a child of the form and moves with it.
                        SetWindowLong(Fo.hwnd, GWL_STYLE, &H40000000)
                        SetParent(Fo.hwnd, P_Nbox.FindForm.Handle.ToInt32)
                        SetWindowPos(Fo.hwnd, 0, Lf, Tp, W, Ht, &H20)
                        SK_ResetMlisttext(Fo.MSHFlexGrid1, P_Nbox.Text)

                        Fo.Label1.text = P_Nbox.Name
                        Fo.Show()
                        ' Focus goes back to the box so typing continues while the list is shown.
                        P_Nbox.Focus()
                        P_Nbox.Tag = "20"
                        W_Add = Len(P_Nbox.Text)
                        P_Nbox.SelectionStart = W_Add + 1
                    End If
                End If
            End If
            Sk_UserListWindow = KeyCode
            Exit Function
        End If
        ' Enter (13) and Space (32) copy the highlighted row. The Tag is cleared so the next key
        ' starts a new lookup.
        If KeyCode = 13 Then
            Fo.Timer1.Enabled = False
            RRc = Fo.MSHFlexGrid1.Row
            P_Nbox.Tag = ""
            RTa = Fo.MSHFlexGrid1.TextMatrix(RRc, 0)
            Fo.close()
            P_Nbox.Text = RTa
            W_Add = Len(P_Nbox.Text)
            P_Nbox.SelectionStart = W_Add + 1
        ElseIf KeyCode = 32 Then
            Fo.Timer1.Enabled = False
            RRc = Fo.MSHFlexGrid1.Row
            P_Nbox.Tag = ""
            RTa = Fo.MSHFlexGrid1.TextMatrix(RRc, 0)
            Fo.close()
            P_Nbox.Text = RTa
            W_Add = Len(P_Nbox.Text)
            P_Nbox.SelectionStart = W_Add + 1
        ElseIf KeyCode = 27 Then
            Fo.Timer1.Enabled = False
            P_Nbox.Tag = ""
            Fo.close()
            W_Add = Len(P_Nbox.Text)
            P_Nbox.SelectionStart = W_Add + 1
        ElseIf KeyCode = 40 Then
            Fo.Timer1.Enabled = False
            Res = Fo.MSHFlexGrid1.Row
            ' Down moves only above the last row; the old row gets the window background colour
            ' back and the new row turns green.
            If Res < Fo.MSHFlexGrid1.Rows - 1 Then
                Fo.MSHFlexGrid1.CellBackColor = &H80000005
                Fo.MSHFlexGrid1.Row = Res + 1
                Fo.MSHFlexGrid1.CellBackColor = &HFF00
            End If
            ' Scroll one row when the highlight leaves the visible area.
            If Fo.MSHFlexGrid1.RowIsVisible(Fo.MSHFlexGrid1.Row) = False Then Fo.MSHFlexGrid1.TopRow = Fo.MSHFlexGrid1.TopRow + 1

            W_Add = Len(P_Nbox.Text)
            P_Nbox.SelectionStart = W_Add + 1
            Fo.Timer1.Enabled = True
        ElseIf KeyCode = 38 Then
            Fo.Timer1.Enabled = False
            Res = Fo.MSHFlexGrid1.Row
            If Res > 0 Then
                Fo.MSHFlexGrid1.CellBackColor = &H80000005
                Fo.MSHFlexGrid1.Row = Res - 1
                Fo.MSHFlexGrid1.CellBackColor = &HFF00
                If Fo.MSHFlexGrid1.RowIsVisible(Fo.MSHFlexGrid1.Row) = False Then Fo.MSHFlexGrid1.TopRow = Fo.MSHFlexGrid1.TopRow - 1
            End If
            W_Add = Len(P_Nbox.Text)
            P_Nbox.SelectionStart = W_Add + 1
            Fo.Timer1.Enabled = True
        Else
            Fo.Timer1.Enabled = False
            SK_ResetMlisttext(Fo.MSHFlexGrid1, P_Nbox.Text)
            ' Any other key refilters the list. An exact (untrimmed) match or empty text closes
            ' it.
            P_Rs.Open("Select * From " & P_Tbl & " Where " & P_Fld & " = '" & Replace(P_Nbox.Text, "'", "''") & "'", P_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            W_Nfl = P_Rs.RecordCount
            P_Rs.Close()
            Fo.Timer1.Enabled = True
            If W_Nfl > 0 Then
                Fo.close()
                P_Nbox.Tag = ""
            End If
            If LTrim(RTrim(P_Nbox.Text)) = "" Then
                Fo.close()
                P_Nbox.Tag = ""
            End If
            Sk_UserListWindow = KeyCode
        End If
    End Function
End Module
