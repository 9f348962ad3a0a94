Option Strict Off
Option Explicit On
Imports System.ComponentModel
Partial Friend Class Sk_FrmOperatorGroupJK
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' This workstation's computer name, passed as the owner when asking whether a group number may
	''' be taken.
	''' </summary>
	Private P_Cl As String
	
	Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
		
		On Error Resume Next
		
		Sk_ModOperatorGroup.SK_AcceptOperatorGroupno()
		
	End Sub
	
	Private Sub Command2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Enter
		
		On Error Resume Next
		
		' FromOle reads 0x00BBGGRR, so &H80FF is red FF, green 80, blue 00, an orange shown while
		' the button has focus.
		Command2.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FF)
		
	End Sub
	
	Private Sub Command2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Leave
		
		On Error Resume Next
		
		' &HFF00 is pure green, the same Lime the designer gives the button.
		Command2.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
		
	End Sub
	
	Private Sub Command2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Command2.KeyDown

		On Error Resume Next

        Dim KeyCode As Short = eventArgs.KeyCode
		
		' Escape on any of the three buttons returns to the number field.
		If KeyCode = System.Windows.Forms.Keys.Escape Then
			Text1.Focus()
		End If
		
	End Sub
	
	Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        Dim Yesno As Microsoft.VisualBasic.MsgBoxResult

		On Error Resume Next
		
		Yesno=MsgBox("Delete  !!!" & Chr(13) & "Are you Sure ?",MsgBoxStyle.Question + MsgBoxStyle.YesNo)
        If Yesno = MsgBoxResult.Yes Then
            Sk_ModOperatorGroup.SK_DeleteOperatorGroupno()
        End If

        Yesno = Nothing
		
	End Sub
	
	Private Sub Command3_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Command3.KeyDown

		On Error Resume Next

        Dim KeyCode As Short = eventArgs.KeyCode
		
		If KeyCode = System.Windows.Forms.Keys.Escape Then
			Text1.Focus()
		End If
		
	End Sub
	
	Private Sub Command3_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Enter
		
		On Error Resume Next
		
		Command3.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FF)
		
	End Sub
	
	Private Sub Command3_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Leave
		
		On Error Resume Next
		
		Command3.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
		
	End Sub
	
	Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
		Dim Yesno As Microsoft.VisualBasic.MsgBoxResult

		On Error Resume Next
		
		' Check1 is hidden and is passed to RejectValidate on every key the form sees (KeyPreview
		' is on); only when it is checked does Reject ask before closing.
		If Check1.CheckState = System.Windows.Forms.CheckState.Checked Then
			Yesno=MsgBox("Reject ???" & Chr(13) & "Are You Sure ?",MsgBoxStyle.Question + MsgBoxStyle.YesNo)
            If Yesno = MsgBoxResult.Yes Then
                Me.Close()
            End If
		Else
            Me.Close()
		End If

        Yesno = Nothing

	End Sub
	
	
	Private Sub Command4_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Command4.KeyDown

		On Error Resume Next

        Dim KeyCode As Short = eventArgs.KeyCode
		
		If KeyCode = System.Windows.Forms.Keys.Escape Then
			Text1.Focus()
		End If
		
	End Sub
	
	Private Sub Command4_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Enter
		
		On Error Resume Next
		
		Command4.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FF)
		
	End Sub
	
	Private Sub Command4_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Leave
		
		On Error Resume Next
		
		Command4.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
		
	End Sub
	
	Private Sub Sk_FrmOperatorGroup_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

		On Error Resume Next

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		
		Call RejectValidate(KeyAscii, Check1)

	End Sub
	
	Private Sub Sk_FrmOperatorGroup_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load

		On Error Resume Next
		
		' Setting Text raises Text1_TextChanged at once, so the new number is checked, saved and
		' loaded before P_Cl is assigned below.
		Text1.Text=SK_NewMultiIntSNo( "Sno",  "OperatorGroup",  pms.G_Con, Nothing, "")
		
		' With this off, moving focus to Reject does not raise Text1_Validating, so the form can
		' still be left while the number there is refused.
		Command4.CausesValidation = False
		
		' The number field starts out of the tab order so that focus opens on the name field;
		' Text2_Enter puts it back, after which the user can tab back to the number.
		Text1.TabStop = False
		
		P_Cl = My.Computer.Name.ToString

	End Sub
	
    Private Sub Sk_FrmOperatorGroup_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        On Error Resume Next

        Call SK_CheckMultiIntSno(Text1, Text7, "Sno", "GroupName", "OperatorGroup", pms.G_Con)

    End Sub

    Private Sub Text1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.TextChanged

        On Error Resume Next

        ' The steps run in this order on every change: check the number, save it, load the group
        ' already stored under it, then expand the tree so every right is visible.
        Call SK_CheckMultiIntSno(Text1, Text7, "Sno", "GroupName", "OperatorGroup", pms.G_Con)

        Call SK_SavemultiIntSno(Text1, "Sno", "OperatorGroup", pms.G_Con)

        Call Sk_ModOperatorGroup.SK_GetPrevOperatorGroupno()

        TreeView1.ExpandAll()

    End Sub

	Private Sub Text1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.Enter
		
		On Error Resume Next
		
		Text1.SelectAll()
		
	End Sub
	
	Private Sub Text1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown

		On Error Resume Next

        Dim KeyCode As Short = eventArgs.KeyCode
		
		If KeyCode = System.Windows.Forms.Keys.Escape Then
			
			If Not Sk_MultiIntNoCreatable(Text1, "Sno", "GroupName", "OperatorGroup",  pms.G_Con,  P_Cl, "") Then
                MsgBox("Please Try Other No !!!" & Chr(13) & "No Reserved By " & P_Cl & " ???", MsgBoxStyle.Information)
                Text1.Focus()
			ElseIf SK_SavemultiIntSno(Text1, "Sno", "OperatorGroup",  pms.G_Con) = True Then 
				
				' Check2 is hidden and is passed to SK_SerialNoValidate on each key typed in the
				' number; when checked, the stored group is reloaded once and the flag cleared.
				If Check2.CheckState = System.Windows.Forms.CheckState.Checked Then
                    Call Sk_ModOperatorGroup.SK_GetPrevOperatorGroupno()
                    Check2.CheckState = System.Windows.Forms.CheckState.Unchecked
				End If
				
				' With a name already entered, focus goes to Accept; with none, it goes to Reject.
				If Trim(Text2.Text) <> "" Then
					Command2.Focus()
				Else
					Command4.Focus()
				End If
				
			End If
			
		End If
		
	End Sub
	
	Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress

		On Error Resume Next
		
		KeyF(eventArgs)

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		
		eventArgs.KeyChar = ChrW(KeyValidate(KeyAscii))

        ' KeyChar was just replaced by KeyValidate's result, so it is read again and the
        ' serial-number check sees the filtered key.
        KeyAscii = Asc(eventArgs.KeyChar)
		
		Call SK_SerialNoValidate(KeyAscii, Check2)

	End Sub
	
	Private Sub Text1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyUp

		On Error Resume Next

        Dim KeyCode As Short = eventArgs.KeyCode
		
		Call SK_PrevMultiIntSno(KeyCode, Text1, "Sno", "GroupName", "OperatorGroup", pms.G_Con, Nothing, "", 0)
		
	End Sub
	
	Private Sub Text1_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Text1.Validating

		On Error Resume Next
		
		If Not Sk_MultiIntNoCreatable(Text1, "Sno", "GroupName", "OperatorGroup",  pms.G_Con,  P_Cl, "") Then
            MsgBox("Please Try Other No !!!" & Chr(13) & "No Reserved By " & P_Cl & " ???", MsgBoxStyle.Information)
            ' Cancelling keeps focus in the number field until a usable number is entered.
            eventArgs.Cancel = True
		ElseIf Not SK_SavemultiIntSno(Text1, "Sno", "OperatorGroup",  pms.G_Con) Then 
			eventArgs.Cancel = True
		ElseIf Check2.CheckState = System.Windows.Forms.CheckState.Checked Then 
			
			Call Sk_ModOperatorGroup.SK_GetPrevOperatorGroupno()
            Check2.CheckState = System.Windows.Forms.CheckState.Unchecked
			
		End If
		
	End Sub
	
	Private Sub Text2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text2.Enter
		
		On Error Resume Next
		
		Text2.SelectAll()
		
		If Not Text1.TabStop Then
			Text1.TabStop = True
		End If
		
	End Sub
	
	
	Private Sub Text2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown

		On Error Resume Next
		
		Call Keyb(eventArgs)
		
	End Sub
	
	Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress

		On Error Resume Next
		
		KeyF(eventArgs)

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		
		eventArgs.KeyChar = ChrW(KeyValidateSpecialChar(KeyAscii))

	End Sub
	
    Private Sub TreeView1_AfterCheck(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCheck

        ' Setting Checked from code raises AfterCheck with Action Unknown, so the cascade runs
        ' only for a user's click and does not start again for each child that
        ' JK_CheckAllChildNodes ticks.
        If e.Action <> TreeViewAction.Unknown Then

            If e.Node.Nodes.Count > 0 Then

                Call JK_CheckAllChildNodes(e.Node, e.Node.Checked)

            End If

        End If
    End Sub
	Private Sub Text2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text2.TextChanged

    End Sub

    Private Sub Sk_FrmOperatorGroupJK_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        P_Cl = Nothing
        GC.Collect()

    End Sub
End Class
