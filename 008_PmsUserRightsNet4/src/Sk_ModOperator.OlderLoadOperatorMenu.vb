Imports ADODB
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Windows.Forms


Partial Public Module Sk_ModOperator

    Public Function SK_LoadOperatorMenu_170519(ByRef P_Operator As Object, ByRef P_Frm As Object, Optional ByVal jkcon As ADODB.Connection = Nothing) As Object
        ' Every runtime error is skipped and execution goes on with the next statement. A
        ' failed rights query is raised to the caller; a missing item or a missing mnuservice never raises.
        On Error Resume Next
        Dim K_Grp As Integer
        Dim B_MenuStrip As MenuStrip
        Dim CurName As String
        Dim CurCtrl As Control
        Dim Rec_Count As Integer
        Dim L_ItemName As String
        Dim Rs_Menu As New Recordset
        Dim Val_MenuName As String
        Dim K_found As Integer
        Dim Delete_Sep As Object
        Dim B_Toolitem As ToolStripMenuItem
        Dim N1, N2, N3, N4, N5, N6 As Object
        Dim sql, sql3, Sql5, Sql6, Sql7, Sql8, Sql9 As String
        Dim Cmd_Menu As ADODB.Command

        ' jkcon replaces G_Con only when G_Con is unset or closed (State 0). An open G_Con is
        ' kept.
        If Not IsNothing(jkcon) Then
            If G_Con Is Nothing Then
                G_Con = jkcon
            Else
                If G_Con.State = 0 Then
                    G_Con = jkcon
                End If
            End If
        End If

        Sql9 = "mnusaleent,mnupurent,mnusetsht,mnusetttraoutent,mnusetsur,mnusetgod,mnusethold,mnurptstockrelease"
        Sql8 = "mnusaleent,mnupurent,mnusetttraoutent,mnusetshtent,mnusetsurent,mnusetgodent,mnusetholdent,mnurptstockreleaseent"
        Sql7 = "mnusalemodi,mnumodi,mnusetttranoutmodi,mnusetshtmodi,mnusetsurmodi,mnusetgodmodi,mnusetholdmodi,mnurptstockreleasemodi"
        Sql6 = "mnusaledel,mnupurdel,mnusetttranoutdel,mnusetshtdel,mnusetsurdel,mnusetgoddel,mnusetholddel,mnurptstockreleasedelete"
        Sql5 = "MDIForm1\&Sale\Invoice\Entry,MDIForm1\p&urchase\Invoice\Entry,MDIForm1\Se&Ttlement\Stock Transfer &Out\Entry,MDIForm1\Se&Ttlement\Stock &Shortage,MDIForm1\Se&Ttlement\Stock Sur&Plus,MDIForm1\Se&Ttlement\&Godown Breakage/Expiry,MDIForm1\Se&Ttlement\Stock &Hold,MDIForm1\Se&Ttlement\Stock Release"

        Call SK_RefreshOldOperatorRight(P_Operator, P_Frm.Name, Sql9, Sql8, Sql7, Sql6, Sql5)
        ' L_ItemName first carries the form name into the query parameters, and is then reused
        ' for menu item names during the search.
        L_ItemName = P_Frm.Name.ToString
        sql = "SELECT OperatorGroupRight.MenuName As MenuName , OperatorGroupRight.RightName As RightName FROM Operator INNER JOIN OperatorGroupRight ON Operator.[group] = OperatorGroupRight.Sno Where Ltrim(Rtrim(Operator.UserName)) = ? And Ltrim(Rtrim(OperatorGroupRight.[Formname])) = ?"
        sql3 = "SELECT OperatorRight.MenuName As MenuName, OperatorRight.RightName As RightName FROM Operator INNER JOIN OperatorRight ON Operator.Sno = OperatorRight.Sno Where Ltrim(Rtrim(Operator.UserName)) = ? And Ltrim(Rtrim(OperatorRight.[Formname])) = ?"
        Cmd_Menu = New ADODB.Command
        Cmd_Menu.ActiveConnection = G_Con
        ' UNION merges group rights with personal rights and drops identical (MenuName,
        ' RightName) pairs. A right given both ways therefore adds to Tag only once.
        Cmd_Menu.CommandText = sql & " UNION " & sql3 & " Order By MenuName "
        ' The four ? markers are bound by position, so parameters must stay in the order user,
        ' form, user, form.
        Cmd_Menu.Parameters.Append(Cmd_Menu.CreateParameter("UserName1", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, LTrim(RTrim(P_Operator))))
        Cmd_Menu.Parameters.Append(Cmd_Menu.CreateParameter("FormName1", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, LTrim(RTrim(L_ItemName))))
        Cmd_Menu.Parameters.Append(Cmd_Menu.CreateParameter("UserName2", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, LTrim(RTrim(P_Operator))))
        Cmd_Menu.Parameters.Append(Cmd_Menu.CreateParameter("FormName2", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, LTrim(RTrim(L_ItemName))))
        ' A static cursor makes RecordCount return the real row count. A forward-only cursor
        ' would return -1 and skip the loop.
        Err.Clear()
        Rs_Menu.Open(Cmd_Menu, , CursorTypeEnum.adOpenStatic)
        If Err.Number <> 0 Then
            Dim L_Err As Exception = Err.GetException()
            On Error GoTo 0
            Throw L_Err
        End If
        Rec_Count = Rs_Menu.RecordCount
        If Rec_Count > 0 Then
            Do Until Rs_Menu.EOF = True
                If IsDBNull(Rs_Menu.Fields("MenuName").Value) Then
                    Val_MenuName = ""
                Else
                    Val_MenuName = Rs_Menu.Fields("MenuName").Value
                End If

                ' Rows arrive sorted by MenuName, so the menu is searched only when the name
                ' changes. Later rows for the same name reuse the B_Toolitem found for the
                ' first one.
                If Val_MenuName <> CurName Then
                    K_Grp = 0
                    For Each CurCtrl In P_Frm.Controls
                        If TypeOf CurCtrl Is MenuStrip Then
                            B_MenuStrip = CurCtrl

                            ' The search covers the top-level items and six levels of
                            ' drop-downs below them. An item nested deeper is never matched.
                            For Each B_Toolitem In B_MenuStrip.Items
                                L_ItemName = B_Toolitem.Name
                                If UCase(LTrim(RTrim(L_ItemName))) = UCase(LTrim(RTrim(Val_MenuName))) Then
                                    ' 5 only marks a match. Each enclosing loop below exits
                                    ' once K_Grp is above zero.
                                    K_Grp = 5
                                    Exit For
                                End If

                                For Each N1 In B_Toolitem.DropDownItems
                                    B_Toolitem = N1
                                    ' Delete_Sep keeps the last separator passed during the
                                    ' search. It is hidden with the item when the item gets a
                                    ' right other than Entry, Modify or Delete.
                                    If TypeOf N1 Is ToolStripSeparator Then
                                        Delete_Sep = N1
                                    End If
                                    L_ItemName = B_Toolitem.Name

                                    If UCase(LTrim(RTrim(L_ItemName))) = UCase(LTrim(RTrim(Val_MenuName))) Then
                                        K_Grp = 5
                                        Exit For
                                    End If

                                    For Each N2 In N1.DropDownItems
                                        B_Toolitem = N2
                                        L_ItemName = B_Toolitem.Name

                                        If UCase(LTrim(RTrim(L_ItemName))) = UCase(LTrim(RTrim(Val_MenuName))) Then
                                            K_Grp = 5
                                            Exit For
                                        End If

                                        For Each N3 In N2.DropDownItems
                                            B_Toolitem = N3
                                            L_ItemName = B_Toolitem.Name

                                            If UCase(LTrim(RTrim(L_ItemName))) = UCase(LTrim(RTrim(Val_MenuName))) Then
                                                K_Grp = 5
                                                Exit For
                                            End If

                                            For Each N4 In N3.DropDownItems
                                                B_Toolitem = N4
                                                L_ItemName = B_Toolitem.Name

                                                If UCase(LTrim(RTrim(L_ItemName))) = UCase(LTrim(RTrim(Val_MenuName))) Then
                                                    K_Grp = 5
                                                    Exit For
                                                End If

                                                For Each N5 In N4.DropDownItems
                                                    B_Toolitem = N5
                                                    L_ItemName = B_Toolitem.Name

                                                    If UCase(LTrim(RTrim(L_ItemName))) = UCase(LTrim(RTrim(Val_MenuName))) Then
                                                        K_Grp = 5
                                                        Exit For
                                                    End If

                                                    For Each N6 In N5.DropDownItems
                                                        B_Toolitem = N6
                                                        L_ItemName = B_Toolitem.Name

                                                        If UCase(LTrim(RTrim(L_ItemName))) = UCase(LTrim(RTrim(Val_MenuName))) Then
                                                            K_Grp = 5
                                                            Exit For
                                                        End If
                                                    Next
                                                    If K_Grp > 0 Then Exit For
                                                Next
                                                If K_Grp > 0 Then Exit For

                                            Next
                                            If K_Grp > 0 Then Exit For

                                        Next
                                        If K_Grp > 0 Then Exit For
                                    Next
                                    If K_Grp > 0 Then Exit For
                                Next
                                If K_Grp > 0 Then Exit For
                            Next
                            If K_Grp > 0 Then Exit For
                        End If
                    Next
                    If K_Grp = 0 Then B_Toolitem = Nothing
                End If
                If IsDBNull(Rs_Menu.Fields("MenuName").Value) Then
                    CurName = ""
                Else
                    CurName = Rs_Menu.Fields("MenuName").Value
                End If

                If Val(K_Grp) > 0 Then
                    ' Entry, Modify and Delete are gathered in Tag. Any other right name hides
                    ' the item and Delete_Sep at once.
                    If Rs_Menu.Fields("RightName").Value = "Entry" Or Rs_Menu.Fields("RightName").Value = "Modify" Or Rs_Menu.Fields("RightName").Value = "Delete" Then
                        ' A Tag that already holds all three rights, for example from an
                        ' earlier call on the same form, is cleared so this call builds it up
                        ' again from the rows.
                        If B_Toolitem.Tag = "Delete,Entry,Modify" Or B_Toolitem.Tag = "Delete,Modify,Entry" Or B_Toolitem.Tag = "Entry,Delete,Modify" Or B_Toolitem.Tag = "Entry,Modify,Delete" Or B_Toolitem.Tag = "Modify,Entry,Delete" Or B_Toolitem.Tag = "Modify,Delete,Entry" Then B_Toolitem.Tag = ""
                        If B_Toolitem.Tag = "" Then
                            ' A null RightName leaves Tag empty rather than storing DBNull.
                            If IsDBNull(Rs_Menu.Fields("RightName").Value) = False Then
                                B_Toolitem.Tag = Rs_Menu.Fields("RightName").Value
                            Else
                                B_Toolitem.Tag = ""
                            End If
                        Else
                            If IsDBNull(Rs_Menu.Fields("RightName").Value) = False Then
                                B_Toolitem.Tag = B_Toolitem.Tag & "," & CStr(Rs_Menu.Fields("RightName").Value)
                            End If
                        End If
                    Else
                        B_Toolitem.Visible = False
                        B_Toolitem.Enabled = False
                        Delete_Sep.Visible = False
                        Delete_Sep.Enabled = False
                    End If
                    ' Tag gathers the rights in row order, and ORDER BY sorts only on
                    ' MenuName, so all six orders are checked. For example, rows Delete, Entry
                    ' and Modify for one item give "Delete", then "Delete,Entry", then
                    ' "Delete,Entry,Modify", and the item is hidden.
                    If B_Toolitem.Tag = "Delete,Entry,Modify" Then
                        B_Toolitem.Enabled = False
                        B_Toolitem.Visible = False
                    End If
                    If B_Toolitem.Tag = "Delete,Modify,Entry" Then
                        B_Toolitem.Enabled = False
                        B_Toolitem.Visible = False
                    End If
                    If B_Toolitem.Tag = "Entry,Delete,Modify" Then
                        B_Toolitem.Enabled = False
                        B_Toolitem.Visible = False
                    End If
                    If B_Toolitem.Tag = "Entry,Modify,Delete" Then
                        B_Toolitem.Enabled = False
                        B_Toolitem.Visible = False
                    End If
                    If B_Toolitem.Tag = "Modify,Entry,Delete" Then
                        B_Toolitem.Enabled = False
                        B_Toolitem.Visible = False
                    End If
                    If B_Toolitem.Tag = "Modify,Delete,Entry" Then
                        B_Toolitem.Enabled = False
                        B_Toolitem.Visible = False
                    End If
                Else
                    If Not B_Toolitem Is Nothing Then
                        B_Toolitem.Visible = False
                        B_Toolitem.Enabled = False
                    End If
                End If
                Rs_Menu.MoveNext()
            Loop
        End If
        If Not Rs_Menu Is Nothing Then
            Rs_Menu.Close()
        End If

        Cmd_Menu = New ADODB.Command
        Cmd_Menu.ActiveConnection = G_Con
        ' This second query reads only the operator's Group to decide on the service menu.
        Cmd_Menu.CommandText = "SELECT * FROM Operator Where Ltrim(Rtrim(UserName)) = ?"
        Cmd_Menu.Parameters.Append(Cmd_Menu.CreateParameter("UserName", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, LTrim(RTrim(P_Operator))))
        Rs_Menu.Open(Cmd_Menu, , CursorTypeEnum.adOpenStatic)
        Rec_Count = Rs_Menu.RecordCount
        If Rec_Count > 0 Then
            ' Only the first matching operator row is read. If no row matches, K_found stays 0
            ' and mnuservice is left as it is.
            K_found = Rs_Menu.Fields("Group").Value
        End If
        If Not Rs_Menu Is Nothing Then
            Rs_Menu.Close()
        End If
        ' Any operator whose Group is above zero loses the service menu. P_Frm is late-bound,
        ' so the form must expose a member named mnuservice.
        If Val(K_found) > 0 Then
            P_Frm.mnuservice.Visible = False
        End If
        ' The function never assigns its return value, so callers always receive Nothing.
        K_Grp = 0
        CurName = Nothing
        CurCtrl = Nothing
        B_MenuStrip = Nothing
        K_found = 0
        L_ItemName = Nothing
        Val_MenuName = Nothing
        Rec_Count = 0
        sql = Nothing
        sql3 = Nothing
        Sql5 = Nothing
        Sql6 = Nothing
        Sql7 = Nothing
        Sql8 = Nothing
        Sql9 = Nothing
        N1 = Nothing
        N2 = Nothing
        N3 = Nothing
        N4 = Nothing
        N5 = Nothing
        N6 = Nothing
        Delete_Sep = Nothing
        Rs_Menu = Nothing
        Cmd_Menu = Nothing
        B_Toolitem = Nothing
    End Function

End Module
