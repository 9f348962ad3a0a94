Imports System.Net
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Threading
Imports System.IO


Module JK_Modprogress
    Dim JK_FrmProgress As JK_FrmProgressBar
    Public RecordEfected As Long = 0
    ''' <summary>
    ''' Parallel to PrgDisplayTimejk: file name and display time share the same index.
    ''' </summary>
    Public PrgDisplayFilejk As New ArrayList
    Public PrgDisplayTimejk As New ArrayList
    Public AllowDwnPrgImg As Boolean = True
    Private WithEvents bgw As New BackgroundWorker
    Private WithEvents bgwnet As New BackgroundWorker
    Private JK_LastProgressRefreshTick As Long = 0
    Private JK_NextProgressRefreshMs As Integer = 1000
    Private Const JK_MaxProgressRefreshMs As Integer = 3000

    Private SourceFile As String = "http://downloads.example/fl/dfile/download/PrgImage/CustomImage.xml"
    Private SourcePath As String = "http://downloads.example/fl/dfile/download/PrgImage/"

    Dim objErr As clsPmsErrorLog = New clsPmsErrorLog

#Region "Progress Bars"

    Private Sub JK_ResetProgressRefreshTimer()
        JK_LastProgressRefreshTick = Stopwatch.GetTimestamp()
        JK_NextProgressRefreshMs = 1000
    End Sub

    ''' <summary>
    ''' Throttles redraws with a growing gap. After a reset the first refresh comes 1 s later, the
    ''' next 2 s after that, and then every 3 s (1000, 2000, 3000, capped). If the clock read fails
    ''' it returns True, so the window still updates.
    ''' </summary>
    Private Function JK_ShouldRefreshProgressbar() As Boolean
        Try
            Dim JK_CurrentTick As Long = Stopwatch.GetTimestamp()
            ' A zero tick means there is no baseline yet (JK_CloseProgressbar sets it to 0). The
            ' first call only records the time and refuses to refresh.
            If JK_LastProgressRefreshTick = 0 Then
                JK_LastProgressRefreshTick = JK_CurrentTick
                JK_NextProgressRefreshMs = 1000
                Return False
            End If

            ' Converts the tick difference to milliseconds. Stopwatch.Frequency is ticks per
            ' second, so with 10,000,000 ticks per second a gap of 25,000,000 ticks is 2500 ms.
            Dim JK_ElapsedMs As Double = (JK_CurrentTick - JK_LastProgressRefreshTick) * 1000.0 / Stopwatch.Frequency
            If JK_ElapsedMs < JK_NextProgressRefreshMs Then
                Return False
            End If

            JK_LastProgressRefreshTick = JK_CurrentTick
            If JK_NextProgressRefreshMs < JK_MaxProgressRefreshMs Then
                JK_NextProgressRefreshMs += 1000
            End If

            Return True
        Catch ex As Exception
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Only positive values overwrite, so callers can pass 0 to keep an earlier total or count.
    ''' </summary>
    Private Sub JK_UpdateProgressLengthValues(ByVal MaxPrgLenth As Integer, ByVal CurrPrgCount As Integer)
        Try
            If IsNothing(JK_FrmProgress) Then
                Exit Sub
            End If
            If MaxPrgLenth > 0 Then
                JK_FrmProgress.MaxPrgLenthjk = MaxPrgLenth
            End If
            If CurrPrgCount > 0 Then
                JK_FrmProgress.CurentPrgLenthjk = CurrPrgCount
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Message loop for the progress form, run on the thread started in JK_ShowProgressbar.
    ''' </summary>
    Public Sub ShowWait()
        Try
            Control.CheckForIllegalCrossThreadCalls = False
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)
            Application.Run(JK_FrmProgress)
        Catch ex As Exception
        End Try
    End Sub
    'SHOWING STARTS
    Public Function JK_ShowProgressbar(ByVal PrgTitle As String, ByVal PrgMsg As String, Optional ByVal OwnerForm As Object = Nothing, _
                                        Optional ByVal MaxPrgLenth As Integer = 0, Optional ByVal CurrPrgCount As Integer = 0, _
                                        Optional ByVal PrgMsgDetail As String = "")
        Control.CheckForIllegalCrossThreadCalls = False

        Try
            ' A new form replaces the module's reference. Only the latest window is updated or
            ' closed.
            JK_FrmProgress = New JK_FrmProgressBar
            JK_FrmProgress.CloseProgressBarjk = False
            RecordEfected = 0
            JK_ResetProgressRefreshTimer()
            JK_FrmProgress.LabPercent.Visible = False
            ' A positive max selects percentage mode on a 0–100 scale. Otherwise the bar runs as a
            ' marquee and the percent label stays hidden.
            If MaxPrgLenth > 0 Then
                JK_FrmProgress.LabPercent.Text = "0%"
                JK_FrmProgress.LabPercent.Visible = True
                JK_FrmProgress.MaxPrgLenthjk = MaxPrgLenth
                JK_FrmProgress.CurentPrgLenthjk = CurrPrgCount
                JK_FrmProgress.ProgressBar1.Minimum = 0
                JK_FrmProgress.ProgressBar1.Maximum = 100
                Application.DoEvents()
            Else
                JK_FrmProgress.ProgressBar1.Style = ProgressBarStyle.Marquee
                JK_FrmProgress.ProgressBar1.MarqueeAnimationSpeed = 70
                Application.DoEvents()
            End If

            ' A blank or whitespace-only title hides the label instead of showing empty text.
            If (PrgTitle.Trim() <> "") Then
                JK_FrmProgress.LabHead.Visible = True
                JK_FrmProgress.LabHead.Text = ""
                JK_FrmProgress.LabHead.Text = PrgTitle.Trim()
                Application.DoEvents()
            Else
                JK_FrmProgress.LabHead.Visible = False
            End If
            If (PrgMsg.Trim <> "") Then
                JK_FrmProgress.LabMsg.Visible = True
                JK_FrmProgress.LabMsg.Text = ""
                JK_FrmProgress.LabMsg.Text = PrgMsg.Trim()
                Application.DoEvents()
            Else
                JK_FrmProgress.LabMsg.Visible = False
            End If

            If (PrgMsgDetail.Trim <> "") Then
                JK_FrmProgress.LabMsgDetail.Visible = True
                JK_FrmProgress.LabMsgDetail.Text = ""
                JK_FrmProgress.LabMsgDetail.Text = PrgMsgDetail.Trim()
                Application.DoEvents()
            Else
                JK_FrmProgress.LabMsgDetail.Visible = False
            End If
            If Not OwnerForm Is Nothing Then
                JK_FrmProgress.Owner = OwnerForm
                JK_FrmProgress.Focus()
            End If
        Catch ex As Exception

        End Try

        Dim MaxLen As Integer = 0
        Dim CurrLen As Integer = 0
        Try
            ' Assigning a new worker to a WithEvents field moves the Handles bindings to it, so
            ' the handlers below still fire.
            bgw = New BackgroundWorker()
            bgw.WorkerReportsProgress = True
            bgw.WorkerSupportsCancellation = True
            If bgw.IsBusy <> True Then
                ' The form gets its own STA thread because Windows Forms needs STA.
                ' Application.Run there blocks until the form closes, while this thread returns to
                ' its work.
                Dim th As New Thread(AddressOf ShowWait)
                th.SetApartmentState(ApartmentState.STA)
                th.Start()
                th = Nothing
                ' When MaxPrgLenth was 0 these are the new form's own defaults, so the worker
                ' reports 0.
                MaxLen = JK_FrmProgress.MaxPrgLenthjk
                CurrLen = JK_FrmProgress.CurentPrgLenthjk
                Dim args As New ArgumentType
                args.currentLenth = CurrLen
                args.maxLenth = MaxLen
                bgw.RunWorkerAsync(args)
            End If
        Catch ex As Exception

        End Try
    End Function

    Private Sub bgw_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgw.DoWork
        Try
            If sender.CancellationPending Then
                e.Cancel = True
            Else
                Dim args As ArgumentType = CType(e.Argument, ArgumentType)
                Dim p As Integer = 0
                Try
                    If args.maxLenth > 0 Then
                        ' Percentage rounded to the nearest whole number: 37 of 120 gives 3700 /
                        ' 120 = 30.83, which becomes 31. Math.Round rounds halves to even, so 12.5
                        ' becomes 12. If max is 0 or less, the result stays 0. Current above max
                        ' gives more than 100.
                        p = Math.Round((100 * args.currentLenth) / args.maxLenth, 0)
                    End If
                Catch ex As Exception
                End Try
                ' ReportProgress raises ProgressChanged. The same value also goes to
                ' RunWorkerCompleted through e.Result, where the percent label text is set.
                sender.ReportProgress(p)
                e.Result = p.ToString
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub bgw_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgw.ProgressChanged
        Try
            Control.CheckForIllegalCrossThreadCalls = False
            If JK_FrmProgress.ProgressBar1.InvokeRequired Then
                JK_FrmProgress.ProgressBar1.Invoke(Sub()
                                                    JK_FrmProgress.ProgressBar1.Value = Math.Min(e.ProgressPercentage, 100)
                                                    JK_FrmProgress.CurentPrgVal = Math.Min(e.ProgressPercentage, 100)
                                                End Sub)
            Else
                ' ProgressBar.Value above Maximum (100) throws, so the value is capped here.
                If e.ProgressPercentage <= 100 Then
                    JK_FrmProgress.ProgressBar1.Value = e.ProgressPercentage
                    JK_FrmProgress.CurentPrgVal = e.ProgressPercentage
                Else
                    JK_FrmProgress.ProgressBar1.Value = 100
                    JK_FrmProgress.CurentPrgVal = 100
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub bgw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgw.RunWorkerCompleted
        Control.CheckForIllegalCrossThreadCalls = False
        Try
            If e.Cancelled Then
                Exit Sub
            Else
                If Not IsNothing(e.Error) Then
                    JK_FrmProgress.LabMsg.Text = e.Error.Message
                Else
                    If IsNothing(e.Result) Then
                        Exit Sub
                    Else
                        If JK_FrmProgress.LabPercent.InvokeRequired Then
                            JK_FrmProgress.LabPercent.Invoke(Sub()
                                                                JK_FrmProgress.LabPercent.Text = Math.Min(CType(e.Result, Integer), 100).ToString & "%"
                                                                JK_FrmProgress.ProgressBar1.Value = Math.Min(CType(e.Result, Integer), 100)
                                                                JK_FrmProgress.CurentPrgVal = Math.Min(CType(e.Result, Integer), 100)
                                                            End Sub)
                        Else
                            ' Same cap at 100 as in ProgressChanged. The result arrives as a
                            ' string and is converted back to Integer.
                            If CType(e.Result, Integer) <= 100 Then
                                JK_FrmProgress.LabPercent.Text = CType(e.Result, Integer).ToString & "%"
                                JK_FrmProgress.ProgressBar1.Value = CType(e.Result, Integer)
                                JK_FrmProgress.CurentPrgVal = CType(e.Result, Integer)
                            Else
                                JK_FrmProgress.LabPercent.Text = "100%"
                                JK_FrmProgress.CurentPrgVal = 100
                                JK_FrmProgress.CurentPrgVal = 100
                            End If
                        End If
                    End If
                End If

                ' BeginInvoke queues the focus on the form's thread without waiting for it.
                If JK_FrmProgress.InvokeRequired Then
                    JK_FrmProgress.BeginInvoke(Sub()
                                                   JK_FrmProgress.Focus()
                                                   Application.DoEvents()
                                               End Sub)
                Else
                    JK_FrmProgress.Focus()
                    Application.DoEvents()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

