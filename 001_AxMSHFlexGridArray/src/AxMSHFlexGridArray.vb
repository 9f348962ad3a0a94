Option Strict Off
Option Explicit On
''' <summary>
''' ProvideProperty makes the designer show an Index property on each grid. By designer convention
''' it is read through GetIndex, written through SetIndex, and persisted through
''' ShouldSerializeIndex and ResetIndex.
''' </summary>
<System.ComponentModel.ProvideProperty("Index", GetType(AxMSHierarchicalFlexGridLib.AxMSHFlexGrid))> Public Class AxMSHFlexGridArray
	Inherits Microsoft.VisualBasic.Compatibility.VB6.BaseOcxArray
	Implements System.ComponentModel.IExtenderProvider

	''' <summary>
	''' Each event mirrors the grid event of the same name and is raised for whichever grid in the
	''' array fired it.
	''' </summary>
	Public Event ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs)
	Public Event KeyDownEvent(ByVal sender As System.Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyDownEvent)
	Public Event DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
	Public Event KeyPressEvent(ByVal sender As System.Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyPressEvent)
	Public Event KeyUpEvent(ByVal sender As System.Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyUpEvent)
	Public Event MouseDownEvent(ByVal sender As System.Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_MouseDownEvent)
	Public Event MouseMoveEvent(ByVal sender As System.Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_MouseMoveEvent)
	Public Event MouseUpEvent(ByVal sender As System.Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_MouseUpEvent)
	Public Event SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs)
	Public Event RowColChange(ByVal sender As System.Object, ByVal e As System.EventArgs)
	Public Event EnterCell(ByVal sender As System.Object, ByVal e As System.EventArgs)
	Public Event LeaveCell(ByVal sender As System.Object, ByVal e As System.EventArgs)
	Public Event Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs)
	Public Event Compare(ByVal sender As System.Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_CompareEvent)
	Public Event Collapse(ByVal sender As System.Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_CollapseEvent)
	Public Event Expand(ByVal sender As System.Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_ExpandEvent)
	Public Event OLEStartDrag(ByVal sender As System.Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_OLEStartDragEvent)
	Public Event OLEGiveFeedback(ByVal sender As System.Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_OLEGiveFeedbackEvent)
	Public Event OLESetData(ByVal sender As System.Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_OLESetDataEvent)
	Public Event OLECompleteDrag(ByVal sender As System.Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_OLECompleteDragEvent)
	Public Event OLEDragOver(ByVal sender As System.Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_OLEDragOverEvent)
	Public Event OLEDragDrop(ByVal sender As System.Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_OLEDragDropEvent)

	Public Sub New()
		MyBase.New()
	End Sub
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Public Function CanExtend(ByVal target As Object) As Boolean Implements System.ComponentModel.IExtenderProvider.CanExtend
        ' For any other target the function value keeps its default of False, so only grids get
        ' the Index property.
        If TypeOf target Is AxMSHierarchicalFlexGridLib.AxMSHFlexGrid Then
            CanExtend = BaseCanExtend(target)
        End If
    End Function
	
	Public Sub New(ByVal Container As System.ComponentModel.IContainer)
		MyBase.New(Container)
	End Sub
	
	''' <summary>
	''' Index is a Short, so element numbers range from -32768 to 32767.
	''' </summary>
	Public Function GetIndex(ByVal o As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid) As Short
		GetIndex = BaseGetIndex(o)
	End Function
	
	''' <summary>
	''' This is hidden from IntelliSense because the designer sets the index through the provided
	''' Index property.
	''' </summary>
	<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Public Sub SetIndex(ByVal o As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByVal Index As Short)
		BaseSetIndex(o, Index, False)
	End Sub
	
	<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Public Function ShouldSerializeIndex(ByVal o As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid) As Boolean
		ShouldSerializeIndex = BaseShouldSerializeIndex(o)
	End Function
	
	<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Public Sub ResetIndex(ByVal o As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid)
		BaseResetIndex(o)
	End Sub
	
	''' <summary>
	''' This is the default property, so arr(2) returns the grid whose index is 2, cast to the grid
	''' type.
	''' </summary>
	Default Public ReadOnly Property Item(ByVal Index As Short) As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
		Get
			Item = CType(BaseGetItem(Index), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid)
		End Get
	End Property
	
	''' <summary>
	''' This tells the base class which control type the array holds.
	''' </summary>
	Protected Overrides Function GetControlInstanceType() As System.Type
        Return GetType(AxMSHierarchicalFlexGridLib.AxMSHFlexGrid)
    End Function
	
	Protected Overrides Sub HookUpControlEvents(ByVal o As Object)
		' This throws InvalidCastException if o is not an AxMSHFlexGrid. GetControlInstanceType
		' names that type as the one this array holds.
		Dim ctl As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid = CType(o, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid)
		' The base class hooks its own handlers first, and the grid-specific forwarding below is
		' added after them.
		MyBase.HookUpControlEvents(o)
		' Each grid event is wired only if the matching array event already has a subscriber when
		' this grid is hooked. A handler added to the array later gets nothing from this grid
		' through this method, so subscribe before the grids are hooked.
		If Not ClickEventEvent Is Nothing Then
			AddHandler ctl.ClickEvent, New System.EventHandler(AddressOf HandleClickEvent)
		End If
		If Not KeyDownEventEvent Is Nothing Then
			AddHandler ctl.KeyDownEvent, New AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyDownEventHandler(AddressOf HandleKeyDownEvent)
		End If
		If Not DblClickEvent Is Nothing Then
			AddHandler ctl.DblClick, New System.EventHandler(AddressOf HandleDblClick)
		End If
		If Not KeyPressEventEvent Is Nothing Then
			AddHandler ctl.KeyPressEvent, New AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyPressEventHandler(AddressOf HandleKeyPressEvent)
		End If
		If Not KeyUpEventEvent Is Nothing Then
			AddHandler ctl.KeyUpEvent, New AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyUpEventHandler(AddressOf HandleKeyUpEvent)
		End If
		If Not MouseDownEventEvent Is Nothing Then
			AddHandler ctl.MouseDownEvent, New AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_MouseDownEventHandler(AddressOf HandleMouseDownEvent)
		End If
		If Not MouseMoveEventEvent Is Nothing Then
			AddHandler ctl.MouseMoveEvent, New AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_MouseMoveEventHandler(AddressOf HandleMouseMoveEvent)
		End If
		If Not MouseUpEventEvent Is Nothing Then
			AddHandler ctl.MouseUpEvent, New AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_MouseUpEventHandler(AddressOf HandleMouseUpEvent)
		End If
		If Not SelChangeEvent Is Nothing Then
			AddHandler ctl.SelChange, New System.EventHandler(AddressOf HandleSelChange)
		End If
		If Not RowColChangeEvent Is Nothing Then
			AddHandler ctl.RowColChange, New System.EventHandler(AddressOf HandleRowColChange)
		End If
		If Not EnterCellEvent Is Nothing Then
			AddHandler ctl.EnterCell, New System.EventHandler(AddressOf HandleEnterCell)
		End If
		If Not LeaveCellEvent Is Nothing Then
			AddHandler ctl.LeaveCell, New System.EventHandler(AddressOf HandleLeaveCell)
		End If
		If Not ScrollEvent Is Nothing Then
			AddHandler ctl.Scroll, New System.EventHandler(AddressOf HandleScroll)
		End If
		If Not CompareEvent Is Nothing Then
			AddHandler ctl.Compare, New AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_CompareEventHandler(AddressOf HandleCompare)
		End If
		If Not CollapseEvent Is Nothing Then
			AddHandler ctl.Collapse, New AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_CollapseEventHandler(AddressOf HandleCollapse)
		End If
		If Not ExpandEvent Is Nothing Then
			AddHandler ctl.Expand, New AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_ExpandEventHandler(AddressOf HandleExpand)
		End If
		If Not OLEStartDragEvent Is Nothing Then
			AddHandler ctl.OLEStartDrag, New AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_OLEStartDragEventHandler(AddressOf HandleOLEStartDrag)
		End If
		If Not OLEGiveFeedbackEvent Is Nothing Then
			AddHandler ctl.OLEGiveFeedback, New AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_OLEGiveFeedbackEventHandler(AddressOf HandleOLEGiveFeedback)
		End If
		If Not OLESetDataEvent Is Nothing Then
			AddHandler ctl.OLESetData, New AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_OLESetDataEventHandler(AddressOf HandleOLESetData)
		End If
		If Not OLECompleteDragEvent Is Nothing Then
			AddHandler ctl.OLECompleteDrag, New AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_OLECompleteDragEventHandler(AddressOf HandleOLECompleteDrag)
		End If
		If Not OLEDragOverEvent Is Nothing Then
			AddHandler ctl.OLEDragOver, New AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_OLEDragOverEventHandler(AddressOf HandleOLEDragOver)
		End If
		If Not OLEDragDropEvent Is Nothing Then
			AddHandler ctl.OLEDragDrop, New AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_OLEDragDropEventHandler(AddressOf HandleOLEDragDrop)
		End If
	End Sub
	
	''' <summary>
	''' Every forwarder passes on the sender unchanged, so subscribers get the grid that raised the
	''' event. Call GetIndex on the sender to learn which element fired.
	''' </summary>
	Private Sub HandleClickEvent(ByVal sender As Object, ByVal e As System.EventArgs)
		RaiseEvent ClickEvent(sender, e)
	End Sub
	
	Private Sub HandleKeyDownEvent(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyDownEvent)
		RaiseEvent KeyDownEvent(sender, e)
	End Sub
	
	Private Sub HandleDblClick(ByVal sender As Object, ByVal e As System.EventArgs)
		RaiseEvent DblClick(sender, e)
	End Sub
	
	Private Sub HandleKeyPressEvent(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyPressEvent)
		RaiseEvent KeyPressEvent(sender, e)
	End Sub
	
	Private Sub HandleKeyUpEvent(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyUpEvent)
		RaiseEvent KeyUpEvent(sender, e)
	End Sub
	
	Private Sub HandleMouseDownEvent(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_MouseDownEvent)
		RaiseEvent MouseDownEvent(sender, e)
	End Sub
	
	Private Sub HandleMouseMoveEvent(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_MouseMoveEvent)
		RaiseEvent MouseMoveEvent(sender, e)
	End Sub
	
	Private Sub HandleMouseUpEvent(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_MouseUpEvent)
		RaiseEvent MouseUpEvent(sender, e)
	End Sub
	
	Private Sub HandleSelChange(ByVal sender As Object, ByVal e As System.EventArgs)
		RaiseEvent SelChange(sender, e)
	End Sub
	
	Private Sub HandleRowColChange(ByVal sender As Object, ByVal e As System.EventArgs)
		RaiseEvent RowColChange(sender, e)
	End Sub
	
	Private Sub HandleEnterCell(ByVal sender As Object, ByVal e As System.EventArgs)
		RaiseEvent EnterCell(sender, e)
	End Sub
	
	Private Sub HandleLeaveCell(ByVal sender As Object, ByVal e As System.EventArgs)
		RaiseEvent LeaveCell(sender, e)
	End Sub
	
	Private Sub HandleScroll(ByVal sender As Object, ByVal e As System.EventArgs)
		RaiseEvent Scroll(sender, e)
	End Sub
	
	''' <summary>
	''' The e object the grid raised is passed on as it is. Fields a subscriber sets on it are set
	''' on that same object.
	''' </summary>
	Private Sub HandleCompare(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_CompareEvent)
		RaiseEvent Compare(sender, e)
	End Sub
	
	Private Sub HandleCollapse(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_CollapseEvent)
		RaiseEvent Collapse(sender, e)
	End Sub
	
	Private Sub HandleExpand(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_ExpandEvent)
		RaiseEvent Expand(sender, e)
	End Sub
	
	Private Sub HandleOLEStartDrag(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_OLEStartDragEvent)
		RaiseEvent OLEStartDrag(sender, e)
	End Sub
	
	Private Sub HandleOLEGiveFeedback(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_OLEGiveFeedbackEvent)
		RaiseEvent OLEGiveFeedback(sender, e)
	End Sub
	
	Private Sub HandleOLESetData(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_OLESetDataEvent)
		RaiseEvent OLESetData(sender, e)
	End Sub
	
	Private Sub HandleOLECompleteDrag(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_OLECompleteDragEvent)
		RaiseEvent OLECompleteDrag(sender, e)
	End Sub
	
	Private Sub HandleOLEDragOver(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_OLEDragOverEvent)
		RaiseEvent OLEDragOver(sender, e)
	End Sub
	
	Private Sub HandleOLEDragDrop(ByVal sender As Object, ByVal e As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_OLEDragDropEvent)
		RaiseEvent OLEDragDrop(sender, e)
	End Sub
End Class
