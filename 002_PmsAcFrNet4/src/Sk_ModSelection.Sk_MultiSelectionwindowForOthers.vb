Option Strict Off
Option Explicit On
Imports ADODB
Imports Microsoft.VisualBasic.Compatibility
Partial Module Sk_ModSelection
	
    Public Function Sk_MultiSelectionwindowForOthers(ByRef ParentControl As System.Windows.Forms.Control, ByRef P_Sql As Object, ByRef P_Title As Object, ByRef P_Con As ADODB.Connection) As String
        ' Any failing step is skipped and the next one runs, so the caller always gets Text1's
        ' text back and never an error.
        On Error Resume Next
        Dim Y2 As Object
        Dim Y2x As Object
        Dim Y1 As Object
        Dim Y1x As Object
        Dim tOFF As Object
        Dim lOFF As Object
        Dim rOFF As Object
        Dim bOFF As Object
        Dim RecCount As Object
        Dim MoreCount As Object
        Dim mhwnd As System.IntPtr
        Dim rc As RECT
        Dim F1 As ADODB.Recordset
        Dim Form1 As Object
        With Form1
            Form1.Text1.Text = ""
            Form1.Text2.Text = ""
            Form1.Label1.text = ""
            Form1.MSHFlexGrid1.Tag = P_Sql

            mhwnd = ParentControl.Handle
            GetWindowRect(mhwnd.ToInt32, rc)

            ' GetWindowRect gives screen pixels but form positions are in twips; at 15 twips per
            ' pixel, a left edge of 100 px becomes 1500 twips.
            tOFF = rc.Top * Compatibility.VB6.TwipsPerPixelY()
            lOFF = rc.Left_Renamed * Compatibility.VB6.TwipsPerPixelX()
            bOFF = rc.bottom * Compatibility.VB6.TwipsPerPixelY()
            rOFF = rc.Right_Renamed * Compatibility.VB6.TwipsPerPixelX()

            Y1 = Form1.Width + lOFF
            Y2 = Form1.Height + tOFF

            Y1x = Y1
            ' If the pop-up would run past the right screen edge, line its right side up with the
            ' control's right edge instead.
            If Y1x > Compatibility.VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) Then
                lOFF = rOFF - Form1.Width
            End If

            Y2x = Y2
            ' Likewise, near the bottom edge, line the pop-up's bottom up with the control's
            ' bottom.
            If Y2x > Compatibility.VB6.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) Then
                tOFF = (bOFF - Form1.Height)
            End If

            Form1.Top = tOFF
            Form1.Left = lOFF

            .MSHFlexGrid1.Cols = 3
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.FixedRows = 1
            .MSHFlexGrid1.FixedCols = 2

            F1 = New ADODB.Recordset
            F1.Open(P_Sql, P_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            RecCount = F1.RecordCount
            ' With no rows, the grid keeps the two empty rows set above.
            If RecCount > 0 Then .MSHFlexGrid1.Recordset = F1
            F1.Close()

            ' Repeat fill applies the picture, colour and text to the whole selected range: every
            ' data row of columns 0 and 1.
            .MSHFlexGrid1.FillStyle = MSHierarchicalFlexGridLib.FillStyleSettings.flexFillRepeat
            .MSHFlexGrid1.Row = 1
            .MSHFlexGrid1.col = 0
            .MSHFlexGrid1.RowSel = .MSHFlexGrid1.Rows - 1
            .MSHFlexGrid1.ColSel = 0
            .MSHFlexGrid1.CellPicture = .Image1.Picture
            .MSHFlexGrid1.CellPictureAlignment = 4
            .MSHFlexGrid1.CellBackColor = .MSHFlexGrid1.BackColorFixed
            .MSHFlexGrid1.Row = 1

            .MSHFlexGrid1.col = 1
            .MSHFlexGrid1.RowSel = .MSHFlexGrid1.Rows - 1
            .MSHFlexGrid1.ColSel = 1
            .MSHFlexGrid1.Text = 0
            .MSHFlexGrid1.Row = 1

            .MSHFlexGrid1.col = 2
            ' Back to single fill so later cell writes touch one cell only.
            .MSHFlexGrid1.FillStyle = MSHierarchicalFlexGridLib.FillStyleSettings.flexFillSingle

            ''changed from col 1 to 0-----field sequence no issue as already field n values connected
            .MSHFlexGrid1.ColWidth(0) = 300
            .MSHFlexGrid1.ColAlignmentFixed(0) = 4
            .MSHFlexGrid1.ColAlignment(0) = 1

            .MSHFlexGrid1.ColWidth(1) = 1

            .MSHFlexGrid1.ColWidth(2) = 3450
            .MSHFlexGrid1.ColAlignmentFixed(2) = 5
            .MSHFlexGrid1.ColAlignment(2) = 1


            .MSHFlexGrid1.TextMatrix(0, 2) = P_Title
            If LTrim(RTrim(Form1.Label1.text)) <> "" Then
                Call SK_Resetgridtext(Form1.MSHFlexGrid1, Form1.Label1.text, 0)
            End If

            If .MSHFlexGrid1.Rows > 13 Then

                .Label2.Visible = True
                .Label3.Visible = True

                ' Rows includes the header row; 20 rows shows "7 MORE RECORDS".
                MoreCount = .MSHFlexGrid1.Rows - 13

                .Label3.text = MoreCount & " MORE RECORDS"
            End If


            ' Modal, so the result is read only after the form is hidden.
            .ShowDialog()

            Sk_MultiSelectionwindowForOthers = .Text1.Text


            Form1.close()
        End With
    End Function
End Module
