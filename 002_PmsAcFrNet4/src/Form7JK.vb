Imports MSHierarchicalFlexGridLib
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Collections.Generic

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class Form7JK
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new control instance moves any
    ''' Handles-bound event handlers to that instance automatically.
    ''' </summary>
    Public WithEvents txtPcode As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The flex grids are ActiveX wrappers, so the underlying COM control must be registered on the
    ''' machine for the form to load.
    ''' </summary>
    Public WithEvents MSHFlexGrid3 As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
    Public WithEvents Text19 As System.Windows.Forms.TextBox
    Public WithEvents Text18 As System.Windows.Forms.TextBox
    Public WithEvents List2 As System.Windows.Forms.ListBox
    Public WithEvents List1 As System.Windows.Forms.ListBox
    Public WithEvents Command5 As System.Windows.Forms.Button
    Public WithEvents Text17 As System.Windows.Forms.TextBox
    Public WithEvents Combo6 As System.Windows.Forms.ComboBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Frame8 As System.Windows.Forms.GroupBox
    Public WithEvents txtReverseBasisGross As System.Windows.Forms.TextBox
    Public WithEvents Text15 As System.Windows.Forms.TextBox
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents Text78 As System.Windows.Forms.TextBox
    Public WithEvents Text10 As System.Windows.Forms.TextBox
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents Command10 As System.Windows.Forms.Button
    Public WithEvents Command9 As System.Windows.Forms.Button
    Public WithEvents ChkCreditinput As System.Windows.Forms.CheckBox
    Public WithEvents cbAdvancePayment As System.Windows.Forms.CheckBox
    Public WithEvents Command8 As System.Windows.Forms.Button
    Public WithEvents Command7 As System.Windows.Forms.Button
    Friend WithEvents Command6 As System.Windows.Forms.Button
    Friend WithEvents lblstateCode As System.Windows.Forms.Label
    Friend WithEvents LblstateName As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Raddexpense As System.Windows.Forms.RadioButton
    Friend WithEvents Radpapur As System.Windows.Forms.RadioButton
    Friend WithEvents Text2 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label

    Public drvalue As Double
    Public crvalue As Double
    ''' <summary>
    ''' At class level, Dim makes these fields Private to the form, unlike the Public amount fields
    ''' above.
    ''' </summary>
    Dim L As Int32
    Public gross As Double
    Dim DrpCm As Boolean
    Dim Tb As String
    ''' <summary>
    ''' This field is not declared WithEvents, so no Handles clause can bind to it.
    ''' </summary>
    Dim C_ctrl As Control

    ''' <summary>
    ''' Every control field starts as Nothing. Any code that touches a control before
    ''' InitializeComponent returns throws a NullReferenceException.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is False when this runs from the finalizer, and managed objects must not be
        ' touched then. components stays Nothing if no container was ever created, so both checks
        ' are needed before calling into it.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form's Dispose always runs, whether or not components existed, so the form's
        ' own handle and child controls are still released.
        MyBase.Dispose(Disposing)
    End Sub
End Class
