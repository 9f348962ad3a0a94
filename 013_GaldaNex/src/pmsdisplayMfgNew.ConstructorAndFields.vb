Imports GaldaNex.CommonDataservice.funForm
Imports GaldaNex.CommonDataservice.funProme
Imports GaldaNex.CommonDataservice.funLiteOdbc
Imports GaldaNex.CommonDataservice.funStr
Imports GaldaNex.CommonDataservice.funMath
Imports GaldaNex.CommonDataservice.CmDataGrid
Imports GaldaNex.CommonDataservice.funTab
Imports GaldaNex.CommonDataservice.labelcap
Imports GaldaNex.pmsreportdef
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.Compatibility
Imports System.ComponentModel
Imports Microsoft.VisualBasic.Compatibility.VB6
Partial Public Class pmsdisplayMfgNew
    Inherits System.Windows.Forms.Form
    Dim Mymenujk As New ToolStripMenuItem

    ''' <summary>
    ''' Upper bounds are inclusive, so this holds 101 x 41 cells, indexed 0..100 by 0..40.
    ''' </summary>
    Public DispRecord(100, 40) As Object
    ''' <summary>
    ''' -1 lies outside DispRecord's first index range of 0..100.
    ''' </summary>
    Public DispStack As Short = -1
    Public retval2 As New System.Collections.Specialized.ListDictionary
    Public WithEvents SettingBox As System.Windows.Forms.ToolStrip

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()

        MyBase.New()
        InitializeComponent()

        ' This keeps the form top-level rather than an MDI child.
        MdiParent = Nothing
        ' Point(Integer) packs X into the low 16 bits and Y into the high 16 bits. For example,
        ' dg.Width 800 and Frame2.Width 200 give 610, so X = 610 and Y = 0. A negative result
        ' gives Y = -1.
        Frame2.Location = New Point((dg.Width - Frame2.Width) + 10)
        MainMenu1.RenderMode = ToolStripRenderMode.ManagerRenderMode
        ToolBar.RenderMode = ToolStripRenderMode.ManagerRenderMode
        SettingBox.RenderMode = ToolStripRenderMode.ManagerRenderMode
        ' Every top-level item must be a ToolStripMenuItem. A separator or other item type here
        ' throws InvalidCastException.
        For Each item As ToolStripMenuItem In MainMenu1.Items
            AddHandlerForMouseClick(item)
        Next

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Managed components are released only on explicit disposal, not on the finalizer path.
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents Command3 As System.Windows.Forms.Button
    Public WithEvents Combo3 As System.Windows.Forms.ComboBox
    Public WithEvents UseDate2 As System.Windows.Forms.MaskedTextBox
    Public WithEvents UseDate1 As System.Windows.Forms.MaskedTextBox
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Combo2 As System.Windows.Forms.ComboBox
    Public WithEvents Command7 As System.Windows.Forms.Button
    Public WithEvents OptionButton2 As System.Windows.Forms.RadioButton
    Public WithEvents OptionButton1 As System.Windows.Forms.RadioButton
    Public WithEvents Frame2 As System.Windows.Forms.Panel
    Public WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Public WithEvents Combo1 As System.Windows.Forms.ComboBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents _Label8_3 As System.Windows.Forms.Label
    Public WithEvents lblGSTR As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label8 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents mnurptsalesstockstatdetail As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnulist As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents PopupMenuOpenNew As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents PopupMenuUnfreeze As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents PopupMenuChangeDate As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents PopupMenuCurrentReportPeriod As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents PopupMenuForm11 As System.Windows.Forms.ContextMenuStrip
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip

End Class
