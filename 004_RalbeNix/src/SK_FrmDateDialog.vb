Public Class SK_FrmDateDialog
    Dim fDatejk, tDatejk As Date
    ''' <summary>
    ''' The financial-year checks depend on this value. With 0, both year bounds apply. With 1, the
    ''' From date may be before the year start. With 2 or more, neither bound applies. The "To
    ''' before From" check applies at every level.
    ''' </summary>
    Public CheckFinYearjk As Integer = 0
#Region "shadow"
    Private Const cs_dropshadow As Integer = &H20000
#End Region
#Region "FORM LOAD"
    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any runtime error skips to the next statement. If the company query fails or returns no
        ' row, both bounds stay at New Date's value, and the picker assignments below fail without
        ' notice.
        On Error Resume Next
        Dim srk As String = "Select * from company"
        Dim rs As New ADODB.Recordset
        rs.Open(srk, G_con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        ' Only the first row of the company table is read.
        fDatejk = rs.Fields("yearfrom").Value
        tDatejk = rs.Fields("yearto").Value
        rs.Close()
        DateTimePicker1.MinDate = fDatejk
        DateTimePicker1.MaxDate = tDatejk
        DateTimePicker2.MinDate = fDatejk
        DateTimePicker2.MaxDate = tDatejk
        ' If either incoming date's year is before the year start, or a date is outside a bound that
        ' this CheckFinYearjk level enforces, both fields show today instead.
        If cdt1.Year < fDatejk.Year Or cdt2.Year < fDatejk.Year Or (CheckFinYearjk = 0 And (cdt1 < fDatejk Or cdt2 < fDatejk)) Or (CheckFinYearjk < 2 And (cdt1 > tDatejk Or cdt2 > tDatejk)) Then
            DateTimePicker1.Value = Date.Now
            DateTimePicker2.Value = Date.Now
            MaskedTextBox1.Text = Format(Date.Now, "dd/MM/yyyy")
            MaskedTextBox2.Text = Format(Date.Now, "dd/MM/yyyy")
        Else
            DateTimePicker1.Value = cdt1
            DateTimePicker2.Value = cdt2
            MaskedTextBox1.Text = cdt1
            MaskedTextBox2.Text = cdt2
        End If
        MaskedTextBox1.Focus()
        MaskedTextBox1.SelectAll()
    End Sub
    Private Sub MaskedTextBox2_GotFocus(sender As Object, e As System.EventArgs) Handles MaskedTextBox2.GotFocus
        On Error Resume Next
        sender.SelectAll()
    End Sub
    Private Sub MaskedTextBox2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MaskedTextBox2.KeyDown
        On Error Resume Next
        Keyb(e)
    End Sub
    Private Sub MaskedTextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MaskedTextBox2.KeyPress
        On Error Resume Next
        LabErr.Visible = False
        If Asc(e.KeyChar) = 13 Then
            Dim sDate, eDate As New Date
            sDate = fDatejk
            eDate = tDatejk
            ' An empty mask box trims to "/  /", because the prompt character is a space and only
            ' the two slashes are literals. Every blank test in this form compares against that
            ' exact text.
            If MaskedTextBox1.Text.Trim = "/  /" Then
                MaskedTextBox1.Text = Format(sDate, "dd/MM/yyyy")
            Else
                sDate = MaskedTextBox1.Text.Trim
            End If
            If MaskedTextBox2.Text.Trim = "/  /" Then
                MaskedTextBox2.Text = Format(eDate, "dd/MM/yyyy")
                Application.DoEvents()
            End If
            If MaskedTextBox2.Text.Trim <> "/  /" Then
                If MaskedTextBox2.Text.Trim.Length = 10 Then
                    ' This compares a Date with a String, so the text is converted using the
                    ' current culture's date format. The check assumes that format reads
                    ' dd/MM/yyyy.
                    If sDate > MaskedTextBox2.Text Then
                        LabErr.Text = "To Date Is Less Than From Date."
                        LabErr.Visible = True
                        MaskedTextBox2.SelectAll()
                        MaskedTextBox2.Focus()
                        Exit Sub
                    End If
                    If eDate < MaskedTextBox2.Text And CheckFinYearjk < 2 Then
                        LabErr.Text = "To Date Is Greater Than End Of Fin Year."
                        LabErr.Visible = True
                        Application.DoEvents()
                        MaskedTextBox2.Text = Format(eDate, "dd/MM/yyyy")
                        MaskedTextBox2.SelectAll()
                        MaskedTextBox2.Focus()
                        ' DoEvents has already painted the message. Once the field is clamped to
                        ' the year end, the message is hidden again, so it shows only briefly.
                        LabErr.Visible = False
                        Exit Sub
                    End If
                    ' The From box is validated last, after the To box passes. If that check
                    ' fails, focus has already moved to the From box, and its GotFocus handler hid
                    ' the label. That is why the label is shown again here. Tag "1" tells
                    ' MaskedTextBox2_Leave to leave the label visible on its next run.
                    If MaskedTextBox1_KeyPress_Menual(CheckFinYearjk) = 1 Then
                        LabErr.Visible = True
                        LabErr.Tag = "1"
                        Exit Sub
                    End If
                    ' A successful Enter hides the form instead of closing it. Only the Escape key
                    ' sets AccessibleDescription, so that value separates a cancel from an accept.
                    HideModal(Me)
                Else
                    MaskedTextBox2.Text = Sk_MaskDateConversion(MaskedTextBox2.Text)
                    Application.DoEvents()
                    ' IsMaskDateBlank counts the text as blank when the trimmed text is four
                    ' characters with no number in positions 2 to 3. For example, "/  /" is blank,
                    ' while "05/  /" is not.
                    If IsMaskDateBlank(MaskedTextBox2) = False Then
                        Dim tof As Boolean = False
                        Dim asCheckProperDate_bool As Boolean
                        Dim errText As String = ""
                        asCheckProperDate_bool = Me.asCheckProperDate(MaskedTextBox1.Text.Trim, MaskedTextBox2.Text.Trim, 2, errText, tof, CheckFinYearjk)
                        If asCheckProperDate_bool = False Then
                            LabErr.Text = errText
                            LabErr.Visible = True
                            Application.DoEvents()
                            If tof = True Then
                                MaskedTextBox2.Text = Format(eDate, "dd/MM/yyyy")
                                LabErr.Visible = False
                                Application.DoEvents()
                            End If
                            MaskedTextBox2.Focus()
                            MaskedTextBox2.SelectAll()
                            Exit Sub
                        End If
                    End If
                    Application.DoEvents()
                    If sDate > MaskedTextBox2.Text Then
                        LabErr.Text = "To Date Is Less Than From Date."
                        LabErr.Visible = True
                        MaskedTextBox2.SelectAll()
                        MaskedTextBox2.Focus()
                        Exit Sub
                    End If
                    If eDate < MaskedTextBox2.Text And CheckFinYearjk < 2 Then
                        LabErr.Text = "To Date Is Greater Than End Of Fin Year."
                        LabErr.Visible = True
                        Application.DoEvents()
                        MaskedTextBox2.Text = Format(eDate, "dd/MM/yyyy")
                        MaskedTextBox2.SelectAll()
                        MaskedTextBox2.Focus()
                        LabErr.Visible = False
                        Application.DoEvents()
                        Exit Sub
                    End If
                    If MaskedTextBox1_KeyPress_Menual(CheckFinYearjk) = 1 Then
                        LabErr.Visible = True
                        LabErr.Tag = "1"
                        Exit Sub
                    End If
                    HideModal(Me)
                End If
            Else
                ' This is reached only if filling the box at 249 still left it blank.
                MaskedTextBox2.Text = eDate
                Application.DoEvents()
                If MaskedTextBox1_KeyPress_Menual(CheckFinYearjk) = 1 Then
                    LabErr.Visible = True
                    LabErr.Tag = "1"
                    Exit Sub
                End If
                HideModal(Me)
            End If
        End If
    End Sub
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        On Error Resume Next
        LabErr.Visible = False
        ' The Date is converted to text with the current culture's format. The mask keeps only the
        ' characters that fit its positions.
        MaskedTextBox1.Text = DateTimePicker1.Value
    End Sub
    Private Sub DateTimePicker2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged
        On Error Resume Next
        LabErr.Visible = False
        MaskedTextBox2.Text = DateTimePicker2.Value
    End Sub
    Private Sub MaskedTextBox1_GotFocus(sender As Object, e As System.EventArgs) Handles MaskedTextBox1.GotFocus
        On Error Resume Next
        LabErr.Visible = False
        LabErr.Tag = String.Empty
        sender.SelectAll()
    End Sub
    Private Sub MaskedTextBox1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MaskedTextBox1.KeyDown
        On Error Resume Next
        Keyb(e)
    End Sub
    Private Sub MaskedTextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MaskedTextBox1.KeyPress
        On Error Resume Next
        LabErr.Visible = False
        KeyF(e)
        KeyValidate(e)
    End Sub
    ''' <summary>
    ''' This returns 1 after setting the label and focusing the From box, and 0 when the From date
    ''' is acceptable. A blank From is first filled with the year start. There is no As clause, so
    ''' the result is an Object, and callers compare it with 1.
    ''' </summary>
    Private Function MaskedTextBox1_KeyPress_Menual(Optional ByVal CheckFinYearjk As Integer = 0)
        On Error Resume Next
        LabErr.Visible = False
        Dim sDate, eDate As New Date
        sDate = fDatejk
        eDate = tDatejk
        If MaskedTextBox1.Text.Trim = "/  /" Then
            MaskedTextBox1.Text = sDate
        End If
        If MaskedTextBox1.Text.Trim <> "/  /" Then
            If MaskedTextBox1.Text.Trim.Length = 10 Then
                If sDate > MaskedTextBox1.Text And CheckFinYearjk = 0 Then
                    LabErr.Text = "From Date Is Less Than Start Of Fin Year."
                    LabErr.Visible = True
                    MaskedTextBox1.SelectAll()
                    MaskedTextBox1.Focus()
                    Return 1
                End If
                If eDate < MaskedTextBox1.Text And CheckFinYearjk < 2 Then
                    LabErr.Text = "From Date Is Greater Than End Of Fin Year."
                    LabErr.Visible = True
                    MaskedTextBox1.SelectAll()
                    MaskedTextBox1.Focus()
                    Return 1
                End If
            Else
                MaskedTextBox1.Text = Sk_MaskDateConversion(MaskedTextBox1.Text)
                If IsMaskDateBlank(MaskedTextBox1) = False Then
                    Dim asCheckProperDate_bool As Boolean
                    Dim errText As String = ""
                    asCheckProperDate_bool = Me.asCheckProperDate(MaskedTextBox1.Text.Trim, MaskedTextBox2.Text.Trim, 1, errText, , CheckFinYearjk)
                    If asCheckProperDate_bool = False Then
                        LabErr.Text = errText
                        LabErr.Visible = True
                        MaskedTextBox1.Focus()
                        MaskedTextBox1.SelectAll()
                        Return 1
                    End If
                End If
                If eDate < MaskedTextBox1.Text And CheckFinYearjk < 2 Then
                    LabErr.Text = "From Date Is Greater Than End Of Fin Year."
                    LabErr.Visible = True
                    MaskedTextBox1.SelectAll()
                    MaskedTextBox1.Focus()
                    Return 1
                End If
                If sDate > MaskedTextBox1.Text And CheckFinYearjk = 0 Then
                    LabErr.Text = "From Date Is Less Than Start Of Fin Year."
                    LabErr.Visible = True
                    MaskedTextBox1.SelectAll()
                    MaskedTextBox1.Focus()
                    Return 1
                End If
            End If
        End If
        Return 0
    End Function
    Protected Overrides ReadOnly Property CreateParams As System.Windows.Forms.CreateParams
        Get
            Dim cp = MyBase.CreateParams
            ' The class style is read when the window handle is created, so the drop shadow for
            ' this borderless form must be added here.
            cp.ClassStyle = cp.ClassStyle Or cs_dropshadow
            Return cp
        End Get
    End Property
    ''' <summary>
    ''' Checks one or both dates against each other and the financial year without touching any
    ''' control. tp 1 checks the From side, tp 2 the To side, and 3 both. On failure it returns
    ''' False and puts the message in laberr. tof is set True only when the To date is past the year
    ''' end, so the caller can clamp that box to the year end. A side whose trimmed text is the
    ''' blank mask "/  /" skips its own checks.
    ''' </summary>
    Public Function asCheckProperDate(ByVal fDate As String, ByVal tDate As String, ByVal tp As Integer, Optional ByRef laberr As String = "", Optional ByRef tof As Boolean = False, Optional ByVal CheckFinYearjk As Integer = 0) As Boolean
        On Error Resume Next
        tof = False
        Dim sDate, eDate As New Date
        sDate = fDatejk
        eDate = tDatejk
        Dim st1(), st2() As String
        Dim sD, eD As New Date
        st1 = Split(fDate, "/")
        ' If a string does not convert, the error is skipped and the variable keeps New Date's
        ' value, 01/01/0001. Against that, "less than" tests pass, so a blank From never makes a
        ' To date fail at 468.
        sD = fDate
        st2 = Split(tDate, "/")
        eD = tDate
        If tp = 1 Or tp = 3 Then
            'FROM
            If fDate.Trim <> "/  /" Then
                If sD < sDate And CheckFinYearjk = 0 Then
                    laberr = "From Date Is Less Than Start Of Fin Year."
                    Return False
                Else
                    If tDate.Trim <> "/  /" Then
                        If sD > eD Then
                            laberr = "From Date Is Greater Than To Date."
                            Return False
                        End If
                    End If
                    If sD > eDate And CheckFinYearjk < 2 Then
                        laberr = "From Date Is greater Than End Of Fin Year."
                        Return False
                    End If
                End If
            End If
        End If
        If tp = 2 Or tp = 3 Then
            'TO
            If tDate.Trim <> "/  /" Then
                If eD > eDate And CheckFinYearjk < 2 Then
                    laberr = "To Date Is greater Than End Of Fin Year."
                    tof = True
                    Return False
                Else
                    If tDate.Trim <> "/  /" Then
                        If eD < sD Then
                            laberr = "To Date Is Less Than From Date."
                            Return False
                        End If
                    End If
                End If
                If eD < sDate And CheckFinYearjk < 2 Then
                    laberr = "To Date Is Less Than Start Of Fin Year."
                    Return False
                End If
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Expands a partly typed dd/MM/yyyy entry. Day is read from positions 1-2, month from 4-5 and
    ''' year from 7-10, and Val takes their leading digits. A missing year takes the current year,
    ''' and a missing month takes the current month and year. For example, "5 /04/" becomes "05/04/"
    ''' plus the current year.
    ''' </summary>
    Public Function Sk_MaskDateConversion(ByRef P_Txt) As Object
        On Error Resume Next
        Dim DD As String, MM As String, YY
        DD = Mid(P_Txt, 1, 2)
        MM = Mid(P_Txt, 4, 2)
        YY = Mid(P_Txt, 7, 4)
        DD = Val(DD)
        MM = Val(MM)
        YY = Val(YY)
        ' A month over 12 shows a message box and returns the input unchanged. Day ranges are left
        ' to the IsDate test below, so "31/02/2024" is caught there.
        If Val(MM) > 12 Then
            MsgBox("Not a Valid Date ???", MsgBoxStyle.Exclamation)
            Sk_MaskDateConversion = P_Txt
            Exit Function
        End If
        If DD = "1" Or DD = "2" Or DD = "3" Or DD = "4" Or DD = "5" Or DD = "6" Or DD = "7" Or DD = "8" Or DD = "9" Then
            DD = "0" & DD
        End If
        If MM = "1" Or MM = "2" Or MM = "3" Or MM = "4" Or MM = "5" Or MM = "6" Or MM = "7" Or MM = "8" Or MM = "9" Then
            MM = "0" & MM
        End If
        Dim NewD As String
        If DD <> "0" Then
            If MM <> "0" Then
                If YY <> "0" Then
                    If Len(CStr(YY)) = 4 Then
                        NewD = DD & "/" & MM & "/" & YY
                    Else
                        ' A year of fewer than four digits goes through DateSerial, and the Date
                        ' it returns is converted back to text.
                        NewD = DateSerial(YY, MM, DD)
                    End If
                Else
                    NewD = DD + "/" + MM + "/" + Format(Date.Now, "yyyy")
                End If
            Else
                NewD = DD + "/" + Format(Date.Now, "MM/yyyy")
            End If
        Else
            ' A zero or missing day leaves the return value unset, so the function returns
            ' Nothing.
            Exit Function
        End If
        If IsDate(NewD) = False Then
            MsgBox("Not a Valid Date ???", MsgBoxStyle.Exclamation)
            Sk_MaskDateConversion = P_Txt
            Exit Function
        Else
            Sk_MaskDateConversion = NewD
        End If
    End Function
    Private Function IsMaskDateBlank(ByRef target) As Boolean
        On Error Resume Next
        If Not Len(LTrim(RTrim(target.Text))) = 4 Or (Len(LTrim(RTrim(target.Text))) = 4 And Val(Mid(LTrim(RTrim(target.Text)), 2, 2)) > 0) Then
            IsMaskDateBlank = False
        Else
            IsMaskDateBlank = True
        End If
    End Function
    Private Function IsMaskDateBlankExp(ByRef target) As Boolean
        On Error Resume Next
        If Not Len(LTrim(RTrim(target.Text))) = 1 Or (Len(LTrim(RTrim(target.Text))) = 1 And Val(Mid(LTrim(RTrim(target.Text)), 2, 4)) > 0) Then
            IsMaskDateBlankExp = False
        Else
            IsMaskDateBlankExp = True
        End If
    End Function
    Private Function IsMaskDateBlankExpValue(ByRef target) As Boolean
        On Error Resume Next
        If Not Len(LTrim(RTrim(target))) = 1 Or (Len(LTrim(RTrim(target))) = 1 And Val(Mid(LTrim(RTrim(target)), 2, 4)) > 0) Then
            IsMaskDateBlankExpValue = False
        Else
            IsMaskDateBlankExpValue = True
        End If
    End Function
    ''' <summary>
    ''' When focus leaves the From box, shorthand entries are expanded. A blank or unreadable entry
    ''' falls back to the financial-year start, so the picker below always gets a real date.
    ''' </summary>
    Private Sub MaskedTextBox1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox1.Leave
        On Error Resume Next
        LabErr.Visible = False
        LabErr.Tag = String.Empty
        If MaskedTextBox1.Text.Trim <> "/  /" Then
            If MaskedTextBox1.Text.Trim.Length < 10 Then
                MaskedTextBox1.Text = Sk_MaskDateConversion(MaskedTextBox1.Text)
            End If
        Else
            If MaskedTextBox1.Text.Trim = "/  /" Then
                MaskedTextBox1.Text = Format(fDatejk, "dd/MM/yyyy")
            End If
        End If
        If IsDate(MaskedTextBox1.Text.Trim) = False Then
            MaskedTextBox1.Text = Format(fDatejk, "dd/MM/yyyy")
        End If
        ' Setting the picker's Value fires its ValueChanged handler, which writes the date back
        ' into this box. A date outside MinDate..MaxDate throws, the error is skipped, and the
        ' picker keeps its old value.
        DateTimePicker1.Value = CDate(MaskedTextBox1.Text.Trim)
        If IsMaskDateBlank(MaskedTextBox1) = False Then
            Dim asCheckProperDate_bool As Boolean
            Dim errText As String = ""
            asCheckProperDate_bool = Me.asCheckProperDate(MaskedTextBox1.Text.Trim, MaskedTextBox2.Text.Trim, 1, errText, , CheckFinYearjk)
            If asCheckProperDate_bool = False Then
                Exit Sub
            End If
        End If
    End Sub
    Private Sub MaskedTextBox2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox2.Leave
        On Error Resume Next
        ' A non-empty Tag means a message from the From check must survive this one leave.
        ' Clearing the Tag makes that happen only once.
        If LabErr.Tag = String.Empty Then
            LabErr.Visible = False
        Else
            LabErr.Tag = String.Empty
        End If
        ' A blank or unreadable To entry falls back to the financial-year end.
        If MaskedTextBox2.Text.Trim = "/  /" OrElse IsDate(MaskedTextBox2.Text.Trim) = False Then
            MaskedTextBox2.Text = Format(tDatejk, "dd/MM/yyyy")
        End If
        DateTimePicker2.Value = CDate(MaskedTextBox2.Text.Trim)
    End Sub
    ''' <summary>
    ''' KeyPreview lets the form see Escape before the focused box does.
    ''' </summary>
    Private Sub SK_FrmDateDialog_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.AccessibleDescription = "1"
            Me.Close()
        End If
    End Sub
    Private Sub DateTimePicker2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker2.Click
    End Sub
    Private Sub MaskedTextBox1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MaskedTextBox1.Validating
    End Sub
    Private Sub MaskedTextBox2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MaskedTextBox2.Validating
    End Sub
    Private Sub SK_FrmDateDialog_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
    End Sub
    Private Sub MaskedTextBox1_Enter(sender As Object, e As System.EventArgs) Handles MaskedTextBox1.Enter
        On Error Resume Next
        sender.SelectAll()
    End Sub
    Private Sub MaskedTextBox2_Enter(sender As Object, e As System.EventArgs) Handles MaskedTextBox2.Enter
        On Error Resume Next
        sender.SelectAll()
    End Sub
