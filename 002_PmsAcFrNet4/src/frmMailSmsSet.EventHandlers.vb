Option Strict Off
Option Explicit On
Partial Friend Class frmMailSmsSet

	''' <summary>
	''' Enter in the person-code box adds the typed person to the grid unless the name is there
	''' already; a double-click takes a grid row back into the boxes; Accept saves the window.
	''' </summary>
	Private Sub txtmgtPersonNo_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtmgtPersonNo.KeyPress
		On Error Resume Next
		If Asc(eventArgs.KeyChar) = Keys.Return AndAlso Not rkCheckDupMgtParty() Then Call rKAddNewRecordInGrid()
	End Sub

	Private Sub dgSmsMgtPhNoSetting_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles dgSmsMgtPhNoSetting.DblClick
		On Error Resume Next
		Call rKUpdateRecordFromGrid()
	End Sub

	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		On Error Resume Next
		Call asSaveSMSSetting261113()
	End Sub
End Class
