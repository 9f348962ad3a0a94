Public Module Sk_ModOperatorGroup
    ''' <summary>
    ''' Validates number and name, rewrites the group's denied rights from the tree, then inserts or
    ''' updates the OperatorGroup row. Which of the two happens depends on whether the number
    ''' already exists.
    ''' </summary>
    Public Sub SK_AcceptOperatorGroupno()
        ' Any failing statement stops the save, and its error is shown to the user.
        On Error GoTo ErrHandler
        Dim tempstrname As String
        Dim TmpTag As Integer
        Dim Strsql As String
        Dim Strsql1 As String
        Dim RSDD As New ADODB.Recordset
        With PmsUserRightsNet4.Sk_FrmOperatorGroup
            If .Text1.Text.Trim = "" Then
                MsgBox("Please Enter No. ???", vbInformation)
                .Text1.Focus()
            ElseIf .Text1.Text = "0" Then
                MsgBox("No. Cannot be Zero ???", vbInformation)
                .Text1.Focus()
            ElseIf .Text2.Text.Trim = "" Then
                MsgBox("Please Enter Group Name ???", vbInformation)
                .Text2.Focus()
            ElseIf SK_DuplicateRecord("Sno", "GroupName", "OperatorGroup", (.Text1.Text), (.Text2.Text)) Then
                MsgBox("Duplicate User Name Not Allowed ???", vbInformation)
                .Text2.Focus()
            Else

                ' All stored rights for this group are removed first. The rows written from the
                ' tree then replace the old set instead of adding to it.
                Strsql = "Delete * From OperatorGroupRight Where Sno = (" & Val(.Text1.Text) & ")"
                RSDD.Open(Strsql, G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' Only the first four roots are walked. These are the four forms that
                ' SK_AddMenuList adds. A root that is missing is skipped.
                If .TreeView1.Nodes.Count > 0 Then
                    ' Each unchecked node at any depth becomes one OperatorGroupRight row. Stored
                    ' rows are therefore the denied items, and checked nodes leave no row.
                    JK_GetFullpathOfNodeGroup(.TreeView1.Nodes(0))
                    If .TreeView1.Nodes.Count > 1 Then JK_GetFullpathOfNodeGroup(.TreeView1.Nodes(1))
                    If .TreeView1.Nodes.Count > 2 Then JK_GetFullpathOfNodeGroup(.TreeView1.Nodes(2))
                    If .TreeView1.Nodes.Count > 3 Then JK_GetFullpathOfNodeGroup(.TreeView1.Nodes(3))
                End If

                Strsql1 = "Select * from OperatorGroup where Sno = (" & Val(.Text1.Text) & ")"

                RSDD.Open(Strsql1, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

                ' The static cursor gives a real RecordCount. Zero means a new group and any other
                ' value means an existing one.
                TmpTag = RSDD.RecordCount
                If TmpTag = 0 Then
                    RSDD.AddNew()
                    ' Sno and GDate are written only on insert, so an existing group keeps its
                    ' original date.
                    RSDD.Fields!Sno.Value = .Text1.Text
                    ' The date is stored as text, day first, with a two-digit day and month and a
                    ' four-digit year.
                    RSDD.Fields!GDate.Value = Format(Today, "dd/MM/yyyy")
                End If

                ' Validation above already guarantees a non-empty name here, so the name is always
                ' written.
                If .Text2.Text.Trim <> "" Then
                    RSDD.Fields!GroupName.Value = .Text2.Text.Trim
                End If
                If TmpTag = 0 Then
                    RSDD.Update()
                Else
                    RSDD.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                End If

                If TmpTag = 0 Then
                    RSDD.Update()
                Else
                    RSDD.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                End If
                tempstrname = .Text2.Text.Trim
                If RSDD IsNot Nothing Then RSDD.Close()
                ' "&Accept" is the new-group mode that SK_GetPrevOperatorGroupno sets when no row
                ' exists. After an insert the number box is refilled from SK_NewMultiIntSNo, ready
                ' for the next group. In Modify mode the number stays.
                If .Command2.Text = "&Accept" Then
                    .Text1.Text = SK_NewMultiIntSNo("Sno", "OperatorGroup", G_Con, Nothing, "")
                    .Text2.Focus()
                Else
                    .Text1.Focus()
                End If
            End If
        End With
        tempstrname = Nothing
        TmpTag = Nothing
        RSDD = Nothing
        Strsql = Nothing
        Strsql1 = Nothing
        Exit Sub
ErrHandler:
        MsgBox(Err.Description, vbCritical)
    End Sub
    ''' <summary>
    ''' Removes the group row and all of its rights rows. No confirmation is asked here.
    ''' </summary>
    Public Sub SK_DeleteOperatorGroupno()
        On Error Resume Next
        Dim TmpTag As Integer
        Dim RSDD As New ADODB.Recordset
        Dim Strsql As String
        Dim Strsql1 As String
        With PmsUserRightsNet4.Sk_FrmOperatorGroup
            Strsql = "Delete * from OperatorGroup where Sno = (" & Val(.Text1.Text) & ")"
            RSDD.Open(Strsql, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            ' A Delete statement returns no rows, so the recordset is normally left closed. It is
            ' closed only when open, so the next Open on the same object does not fail.
            If RSDD.State = ADODB.ObjectStateEnum.adStateOpen Then
                RSDD.Close()
            End If
            Strsql1 = "Delete * from OperatorGroupRight where Sno = (" & Val(.Text1.Text) & ")"
            RSDD.Open(Strsql1, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            If RSDD.State = ADODB.ObjectStateEnum.adStateOpen Then
                RSDD.Close()
            End If
            ' The number goes through an Integer, so "007" comes back as "7". Clearing Text1 and
            ' setting it again changes the text twice, which raises TextChanged on Text1 even when
            ' the number is unchanged.
            TmpTag = .Text1.Text
            .Text1.Text = ""
            .Text1.Text = TmpTag
            .Text2.Focus()
        End With
        TmpTag = Nothing
        Strsql = Nothing
        Strsql1 = Nothing
    End Sub
    ''' <summary>
    ''' Reloads the screen for the number in Text1. It clears the fields, rebuilds the menu tree,
    ''' applies the stored denied rights and sets the button to Modify or Accept.
    ''' </summary>
    Public Sub SK_GetPrevOperatorGroupno()
        On Error Resume Next
        Dim str1 As String
        Dim TmpTag As Integer
        Dim StrSql As String
        Dim StrSql1 As String
        Dim RSDD As New ADODB.Recordset
        With PmsUserRightsNet4.Sk_FrmOperatorGroup
            .Check1.CheckState = CheckState.Unchecked
            .Text2.Text = ""
            .Text8.Text = ""
            .Text9.Text = ""
            .TreeView1.Nodes.Clear()
            ' The tree is rebuilt fully checked. Stored rows can only uncheck nodes, so a group
            ' with no rows shows every right allowed.
            SK_AddMenuList(.TreeView1, PmsUserRightsNet4.JK_Mdiparent)
            StrSql1 = "Select * From OperatorGroupRight Where Sno = (" & Val(.Text1.Text) & ")"
            RSDD.Open(StrSql1, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            TmpTag = RSDD.RecordCount
            If TmpTag > 0 Then
                Do While Not RSDD.EOF
                    ' A NULL Rights value is passed on as an empty string instead of failing the
                    ' conversion.
                    If IsDBNull(RSDD.Fields!Rights.Value) Then
                        str1 = ""
                    Else
                        str1 = RSDD.Fields!Rights.Value
                    End If
                    JK_GetOperatorRightNode(.TreeView1.Nodes(0), str1)
                    JK_GetOperatorRightNode(.TreeView1.Nodes(1), str1)
                    JK_GetOperatorRightNode(.TreeView1.Nodes(2), str1)
                    JK_GetOperatorRightNode(.TreeView1.Nodes(3), str1)
                    RSDD.MoveNext()
                Loop
            End If
            If RSDD IsNot Nothing Then RSDD.Close()

            StrSql = "Select * from OperatorGroup where Sno = (" & Val(.Text1.Text) & ")"

            RSDD.Open(StrSql, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            TmpTag = RSDD.RecordCount

            If TmpTag > 0 Then
                ' The button caption doubles as the mode flag. SK_AcceptOperatorGroupno compares
                ' it to the exact text "&Accept".
                .Command2.Text = "&Modify"
                If Not IsDBNull(RSDD.Fields!GroupName.Value) Then
                    If RSDD.Fields!GroupName.Value.ToString <> "" Then .Text2.Text = RSDD.Fields!GroupName.Value
                End If
            Else
                .Command2.Text = "&Accept"
            End If

            If RSDD IsNot Nothing Then RSDD.Close()
        End With
        str1 = Nothing
        TmpTag = Nothing
        RSDD = Nothing
        StrSql = Nothing
        StrSql1 = Nothing
    End Sub
    ''' <summary>
    ''' Clears the tree and adds the four forms' menus as roots in a fixed order: main form, Form11,
    ''' Extra1, Form111. The save and load routines address roots 0 to 3 by position, so they rely
    ''' on this order.
    ''' </summary>
    Public Function SK_AddMenuList(ByRef P_TreeView As TreeView, ByRef P_Frm As System.Windows.Forms.Form)
        On Error Resume Next

        P_TreeView.Nodes.Clear()
        SK_AddFormMenuList(P_TreeView, P_Frm)
        SK_AddFormMenuList(P_TreeView, Form11, P_Frm)
        SK_AddFormMenuList(P_TreeView, Extra1, P_Frm)
        SK_AddFormMenuList(P_TreeView, Form111, P_Frm)
        ' Listing the main window's own items shows them all there: the logged-in operator's rights go back on.
        SK_LoadOperatorMenu(LoginOperator, P_Frm)
    End Function

    ''' <summary>
    ''' Builds one root for P_Frm and nodes for up to six levels of its MenuStrip. A first pass
    ''' collects item names and tags joined by ":$:". A second pass adds a node per non-separator
    ''' item with a non-empty caption, all checked.
    ''' </summary>
    Public Function SK_AddFormMenuList(ByRef P_TreeView As TreeView, ByRef P_Frm As System.Windows.Forms.Form, Optional ByRef P_MFrm As System.Windows.Forms.Form = Nothing)
        On Error Resume Next

        Dim MnuCount As Integer
        Dim I As Integer
        Dim K As Integer
        Dim L As Integer
        Dim k1 As Integer
        Dim m2 As Integer
        Dim n2 As Integer
        Dim Lvl51 As Integer
        Dim J As Integer
        Dim Lvl5 As Integer
        Dim TmpLvl4New1ret1 As Integer
        Dim MnuCaption As String
        Dim MnuTag As String
        Dim iRet As Integer
        Dim MnuIndex As Integer
        Dim Buffer As String
        Dim hSubMenu As Integer
        Dim hSubMenu2 As Integer
        Dim TmpLngSNo As String
        Dim TmpLngMMSNo As String
        Dim TmpMenuCaption As String
        Dim TmpMenuCaption5 As String
        Dim TmpMenuCaption6 As String
        Dim TmpMenuTag As String
        Dim MenuTag As String
        Dim TmpMenuTagNo As Integer
        Dim TmpLvl1New1Adr1 As String
        Dim TmpLvl2New1Adr1 As String
        Dim TmpLvl3New1Adr1 As String
        Dim TmpLvl4New1Adr1 As String
        Dim Ctrl As System.Windows.Forms.Control
        Dim MainMenu As System.Windows.Forms.MenuStrip
        Dim TempParentMenu As String
        Dim iTn As System.Windows.Forms.TreeNode

        For Each Ctrl In P_Frm.Controls

            If TypeOf Ctrl Is System.Windows.Forms.MenuStrip Then

                MainMenu = Ctrl

                For Each MnuItem As System.Windows.Forms.ToolStripMenuItem In MainMenu.Items

                    Dim tivalue As Integer = 0
                    ' These are the form's own menu items, so hidden items become visible on that
                    ' form as well as in the tree.
                    If MnuItem.Visible = False Then MnuItem.Visible = True
                    TmpLngSNo = MnuItem.Name
                    ' Every tag collected in this pass is "0", so TmpMenuTag1 holds only zeros.
                    ' The branching below reads each item's AccessibleDescription instead.
                    TmpMenuTag = "0"
                    If TmpLngMMSNo = "" Then
                        TmpLngMMSNo = TmpLngSNo
                    Else
                        ' Names accumulate in walk order, so items "mnuA" then "mnuB" give
                        ' "mnuA:$:mnuB". Split below turns this back into an array.
                        TmpLngMMSNo = TmpLngMMSNo & ":$:" & TmpLngSNo
                    End If

                    If MenuTag = "" Then
                        MenuTag = Val(TmpMenuTag)
                    Else
                        MenuTag = MenuTag & ":$:" & Val(TmpMenuTag)
                    End If

                    For Each MnuItem1 As System.Windows.Forms.ToolStripDropDownItem In MnuItem.DropDownItems
                        tivalue = 0
                        If MnuItem1.Visible = False Then MnuItem1.Visible = True
                        TmpLngSNo = MnuItem1.Name
                        TmpMenuTag = "0"
                        If TmpLngMMSNo = "" Then
                            TmpLngMMSNo = TmpLngSNo
                        Else
                            TmpLngMMSNo = TmpLngMMSNo & ":$:" & TmpLngSNo
                        End If
                        If MenuTag = "" Then
                            MenuTag = Val(TmpMenuTag)
                        Else
                            MenuTag = MenuTag & ":$:" & Val(TmpMenuTag)
                        End If

                        For Each MnuItem2 As System.Windows.Forms.ToolStripDropDownItem In MnuItem1.DropDownItems
                            tivalue = 0
                            If MnuItem2.Visible = False Then MnuItem2.Visible = True
                            TmpLngSNo = MnuItem2.Name
                            TmpMenuTag = "0"
                            If TmpLngMMSNo = "" Then
                                TmpLngMMSNo = TmpLngSNo
                            Else
                                TmpLngMMSNo = TmpLngMMSNo & ":$:" & TmpLngSNo
                            End If
                            If MenuTag = "" Then
                                MenuTag = Val(TmpMenuTag)
                            Else
                                MenuTag = MenuTag & ":$:" & Val(TmpMenuTag)
                            End If

                            For Each MnuItem3 As System.Windows.Forms.ToolStripDropDownItem In MnuItem2.DropDownItems
                                tivalue = 0
                                If MnuItem3.Visible = False Then MnuItem3.Visible = True
                                TmpLngSNo = MnuItem3.Name
                                TmpMenuTag = "0"
                                If TmpLngMMSNo = "" Then
                                    TmpLngMMSNo = TmpLngSNo
                                Else
                                    TmpLngMMSNo = TmpLngMMSNo & ":$:" & TmpLngSNo
                                End If
                                If MenuTag = "" Then
                                    MenuTag = Val(TmpMenuTag)
                                Else
                                    MenuTag = MenuTag & ":$:" & Val(TmpMenuTag)
                                End If
                            Next
                        Next
                    Next
                Next
            End If
        Next

        Dim TmpFLngSNo() As String
        Dim TmpMenuTag1() As String
        Dim TmpMNu As String

        TmpFLngSNo = Split(TmpLngMMSNo, ":$:")
        TmpMenuTag1 = Split(MenuTag, ":$:")
        I = 0
        TmpMNu = P_Frm.Name

        ' The root key and Tag are the form name, which Find uses. Only the display text differs
        ' for MDIForm1.
        If TmpMNu = "MDIForm1" Then
            iTn = P_TreeView.Nodes.Add(TmpMNu, "PMS Entry Section")
        Else
            iTn = P_TreeView.Nodes.Add(TmpMNu, P_Frm.Text)
        End If

        ' Image indexes used in this tree are 4 for a form root, 3 for Entry, 1 for Modify and 2
        ' for Delete.
        iTn.ImageIndex = 4
        iTn.Tag = TmpMNu

        Dim ineed As Integer

        If TypeOf P_Frm Is System.Windows.Forms.Form Then
            ineed = CInt(MainMenu.Items(0).Name)
        Else
            If P_Frm.MdiParent IsNot Nothing Then
                P_Frm.Show()
                P_Frm.SendToBack()
                ineed = GetMenu(P_MFrm.Handle.ToInt32())
            Else
                ineed = GetMenu(P_Frm.Handle.ToInt32())
            End If
        End If

        MnuCount = GetMenuItemCount(ineed)
        MnuCount = MainMenu.Items.Count
        For K = 0 To MnuCount - 1
            Buffer = Space(255)
            MnuIndex = K
            iRet = GetMenuString(ineed, K, Buffer, 255, MF_BYPOSITION)
            MnuCaption = Trim(Mid(Buffer, 1, Len(Buffer)))
            ' The tree shows the item text with the & mnemonic markers removed, so "&File" becomes
            ' "File".
            MnuCaption = Replace(MainMenu.Items(MnuIndex).Text, "&", "")
            MnuCaption = Mid(MnuCaption, 1, Len(MnuCaption) - 1)
            MnuCaption = Replace(MainMenu.Items(MnuIndex).Text, "&", "")
            MnuTag = TmpFLngSNo(I)
            MnuTag = MainMenu.Items(MnuIndex).Name
            ' Separators get no node and do not advance I, the index into the collected name and
            ' tag lists.
            If MainMenu.Items(MnuIndex).GetType.ToString() = "System.Windows.Forms.ToolStripSeparator" Then GoTo Part0
            TmpMenuTagNo = CInt(TmpMenuTag1(I))
            I = I + 1
            If MnuCaption.Trim <> "" Then
                iTn.Expand()
                iTn.Checked = True
                iTn.ExpandAll()
                TempParentMenu = TmpMNu
                ' Node keys are the form name followed by Str of each position, and Str puts a
                ' leading space before non-negative numbers. Form "Form11" with top item 2 and
                ' sub-item 0 gives "Form11 2 0". The spaces keep positions 1,12 (" 1 12") apart
                ' from 11,2 (" 11 2"), so every key is unique for the recursive Find calls below.
                iTn = P_TreeView.Nodes.Find(TmpMNu, True)(0).Nodes.Add(TmpMNu & Str(K), MnuCaption)
                iTn.Tag = MnuTag
                iTn.Checked = True

                hSubMenu = GetSubMenu(ineed, K)
                MnuCount = GetMenuItemCount(hSubMenu)

                Dim MenuItem As System.Windows.Forms.ToolStripMenuItem

                MenuItem = MainMenu.Items(MnuIndex)
                MnuCount = MenuItem.DropDownItems.Count


                If Val(MnuCount) > 0 Then
                    TempParentMenu = TempParentMenu & "\" & MnuTag

                    For L = 0 To MnuCount - 1
                        Buffer = Space(255)
                        Dim Idx2 As Integer = L
                        J = GetMenuString(hSubMenu, L, Buffer, 255, MF_BYPOSITION)
                        TmpMenuCaption = Trim(Mid(Buffer, 1, Len(Buffer)))
                        TmpMenuCaption = Mid(TmpMenuCaption, 1, Len(TmpMenuCaption) - 1)
                        TmpMenuCaption = Replace(MenuItem.DropDownItems(Idx2).Text, "&", "")

                        If MenuItem.DropDownItems(Idx2).GetType.ToString() = "System.Windows.Forms.ToolStripSeparator" Then GoTo Part1


                        MnuTag = TmpFLngSNo(I)
                        MnuTag = MenuItem.DropDownItems(Idx2).Name
                        TmpMenuTagNo = CInt(TmpMenuTag1(I))
                        I = I + 1

                        If TmpMenuCaption.Trim <> "" Then
                            iTn.Expand()
                            iTn.Checked = True

                            iTn = P_TreeView.Nodes.Find(TmpMNu & Str(K), True)(0).Nodes.Add(TmpMNu & Str(K) & Str(L), TmpMenuCaption)
                            iTn.Tag = MnuTag
                            iTn.Checked = True

                            ' AccessibleDescription holds the item kind. 1 means a plain leaf, 2
                            ' means the item gets Entry, Modify and Delete child nodes, and
                            ' anything else means its submenu is walked. A missing or non-numeric
                            ' description makes CInt raise an error that On Error Resume Next
                            ' passes over, leaving the value from the line before.
                            TmpMenuTagNo = CInt(MenuItem.DropDownItems(Idx2).AccessibleDescription)

                            If MenuItem.DropDownItems(Idx2).GetType.ToString() = "System.Windows.Forms.ToolStripSeparator" Then GoTo Part1

                            ' Jumping to Part1 leaves this item as a leaf with no right nodes and
                            ' goes on to the next sibling.
                            If TmpMenuTagNo = 1 Then GoTo Part1
                            If TmpMenuTagNo = 2 Then
                                iTn.Expand()
                                iTn.Checked = True
                                k1 = 1
                                ' The three right nodes take their parent's position key plus "
                                ' 1", " 2" and " 3". They carry the item's Name as Tag, so each
                                ' saved row holds both the menu name and the right.
                                iTn = P_TreeView.Nodes.Find(TmpMNu & Str(K) & Str(L), True)(0).Nodes.Add(TmpMNu & Str(K) & Str(L) & Str(k1), "Entry")
                                iTn.Tag = MnuTag
                                iTn.Checked = True
                                iTn.ImageIndex = 3

                                k1 = 2
                                iTn = P_TreeView.Nodes.Find(TmpMNu & Str(K) & Str(L), True)(0).Nodes.Add(TmpMNu & Str(K) & Str(L) & Str(k1), "Modify")
                                iTn.Tag = MnuTag
                                iTn.Checked = True
                                iTn.ImageIndex = 1

                                k1 = 3
                                iTn = P_TreeView.Nodes.Find(TmpMNu & Str(K) & Str(L), True)(0).Nodes.Add(TmpMNu & Str(K) & Str(L) & Str(k1), "Delete")
                                iTn.Tag = MnuTag
                                iTn.Checked = True
                                iTn.ImageIndex = 2
                            Else
                                hSubMenu2 = GetSubMenu(hSubMenu, L)
                                MnuCount = GetMenuItemCount(hSubMenu2)
                                Dim MenuItem1 As System.Windows.Forms.ToolStripDropDownItem
                                MenuItem1 = MenuItem.DropDownItems(Idx2)

                                MnuCount = MenuItem1.DropDownItems.Count

                                If Val(MnuCount) > 0 Then
                                    TmpLvl1New1Adr1 = TempParentMenu & "\" & MnuTag

                                    For k1 = 0 To MnuCount - 1
                                        Buffer = Space(255)
                                        J = GetMenuString(hSubMenu2, k1, Buffer, 255, MF_BYPOSITION)
                                        TmpMenuCaption = Trim(Mid(Buffer, 1, Len(Buffer)))
                                        TmpMenuCaption = Mid(TmpMenuCaption, 1, Len(TmpMenuCaption) - 1)
                                        MnuTag = TmpFLngSNo(I)
                                        TmpMenuCaption = Replace(MenuItem1.DropDownItems(k1).Text, "&", "")
                                        MnuTag = MenuItem1.DropDownItems(k1).Name

                                        If MenuItem1.DropDownItems(k1).GetType.ToString() = "System.Windows.Forms.ToolStripSeparator" Then GoTo Part2

                                        TmpMenuTagNo = CInt(TmpMenuTag1(I))
                                        I = I + 1

                                        If TmpMenuCaption.Trim <> "" Then
                                            iTn.Expand()
                                            iTn.Checked = True

                                            iTn = P_TreeView.Nodes.Find(TmpMNu & Str(K) & Str(L), True)(0).Nodes.Add(TmpMNu & Str(K) & Str(L) & Str(k1), TmpMenuCaption)
                                            iTn.Tag = MnuTag
                                            iTn.Checked = True

                                            TmpMenuTagNo = CInt(MenuItem1.DropDownItems(k1).AccessibleDescription)

                                            If TmpMenuTagNo = 1 Then GoTo Part2
                                            If TmpMenuTagNo = 2 Then
                                                iTn.Expand()
                                                iTn.Checked = True

                                                m2 = 1

                                                iTn = P_TreeView.Nodes.Find(TmpMNu & Str(K) & Str(L) & Str(k1), True)(0).Nodes.Add(TmpMNu & Str(K) & Str(L) & Str(k1) & Str(m2), "Entry")
                                                iTn.Tag = MnuTag
                                                iTn.Checked = True
                                                iTn.ImageIndex = 3

                                                m2 = 2
                                                iTn = P_TreeView.Nodes.Find(TmpMNu & Str(K) & Str(L) & Str(k1), True)(0).Nodes.Add(TmpMNu & Str(K) & Str(L) & Str(k1) & Str(m2), "Modify")
                                                iTn.Tag = MnuTag
                                                iTn.Checked = True
                                                iTn.ImageIndex = 1

                                                m2 = 3
                                                iTn = P_TreeView.Nodes.Find(TmpMNu & Str(K) & Str(L) & Str(k1), True)(0).Nodes.Add(TmpMNu & Str(K) & Str(L) & Str(k1) & Str(m2), "Delete")
                                                iTn.Tag = MnuTag
                                                iTn.Checked = True
                                                iTn.ImageIndex = 2
                                            Else
                                                Dim hSubMenu3 As Integer

                                                hSubMenu3 = GetSubMenu(hSubMenu2, k1)
                                                Dim MnuCount31 As Integer

                                                MnuCount31 = GetMenuItemCount(hSubMenu3)

                                                Dim MenuItem31 As System.Windows.Forms.ToolStripDropDownItem
                                                MenuItem31 = MenuItem1.DropDownItems(k1)
                                                MnuCount31 = MenuItem31.DropDownItems.Count

                                                If Val(MnuCount31) > 0 Then
                                                    TmpLvl2New1Adr1 = TmpLvl1New1Adr1 & "\" & MnuTag

                                                    For m2 = 0 To MnuCount31 - 1
                                                        Buffer = Space(255)
                                                        J = GetMenuString(hSubMenu3, m2, Buffer, 255, MF_BYPOSITION)
                                                        TmpMenuCaption = Trim(Mid(Buffer, 1, Len(Buffer)))
                                                        TmpMenuCaption = Mid(TmpMenuCaption, 1, Len(TmpMenuCaption) - 1)
                                                        MnuTag = TmpFLngSNo(I)
                                                        TmpMenuCaption = Replace(MenuItem31.DropDownItems(m2).Text, "&", "")
                                                        MnuTag = MenuItem31.DropDownItems(m2).Name

                                                        If MenuItem31.DropDownItems(m2).GetType.ToString() = "System.Windows.Forms.ToolStripSeparator" Then GoTo Part3

                                                        TmpMenuTagNo = CInt(TmpMenuTag1(I))
                                                        I = I + 1

                                                        If TmpMenuCaption.Trim <> "" Then
                                                            iTn.Expand()
                                                            iTn.Checked = True

                                                            iTn = P_TreeView.Nodes.Find(TmpMNu & Str(K) & Str(L) & Str(k1), True)(0).Nodes.Add(TmpMNu & Str(K) & Str(L) & Str(k1) & Str(m2), TmpMenuCaption)
                                                            iTn.Tag = MnuTag
                                                            iTn.Checked = True

                                                            TmpMenuTagNo = CInt(MenuItem31.DropDownItems(m2).AccessibleDescription)

                                                            If TmpMenuTagNo = 1 Then GoTo Part3

                                                            If TmpMenuTagNo = 2 Then
                                                                iTn.Expand()
                                                                iTn.Checked = True
                                                                n2 = 1
                                                                iTn = P_TreeView.Nodes.Find(TmpMNu & Str(K) & Str(L) & Str(k1) & Str(m2), True)(0).Nodes.Add(TmpMNu & Str(K) & Str(L) & Str(k1) & Str(m2) & Str(n2), "Entry")
                                                                iTn.Tag = MnuTag
                                                                iTn.Checked = True
                                                                iTn.ImageIndex = 3

                                                                n2 = 2
                                                                iTn = P_TreeView.Nodes.Find(TmpMNu & Str(K) & Str(L) & Str(k1) & Str(m2), True)(0).Nodes.Add(TmpMNu & Str(K) & Str(L) & Str(k1) & Str(m2) & Str(n2), "Modify")
                                                                iTn.Tag = MnuTag
                                                                iTn.Checked = True
                                                                iTn.ImageIndex = 1

                                                                n2 = 3
                                                                iTn = P_TreeView.Nodes.Find(TmpMNu & Str(K) & Str(L) & Str(k1) & Str(m2), True)(0).Nodes.Add(TmpMNu & Str(K) & Str(L) & Str(k1) & Str(m2) & Str(n2), "Delete")
                                                                iTn.Tag = MnuTag
                                                                iTn.Checked = True
                                                                iTn.ImageIndex = 2
                                                            Else
                                                                Dim hSubMenu4 As Integer
                                                                hSubMenu4 = GetSubMenu(hSubMenu3, m2)
                                                                Dim MnuCount41 As Integer
                                                                MnuCount41 = GetMenuItemCount(hSubMenu4)
                                                                Dim MenuItem4 As System.Windows.Forms.ToolStripDropDownItem
                                                                MenuItem4 = MenuItem31.DropDownItems(m2)
                                                                MnuCount41 = MenuItem4.DropDownItems.Count

                                                                If Val(MnuCount41) > 0 Then
                                                                    TmpLvl3New1Adr1 = TmpLvl2New1Adr1 & "\" & MnuTag

                                                                    For n2 = 0 To MnuCount41 - 1
                                                                        Buffer = Space(255)
                                                                        Dim Idx5 As Integer = n2
                                                                        Lvl5 = GetMenuString(hSubMenu4, n2, Buffer, 255, MF_BYPOSITION)
                                                                        TmpMenuCaption5 = Trim(Mid(Buffer, 1, Len(Buffer)))
                                                                        TmpMenuCaption5 = Mid(TmpMenuCaption5, 1, Len(TmpMenuCaption5) - 1)
                                                                        MnuTag = TmpFLngSNo(I)
                                                                        TmpMenuCaption5 = Replace(MenuItem4.DropDownItems(Idx5).Text, "&", "")
                                                                        MnuTag = MenuItem4.DropDownItems(Idx5).Name

                                                                        If MenuItem4.DropDownItems(Idx5).GetType.ToString() = "System.Windows.Forms.ToolStripSeparator" Then GoTo Part5

                                                                        TmpMenuTagNo = CInt(TmpMenuTag1(I))
                                                                        I = I + 1

                                                                        If TmpMenuCaption5.Trim <> "" Then
                                                                            iTn.Expand()
                                                                            iTn.Checked = True

                                                                            iTn = P_TreeView.Nodes.Find(TmpMNu & Str(K) & Str(L) & Str(k1) & Str(m2), True)(0).Nodes.Add(TmpMNu & Str(K) & Str(L) & Str(k1) & Str(m2) & Str(n2), TmpMenuCaption5)
                                                                            iTn.Tag = MnuTag
                                                                            iTn.Checked = True

                                                                            TmpMenuTagNo = CInt(MenuItem4.DropDownItems(Idx5).AccessibleDescription)
                                                                            If TmpMenuTagNo = 1 Then GoTo Part5
                                                                            If TmpMenuTagNo = 2 Then
                                                                                iTn.Expand()
                                                                                iTn.Checked = True

                                                                                Lvl51 = 1
                                                                                iTn = P_TreeView.Nodes.Find(TmpMNu & Str(K) & Str(L) & Str(k1) & Str(m2) & Str(n2), True)(0).Nodes.Add(TmpMNu & Str(K) & Str(L) & Str(k1) & Str(m2) & Str(n2) & Str(Lvl51), "Entry")
                                                                                iTn.Tag = MnuTag
                                                                                iTn.Checked = True
                                                                                iTn.ImageIndex = 3

                                                                                Lvl51 = 2

                                                                                iTn = P_TreeView.Nodes.Find(TmpMNu & Str(K) & Str(L) & Str(k1) & Str(m2) & Str(n2), True)(0).Nodes.Add(TmpMNu & Str(K) & Str(L) & Str(k1) & Str(m2) & Str(n2) & Str(Lvl51), "Modify")
                                                                                iTn.Tag = MnuTag
                                                                                iTn.Checked = True
                                                                                iTn.ImageIndex = 1

                                                                                Lvl51 = 3
                                                                                iTn = P_TreeView.Nodes.Find(TmpMNu & Str(K) & Str(L) & Str(k1) & Str(m2) & Str(n2), True)(0).Nodes.Add(TmpMNu & Str(K) & Str(L) & Str(k1) & Str(m2) & Str(n2) & Str(Lvl51), "Delete")
                                                                                iTn.Tag = MnuTag
                                                                                iTn.Checked = True
                                                                                iTn.ImageIndex = 2
                                                                            Else
                                                                                Dim Lvl4, Lvl41 As Integer

                                                                                Lvl4 = GetSubMenu(hSubMenu4, n2)
                                                                                Lvl41 = GetMenuItemCount(Lvl4)
                                                                                Dim SubMenuItem4 As System.Windows.Forms.ToolStripDropDownItem

                                                                                SubMenuItem4 = MenuItem4.DropDownItems(Idx5)
                                                                                Lvl41 = SubMenuItem4.DropDownItems.Count

                                                                                If Val(Lvl41) > 0 Then
                                                                                    TmpLvl4New1Adr1 = TmpLvl3New1Adr1 & "\" & MnuTag

                                                                                    For Lvl51 = 0 To Lvl41 - 1
                                                                                        Buffer = Space(255)
                                                                                        Dim Idx6 As Integer = Lvl51
                                                                                        TmpLvl4New1ret1 = GetMenuString(Lvl4, Lvl51, Buffer, 255, MF_BYPOSITION)
                                                                                        TmpMenuCaption6 = Trim(Mid(Buffer, 1, Len(Buffer)))
                                                                                        TmpMenuCaption6 = Mid(TmpMenuCaption6, 1, Len(TmpMenuCaption6) - 1)
                                                                                        MnuTag = TmpFLngSNo(I)
                                                                                        TmpMenuCaption6 = Replace(SubMenuItem4.DropDownItems(Idx6).Text, "&", "")
                                                                                        MnuTag = SubMenuItem4.DropDownItems(Idx6).Name

                                                                                        If SubMenuItem4.DropDownItems(Idx6).GetType.ToString() = "System.Windows.Forms.ToolStripSeparator" Then GoTo Part7

                                                                                        TmpMenuTagNo = CInt(TmpMenuTag1(I))
                                                                                        I = I + 1

                                                                                        If TmpMenuCaption6.Trim <> "" Then
                                                                                            iTn.Expand()
                                                                                            iTn.Checked = True

                                                                                            iTn = P_TreeView.Nodes.Find(TmpMNu & Str(K) & Str(L) & Str(k1) & Str(m2) & Str(n2), True)(0).Nodes.Add(TmpMNu & Str(K) & Str(L) & Str(k1) & Str(m2) & Str(n2) & Str(Lvl51), TmpMenuCaption6)
                                                                                            iTn.Tag = MnuTag
                                                                                            iTn.Checked = True
                                                                                        End If
Part7:
                                                                                    Next
                                                                                End If
                                                                            End If
                                                                        End If
Part5:
                                                                    Next
                                                                End If
                                                            End If
                                                        End If
Part3:
                                                    Next
                                                End If
                                            End If
                                        End If
Part2:
                                    Next
                                End If
                            End If
                        End If
Part1:
                    Next
                End If
            End If
Part0:
        Next

        If TypeOf P_Frm Is System.Windows.Forms.Form Then

        Else
            If P_Frm.MdiParent IsNot Nothing Then P_Frm.Close()
        End If

        iTn.ExpandAll()
        TmpMenuCaption6 = Nothing
        TmpLvl4New1ret1 = Nothing
        TmpLvl4New1Adr1 = Nothing
        Lvl51 = Nothing
        TmpMenuCaption5 = Nothing
        Lvl5 = Nothing
        TmpLvl3New1Adr1 = Nothing
        n2 = Nothing
        TmpMenuCaption = Nothing
        J = Nothing
        TmpLvl2New1Adr1 = Nothing
        m2 = Nothing
        TmpLvl1New1Adr1 = Nothing
        MnuCount = Nothing
        hSubMenu2 = Nothing
        k1 = Nothing
        L = Nothing
        TempParentMenu = Nothing
        MnuTag = Nothing
        MnuCaption = Nothing
        iRet = Nothing
        Buffer = Nothing
        K = Nothing
        TmpMNu = Nothing
        I = Nothing
        TmpMenuTag1 = Nothing
        MnuIndex = Nothing
        TmpFLngSNo = Nothing
        MenuTag = Nothing
        TmpLngMMSNo = Nothing
        TmpMenuTag = Nothing
        TmpLngSNo = Nothing
        Ctrl = Nothing
        MainMenu = Nothing
        iTn = Nothing
        ineed = Nothing
        hSubMenu = Nothing
        TmpMenuTagNo = Nothing
    End Function

    ''' <summary>
    ''' Gives every descendant the same check state, recursing as deep as the tree goes. Setting
    ''' Checked raises BeforeCheck and AfterCheck for each node. An AfterCheck handler that calls
    ''' this routine is entered again for every child.
    ''' </summary>
    Public Sub SK_CheckAllChildNodes(ByVal treeNode As System.Windows.Forms.TreeNode, ByVal nodeChecked As Boolean)
        Dim node As Windows.Forms.TreeNode

        For Each node In treeNode.Nodes
            node.Checked = nodeChecked
            If node.Nodes.Count > 0 Then
                'If the current node has child nodes.Call the  CheckAllChildsNodes function recursively.

                SK_CheckAllChildNodes(node, nodeChecked)
            End If

        Next node
        node = Nothing
    End Sub
    ''' <summary>
    ''' Writes one row per unchecked node below treeNode into the open recordset supplied by the
    ''' caller. The operator number comes from Sk_FrmOperator, not the group form.
    ''' </summary>
    Public Sub SK_GetFullpathOfNode(ByVal treeNode As System.Windows.Forms.TreeNode, ByVal RSDD As ADODB.Recordset)
        Dim TmpStr As String
        Dim pos As Integer
        With PmsUserRightsNet4.Sk_FrmOperator
            For Each tn As System.Windows.Forms.TreeNode In treeNode.Nodes
                If tn.Checked = False Then
                    ' tn always comes from a parent's Nodes, never a root, so its FullPath has at
                    ' least one backslash. The text before the first backslash is the root's
                    ' caption. "PMS Entry Section\File\Entry" gives "PMS Entry Section".
                    pos = InStr(tn.FullPath, "\")
                    If pos > 0 Then
                        TmpStr = Left(tn.FullPath, pos - 1)
                    End If

                    RSDD.AddNew()
                    RSDD.Fields!Sno.Value = Val(.Text1.Text)
                    ' Rights holds the path of displayed captions joined by backslashes. Changing
                    ' a menu caption or a root title changes the path stored for that item.
                    RSDD.Fields!Rights.Value = tn.FullPath
                    RSDD.Fields!Formname.Value = TmpStr
                    RSDD.Fields!MenuName.Value = tn.Tag

                    ' RightName is filled only for nodes whose text is Entry, Modify or Delete. A
                    ' menu item whose own caption is one of these words matches too.
                    If tn.Text = "Entry" Or tn.Text = "Modify" Or tn.Text = "Delete" Then
                        RSDD.Fields!RightName.Value = tn.Text
                    Else
                        RSDD.Fields!RightName.Value = ""
                    End If

                    RSDD.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                    RSDD.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                End If
                ' Children are visited whether or not their parent is checked. An unchecked menu
                ' writes its own row plus one row for each unchecked node below it.
                If tn.Nodes.Count > 0 Then
                    SK_GetFullpathOfNode(tn, RSDD)
                End If
            Next tn
        End With
        TmpStr = Nothing
        pos = Nothing
    End Sub
    ''' <summary>
    ''' Group version of SK_GetFullpathOfNode. For each unchecked node it opens OperatorGroupRight
    ''' for the group, adds one row and closes again. Every recursion level creates its own
    ''' recordset.
    ''' </summary>
    Public Sub JK_GetFullpathOfNodeGroup(ByVal treeNode As System.Windows.Forms.TreeNode)
        Dim RSDD As ADODB.Recordset
        RSDD = New ADODB.Recordset
        Dim TmpStr As String
        Dim pos As Integer
        Dim StrSql As String
        With PmsUserRightsNet4.Sk_FrmOperatorGroup
            For Each tn As System.Windows.Forms.TreeNode In treeNode.Nodes
                If tn.Checked = False Then
                    ' The root captions are swapped for form names, as for the user's rows, so the
                    ' log-in query and the reloads find the group's rows by form name.
                    Dim Rightx As String = Replace(Replace(Replace(Replace(tn.FullPath, "PMS Entry Section", "MDIForm1"), "Report  Analysis", "Form11"), "Report Additional", "Extra1"), "Management Reports Analysis", "Form111")
                    pos = InStr(Rightx, "\")
                    If pos > 0 Then
                        TmpStr = Left(Rightx, pos - 1)
                    End If

                    StrSql = "Select * from OperatorGroupRight where Sno = (" & Val(.Text1.Text) & ")"

                    RSDD.Open(StrSql, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

                    RSDD.AddNew()
                    RSDD.Fields!Sno.Value = Val(.Text1.Text)
                    RSDD.Fields!Rights.Value = Rightx
                    RSDD.Fields!Formname.Value = TmpStr
                    RSDD.Fields!MenuName.Value = tn.Tag

                    If tn.Text = "Entry" Or tn.Text = "Modify" Or tn.Text = "Delete" Then
                        RSDD.Fields!RightName.Value = tn.Text
                    Else
                        RSDD.Fields!RightName.Value = ""
                    End If

                    RSDD.Update()

                    ' The recordset is closed after each row so that the same object can be
                    ' reopened for the next unchecked node.
                    If RSDD IsNot Nothing Then RSDD.Close()

                End If
                If tn.Nodes.Count > 0 Then
                    JK_GetFullpathOfNodeGroup(tn)
                End If
            Next tn
        End With
        RSDD = Nothing
        TmpStr = Nothing
        pos = Nothing
        StrSql = Nothing
    End Sub
End Module
