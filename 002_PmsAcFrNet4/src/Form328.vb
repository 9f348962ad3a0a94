' The sale window whose party fields Module2.PartyLockAmtCheck reads (default instance).
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class Form328
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    Private components As System.ComponentModel.IContainer
    Public WithEvents TextParty As System.Windows.Forms.TextBox
    Public WithEvents Text6 As System.Windows.Forms.TextBox
    Public WithEvents Text14 As System.Windows.Forms.TextBox
    Public WithEvents Combo17 As System.Windows.Forms.ComboBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TextParty = New System.Windows.Forms.TextBox()
        Me.Text6 = New System.Windows.Forms.TextBox()
        Me.Text14 = New System.Windows.Forms.TextBox()
        Me.Combo17 = New System.Windows.Forms.ComboBox()
        Place(Me.TextParty, "TextParty", "", 8, 8, 260, 20, Me)
        Place(Me.Text6, "Text6", "", 8, 36, 120, 20, Me)
        Place(Me.Text14, "Text14", "", 136, 36, 120, 20, Me)
        Place(Me.Combo17, "Combo17", "", 264, 36, 120, 21, Me)
        Me.ClientSize = New System.Drawing.Size(420, 120)
        Me.Text = "Sale"
        Me.Name = "Form328"
    End Sub

    ''' <summary>Names a control, sets its caption and bounds and puts it on its container.</summary>
    Private Sub Place(ByVal C As System.Windows.Forms.Control, ByVal Name As String, ByVal Caption As String, ByVal X As Integer, ByVal Y As Integer, ByVal W As Integer, ByVal H As Integer, ByVal Parent As System.Windows.Forms.Control)
        C.Name = Name : C.Text = Caption : C.SetBounds(X, Y, W, H) : Parent.Controls.Add(C)
    End Sub
End Class
