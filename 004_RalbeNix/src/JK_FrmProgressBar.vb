Imports System.Windows.Forms
Partial Public Class JK_FrmProgressBar
    Public MaxPrgLenthjk As Integer = 0
    Public CurentPrgLenthjk As Integer = 0
    Public CurentPrgVal As Integer = 0
    Public CloseProgressBarjk As Boolean = False
    Dim ShowPicture As Boolean = True
    Dim DisplayTime As Double = 0.0
    Dim DisplayTimePrev As Double = 0.0
    Dim DisplayIndex As Integer = 0
    ''' <summary>
    ''' Measures how long the current image has been shown during this run.
    ''' </summary>
    Dim stw As New System.Diagnostics.Stopwatch()
    Dim ts As New TimeSpan
    Private Sub Sk_Frmprogress_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Click
        Control.CheckForIllegalCrossThreadCalls = False
    End Sub
    Private Sub Label3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label3.Click
        Control.CheckForIllegalCrossThreadCalls = False
        Dim MsgStr As String = ""
        MsgStr = "Are you sure to close the progress?"
        If Me.InvokeRequired Then
            Me.BeginInvoke(Sub()
                               ' The window is kept on top while the confirmation box is open.
                               ' TopMost is set back to False after the answer.
                               Me.TopMost = True
                               Application.DoEvents()
                           End Sub)
        Else
            Me.TopMost = True
            Application.DoEvents()
        End If
        If MsgBox(MsgStr, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Progress Closing") = MsgBoxResult.Yes Then
            ' This flag is set before the worker is cancelled and the progress window is closed.
            CloseProgressBarjk = True
            ProgressBar1.Style = ProgressBarStyle.Marquee
            ProgressBar1.MarqueeAnimationSpeed = 70
            LabHead.Text = "Please Wait"
            LabMsg.Text = "Cancel Proceed..."
            Application.DoEvents()
            'Close if bgworker is running
            If BackgroundWorker1.IsBusy Then
                If BackgroundWorker1.WorkerSupportsCancellation = True Then
                    BackgroundWorker1.CancelAsync()
                End If
            End If
            Try
                ' The slideshow position is saved only when the image folder exists, so the next
                ' run can continue from this image.
                If System.IO.Directory.Exists(My.Application.Info.DirectoryPath & "\Operation\PrgImage") Then
                    stw.Stop()
                    ts = stw.Elapsed
                    DisplayTime = ts.TotalMilliseconds + DisplayTimePrev
                    ' The record is written as "index,milliseconds" and overwrites any previous
                    ' record.
                    My.Computer.FileSystem.WriteAllText(My.Application.Info.DirectoryPath & "\Operation\PrgImage\Record.txt", DisplayIndex & "," & DisplayTime, False)
                End If
                'Close Progressbar Control
                JK_Modprogress.JK_CloseProgressbar()

            Catch ex As Exception

            End Try
        End If
        If Me.InvokeRequired Then
            Me.BeginInvoke(Sub()
                               Me.TopMost = False
                               Me.Focus()
                               Application.DoEvents()
                           End Sub)
        Else
            Me.TopMost = False
            Me.Focus()
            Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' The form is borderless, so the CS_DROPSHADOW class style is added to give it a shadow.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ClassStyle = cp.ClassStyle Or CS_DROPSHADOW
            Return cp
        End Get
    End Property
    ''' <summary>
    ''' This is the Win32 window-class style value 0x20000.
    ''' </summary>
    Private Const CS_DROPSHADOW As Integer = 131072
    Private Sub JK_FrmProgressBar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Control.CheckForIllegalCrossThreadCalls = False
        ProgressBar1.Minimum = 0
        ' MaxPrgLenthjk must be set before the form loads, because its value is copied into the
        ' progress bar only here.
        ProgressBar1.Maximum = MaxPrgLenthjk
        Try
            If JK_Modprogress.AllowDwnPrgImg = True Then
                JK_Modprogress.ShowPrgCustomImage()
            End If
        Catch ex As Exception

        End Try
        Try
            ' If there are no images, hide the picture panel. Calling LabShow_Click while its text
            ' is "6" takes the collapse branch and shrinks the window.
            If JK_Modprogress.PrgDisplayFilejk.Count = 0 Then
                ShowPicture = False
                Timer1.Stop()
                LabShow_Click(LabShow, EventArgs.Empty)
            End If
        Catch ex As Exception

        End Try
        If ShowPicture Then
            LabShow.Visible = True
            stw = New System.Diagnostics.Stopwatch()
            stw.Start()


            Try
                If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\Operation\PrgImage\Record.txt") Then
                    Dim ReadRecord As String = My.Computer.FileSystem.ReadAllText(My.Application.Info.DirectoryPath & "\Operation\PrgImage\Record.txt")
                    DisplayIndex = Split(ReadRecord, ",")(0)
                    DisplayTime = Val(Split(ReadRecord, ",")(1))
                    ' Record.txt holds "index,milliseconds". PrgDisplayTimejk gives each image's
                    ' duration in seconds, so it is scaled to milliseconds here. For example, 5
                    ' seconds becomes 5000, so a saved 6200 moves on to the next image.
                    If DisplayTime >= JK_Modprogress.PrgDisplayTimejk(DisplayIndex) * 1000 Then
                        ' Advance only if a next file exists. Otherwise wrap round to the first
                        ' image and restart its timing.
                        If JK_Modprogress.PrgDisplayFilejk.Count - 1 >= DisplayIndex + 1 Then
                            PictureBox2.Image = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "\Operation\PrgImage\" & JK_Modprogress.PrgDisplayFilejk(DisplayIndex + 1))
                            DisplayIndex = DisplayIndex + 1
                            DisplayTime = 0
                            stw.Stop()
                            stw = New System.Diagnostics.Stopwatch()
                            stw.Start()
                        Else
                            stw.Stop()
                            stw = New System.Diagnostics.Stopwatch()
                            DisplayIndex = 0
                            DisplayTime = 0
                            PictureBox2.Image = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "\Operation\PrgImage\" & JK_Modprogress.PrgDisplayFilejk(DisplayIndex))
                            stw.Start()
                        End If
                    Else
                        PictureBox2.Image = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "\Operation\PrgImage\" & JK_Modprogress.PrgDisplayFilejk(DisplayIndex))
                    End If
                Else
                    stw.Stop()
                    stw = New System.Diagnostics.Stopwatch()
                    DisplayIndex = 0
                    DisplayTime = 0
                    PictureBox2.Image = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "\Operation\PrgImage\" & JK_Modprogress.PrgDisplayFilejk(DisplayIndex))
                    stw.Start()
                End If
            Catch ex As Exception
                ' Reached when the record is unreadable or its index has no entry. The current
                ' index is kept if it is still in range, otherwise the show goes back to image 0.
                If JK_Modprogress.PrgDisplayFilejk.Count - 1 >= DisplayIndex Then
                    PictureBox2.Image = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "\Operation\PrgImage\" & JK_Modprogress.PrgDisplayFilejk(DisplayIndex))
                    stw.Start()
                Else
                    DisplayIndex = 0
                    PictureBox2.Image = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "\Operation\PrgImage\" & JK_Modprogress.PrgDisplayFilejk(DisplayIndex))
                    stw.Start()
                End If

            End Try

            ' The form's state is copied into an argument object for the worker. The stopwatch is
            ' a reference, so the worker stops and starts the same instance the form holds.
            Dim OP As New JK_FrmProgressBar.ArgumentType
            OP.DisplayIndex = DisplayIndex
            OP.DisplayTime = DisplayTime
            OP.PrgDisplayFilejk = JK_Modprogress.PrgDisplayFilejk
            OP.PrgDisplayTimejk = JK_Modprogress.PrgDisplayTimejk
            OP.ShowPicture = ShowPicture
            OP.stw = stw
            OP.ts = ts
            ' Time already spent on this image in an earlier run. The worker adds it to the
            ' stopwatch's elapsed time, so a resumed image does not start again from zero.
            DisplayTimePrev = DisplayTime
            OP.DisplayTimePrev = DisplayTime
            BackgroundWorker1.RunWorkerAsync(OP)
        Else
            LabShow.Visible = False
        End If
    End Sub

    Private Sub LabShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabShow.Click

        ' A text of "5" means the panel is hidden and "6" means it is shown. The designer starts
        ' the form at "6", with the panel visible.
        If sender.text = 5 Then
            Panel1.Visible = True
            LabShow.Text = 6
            ShowPicture = True
            ' Every control below the panel moves by the panel's height, which is 222 in the
            ' designer. For example, LabHead goes from Y 231 to 9 when the panel is hidden.
            Dim ChangeAmt As Integer = Panel1.Height
            Me.Size = New Size(Me.Width, Me.Height + ChangeAmt)
            LabShow.Location = New Point(LabShow.Location.X, LabShow.Location.Y + ChangeAmt)
            PictureBox1.Location = New Point(PictureBox1.Location.X, PictureBox1.Location.Y + ChangeAmt)
            Line1.Location = New Point(Line1.Location.X, Line1.Location.Y + ChangeAmt)
            LabHead.Location = New Point(LabHead.Location.X, LabHead.Location.Y + ChangeAmt)
            Label3.Location = New Point(Label3.Location.X, Label3.Location.Y + ChangeAmt)
            LabMsg.Location = New Point(LabMsg.Location.X, LabMsg.Location.Y + ChangeAmt)
            ProgressBar1.Location = New Point(ProgressBar1.Location.X, ProgressBar1.Location.Y + ChangeAmt)
            LabMsgDetail.Location = New Point(LabMsgDetail.Location.X, LabMsgDetail.Location.Y + ChangeAmt)
            LabPercent.Location = New Point(LabPercent.Location.X, LabPercent.Location.Y + ChangeAmt)
            Me.Location = New Point(Me.Location.X, Me.Location.Y + ChangeAmt)
            Me.CenterToScreen()
        Else
            Panel1.Visible = False
            LabShow.Text = 5
            ShowPicture = False
            Dim ChangeAmt As Integer = Panel1.Height
            Me.Size = New Size(Me.Width, Me.Height - ChangeAmt)
            LabShow.Location = New Point(LabShow.Location.X, LabShow.Location.Y - ChangeAmt)
            PictureBox1.Location = New Point(PictureBox1.Location.X, PictureBox1.Location.Y - ChangeAmt)
            Line1.Location = New Point(Line1.Location.X, Line1.Location.Y - ChangeAmt)
            LabHead.Location = New Point(LabHead.Location.X, LabHead.Location.Y - ChangeAmt)
            Label3.Location = New Point(Label3.Location.X, Label3.Location.Y - ChangeAmt)
            LabMsg.Location = New Point(LabMsg.Location.X, LabMsg.Location.Y - ChangeAmt)
            ProgressBar1.Location = New Point(ProgressBar1.Location.X, ProgressBar1.Location.Y - ChangeAmt)
            LabMsgDetail.Location = New Point(LabMsgDetail.Location.X, LabMsgDetail.Location.Y - ChangeAmt)
            LabPercent.Location = New Point(LabPercent.Location.X, LabPercent.Location.Y - ChangeAmt)
            Me.CenterToScreen()
        End If
        If Me.InvokeRequired Then
            Me.BeginInvoke(Sub()
                               Me.Focus()
                               Application.DoEvents()
                           End Sub)
        Else
            Me.Focus()
            Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' Holds the slideshow state that is passed to the worker and returned from it.
    ''' </summary>
    Public Class ArgumentType
        Public DisplayTime As Double
        Public DisplayIndex As Integer
        Public ShowPicture As Boolean
        Public stw As Stopwatch = New Stopwatch()
        Public ts As TimeSpan = New TimeSpan()
        Public PrgDisplayFilejk As ArrayList = New ArrayList()
        Public PrgDisplayTimejk As ArrayList = New ArrayList()
        Public DisplayTimePrev As Double

    End Class

    ''' <summary>
    ''' One slideshow check per timer tick. It only works out whether the image is due to change.
    ''' The image itself is loaded in RunWorkerCompleted.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Try
            Dim Arg As JK_FrmProgressBar.ArgumentType = CType(e.Argument, JK_FrmProgressBar.ArgumentType)
            If sender.CancellationPending Then
                If Arg.ShowPicture Then
                    Arg.ts = Arg.stw.Elapsed
                    Arg.DisplayTime = Arg.ts.TotalMilliseconds + Arg.DisplayTimePrev
                    My.Computer.FileSystem.WriteAllText(My.Application.Info.DirectoryPath & "\Operation\PrgImage\Record.txt", Arg.DisplayIndex & "," & Arg.DisplayTime, False)
                End If
                e.Cancel = True
            Else
                Try
                    If Arg.ShowPicture Then
                        Arg.stw.Stop()
                        Arg.ts = Arg.stw.Elapsed
                        If Arg.DisplayTimePrev > 0 Then
                            ' This TimeSpan constructor takes whole milliseconds, so the Double is
                            ' converted to Integer. For example, 6200.0 becomes 6200.
                            Dim TSTime As New TimeSpan(0, 0, 0, 0, Arg.DisplayTimePrev)
                            Arg.ts = Arg.ts.Add(TSTime)
                        End If
                        Arg.DisplayTime = Val(Arg.ts.TotalMilliseconds)
                        If Arg.DisplayTime >= Val(CInt(Arg.PrgDisplayTimejk(Arg.DisplayIndex)) * 1000) Then
                            If Arg.PrgDisplayFilejk.Count - 1 >= Val(Arg.DisplayIndex + 1) Then
                                Arg.DisplayIndex = Arg.DisplayIndex + 1
                                ' The new image starts its timing from zero, and the restored time
                                ' from a previous run must not be added again.
                                Arg.DisplayTime = 0
                                Arg.DisplayTimePrev = 0
                                Arg.stw.Stop()
                                Arg.stw = Nothing
                                Arg.stw = New System.Diagnostics.Stopwatch()
                                Arg.stw.Start()
                            Else
                                Arg.stw.Stop()
                                Arg.stw = Nothing
                                Arg.stw = New System.Diagnostics.Stopwatch()
                                Arg.DisplayIndex = 0
                                Arg.DisplayTime = 0
                                Arg.DisplayTimePrev = 0
                                Arg.stw.Start()
                            End If
                        Else
                            ' The image is not yet due to change. Restart the stopwatch that was
                            ' stopped above so it keeps adding up time.
                            Arg.stw.Start()
                        End If
                    Else
                        Arg.stw.Stop()
                    End If
                Catch ex As Exception
                    ' On failure, keep the index if it still names a file. Otherwise go back to
                    ' the first image with a fresh stopwatch.
                    If Arg.PrgDisplayFilejk.Count - 1 >= Arg.DisplayIndex Then
                        Arg.stw.Start()
                    Else
                        Arg.DisplayIndex = 0
                        Arg.stw = Nothing
                        Arg.stw = New System.Diagnostics.Stopwatch()
                        Arg.stw.Start()
                    End If
                End Try
            End If
            ' The updated state travels back through Result. RunWorkerCompleted copies it into the
            ' form's fields.
            e.Result = Arg
        Catch ex As Exception

        End Try
    End Sub
    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
    End Sub
    ''' <summary>
    ''' After a cancel or an error the timer is not restarted, so the slideshow stops.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Try
            If (e.Cancelled = True) Then
                Exit Sub
            ElseIf Not IsNothing(e.Error) Then
                Exit Sub
            ElseIf Not IsNothing(e.Result) Then
                Dim Arg As JK_FrmProgressBar.ArgumentType = CType(e.Result, JK_FrmProgressBar.ArgumentType)
                DisplayIndex = Arg.DisplayIndex
                DisplayTime = Arg.DisplayTime
                stw = Arg.stw
                DisplayTimePrev = Arg.DisplayTimePrev
                ' The image is loaded here, on the UI thread, from the index the worker chose.
                Dim OldImage As System.Drawing.Image = PictureBox2.Image
                PictureBox2.Image = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "\Operation\PrgImage\" & JK_Modprogress.PrgDisplayFilejk(DisplayIndex))
                If OldImage IsNot Nothing Then OldImage.Dispose()
                ' The timer restarts only after the worker has finished, so a tick never calls
                ' RunWorkerAsync while the worker is busy.
                Timer1.Start()
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' With an interval of 1000, the slideshow is checked about once a second. The timer
            ' stays stopped until the worker completes.
            Timer1.Stop()
            Dim Arg As New JK_FrmProgressBar.ArgumentType
            Arg.DisplayIndex = DisplayIndex
            Arg.DisplayTime = DisplayTime
            Arg.PrgDisplayFilejk = JK_Modprogress.PrgDisplayFilejk
            Arg.PrgDisplayTimejk = JK_Modprogress.PrgDisplayTimejk
            Arg.ShowPicture = ShowPicture
            Arg.stw = stw
            Arg.ts = ts
            Arg.DisplayTimePrev = DisplayTimePrev
            BackgroundWorker1.RunWorkerAsync(Arg)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' This method has no Handles clause, so it runs only when it is called by name.
    ''' </summary>
    Sub JK_FrmProgressBar_Closing()
        Try
            If System.IO.Directory.Exists(My.Application.Info.DirectoryPath & "\Operation\PrgImage") Then
                stw.Stop()
                ts = stw.Elapsed
                DisplayTime = ts.TotalMilliseconds
                ' This writes ", " as the separator. On reading, Val ignores the leading space.
                My.Computer.FileSystem.WriteAllText(My.Application.Info.DirectoryPath & "\Operation\PrgImage\Record.txt", DisplayIndex & ", " & DisplayTime, False)
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private bit As Integer
    Private p1 As Point, p2 As Point

    Private Sub JK_FrmProgressBar_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        On Error Resume Next
        Panel1.Cursor = Cursors.Hand
        ' Stays 1 while the mouse button is held down, which lets MouseMove drag the borderless
        ' form.
        bit = 1
        p1 = Me.Location
        p2 = e.Location
    End Sub

    Private Sub JK_FrmProgressBar_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        On Error Resume Next
        If bit = 1 Then
            ' Moves the form by the mouse's offset from the point where it was pressed.
            Me.Location += e.Location - p2
        End If
    End Sub

    Private Sub JK_FrmProgressBar_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        On Error Resume Next
        bit = 0
        Panel1.Cursor = Cursors.Default
    End Sub

End Class
