Option Strict Off
Option Explicit On

Imports ADODB
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module Sk_ModSelection

    ''' <summary>
    ''' Shows the picker modally over the query results and copies the chosen text back into
    ''' P_Nbox. Focus moves to P_Sbox only when Text2 holds zero or nothing numeric.
    ''' </summary>
    Public Function Sk_MultiColMultiSelectionWindow(ByRef P_Nbox As Control, ByRef P_Sql As Object, ByRef P_Con As ADODB.Connection, ByRef P_Sbox As Control, Optional ByRef P_Colheading As String = "", Optional ByRef P_ColWidth As String = "", Optional ByRef P_ColAlignment As String = "", Optional ByRef P_FocusCol As Integer = 0, Optional ByRef P_ReturnCol As Integer = 0, Optional ByRef P_MSQL As String = "", Optional ByRef IsOrd As Boolean = False) As Object
        On Error Resume Next

        Dim P_VbForm As Object
        Dim I, BTop, BLeft, BBottom, BRight, TotWid, TotHt, CloAlgn, CloWid, CloHd As Object
        Dim WinRect As RECT
        Dim rs As ADODB.Recordset
        P_VbForm = New frmSk_Selection
        If IsOrd = True Then P_VbForm.chkOrd.Value = 1
        P_VbForm.Text1.Text = ""
        P_VbForm.Text2.Text = ""
        P_VbForm.Label1.text = P_Nbox.Text
        P_VbForm.MSHFlexGrid1.Tag = P_Sql
        GetWindowRect(P_Nbox.Handle.ToInt32, WinRect)
        P_VbForm.Label10.text = ""
        P_VbForm.Label10.text = P_MSQL
        BTop = WinRect.Top * VB6.TwipsPerPixelY
        BLeft = WinRect.Left_Renamed * VB6.TwipsPerPixelX
        BBottom = WinRect.Bottom * VB6.TwipsPerPixelY
        BRight = WinRect.Right_Renamed * VB6.TwipsPerPixelX
        TotWid = P_VbForm.Width + BLeft
        TotHt = P_VbForm.Height + BTop
        ' If the window would run past the right screen edge, it is right-aligned to the box
        ' instead. For example, a box right edge at 9000 twips and a 4000-twip window give
        ' Left = 5000.
        If TotWid > VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) Then
            BLeft = BRight - P_VbForm.Width
        End If
        ' Past the bottom edge, the window's bottom lines up with the box's bottom.
        If TotHt > VB6.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) Then
            BTop = BBottom - P_VbForm.Height
        End If
        P_VbForm.Top = BTop
        P_VbForm.Left = BLeft
        With P_VbForm.MSHFlexGrid1
            .Rows = 2
            .Cols = 10
            .FixedRows = 1
            .FixedCols = 2
            rs = New ADODB.Recordset
            rs.Open(P_Sql, P_Con, ADODB.CursorTypeEnum.adOpenDynamic)
            ' An empty result is not bound, so the grid keeps its two initial rows.
            If Not rs.EOF Then
                .Recordset = rs
            End If
            rs.Close()
            ' Repeat fill applies the picture, colour and text to the whole selected range.
            ' Single fill is restored before the column settings.
            .FillStyle = MSHierarchicalFlexGridLib.FillStyleSettings.flexFillRepeat
            .Row = 1
            .col = 0
            .RowSel = .Rows - 1
            .ColSel = 0
            .CellPicture = P_VbForm.Image1.Picture
            .CellPictureAlignment = 4
            .CellBackColor = .BackColorFixed
            .Row = 1
            .col = 1
            .RowSel = .Rows - 1
            .ColSel = 1
            ' Column 1 holds 0 on every data row and is kept at width 1.
            .Text = 0
            .Row = 1
            .col = 2
            .FillStyle = MSHierarchicalFlexGridLib.FillStyleSettings.flexFillSingle
            .ColWidth(0) = 300
            .ColAlignmentFixed(0) = 4
            .ColAlignment(0) = 1
            .ColWidth(1) = 1
            For I = 2 To .Cols - 1
                .ColWidth(I) = 1200
                .ColAlignmentFixed(I) = 1
            Next
            If LTrim(RTrim(P_Colheading)) <> "" Then CloHd = Split(P_Colheading, ",")
            If LTrim(RTrim(P_ColWidth)) <> "" Then CloWid = Split(P_ColWidth, ",")
            If LTrim(RTrim(P_ColAlignment)) <> "" Then CloAlgn = Split(P_ColAlignment, ",")
            ' Headings, widths and alignments are comma lists applied from grid column 2
            ' onward.
            For I = LBound(CloHd) To UBound(CloHd)
                .TextMatrix(0, I + 2) = CloHd(I)
            Next I
            For I = LBound(CloWid) To UBound(CloWid)
                .ColWidth(I + 2) = CloWid(I)
            Next I
            For I = LBound(CloAlgn) To UBound(CloAlgn)
                .ColAlignment(I + 2) = CloAlgn(I)
            Next I
            .col = P_FocusCol
            P_VbForm.Label9.text = P_ReturnCol
        End With
        SK_Resetgridtext(P_VbForm.MSHFlexGrid1, P_VbForm.Label1.text, 0)
        P_VbForm.Label8.text = P_VbForm.MSHFlexGrid1.Rows - 1
        ' The picker is shown modally, so the lines below run only after it closes.
        P_VbForm.ShowDialog()
        P_Nbox.Text = P_VbForm.Text1.Text
        If Val(P_VbForm.Text2.Text) = 0 Then
            P_Sbox.Focus()
        End If
        P_VbForm.close()
        P_VbForm = Nothing
    End Function

End Module
