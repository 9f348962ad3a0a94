Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Module Sk_ModOperator
	Public Sub SK_DeleteOperatorno()
        Dim Rs_Bank As New ADODB.Recordset, k As String

        With Sk_FrmOperator
            .ApplyUpdate = True
            Rs_Bank.Open("Delete * from Operator where Sno = (" & Val(.Text1.Text) & ")", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockPessimistic)
            If Rs_Bank.State = ObjectStateEnum.adStateOpen Then Rs_Bank.Close()
            Rs_Bank.Open("Delete * From OperatorRight Where Sno = (" & Val(.Text1.Text) & ")", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            Rs_Bank.Open("Delete * From OperatorRightsDetail Where Sno = (" & Val(.Text1.Text) & ")", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            If Rs_Bank.State = ObjectStateEnum.adStateOpen Then Rs_Bank.Close()
            k = .Text1.Text
            .Text1.Text = ""
            .Text1.Text = k
            .Text2.Focus()
        End With
        k = Nothing
        Rs_Bank = Nothing
    End Sub
	Public Sub SK_GetPrevOperatorno()
		On Error Resume Next
		
		Dim Rs_Bank As ADODB.Recordset
		Dim V As String
		Dim rows As Integer
		Dim Valid As Integer
		Dim Rs_Check As New ADODB.Recordset
		
		With Sk_FrmOperator
			.Frame3.Enabled = True
			getpre = False
			Valid = 5
			.Check4.CheckState = System.Windows.Forms.CheckState.Unchecked
			.Check5.CheckState = System.Windows.Forms.CheckState.Unchecked
			.Check6.CheckState = System.Windows.Forms.CheckState.Unchecked
			.Check3.CheckState = System.Windows.Forms.CheckState.Unchecked
			.Check1.CheckState = System.Windows.Forms.CheckState.Unchecked
			.Text2.Text = ""
			.Text3.Text = ""
			.Text4.Text = ""
			.Text8.Text = ""
			.Text5.Text = ""
			.Text9.Text = ""
			.Text6.Text = ""
			.txtLockF5Return.Text = ""
			.Check7.CheckState = System.Windows.Forms.CheckState.Unchecked
			.MaskEdBox2.Text = "  :  :   "
			.TreeView1.Nodes.Clear()
			Rs_Bank = New Recordset
			.TxtLastDays.Text = ""
			.CheckBox2.CheckState = System.Windows.Forms.CheckState.Unchecked
			.RadCurDate.Checked = False

			Rs_Bank.Open("Select * from Operator where Sno = (" & Val(.Text1.Text) & ")", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
			rows = Rs_Bank.RecordCount()
			
			If rows > 0 Then
				getpre = True
				If Val(.Text10.Text) = 0 Or (Val(.Text10.Text) = 1 And UCase(LoginOperator) = "ADMINISTRATOR") Then
                    If CInt(IIf(IsDBNull(Rs_Bank.Fields("group").Value), 0, Rs_Bank.Fields("group").Value)) = 0 Then Valid = 0
                ElseIf Val(.Text10.Text) = 1 Then
                    If Rs_Bank.Fields("group").Value = 0 Or UCase(Rs_Bank.Fields("UserName").Value) = "ADMINISTRATOR" Then Valid = 0
                ElseIf Val(.Text10.Text) = 2 Then 'Admin
                    If Rs_Bank.Fields("group").Value < 2 Then Valid = 0
				ElseIf Val(.Text10.Text) = 3 Then
                    If Rs_Bank.Fields("group").Value < 3 Or Rs_Bank.Fields("UserName").Value <> LoginOperator Then Valid = 0 'potentially previous user, not necessarily self
                Else
                    If Rs_Bank.Fields("group").Value < 3 Or Rs_Bank.Fields("UserName").Value <> LoginOperator Then Valid = 0 'potentially previous user, not necessarily self
                End If
				
				If Val(Valid) > 0 Then
					.Command2.Text = "&Modify"
                    If Not IsDBNull(IsDate(Rs_Bank.Fields("Date").Value)) Then
                        If IsDate(Rs_Bank.Fields("Date").Value) Then
                            .MaskEdBox1.Text = Format((Rs_Bank.Fields("Date").Value), "dd/MM/yyyy")
                        Else
                            .MaskEdBox1.Text = ""
                        End If
                    Else

                        .MaskEdBox1.Text = ""
                    End If

                    If Not IsDBNull(Rs_Bank.Fields("IdleOutTime").Value) Then .MaskEdBox2.Text = Rs_Bank.Fields("IdleOutTime").Value

					If Not IsDBNull(Rs_Bank.Fields("UserName").Value) Then
                        If Rs_Bank.Fields("UserName").Value <> "" Then
                            .Text2.Text = Rs_Bank.Fields("UserName").Value
                        Else
                            .Text2.Text = ""
                        End If
                    Else

                        .Text2.Text = ""
                    End If

					If Not IsDBNull(Rs_Bank.Fields("Password").Value) Then
                        If Rs_Bank.Fields("Password").Value <> "" Then
                            .Text3.Text = Rs_Bank.Fields("Password").Value
                        Else
                            .Text3.Text = ""
                        End If
                    Else

                        .Text3.Text = ""
                    End If

					If Not IsDBNull(Rs_Bank.Fields("Password").Value) Then
                        If Rs_Bank.Fields("Password").Value <> "" Then
                            .Text4.Text = Rs_Bank.Fields("Password").Value
                        Else
                            .Text4.Text = ""
                        End If
                    Else

                        .Text4.Text = ""
                    End If

					If Not IsDBNull(Rs_Bank.Fields("group").Value) Then
                        If Rs_Bank.Fields("group").Value <> "" Then
                            .Text8.Text = Rs_Bank.Fields("group").Value
                        Else
                            .Text8.Text = ""
                        End If
                    Else

                        .Text8.Text = ""
                    End If

                    If Val(.Text8.Text) > 0 Then .Text5.Text = SK_CodeStr("groupname", "Sno", CStr(Val(.Text8.Text)), "OperatorGroup", G_Con)

					If Not IsDBNull(Rs_Bank.Fields("Pcode").Value) Then
                        If Rs_Bank.Fields("Pcode").Value <> "" Then
                            .Text9.Text = Rs_Bank.Fields("Pcode").Value
                        Else
                            .Text9.Text = 0
                        End If
                    Else

                        .Text9.Text = 0
                    End If

                    If Not IsDBNull(Rs_Bank.Fields("LockF5Return").Value) Then
                        If Rs_Bank.Fields("LockF5Return").Value <> "" Then
                            .txtLockF5Return.Text = getf5ReturnValue("", Rs_Bank.Fields("LockF5Return").Value)
                        Else
                            .txtLockF5Return.Text = ""
                        End If
                    Else
                        .txtLockF5Return.Text = ""
                    End If

                    If Val(.Text9.Text) > 0 Then .Text6.Text = SK_CodeStr("pname", "Pcode", CStr(Val(.Text9.Text)), "Party", G_Con)

					If Rs_Bank.Fields("Savepassword").Value = True Then
						.Check3.CheckState = System.Windows.Forms.CheckState.Checked
					Else
						.Check3.CheckState = System.Windows.Forms.CheckState.Unchecked
					End If
					If Rs_Bank.Fields("Lastmodify").Value = True Then
						.Check4.CheckState = System.Windows.Forms.CheckState.Checked
					Else
						.Check4.CheckState = System.Windows.Forms.CheckState.Unchecked
					End If
					If Rs_Bank.Fields("ViewRecords").Value = True Then
						.Check5.CheckState = System.Windows.Forms.CheckState.Checked
					Else
						.Check5.CheckState = System.Windows.Forms.CheckState.Unchecked
					End If
					If Rs_Bank.Fields("Autocomplete").Value = True Then
						.Check6.CheckState = System.Windows.Forms.CheckState.Checked
					Else
						.Check6.CheckState = System.Windows.Forms.CheckState.Unchecked
					End If
                    If Rs_Bank.Fields("LastDaysmodify").Value = True Then
                        .CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
                    Else
                        .CheckBox2.CheckState = System.Windows.Forms.CheckState.Unchecked
                    End If
                    If Rs_Bank.Fields("ActiveFromInvDate").Value = True Then
                        .RadInvDate.Checked = True
                    Else
                        .RadInvDate.Checked = False
                    End If
                    If Rs_Bank.Fields("ActiveFromCurDate").Value = True Then
                        .RadCurDate.Checked = True
                    Else
                        .RadCurDate.Checked = False
                    End If
                    If Val(Rs_Bank.Fields("NoOfDays").Value) > 0 Then
                        .TxtLastDays.Text = Rs_Bank.Fields("NoOfDays").Value
                    Else
                        .TxtLastDays.Text = ""
                    End If

                    If .RadCurDate.Checked = False Then .RadInvDate.Checked = True

                    Rs_Check.Open("Select * from Operator ", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

                    If Rs_Check.RecordCount > 0 Then
                        .Check7.CheckState = System.Windows.Forms.CheckState.Checked
                        Do While Not Rs_Check.EOF
                            If IsDBNull(Rs_Check.Fields("IdleOutTime").Value) Then
                                .Check7.CheckState = System.Windows.Forms.CheckState.Unchecked
                                Exit Do
                            End If
                            If LTrim(RTrim(.MaskEdBox2.Text)) <> LTrim(RTrim(Rs_Check.Fields("IdleOutTime").Value)) Then
                                .Check7.CheckState = System.Windows.Forms.CheckState.Unchecked
                                Exit Do
                            End If

                            Rs_Check.MoveNext()
                        Loop
                    End If

                    If Rs_Check Is Nothing = False Then Rs_Check.Close()

                    SK_GetOperatorGroupRight()

                Else
                    .Command2.Text = "&Accept"
                    .Frame3.Enabled = False

                End If
            Else
                .Command2.Text = "&Accept"
            End If

            If Rs_Bank Is Nothing = False Then Rs_Bank.Close()

            If Val(Valid) > 0 Then
                Rs_Bank.Open("Select * From OperatorRight Where Sno = (" & Val(.Text1.Text) & ")", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                rows = Rs_Bank.RecordCount()
                If rows > 0 Then
                    Do Until Rs_Bank.EOF
                        If IsDBNull(Rs_Bank.Fields("Rights").Value) Then
                            V = ""
                        Else
                            V = Rs_Bank.Fields("Rights").Value
                        End If
                        JK_GetOperatorRightNode(.TreeView1.Nodes(0), V)
                        JK_GetOperatorRightNode(.TreeView1.Nodes(1), V)
                        JK_GetOperatorRightNode(.TreeView1.Nodes(2), V)
                        JK_GetOperatorRightNode(.TreeView1.Nodes(3), V)
                        Rs_Bank.MoveNext()
                    Loop
                End If


                If Rs_Bank Is Nothing = False Then Rs_Bank.Close()
            End If
            .Text1.Focus()
        End With
        V = Nothing
        rows = 0
        Valid = 0
        Rs_Check = Nothing
        Rs_Bank = Nothing
    End Sub
    Public Sub SK_GetOperatorGroupRight()
        Dim i As String, rows As Integer, Rs_addgroupRight As ADODB.Recordset
        On Error Resume Next

        With Sk_FrmOperator
            .TreeView1.Nodes.Clear()
            If LTrim(RTrim(.Text5.Text)) <> "" Then
                SK_AddMenuList(.TreeView1, JK_Mdiparent)
                Rs_addgroupRight = New Recordset
                Rs_addgroupRight.Open("Select * From OperatorGroupRight Where Sno = (" & Val(.Text8.Text) & ")", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                rows = Rs_addgroupRight.RecordCount()
                If rows > 0 Then
                    Do Until Rs_addgroupRight.EOF
                        If Not IsDBNull(Rs_addgroupRight.Fields("Rights").Value) Then
                            i = Rs_addgroupRight.Fields("Rights").Value
                        Else
                            i = 0
                        End If
                        JK_GetOperatorGroupRightNode(.TreeView1.Nodes(0), i)
                        JK_GetOperatorGroupRightNode(.TreeView1.Nodes(1), i)
                        JK_GetOperatorGroupRightNode(.TreeView1.Nodes(2), i)
                        JK_GetOperatorGroupRightNode(.TreeView1.Nodes(3), i)
                        Rs_addgroupRight.MoveNext()
                    Loop
                End If
                If Rs_addgroupRight Is Nothing = False Then Rs_addgroupRight.Close()
            End If
        End With
        i = 0
        rows = 0
        Rs_addgroupRight = Nothing
    End Sub
End Module
