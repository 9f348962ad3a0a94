Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.CompilerServices

''' <summary>
''' Events that Mono's Windows Forms drops and the parts act in, raised as Windows raises them. The
''' start adds this message filter under Mono only.
''' - MaskedTextBox: Mono's OnKeyPress puts a typed character into the mask itself and never raises
'''   KeyPress. Here a character for a masked box goes as on Windows: the form's key preview, the
'''   box's KeyPress handlers (which may change or take the character), then the mask.
''' - DateTimePicker: Mono hides the drop-down calendar without raising CloseUp; here it is raised
'''   when the calendar is hidden.
''' - DataGridView: Mono's check box cell ticks itself on a click even where the grid's EditMode is
'''   EditProgrammatically (Windows leaves it to the code, whose MouseClick handlers tick it); here
'''   such a grid is read-only while it handles the button's press and release. Mono also draws a
'''   check box cell whose value is a number as unticked; Windows converts it to a Boolean (non-zero
'''   ticks), so here such a cell is drawn ticked.
''' </summary>
Public Class MonoControlEvents
    Implements IMessageFilter
    Private Const WM_CHAR As Integer = &H102
    Private Const WM_LBUTTONDOWN As Integer = &H201, WM_LBUTTONUP As Integer = &H202
    Private Shared ReadOnly NonPublicInstance As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
    Private Shared ReadOnly KeyPressKey As Object = GetType(Control).GetField("KeyPressEvent", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
    Private Shared ReadOnly Hooked As New ConditionalWeakTable(Of Control, Object)

    Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        Dim c As Control = Control.FromHandle(m.HWnd)
        Try
            If TypeOf c Is DateTimePicker Then HookCloseUp(c)
            Dim g = TryCast(c, DataGridView)
            If g IsNot Nothing Then HookTicks(g)
            If (m.Msg = WM_LBUTTONDOWN OrElse m.Msg = WM_LBUTTONUP) AndAlso g IsNot Nothing AndAlso g.EditMode = DataGridViewEditMode.EditProgrammatically AndAlso Not g.ReadOnly Then
                g.ReadOnly = True
                g.BeginInvoke(New MethodInvoker(Sub() g.ReadOnly = False))
            End If
            Dim box = TryCast(c, MaskedTextBox)
            If m.Msg <> WM_CHAR OrElse box Is Nothing OrElse box.Mask = "" OrElse GetType(Control).GetField("suppressing_key_press", NonPublicInstance).GetValue(box) Then Return False
            Dim args As Object() = {m}
            If box.Parent IsNot Nothing AndAlso GetType(Control).GetMethod("ProcessKeyPreview", NonPublicInstance).Invoke(box.Parent, args) Then Return True
            Dim e As New KeyPressEventArgs(ChrW(CType(args(0), Message).WParam.ToInt32))
            Dim h = TryCast(CType(GetType(Component).GetProperty("Events", NonPublicInstance).GetValue(box), EventHandlerList)(KeyPressKey), KeyPressEventHandler)
            If h IsNot Nothing Then h(box, e)
            If Not e.Handled Then GetType(MaskedTextBox).GetMethod("OnKeyPress", NonPublicInstance).Invoke(box, {e})
        Catch ex As Exception
            Application.OnThreadException(If(TypeOf ex Is TargetInvocationException, ex.InnerException, ex))
        End Try
        Return TypeOf c Is MaskedTextBox AndAlso m.Msg = WM_CHAR
    End Function

    Private Shared Sub HookCloseUp(ByVal p As DateTimePicker)
        If Hooked.TryGetValue(p, Nothing) Then Exit Sub
        Hooked.Add(p, Nothing)
        Dim cal As Control = GetType(DateTimePicker).GetField("month_calendar", NonPublicInstance).GetValue(p)
        AddHandler cal.VisibleChanged, Sub() If Not cal.Visible Then GetType(DateTimePicker).GetMethod("OnCloseUp", NonPublicInstance).Invoke(p, {EventArgs.Empty})
    End Sub

    Private Shared Sub HookTicks(ByVal g As DataGridView)
        If Hooked.TryGetValue(g, Nothing) Then Exit Sub
        Hooked.Add(g, Nothing)
        AddHandler g.CellPainting, Sub(s, e)
                                       Dim b = If(e.RowIndex < 0 OrElse e.ColumnIndex < 0, Nothing, TryCast(g(e.ColumnIndex, e.RowIndex), DataGridViewCheckBoxCell))
                                       If b Is Nothing OrElse b.EditingCellValueChanged OrElse e.Value Is Nothing OrElse Not e.Value.GetType().IsPrimitive OrElse TypeOf e.Value Is Boolean OrElse CDbl(e.Value) = 0 Then Exit Sub
                                       e.Paint(e.ClipBounds, e.PaintParts And Not DataGridViewPaintParts.ContentForeground)
                                       CheckBoxRenderer.DrawCheckBox(e.Graphics, New Point(e.CellBounds.X + (e.CellBounds.Width - 13) \ 2, e.CellBounds.Y + (e.CellBounds.Height - 13) \ 2), VisualStyles.CheckBoxState.CheckedNormal)
                                       e.Handled = True
                                   End Sub
        g.Invalidate()
    End Sub
End Class
