''' <summary>
''' Answers the program's modal windows in tests: once a form of the given type name is shown,
''' act runs on it (inside the modal loop, on the UI thread).
''' </summary>
Public Module Modal
    ''' <summary>Gives the waiting timer, for a test to stop when the window may not come.</summary>
    Public Function WhenShown(ByVal typeName As String, ByVal act As Action(Of Form)) As Timer
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                For Each f As Form In Application.OpenForms
                                    If f.GetType().Name = typeName AndAlso f.Visible Then
                                        tm.Stop()
                                        act(f)
                                        Exit For
                                    End If
                                Next
                            End Sub
        tm.Start()
        Return tm
    End Function

    ''' <summary>The control of that name anywhere on the form.</summary>
    Public Function Ctl(ByVal f As Control, ByVal name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    ''' <summary>Answers the start's next log-in window as user, with password pwd.</summary>
    Public Sub LogIn(ByVal user As String, ByVal pwd As String)
        WhenShown("JK_FrmLogOutInJK", Sub(f)
                                          Ctl(f, "Text1").Text = user
                                          Ctl(f, "Text2").Text = pwd
                                          CType(Ctl(f, "Command1"), Button).PerformClick()
                                      End Sub)
    End Sub

    ''' <summary>Answers the next date dialog with the period.</summary>
    Public Sub Dates(ByVal d1 As String, ByVal d2 As String)
        WhenShown("SK_FrmDateDialog", Sub(d)
                                          Ctl(d, "MaskedTextBox1").Text = d1
                                          Ctl(d, "MaskedTextBox2").Text = d2
                                          d.Hide()
                                      End Sub)
    End Sub

    ''' <summary>Answers the next selection dialogs (004's SK_FrmCusparty) in turn: each "grid:row:value" sets a tick (a name ticks that check box), then OK.</summary>
    Public Sub Picks(ByVal ParamArray dialogs() As String)
        WhenShown("SK_FrmCusparty", Sub(x)
                                        For Each s As String In dialogs(0).Split(" "c)
                                            Dim p() As String = s.Split(":"c)
                                            If p.Length = 1 Then
                                                CType(Ctl(x, s), CheckBox).Checked = True
                                                Continue For
                                            End If
                                            CType(Ctl(x, "MSHFlexGrid" & p(0)), AxMSHierarchicalFlexGridLib.AxMSHFlexGrid).set_TextMatrix(CInt(p(1)), 1, p(2))
                                        Next
                                        If dialogs.Length > 1 Then Picks(dialogs.Skip(1).ToArray())
                                        CType(Ctl(x, "Command1"), Button).PerformClick()
                                    End Sub)
    End Sub
End Module
