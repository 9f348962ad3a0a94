Option Strict Off
Option Explicit On

Imports ADODB
Imports Microsoft.VisualBasic.Compatibility
Module SK_ModVchtypeMaster

    ''' <summary>
    ''' Option1 and Text6 = 1 are set together so the selected entry type and the value saved as
    ''' Entype agree from the start.
    ''' </summary>
    Public Sub Sk_PrepareMultiVchForm(ByRef Mform As Object)

        ' With Resume Next, a failing statement is passed over and the next line runs. A failed
        ' query therefore leaves RecordCount reads and later steps working on whatever state
        ' remains.
        On Error Resume Next

        With Mform
            .Option1.Checked = True
            .Text6.Text = 1
            SKP_AddShortcutKeys(.Combo1)
            ' Text1 starts at the next free serial from vchtype.
            .Text1.Text = SK_NewMultiIntSNo("sno", "Vchtype", G_Con, Nothing, "")
        End With

    End Sub

    ''' <summary>
    ''' Returns True, and puts the required length in P_Fx, only when the trimmed length of Text3
    ''' differs from the trimmed length of the first stored prefix. An empty vchtype table always
    ''' gives False. The row being modified counts as a stored prefix too.
    ''' </summary>
    Public Function Sk_FalsePrefix(ByRef Mform As Object, ByRef P_Fx As Object) As Boolean

        On Error Resume Next

        Dim Fx, Fy, Fz
        Dim G_Rs As Recordset
        With Mform
            Sk_FalsePrefix = False
            G_Rs = New Recordset
            G_Rs.Open("Select prefix From vchtype", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            Fz = G_Rs.RecordCount
            If Fz > 0 Then
                G_Rs.MoveFirst()
                Fx = G_Rs.Fields(0).Value
                Fy = Len(Trim(Fx))
                If Val(Len(Trim(.Text3.Text))) <> Val(Fy) Then
                    Sk_FalsePrefix = True
                    P_Fx = Fy
                    GoTo Sk_P1
                End If
            End If
Sk_P1:
            G_Rs.Close()
        End With

    End Function

    Public Sub Sk_savevchtype(ByRef Mform As Object)

        On Error Resume Next

        Dim SV_Rs As Recordset
        Dim Fx, Fy, Fw, Fv, K, L, M
        With Mform
            If .Text1.Text = "" Then
                MsgBox("Please Enter No. ???", MsgBoxStyle.Exclamation)
                .Text1.SetFocus()
                GoTo Sk_VchtypeSave
            End If
            If Val(.Text1.Text) = 0 Then
                MsgBox("No. Cannot Be Zero ???", MsgBoxStyle.Exclamation)
                .Text1.SetFocus()
                GoTo Sk_VchtypeSave
            End If
            If .Text2.Text = "" Then
                MsgBox("Please Enter Voucher Type Name !!!", MsgBoxStyle.Exclamation)
                .Text2.SetFocus()
                GoTo Sk_VchtypeSave
            Else
                'CHECK DUPLICATE VOUCHER TYPE NAME
                K = "Sno" : L = "Vchname" : M = "Vchtype" : Fx = (.Text1.Text) : Fy = (.Text2.Text)
                ' Text1 and Text2 are reassigned from the variables passed to SK_DplRecord, so
                ' whatever those variables hold after the call ends up in the boxes.
                Fw = SK_DplRecord(K, L, M, Fx, Fy, G_Con)
                .Text2.Text = Fy
                .Text1.Text = Fx
                If Fw = True Then
                    MsgBox("Duplicate Voucher Type Name Not Allowed ???", MsgBoxStyle.Exclamation)
                    .Text2.SetFocus()
                    GoTo Sk_VchtypeSave
                End If
            End If
            'CHECK DUPLICATE PREFIX
            K = "Sno" : L = "Prefix" : M = "Vchtype" : Fx = (.Text1.Text) : Fy = (.Text3.Text)
            Fw = SK_DplRecord(K, L, M, Fx, Fy, G_Con)
            .Text3.Text = Fy
            .Text1.Text = Fx
            If Fw = True Then
                MsgBox("Duplicate Prefix Not Allowed ???", MsgBoxStyle.Exclamation)
                .Text3.SetFocus()
                GoTo Sk_VchtypeSave
            End If
            'CHECK FALSE PREFIX
            Dim Fa, Fb, Fc, Fz
            ' The new prefix must have the same trimmed length as the prefix stored in the first
            ' vchtype row. For example, a stored "SAL" makes the required length 3, so "PU" is
            ' refused with the message naming 3.
            If Sk_FalsePrefix(Mform, Fa) = True Then
                MsgBox("Prefix Cannot Be More/Less Than " & Val(Fa) & " Character ???", MsgBoxStyle.Exclamation)
                .Text3.SetFocus()
                GoTo Sk_VchtypeSave
            End If
            If .Text4.Text = "" Then
                MsgBox("Please Enter Start No. !!!", MsgBoxStyle.Exclamation)
                .Text4.SetFocus()
                GoTo Sk_VchtypeSave
            End If
            If .Combo1.Text = "" Then
                MsgBox("Please Enter/Select Valid Shortcut !!!", MsgBoxStyle.Exclamation)
                .Combo1.SetFocus()
                GoTo Sk_VchtypeSave
            End If
            ' Option1 and Option2 need an opposite account in Text10; Option3 needs none. The
            ' shortcut duplicate check runs only after the account check passes.
            If SK_ValidAcCount(Mform) = False Then
                MsgBox("Please Enter/Select Valid Account !!!", MsgBoxStyle.Exclamation)
                .Text10.SetFocus()
                GoTo Sk_VchtypeSave
            Else
                K = "Sno" : L = "Shortcut" : M = "Vchtype" : Fx = (.Text1.Text) : Fy = (.Combo1.Text)
                Fw = SK_DplRecord(K, L, M, Fx, Fy, G_Con)
                .Combo1.Text = Fy
                .Text1.Text = Fx
                If Fw = True Then
                    MsgBox("Duplicate Shortcut Not Allowed")
                    .Combo1.SetFocus()
                    GoTo Sk_VchtypeSave
                End If
            End If
            ' Nothing is written unless the user answers Yes; all checks above only show a message
            ' and return focus to the offending box.
            Fa = MsgBox("Accept ???" & vbCr & "Are You Sure ?", vbQuestion + vbYesNo)
            If Fa = vbYes Then
                SV_Rs = New Recordset
                ' Existing credit and debit links for this number are deleted first and then
                ' rebuilt from List1 and List2, so the lists must hold the full set of links, not
                ' just the additions.
                SV_Rs.Open("Select * From VchCrtypedetail Where Val(sno) = '" & Replace(.Text1.Text, "'", "''") & "'", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockPessimistic)
                Fb = SV_Rs.RecordCount
                If Fb > 0 Then
                    While Not SV_Rs.EOF
                        SV_Rs.Delete()
                        SV_Rs.MoveNext()
                    End While
                End If
                SV_Rs.Close()
                SV_Rs.Open("Select * From VchDrtypedetail Where Val(sno) = '" & Replace(.Text1.Text, "'", "''") & "'", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockPessimistic)
                Fb = SV_Rs.RecordCount
                If Fb > 0 Then
                    While Not SV_Rs.EOF
                        SV_Rs.Delete()
                        SV_Rs.MoveNext()
                    End While
                End If
                SV_Rs.Close()
                'SAVE ACCOUNT
                If .List1.Items.Count > 0 Then
                    For Fc = 0 To (.List1.Items.Count) - 1
                        If LTrim(RTrim(VB6.GetItemString(.List1, Fc))) <> "" Then
                            SV_Rs.Open("Select * From VchCrtypedetail", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockPessimistic)
                            SV_Rs.AddNew()
                            SV_Rs.Fields("Sno").Value = .Text1.Text
                            SV_Rs.Fields("Account").Value = VB6.GetItemData(.List1, Fc)
                            SV_Rs.Update()
                            SV_Rs.Close()
                        End If
                    Next
                End If
                If .List2.Items.Count > 0 Then
                    For Fc = 0 To (.List2.Items.Count) - 1
                        If LTrim(RTrim(VB6.GetItemString(.List2, Fc))) <> "" Then
                            SV_Rs.Open("Select * From VchDrtypedetail", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockPessimistic)
                            SV_Rs.AddNew()
                            SV_Rs.Fields("Sno").Value = .Text1.Text
                            SV_Rs.Fields("Account").Value = VB6.GetItemData(.List2, Fc)
                            SV_Rs.Update()
                            SV_Rs.Close()
                        End If
                    Next
                End If

                ' Fields are written only when their box is non-blank, so on a modify, clearing a
                ' box keeps the stored value rather than blanking it. "(None)" is never written to
                ' Shortcut, so a type that had a shortcut keeps it.
                SV_Rs.Open("Select * From vchtype Where Val(sno) = '" & Replace(.Text1.Text, "'", "''") & "'", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockPessimistic)
                ' Fz = 0 means a new number: a row is added and Sno is set only in that case.
                ' Otherwise the existing row is edited in place.
                Fz = SV_Rs.RecordCount
                If Fz = 0 Then SV_Rs.AddNew()
                If Fz = 0 Then SV_Rs.Fields("Sno").Value = .Text1.Text
                If .Text2.Text <> "" Then SV_Rs.Fields("VchName").Value = .Text2.Text
                If .Text3.Text <> "" Then SV_Rs.Fields("prefix").Value = .Text3.Text
                If .Text4.Text <> "" Then SV_Rs.Fields("startno").Value = .Text4.Text
                If .Text6.Text <> "" Then SV_Rs.Fields("Entype").Value = .Text6.Text
                If .Combo1.Text <> "(None)" Then SV_Rs.Fields("Shortcut").Value = .Combo1.Text
                If .Text5.Text <> "" Then SV_Rs.Fields("type").Value = .Text5.Text
                ' Check3 unchecked saves Askmop as False; any other check state saves True.
                If .Check3.CheckState = 0 Then
                    SV_Rs.Fields("Askmop").Value = False
                Else
                    SV_Rs.Fields("Askmop").Value = True
                End If
                If Fz = 0 Then
                    SV_Rs.Update()
                Else
                    SV_Rs.UpdateBatch(AffectEnum.adAffectCurrent)
                End If
                If Fz = 0 Then
                    SV_Rs.Update()
                Else
                    SV_Rs.UpdateBatch(AffectEnum.adAffectCurrent)
                End If
                SV_Rs.Close()
                ' Only after adding a new type is Text1 moved on to the next free number. After a
                ' modify it keeps the same number.
                If .Command2.text = "&Accept" Then .Text1.Text = SK_NewMultiIntSNo("sno", "Vchtype", G_Con, Nothing, "")

                .Text2.SetFocus()

            End If
Sk_VchtypeSave:
        End With

    End Sub

    ''' <summary>
    ''' Clears the form to the defaults for a new type, then loads links and header for the number
    ''' in Text1. Command2 reads "&amp;Modify" when the number exists and "&amp;Accept" when it does
    ''' not, which later decides whether Save fetches a new number.
    ''' </summary>
    Public Sub SKV_GetVChtypesno(ByRef Mform As Object)

        On Error Resume Next

        Dim SV_Rs As Recordset
        Dim Fx, Fy, Fz, Fs, Ft
        With Mform
            .Text10.Text = ""
            .Text5.Text = ""
            .Combo1.Text = "(None)"
            .Text2.Text = ""
            .Text3.Text = ""
            .Text4.Text = "1"
            .List1.Items.Clear()
            .List2.Items.Clear()
            .Check3.CheckState = 1
            .Check1.CheckState = 0
            SV_Rs = New Recordset
            ' The number is quoted with single quotes doubled so that a quote typed in Text1 stays
            ' inside the SQL literal.
            SV_Rs.Open("Select * From VchCrtypedetail Where Val(sno) = '" & Replace(.Text1.Text, "'", "''") & "'", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            Fz = SV_Rs.RecordCount
            If Fz > 0 Then
                Fs = 0
                Do While Not SV_Rs.EOF
                    Fx = SK_CodeStr("groupname", "groupaccno", SV_Rs.Fields("Account").Value, "groupaccount", G_Con)
                    ' A link whose account code finds no group name is left out of the list, so
                    ' the next save drops it from the table.
                    If LTrim(RTrim(Fx)) <> "" Then
                        ' Fs counts only added items, keeping list positions and ItemData aligned
                        ' when links are skipped.
                        .List1.Items.Insert(Fs, Fx)
                        VB6.SetItemData(.List1, Fs, SV_Rs.Fields("Account").Value)
                        Fs = Fs + 1
                    End If
                    SV_Rs.MoveNext()
                Loop
            End If
            SV_Rs.Close()
            SV_Rs.Open("Select * From VchDrtypedetail Where Val(sno) = '" & Replace(.Text1.Text, "'", "''") & "'", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            Fz = SV_Rs.RecordCount
            If Fz > 0 Then
                Fs = 0
                Do While Not SV_Rs.EOF
                    Fx = SK_CodeStr("groupname", "groupaccno", SV_Rs.Fields("Account").Value, "groupaccount", G_Con)
                    If LTrim(RTrim(Fx)) <> "" Then
                        .List2.Items.Insert(Fs, Fx)
                        VB6.SetItemData(.List2, Fs, SV_Rs.Fields("Account").Value)
                        Fs = Fs + 1
                    End If
                    SV_Rs.MoveNext()
                Loop
            End If
            SV_Rs.Close()
            SV_Rs.Open("Select * From vchtype Where Val(Sno) = '" & Replace(.Text1.Text, "'", "''") & "'", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            Fz = SV_Rs.RecordCount
            If Fz > 0 Then
                If SV_Rs.Fields("Shortcut").Value <> "" Then .Combo1.Text = SV_Rs.Fields("Shortcut").Value
                If SV_Rs.Fields("VchName").Value <> "" Then .Text2.Text = SV_Rs.Fields("VchName").Value
                If SV_Rs.Fields("prefix").Value <> "" Then .Text3.Text = SV_Rs.Fields("prefix").Value
                If SV_Rs.Fields("startno").Value <> "" Then .Text4.Text = SV_Rs.Fields("startno").Value
                ' Entype 1, 2 and 3 select Option1, Option2 and Option3. Any other value leaves
                ' the option buttons as they were.
                If SV_Rs.Fields("Entype").Value = 1 Then .Option1.Checked = True
                If SV_Rs.Fields("Entype").Value = 2 Then .Option2.Checked = True
                If SV_Rs.Fields("Entype").Value = 3 Then .Option3.Checked = True
                ' Text5 keeps the party code that is saved back as "type", and Text10 shows that
                ' code's party name.
                If SV_Rs.Fields("type").Value <> "" Then .Text10.Text = SK_CodeStr("pname", "pcode", SV_Rs.Fields("Type").Value, "Party", G_Con)
                If SV_Rs.Fields("type").Value <> "" Then .Text5.Text = SV_Rs.Fields("type").Value
                If SV_Rs.Fields("Askmop").Value = True Then
                    .Check3.CheckState = 1
                Else
                    .Check3.CheckState = 0
                End If
                .Command2.text = "&Modify"
            Else
                .Command2.text = "&Accept"
            End If
            SV_Rs.Close()
        End With

    End Sub

    ''' <summary>
    ''' Deletion is refused when any MJournaldetail row uses this type's name as its type. Entries
    ''' are matched by name, not by number.
    ''' </summary>
    Public Function Sk_Vchtypecandelete(ByRef Mform As Object) As Boolean

        On Error Resume Next

        Dim CanRs As Recordset
        Dim Fx
        With Mform
            Sk_Vchtypecandelete = True
            CanRs = New Recordset
            CanRs.Open("Select * From MJournaldetail INNER JOIN vchtype On Mjournaldetail.type = vchtype.Vchname Where Val(vchtype.sno) = '" & Replace(.Text1.Text, "'", "''") & "'", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            Fx = CanRs.RecordCount
            If Fx > 0 Then
                Sk_Vchtypecandelete = False
            End If
            CanRs.Close()
        End With
    End Function

    Public Sub Sk_DeleteVch(ByRef Mform As Object)

        On Error Resume Next

        Dim Fs, Fx, Fy, Fz
        Dim Ft As Recordset
        With Mform
            ' The usage check runs before the confirmation prompt so the user is never asked to
            ' confirm a delete that cannot happen.
            If Sk_Vchtypecandelete(Mform) = False Then
                MsgBox("Cannot Delete !!!" & vbCr & "First Delete All Voucher Entry For That Type ???", MsgBoxStyle.Information)
                .Text1.SetFocus()
                GoTo Sk_DelVchT
            End If
            Fs = MsgBox("Delete ???" & vbCr & "Are You Sure ?", vbQuestion + vbYesNo)
            If Fs = vbYes Then
                Ft = New Recordset
                ' Links are removed before the vchtype row itself; the same number is used for all
                ' three tables.
                Ft.Open("Select * From VchCrtypedetail Where Val(sno) = '" & Replace(.Text1.Text, "'", "''") & "'", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockPessimistic)
                Fx = Ft.RecordCount
                If Fx > 0 Then
                    While Not Ft.EOF
                        Ft.Delete()
                        Ft.MoveNext()
                    End While
                End If
                Ft.Close()
                Ft.Open("Select * From VchDrtypedetail Where Val(sno) = '" & Replace(.Text1.Text, "'", "''") & "'", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockPessimistic)
                Fx = Ft.RecordCount
                If Fx > 0 Then
                    While Not Ft.EOF
                        Ft.Delete()
                        Ft.MoveNext()
                    End While
                End If
                Ft.Close()
                Ft.Open("Select * From vchtype Where Val(sno) = '" & Replace(.Text1.Text, "'", "''") & "'", G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockPessimistic)
                Fx = Ft.RecordCount
                If Fx > 0 Then Ft.Delete()
                Ft.Close()
                ' Text1 is blanked and then restored to the same number, so its text changes even
                ' though the final value equals the old one.
                Fy = .Text1.Text
                .Text1.Text = ""
                .Text1.Text = Fy
                .Text2.SetFocus()
            End If
Sk_DelVchT:
        End With
    End Sub

    ''' <summary>
    ''' "(None)" is added first and selected as the default. An empty combo is refused on save, but
    ''' "(None)" passes.
    ''' </summary>
    Public Function SKP_AddShortcutKeys(ByRef P_Ncombo As System.Windows.Forms.ComboBox)

        On Error Resume Next

        P_Ncombo.Items.Clear()
        P_Ncombo.Items.Add("(None)")
        P_Ncombo.Items.Add("Ctrl+B")
        P_Ncombo.Items.Add("Ctrl+D")
        P_Ncombo.Items.Add("Ctrl+E")
        P_Ncombo.Items.Add("Ctrl+F")
        P_Ncombo.Items.Add("Ctrl+G")
        P_Ncombo.Items.Add("Ctrl+H")
        P_Ncombo.Items.Add("Ctrl+I")
        P_Ncombo.Items.Add("Ctrl+J")
        P_Ncombo.Items.Add("Ctrl+K")
        P_Ncombo.Items.Add("Ctrl+L")
        P_Ncombo.Items.Add("Ctrl+M")
        P_Ncombo.Items.Add("Ctrl+N")
        P_Ncombo.Items.Add("Ctrl+O")
        P_Ncombo.Items.Add("Ctrl+P")
        P_Ncombo.Items.Add("Ctrl+Q")
        P_Ncombo.Items.Add("Ctrl+R")
        P_Ncombo.Items.Add("Ctrl+S")
        P_Ncombo.Items.Add("Ctrl+T")
        P_Ncombo.Items.Add("Ctrl+U")
        P_Ncombo.Items.Add("Ctrl+W")
        P_Ncombo.Items.Add("Ctrl+Y")
        P_Ncombo.Items.Add("Ctrl+Z")
        P_Ncombo.Items.Add("Alt+B")
        P_Ncombo.Items.Add("Alt+C")
        P_Ncombo.Items.Add("Alt+E")
        P_Ncombo.Items.Add("Alt+F")
        P_Ncombo.Items.Add("Alt+G")
        P_Ncombo.Items.Add("Alt+H")
        P_Ncombo.Items.Add("Alt+I")
        P_Ncombo.Items.Add("Alt+J")
        P_Ncombo.Items.Add("Alt+K")
        P_Ncombo.Items.Add("Alt+L")
        P_Ncombo.Items.Add("Alt+N")
        P_Ncombo.Items.Add("Alt+O")
        P_Ncombo.Items.Add("Alt+Q")
        P_Ncombo.Items.Add("Alt+S")
        P_Ncombo.Items.Add("Alt+T")
        P_Ncombo.Items.Add("Alt+U")
        P_Ncombo.Items.Add("Alt+V")
        P_Ncombo.Items.Add("Alt+W")
        P_Ncombo.Items.Add("Alt+X")
        P_Ncombo.Items.Add("Alt+Y")
        P_Ncombo.Items.Add("Alt+Z")
        P_Ncombo.Items.Add("Shift+A")
        P_Ncombo.Items.Add("Shift+B")
        P_Ncombo.Items.Add("Shift+C")
        P_Ncombo.Items.Add("Shift+D")
        P_Ncombo.Items.Add("Shift+E")
        P_Ncombo.Items.Add("Shift+F")
        P_Ncombo.Items.Add("Shift+G")
        P_Ncombo.Items.Add("Shift+H")
        P_Ncombo.Items.Add("Shift+I")
        P_Ncombo.Items.Add("Shift+J")
        P_Ncombo.Items.Add("Shift+K")
        P_Ncombo.Items.Add("Shift+L")
        P_Ncombo.Items.Add("Shift+M")
        P_Ncombo.Items.Add("Shift+N")
        P_Ncombo.Items.Add("Shift+O")
        P_Ncombo.Items.Add("Shift+P")
        P_Ncombo.Items.Add("Shift+Q")
        P_Ncombo.Items.Add("Shift+R")
        P_Ncombo.Items.Add("Shift+S")
        P_Ncombo.Items.Add("Shift+T")
        P_Ncombo.Items.Add("Shift+U")
        P_Ncombo.Items.Add("Shift+V")
        P_Ncombo.Items.Add("Shift+W")
        P_Ncombo.Items.Add("Shift+X")
        P_Ncombo.Items.Add("Shift+Y")
        P_Ncombo.Items.Add("Shift+Z")
        P_Ncombo.Items.Add("F3")
        P_Ncombo.Items.Add("F4")
        P_Ncombo.Items.Add("F5")
        P_Ncombo.Items.Add("F6")
        P_Ncombo.Items.Add("F7")
        P_Ncombo.Items.Add("F8")
        P_Ncombo.Items.Add("F9")
        P_Ncombo.Items.Add("F10")
        P_Ncombo.Items.Add("F11")
        P_Ncombo.Items.Add("F12")
        P_Ncombo.Items.Add("Ctrl+F1")
        P_Ncombo.Items.Add("Ctrl+F2")
        P_Ncombo.Items.Add("Ctrl+F3")
        P_Ncombo.Items.Add("Ctrl+F4")
        P_Ncombo.Items.Add("Ctrl+F5")
        P_Ncombo.Items.Add("Ctrl+F6")
        P_Ncombo.Items.Add("Ctrl+F7")
        P_Ncombo.Items.Add("Ctrl+F8")
        P_Ncombo.Items.Add("Ctrl+F9")
        P_Ncombo.Items.Add("Ctrl+F10")
        P_Ncombo.Items.Add("Ctrl+F11")
        P_Ncombo.Items.Add("Ctrl+F12")
        P_Ncombo.Items.Add("Alt+F1")
        P_Ncombo.Items.Add("Alt+F2")
        P_Ncombo.Items.Add("Alt+F3")
        P_Ncombo.Items.Add("Alt+F4")
        P_Ncombo.Items.Add("Alt+F5")
        P_Ncombo.Items.Add("Alt+F6")
        P_Ncombo.Items.Add("Alt+F7")
        P_Ncombo.Items.Add("Alt+F8")
        P_Ncombo.Items.Add("Alt+F9")
        P_Ncombo.Items.Add("Alt+F10")
        P_Ncombo.Items.Add("Alt+F11")
        P_Ncombo.Items.Add("Alt+F12")
        P_Ncombo.Items.Add("Shift+F1")
        P_Ncombo.Items.Add("Shift+F2")
        P_Ncombo.Items.Add("Shift+F3")
        P_Ncombo.Items.Add("Shift+F4")
        P_Ncombo.Items.Add("Shift+F5")
        P_Ncombo.Items.Add("Shift+F6")
        P_Ncombo.Items.Add("Shift+F7")
        P_Ncombo.Items.Add("Shift+F8")
        P_Ncombo.Items.Add("Shift+F9")
        P_Ncombo.Items.Add("Shift+F10")
        P_Ncombo.Items.Add("Shift+F11")
        P_Ncombo.Items.Add("Shift+F12")
        P_Ncombo.Items.Add("Alt+Insert")
        P_Ncombo.Items.Add("Alt+Del")
        P_Ncombo.Items.Add("Alt+Home")
        P_Ncombo.Items.Add("Alt+End")
        P_Ncombo.Items.Add("Shift+Insert")
        P_Ncombo.Items.Add("Shift+Del")
        P_Ncombo.Items.Add("Shift+Home")
        P_Ncombo.Items.Add("Shift+End")
        P_Ncombo.Items.Add("Ctrl+Insert")
        P_Ncombo.Items.Add("Ctrl+Del")
        P_Ncombo.Items.Add("Ctrl+Home")
        P_Ncombo.Items.Add("Ctrl+End")
        P_Ncombo.Items.Add("Home")
        P_Ncombo.Items.Add("End")
        P_Ncombo.Text = "(None)"
    End Function

    ''' <summary>
    ''' Moves the selected entry back into the edit boxes (name into P_cmb, code into P_Nbox) and
    ''' removes it from the list so it can be corrected and re-added. With nothing selected, the
    ''' index is -1 and the failing steps are passed over.
    ''' </summary>
    Public Function SK_RemoveListItem(ByRef P_lst As ListBox, ByRef P_cmb As System.Windows.Forms.TextBox, ByRef P_Nbox As System.Windows.Forms.TextBox)

        On Error Resume Next

        Dim Sno
        With P_lst
            Sno = .SelectedIndex
            P_cmb.Text = VB6.GetItemString(P_lst, Sno)
            P_Nbox.Text = VB6.GetItemData(P_lst, Sno)
            P_lst.Items.RemoveAt(Sno)
            P_cmb.Focus()
        End With
    End Function

    ''' <summary>
    ''' Appends the name at the end of the list, with Val of P_Nbox as its ItemData; non-numeric
    ''' text gives 0. A blank name does nothing, and a name that SK_ExistsinList reports as present
    ''' is refused.
    ''' </summary>
    Public Function SK_AddAccountItems(ByRef P_lst As ListBox, ByRef P_cmb As System.Windows.Forms.TextBox, ByRef P_Nbox As System.Windows.Forms.TextBox)

        On Error Resume Next

        Dim P_Ln
        If P_cmb.Text <> "" Then
            If SK_ExistsinList((P_cmb.Text), P_lst) = True Then
                MsgBox("Duplicate Not Allowed ???", MsgBoxStyle.Information)
                Exit Function
            End If
            With P_lst
                P_Ln = .Items.Count
                .Items.Insert((P_Ln), (P_cmb.Text))
                VB6.SetItemData(P_lst, P_Ln, Val(P_Nbox.Text))
            End With
            P_cmb.Text = ""
            P_cmb.Focus()
        End If
    End Function

    ''' <summary>
    ''' Text10 is required only for entry type 1 or 2. With Option3, or with no option set, this
    ''' always returns True.
    ''' </summary>
    Public Function SK_ValidAcCount(ByRef Mform As Object) As Boolean

        On Error Resume Next

        With Mform
            SK_ValidAcCount = True
            If .Option1.Checked = True Then
                If .Text10.Text = "" Then
                    SK_ValidAcCount = False
                End If
            ElseIf .Option2.Checked = True Then
                If .Text10.Text = "" Then
                    SK_ValidAcCount = False
                End If
            End If
        End With
    End Function

    Public Sub Sk_VchTypeGrid(ByRef Mform As Object)

        On Error Resume Next

        Dim Ft As Recordset
        Dim Fx, Fy, Fz, Fs, Ft1, Ft2, Ft3, Ts, Tx
        With Mform
            .Label11.text = ""
            ' Six queries cover every pairing of Entype 1, 2 or 3 with AskMop true or false and
            ' attach the matching labels. A row whose Entype is outside 1 to 3, or whose AskMop is
            ' neither true nor false, appears in none of them.
            Fx = "SELECT vchtype.sno, vchtype.VchName As VchName, vchtype.prefix, vchtype.startno, 'CR ONLY' As Type, Party.Pname As Optype, vchtype.Shortcut, 'YES' As Mop FROM vchtype LEFT JOIN Party On Vchtype.Type = Party.Pcode Where Val(vchtype.Entype) = '1' and vchtype.AskMop = true"
            Fy = "SELECT vchtype.sno, vchtype.VchName As VchName, vchtype.prefix, vchtype.startno, 'DR ONLY' As Type, Party.Pname As Optype, vchtype.Shortcut, 'YES' As Mop FROM vchtype LEFT JOIN Party On Vchtype.Type = Party.Pcode Where Val(vchtype.Entype) = '2' and vchtype.AskMop = true"
            Fz = "SELECT vchtype.sno, vchtype.VchName As VchName, vchtype.prefix, vchtype.startno, 'CR/DR BOTH' As Type, Party.Pname As Optype, vchtype.Shortcut, 'YES' As Mop FROM vchtype LEFT JOIN Party On Vchtype.Type = Party.Pcode Where Val(vchtype.Entype) = '3' and vchtype.AskMop = true"
            Ft1 = "SELECT vchtype.sno, vchtype.VchName As VchName, vchtype.prefix, vchtype.startno, 'CR ONLY' As Type, Party.Pname As Optype, vchtype.Shortcut, 'NO' As Mop FROM vchtype LEFT JOIN Party On Vchtype.Type = Party.Pcode Where Val(vchtype.Entype) = '1' and vchtype.AskMop = false"
            Ft2 = "SELECT vchtype.sno, vchtype.VchName As VchName, vchtype.prefix, vchtype.startno, 'DR ONLY' As Type, Party.Pname As Optype, vchtype.Shortcut, 'NO' As Mop FROM vchtype LEFT JOIN Party On Vchtype.Type = Party.Pcode Where Val(vchtype.Entype) = '2' and vchtype.AskMop = false"
            Ft3 = "SELECT vchtype.sno, vchtype.VchName As VchName, vchtype.prefix, vchtype.startno, 'CR/DR BOTH' As Type, Party.Pname As Optype, vchtype.Shortcut, 'NO' As Mop FROM vchtype LEFT JOIN Party On Vchtype.Type = Party.Pcode Where Val(vchtype.Entype) = '3' and vchtype.AskMop = false"
            .MSHFlexGrid2.Clear()
            .MSHFlexGrid2.Rows = 2
            .MSHFlexGrid2.Cols = 11
            .MSHFlexGrid2.FixedRows = 1
            .MSHFlexGrid2.FixedCols = 0
            Ft = New Recordset
            ' UNION also drops rows that are identical in every column. ORDER BY applies to the
            ' combined result.
            Ft.Open("" & Fx & " UNION " & Fy & " UNION " & Fz & " UNION " & Ft1 & " UNION " & Ft2 & " UNION " & Ft3 & " order By VchName", G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)
            ' The recordset is bound only when it has rows; an empty table leaves the cleared grid
            ' with its header and one blank row.
            If Ft.EOF = False Then
                .MSHFlexGrid2.Recordset = Ft
            End If
            Ft.Close()
            ' Headers are set for columns 0 to 7, which match the eight selected fields.
            .MSHFlexGrid2.TextMatrix(0, 0) = "TYPE NO"
            .MSHFlexGrid2.ColWidth(0) = 1000
            ' Alignment 1 is left-centre and 7 is right-centre, so only the start number is
            ' right-aligned.
            .MSHFlexGrid2.ColAlignment(0) = 1
            .MSHFlexGrid2.ColAlignmentFixed(0) = 1
            .MSHFlexGrid2.TextMatrix(0, 1) = "TYPE NAME"
            .MSHFlexGrid2.ColWidth(1) = 2500
            .MSHFlexGrid2.ColAlignment(1) = 1
            .MSHFlexGrid2.ColAlignmentFixed(1) = 1
            .MSHFlexGrid2.TextMatrix(0, 2) = "PREFIX"
            .MSHFlexGrid2.ColWidth(2) = 1000
            .MSHFlexGrid2.ColAlignment(2) = 1
            .MSHFlexGrid2.ColAlignmentFixed(2) = 1
            .MSHFlexGrid2.TextMatrix(0, 3) = "START NO"
            .MSHFlexGrid2.ColWidth(3) = 1500
            .MSHFlexGrid2.ColAlignment(3) = 7
            .MSHFlexGrid2.ColAlignmentFixed(3) = 1
            .MSHFlexGrid2.TextMatrix(0, 4) = "ENTRY TYPE"
            .MSHFlexGrid2.ColWidth(4) = 2000
            .MSHFlexGrid2.ColAlignment(4) = 1
            .MSHFlexGrid2.ColAlignmentFixed(4) = 1
            .MSHFlexGrid2.TextMatrix(0, 5) = "OPPOSITE ACCOUNT"
            .MSHFlexGrid2.ColWidth(5) = 3000
            .MSHFlexGrid2.ColAlignment(5) = 1
            .MSHFlexGrid2.ColAlignmentFixed(5) = 1
            .MSHFlexGrid2.TextMatrix(0, 6) = "SHORTCUT"
            .MSHFlexGrid2.ColWidth(6) = 2000
            .MSHFlexGrid2.ColAlignment(6) = 1
            .MSHFlexGrid2.ColAlignmentFixed(6) = 1
            .MSHFlexGrid2.TextMatrix(0, 7) = "ASK FOR MOP"
            .MSHFlexGrid2.ColWidth(7) = 1800
            .MSHFlexGrid2.ColAlignment(7) = 1
            .MSHFlexGrid2.ColAlignmentFixed(7) = 1
            With .Frame6
                .Height = 3915
                .Left = 1980
                .Top = 60
                .Width = 7455
                .Visible = True
            End With
            .MSHFlexGrid2.col = 0
            ' 65280 is &HFF00, pure green.
            .MSHFlexGrid2.CellBackColor = 65280
            .MSHFlexGrid2.SetFocus()
        End With

    End Sub

End Module