#End Region
#Region "END FORM LOAD"
    ''' <summary>
    ''' This repeats the focus call from Load, because Focus has no effect until the form is
    ''' visible.
    ''' </summary>
    Private Sub SK_FrmDateDialog_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        On Error Resume Next
        MaskedTextBox1.Focus()
        MaskedTextBox1.SelectAll()
    End Sub
#End Region
#Region "BUTTONS"
    ''' <summary>
    ''' Picking a To date from the calendar accepts the range if it passes these checks. Unlike
    ''' Enter in the To box, this path does not run MaskedTextBox1_KeyPress_Menual.
    ''' </summary>
    Private Sub DateTimePicker2_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker2.CloseUp
        On Error Resume Next
        LabErr.Visible = False
        MaskedTextBox2.Text = DateTimePicker2.Value
        Dim sDate, eDate As New Date
        sDate = fDatejk
        eDate = tDatejk
        If MaskedTextBox1.Text.Trim = "/  /" Then
            MaskedTextBox1.Text = sDate
        Else
            sDate = MaskedTextBox1.Text.Trim
        End If
        If MaskedTextBox2.Text.Trim = "/  /" Then
            MaskedTextBox2.Text = Format(eDate, "dd/MM/yyyy")
        End If
        If MaskedTextBox2.Text.Trim <> "/  /" Then
            If MaskedTextBox2.Text.Trim.Length = 10 Then
                If sDate > MaskedTextBox2.Text Then
                    LabErr.Text = "To Date Is Less Than From Date."
                    LabErr.Visible = True
                    MaskedTextBox2.SelectAll()
                    MaskedTextBox2.Focus()
                ElseIf eDate < MaskedTextBox2.Text And CheckFinYearjk < 2 Then
                    LabErr.Text = "To Date Is Greater Than End Of Fin Year."
                    LabErr.Visible = True
                    MaskedTextBox2.SelectAll()
                    MaskedTextBox2.Focus()
                Else
                    HideModal(Me)
                End If
            Else
                MaskedTextBox2.Text = Sk_MaskDateConversion(MaskedTextBox2.Text)
                If sDate > MaskedTextBox2.Text Then
                    LabErr.Text = "To Date Is Less Than From Date."
                    LabErr.Visible = True
                    MaskedTextBox2.SelectAll()
                    MaskedTextBox2.Focus()
                ElseIf eDate < MaskedTextBox2.Text And CheckFinYearjk < 2 Then
                    LabErr.Text = "To Date Is Greater Than End Of Fin Year."
                    LabErr.Visible = True
                    MaskedTextBox2.SelectAll()
                    MaskedTextBox2.Focus()
                Else
                    HideModal(Me)
                End If
            End If
        Else
            MaskedTextBox2.Text = eDate
            MaskedTextBox2.SelectAll()
            HideModal(Me)
        End If
    End Sub
    ''' <summary>
    ''' Picking a From date checks it against the year bounds, then moves on to the To box instead
    ''' of closing.
    ''' </summary>
    Private Sub DateTimePicker1_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.CloseUp
        On Error Resume Next
        LabErr.Visible = False
        MaskedTextBox1.Text = DateTimePicker1.Value
        Dim sDate, eDate As New Date
        sDate = fDatejk
        eDate = tDatejk
        If MaskedTextBox1.Text.Trim = "/  /" Then
            MaskedTextBox1.Text = sDate
        End If
        If MaskedTextBox1.Text.Trim <> "/  /" Then
            If MaskedTextBox1.Text.Trim.Length = 10 Then
                If sDate > MaskedTextBox1.Text And CheckFinYearjk = 0 Then
                    LabErr.Text = "From Date Is Less Than Start Of Fin Year."
                    LabErr.Visible = True
                    MaskedTextBox1.SelectAll()
                    MaskedTextBox1.Focus()
                    Exit Sub
                End If
                If eDate < MaskedTextBox1.Text And CheckFinYearjk < 2 Then
                    LabErr.Text = "From Date Is Greater Than End Of Fin Year."
                    LabErr.Visible = True
                    MaskedTextBox1.SelectAll()
                    MaskedTextBox1.Focus()
                    Exit Sub
                End If
            Else
                MaskedTextBox1.Text = Sk_MaskDateConversion(MaskedTextBox1.Text)
                If eDate < MaskedTextBox1.Text And CheckFinYearjk < 2 Then
                    LabErr.Text = "From Date Is Greater Than End Of Fin Year."
                    LabErr.Visible = True
                    MaskedTextBox1.SelectAll()
                    MaskedTextBox1.Focus()
                    Exit Sub
                End If
                If sDate > MaskedTextBox1.Text And CheckFinYearjk = 0 Then
                    LabErr.Text = "From Date Is Less Than Start Of Fin Year."
                    LabErr.Visible = True
                    MaskedTextBox1.SelectAll()
                    MaskedTextBox1.Focus()
                    Exit Sub
                End If
            End If
        End If
        MaskedTextBox2.Focus()
        MaskedTextBox2.SelectAll()
    End Sub
    Private Sub MaskedTextBox2_MaskInputRejected(ByVal sender As Object, ByVal e As System.Windows.Forms.MaskInputRejectedEventArgs) Handles MaskedTextBox2.MaskInputRejected
    End Sub
#End Region
End Class
