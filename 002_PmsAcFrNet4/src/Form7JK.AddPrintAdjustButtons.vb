Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class Form7JK

	''' <summary>
	''' Adds the district chosen in Combo6 with the share typed in Text17 to List1/List2 and the
	''' count and total (Text19, Text18); List1's Enter and double-click take an entry back out.
	''' </summary>
	Private Sub Command5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command5.Click
		On Error Resume Next
		If Len(LTrim(RTrim(Combo6.Text))) <= 0 Then Exit Sub
		List1.Items.Add(Combo6.Text)
		List2.Items.Add(Text17.Text)
		Text19.Text = Val(Text19.Text) + 1
		Text18.Text = Val(Text18.Text) + Val(Text17.Text)
		Text17.Text = ""
		Combo6.Focus()
	End Sub

	''' <summary>
	''' Adds the typed line (Combo3 Dr/Cr, Text3 account, Text4 debit, Text5 credit) to MSHFlexGrid1,
	''' counts it in Text7 and works out the totals; the grid's Enter and double-click take a line
	''' back out the same way.
	''' </summary>
	Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
		On Error Resume Next
		Dim R As Integer
		If Len(LTrim(RTrim(Text3.Text))) = 0 Then Exit Sub
		R = MSHFlexGrid1.Rows
		MSHFlexGrid1.Rows = R + 1
		MSHFlexGrid1.set_TextMatrix(R, 0, Combo3.Text)
		MSHFlexGrid1.set_TextMatrix(R, 1, LTrim(RTrim(Text3.Text)))
		MSHFlexGrid1.set_TextMatrix(R, 2, VB6.Format(Val(Text4.Text), "########0.00"))
		MSHFlexGrid1.set_TextMatrix(R, 3, VB6.Format(Val(Text5.Text), "########0.00"))
		Text7.Text = Val(Text7.Text) + 1
		Text3.Text = ""
		Text4.Text = ""
		Text5.Text = ""
		Call SetBalanceV(Me)
		Combo3.Focus()
	End Sub

	''' <summary>
	''' Accept Print saves the voucher as Accept/Modify does, then prints it (print.txt and the print
	''' dialog) once it is saved.
	''' </summary>
	Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
		On Error Resume Next
		Dim VNO As String = LTrim(RTrim(Text1.Text))
		Dim Saved As Object = pmsFrmRevChargVhrobjControl
		Call Command1_Click(Command1, New System.EventArgs())
		' Only a save builds new detail windows for the next voucher; a refusal or "No" keeps them.
		If pmsFrmRevChargVhrobjControl Is Saved Then Exit Sub
		Call VoucherPrintDosGeneral(VNO, PrintDialog)
	End Sub

	''' <summary>
	''' The bill-adjustment button does what Ctrl+D does in Form7_KeyDown.
	''' </summary>
	Private Sub Command7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command7.Click
		On Error Resume Next
		Call Form7_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.Control Or Keys.D))
	End Sub

	Private Sub Command7_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command7.Enter
		On Error Resume Next
		Command7.BackColor = System.Drawing.Color.Red
	End Sub

	Private Sub Command7_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command7.Leave
		On Error Resume Next
		Command7.BackColor = System.Drawing.Color.Lime
	End Sub
End Class
