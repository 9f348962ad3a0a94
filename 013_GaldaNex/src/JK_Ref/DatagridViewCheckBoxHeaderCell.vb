Namespace JK_Ref
''' <summary>
''' Column header cell that draws a check box; a click on it flips the box and raises
''' OnCheckBoxClicked with the new state (the pick list then ticks or clears every row).
''' </summary>
Public Class DatagridViewCheckBoxHeaderCell
    Inherits DataGridViewColumnHeaderCell
    Public Event OnCheckBoxClicked As CheckBoxClickedHandler
    Private _checked As Boolean
    Private _box As Rectangle

    Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer, ByVal dataGridViewElementState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, dataGridViewElementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
        _box = New Rectangle(cellBounds.X + (cellBounds.Width - 13) \ 2, cellBounds.Y + (cellBounds.Height - 13) \ 2, 13, 13)
        ControlPaint.DrawCheckBox(graphics, _box, If(_checked, ButtonState.Checked, ButtonState.Normal))
    End Sub

    Protected Overrides Sub OnMouseClick(ByVal e As DataGridViewCellMouseEventArgs)
        _checked = Not _checked
        RaiseEvent OnCheckBoxClicked(_checked)
        If DataGridView IsNot Nothing Then DataGridView.InvalidateCell(Me)
        MyBase.OnMouseClick(e)
    End Sub
End Class
End Namespace
