' The SMS setting window (default instance): rKresigeMgtGrid and rkMgtLoadInGrid fill its management-person grid,
' asReadSMSSetting261113 its SMS fields, and asSaveSMSSetting261113 saves it; the message and tag
' grids stay hidden, as nothing here fills them.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmMailSmsSet
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    Private components As System.ComponentModel.IContainer
    Public WithEvents Txtmgtperson As System.Windows.Forms.TextBox
    Public WithEvents txtmgtPersonNo As System.Windows.Forms.TextBox
    Public WithEvents dgSmsMgtPhNoSetting As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
    Public WithEvents txtSMSProviderUrl As System.Windows.Forms.TextBox
    Public WithEvents Text18 As System.Windows.Forms.TextBox
    Public WithEvents TxtMgt As System.Windows.Forms.TextBox
    Public WithEvents Check5 As System.Windows.Forms.CheckBox
    Public WithEvents Check6 As System.Windows.Forms.CheckBox
    Public WithEvents Check7 As System.Windows.Forms.CheckBox
    Public WithEvents Check8 As System.Windows.Forms.CheckBox
    Public WithEvents dgSMSMsgSetting As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
    Public WithEvents dgSMSTag As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
    Public WithEvents Command1 As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Txtmgtperson = New System.Windows.Forms.TextBox()
        Me.txtmgtPersonNo = New System.Windows.Forms.TextBox()
        Me.dgSmsMgtPhNoSetting = New AxMSHierarchicalFlexGridLib.AxMSHFlexGrid()
        Me.txtSMSProviderUrl = New System.Windows.Forms.TextBox()
        Me.Text18 = New System.Windows.Forms.TextBox()
        Me.TxtMgt = New System.Windows.Forms.TextBox()
        Me.Check5 = New System.Windows.Forms.CheckBox()
        Me.Check6 = New System.Windows.Forms.CheckBox()
        Me.Check7 = New System.Windows.Forms.CheckBox()
        Me.Check8 = New System.Windows.Forms.CheckBox()
        Me.dgSMSMsgSetting = New AxMSHierarchicalFlexGridLib.AxMSHFlexGrid()
        Me.dgSMSTag = New AxMSHierarchicalFlexGridLib.AxMSHFlexGrid()
        Me.Command1 = New System.Windows.Forms.Button()
        CType(Me.dgSmsMgtPhNoSetting, System.ComponentModel.ISupportInitialize).BeginInit()
        Place(Me.Txtmgtperson, "Txtmgtperson", "", 8, 8, 260, 20, Me)
        Place(Me.txtmgtPersonNo, "txtmgtPersonNo", "", 276, 8, 60, 20, Me)
        Place(Me.dgSmsMgtPhNoSetting, "dgSmsMgtPhNoSetting", "", 8, 36, 404, 200, Me)
        CType(Me.dgSmsMgtPhNoSetting, System.ComponentModel.ISupportInitialize).EndInit()
        Place(Me.txtSMSProviderUrl, "txtSMSProviderUrl", "", 8, 244, 404, 20, Me)
        Place(Me.Text18, "Text18", "", 8, 272, 200, 20, Me)
        Place(Me.TxtMgt, "TxtMgt", "", 212, 272, 200, 20, Me)
        Place(Me.Check5, "Check5", "SMS To Mgt.", 8, 300, 96, 20, Me)
        Place(Me.Check6, "Check6", "Mail To Mgt.", 104, 300, 96, 20, Me)
        Place(Me.Check7, "Check7", "Spouse Auto Delete", 200, 300, 150, 20, Me)
        Place(Me.Check8, "Check8", "DOJ", 350, 300, 62, 20, Me)
        Place(Me.dgSMSMsgSetting, "dgSMSMsgSetting", "", 0, 0, 0, 0, Me)
        Me.dgSMSMsgSetting.Rows = 1
        Me.dgSMSMsgSetting.Visible = False
        Place(Me.dgSMSTag, "dgSMSTag", "", 0, 0, 0, 0, Me)
        Me.dgSMSTag.Rows = 0
        Me.dgSMSTag.Visible = False
        Place(Me.Command1, "Command1", "&Accept", 332, 328, 80, 26, Me)
        Me.ClientSize = New System.Drawing.Size(420, 362)
        Me.Text = "SMS Setting"
        Me.Name = "frmMailSmsSet"
    End Sub

    ''' <summary>Names a control, sets its caption and bounds and puts it on its container.</summary>
    Private Sub Place(ByVal C As System.Windows.Forms.Control, ByVal Name As String, ByVal Caption As String, ByVal X As Integer, ByVal Y As Integer, ByVal W As Integer, ByVal H As Integer, ByVal Parent As System.Windows.Forms.Control)
        C.Name = Name : C.Text = Caption : C.SetBounds(X, Y, W, H) : Parent.Controls.Add(C)
    End Sub
End Class
