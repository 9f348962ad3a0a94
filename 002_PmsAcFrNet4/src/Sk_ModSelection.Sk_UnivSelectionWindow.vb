Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports Microsoft.VisualBasic.Compatibility.VB6
Module Sk_ModSelection

	''' <summary>
	''' Positions the pick form under P_Nbox, shows it modally and copies the form's Text1 back into
	''' P_Nbox. P_RecallData 1 reloads only when the row count has changed, 2 always reloads, and
	''' any other value keeps the current rows.
	''' </summary>
	Function Sk_UnivSelectionWindow(ByRef P_Frm As Object, ByRef P_Nbox As Control, ByRef P_Sbox As Control, Optional ByRef P_FocusCol As Integer = 0, Optional ByRef P_ReturnCol As Integer = 0, Optional ByRef P_RecallData As Integer = 0) As Object
        ' Any failing step is skipped silently and the rest still runs.
        On Error Resume Next
        Dim RecSet As New ADODB.Recordset
        P_Frm.Text1.Text = ""
        P_Frm.Text2.Text = ""
        P_Frm.Label1.Text = P_Nbox.Text

        Dim r As New Module2.RECT
        Dim handle As System.IntPtr
        handle = P_Nbox.Handle
        Dim HW As Integer = handle.ToInt32
        GetWindowRect(HW, r)

        Dim top As Object
        Dim Left As Object
        Dim Bottom As Object
        Dim Right As Object
        top = r.Top * TwipsPerPixelY()
        Left = r.Left_Renamed * TwipsPerPixelX()
        Bottom = r.bottom * TwipsPerPixelY()
        Right = r.Right_Renamed * TwipsPerPixelX()
        Dim Rcol As Object
        Dim Rrow As Object
        Rcol = PixelsToTwipsX(P_Frm.Width) + Left
        Rrow = PixelsToTwipsY(P_Frm.Height) + top

        ' If the form would run past the right edge of the primary screen, line its right edge up
        ' with the field's right edge instead.
        If Rcol > PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) Then
            Left = Right - PixelsToTwipsX(P_Frm.Width)
        End If

        If Rrow > PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) Then
            top = Bottom - PixelsToTwipsY(P_Frm.Height)
        End If
        P_Frm.Top = TwipsToPixelsY(top)
        P_Frm.Left = TwipsToPixelsX(Left)
        Dim P_SqlQry As Object
        Dim P_RecCnt As Object
        Dim I As Object
        Dim I1 As Object
        Dim I12() As Object
        Dim I22() As Object
        Dim I13() As Object
        Dim I23() As Object

        P_SqlQry = P_Frm.MSHFlexGrid1.Tag
        Dim QQQ As Object
        Dim QQQ2 As Object
        If LTrim(RTrim(P_SqlQry)) <> "" Then
            If P_RecallData = 1 Or P_RecallData = 2 Then
                ' Leaves out the one fixed heading row, so this is the number of data rows to
                ' compare with the record count.
                QQQ = P_Frm.MSHFlexGrid1.Rows - 1
                ' A static cursor gives a real RecordCount, while a dynamic cursor can report -1.
                RecSet.Open(P_SqlQry, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                P_RecCnt = RecSet.RecordCount
                RecSet.Close()
                If P_RecallData = 2 Or Val(P_RecCnt) <> Val(QQQ) Then

                    ' Binding the recordset resets headings, widths and alignment, so they are
                    ' saved here and put back after the load.
                    QQQ2 = P_Frm.MSHFlexGrid1.get_Cols() - 1
                    ReDim I12(QQQ2)
                    ReDim I22(QQQ2)
                    ReDim I13(QQQ2)
                    ReDim I23(QQQ2)
                    For I = 0 To P_Frm.MSHFlexGrid1.get_Cols() - 1
                        I12(I) = P_Frm.MSHFlexGrid1.get_TextMatrix(0, I)
                        I22(I) = P_Frm.MSHFlexGrid1.get_ColWidth(I)
                        I13(I) = P_Frm.MSHFlexGrid1.get_ColAlignment(I)
                        I23(I) = P_Frm.MSHFlexGrid1.get_ColAlignmentFixed(I)
                    Next

                    P_Frm.MSHFlexGrid1.Clear()
                    P_Frm.MSHFlexGrid1.Rows = 2
                    P_Frm.MSHFlexGrid1.FixedRows = 1
                    P_Frm.MSHFlexGrid1.FixedCols = 0
                    RecSet.Open(P_SqlQry, G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)
                    ' With no records the grid stays at one blank data row under the headings.
                    If RecSet.EOF = False Then
                        P_Frm.MSHFlexGrid1.Recordset = RecSet
                    End If
                    RecSet.Close()
                    For I1 = 0 To P_Frm.MSHFlexGrid1.get_Cols() - 1
                        P_Frm.MSHFlexGrid1.set_TextMatrix(0, I1, I12(I1))
                        P_Frm.MSHFlexGrid1.set_ColWidth(I1, I22(I1))
                        P_Frm.MSHFlexGrid1.set_ColAlignment(I1, I13(I1))
                        P_Frm.MSHFlexGrid1.set_ColAlignmentFixed(I1, I23(I1))
                    Next

                    P_Frm.MSHFlexGrid1.Tag = P_SqlQry
                End If
            End If
        End If
        P_Frm.MSHFlexGrid1.Col = P_FocusCol
        P_Frm.Label9.Text = P_ReturnCol
        P_Frm.MSHFlexGrid1.LeftCol = 0
        If P_FocusCol < P_Frm.MSHFlexGrid1.get_Cols() - 1 Then
            If P_Frm.MSHFlexGrid1.get_ColIsVisible(P_FocusCol + 1) = False Then
                ' Scrolls until the column after the focus column is visible. It stops once the
                ' focus column reaches the left edge, so a wide column cannot make the loop run
                ' forever.
                Do Until P_Frm.MSHFlexGrid1.get_ColIsVisible(P_FocusCol + 1) = True
                    P_Frm.MSHFlexGrid1.LeftCol = P_Frm.MSHFlexGrid1.LeftCol + 1
                    If P_Frm.MSHFlexGrid1.LeftCol = P_FocusCol Then Exit Do
                Loop
            End If
        Else
            If P_Frm.MSHFlexGrid1.get_ColIsVisible(P_FocusCol) = False Then
                P_Frm.MSHFlexGrid1.LeftCol = P_FocusCol
            End If
        End If

        SK_Resetgridtext(P_Frm.MSHFlexGrid1, P_Frm.Label1.Text, 0)
        P_Frm.Label8.Text = P_Frm.MSHFlexGrid1.Rows - 1
        P_Frm.Frame1.Visible = True
        Dim Pl_DtRow As Object
        Dim Pl_DtCol As Object
        Dim Pl_Stkqty As Object
        Pl_DtRow = P_Frm.MSHFlexGrid1.Row
        Pl_DtCol = 0
        ' Column 0 of the current row is the key passed to the stock lookup.
        Pl_Stkqty = P_Frm.MSHFlexGrid1.get_TextMatrix(Pl_DtRow, Pl_DtCol)
        P_Frm.Label10.Text = Sk_ProdStockCurQty(Pl_Stkqty)
        P_Frm.Timer1.Enabled = True
        P_Frm.ShowDialog()
        P_Frm.Timer1.Enabled = False
        P_Nbox.Text = P_Frm.Text1.Text
        ' Val of an empty or non-numeric Text2 is 0, so focus then moves to P_Sbox.
        If Val(P_Frm.Text2.Text) = 0 Then
            P_Sbox.Focus()
        End If

    End Function

End Module
