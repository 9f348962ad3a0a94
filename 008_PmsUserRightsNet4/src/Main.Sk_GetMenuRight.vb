Partial Public Class Main

    ''' <summary>
    ''' Sets the Tag and Enabled state of Accept, Modify, Delete, OK and Print buttons and flex
    ''' grids from Menu_Tag, which lists what is denied. "Entry" disables Accept and Print, "Modify"
    ''' disables Modify, and "Delete" disables Delete. Example: "Entry,Delete" leaves Modify as the
    ''' only one of these enabled. Only controls placed directly in a top-level Panel or GroupBox
    ''' are visited; controls on the form itself or nested deeper are left alone.
    ''' </summary>
    Public Function Sk_GetMenuRight(ByRef Menu_Tag As String, ByRef P_Frm As System.Windows.Forms.Form, Optional ByRef P_OkLock As Integer = 0, Optional ByRef P_GridLock As Integer = 0)
        On Error Resume Next

        Dim Menu_EntryT As Object
        Dim MenuCaption As String
        Dim ctrl As Windows.Forms.Control
        Dim Child As Windows.Forms.Control

        For Each Child In P_Frm.Controls

            If TypeOf Child Is Panel Or TypeOf Child Is GroupBox Then
                For Each ctrl In Child.Controls

                    If TypeOf ctrl Is Button Then
                        MenuCaption = CType(ctrl, Windows.Forms.Button).Text.Trim.ToUpper


                        ' And binds tighter than Or, so OK captions are tagged only when P_OkLock
                        ' is 1. Accept, Modify, Delete and any caption containing PRINT are always
                        ' tagged.
                        If MenuCaption = "&ACCEPT" Or MenuCaption = "ACCEPT" Or MenuCaption = "&MODIFY" Or MenuCaption = "MODIFY" _
                        Or MenuCaption = "&DELETE" Or MenuCaption = "DELETE" Or MenuCaption = "&OK" And P_OkLock = 1 _
                        Or MenuCaption = "OK" And P_OkLock = 1 Or InStr(MenuCaption, "PRINT") > 0 Then

                            CType(ctrl, Windows.Forms.Button).Tag = Menu_Tag  'Enable Or Disable
                        End If

                        Menu_EntryT = CType(ctrl, Windows.Forms.Button).Tag

                        ' This test is case-sensitive on the untrimmed caption, so a button
                        ' captioned "ACCEPT" gets the tag above but keeps its Enabled state. Print
                        ' captions match here first, so Print buttons follow "Entry".
                        If CType(ctrl, Windows.Forms.Button).Text = "&Accept" Or CType(ctrl, Windows.Forms.Button).Text = "Accept" _
                        Or InStr(CType(ctrl, Windows.Forms.Button).Text, "Print") > 0 Or InStr(CType(ctrl, Windows.Forms.Button).Text, "PRINT") > 0 Then

                            ' InStr on an empty Tag returns 0, so an untagged button is enabled.
                            If InStr(Menu_EntryT, "Entry") > 0 Then
                                CType(ctrl, Windows.Forms.Button).Enabled = False
                            Else
                                CType(ctrl, Windows.Forms.Button).Enabled = True
                            End If

                        ElseIf CType(ctrl, Windows.Forms.Button).Text = "&Modify" Or CType(ctrl, Windows.Forms.Button).Text = "Modify" _
                        Or InStr(CType(ctrl, Windows.Forms.Button).Text, "Print") > 0 Or InStr(CType(ctrl, Windows.Forms.Button).Text, "PRINT") > 0 Then
                            If InStr(Menu_EntryT, "Modify") > 0 Then
                                CType(ctrl, Windows.Forms.Button).Enabled = False
                            Else
                                CType(ctrl, Windows.Forms.Button).Enabled = True
                            End If
                        ElseIf CType(ctrl, Windows.Forms.Button).Text = "&Delete" Or CType(ctrl, Windows.Forms.Button).Text = "Delete" Then
                            If InStr(Menu_EntryT, "Delete") > 0 Then
                                CType(ctrl, Windows.Forms.Button).Enabled = False
                            Else
                                CType(ctrl, Windows.Forms.Button).Enabled = True
                            End If
                        End If

                    ElseIf TypeOf ctrl Is AxMSHierarchicalFlexGridLib.AxMSHFlexGrid Then
                        ' Grids are changed only when P_GridLock is 1 and the grid is visible.
                        ' Entry or Modify in the tag disables the whole grid.
                        If P_GridLock = 1 And ctrl.Visible = True Then

                            CType(ctrl, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).Tag = Menu_Tag

                            Menu_EntryT = CType(ctrl, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).Tag

                            If InStr(Menu_EntryT, "Entry") > 0 Or InStr(Menu_EntryT, "Modify") > 0 Then
                                CType(ctrl, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).Enabled = False
                            Else
                                CType(ctrl, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).Enabled = True
                            End If
                        End If

                    End If
                Next ctrl
            End If
        Next Child


        Menu_EntryT = Nothing
        MenuCaption = Nothing
        ctrl = Nothing
        Child = Nothing


    End Function


    ''' <summary>
    ''' This has the same body as Sk_GetMenuRight, so a change to one must be made in the other.
    ''' </summary>
    Public Function JK_GetMenuRight(ByRef Menu_Tag As String, ByRef P_Frm As System.Windows.Forms.Form, Optional ByRef P_OkLock As Integer = 0, Optional ByRef P_GridLock As Integer = 0)
        On Error Resume Next

        Dim Menu_EntryT As Object
        Dim MenuCaption As String
        Dim ctrl As Windows.Forms.Control
        Dim Child As Windows.Forms.Control

        For Each Child In P_Frm.Controls

            If TypeOf Child Is Panel Or TypeOf Child Is GroupBox Then
                For Each ctrl In Child.Controls

                    If TypeOf ctrl Is Button Then
                        MenuCaption = CType(ctrl, Windows.Forms.Button).Text.Trim.ToUpper


                        If MenuCaption = "&ACCEPT" Or MenuCaption = "ACCEPT" Or MenuCaption = "&MODIFY" Or MenuCaption = "MODIFY" _
                        Or MenuCaption = "&DELETE" Or MenuCaption = "DELETE" Or MenuCaption = "&OK" And P_OkLock = 1 _
                        Or MenuCaption = "OK" And P_OkLock = 1 Or InStr(MenuCaption, "PRINT") > 0 Then

                            CType(ctrl, Windows.Forms.Button).Tag = Menu_Tag  'Enable Or Disable
                        End If

                        Menu_EntryT = CType(ctrl, Windows.Forms.Button).Tag

                        If CType(ctrl, Windows.Forms.Button).Text = "&Accept" Or CType(ctrl, Windows.Forms.Button).Text = "Accept" _
                        Or InStr(CType(ctrl, Windows.Forms.Button).Text, "Print") > 0 Or InStr(CType(ctrl, Windows.Forms.Button).Text, "PRINT") > 0 Then

                            If InStr(Menu_EntryT, "Entry") > 0 Then
                                CType(ctrl, Windows.Forms.Button).Enabled = False
                            Else
                                CType(ctrl, Windows.Forms.Button).Enabled = True
                            End If

                        ElseIf CType(ctrl, Windows.Forms.Button).Text = "&Modify" Or CType(ctrl, Windows.Forms.Button).Text = "Modify" _
                        Or InStr(CType(ctrl, Windows.Forms.Button).Text, "Print") > 0 Or InStr(CType(ctrl, Windows.Forms.Button).Text, "PRINT") > 0 Then
                            If InStr(Menu_EntryT, "Modify") > 0 Then
                                CType(ctrl, Windows.Forms.Button).Enabled = False
                            Else
                                CType(ctrl, Windows.Forms.Button).Enabled = True
                            End If
                        ElseIf CType(ctrl, Windows.Forms.Button).Text = "&Delete" Or CType(ctrl, Windows.Forms.Button).Text = "Delete" Then
                            If InStr(Menu_EntryT, "Delete") > 0 Then
                                CType(ctrl, Windows.Forms.Button).Enabled = False
                            Else
                                CType(ctrl, Windows.Forms.Button).Enabled = True
                            End If
                        End If

                    ElseIf TypeOf ctrl Is AxMSHierarchicalFlexGridLib.AxMSHFlexGrid Then
                        If P_GridLock = 1 And ctrl.Visible = True Then

                            CType(ctrl, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).Tag = Menu_Tag

                            Menu_EntryT = CType(ctrl, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).Tag

                            If InStr(Menu_EntryT, "Entry") > 0 Or InStr(Menu_EntryT, "Modify") > 0 Then
                                CType(ctrl, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).Enabled = False
                            Else
                                CType(ctrl, AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).Enabled = True
                            End If
                        End If

                    End If
                Next ctrl
            End If
        Next Child


        Menu_EntryT = Nothing
        MenuCaption = Nothing
        ctrl = Nothing
        Child = Nothing


    End Function

End Class
