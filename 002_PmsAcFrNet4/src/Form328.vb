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
        Me.TextParty.Name = "TextParty"
        Me.TextParty.Location = New System.Drawing.Point(8, 8)
        Me.TextParty.Size = New System.Drawing.Size(260, 20)
        Me.Controls.Add(Me.TextParty)
        Me.Text6.Name = "Text6"
        Me.Text6.Location = New System.Drawing.Point(8, 36)
        Me.Text6.Size = New System.Drawing.Size(120, 20)
        Me.Controls.Add(Me.Text6)
        Me.Text14.Name = "Text14"
        Me.Text14.Location = New System.Drawing.Point(136, 36)
        Me.Text14.Size = New System.Drawing.Size(120, 20)
        Me.Controls.Add(Me.Text14)
        Me.Combo17.Name = "Combo17"
        Me.Combo17.Location = New System.Drawing.Point(264, 36)
        Me.Combo17.Size = New System.Drawing.Size(120, 21)
        Me.Controls.Add(Me.Combo17)
        Me.ClientSize = New System.Drawing.Size(420, 120)
        Me.Text = "Sale"
        Me.Name = "Form328"
    End Sub
End Class
