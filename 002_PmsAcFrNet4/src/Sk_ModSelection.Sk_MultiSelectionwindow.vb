Option Strict Off
Option Explicit On
Imports ADODB
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Module Sk_ModSelection

    Public Function Sk_MultiSelectionwindow(ByRef P_Nbox As Control, ByRef P_Sql As Object, ByRef P_Title As Object, ByRef P_Con As ADODB.Connection, ByRef P_Sbox As Control) As Object
        ' Errors never stop this function; a failing step is skipped and execution carries on to
        ' the end.
        On Error Resume Next
        Dim b As Object
        Dim c As Object
        Dim d As Object
        Dim e As Object
        Dim f As Object
        Dim g As Object
        Dim h As Object
        Dim i As RECT
        Dim Rs01 As ADODB.Recordset
        Dim Rs02 As Object
        Dim F_Sel = Nothing
        Dim F_Rtn = Nothing
        With F_Sel
            .Text1.Text = ""
            .Text2.Text = ""
            .Label1.text = ""
            .MSHFlexGrid1.Tag = P_Sql
        End With
        GetWindowRect(P_Nbox.Handle.ToInt32, i)
        f = i.Top * VB6.TwipsPerPixelY
        d = i.Left_Renamed * VB6.TwipsPerPixelX
        c = i.bottom * VB6.TwipsPerPixelY
        e = i.Right_Renamed * VB6.TwipsPerPixelX

        h = F_Sel.Width + d
        Rs02 = F_Sel.Height + f
        ' If the form would run past the primary screen's right edge, align its right edge with
        ' the field's right edge. Example: left 9000, form width 4000, screen 12000 twips gives
        ' 13000 > 12000, so left becomes the field's right minus 4000.
        If h > VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width()) Then d = e - F_Sel.Width
        ' The same rule applies vertically: the form's bottom is aligned with the field's bottom.
        If Rs02 > VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height()) Then f = c - F_Sel.Height

        With F_Sel
            .Top = f
            .Left = d
        End With

        With F_Rtn.MSHFlexGrid1
            .Cols = 3
            .Rows = 2
            .FixedRows = 1
            .FixedCols = 2
        End With

        Rs01 = New ADODB.Recordset
        Rs01.Open(P_Sql, P_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        g = Rs01.RecordCount

        ' The static cursor gives a real RecordCount. With no rows the grid keeps the two-row
        ' layout set above.
        If g > 0 Then
            F_Rtn.MSHFlexGrid1.Recordset = Rs01
        End If

        Rs01.Close()
        With F_Rtn.MSHFlexGrid1
            ' Repeat fill applies the picture and colour to every data row. It is reset to single
            ' fill below so later writes touch one cell.
            .FillStyle() = MSHierarchicalFlexGridLib.FillStyleSettings.flexFillRepeat
            .Row() = 1
            .col() = 0
            .RowSel() = .Rows - 1
            .ColSel() = 0

            .CellPicture() = F_Rtn.Image1.Picture
            .CellPictureAlignment() = MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            .CellBackColor() = F_Rtn.MSHFlexGrid1.BackColorFixed()

            .Row() = 1
            .col() = 1
            .RowSel() = .Rows - 1
            .ColSel() = 1
            ' The hidden column 1 holds each row's tick flag, starting at 0. Sk_MultiSelStr treats
            ' 1 as ticked.
            .Text() = 0
            .Row() = 1
            .col() = 2
            .FillStyle() = MSHierarchicalFlexGridLib.FillStyleSettings.flexFillSingle
            .ColWidth(0) = 300
            .ColAlignmentFixed(0) = MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(0) = MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter

            .ColWidth(1) = 1
            .ColWidth(2) = 3450
            .ColAlignmentFixed(2) = MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .ColAlignment(2) = MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .TextMatrix(0, 2) = P_Title
        End With

        If LTrim(RTrim(F_Sel.Label1.text)) <> "" Then
            SK_Resetgridtext(F_Sel.MSHFlexGrid1, F_Sel.Label1.text, 0)
        End If

        With F_Rtn
            ' The grid shows the header plus 12 rows. For example, 20 rows gives "7 MORE RECORDS".
            If .MSHFlexGrid1.Rows > 13 Then
                F_Rtn.Label2.Visible() = True
                F_Rtn.Label3.Visible() = True
                b = .MSHFlexGrid1.Rows - 13
                F_Rtn.Label3.text = b & " MORE RECORDS"
            End If
        End With
        ' The form is shown modally, so the field is filled only after it closes.
        F_Rtn.ShowDialog()
        P_Nbox.Text = F_Rtn.Text1.Text
        If Val(F_Rtn.Text2.Text) = 0 Then P_Sbox.Focus()
        F_Sel.Close()
        F_Rtn = Nothing
        Return Sk_MultiSelectionwindow
    End Function

    'The Following Function Will Returns The Selected String Of All checked Cells.
    '******************************************************************************************
    Public Function Sk_MultiSelStr(ByRef P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid) As Object
        Dim J As Object
        Dim R As Object = ""
        ' Row 0 is the header. Ticked "A" and "B" give "A,B"; nothing ticked gives "".
        For J = 1 To P_Tgt.Rows - 1
            If P_Tgt.get_TextMatrix(CInt(J), 1) = 1 Then
                If R = "" Then
                    R = LTrim(RTrim(P_Tgt.get_TextMatrix(CInt(J), 2)))
                Else
                    R = R & "," & LTrim(RTrim(P_Tgt.get_TextMatrix(CInt(J), 2)))
                End If
            End If
        Next

        Sk_MultiSelStr = R
        Return Sk_MultiSelStr
    End Function

End Module
