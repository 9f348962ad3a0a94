Imports System.ComponentModel
Imports System.Threading
Imports System.Net

Module JK_Modprogress

    Private JK_FrmProgress As JK_FrmProgressBar
    Public RecordEfected As Long = 0
    Public PrgDisplayFilejk As New ArrayList
    Public PrgDisplayTimejk As New ArrayList
    Public AllowDwnPrgImg As Boolean = True

    Private WithEvents bgw As New BackgroundWorker
    Private WithEvents bgwnet As New BackgroundWorker

    Private SourceFile As String = "http://downloads.example/fl/dfile/download/PrgImage/CustomImage.xml"
    Private SourcePath As String = "http://downloads.example/fl/dfile/download/PrgImage/"
    Private objErr As New clsPmsErrorLog

    Public Sub ShowWait()
        Try
            Control.CheckForIllegalCrossThreadCalls = False
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)
            Application.Run(JK_FrmProgress)
        Catch ex As Exception
        End Try
    End Sub

    Public Function JK_ShowProgressbar(ByVal PrgTitle As String, ByVal PrgMsg As String, Optional ByVal OwnerForm As Object = Nothing, Optional ByVal MaxPrgLenth As Integer = 0, Optional ByVal CurrPrgCount As Integer = 0, Optional ByVal PrgMsgDetail As String = "")
        Control.CheckForIllegalCrossThreadCalls = False

        Dim returnData As Object
        Dim MsxPrg As Integer = 0
        Dim CurrPrg As Integer = 0

        Try
            'Create fresh progress bar
            JK_FrmProgress = New JK_FrmProgressBar
            JK_FrmProgress.CloseProgressBarjk = False
            RecordEfected = 0
            JK_FrmProgress.LabPercent.Visible = False
            If MaxPrgLenth > 0 Then
                'With percent lable visible
                JK_FrmProgress.LabPercent.Text = "0%"
                JK_FrmProgress.LabPercent.Visible = True
                JK_FrmProgress.MaxPrgLenthjk = MaxPrgLenth
                JK_FrmProgress.CurentPrgLenthjk = CurrPrgCount
                JK_FrmProgress.ProgressBar1.Minimum = 0
                JK_FrmProgress.ProgressBar1.Maximum = 100
                Application.DoEvents()
            Else
                'without percent lable : only marquee
                JK_FrmProgress.ProgressBar1.Style = ProgressBarStyle.Marquee
                JK_FrmProgress.ProgressBar1.MarqueeAnimationSpeed = 70
                Application.DoEvents()
            End If

            'Assign Progress bar Header message
            If PrgTitle.Trim <> "" Then
                JK_FrmProgress.LabHead.Visible = True
                JK_FrmProgress.LabHead.Text = ""
                JK_FrmProgress.LabHead.Text = PrgTitle.Trim
                Application.DoEvents()
            Else
                JK_FrmProgress.LabHead.Visible = False
            End If

            'Assign Progress bar msg
            If PrgMsg.Trim <> "" Then
                JK_FrmProgress.LabMsg.Visible = True
                JK_FrmProgress.LabMsg.Text = ""
                JK_FrmProgress.LabMsg.Text = PrgMsg.Trim
                Application.DoEvents()
            Else
                JK_FrmProgress.LabMsg.Visible = False
            End If

            'Assign Progress Detail Message
            If PrgMsgDetail.Trim <> "" Then
                JK_FrmProgress.LabMsgDetail.Visible = True
                JK_FrmProgress.LabMsgDetail.Text = ""
                JK_FrmProgress.LabMsgDetail.Text = PrgMsgDetail.Trim
                Application.DoEvents()
            Else
                JK_FrmProgress.LabMsgDetail.Visible = False
            End If

            'assign owner of this progress bar
            If OwnerForm IsNot Nothing Then
                JK_FrmProgress.Owner = OwnerForm
                JK_FrmProgress.Focus()
            End If
        Catch ex As Exception
            Return returnData
        End Try

        'call progress background thread
        Try
            bgw = New BackgroundWorker
            bgw.WorkerReportsProgress = True
            bgw.WorkerSupportsCancellation = True
            If bgw.IsBusy <> True Then
                JK_FrmProgress.Show()
                ' Start the asynchronous operation.
                MsxPrg = JK_FrmProgress.MaxPrgLenthjk
                CurrPrg = JK_FrmProgress.CurentPrgLenthjk
                Dim args As New ArgumentType
                args.currentLenth = CurrPrg
                args.maxLenth = MsxPrg
                bgw.RunWorkerAsync(args)
            End If
        Catch ex As Exception
        End Try

        Return returnData
    End Function

    Public Class ArgumentType
        Public maxLenth As Integer
        Public currentLenth As Integer
    End Class

    Private Sub bgw_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles bgw.DoWork
        Try
            If sender.CancellationPending Then
                e.Cancel = True
            Else
                Dim args As ArgumentType = e.Argument
                Dim val As Integer = 0
                Try
                    val = Math.Round((100 * args.currentLenth) / args.maxLenth, 0)
                Catch ex As Exception
                End Try
                sender.ReportProgress(val)
                e.Result = val.ToString()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub bgw_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles bgw.ProgressChanged
        Try
            Control.CheckForIllegalCrossThreadCalls = False
            If JK_FrmProgress.ProgressBar1.InvokeRequired Then
                JK_FrmProgress.ProgressBar1.Invoke(New System.Action(Function()
                                                                         JK_FrmProgress.ProgressBar1.Value = e.ProgressPercentage
                                                                         JK_FrmProgress.CurentPrgVal = e.ProgressPercentage
                                                                     End Function))
            Else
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

    Private Sub bgw_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles bgw.RunWorkerCompleted
        Control.CheckForIllegalCrossThreadCalls = False
        Try
            If e.Cancelled = True Then
                'Process Cancel
                Exit Sub
            ElseIf Not IsNothing(e.Error) Then
                JK_FrmProgress.LabMsg.Text = e.Error.Message
            Else
                If IsNothing(e.Result) Then Exit Sub

                If JK_FrmProgress.LabPercent.InvokeRequired Then
                    JK_FrmProgress.LabPercent.Invoke(New System.Action(Function()
                                                                           JK_FrmProgress.LabPercent.Text = CInt(e.Result).ToString + "%"
                                                                           JK_FrmProgress.ProgressBar1.Value = CInt(e.Result)
                                                                           JK_FrmProgress.CurentPrgVal = CInt(e.Result)
                                                                       End Function))
                Else
                    'Assign Percent 
                    If CInt(e.Result) <= 100 Then
                        JK_FrmProgress.LabPercent.Text = CInt(e.Result).ToString + "%"
                        JK_FrmProgress.ProgressBar1.Value = CInt(e.Result)
                        JK_FrmProgress.CurentPrgVal = CInt(e.Result)
                    Else
                        JK_FrmProgress.LabPercent.Text = "100%"
                        JK_FrmProgress.ProgressBar1.Value = 100
                        JK_FrmProgress.CurentPrgVal = 100
                    End If
                End If
            End If

            If JK_FrmProgress.InvokeRequired Then
                JK_FrmProgress.BeginInvoke(New System.Action(Sub()
                                                                 JK_FrmProgress.Focus()
                                                                 Application.DoEvents()
                                                             End Sub))
            Else
                JK_FrmProgress.Focus()
                Application.DoEvents()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Function JK_ReSetProgressbar(Optional ByVal PrgTitle As String = "", Optional ByVal PrgMsg As String = "", Optional ByVal MaxPrgLenth As Integer = 0, Optional ByVal CurrPrgCount As Integer = 0, Optional ByVal PrgMsgDetail As String = "", Optional ByVal PrgRecordEfected As Long = -1) As Boolean
        Control.CheckForIllegalCrossThreadCalls = False

        Try
            Dim MsxPrg As Integer = 0
            Dim CurrPrg As Integer = 0

            Try
                If IsNothing(JK_FrmProgress) Then Return True
                If JK_FrmProgress.CloseProgressBarjk Then
                    JK_CloseProgressbar()
                    Return True
                End If
            Catch ex As Exception
                Return True
            End Try

            Try
                If PrgRecordEfected >= 0 Then
                    RecordEfected = PrgRecordEfected
                End If
            Catch ex As Exception
            End Try

            Try
                Do Until bgw.IsBusy <> True
                    JK_FrmProgress.ProgressBar1.Value = JK_FrmProgress.CurentPrgVal
                    Application.DoEvents()
                Loop
                'Replace Header
                If PrgTitle.Trim <> "" Then
                    JK_FrmProgress.LabHead.Visible = True
                    JK_FrmProgress.LabHead.Text = PrgTitle
                    Application.DoEvents()
                End If
                'Replace Msg
                If PrgMsg.Trim <> "" Then
                    JK_FrmProgress.LabMsg.Visible = True
                    JK_FrmProgress.LabMsg.Text = PrgMsg.Trim
                    Application.DoEvents()
                End If
                'Replace Msg Detail
                If PrgMsgDetail <> "" Then
                    JK_FrmProgress.LabMsgDetail.Visible = True
                    JK_FrmProgress.LabMsgDetail.Text = PrgMsgDetail.Trim
                    Application.DoEvents()
                End If
                If MaxPrgLenth > 0 And CurrPrgCount > 0 Then
                    JK_FrmProgress.LabPercent.Visible = True
                    JK_FrmProgress.ProgressBar1.Style = ProgressBarStyle.Continuous
                    Do Until bgw.IsBusy <> True
                        JK_FrmProgress.ProgressBar1.Value = JK_FrmProgress.CurentPrgVal
                        Application.DoEvents()
                    Loop
                    JK_FrmProgress.ProgressBar1.Minimum = 0
                    JK_FrmProgress.ProgressBar1.Maximum = 100
                    MsxPrg = MaxPrgLenth
                    CurrPrg = CurrPrgCount
                    JK_FrmProgress.MaxPrgLenthjk = MaxPrgLenth
                    JK_FrmProgress.CurentPrgLenthjk = CurrPrgCount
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
                    MsxPrg = MaxPrgLenth
                    CurrPrg = JK_FrmProgress.CurentPrgLenthjk
                    JK_FrmProgress.MaxPrgLenthjk = MaxPrgLenth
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
                    MsxPrg = JK_FrmProgress.MaxPrgLenthjk
                    CurrPrg = CurrPrgCount
                    JK_FrmProgress.CurentPrgLenthjk = CurrPrgCount
                    JK_FrmProgress.ProgressBar1.Value = JK_FrmProgress.CurentPrgVal
                    Application.DoEvents()
                Else
                    Do Until bgw.IsBusy <> True
                        JK_FrmProgress.ProgressBar1.Value = JK_FrmProgress.CurentPrgVal
                        Application.DoEvents()
                    Loop
                    JK_FrmProgress.ProgressBar1.Minimum = 0
                    JK_FrmProgress.ProgressBar1.Maximum = 100
                    MsxPrg = JK_FrmProgress.MaxPrgLenthjk
                    CurrPrg = JK_FrmProgress.CurentPrgLenthjk
                    JK_FrmProgress.ProgressBar1.Value = JK_FrmProgress.CurentPrgVal
                    Application.DoEvents()
                End If
                Try
                    bgw.WorkerReportsProgress = True
                    bgw.WorkerSupportsCancellation = True
                    Dim args As New ArgumentType
                    args.currentLenth = CurrPrg
                    args.maxLenth = MsxPrg
                    bgw.RunWorkerAsync(args)
                Catch ex As Exception
                End Try
            Catch ex As Exception
            End Try

        Catch ex As Exception
        End Try
        Return False
    End Function

    '*****************************************************
    'FetchProgress and FetchComplete event of RecordSet fires when The provider retrieved a record from the resultset specifies
    'adStatus = adsuccess means isnt perform higher priority process
    '*****************************************************
    Public Sub Rsd_FetchProgress(ByVal Progress As Integer, ByVal MaxProgress As Integer, ByRef adStatus As ADODB.EventStatusEnum, ByVal pRecordSet As ADODB.Recordset)
        On Error Resume Next

        If JK_ReSetProgressbar("", "", MaxProgress, Progress, Progress & " Of " & pRecordSet.RecordCount & " Rows Fetched...") Then
            pRecordSet.Close()
        End If

    End Sub

    '*****************************************************
    'FetchProgress and FetchComplete event of RecordSet fires when The provider retrieved a record from the resultset specifies
    'adStatus = adsuccess means isnt perform higher priority process
    '*****************************************************
    Public Sub Rsd_FetchComplete(ByVal pError As ErrObject, ByRef adStatus As ADODB.EventStatusEnum, ByVal pRecordSet As ADODB.Recordset)
        On Error Resume Next

        If adStatus = ADODB.EventStatusEnum.adStatusOK Then Exit Sub

        JK_ReSetProgressbar(, , , , pError.Description)

    End Sub

    Sub JK_CloseProgressbar()
        Try
            Control.CheckForIllegalCrossThreadCalls = False
            Try
                With JK_FrmProgress
                    .JK_FrmProgressBar_Closing()
                    If .BackgroundWorker1.IsBusy = True Then
                        If .BackgroundWorker1.WorkerSupportsCancellation = True Then
                            .BackgroundWorker1.CancelAsync()
                        End If
                    End If
                End With
            Catch ex As Exception
            End Try

            If bgw.IsBusy = True Then
                If bgw.WorkerSupportsCancellation = True Then
                    bgw.CancelAsync()
                End If
            End If

            Do Until bgw.IsBusy <> True
                JK_FrmProgress.ProgressBar1.Value = JK_FrmProgress.CurentPrgVal
                Application.DoEvents()
            Loop

            System.Threading.Thread.Sleep(1000)
            JK_FrmProgress.ProgressBar1.Value = JK_FrmProgress.CurentPrgVal
            Application.DoEvents()
            System.Threading.Thread.Sleep(1000)

            If JK_FrmProgress.InvokeRequired Then
                JK_FrmProgress.BeginInvoke(New System.Action(Sub()
                                                                 JK_FrmProgress.Close()
                                                             End Sub))

                JK_FrmProgress.BeginInvoke(New System.Action(Sub()
                                                                 JK_FrmProgress.Dispose()
                                                             End Sub))

            Else
                JK_FrmProgress.Close()
                JK_FrmProgress.Dispose()
            End If

        Catch ex As Exception
            JK_FrmProgress.Close()
            JK_FrmProgress.Dispose()
        End Try
    End Sub

    Public Sub ShowPrgCustomImage()
        Try
            DownloadFileCallBack()
            AllowDwnPrgImg = False
        Catch ex As Exception
        End Try
    End Sub

    Public Sub ShowPrgCustomImageFromServer()
        Try
            bgwnet.RunWorkerAsync()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub bgwnet_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwnet.DoWork
        Dim oWebRequest As System.Net.WebRequest
        oWebRequest = Net.WebRequest.Create(New Uri("http://www.google.com/"))
        Try
            oWebRequest.GetResponse.Close() ' close immediately
            oWebRequest = Nothing
            e.Result = True
        Catch
            e.Result = False
        End Try
    End Sub
    Private Sub bgwnet_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwnet.RunWorkerCompleted
        On Error Resume Next
        Dim isInternetAvailable As Boolean = CBool(e.Result)
        If (isInternetAvailable = True) Then
            DownloadPrgCustomImage()
        End If
    End Sub

    Public Sub DownloadPrgCustomImage()
        Try
            Dim DesName As String = My.Application.Info.DirectoryPath & "\Operation\PrgImage" & "\" & "CustomImage.xml"
            If (System.IO.Directory.Exists(My.Application.Info.DirectoryPath & "\Operation\PrgImage\") = False) Then
                System.IO.Directory.CreateDirectory(My.Application.Info.DirectoryPath & "\Operation\PrgImage\")
            End If
            Dim wClient As New WebClient
            Dim wUri As New Uri(SourceFile)
            AddHandler wClient.DownloadProgressChanged, AddressOf DownloadProgressCallback
            AddHandler wClient.DownloadFileCompleted, AddressOf DownloadFileCallBack2
            wClient.DownloadFileAsync(wUri, DesName)
            Do While wClient.IsBusy = True
                Application.DoEvents()
            Loop
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DownloadProgressCallback(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs)
        On Error Resume Next
        'Handle Progress hear
        Control.CheckForIllegalCrossThreadCalls = False
    End Sub

    Private Sub DownloadFileCallBack2(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        Dim wClient As WebClient = CType(sender, WebClient)
        RemoveHandler wClient.DownloadProgressChanged, AddressOf DownloadProgressCallback
        RemoveHandler wClient.DownloadFileCompleted, AddressOf DownloadFileCallBack2
        wClient.Dispose()
        Dim ImgDoc As XDocument = Nothing
        Dim ImgQuery As IEnumerable(Of XElement)

        PrgDisplayFilejk.Clear()
        PrgDisplayTimejk.Clear()

        Try
            ImgDoc = XDocument.Load(My.Application.Info.DirectoryPath & "\Operation\PrgImage\" & "CustomImage.xml")
        Catch ex As Exception
            If ImgDoc Is Nothing Then
                Exit Sub
            End If
        End Try

        ImgQuery = ImgDoc.Descendants().[Select](Function(updater As XElement) updater)

        For Each ImgName In ImgQuery
            If ImgName.Name.ToString.ToLower <> "CustomImage".ToLower Then
                Dim ImageUri As New System.Uri(SourcePath & ImgName.Name.ToString.Trim)
                Dim ImagePath As String = My.Application.Info.DirectoryPath & "\Operation\PrgImage\" & ImgName.Name.ToString.Trim
                Dim size As Long
                Dim sizedes As Long
                Try
                    Try
                        Dim response As HttpWebResponse = CType(HttpWebRequest.Create(ImageUri).GetResponse, HttpWebResponse)
                        Try
                            size = response.ContentLength
                        Catch ex As Exception
                            size = Nothing
                        End Try
                        Try
                            response.Close()
                            response = Nothing
                        Catch ex As Exception
                        End Try
                    Catch ex As Exception
                        Continue For
                    End Try
                    If System.IO.File.Exists(ImagePath) = True Then
                        sizedes = System.IO.File.ReadAllBytes(ImagePath).Length
                    Else
                        sizedes = 0
                    End If
                    If (sizedes <> size) Then
                        'download the file
                        Dim webCLientm As New System.Net.WebClient
                        webCLientm.DownloadFileAsync(ImageUri, ImagePath)
                        Do While webCLientm.IsBusy = True
                            Application.DoEvents()
                        Loop
                        webCLientm.Dispose()
                    End If
                    PrgDisplayFilejk.Add(ImgName.Name.ToString)
                    PrgDisplayTimejk.Add(ImgName.Value.ToString)
                Catch ex As Exception
                End Try
            End If
        Next
    End Sub

    Private Sub DownloadFileCallBack()
        Dim ImgDoc As XDocument = Nothing
        Dim ImgQuery As IEnumerable(Of XElement)

        PrgDisplayFilejk.Clear()
        PrgDisplayTimejk.Clear()

        Try
            ImgDoc = XDocument.Load(My.Application.Info.DirectoryPath & "\Operation\PrgImage\" & "CustomImage.xml")
        Catch ex As Exception
            If ImgDoc Is Nothing Then
                Exit Sub
            End If
        End Try

        Try
            ImgQuery = ImgDoc.Descendants().[Select](Function(updater As XElement) updater)
            For Each ImgName In ImgQuery
                If ImgName.Name.ToString.ToLower <> "CustomImage".ToLower Then
                    If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\Operation\PrgImage\" & ImgName.Name.ToString) Then
                        PrgDisplayFilejk.Add(ImgName.Name.ToString)
                        PrgDisplayTimejk.Add(ImgName.Value.ToString)
                    End If
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub
End Module
