' 002's report window as 004's report entries fill it.
Public Module ReportWindow
    ''' <summary>The grid's rows under its header, each cell followed by "|" and each row by a line feed.</summary>
    Public Function Shown(f As PmsAcFrNet4.Form11JK) As String
        Shown = ""
        For i As Integer = 1 To f.MSHFlexGrid1.Rows - 1
            For j As Integer = 0 To f.MSHFlexGrid1.Cols - 1
                Shown &= f.MSHFlexGrid1.get_TextMatrix(i, j) & "|"
            Next
            Shown &= vbLf
        Next
    End Function

    ''' <summary>Runs the entry as the Reports menu does into the window f, over December 2026, each selection dialog answered in turn (accepted when no answer is given).</summary>
    Public Function Run(f As Object, connection As String, entry As String, ParamArray answers() As Action(Of Form)) As Object
        Return RunOn(New RalbeNix.ReportEssNet, f, connection, entry, New Object(100, 20) {}, answers)
    End Function

    ''' <summary>Runs the entry of the report class r as Run does, with the history stack given.</summary>
    Public Function RunOn(r As Object, f As Object, connection As String, entry As String, stack As Object(,), ParamArray answers() As Action(Of Form)) As Object
        Dim tm As New Timer With {.Interval = 50}, n As Integer = 0
        AddHandler tm.Tick, Sub()
                                Dim x = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(d) d.Name = "SK_FrmCusparty" AndAlso d.Visible)
                                If x Is Nothing Then Exit Sub
                                If n < answers.Length Then answers(n)(x) Else Accept(x)
                                n += 1
                            End Sub
        tm.Start()
        RunOn = CallByName(r, entry, CallType.Method, f, connection, True, New Date(2026, 12, 1), New Date(2026, 12, 31), 0, stack, "op")
        tm.Stop()
    End Function

    ''' <summary>Runs a as on a machine whose short date is month first (en-US).</summary>
    Public Sub MonthFirst(a As Action)
        Dim was = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            a()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = was
        End Try
    End Sub

    ''' <summary>Accepts a selection dialog (its OK button).</summary>
    Public Sub Accept(x As Form)
        CType(Modal.Ctl(x, "Command1"), Button).PerformClick()
    End Sub
End Module
