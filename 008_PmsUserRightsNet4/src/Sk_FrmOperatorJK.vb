Option Strict Off
Option Explicit On
Imports ADODB
Imports PmsUserRightsNet4.pms
Imports PmsUserRightsNet4.Sk_ModOperator
Imports PmsUserRightsNet4.Sk_ModSelection
Imports PmsUserRightsNet4.JK_ModGeneral
''' <summary>
''' Code-behind for the User Master form. Tab one edits number, date, user ID, password, group,
''' linked party and invoice settings, with menu rights ticked in TreeView1; tab two lists per-entry
''' special rights from Parameter2 and writes each change to OperatorRightsDetail.
''' </summary>
Friend Class Sk_FrmOperatorJK
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Holds the machine name set in Load; cleared in Closing.
    ''' </summary>
    Dim P_Cl As String = ""
    ''' <summary>
    ''' Closing shows the restart notice only when this is True.
    ''' </summary>
    Public ApplyUpdate As Boolean = False
    Private Sub Check3_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Check3.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Key modifier flags sit above bit 16, so dividing KeyData by &H10000 gives a VB6-style
        ' mask: Shift 1, Ctrl 2, Alt 4; Ctrl+Shift+A gives 3.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        Call Keyb(eventArgs)
    End Sub

    Private Sub Check3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Check3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        Call KeyF(eventArgs)
    End Sub

    Private Sub Check4_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Check4.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        Call Keyb(eventArgs)
    End Sub

    Private Sub Check4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Check4.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        Call KeyF(eventArgs)
    End Sub

    Private Sub Check5_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Check5.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        Call Keyb(eventArgs)
    End Sub

    Private Sub Check5_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Check5.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        Call KeyF(eventArgs)
    End Sub

    Private Sub Check6_CursorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check6.CursorChanged

    End Sub

    Private Sub Check6_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Check6.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        Call Keyb(eventArgs)
    End Sub

    Private Sub Check6_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Check6.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        Call KeyF(eventArgs)
    End Sub

    Private Sub Check7_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Check7.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        Call Keyb(eventArgs)
    End Sub

    Private Sub Check7_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Check7.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        Call KeyF(eventArgs)
    End Sub

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        On Error Resume Next
        Call SK_AcceptOperatorno()
    End Sub

    Private Sub Command2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Enter
        On Error Resume Next
        ' OLE colours are BGR: &H80FF& is red FF, green 80, blue 00 (orange) while focused, and
        ' &HFF00& in Leave is pure green, the same Lime the designer sets.
        Command2.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FF&)
    End Sub

    Private Sub Command2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Leave
        On Error Resume Next
        Command2.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00&)
    End Sub

    Private Sub Command2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Command2.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        If KeyCode = System.Windows.Forms.Keys.Escape Then
            Text1.Focus()
        End If
    End Sub

    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        On Error Resume Next
        Dim Answer As MsgBoxResult
        Answer = MsgBox("Delete  !!!" & Chr(13) & "Are you Sure ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
        If Answer = MsgBoxResult.Yes Then
            Call SK_DeleteOperatorno()
        End If
        Answer = vbCr
    End Sub

    Private Sub Command3_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Command3.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        If KeyCode = System.Windows.Forms.Keys.Escape Then
            Text1.Focus()
        End If
    End Sub

    Private Sub Command3_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Enter
        On Error Resume Next
        Command3.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FF&)
    End Sub

    Private Sub Command3_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Leave
        On Error Resume Next
        Command3.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00&)
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        On Error Resume Next
        Dim Answer As MsgBoxResult
        ' Check1 is hidden; Close asks for confirmation only when it is ticked. It is also what
        ' the form-wide KeyPress passes to RejectValidate.
        If Check1.CheckState = System.Windows.Forms.CheckState.Checked Then
            Answer = MsgBox("Reject ???" & Chr(13) & "Are You Sure ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
            If Answer = MsgBoxResult.Yes Then
                Me.Close()
            End If
        Else
            Me.Close()
        End If
        Answer = vbCr
    End Sub

    Private Sub Command4_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Command4.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        If KeyCode = System.Windows.Forms.Keys.Escape Then
            Text1.Focus()
        End If
    End Sub

    Private Sub Command4_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Enter
        On Error Resume Next
        Command4.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FF&)
    End Sub

    Private Sub Command4_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Leave
        On Error Resume Next
        Command4.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00&)
    End Sub

    ''' <summary>
    ''' KeyPreview is True, so this runs for keys typed in any control before that control's own
    ''' KeyPress; a KeyAscii of 0 afterwards swallows the key.
    ''' </summary>
    Private Sub Sk_FrmOperator_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        Call RejectValidate(KeyAscii, Check1)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub


    Private Sub Sk_FrmOperator_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        On Error Resume Next
        Call SK_PrepareOperatorForm()
        ' Assigning Text1.Text raises Text1_TextChanged here, so the reservation, record, menu and
        ' rights-grid loads run before the lines below set ADOStrcnn and fill ComboBox1.
        Text1.Text = Sk_NewMultiIntSNo("Sno", "Operator", G_Con)

        ' dd/MM/yyyy fills the ##/##/#### mask exactly: two-digit day, two-digit month, four-digit
        ' year.
        MaskEdBox1.Text = (Format(Today, "dd/MM/yyyy"))
        Command4.CausesValidation = False
        ' Text1 and the date box start outside the tab order; Text2_Enter puts them back once the
        ' user reaches the user ID field.
        Text1.TabStop = False
        MaskEdBox1.TabStop = False

        TreeView1.BackgroundImage = My.Resources.Loginbody
        ' This machine's name is the owner passed to the number-reservation checks and shown in
        ' the "Reserved By" message.
        P_Cl = My.Computer.Name.ToString
        ADOStrcnn = G_Con.ConnectionString

        AddComboBoxItem()

    End Sub


    ''' <summary>
    ''' On close the same check as in Text1_TextChanged runs once more, with Text7 as the second
    ''' box.
    ''' </summary>
    Private Sub Sk_FrmOperator_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        Call SK_CheckMultiIntSno(Text1, Text7, "Sno", "UserName", "Operator", G_Con)
    End Sub

    Private Sub MaskEdBox1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MaskEdBox1.Enter
        On Error Resume Next
        MaskEdBox1.SelectAll()
        MaskEdBox1.BackColor = System.Drawing.Color.Lime
    End Sub

    Private Sub MaskEdBox1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MaskEdBox1.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        Call Keyb(eventArgs)
    End Sub

    Private Sub MaskEdBox1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MaskEdBox1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        ' Enter first lets Sk_Fulldate complete the date, then KeyF handles the key.
        If KeyAscii = 13 Then Call Sk_Fulldate(MaskEdBox1)
        Call KeyF(eventArgs)
    End Sub

    Private Sub MaskEdBox1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MaskEdBox1.Leave
        MaskEdBox1.BackColor = System.Drawing.Color.White
    End Sub

    ''' <summary>
    ''' A blank date passes; non-blank text that is not a date, or a date for which DateCheck
    ''' returns 1, keeps focus here. A valid date is rewritten by DateFormat even when refused. Any
    ''' error leaves Cancel False.
    ''' </summary>
    Private Sub MaskEdBox1_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MaskEdBox1.Validating
        On Error Resume Next
        Dim p As Object
        If IsDate(MaskEdBox1.Text) = False Then
            If IsMaskDateBlank(MaskEdBox1) = False Then
                eventArgs.Cancel = True
            End If
        Else
            p = DateCheck(MaskEdBox1)
            If p = 1 Then
                eventArgs.Cancel = True
            End If
            MaskEdBox1.Text = DateFormat(MaskEdBox1)
        End If

        p = Nothing

    End Sub

    Private Sub MaskEdBox2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MaskEdBox2.Enter
        On Error Resume Next
        MaskEdBox2.BackColor = System.Drawing.Color.Lime
    End Sub

    Private Sub MaskEdBox2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MaskEdBox2.KeyDown
        ' Unlike most handlers here there is no On Error Resume Next, so an exception from Keyb
        ' propagates.
        Call Keyb(eventArgs)
    End Sub

    Private Sub MaskEdBox2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MaskEdBox2.KeyPress
        Call KeyF(eventArgs)
    End Sub

    Private Sub MaskEdBox2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MaskEdBox2.Leave
        On Error Resume Next
        MaskEdBox2.BackColor = System.Drawing.Color.White
    End Sub

    ''' <summary>
    ''' Fires on every change to the number, each keystroke included, and runs the whole chain:
    ''' check, reserve, load the operator, reload the menu tree, refill the rights grid.
    ''' </summary>
    Private Sub Text1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.TextChanged
        On Error Resume Next
        ' getpre is cleared first so that if loading the operator changes Text8, Text8_TextChanged
        ' loads that group's rights.
        getpre = False
        Call SK_CheckMultiIntSno(Text1, Text7, "Sno", "UserName", "Operator", G_Con)
        Call SK_SavemultiIntSno(Text1, "Sno", "Operator", G_Con)
        Call SK_GetPrevOperatorno()
        Call SK_LoadOperatorMenu(LoginOperator, JK_Mdiparent)
        FillDgRights()
    End Sub

    Private Sub Text1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.Enter
        On Error Resume Next
        Text1.SelectAll()
        Text1.BackColor = System.Drawing.Color.Lime
    End Sub

    Private Sub Text1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000


        On Error Resume Next
        If KeyCode = System.Windows.Forms.Keys.Escape Then
            ' Escape uses the integer variants of the reservation check and save, as
            ' Text1_Validating does.
            If Sk_MultiIntNoCreatable(Text1, "Sno", "UserName", "Operator", G_Con, P_Cl, "") = False Then
                MsgBox("Please Try Other No !!!" & Chr(13) & "No Reserved By " & P_Cl & " ???", MsgBoxStyle.Exclamation)
                Text1.Focus()
            Else
                If SK_SavemultiIntSno(Text1, "Sno", "Operator", G_Con) = True Then
                    ' Check2 is handed to SK_SerialNoValidate on each keypress; when it is ticked
                    ' the operator is reloaded once and the flag cleared.
                    If Check2.CheckState = System.Windows.Forms.CheckState.Checked Then
                        Call SK_GetPrevOperatorno()
                        Check2.CheckState = System.Windows.Forms.CheckState.Unchecked
                    End If
                    ' Focus goes to Accept when a user ID is already filled in, otherwise to
                    ' Close.
                    If LTrim(RTrim(Text2.Text)) <> "" Then
                        Command2.Focus()
                    Else
                        Command4.Focus()
                    End If
                End If
            End If
        End If
        If KeyCode = System.Windows.Forms.Keys.Insert Then
            ' Insert resets the date to today only while Command2's caption reads &Modify.
            If Command2.Text = "&Modify" Then
                MaskEdBox1.Text = (Format(Today, "dd/MM/yyyy"))
            End If
        End If
    End Sub

    Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        Call KeyF(eventArgs)
        Call KeyValidate(KeyAscii)
        Call SK_SerialNoValidate(KeyAscii, Check2)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub Text1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        ' Every key released in Text1 goes to SK_PrevMultiIntUserno first; the tooltip lists Page
        ' Up and Page Down for moving between records. Hidden Text11 supplies the starting number
        ' for the F2 list.
        Call SK_PrevMultiIntUserno(KeyCode, Text1, "Sno", "UserName", "Operator", G_Con, Text11)
        If KeyCode = System.Windows.Forms.Keys.F2 Then
            ' All five are String. The three lists below each hold four comma-separated entries,
            ' one per column of the F2 window, and must stay the same length.
            Dim F2Query, sno, MColumn, MWidth, MAllowFilter As String
            F2Query = "USER NO,USER NAME,GROUP,MGT. PERSONAL"
            MWidth = "1000,2000,2000,3000"
            MAllowFilter = "1,1,1,1"
            sno = Text11.Text
            Call Sk_MultiColSelectionWindow(Text1, sno, G_Con, Text1, F2Query, MWidth, MAllowFilter)
            ' A new instance replaces the shared selection form after use, so the next opening
            ' starts from a fresh form.
            SK_FrmMulticolSelection = New SK_FrmMulticolSelectionJK
        End If
    End Sub

    Private Sub Text1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.Leave
        Text1.BackColor = System.Drawing.Color.White
    End Sub

    Private Sub Text1_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Text1.Validating
        On Error Resume Next
        ' Zero is refused outright; a blank number passes with no reservation check.
        If Text1.Text.Trim = "0" Then
            MessageBox.Show("Invalid User No. Zero (0) Can Not Accept.")
            eventArgs.Cancel = True
        ElseIf Text1.Text.Trim <> "" Then

            ' A number another machine holds is refused and focus stays in Text1.
            If Sk_MultiIntNoCreatable(Text1, "Sno", "UserName", "Operator", G_Con, P_Cl, "") = False Then
                MsgBox("Please Try Other No !!!" & Chr(13) & "No Reserved By " & P_Cl & " ???", MsgBoxStyle.Exclamation)
                eventArgs.Cancel = True
            Else
                If SK_SavemultiIntSno(Text1, "Sno", "Operator", G_Con) = False Then
                    eventArgs.Cancel = True
                Else
                    If Check2.CheckState = System.Windows.Forms.CheckState.Checked Then
                        Call SK_GetPrevOperatorno()
                        Check2.CheckState = System.Windows.Forms.CheckState.Unchecked
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub Text2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text2.Enter
        On Error Resume Next
        Text2.SelectAll()
        If Text1.TabStop = False Then Text1.TabStop = True
        If MaskEdBox1.TabStop = False Then MaskEdBox1.TabStop = True
        Text2.BackColor = System.Drawing.Color.Lime
    End Sub

    Private Sub Text2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        Call Keyb(eventArgs)
    End Sub

    Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        Call KeyF(eventArgs)
        ' A returned 0 means the key is rejected and is marked handled.
        KeyAscii = KeyValidateOperator(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub Text2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text2.Leave
        Text2.BackColor = System.Drawing.Color.White
        ' ComboBox1 is refilled each time the user ID box loses focus.
        AddComboBoxItem()
    End Sub


    Private Sub Text3_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text3.Enter
        On Error Resume Next
        Text3.SelectAll()
        Text3.BackColor = System.Drawing.Color.Lime
    End Sub

    Private Sub Text3_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        Call Keyb(eventArgs)
    End Sub

    Private Sub Text3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        Call KeyF(eventArgs)
        KeyAscii = KeyValidateOperator(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub Text3_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text3.Leave
        Text3.BackColor = System.Drawing.Color.White
    End Sub

    Private Sub Text4_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text4.Enter
        On Error Resume Next
        Text4.SelectAll()
        Text4.BackColor = System.Drawing.Color.Lime
    End Sub

    Private Sub Text4_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text4.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        Call Keyb(eventArgs)
    End Sub

    Private Sub Text4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text4.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        Call KeyF(eventArgs)
        KeyAscii = KeyValidateOperator(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub Text4_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text4.Leave
        Text4.BackColor = System.Drawing.Color.White
    End Sub

    Private Sub Text5_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text5.TextChanged
        On Error Resume Next
        ' An emptied group name resets Text8 to "0" and re-enables the group-rights load.
        If LTrim(RTrim(Text5.Text)) = "" Then Text8.Text = "0"
        If Text8.Text = "0" Then getpre = False
    End Sub

    Private Sub Text5_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text5.DoubleClick
        On Error Resume Next
        getpre = False
        Dim SelectionQuery As String = "Select GroupName As B From OperatorGroup Order By GroupName"
        Call Sk_Selectionwindow(Text5, SelectionQuery, "OPERATOR GROUP LIST", G_Con, Text6)
        Call SK_Strvalidate(Text5, Text8, "Sno", "GroupName", "OperatorGroup", G_Con)
        SK_FrmSelection = New SK_FrmSelectionJK
    End Sub


    Private Sub Text5_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text5.Enter
        On Error Resume Next
        Text5.SelectAll()
        Text5.BackColor = System.Drawing.Color.Lime
    End Sub

    Private Sub Text5_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text5.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        Call Keyb(eventArgs)
    End Sub


    Private Sub Text5_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text5.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        ' Codes 97 to 122 are a to z; each is swapped for its capital, e.g. 103 ('g') becomes 71
        ' ('G'), so group names are typed in upper case.
        If KeyAscii >= 97 And KeyAscii <= 122 Then
            eventArgs.KeyChar = ChrW(Asc(UCase(Chr(KeyAscii))))
        End If
        ' Enter on a blank or unknown group opens the group list; a known group moves on through
        ' KeyF.
        If KeyAscii = 13 Then
            Dim SelectionQuery As String
            getpre = False
            If LTrim(RTrim(Text5.Text)) = "" Or Not SK_Strvalidate(Text5, Text8, "Sno", "GroupName", "OperatorGroup", G_Con) Then
                SelectionQuery = "Select GroupName As B From OperatorGroup Order By GroupName"
                Call Sk_Selectionwindow(Text5, SelectionQuery, "OPERATOR GROUP LIST", G_Con, Text6)
                Call SK_Strvalidate(Text5, Text8, "Sno", "GroupName", "OperatorGroup", G_Con)
                SK_FrmSelection = New SK_FrmSelectionJK
            Else
                Call KeyF(eventArgs)
            End If
        End If
    End Sub

    Private Sub Text5_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text5.Leave
        ' &HC0FFFF read as BGR is red FF, green FF, blue C0, that is RGB(255,255,192), the pale
        ' yellow the designer gives this box, restored on leave instead of white.
        Text5.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFFF)
    End Sub

    Private Sub Text5_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Text5.Validating
        On Error Resume Next
        ' Focus cannot leave while the text matches no group name in OperatorGroup.
        If SK_Strvalidate(Text5, Text8, "Sno", "GroupName", "OperatorGroup", G_Con) = False Then
            eventArgs.Cancel = True
        End If
    End Sub

    Private Sub Text6_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text6.DoubleClick
        On Error Resume Next
        Dim SelectionQuery As String = "Select PName As B From Party Where Accounttype = (30) Order By PName"
        Call Sk_Selectionwindow(Text6, SelectionQuery, "PARTY LIST", G_Con, Check6)
        Call SK_Strvalidate(Text6, Text9, "Pcode", "PName", "Party", G_Con)
        SK_FrmSelection = New SK_FrmSelectionJK
    End Sub

    Private Sub Text6_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text6.Enter
        On Error Resume Next
        Text6.SelectAll()
        Text6.BackColor = System.Drawing.Color.Lime
    End Sub

    Private Sub Text6_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text6.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error Resume Next
        Call Keyb(eventArgs)
    End Sub

    Private Sub Text6_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text6.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        If KeyAscii >= 97 And KeyAscii <= 122 Then
            eventArgs.KeyChar = ChrW(Asc(UCase(Chr(KeyAscii))))
        End If
        If KeyAscii = 13 Then
            Dim SelectionQuery As String
            If Not SK_Strvalidate(Text6, Text9, "Pcode", "PName", "Party", G_Con) Then
                SelectionQuery = "Select PName As B From Party Where Accounttype = (30) Order By PName"
                Call Sk_Selectionwindow(Text6, SelectionQuery, "PARTY LIST", G_Con, Check6)
                Call SK_Strvalidate(Text6, Text9, "Pcode", "PName", "Party", G_Con)
                SK_FrmSelection = New SK_FrmSelectionJK
            Else
                Call KeyF(eventArgs)
            End If
        End If
    End Sub

    Private Sub Text6_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text6.Leave
        Text6.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFFF)
    End Sub

    Private Sub Text6_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Text6.Validating
        On Error Resume Next
        ' Focus cannot leave while the text matches no party name in Party.
        If SK_Strvalidate(Text6, Text9, "Pcode", "PName", "Party", G_Con) = False Then
            eventArgs.Cancel = True
        End If
    End Sub
    Private Sub Text8_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text8.TextChanged
        On Error Resume Next
        ' The group-rights load runs only while getpre is False, which Text1_TextChanged, the
        ' group pickers and an emptied group name all set.
        If getpre = False Then
            Call SK_GetOperatorGroupRight()
        End If
    End Sub
    Private Sub TreeView1_AfterCheck(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCheck
        ' Checks set in code raise AfterCheck with Action Unknown; skipping them stops this
        ' handler from running again for every child JK_CheckAllChildNodes ticks. Only a node with
        ' children passes its state down.
        If e.Action <> TreeViewAction.Unknown Then
            If e.Node.Nodes.Count > 0 Then
                Call JK_CheckAllChildNodes(e.Node, e.Node.Checked)
            End If
        End If

    End Sub

    Private Sub Check6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check6.CheckedChanged

    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged

    End Sub

    Private Sub CheckBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CheckBox2.KeyDown

        On Error Resume Next
        Call Keyb(e)

    End Sub

    Private Sub CheckBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CheckBox2.KeyPress
        On Error Resume Next
        Call KeyF(e)
    End Sub

    Private Sub TxtLastDays_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtLastDays.Enter
        On Error Resume Next
        TxtLastDays.SelectAll()
        TxtLastDays.BackColor = Color.Lime
    End Sub

    Private Sub TxtLastDays_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtLastDays.GotFocus
        On Error Resume Next

    End Sub

    Private Sub TxtLastDays_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtLastDays.KeyDown
        On Error Resume Next
        Call Keyb(e)
    End Sub

    Private Sub TxtLastDays_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtLastDays.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        On Error Resume Next
        Call KeyF(e)
        e.KeyChar = ChrW(KeyValidate(KeyAscii))
    End Sub

    Private Sub TxtLastDays_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtLastDays.Leave
        On Error Resume Next
        TxtLastDays.BackColor = Color.White
    End Sub

    Private Sub TxtLastDays_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtLastDays.TextChanged

    End Sub

    Private Sub Text3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text3.TextChanged

    End Sub

    Private Sub Text4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text4.TextChanged

    End Sub

    Private Sub RadInvDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadInvDate.CheckedChanged

    End Sub

    Private Sub RadInvDate_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RadInvDate.KeyDown

        On Error Resume Next
        Call Keyb(e)

    End Sub

    Private Sub RadInvDate_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadInvDate.KeyPress
        On Error Resume Next
        Call KeyF(e)
    End Sub

    Private Sub RadCurDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadCurDate.CheckedChanged

    End Sub

    Private Sub RadCurDate_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RadCurDate.KeyDown
        On Error Resume Next
        Call Keyb(e)
    End Sub

    Private Sub RadCurDate_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadCurDate.KeyPress
        On Error Resume Next
        Call KeyF(e)
    End Sub

    Private Sub Text6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text6.TextChanged

    End Sub

    Private Sub Text2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text2.TextChanged
        ' TextBox1 on the rights tab mirrors the user ID, and dgRights_CellEndEdit refuses to save
        ' while it is empty.
        TextBox1.Text = Text2.Text
    End Sub

    Private Sub MaskEdBox1_MaskInputRejected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MaskInputRejectedEventArgs) Handles MaskEdBox1.MaskInputRejected

    End Sub

    Private Sub Sk_FrmOperatorJK_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        P_Cl = Nothing
        GC.Collect()

        If ApplyUpdate Then
            MsgBox("Restart the program to apply current rights !!!", MsgBoxStyle.Information, "PMS")
        End If

    End Sub

    ''' <summary>
    ''' Fills the grid with every feature Parameter2 lists for the entry in ComboBox1, then shows
    ''' the operator's saved choice in the Rights column. A blank operator number is treated as 0.
    ''' Cells 1 and 2 are the hidden FieldName1 and FieldValue1 columns.
    ''' </summary>
    Public Sub FillDgRights()
        On Error Resume Next
        Dim query As String = String.Empty
        Dim dt As New DataTable
        Dim sno As String = Text1.Text

        If sno = "" Then sno = "0"

        query = "Select Description,FieldName1,FieldValue1 From Parameter2 Where UsingEntryName = ?  order by FieldName1"
        Dim da As New OleDb.OleDbDataAdapter(query, ADOStrcnn)
        ' OleDb binds ? placeholders by position, not by name, so parameters must be added in the
        ' order the placeholders appear; the @ names are ignored.
        da.SelectCommand.Parameters.AddWithValue("@UsingEntryName", ComboBox1.Text)
        da.Fill(dt)
        dgRights.Rows.Clear()
        For i As Integer = 0 To dt.Rows.Count - 1
            dgRights.Rows.Add(dt.Rows(i).Item(0).ToString, dt.Rows(i).Item(1).ToString, dt.Rows(i).Item(2).ToString)
        Next

        query = "Select FieldName1,FieldValue1 " &
          "From OperatorRightsDetail Where sno = ? and FiledUsedName = ? "
        da = New OleDb.OleDbDataAdapter(query, ADOStrcnn)
        ' Val reads leading digits only: "12" gives 12, "12a" gives 12, "a" gives 0.
        da.SelectCommand.Parameters.AddWithValue("@Sno", CInt(Val(sno)))
        da.SelectCommand.Parameters.AddWithValue("@FiledUsedName", ComboBox1.Text)

        dt = New DataTable
        da.Fill(dt)

        ' Saved values are matched to grid rows by FieldName1; a stored 1 shows Enable, 0 shows
        ' Disable, and any other value leaves the Rights cell blank.
        For j As Integer = 0 To dt.Rows.Count - 1
            For k As Integer = 0 To dgRights.RowCount - 1
                If dt.Rows(j).Item("FieldName1") = dgRights.Rows(k).Cells(1).Value Then
                    If dt.Rows(j).Item("FieldValue1") = 1 Then
                        dgRights.Rows(k).Cells(3).Value = "Enable"
                    ElseIf dt.Rows(j).Item("FieldValue1") = 0 Then
                        dgRights.Rows(k).Cells(3).Value = "Disable"
                    End If
                End If
            Next
        Next

    End Sub

    Private Sub BtnAccept_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next
        sender.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FF&)
    End Sub

    Private Sub BtnAccept_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next
        sender.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00&)
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        TabControl1.SelectTab(0)
        Command2_Click(sender, e)
    End Sub

    ''' <summary>
    ''' For each grid row with a Rights choice, updates the operator's saved row for that feature
    ''' and entry, or inserts one if none exists. There is no error handler, so a database error
    ''' stops the loop partway and reaches the caller.
    ''' </summary>
    Public Sub SaveUserSpacelRights()
        Dim i As Integer
        Dim Isnew As Boolean
        Dim rightval As Integer
        Dim query As String = String.Empty
        Dim values As Object() = Nothing
        Dim dt As New DataTable
        Dim sno As String = Text1.Text

        If sno = "" Then sno = "0"

        query = "Select * From OperatorRightsDetail Where Sno = ? and FiledUsedName = ?  "
        Dim da As New OleDb.OleDbDataAdapter(query, ADOStrcnn)
        da.SelectCommand.Parameters.AddWithValue("@Sno", CInt(Val(sno)))
        da.SelectCommand.Parameters.AddWithValue("@FiledUsedName", ComboBox1.Text)
        da.Fill(dt)

        For i = 0 To dgRights.Rows.Count - 1
            query = ""
            Isnew = True

            ' With Option Strict Off an empty cell (Nothing) compares equal to "", so rows whose
            ' Rights cell was never set are skipped and nothing is written for them.
            If dgRights.Rows(i).Cells(3).Value <> "" Then

                If dgRights.Rows(i).Cells(3).Value = "Enable" Then rightval = 1
                If dgRights.Rows(i).Cells(3).Value = "Disable" Then rightval = 0

                For j As Integer = 0 To dt.Rows.Count - 1
                    ' Item(1) is read by position from Select *, so this match relies on
                    ' FieldName1 being the second column of OperatorRightsDetail.
                    If dt.Rows(j).Item(1) = dgRights.Rows(i).Cells(1).Value And dt.Rows(j).Item("FiledUsedName") = ComboBox1.Text Then
                        query = "Update OperatorRightsDetail " & _
                            "Set FieldValue1 = ? " & _
                            "Where Sno = ? And FieldName1 = ? " & _
                            "And FiledUsedName = ?  "
                        ' Value order matches the placeholders: FieldValue1, Sno, FieldName1,
                        ' FiledUsedName.
                        values = New Object() {rightval, CInt(Val(sno)), CStr(dgRights.Rows(i).Cells(1).Value), ComboBox1.Text}
                        Isnew = False
                        Exit For
                    End If
                Next
                If Isnew = True Then
                    query = "Insert into OperatorRightsDetail (Sno,FieldName1,FieldValue1,FiledUsedName) " & _
                    "Values (?,?,?,?)"
                    ' Insert order follows the column list: Sno, FieldName1, FieldValue1,
                    ' FiledUsedName.
                    values = New Object() {CInt(Val(sno)), CStr(dgRights.Rows(i).Cells(1).Value), rightval, ComboBox1.Text}
                End If
            End If
            If Not query = "" Then
                ' Each statement opens and disposes its own connection; nothing groups the rows
                ' into one transaction.
                Using Adocmd As New OleDb.OleDbConnection(ADOStrcnn)
                    Dim oleDbCommand1 As OleDb.OleDbCommand = New OleDb.OleDbCommand(query, Adocmd)
                    For Each value As Object In values
                        oleDbCommand1.Parameters.AddWithValue("?", value)
                    Next
                    Adocmd.Open()
                    oleDbCommand1.ExecuteNonQuery()
                    Adocmd.Close()
                End Using
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each finished cell edit is saved at once, as the "Automatic Save" note on the tab says.
    ''' Without a user ID nothing is saved and focus returns to the number on the first tab.
    ''' </summary>
    Private Sub dgRights_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgRights.CellEndEdit

        Dim Fname As String = String.Empty

        Fname = dgRights.Rows(e.RowIndex).Cells(1).Value
        If TextBox1.Text = "" Then
            MsgBox("!!! Please Select/Create User ")
            TabControl1.SelectTab(0)
            Text1.Focus()
        Else
            SaveUserSpacelRight(Fname, e.RowIndex)
        End If
    End Sub

    ''' <summary>
    ''' Saves one grid row: updates the stored value for this operator, feature and entry, or
    ''' inserts it if absent. Exceptions are not caught here.
    ''' </summary>
    Public Sub SaveUserSpacelRight(ByVal Fname As String, ByVal i As Integer)

        Dim query As String = String.Empty
        Dim values As Object()
        Dim dt As New DataTable
        Dim sno As String = Text1.Text
        Dim rightval As Integer

        ' If the cell holds neither Enable nor Disable, rightval keeps its default 0 and the row
        ' is saved as 0.
        If dgRights.Rows(i).Cells(3).Value = "Enable" Then rightval = 1
        If dgRights.Rows(i).Cells(3).Value = "Disable" Then rightval = 0

        If sno = "" Then sno = "0"
        query = "Select * From OperatorRightsDetail Where Sno = ? And FieldName1 = ? and FiledUsedName = ?  "
        Dim da As New OleDb.OleDbDataAdapter(query, ADOStrcnn)
        da.SelectCommand.Parameters.AddWithValue("@Sno", CInt(Val(sno)))
        ' A null feature name is stored and matched as an empty string.
        da.SelectCommand.Parameters.AddWithValue("@FieldName1", If(Fname, ""))
        da.SelectCommand.Parameters.AddWithValue("@FiledUsedName", ComboBox1.Text)
        da.Fill(dt)

        If dt.Rows.Count <> 0 Then
            query = "Update OperatorRightsDetail " & _
                "Set FieldValue1 = ? " & _
                "Where Sno = ? And FieldName1 = ? And FiledUsedName = ?  "
            values = New Object() {rightval, CInt(Val(sno)), If(Fname, ""), ComboBox1.Text}
        Else
            query = "Insert into OperatorRightsDetail (Sno,FieldName1,FieldValue1,FiledUsedName) " & _
            "Values (?,?,?,?)"
            values = New Object() {CInt(Val(sno)), If(Fname, ""), rightval, ComboBox1.Text}
        End If

        Using Adocmd As New OleDb.OleDbConnection(ADOStrcnn)
            Dim RightQuery As OleDb.OleDbCommand = New OleDb.OleDbCommand(query, Adocmd)
            For Each value As Object In values
                RightQuery.Parameters.AddWithValue("?", value)
            Next
            Adocmd.Open()
            RightQuery.ExecuteNonQuery()
            Adocmd.Close()
        End Using

    End Sub

    Private Sub BtnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        TabControl1.SelectTab(0)
    End Sub

    Private Sub ComboBox1_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.DropDownClosed
        ' After an entry is picked, focus goes straight to the grid.
        Me.ActiveControl = Me.dgRights
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Changing the entry reloads the grid; edits are already saved as each cell edit ends.
        FillDgRights()
    End Sub


    Private Sub txtLockF5Return_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLockF5Return.DoubleClick
        Dim F2Query As String = "INVOICE TYPE"
        Dim s_Query As String = Sk_ModOperator.StringForF5Selection
        Call Sk_SelectionwindowTx(txtLockF5Return, s_Query, F2Query, Command2, 5000)
        SK_FrmSelection = New SK_FrmSelectionJK
        s_Query = Nothing
    End Sub

    Private Sub txtLockF5Return_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLockF5Return.Enter
        On Error Resume Next
        txtLockF5Return.SelectAll()
        txtLockF5Return.BackColor = System.Drawing.Color.Lime
    End Sub

    Private Sub txtLockF5Return_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtLockF5Return.KeyDown
        On Error Resume Next
        Call Keyb(eventArgs)
    End Sub


    Private Sub txtLockF5Return_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtLockF5Return.KeyPress
        On Error Resume Next
        If Asc(eventArgs.KeyChar) >= 97 And Asc(eventArgs.KeyChar) <= 122 Then
            eventArgs.KeyChar = Chr(Asc(UCase(Chr(Asc(eventArgs.KeyChar)))))
        End If
        If Asc(eventArgs.KeyChar) = 13 Then
            ' Enter on an empty box opens the invoice type list; with text present KeyF moves on.
            If LTrim(RTrim(txtLockF5Return.Text)) = "" Then
                Dim F2Query As String = "INVOICE TYPE"
                Dim s_Query As String = Sk_ModOperator.StringForF5Selection
                Call Sk_SelectionwindowTx(txtLockF5Return, s_Query, F2Query, Command2)
                SK_FrmSelection = New SK_FrmSelectionJK
            Else
                Call KeyF(eventArgs)
            End If
        End If


    End Sub

    Private Sub txtLockF5Return_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLockF5Return.Leave
        txtLockF5Return.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFFF)
    End Sub

End Class
