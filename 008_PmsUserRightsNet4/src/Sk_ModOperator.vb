Imports ADODB
Partial Public Module Sk_ModOperator


    Public getpre As Boolean = False
    '------------------------------------------------------------------------------------
    Public StringForF5Selection As String = "SALE,PUR,T-IN,T-OUT,SALE | PUR,SALE | T-IN,SALE | T-OUT,PUR | T-IN,PUR | T-OUT,T-IN | T-OUT,SALE | PUR | T-IN,SALE | PUR | T-OUT,SALE | T-IN | T-OUT,PUR | T-IN | T-OUT,SALE | PUR | T-IN | T-OUT"

    '-----------------------------------------------------------------------
    Public Sub SK_PrepareOperatorForm()
        On Error Resume Next
        Dim MyCount As Integer
        Dim mytable As ADODB.Recordset
        With Sk_FrmOperator
            mytable = New ADODB.Recordset
            mytable.Open("Select * From Operator Where Ltrim(Rtrim(Username)) = '" + Replace(LTrim(RTrim(LoginOperator)), "'", "''") + "'", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            MyCount = mytable.RecordCount
            If MyCount > 0 Then
                If Not IsDBNull(mytable.Fields("group").Value) Then
                    If mytable.Fields("group").Value <> "" Then
                        .Text10.Text = mytable.Fields("group").Value
                    Else
                        .Text10.Text = ""
                    End If
                Else
                    .Text10.Text = ""
                End If
            End If
            If Not mytable Is Nothing Then mytable.Close()
            Dim ASCDSC As String = ""
            If Mytable328.Fields("ComboAscDsc").Value <> 0 Then
                ASCDSC = " Order By Operator.Sno asc"
            Else
                ASCDSC = " Order By Operator.Sno desc"
            End If
            If Val(.Text10.Text) = 0 Or (LoginOperator = "Administrator" And Val(.Text10.Text) = 1) Then
                .Text11.Text = "SELECT Operator.Sno, Operator.UserName, OperatorGroup.GroupName, party.pname FROM (Operator LEFT JOIN OperatorGroup ON Operator.[group] = OperatorGroup.Sno) LEFT JOIN party ON Operator.Pcode = party.pcode Where Operator.[group] > (0) " + ASCDSC
            ElseIf Val(.Text10.Text) = 1 Then
                .Text11.Text = "SELECT Operator.Sno, Operator.UserName, OperatorGroup.GroupName, party.pname FROM (Operator LEFT JOIN OperatorGroup ON Operator.[group] = OperatorGroup.Sno) LEFT JOIN party ON Operator.Pcode = party.pcode Where Operator.UserName <> 'Administrator' And Operator.[group] > (0) " + ASCDSC
            ElseIf Val(.Text10.Text) = 2 Then
                .Text11.Text = "SELECT Operator.Sno, Operator.UserName, OperatorGroup.GroupName, party.pname FROM (Operator LEFT JOIN OperatorGroup ON Operator.[group] = OperatorGroup.Sno) LEFT JOIN party ON Operator.Pcode = party.pcode Where Operator.[group] > (1) " + ASCDSC
            ElseIf Val(.Text10.Text) = 3 Then
                .Text11.Text = "SELECT Operator.Sno, Operator.UserName, OperatorGroup.GroupName, party.pname FROM (Operator LEFT JOIN OperatorGroup ON Operator.[group] = OperatorGroup.Sno) LEFT JOIN party ON Operator.Pcode = party.pcode Where Operator.[group] > (2) And Operator.UserName = '" + Replace(LoginOperator, "'", "''") + "' " + ASCDSC
            Else
                .Text11.Text = "SELECT Operator.Sno, Operator.UserName, OperatorGroup.GroupName, party.pname FROM (Operator LEFT JOIN OperatorGroup ON Operator.[group] = OperatorGroup.Sno) LEFT JOIN party ON Operator.Pcode = party.pcode Where Operator.[group] > (2) And Operator.UserName = '" + Replace(LoginOperator, "'", "''") + "' " + ASCDSC
            End If
        End With
        mytable = Nothing
        MyCount = 0
    End Sub
    '----------------------------------------------------------------------------------------------------
    Public Function SK_PrevMultiIntUserno(ByRef KeyCode As Short, ByRef P_Nbox As TextBox, ByRef Fd1 As String, ByRef Fd2 As String, ByRef Tbl As String, ByRef P_Cnn As Connection, ByRef P_Sbox As TextBox)
        On Error Resume Next
        Dim C2, S1 As String
        Dim Myrst As Recordset
        Dim NU As String
        With P_Nbox
            KeyCode = Sk_RightsKeyValidate(.FindForm, KeyCode, False, "")
            Myrst = New Recordset
            S1 = P_Sbox.Text
            Select Case KeyCode
                Case Keys.PageUp, Keys.Up
                    Cursor.Current = Cursors.WaitCursor
                    Myrst = New Recordset
                    Myrst.Open(S1, P_Cnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                    NU = .Text
                    Myrst.Find(Fd1 & " Like " & "'" & NU & "'")
                    Myrst.MovePrevious()
                    If LTrim(RTrim(C2)) <> "" Then
                        If Sk_DateWiseRights(LoginOperator, Tbl, C2, Myrst.Fields(C2 + ""), P_Nbox.FindForm, P_Cnn) = True Then
                            If IsDBNull(Myrst.Fields(Fd1 + "").Value) Then
                                .Text = ""
                            Else
                                .Text = Myrst.Fields(Fd1 + "").Value
                            End If
                        End If
                    Else
                        If IsDBNull(Myrst.Fields(Fd1 + "").Value) Then
                            .Text = ""
                        Else
                            .Text = Myrst.Fields(Fd1 + "").Value
                        End If
                    End If
                    If Not Myrst Is Nothing Then Myrst.Close()
                    Cursor.Current = Cursors.Default
                Case Keys.PageDown, Keys.Down
                    Cursor.Current = Cursors.WaitCursor
                    Myrst = New Recordset
                    Myrst.Open(S1, P_Cnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                    NU = .Text
                    Myrst.Find(Fd1 & " Like " & "'" & NU & "'")
                    Myrst.MoveNext()
                    If LTrim(RTrim(C2)) <> "" Then
                        If Sk_DateWiseRights(LoginOperator, Tbl, C2, Myrst.Fields(C2 + ""), P_Nbox.FindForm, P_Cnn) = True Then
                            If IsDBNull(Myrst.Fields(Fd1 + "").Value) Then
                                .Text = ""
                            Else
                                .Text = Myrst.Fields(Fd1 + "").Value
                            End If
                        End If
                    Else
                        If IsDBNull(Myrst.Fields(Fd1 + "").Value) Then
                            .Text = ""
                        Else
                            .Text = Myrst.Fields(Fd1 + "").Value
                        End If
                    End If
                    If Not Myrst Is Nothing Then Myrst.Close()
                    Cursor.Current = Cursors.Default
                Case Keys.Insert
                    Cursor.Current = Cursors.WaitCursor
                    If UCase(Fd1) = "NO" Then Fd1 = "[NO]"
                    .Text = SK_NewMultiIntSNo(Fd1, Tbl, P_Cnn, Nothing, "")
                    Cursor.Current = Cursors.Default
            End Select
        End With
        C2 = Nothing
        S1 = Nothing
        Myrst = Nothing
        NU = Nothing
    End Function
    '-----------------------------------------------------------------------
    Public Sub SK_AcceptOperatorno()
        On Error Resume Next
        Dim OperatorName As String
        Dim MyCount As Integer
        Dim MyRst As ADODB.Recordset
        With Sk_FrmOperator
            If LTrim(RTrim(.Text1.Text)) = "" Then
                MsgBox("Please Enter No. ???", vbInformation)
                .Text1.Focus()
                Exit Sub
            End If
            If .Text1.Text = "0" Then
                MsgBox("No. Cannot be Zero ???", vbInformation)
                .Text1.Focus()
                Exit Sub
            End If
            If LTrim(RTrim(.Text2.Text)) = "" Then
                MsgBox("Please Enter User Name ???", vbInformation)
                .Text2.Focus()
                Exit Sub
            End If
            If LTrim(RTrim(.Text3.Text)) = "" Then
                MsgBox("Please Enter Password ???", vbInformation)
                .Text3.Focus()
                Exit Sub
            End If
            If LTrim(RTrim(.Text4.Text)) = "" Then
                MsgBox("Please Re-Enter Password ???", vbInformation)
                .Text4.Focus()
                Exit Sub
            End If
            If LTrim(RTrim(.Text4.Text)) <> LTrim(RTrim(.Text3.Text)) Then
                MsgBox("Mismatch Password ???", vbInformation)
                .Text4.Focus()
                Exit Sub
            End If
            If SK_DuplicateRecord("Sno", "UserName", "Operator", .Text1.Text, .Text2.Text) = True Then
                MsgBox("Duplicate User Name Not Allowed ???", vbInformation)
                .Text2.Focus()
                Exit Sub
            End If
            If LTrim(RTrim(.Text5.Text)) = "" Then
                MsgBox("Please Enter Operator Group ???", vbInformation)
                .Text5.Focus()
                Exit Sub
            End If
            .ApplyUpdate = True
            MyRst = New ADODB.Recordset
            On Error GoTo Err1
            G_Con.BeginTrans()
            MyRst.Open("Delete * From OperatorRight Where Sno = (" & Val(.Text1.Text) & ")", G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
            MyRst.Open("Select * from OperatorRight where Sno = (" & Val(.Text1.Text) & ")", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockPessimistic)
            If .TreeView1.Nodes.Count > 0 Then
                JK_GetFullpathOfNode(.TreeView1.Nodes(0), MyRst)
                If .TreeView1.Nodes.Count > 1 Then JK_GetFullpathOfNode(.TreeView1.Nodes(1), MyRst)
                If .TreeView1.Nodes.Count > 2 Then JK_GetFullpathOfNode(.TreeView1.Nodes(2), MyRst)
                If .TreeView1.Nodes.Count > 3 Then JK_GetFullpathOfNode(.TreeView1.Nodes(3), MyRst)
            End If
            If Not MyRst Is Nothing Then MyRst.Close()
            MyRst.Open("Select * from Operator where Sno = (" & Val(.Text1.Text) & ")", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockPessimistic)
            MyCount = MyRst.RecordCount
            If MyCount = 0 Then
                MyRst.AddNew()
            End If
            If MyCount = 0 Then MyRst.Fields("Sno").Value = .Text1.Text
            If Replace(.MaskEdBox1.Text, " ", "") <> "//" Then
                MyRst.Fields("Date").Value = .MaskEdBox1.Text
            End If
            If LTrim(RTrim(.Text2.Text)) <> "" Then
                MyRst.Fields("UserName").Value = LTrim(RTrim(.Text2.Text))
            End If
            If LTrim(RTrim(.Text3.Text)) <> "" Then
                MyRst.Fields("Password").Value = LTrim(RTrim(.Text3.Text))
            End If
            If LTrim(RTrim(.Text5.Text)) <> "" Then
                MyRst.Fields("group").Value = Val(.Text8.Text)
            End If
            If LTrim(RTrim(.Text6.Text)) <> "" Then
                MyRst.Fields("Pcode").Value = Val(.Text9.Text)
            End If
            If Replace(.MaskEdBox2.Text, " ", "") <> "::" Then
                MyRst.Fields("IdleOutTime").Value = .MaskEdBox2.Text
            Else
                MyRst.Fields("IdleOutTime").Value = System.DBNull.Value
            End If
            If .Check3.CheckState = CheckState.Checked Then
                MyRst.Fields("Savepassword").Value = True
            Else
                MyRst.Fields("Savepassword").Value = False
            End If
            If .Check4.CheckState = CheckState.Checked Then
                MyRst.Fields("Lastmodify").Value = True
            Else
                MyRst.Fields("Lastmodify").Value = False
            End If
            If .Check5.CheckState = CheckState.Checked Then
                MyRst.Fields("ViewRecords").Value = True
            Else
                MyRst.Fields("ViewRecords").Value = False
            End If
            If .Check6.CheckState = CheckState.Checked Then
                MyRst.Fields("Autocomplete").Value = True
            Else
                MyRst.Fields("Autocomplete").Value = False
            End If


            If .CheckBox2.CheckState = CheckState.Checked Then
                MyRst.Fields("LastDaysmodify").Value = True
            Else
                MyRst.Fields("LastDaysmodify").Value = False
            End If
            If .RadInvDate.Checked = True Then
                MyRst.Fields("ActiveFromInvDate").Value = True
            Else
                MyRst.Fields("ActiveFromInvDate").Value = False
            End If
            If .RadCurDate.Checked = True Then
                MyRst.Fields("ActiveFromCurDate").Value = True
            Else
                MyRst.Fields("ActiveFromCurDate").Value = False
            End If
            If Val(.TxtLastDays.Text) > 0 Then
                MyRst.Fields("NoOfDays").Value = Val(.TxtLastDays.Text)
            Else
                MyRst.Fields("NoOfDays").Value = System.DBNull.Value
            End If
            If LTrim(RTrim(.txtLockF5Return.Text)) <> "" Then
                Dim f5val As String = .txtLockF5Return.Text
                Dim Str1 As Short = 0
                Str1 = Val(getf5ReturnValue(f5val, 0))
                MyRst.Fields("LockF5Return").Value = Str1
            End If
            If MyCount = 0 Then
                MyRst.Update()
            Else
                MyRst.UpdateBatch(AffectEnum.adAffectCurrent)
            End If
            If MyCount = 0 Then
                MyRst.Update()
            Else
                MyRst.UpdateBatch(AffectEnum.adAffectCurrent)
            End If
            OperatorName = LTrim(RTrim(.Text2.Text))
            If Not MyRst Is Nothing Then MyRst.Close()
            If .Check7.CheckState = CheckState.Checked Then
                MyRst.Open("Select * from Operator", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
                If MyRst.RecordCount > 0 Then
                    Do While Not MyRst.EOF
                        If Replace(.MaskEdBox2.Text, " ", "") <> "::" Then
                            MyRst.Fields("IdleOutTime").Value = .MaskEdBox2.Text
                        Else
                            MyRst.Fields("IdleOutTime").Value = System.DBNull.Value
                        End If
                        MyRst.UpdateBatch(AffectEnum.adAffectCurrent)
                        MyRst.UpdateBatch(AffectEnum.adAffectCurrent)
                        MyRst.MoveNext()
                    Loop
                End If
                If Not MyRst Is Nothing Then MyRst.Close()
            End If
            G_Con.CommitTrans()
            On Error Resume Next
            If .Command2.Text = "&Accept" Then
                .Text1.Text = SK_NewMultiIntSNo("Sno", "Operator", G_Con, Nothing, "")
                .Text2.Focus()
            Else
                .Text1.Focus()
            End If
            SK_CheckMultiIntSno(.Text1, .Text7, "Sno", "UserName", "Operator", G_Con)
        End With
        Exit Sub
Err1:
        MsgBox(Err.Description)
        G_Con.RollbackTrans()
        Exit Sub
Err2:
        Resume Next
        OperatorName = Nothing
        MyCount = 0
        MyRst = Nothing
    End Sub

    '----------------------------------------------------------------------------------------------------------------------------------------------

End Module