'SHOWING ENDS

'RE-SETTING STARTS
    Public Function JK_ReSetProgressbar(Optional ByVal PrgTitle As String = "", Optional ByVal PrgMsg As String = "", Optional ByVal MaxPrgLenth As Integer = 0, _
                                        Optional ByVal CurrPrgCount As Integer = 0, Optional ByVal PrgMsgDetail As String = "", _
                                        Optional ByVal PrgRecordEfected As Long = -1) As Boolean
        ' Returns True when the caller should stop: there is no form, or its close flag was set
        ' and the form has just been closed. It returns False in every other case, including
        ' throttled or dropped updates.
        Control.CheckForIllegalCrossThreadCalls = False
        Try
            Dim CurrLen As Integer = 0
            Dim MaxLen As Integer = 0
            Try
                If IsNothing(JK_FrmProgress) Then
                    Return True
                End If

                ' With the close flag set, the window is closed here. Rsd_FetchProgress reacts to
                ' the True result by closing its recordset.
                If JK_FrmProgress.CloseProgressBarjk Then
                    JK_CloseProgressbar()
                    Return True
                End If
            Catch ex As Exception
                Return True
            End Try
            Try
                ' The default of -1 means leave RecordEfected as it is. Any value of 0 or more
                ' overwrites it.
                If PrgRecordEfected >= 0 Then
                    RecordEfected = PrgRecordEfected
                Else
                    'Dont change
                End If
            Catch ex As Exception

            End Try

            ' Stored lengths are updated even when this call is throttled, so the next refresh
            ' computes from the latest counts. Zero values leave the stored ones untouched.
            JK_UpdateProgressLengthValues(MaxPrgLenth, CurrPrgCount)

            ' The final count (current >= max) bypasses the throttle so the bar can reach 100%.
            ' Because of OrElse the throttle is not consulted then, so its interval does not
            ' advance.
            If (MaxPrgLenth > 0 AndAlso CurrPrgCount >= MaxPrgLenth) OrElse JK_ShouldRefreshProgressbar() Then
                ' A running worker means a percentage is still being computed. This update is
                ' dropped rather than waited for, and False is returned.
                If bgw.IsBusy = True Then
                    Return False
                Else
                    Try
                        Do Until bgw.IsBusy <> True
                            JK_FrmProgress.ProgressBar1.Value = JK_FrmProgress.CurentPrgVal
                            Application.DoEvents()
                        Loop

                        If (PrgTitle.Trim <> "") Then
                            JK_FrmProgress.LabHead.Visible = True
                            JK_FrmProgress.LabHead.Text = PrgTitle
                            Application.DoEvents()
                        End If
                        If (PrgMsg.Trim <> "") Then
                            JK_FrmProgress.LabMsg.Visible = True
                            JK_FrmProgress.LabMsg.Text = PrgMsg.Trim()
                            Application.DoEvents()
                        End If
                        ' Unlike title and message, this text is tested before trimming.
                        ' Whitespace-only detail is therefore shown, trimmed to empty.
                        If (PrgMsgDetail <> "") Then
                            JK_FrmProgress.LabMsgDetail.Visible = True
                            JK_FrmProgress.LabMsgDetail.Text = PrgMsgDetail.Trim()
                            Application.DoEvents()
                        End If

                        ' Four cases by which of max and current were given. A missing one is
                        ' taken from the value stored on the form. For example, (0, 50) with a
                        ' stored max of 200 gives 25%.
                        If MaxPrgLenth > 0 And CurrPrgCount > 0 Then
                            JK_FrmProgress.LabPercent.Visible = True
                            JK_FrmProgress.ProgressBar1.Style = ProgressBarStyle.Continuous
                            Do Until bgw.IsBusy <> True
                                JK_FrmProgress.ProgressBar1.Value = JK_FrmProgress.CurentPrgVal
                                Application.DoEvents()
                            Loop
                            JK_FrmProgress.ProgressBar1.Minimum = 0
                            JK_FrmProgress.ProgressBar1.Maximum = 100
                            MaxLen = MaxPrgLenth    'just trying length
                            CurrLen = CurrPrgCount  'calculated progress
                            JK_FrmProgress.MaxPrgLenthjk = MaxPrgLenth   'on form save max prog length
                            JK_FrmProgress.CurentPrgLenthjk = CurrPrgCount 'on form save current prog length
                            JK_FrmProgress.ProgressBar1.Value = JK_FrmProgress.CurentPrgVal
                            Application.DoEvents()

                        ElseIf MaxPrgLenth > 0 And CurrPrgCount = 0 Then
                            JK_FrmProgress.LabPercent.Visible = True
                            JK_FrmProgress.ProgressBar1.Style = ProgressBarStyle.Continuous
                            Do Until bgw.IsBusy <> True
                                JK_FrmProgress.ProgressBar1.Value = JK_FrmProgress.CurentPrgVal
                                Application.DoEvents()
                            Loop
                            JK_FrmProgress.ProgressBar1.Minimum = 0
                            JK_FrmProgress.ProgressBar1.Maximum = 100
                            MaxLen = MaxPrgLenth    'just trying length
                            CurrLen = JK_FrmProgress.CurentPrgLenthjk  'calculated progress
                            JK_FrmProgress.MaxPrgLenthjk = MaxPrgLenth 'on form save max prog length
                            JK_FrmProgress.ProgressBar1.Value = JK_FrmProgress.CurentPrgVal
                            Application.DoEvents()

                        ElseIf MaxPrgLenth = 0 And CurrPrgCount > 0 Then
                            JK_FrmProgress.LabPercent.Visible = True
                            JK_FrmProgress.ProgressBar1.Style = ProgressBarStyle.Continuous
                            Do Until bgw.IsBusy <> True
                                JK_FrmProgress.ProgressBar1.Value = JK_FrmProgress.CurentPrgVal
                                Application.DoEvents()
                            Loop
                            JK_FrmProgress.ProgressBar1.Minimum = 0
                            JK_FrmProgress.ProgressBar1.Maximum = 100
                            MaxLen = JK_FrmProgress.MaxPrgLenthjk  'just trying length
                            CurrLen = CurrPrgCount 'calculated progress
                            JK_FrmProgress.CurentPrgLenthjk = CurrPrgCount 'on form save current prog length
                            JK_FrmProgress.ProgressBar1.Value = JK_FrmProgress.CurentPrgVal
                            Application.DoEvents()
                        Else
                            Do Until bgw.IsBusy <> True
                                JK_FrmProgress.ProgressBar1.Value = JK_FrmProgress.CurentPrgVal
                                Application.DoEvents()
                            Loop
                            JK_FrmProgress.ProgressBar1.Minimum = 0
                            JK_FrmProgress.ProgressBar1.Maximum = 100
                            MaxLen = JK_FrmProgress.MaxPrgLenthjk  'just trying length
                            CurrLen = JK_FrmProgress.CurentPrgLenthjk 'calculated progress
                            JK_FrmProgress.ProgressBar1.Value = JK_FrmProgress.CurentPrgVal
                            Application.DoEvents()
                        End If
                        Try
                            bgw.WorkerReportsProgress = True
                            bgw.WorkerSupportsCancellation = True
                            Dim args As New ArgumentType
                            args.currentLenth = CurrLen
                            args.maxLenth = MaxLen
                            bgw.RunWorkerAsync(args)
                        Catch ex As Exception

                        End Try
                    Catch ex As Exception

                    End Try
                End If
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Handler shaped for the ADO FetchProgress event. The detail reads, for example, "150 Of 1000
    ''' Rows Fetched...". With On Error Resume Next, a failing statement is skipped, not raised.
    ''' </summary>
    Public Sub Rsd_FetchProgress(ByVal Progress As Integer, ByVal MaxProgress As Integer, ByRef adStatus As ADODB.EventStatusEnum, ByVal pRecordSet As ADODB.Recordset)
        On Error Resume Next
        If JK_ReSetProgressbar("", "", MaxProgress, Progress, Progress & " Of " & pRecordSet.RecordCount & " Rows Fetched...") Then
            pRecordSet.Close()
        End If
    End Sub

    ''' <summary>
    ''' Only runs on adStatusOK. Passing 0 and 0 keeps the stored lengths, so this update is still
    ''' subject to the throttle.
    ''' </summary>
    Public Sub Rsd_FetchComplete(ByVal pError As ErrObject, ByRef adStatus As ADODB.EventStatusEnum, ByVal pRecordSet As ADODB.Recordset)
        On Error Resume Next
        If adStatus = ADODB.EventStatusEnum.adStatusOK Then
            Call JK_ReSetProgressbar("", "", 0, 0, pError.Description)
        End If

    End Sub

    ''' <summary>
    ''' Cancels both workers and pumps messages until bgw is idle. Close and Dispose are then
    ''' queued, in that order, to the form's own thread when called from elsewhere. Closing ends
    ''' Application.Run in ShowWait.
    ''' </summary>
    Public Sub JK_CloseProgressbar()
        Try
            Control.CheckForIllegalCrossThreadCalls = False
            ' Back to "no baseline", so the next refresh cycle starts from the first-call path.
            JK_LastProgressRefreshTick = 0
            JK_NextProgressRefreshMs = 1000
            Try
                With JK_FrmProgress
                    .JK_FrmProgressBar_Closing()
                    If .BackgroundWorker1.IsBusy Then
                        If .BackgroundWorker1.WorkerSupportsCancellation Then
                            .BackgroundWorker1.CancelAsync()
                        End If
                    End If
                End With
            Catch ex As Exception
            End Try

            If bgw.IsBusy Then
                If bgw.WorkerSupportsCancellation Then
                    bgw.CancelAsync()
                End If
            End If
            Do Until bgw.IsBusy <> True
                JK_FrmProgress.ProgressBar1.Value = JK_FrmProgress.CurentPrgVal
                Application.DoEvents()
            Loop
            JK_FrmProgress.ProgressBar1.Value = JK_FrmProgress.CurentPrgVal
            Application.DoEvents()
            If JK_FrmProgress.InvokeRequired Then
                JK_FrmProgress.BeginInvoke(Sub()
                                               JK_FrmProgress.Close()
                                           End Sub)
                JK_FrmProgress.BeginInvoke(Sub()
                                               JK_FrmProgress.Dispose()
                                           End Sub)
            Else
                JK_FrmProgress.Close()
                JK_FrmProgress.Dispose()
            End If
        Catch ex As Exception
            JK_FrmProgress.Close()
            JK_FrmProgress.Dispose()
        End Try
    End Sub

#End Region

#Region "Progress Image"

    ''' <summary>
    ''' Builds the lists from local files only, then turns the download flag off.
    ''' </summary>
    Public Sub ShowPrgCustomImage()
        Try
            DownloadFileCallBack()
            AllowDwnPrgImg = False
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' RunWorkerAsync throws while a check is still running. That is swallowed here, so a second
    ''' call does nothing.
    ''' </summary>
    Public Sub ShowPrgCustomImageFromServer()
        Try

            bgwnet.RunWorkerAsync()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Connectivity test by fetching a public page. Any failure, including an HTTP error status,
    ''' sets the result to False.
    ''' </summary>
    Private Sub bgwnet_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwnet.DoWork
        'Check Internet availability
        Dim GoogleUrl As Uri
        GoogleUrl = New Uri("http://www.google.com/")
        Dim myWebReq As System.Net.WebRequest
        myWebReq = System.Net.WebRequest.Create(GoogleUrl)
        Try
            Dim myWebResp As System.Net.WebResponse
            myWebResp = myWebReq.GetResponse
            myWebResp.Close()
            myWebReq = Nothing
            e.Result = True
        Catch ex As Exception
            e.Result = False
        End Try
    End Sub

    ''' <summary>
    ''' Images are fetched only after the connectivity check succeeded.
    ''' </summary>
    Private Sub bgwnet_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwnet.RunWorkerCompleted
        On Error Resume Next
        Dim bAnswer As Boolean = CType(e.Result, Boolean)
        If bAnswer Then
            DownloadPrgCustomImage()
        End If
    End Sub

    ''' <summary>
    ''' Downloads the XML listing, then DownloadFileCallBack2 fetches each listed image. DoEvents
    ''' keeps the calling window responsive while waiting.
    ''' </summary>
    Public Sub DownloadPrgCustomImage()

        Try
            ' The target folder must exist before the download writes to it.
            Dim DestinationFile As String = My.Application.Info.DirectoryPath & "\Operation\PrgImage\CustomImage.xml"
            If Not IO.Directory.Exists(My.Application.Info.DirectoryPath & "\Operation\PrgImage\") Then
                IO.Directory.CreateDirectory(My.Application.Info.DirectoryPath & "\Operation\PrgImage\")
            End If

            Dim WebC As WebClient
            WebC = New WebClient
            Dim WebUrl As Uri
            WebUrl = New Uri(SourceFile)
            AddHandler WebC.DownloadProgressChanged, AddressOf DownloadProgressCallback
            AddHandler WebC.DownloadFileCompleted, AddressOf DownloadFileCallBack2

            WebC.DownloadFileAsync(WebUrl, DestinationFile)
            Do Until WebC.IsBusy = False
                Application.DoEvents()
            Loop
        Catch ex As Exception
        End Try

    End Sub

    Private Sub DownloadProgressCallback(ByVal sender As System.Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
        On Error Resume Next
        Control.CheckForIllegalCrossThreadCalls = False
    End Sub

    ''' <summary>
    ''' Lists are cleared first, so if the XML cannot be loaded they stay empty.
    ''' </summary>
    Private Sub DownloadFileCallBack2(ByVal sender As System.Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        Dim CustomImagexml As XDocument = Nothing
        Dim CustomImg As XDocument = Nothing
        PrgDisplayFilejk.Clear()
        PrgDisplayTimejk.Clear()

        Try
            CustomImagexml = XDocument.Load(My.Application.Info.DirectoryPath & "\Operation\PrgImage\CustomImage.xml")
        Catch ex As Exception
            If CustomImagexml Is Nothing Then
                Exit Sub
            End If
        End Try
        ' XDocument.Descendants includes the root element, which is why elements named CustomImage
        ' (any case) are skipped. Each other element's name is a file name, and its value is the
        ' matching display time.
        Dim mylist = From updater In CustomImagexml.Descendants() _
                     Select updater
        For Each Doc As XElement In mylist
            If Doc.Name.ToString.ToLower = "CustomImage".ToLower Then
                Continue For
            End If

            Dim CusUri As Uri
            Dim cuswEbRes As HttpWebResponse
            Dim cusWebReq As HttpWebRequest
            Dim ContLengthSrc As Long
            Dim ContLengthDest As Long
            ' The element name forms both the server URL and the local file name.
            CusUri = New Uri(SourcePath & Doc.Name.ToString.Trim)
            Dim CustFile As String = My.Application.Info.DirectoryPath & "\Operation\PrgImage\" & Doc.Name.ToString.Trim
            Try
                ' The resolved path must lie strictly inside the PrgImage folder. Entries that
                ' resolve to the folder itself or outside it are skipped before any request.
                If Not JK_IsInPrgImageFolder(CustFile) Then
                    Continue For
                End If
                Try
                    'Check source file length
                    cusWebReq = WebRequest.Create(CusUri)
                    cuswEbRes = cusWebReq.GetResponse
                    Try
                        ContLengthSrc = cuswEbRes.ContentLength
                    Catch ex As Exception
                        ContLengthSrc = 0
                    End Try
                    Try
                        cuswEbRes.Close()
                        cuswEbRes = Nothing
                        cusWebReq = Nothing
                    Catch ex As Exception

                    End Try
                Catch ex As Exception
                    Continue For
                End Try


                'Check Destination file length
                If IO.File.Exists(CustFile) Then
                    Dim bytes1 As Byte() = IO.File.ReadAllBytes(CustFile)
                    ContLengthDest = bytes1.Length
                Else
                    ContLengthDest = 0
                End If
                ' Equal byte counts are treated as an up-to-date copy. ContentLength is -1 when
                ' the server sends no length, which never equals a local size, so that file is
                ' downloaded.
                If ContLengthDest = ContLengthSrc Then
                    PrgDisplayFilejk.Add(Doc.Name.ToString)
                    PrgDisplayTimejk.Add(Doc.Value.ToString)
                    Continue For
                End If

                Dim cusWebC As WebClient
                cusWebC = New WebClient
                cusWebC.DownloadFileAsync(CusUri, CustFile)
                Do Until cusWebC.IsBusy = False
                    Application.DoEvents()
                Loop
                ' Name and time are always added together, so index i in both lists refers to the
                ' same entry.
                PrgDisplayFilejk.Add(Doc.Name.ToString)
                PrgDisplayTimejk.Add(Doc.Value.ToString)
                cusWebC.Dispose()
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Offline counterpart: makes no network call. It lists only entries whose file already exists
    ''' in the folder. Without a local XML the lists stay empty.
    ''' </summary>
    Private Sub DownloadFileCallBack()
        Dim CustomImagexml As XDocument = Nothing
        Dim CustomImg As XDocument = Nothing
        PrgDisplayFilejk.Clear()
        PrgDisplayTimejk.Clear()
        Try
            If IO.File.Exists(My.Application.Info.DirectoryPath & "\Operation\PrgImage\CustomImage.xml") Then
                CustomImagexml = XDocument.Load(My.Application.Info.DirectoryPath & "\Operation\PrgImage\CustomImage.xml")
            Else
                Exit Sub
            End If
        Catch ex As Exception
            If CustomImagexml Is Nothing Then
                Exit Sub
            End If
        End Try
        Try
            Dim mylist = From updater In CustomImagexml.Descendants() _
                         Select updater
            For Each Doc As XElement In mylist
                If Doc.Name.ToString.ToLower = "CustomImage".ToLower Then
                    Continue For
                End If
                If JK_IsInPrgImageFolder(My.Application.Info.DirectoryPath & "\Operation\PrgImage\" & Doc.Name.ToString) AndAlso _
                   IO.File.Exists(My.Application.Info.DirectoryPath & "\Operation\PrgImage\" & Doc.Name.ToString) Then
                    PrgDisplayFilejk.Add(Doc.Name.ToString)
                    PrgDisplayTimejk.Add(Doc.Value.ToString)
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' BaseDir ends in a separator, so a sibling folder such as "...\PrgImageX\a.gif" does not pass
    ''' the prefix test. The length check rejects the folder itself. Paths that GetFullPath cannot
    ''' resolve give False.
    ''' </summary>
    Private Function JK_IsInPrgImageFolder(ByVal FilePath As String) As Boolean
        Try
            Dim BaseDir As String = Path.GetFullPath(My.Application.Info.DirectoryPath & "\Operation\PrgImage\")
            Dim FullPath As String = Path.GetFullPath(FilePath)
            Return FullPath.StartsWith(BaseDir, StringComparison.OrdinalIgnoreCase) AndAlso FullPath.Length > BaseDir.Length
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Carries max and current counts to the worker as its argument.
    ''' </summary>
    Public Class ArgumentType
        Public maxLenth As Integer
        Public currentLenth As Integer
    End Class

#End Region
End Module
