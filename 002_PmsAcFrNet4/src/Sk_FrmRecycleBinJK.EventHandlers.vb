Option Strict Off
Option Explicit On
Partial Friend Class Sk_FrmRecycleBinJK

	''' <summary>
	''' Lists today's deleted records; Enter in the type or a date box lists them again, Space (or
	''' a double-click) marks a row and F3 marks all, and the buttons restore or purge the marked rows.
	''' </summary>
	Private Sub Sk_FrmRecycleBinJK_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error Resume Next
		Call Sk_LoadRecycleBin()
	End Sub

	Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress, MaskEdBox1.KeyPress, MaskEdBox2.KeyPress
		On Error Resume Next
		If Asc(eventArgs.KeyChar) = Keys.Return Then Call Sk_GetRecycleBin()
	End Sub

	Private Sub MSHFlexGrid1_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxMSHierarchicalFlexGridLib.DMSHFlexGridEvents_KeyDownEvent) Handles MSHFlexGrid1.KeyDownEvent
		On Error Resume Next
		Call SK_RecycleSelection(Me, eventArgs.keyCode, MSHFlexGrid1)
	End Sub

	Private Sub MSHFlexGrid1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MSHFlexGrid1.DblClick
		On Error Resume Next
		Call SK_RecycleSelection(Me, Keys.Space, MSHFlexGrid1)
	End Sub

	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		On Error Resume Next
		Call Sk_RestoreRecycle()
	End Sub

	Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
		On Error Resume Next
		Call Sk_DeleteRecycle()
	End Sub

	Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
		Me.Close()
	End Sub
End Class
