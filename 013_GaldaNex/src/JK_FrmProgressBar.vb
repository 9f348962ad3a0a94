Imports System.Windows
Imports System.Timers
Imports System.ComponentModel

Partial Friend Class JK_FrmProgressBar
	Inherits System.Windows.Forms.Form
	Public MaxPrgLenthjk As Integer = 0
	Public CurentPrgLenthjk As Integer = 0
	Public CurentPrgVal As Integer = 0
    Public CloseProgressBarjk As Boolean = False
    Dim ShowPicture As Boolean = True
    Dim DisplayTime As Double = 0
    Dim DisplayTimePrev As Double = 0
    Dim DisplayIndex As Integer = 0
    Dim stw As New Stopwatch
    Dim ts As New TimeSpan
	
    Private Sub Sk_Frmprogress_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Click
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

    End Sub
	Private Sub Label3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label3.Click
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        Dim msg As String
		msg = "Are you sure to close the progress?"
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Sub()
                                          ' TopMost keeps this form above other windows while the
                                          ' confirmation box is open.
                                          Me.TopMost = True
                                          Application.DoEvents()
                                      End Sub))
        Else
            Me.TopMost = True
            Application.DoEvents()
        End If

		' The flag and the cancel request are set only on Yes. The TopMost reset below runs for
		' either answer.
		If MsgBox(msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Progress Closing") = MsgBoxResult.Yes Then
            ' Set before the Try so it stays true even if saving or closing fails.
            CloseProgressBarjk = True

            ProgressBar1.Style = ProgressBarStyle.Marquee

            ProgressBar1.MarqueeAnimationSpeed = 70

            LabHead.Text = "Please Wait"
            LabMsg.Text = "Cancel Proceed..."

            Application.DoEvents()

            If (BackgroundWorker1.IsBusy) Then
                If BackgroundWorker1.WorkerSupportsCancellation Then
                    ' CancelAsync only raises CancellationPending. The worker reads it at the
                    ' start of its next pass.
                    BackgroundWorker1.CancelAsync()

                End If
            End If
            Try
                ' Saves "index,elapsedMs" so the next run resumes on the same image.
                If System.IO.Directory.Exists(My.Application.Info.DirectoryPath & "\Operation\PrgImage") Then
                    stw.Stop()
                    ts = stw.Elapsed
                    DisplayTime = ts.TotalMilliseconds + DisplayTimePrev
                    My.Computer.FileSystem.WriteAllText(My.Application.Info.DirectoryPath & "\Operation\PrgImage\Record.txt", DisplayIndex & "," & DisplayTime, False)
                End If
            Catch ex As Exception

            End Try
            Try
                ' Runs apart from the write above, so a failing write does not skip the close.
                JK_CloseProgressbar()
            Catch ex As Exception

            End Try

		End If
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Sub()
                                          Me.TopMost = False
                                          Me.Focus()
                                          Application.DoEvents()
                                      End Sub))
        Else
            Me.TopMost = False
            Me.Focus()
            Application.DoEvents()
        End If
	End Sub
    Private Const CS_DROPSHADOW As Integer = &H20000

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' Adds the system drop shadow to this borderless form's window class.
            cp.ClassStyle = cp.ClassStyle Or CS_DROPSHADOW
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' Carries rotation state to the worker and back through e.Result. The lists and the Stopwatch
    ''' are shared references with the form, not copies; only the value fields are copied.
    ''' </summary>
    Public Class ArgumentType

        Public DisplayTime As Double
        Public DisplayIndex As Integer
        Public ShowPicture As Boolean
        Public stw As New Stopwatch
        Public ts As New TimeSpan
        Public PrgDisplayFilejk As New ArrayList
        Public PrgDisplayTimejk As New ArrayList
        Public DisplayTimePrev As Double
    End Class
    Private Sub JK_FrmProgressBar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This is a shared setting. It turns off the cross-thread check for every control in the
        ' application.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = MaxPrgLenthjk

        Try
            If JK_Modprogress.AllowDwnPrgImg = True Then
                ShowPrgCustomImage()
            End If
        Catch ex As Exception

        End Try

        Try
            If JK_Modprogress.PrgDisplayFilejk.Count = 0 Then
                ShowPicture = False
                Timer1.Stop()
                ' Collapses the panel. LabShow starts as "6", so this call takes the hide branch.
                LabShow_Click(LabShow, System.EventArgs.Empty)
            End If
        Catch ex As Exception

        End Try
        If ShowPicture = True Then
            LabShow.Visible = True
            stw = New Stopwatch
            stw.Start()
            Try

                If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\Operation\PrgImage\Record.txt") Then
                    Dim str = My.Computer.FileSystem.ReadAllText(My.Application.Info.DirectoryPath & "\Operation\PrgImage\Record.txt")
                    DisplayIndex = CInt(Split(str, ",")(0))
                    ' Val skips blanks, so the "index, ms" form written on closing parses the same
                    ' as "index,ms".
                    DisplayTime = Val(Split(str, ",")(1))
                    ' If the saved index lies past the end of the lists, this throws and the Catch
                    ' shows image 0 instead.
                    If DisplayTime >= JK_Modprogress.PrgDisplayTimejk(DisplayIndex) * 1000 Then
                        If JK_Modprogress.PrgDisplayFilejk.Count - 1 >= DisplayIndex + 1 Then
                            PictureBox2.Image = Image.FromFile(My.Application.Info.DirectoryPath & "\Operation\PrgImage\" & JK_Modprogress.PrgDisplayFilejk(DisplayIndex + 1))
                            DisplayIndex = DisplayIndex + 1
                            DisplayTime = 0
                            stw.Stop()
                            stw = New Stopwatch
                            stw.Start()
                        Else
                            stw.Stop()
                            stw = New Stopwatch
                            DisplayIndex = 0
                            DisplayTime = 0
                            PictureBox2.Image = Image.FromFile(My.Application.Info.DirectoryPath & "\Operation\PrgImage\" & JK_Modprogress.PrgDisplayFilejk(DisplayIndex))
                            stw.Start()
                        End If
                    Else
                        ' The time left on this image carries over. An image set for 10 s with
                        ' 4000 ms saved changes after about 6 more seconds.
                        PictureBox2.Image = Image.FromFile(My.Application.Info.DirectoryPath & "\Operation\PrgImage\" & JK_Modprogress.PrgDisplayFilejk(DisplayIndex))

                    End If
                Else
                    stw.Stop()
                    stw = New Stopwatch
                    DisplayIndex = 0
                    DisplayTime = 0
                    PictureBox2.Image = Image.FromFile(My.Application.Info.DirectoryPath & "\Operation\PrgImage\" & JK_Modprogress.PrgDisplayFilejk(DisplayIndex))
                    stw.Start()
                End If
            Catch ex As Exception
                If JK_Modprogress.PrgDisplayFilejk.Count - 1 >= DisplayIndex Then
                    PictureBox2.Image = Image.FromFile(My.Application.Info.DirectoryPath & "\Operation\PrgImage\" & JK_Modprogress.PrgDisplayFilejk(DisplayIndex))
                    stw.Start()
                Else
                    DisplayIndex = 0
                    DisplayTime = 0
                    PictureBox2.Image = Image.FromFile(My.Application.Info.DirectoryPath & "\Operation\PrgImage\" & JK_Modprogress.PrgDisplayFilejk(DisplayIndex))

                    stw.Start()

                End If
            End Try
            Dim arg As ArgumentType = New ArgumentType()
            arg.DisplayIndex = DisplayIndex
            arg.DisplayTime = DisplayTime
            arg.PrgDisplayFilejk = JK_Modprogress.PrgDisplayFilejk
            arg.PrgDisplayTimejk = JK_Modprogress.PrgDisplayTimejk
            arg.ShowPicture = ShowPicture
            arg.stw = stw
            arg.ts = ts
            ' The saved elapsed time becomes the carry-over that the worker adds to its stopwatch
            ' on each check.
            arg.DisplayTimePrev = DisplayTime
            DisplayTimePrev = DisplayTime
            BackgroundWorker1.RunWorkerAsync(arg)

        Else

            LabShow.Visible = False

        End If

	End Sub
    Private Sub LabShow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabShow.Click
        ' Text "5" marks the panel as hidden and "6" as shown. The comparison relies on late
        ' binding.
        If sender.text = 5 Then
            Panel1.Visible = True
            LabShow.Text = 6
            ShowPicture = True


            ' Every control below the panel moves by the panel height of 222, so the form goes
            ' from 321 to 99 high when hidden. A new control under the panel must be added to both
            ' lists.
            Dim leng As Integer = Panel1.Height
            Me.Size = New Size(Me.Width, Me.Height + leng)
            LabShow.Location = New Point(LabShow.Location.X, LabShow.Location.Y + leng)
            PictureBox1.Location = New Point(PictureBox1.Location.X, PictureBox1.Location.Y + leng)
            Line1.Location = New Point(Line1.Location.X, Line1.Location.Y + leng)
            LabHead.Location = New Point(LabHead.Location.X, LabHead.Location.Y + leng)
            Label3.Location = New Point(Label3.Location.X, Label3.Location.Y + leng)
            LabMsg.Location = New Point(LabMsg.Location.X, LabMsg.Location.Y + leng)
            ProgressBar1.Location = New Point(ProgressBar1.Location.X, ProgressBar1.Location.Y + leng)
            LabMsgDetail.Location = New Point(LabMsgDetail.Location.X, LabMsgDetail.Location.Y + leng)
            LabPercent.Location = New Point(LabPercent.Location.X, LabPercent.Location.Y + leng)

            Me.Location = New Point(Me.Location.X, Me.Location.Y + leng)

            CenterToScreen()
        Else
            Panel1.Visible = False
            LabShow.Text = 5
            ShowPicture = False
            Dim leng As Integer = Panel1.Height
            Me.Size = New Size(Me.Width, Me.Height - leng)
            LabShow.Location = New Point(LabShow.Location.X, LabShow.Location.Y - leng)
            PictureBox1.Location = New Point(PictureBox1.Location.X, PictureBox1.Location.Y - leng)
            Line1.Location = New Point(Line1.Location.X, Line1.Location.Y - leng)
            LabHead.Location = New Point(LabHead.Location.X, LabHead.Location.Y - leng)
            Label3.Location = New Point(Label3.Location.X, Label3.Location.Y - leng)
            LabMsg.Location = New Point(LabMsg.Location.X, LabMsg.Location.Y - leng)
            ProgressBar1.Location = New Point(ProgressBar1.Location.X, ProgressBar1.Location.Y - leng)
            LabMsgDetail.Location = New Point(LabMsgDetail.Location.X, LabMsgDetail.Location.Y - leng)
            LabPercent.Location = New Point(LabPercent.Location.X, LabPercent.Location.Y - leng)

            CenterToScreen()

        End If
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Sub()
                                          Me.Focus()
                                          Application.DoEvents()
                                      End Sub))
        Else
            Me.Focus() : Application.DoEvents()
        End If

    End Sub


    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Try
            Dim arg As ArgumentType = CType(e.Argument, ArgumentType)

            ' Cancellation is checked once at the start of each pass. A pending cancel saves the
            ' position instead of advancing.
            If sender.CancellationPending Then


                If arg.ShowPicture = True Then
                    arg.ts = arg.stw.Elapsed
                    arg.DisplayTime = arg.ts.TotalMilliseconds + arg.DisplayTimePrev
                    My.Computer.FileSystem.WriteAllText(My.Application.Info.DirectoryPath & "\Operation\PrgImage\Record.txt", arg.DisplayIndex & "," & arg.DisplayTime, False)
                End If
                e.Cancel = True

            Else
                Try
                    If arg.ShowPicture = True Then
                        arg.stw.Stop()
                        arg.ts = arg.stw.Elapsed
                        If arg.DisplayTimePrev > 0 Then
                            ' Adds the time already spent on this image in an earlier run. For
                            ' example, 3000 ms saved plus 2500 ms on the stopwatch gives 5500 ms.
                            ' The five arguments are days, hours, minutes, seconds and
                            ' milliseconds.
                            Dim t As New TimeSpan(CInt(0), CInt(0), CInt(0), CInt(0), CInt(arg.DisplayTimePrev))
                            arg.ts = arg.ts.Add(t)

                        End If

                        arg.DisplayTime = Val(arg.ts.TotalMilliseconds)

                        ' Display times are held in seconds, so an entry of 5 becomes 5000 ms
                        ' before it is compared with the elapsed milliseconds.
                        If arg.DisplayTime >= Val(CInt(arg.PrgDisplayTimejk(arg.DisplayIndex)) * 1000) Then
                            ' True only if a next image exists. With 3 images, index 2 wraps back
                            ' to 0.
                            If (arg.PrgDisplayFilejk.Count - 1) >= Val((arg.DisplayIndex + 1)) Then
                                arg.DisplayIndex = arg.DisplayIndex + 1
                                arg.DisplayTime = 0
                                arg.DisplayTimePrev = 0
                                arg.stw.Stop()
                                arg.stw = Nothing
                                arg.stw = New Stopwatch
                                arg.stw.Start()
                            Else
                                arg.stw.Stop()
                                arg.stw = Nothing
                                arg.stw = New Stopwatch
                                arg.DisplayIndex = 0
                                arg.DisplayTime = 0
                                arg.DisplayTimePrev = 0

                            End If

                        Else
                            arg.stw.Start()
                        End If
                    Else
                        arg.stw.Stop()
                    End If

                Catch ex As Exception
                    If (arg.PrgDisplayFilejk.Count - 1) >= arg.DisplayIndex Then
                        arg.stw.Start()
                    Else
                        arg.DisplayIndex = 0


                        arg.stw = Nothing
                        arg.stw = New Stopwatch
                        arg.stw.Start()

                    End If
                End Try
            End If
            e.Result = arg
        Catch ex As Exception

        End Try
    End Sub
    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged


    End Sub

    ''' <summary>
    ''' Timer1 restarts only after a pass that was neither cancelled nor failed, so a cancel or an
    ''' error ends the image rotation. The image file is reloaded on every successful pass.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Try
            If e.Cancelled = True Then
            Else
                If IsNothing(e.Error) Then
                    If IsNothing(e.Result) Then
                    Else
                        Dim arg As ArgumentType = CType(e.Result, ArgumentType)
                        ' Copies the results back so the next tick starts from them.
                        DisplayIndex = arg.DisplayIndex
                        DisplayTime = arg.DisplayTime
                        stw = arg.stw
                        DisplayTimePrev = arg.DisplayTimePrev

                        Dim oldImage As Image = PictureBox2.Image
                        PictureBox2.Image = Image.FromFile(My.Application.Info.DirectoryPath & "\Operation\PrgImage\" & JK_Modprogress.PrgDisplayFilejk(DisplayIndex))
                        If oldImage IsNot Nothing Then oldImage.Dispose()

                        Timer1.Start()
                    End If
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' Stopped first so no tick fires while the worker runs, since RunWorkerAsync on a busy
            ' worker throws.
            Timer1.Stop()
            Dim arg As ArgumentType = New ArgumentType()
            arg.DisplayIndex = DisplayIndex
            arg.DisplayTime = DisplayTime
            arg.PrgDisplayFilejk = JK_Modprogress.PrgDisplayFilejk
            arg.PrgDisplayTimejk = JK_Modprogress.PrgDisplayTimejk
            arg.ShowPicture = ShowPicture
            arg.stw = stw
            arg.ts = ts
            arg.DisplayTimePrev = DisplayTimePrev
            BackgroundWorker1.RunWorkerAsync(arg)

        Catch ex As Exception

        End Try
    End Sub


    Public Sub JK_FrmProgressBar_Closing()
        Try
            If System.IO.Directory.Exists(My.Application.Info.DirectoryPath & "\Operation\PrgImage") Then
                stw.Stop()
                ts = stw.Elapsed
                DisplayTime = ts.TotalMilliseconds + DisplayTimePrev

                ' The separator here is ", " with a blank, and Val on load still reads the number.
                My.Computer.FileSystem.WriteAllText(My.Application.Info.DirectoryPath & "\Operation\PrgImage\Record.txt", DisplayIndex & ", " & DisplayTime, False)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''Moving progressbar
    Dim bit As Integer          '定義座標儲存變數
    Dim p1 As Point             '定義點變數
    Dim p2 As Point             '定義點變數
    Private Sub JK_FrmProgressBar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        On Error Resume Next
        Panel1.Cursor = Cursors.Hand
        ' Set while the button is down. MouseMove drags only while it is 1.
        bit = 1
        p1 = Me.Location                  '取窗體左上角的座標
        p2 = e.Location                 '取滑鼠指標位置 

    End Sub

    Private Sub JK_FrmProgressBar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        On Error Resume Next
        If bit = 1 Then
            ' Moves the form by the cursor's offset from the press point. Pressed at (100, 50) and
            ' now at (110, 55), the form moves by (10, 5). Only drags that start on the form's own
            ' surface move it, not drags on its child controls.
            Me.Location = Me.Location + (e.Location - p2) ' 移動
        End If

    End Sub

    Private Sub JK_FrmProgressBar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        On Error Resume Next
        bit = 0
        Panel1.Cursor = Cursors.Default
    End Sub
End Class
