#If DAO350 Then
Imports ACCESSCONTROLReferences.DAO

#Else
Imports Microsoft.Office.Interop.Access.Dao
#End If
Imports ADODB
Imports Microsoft.VisualBasic.Compatibility
Partial Public Module Sk_ModOperator
    ''' <summary>
    ''' Reads the rights rows for this user and form, hides or disables the matching menu items,
    ''' then hides mnuservice when the user belongs to a group. Any failing statement is skipped
    ''' under On Error Resume Next, so rights may be only partly applied.
    ''' </summary>
    Public Function SK_LoadOperatorMenu(ByRef P_Operator As Object, ByRef P_Frm As Object, Optional ByVal jkcon As ADODB.Connection = Nothing)
        On Error Resume Next
        ' An open G_Con is kept; jkcon replaces it only when G_Con is missing or closed.
        If IsNothing(jkcon) = False Then
            If G_Con Is Nothing Then
                G_Con = jkcon
            Else
                If G_Con.State = ADODB.ObjectStateEnum.adStateClosed Then
                    G_Con = jkcon
                End If
            End If
        End If

        Dim Ttc As Integer
        Dim Mname As String, Mname1 As String
        Dim Cotr As Control
        Dim Ck As Integer
        Dim Lvl As String
        Dim Lm As Integer
        Dim Qr As String, Qr1 As String
        Dim I As Object, J As Object, K As Object
        Dim L As Object, M As Object, N As Object
        Dim P As Object
        Dim Mnu As MenuStrip
        Dim Mc1 As Object, Mc2 As Object
        Dim Rs As New ADODB.Recordset
        Dim Cmd As ADODB.Command
        Dim Mnctrl As ToolStripMenuItem
        Dim dv() As DataRowView
        Dim da As OleDb.OleDbDataAdapter
        Dim dt As DataTable
        Dim dvw As DataView
        Dim P_Fname2 As String

        Qr1 = "mnusaleent,mnupurent,mnusetsht,mnusetttraoutent,mnusetsur,mnusetgod,mnusethold,mnurptstockrelease"
        Qr = "mnusaleent,mnupurent,mnusetttraoutent,mnusetshtent,mnusetsurent,mnusetgodent,mnusetholdent,mnurptstockreleaseent"

        I = "mnusalemodi,mnumodi,mnusetttranoutmodi,mnusetshtmodi,mnusetsurmodi,mnusetgodmodi,mnusetholdmodi,mnurptstockreleasemodi"
        J = "mnusaledel,mnupurdel,mnusetttranoutdel,mnusetshtdel,mnusetsurdel,mnusetgoddel,mnusetholddel,mnurptstockreleasedelete"
        K = "MDIForm1\&Sale\Invoice\Entry,MDIForm1\p&urchase\Invoice\Entry,MDIForm1\Se&Ttlement\Stock Transfer &Out\Entry,MDIForm1\Se&Ttlement\Stock &Shortage,MDIForm1\Se&Ttlement\Stock Sur&Plus,MDIForm1\Se&Ttlement\&Godown Breakage/Expiry,MDIForm1\Se&Ttlement\Stock &Hold,MDIForm1\Se&Ttlement\Stock Release"

        ' Qr1, Qr, I, J and K are passed here as comma-separated menu lists and are overwritten
        ' below, so this call must stay before the query texts are assigned.
        SK_RefreshOldOperatorRight(P_Operator, P_Frm.Name, Qr1, Qr, I, J, K)

        Mname = P_Frm.Name.ToString

        Qr = "SELECT OperatorGroupRight.MenuName As MenuName , OperatorGroupRight.RightName As RightName FROM Operator INNER JOIN " _
                & "OperatorGroupRight ON Operator.[group] = OperatorGroupRight.Sno Where Ltrim(Rtrim(Operator.UserName)) = ?" _
                & " And Ltrim(Rtrim(OperatorGroupRight.[Formname])) = ?"

        Qr1 = "SELECT OperatorRight.MenuName As MenuName, OperatorRight.RightName As RightName FROM Operator INNER JOIN " _
                & "OperatorRight ON Operator.Sno = OperatorRight.Sno Where Ltrim(Rtrim(Operator.UserName)) = ?" _
                & " And Ltrim(Rtrim(OperatorRight.[Formname])) = ?"
        Cmd = New ADODB.Command
        Cmd.ActiveConnection = G_Con
        ' UNION drops rows that appear in both group and user rights, so each MenuName and
        ' RightName pair reaches the menu once.
        Cmd.CommandText = Qr & " UNION " & Qr1 & " Order By MenuName "
        ' The values follow the placeholder order: user and form for the group query, then user
        ' and form for the user query. The size is kept at least 1 so an empty name still gives a
        ' valid parameter length.
        For Each Pv As String In New String() {Microsoft.VisualBasic.LTrim(Microsoft.VisualBasic.RTrim(P_Operator)), Microsoft.VisualBasic.LTrim(Microsoft.VisualBasic.RTrim(Mname)), Microsoft.VisualBasic.LTrim(Microsoft.VisualBasic.RTrim(P_Operator)), Microsoft.VisualBasic.LTrim(Microsoft.VisualBasic.RTrim(Mname))}
            Cmd.Parameters.Append(Cmd.CreateParameter("", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(Pv)), Pv))
        Next
        Rs.Open(Cmd, , ADODB.CursorTypeEnum.adOpenStatic)

        da = New OleDb.OleDbDataAdapter
        dt = New DataTable
        ' The rows are copied into the DataTable, so the recordset can be closed right after.
        da.Fill(dt, Rs)
        da.Dispose()
        If Not Rs Is Nothing Then
            If Rs.State <> ADODB.ObjectStateEnum.adStateClosed Then
                Rs.Close()
            End If
        End If
        dvw = dt.DefaultView
        ' Each load starts from the menu as 008's copy of the main window (MDIForm1) holds it, so
        ' no earlier operator's rights stay on the window.
        Dim Copy As New MDIForm1
        For Each Cotr In P_Frm.Controls
            If TypeOf Cotr Is MenuStrip Then SK_ResetMenu(CType(Cotr, MenuStrip).Items, SK_MenuItems(Copy.MainMenu1.Items).ToList)
        Next
        Copy.Dispose()
        ' FindRows searches on the sort key, so the view must stay sorted by MenuName.
        dvw.Sort = "MenuName"
        Ttc = dvw.Count - 1
        ' Ttc is the count minus one, so menus are processed when the view holds any row.
        If Ttc >= 0 Then
            Ck = 0
            For Each Cotr In P_Frm.Controls
                If TypeOf Cotr Is MenuStrip Then
                    Mnu = Cotr
                    For Each I In Mnu.Items
                        Mname1 = ""
                        Mnctrl = CType(I, ToolStripMenuItem)
                        Mname1 = Mnctrl.Name
                        dv = dvw.FindRows(Mname1)
                        If dv.Length > 0 Then
                            ' Any positive status makes ApplyRightsOnMenujk use the rows; zero
                            ' would hide the item outright.
                            ApplyRightsOnMenujk(Mname1, 5, dv, Mnctrl)
                        End If

                        For Each J In I.DropDownItems
                            If TypeOf (J) Is ToolStripSeparator Then
                                K = J
                            Else
                                Mnctrl = CType(J, ToolStripMenuItem)
                                Mname1 = ""
                                Mname1 = Mnctrl.Name
                                dv = dvw.FindRows(Mname1)
                                If dv.Length > 0 Then
                                    ApplyRightsOnMenujk(Mname1, 5, dv, Mnctrl)
                                End If
                            End If
                            For Each P In J.DropDownItems
                                ' A separator gives Nothing and the name "", so the item before it is not matched twice.
                                Mnctrl = TryCast(P, ToolStripMenuItem)
                                Mname1 = ""
                                Mname1 = Mnctrl.Name
                                dv = dvw.FindRows(Mname1)
                                If dv.Length > 0 Then
                                    ApplyRightsOnMenujk(Mname1, 5, dv, Mnctrl)
                                End If
                                For Each M In P.DropDownItems
                                    Mnctrl = TryCast(M, ToolStripMenuItem)
                                    Mname1 = ""
                                    Mname1 = Mnctrl.Name
                                    dv = dvw.FindRows(Mname1)
                                    If dv.Length > 0 Then
                                        ApplyRightsOnMenujk(Mname1, 5, dv, Mnctrl)
                                    End If
                                    For Each N In M.DropDownItems
                                        Mnctrl = TryCast(N, ToolStripMenuItem)
                                        Mname1 = ""
                                        Mname1 = Mnctrl.Name
                                        dv = dvw.FindRows(Mname1)
                                        If dv.Length > 0 Then
                                            ApplyRightsOnMenujk(Mname1, 5, dv, Mnctrl)
                                        End If
                                        For Each L In N.DropDownItems
                                            Mnctrl = TryCast(L, ToolStripMenuItem)
                                            Mname1 = ""
                                            Mname1 = Mnctrl.Name
                                            dv = dvw.FindRows(Mname1)
                                            If dv.Length > 0 Then
                                                ApplyRightsOnMenujk(Mname1, 5, dv, Mnctrl)
                                            End If
                                            For Each Mc1 In L.DropDownItems
                                                Mnctrl = TryCast(Mc1, ToolStripMenuItem)
                                                Mname1 = ""
                                                Mname1 = Mnctrl.Name
                                                dv = dvw.FindRows(Mname1)
                                                If dv.Length > 0 Then
                                                    ApplyRightsOnMenujk(Mname1, 5, dv, Mnctrl)
                                                End If
                                            Next
                                            If Ck > 0 Then
                                                Exit For
                                            End If
                                        Next
                                        If Ck > 0 Then
                                            Exit For
                                        End If
                                    Next
                                    If Ck > 0 Then
                                        Exit For
                                    End If
                                Next
                                If Ck > 0 Then
                                    Exit For
                                End If
                            Next
                            If Ck > 0 Then
                                Exit For
                            End If
                        Next
                        If Ck > 0 Then
                            Exit For
                        End If

                    Next
                End If
                If Ck > 0 Then
                    Exit For
                End If
            Next
        End If
        If Not Rs Is Nothing Then
            If Rs.State <> ADODB.ObjectStateEnum.adStateClosed Then
                Rs.Close()
            End If
        End If

        '' Different methodology start
        ''------------------------------------------------------------------------------
        Cmd = New ADODB.Command
        Cmd.ActiveConnection = G_Con
        Cmd.CommandText = "SELECT * FROM Operator Where Ltrim(Rtrim(UserName)) = ?"
        Mname1 = Microsoft.VisualBasic.LTrim(Microsoft.VisualBasic.RTrim(P_Operator))
        Cmd.Parameters.Append(Cmd.CreateParameter("", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(Mname1)), Mname1))
        ' A static cursor lets RecordCount give the real row count instead of -1.
        Rs.Open(Cmd, , ADODB.CursorTypeEnum.adOpenStatic)
        Ttc = Rs.RecordCount
        If Ttc > 0 Then
            Ck = 0
            Ck = Rs("Group").Value
        End If

        If Not Rs Is Nothing Then
            If Rs.State <> ADODB.ObjectStateEnum.adStateClosed Then
                Rs.Close()
            End If
        End If

        ' The form is late-bound, so it must expose mnuservice; a group number above zero hides
        ' the service menu.
        If Val(Ck) > 0 Then
            P_Frm.mnuservice.Visible = False
        End If

        Ck = Nothing : P_Fname2 = Nothing : Cotr = Nothing : Lm = Nothing : Lvl = Nothing : Mname = Nothing : Mname1 = Nothing : Ttc = Nothing : Qr1 = Nothing : Qr = Nothing : I = Nothing : J = Nothing : K = Nothing : L = Nothing : M = Nothing : N = Nothing : P = Nothing : Mnu = Nothing : Mc1 = Nothing : Mc2 = Nothing
        Rs = Nothing : Mnctrl = Nothing

    End Function
    ''' <summary>Shows, enables and tags each item as the copy does; an item the copy lacks is shown and enabled, untagged.</summary>
    Private Sub SK_ResetMenu(ByVal P_Items As ToolStripItemCollection, ByVal P_Copy As List(Of ToolStripItem))
        For Each Itm As ToolStripItem In SK_MenuItems(P_Items)
            Dim Cp As ToolStripItem = P_Copy.FirstOrDefault(Function(c) c.Name = Itm.Name And Itm.Name <> "")
            Itm.Available = Cp Is Nothing OrElse Cp.Available
            Itm.Enabled = Cp Is Nothing OrElse Cp.Enabled
            Itm.Tag = If(Cp Is Nothing, Nothing, Cp.Tag)
        Next
    End Sub
    ''' <summary>The items and all the items under them.</summary>
    Private Function SK_MenuItems(ByVal P_Items As ToolStripItemCollection) As IEnumerable(Of ToolStripItem)
        Return P_Items.Cast(Of ToolStripItem).SelectMany(Function(i) New ToolStripItem() {i}.Concat(If(TypeOf i Is ToolStripDropDownItem, SK_MenuItems(CType(i, ToolStripDropDownItem).DropDownItems), New ToolStripItem() {})))
    End Function
    ''' <summary>
    ''' Builds the item's Tag as a comma list of the restricted rights found for it. For example,
    ''' rows Entry and Modify give the Tag "Entry,Modify". The item stays visible, and
    ''' Sk_GetMenuRight later disables Accept and Modify. A right named other than Entry, Modify or
    ''' Delete hides and disables the item.
    ''' </summary>
    Private Sub ApplyRightsOnMenujk(ByVal P_Menuname1 As String, ByVal P_St As Integer, ByVal dv() As DataRowView, ByVal P_MenuCtrl As Object)
        Dim ec As DataRowView
        If Val(P_St) > 0 Then
            For Each ec In dv
                If ec("RightName").ToString = "Entry" Or ec("RightName").ToString = "Modify" Or ec("RightName").ToString = "Delete" Then
                    ' A Tag already holding all three rights comes from an earlier load and is
                    ' cleared, so the list is rebuilt rather than appended to.
                    If P_MenuCtrl.Tag = "Delete,Entry,Modify" Or P_MenuCtrl.Tag = "Delete,Modify,Entry" Or P_MenuCtrl.Tag = "Entry,Delete,Modify" _
                        Or P_MenuCtrl.Tag = "Entry,Modify,Delete" Or P_MenuCtrl.Tag = "Modify,Entry,Delete" Or P_MenuCtrl.Tag = "Modify,Delete,Entry" Then
                        P_MenuCtrl.Tag = ""
                    End If
                    ' An unset Tag compares equal to an empty string here, so the first right
                    ' starts the list without a leading comma.
                    If P_MenuCtrl.Tag = "" Then
                        If Not IsDBNull(ec("RightName")) Then
                            P_MenuCtrl.Tag = ec("RightName")
                        Else
                            P_MenuCtrl.Tag = ""
                        End If
                    Else
                        If Not IsDBNull(ec("RightName")) Then
                            P_MenuCtrl.Tag = P_MenuCtrl.Tag & "," & CType(ec("RightName"), String)
                        End If
                    End If
                Else
                    P_MenuCtrl.Visible = False
                    P_MenuCtrl.Enabled = False
                End If
                ' Rows come in view order, not right order, so all six orderings of the three
                ' rights are checked; holding all three hides the item.
                If P_MenuCtrl.Tag = "Delete,Entry,Modify" Then
                    P_MenuCtrl.Enabled = False
                    P_MenuCtrl.Visible = False
                End If
                If P_MenuCtrl.Tag = "Delete,Modify,Entry" Then
                    P_MenuCtrl.Enabled = False
                    P_MenuCtrl.Visible = False
                End If
                If P_MenuCtrl.Tag = "Entry,Delete,Modify" Then
                    P_MenuCtrl.Enabled = False
                    P_MenuCtrl.Visible = False
                End If
                If P_MenuCtrl.Tag = "Entry,Modify,Delete" Then
                    P_MenuCtrl.Enabled = False
                    P_MenuCtrl.Visible = False
                End If
                If P_MenuCtrl.Tag = "Modify,Entry,Delete" Then
                    P_MenuCtrl.Enabled = False
                    P_MenuCtrl.Visible = False
                End If
                If P_MenuCtrl.Tag = "Modify,Delete,Entry" Then
                    P_MenuCtrl.Enabled = False
                    P_MenuCtrl.Visible = False
                End If
            Next
        Else
            P_MenuCtrl.Visible = False
            P_MenuCtrl.Enabled = False
        End If


    End Sub
    ''' <summary>
    ''' Copies the menu item's Tag onto buttons and grids placed directly in a Panel or GroupBox on
    ''' the form, then enables each one by the rights it names. Controls nested deeper are not
    ''' reached.
    ''' </summary>
    Public Function Sk_GetMenuRight(ByRef P_Menu As ToolStripMenuItem, ByRef P_Frm As Form, Optional ByRef P_OkLock As Integer = 0, Optional ByRef P_GridLock As Integer = 0)
        On Error Resume Next
        Dim Pctrl As Control, Sname As Control
        Dim Stg As String
        Dim Mast As Object
        For Each Pctrl In P_Frm.Controls
            If TypeOf Pctrl Is Panel Or TypeOf Pctrl Is GroupBox Then
                For Each Sname In Pctrl.Controls
                    If TypeOf Sname Is Button Then
                        Stg = LTrim(RTrim(UCase(Sname.Text)))
                        ' And binds tighter than Or, so OK buttons take the Tag only when P_OkLock
                        ' is 1. The text is uppercased, so this match ignores case.
                        If Stg = "&ACCEPT" Or Stg = "ACCEPT" Or Stg = "&MODIFY" Or Stg = "MODIFY" Or Stg = "&DELETE" Or Stg = "DELETE" Or Stg = "&OK" And P_OkLock = 1 Or Stg = "OK" And P_OkLock = 1 Or InStr(Stg, "PRINT") > 0 Then
                            Sname.Tag = P_Menu.Tag
                        End If
                        Mast = Sname.Tag
                        ' Print buttons match this first branch, so they follow the Entry right.
                        If Sname.Text = "&Accept" Or Sname.Text = "Accept" Or InStr(Sname.Text, "Print") > 0 Or InStr(Sname.Text, "PRINT") > 0 Then
                            If InStr(Mast, "Entry") > 0 Then
                                Sname.Enabled = False
                            Else
                                Sname.Enabled = True
                            End If
                        ElseIf Sname.Text = "&Modify" Or Sname.Text = "Modify" Or InStr(Sname.Text, "Print") > 0 Or InStr(Sname.Text, "PRINT") > 0 Then
                            If InStr(Mast, "Modify") > 0 Then
                                Sname.Enabled = False
                            Else
                                Sname.Enabled = True
                            End If
                        ElseIf Sname.Text = "&Delete" Or Sname.Text = "Delete" Then
                            If InStr(Mast, "Delete") > 0 Then
                                Sname.Enabled = False
                            Else
                                Sname.Enabled = True
                            End If
                        End If
                    ElseIf TypeOf Sname Is AxMSHierarchicalFlexGridLib.AxMSHFlexGrid Then
                        ' Grids are locked only when P_GridLock is 1 and the grid is visible.
                        ' Either Entry or Modify disables the grid.
                        If P_GridLock = 1 And Sname.Visible Then
                            Sname.Tag = P_Menu.Tag
                            Mast = Sname.Tag
                            If InStr(Mast, "Entry") > 0 Or InStr(Mast, "Modify") > 0 Then
                                Sname.Enabled = False
                            Else
                                Sname.Enabled = True
                            End If
                        End If
                    End If

                Next

            End If

        Next

        Mast = Nothing : Stg = Nothing : Sname = Nothing : Pctrl = Nothing
    End Function

End Module
