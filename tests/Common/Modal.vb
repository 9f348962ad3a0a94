''' <summary>
''' Answers the program's modal windows in tests: once a form of the given type name is shown,
''' act runs on it (inside the modal loop, on the UI thread).
''' </summary>
Public Module Modal
    Public Sub WhenShown(ByVal typeName As String, ByVal act As Action(Of Form))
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
    End Sub

    ''' <summary>The control of that name anywhere on the form.</summary>
    Public Function Ctl(ByVal f As Control, ByVal name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function
End Module
