Option Strict Off
Option Explicit On

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

'This form handles displaying all of the reports
Partial Public Class pmsdisplayMfgNew
	Inherits System.Windows.Forms.Form
	
	'used in sorting routines
	'displaying a form.
	
	Public WithEvents IntimationSlipPendingCompletedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents ReleaseOrderToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents RawMaterialToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents PackMaterialToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents FinishedGoodsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents EquimentDetailToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Dim WithEvents ComboSavedBox As System.Windows.Forms.ToolStripComboBox
	
	'=========================================================================================
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		Dim lb As System.Text.StringBuilder = New System.Text.StringBuilder
		lb.Append("Closing 1" & vbNewLine)
		
		Dim tempCloseSubReport As Boolean
		Dim closeParentReport As Boolean
		Dim SlipNoFlg, ObFlg As Object
		
		If SlipNoFlg = True Then
			
			lb.Append("Closing 2" & vbNewLine)
			
			Me.Hide()
			
			System.Windows.Forms.Application.DoEvents()
			
			If (ObFlg = True) And (DispStack > 0) Then
				lb.Append("Closing 3" & vbNewLine)
				' The match needs the trailing space; "Ledger" without it does not close the form
				' here.
				If CStr(DispRecord(DispStack, 0)) = "Ledger " Then
					Combo1.Visible = False
					Me.Close()
					SlipNoFlg = 0
				End If
				tempCloseSubReport = UpLoadStack
			Else
				lb.Append("Closing 4" & vbNewLine)
				If CStr(DispRecord(DispStack, 0)) = "Ledger " Then
					Combo1.Visible = False
					Me.Close()
					SlipNoFlg = 0
					Exit Sub
				End If
				lb.Append("Closing 5" & vbNewLine)
				If DispStack >= 0 Then
					DispStack = DispStack - 1
				End If
				tempCloseSubReport = False
			End If
			If (DispStack <= 0) And (tempCloseSubReport = False) Then
				lb.Append("Closing 6" & vbNewLine)
				SlipNoFlg = False
				closeParentReport = False
			End If
			lb.Append("Closing 7" & vbNewLine)
			If DispStack > 0 Then
				closeParentReport = True
			End If
		End If
		lb.Append("Closing 8" & vbNewLine)
		If (closeParentReport = False) And (SlipNoFlg = False) Then
			lb.Append("Closing 8-1" & vbNewLine)
			Combo1.Visible = False
			lb.Append("Closing 9" & vbNewLine)
			lb.Clear()
			SlipNoFlg = 0
			Me.Close()
		End If
	End Sub

	'=========================================================================================
	Private Sub Toolbar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AscendingToolStripMenuItem.Click, DescendingToolStripMenuItem.Click, ToExcelToolStripMenuItem.Click, ToWordToolStripMenuItem.Click, ToHTMLToolStripMenuItem.Click, ToPDFToolStripMenuItem.Click, FindToolStripMenuItem.Click, ReplaceToolStripMenuItem.Click, SaveDefaultColPosToolStripMenuItem.Click, GetDefaultColPosToolStripMenuItem.Click, EditableToolStripMenuItem.Click, SplitToolStripMenuItem.Click, FreezeToolStripMenuItem.Click, InsertRowToolStripMenuItem.Click, InsertColToolStripMenuItem.Click, RemoveRowToolStripMenuItem.Click, RemoveColToolStripMenuItem.Click, SubTotalToolStripMenuItem.Click, ClearSubTotalToolStripMenuItem.Click, SUMRowToolStripMenuItem.Click, SUMColumnToolStripMenuItem.Click, MaxRowToolStripMenuItem.Click, MaxColumnToolStripMenuItem.Click, MinRowToolStripMenuItem.Click, MinColumnToolStripMenuItem.Click
		Dim tmpltag As String
		Dim TempMenu As ToolStripMenuItem
		Dim x As Object
		Dim tindx As Object
		Dim TotalFlag As Boolean
		
		Dim ExcC As Integer
		
		Dim ab As Object
		
		Dim SavePos As Short
		Dim GetPos As Short
		Dim x1, x2 As Object
		'UPGRADE_WARNING: Couldn't resolve default property of object sender. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		TempMenu = CType(sender, ToolStripMenuItem)
		
		' Any failing case, for example one with no current cell, is skipped silently and leaves
		' the grid unchanged.
		On Error Resume Next
		On Error Resume Next
		
		'UPGRADE_WARNING: Couldn't resolve default property of object TempMenu.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		Select Case TempMenu.Tag
			
			Case "sdefcp" 'sdefcp
				
				' The text three levels up the parent chain is the key the layout is stored under.
				' Moving dg elsewhere in the control tree changes that key, and layouts saved
				' earlier no longer load.
				x1 = dg.Parent.Parent.Parent.Text
				Sk_SaveReportDefColPosOnDgv(x1, dg, G_Con, "", False)
				
			Case "gdefcp" 'gdefcp
				
				x1 = dg.Parent.Parent.Parent.Text
				Sk_GetReportDefColPosOnDgv(x1, dg, G_Con)
				
			Case "EditGrid"
				'UPGRADE_WARNING: Couldn't resolve default property of object TempMenu.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				If TempMenu.Text <> "Noneditable" Then
					'UPGRADE_WARNING: Couldn't resolve default property of object TempMenu.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					TempMenu.Text = "Noneditable"
					'UPGRADE_WARNING: Couldn't resolve default property of object TempMenu.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					TempMenu.Tag = "EditGrid"
					' Passing True selects the whole cell content when editing starts.
					dg.BeginEdit(True)
				Else
					'UPGRADE_WARNING: Couldn't resolve default property of object TempMenu.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					TempMenu.Tag = "EditGrid"
					'UPGRADE_WARNING: Couldn't resolve default property of object TempMenu.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					TempMenu.Text = "Editable"
					dg.EndEdit()
				End If
				
			Case "SplitGrid"
				'UPGRADE_WARNING: Couldn't resolve default property of object TempMenu.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				If TempMenu.Text <> "Unsplit" Then
					'UPGRADE_WARNING: Couldn't resolve default property of object TempMenu.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					TempMenu.Tag = "SplitGrid"
					'UPGRADE_WARNING: Couldn't resolve default property of object TempMenu.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					TempMenu.Text = "Unsplit"
				Else
					'UPGRADE_WARNING: Couldn't resolve default property of object TempMenu.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					TempMenu.Tag = "SplitGrid"
					'UPGRADE_WARNING: Couldn't resolve default property of object TempMenu.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					TempMenu.Text = "Split"
				End If
				
			Case "FreezeGrid"
				'need to determine displayindex of current cell before freezing
				'UPGRADE_WARNING: Couldn't resolve default property of object TempMenu.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				If TempMenu.Text = "Unfreeze" Then
					'UPGRADE_WARNING: Couldn't resolve default property of object TempMenu.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					TempMenu.Text = "Freeze"
					tindx = dg.CurrentCell.ColumnIndex
					' Every column is cleared, so the columns frozen left of the current one are unfrozen too.
					For Each c As DataGridViewColumn In dg.Columns : c.Frozen = False : Next
				Else
					'UPGRADE_WARNING: Couldn't resolve default property of object TempMenu.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					TempMenu.Text = "Unfreeze"
					Dim LastCol = dg.CurrentCell.ColumnIndex
					' Freezing a column also freezes every column displayed to its left.
					dg.Columns(LastCol).Frozen = True
				End If
				
			Case "sortasc" 'sortasc
				' The sort uses the column of the current cell. With no current cell the call
				' fails and nothing is sorted.
				dg.Sort(dg.Columns(dg.CurrentCell.ColumnIndex), System.ComponentModel.ListSortDirection.Ascending)
				
			Case "sortdesc" 'sortdesc
				dg.Sort(dg.Columns(dg.CurrentCell.ColumnIndex), System.ComponentModel.ListSortDirection.Descending)
				
			Case "irow", "icol", "rrow", "rcol", "stotal"

			Case "ctotal"
				If ab = True Then
					ab = False
				End If

			Case "fsumr", "fsumc", "fmaxr", "fmaxc", "fminr", "fminc", "chart"

            Case "excel"
                JK_ModExcelForGridView.JK_CopyToExcelOnDgv(dg, 2, 1, Nothing, Me)

            Case "word"
                JK_ModExcelForGridView.ExportToWordOnDgv(dg)

            Case "html"
                JK_ModExcelForGridView.ExportToHTMLKOnDgv(dg)

			Case "pdf", "find", "findnext"

        End Select
	End Sub
	
	'=========================================================================================
	Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
		On Error Resume Next
		
		' This acts only while the right panel is hidden; the label is kept as wide as the grid.
		If ToolStripContainer1.RightToolStripPanel.Visible = False Then
			dg.Width = dg.Width 
			lblGSTR.Width = dg.Width
			ToolStripContainer1.RightToolStripPanel.Visible = True
			dg.Focus()
		End If
	End Sub
	
	'=========================================================================================
	Private Sub Command7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command7.Click
		'perform sort
		On Error Resume Next
		' If neither option is checked, no sort happens.
		If OptionButton1.Checked Then
			dg.Sort(dg.Columns(dg.CurrentCell.ColumnIndex), System.ComponentModel.ListSortDirection.Ascending)
		ElseIf OptionButton2.Checked Then 
			dg.Sort(dg.Columns(dg.CurrentCell.ColumnIndex), System.ComponentModel.ListSortDirection.Descending)
		End If
	End Sub
	
	Private Sub LoadMenujk()
		On Error Resume Next
	End Sub
	
	Private Sub FormMfgNew_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim Index As Object
		
		Dim SlipNoFlg, ObFlg As Object
		Dim var_ExcelOpt, var_AccessOpt As Object
		
		On Error Resume Next
		LoadMenujk()
		var_ExcelOpt = 0
		
		' Form-level key events are raised before the focused control's.
		Me.KeyPreview = True
		var_AccessOpt = 0
		
		' An unset Date converts to just its time part, so that string is treated like a non-date.
		' Both ends of the period are reset together to keep them consistent.
		If IsDate(cdt1) = False Or CStr(cdt1) = "12:00:00 AM" Then
			cdt1 = Format(Today, "dd/MM/yyyy")
			cdt2 = Format(Today, "dd/MM/yyyy")
		End If
		UseDate1.Text = cdt1
		UseDate2.Text = cdt2
		
		Dim LWt As Object
		Dim LWper As Double
		' At 800x600 nothing changes. Since And binds tighter than Or, any other size where the
		' width differs from 800 and the height from 600, or any width over 800, rescales the
		' grid.
		If (VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) / VB6.TwipsPerPixelX <> 800) And VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) / VB6.TwipsPerPixelY <> 600 Or VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) / VB6.TwipsPerPixelX > 800 Then
			LWt = VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) / VB6.TwipsPerPixelX
			LWper = LWt * 100 / 800
			LWper = LWper - 100
			' The grid grows or shrinks by the screen width's percentage over or under 800. At
			' 1024: 1024*100/800 = 128, minus 100 = 28, so a 700 wide grid becomes 700 + 196 =
			' 896. At 640 the grid shrinks by 20%.
			dg.Width = dg.Width + (dg.Width * LWper / 100)
			lblGSTR.Width = dg.Width
			' The frame's right edge is set 20 pixels beyond the grid's new width, so it follows
			' the grid after rescaling.
			Frame2.Location = New System.Drawing.Point(dg.Width - Frame2.Width + 20, Frame2.Location.Y)
		End If
		
		If (Index > 97 And Index <= 104) Then
			
		ElseIf (Index >= 105 And Index <= 112) Then
			
		ElseIf (Index >= 113 And Index <= 120) Then
			
		Else
			If Index > 120 Then
				
			End If
		End If
		If SlipNoFlg = True Then
			
		End If
	End Sub
	
	'=========================================================================================
	Public Sub PopupMenuChangeDate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PopupMenuChangeDate.Click
		On Error Resume Next
		UseReportDateUniv = True
		PopupMenuCurrentReportPeriod.Checked = True

	End Sub
	
	'=========================================================================================
	Public Sub PopupMenuCurrentReportPeriod_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PopupMenuCurrentReportPeriod.Click
		On Error Resume Next
		' The check mark and UseReportDateUniv always change together.
		If Not (PopupMenuCurrentReportPeriod.Checked) Then
			UseReportDateUniv = True
			PopupMenuCurrentReportPeriod.Checked = True
		Else
			UseReportDateUniv = False
			PopupMenuCurrentReportPeriod.Checked = False
		End If
	End Sub
	
	'=========================================================================================
	Public Sub PopupMenuOpenNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PopupMenuOpenNew.Click
		On Error Resume Next
		
		' Checking adds one to NewWinFlag, and unchecking resets it to 0.
		If Not (PopupMenuOpenNew.Checked) Then
			NewWinFlag = NewWinFlag + 1
			PopupMenuOpenNew.Checked = True
		Else
			NewWinFlag = 0
			PopupMenuOpenNew.Checked = False
		End If
	End Sub
	
	Public Sub PopupMenuUnfreeze_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PopupMenuUnfreeze.Click
		On Error Resume Next
		For Each c As DataGridViewColumn In dg.Columns : c.Frozen = False : Next
	End Sub
	
	'=========================================================================================
	Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
		On Error Resume Next
		' Each tick rewrites both fields from cdt1 and cdt2, so the fields follow changes made to
		' those values elsewhere. Anything typed that has not reached them is replaced on the next
		' tick.
		UseDate1.Text = VB6.Format(cdt1, "dd/MM/yyyy")
		UseDate2.Text = VB6.Format(cdt2, "dd/MM/yyyy")
	End Sub
	'=========================================================================================
	Private Sub UseDate1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles UseDate1.Enter
		On Error Resume Next
		UseDate1.SelectAll()
	End Sub
	Private Sub UseDate1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles UseDate1.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		On Error Resume Next
		' Character 13 is Enter; it is turned into Tab so Enter moves focus to the next field.
		If KeyAscii = 13 Then
			System.Windows.Forms.SendKeys.Send("{Tab}")
		End If
	End Sub
	'=========================================================================================
	Private Sub UseDate2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles UseDate2.Enter
		On Error Resume Next
		UseDate2.SelectAll()
	End Sub
	Private Sub UseDate2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles UseDate2.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		On Error Resume Next
		If KeyAscii = 13 Then
			System.Windows.Forms.SendKeys.Send("{Tab}")
		End If
	End Sub
	
	Private Sub dg_OLEDragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles dg.DragOver
		Const CF_DB As Short = 1
		On Error Resume Next
		If e.Data.GetDataPresent(CStr(CF_DB)) Then
			' An effect other than None must be set for DragDrop to be raised on the grid.
			e.Effect = CType(DragDropEffects.Copy Or DragDropEffects.Scroll, DragDropEffects)
		Else
			e.Effect = CType(DragDropEffects.Copy Or DragDropEffects.Scroll, DragDropEffects)
		End If
	End Sub
	
	Private Sub dg_OLEDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles dg.DragDrop
		On Error Resume Next
		Dim ht As System.Windows.Forms.DataGridView.HitTestInfo
		ht = dg.HitTest(e.X, e.Y)
		' intDragColumn must already hold the dragged column's index when the drop arrives. Only
		' the display order changes; the column index stays the same.
		dg.Columns(intDragColumn).DisplayIndex = ht.ColumnIndex
	End Sub
	
	Private Sub Form11_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		Dim SlipNoFlg, ObFlg As Object
		Dim tempCloseSubReport As Boolean
		Dim closeParentReport As Boolean
		On Error Resume Next
		If SlipNoFlg = True Then
			
			If (ObFlg = True) And (DispStack > 0) Then
				
			Else
				
			End If
			If (DispStack <= 0) And (tempCloseSubReport = False) Then
				SlipNoFlg = False
				closeParentReport = False
			End If
			If DispStack > 0 Then
				closeParentReport = True
			End If
		End If
		If (closeParentReport = False) And (SlipNoFlg = False) Then
			SlipNoFlg = 0
		End If
	End Sub
	
	Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click, ToolStripBtnClose.Click, ToolStripBtnExit.Click
		On Error Resume Next
		'UPGRADE_WARNING: Couldn't resolve default property of object sender. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		Command1_Click(sender, e)
	End Sub
	
	Private Sub MenuOverwriteSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Dim x As Object
		x = dg.Parent.Parent.Parent.Text
		If dg.Rows.Count > 0 Then
			' A layout is saved only when the grid holds rows and the first cell is not blank.
			If Convert.ToString(dg(0, 0).Value) = "" Then
				MsgBox("Please Display Any Report First. !!", MsgBoxStyle.Information, "PMS")
				Exit Sub
			End If
		Else
			MsgBox("Please Display Any Report First. !!", MsgBoxStyle.Information, "PMS")
			Exit Sub
		End If
		' The layout is saved under the name typed in the combo box, which is cleared afterwards.
		Sk_SaveReportDefColPos(x, dg, G_Con, ComboSavedBox.Text, False)
		ComboSavedBox.Text = ""
	End Sub

    Private Sub ToolStripContainer1_ContentPanel_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ToolStripContainer1.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            PopupMenuForm11.Visible = True
            PopupMenuForm11.Show(ToolStripContainer1, e.Location)
        End If
    End Sub


    Private Sub pmsdisplayRNew_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        On Error Resume Next
        ' UseReportDateUniv can be changed outside this form, so each repaint brings the check
        ' mark back in line with it.
        If UseReportDateUniv = True Then
            PopupMenuCurrentReportPeriod.Checked = True
        Else
            PopupMenuCurrentReportPeriod.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' SortCompare is raised only for a grid that is not data-bound, so column 0 sorts numerically
    ''' only in that case.
    ''' </summary>
    Private Sub Dgview_SortCompare(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs) Handles dg.SortCompare
        If e.Column.Index = 0 Then
            Try
                ' The comparison never returns 0, so equal values count as greater. A cell that
                ' does not convert to an integer throws, Handled stays False, and the default text
                ' comparison decides that pair. For example, 9 sorts before 10 numerically, while
                ' as text "10" would come first.
                e.SortResult = If(CInt(e.CellValue1) < CInt(e.CellValue2), -1, 1)
                e.Handled = True
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub dg_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg.CellContentClick

    End Sub

    Private Sub dg_CellLeave(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg.CellLeave
        On Error Resume Next
        If dg.Rows.Count > 1 Then
            ' Only the lime highlight is reverted, so other colours set on the cell survive
            ' leaving it.
            If dg.CurrentCell.Style.BackColor.Equals(Color.Lime) Then
                dg.CurrentCell.Style.BackColor = Color.White
            End If
        End If

    End Sub

    Private Sub dg_CellEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg.CellEnter
    End Sub

    ''' <summary>
    ''' Only a white current cell turns lime. Cells coloured any other way keep their colour.
    ''' </summary>
    Private Sub dg_CellStateChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellStateChangedEventArgs) Handles dg.CellStateChanged
        On Error Resume Next
        ' With one row or none, the current cell is never highlighted.
        If dg.Rows.Count > 1 Then
            If dg.CurrentCell.Style.BackColor.Equals(Color.White) Then
                dg.CurrentCell.Style.BackColor = Color.Lime
            End If
        End If
    End Sub
    ''' <summary>
    ''' The grid is passed late-bound, so any object with these members is accepted.
    ''' </summary>
    Public Sub dgClear(ByRef dg)
        On Error Resume Next
        ' The data source is cleared before the rows, because rows of a data-bound grid cannot be
        ' cleared directly.
        dg.DataSource = Nothing
        dg.Rows.Clear()
        dg.Columns.Clear()

    End Sub
End Class
