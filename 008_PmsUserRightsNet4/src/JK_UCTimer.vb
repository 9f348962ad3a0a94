Imports System.Runtime.InteropServices
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
<System.Drawing.ToolboxBitmap(GetType(JK_UCTimer), "JK_UCTimer.ToolboxBitmap")> Friend Class JK_UCTimer
    Inherits System.Windows.Forms.UserControl
    '##################### FindIdleTime #############################
    ' APIs and code to find inactivity time
    Private Declare Function timeGetTime Lib "Winmm.dll" () As Integer
    Private Declare Function ShellExecute Lib "shell32.dll" _
        Alias "ShellExecuteA" _
        (ByVal hwnd As Integer, _
         ByVal lpOperation As String, _
         ByVal lpFile As String, _
         ByVal lpParameters As String, _
         ByVal lpDirectory As String, _
         ByVal nShowCmd As Integer) As Integer
    Private Declare Function GetTickCount Lib "kernel32" () As Integer
    'Used to tell how long the user was inactive.
    Private Declare Function GetLastInputInfo Lib "user32" (ByRef plii As LASTINPUTINFO) As Integer
    'Structure used to hold input information
    Private Structure LASTINPUTINFO
        Dim cbSize As Integer
        Dim dwTime As Integer
    End Structure


    Private Declare Function TerminateProcess Lib "kernel32" (ByVal hProcess As Integer, ByVal uExitCode As Integer) As Long




    Public mytime As Integer
    Public WaitTime As Integer
    Dim WaitInSecond As Integer
    Dim DsFormLogOut As Form
    Dim DsForm As Form
    Dim JKWaitTime As Integer
    Public JK_LoadTimeOut As Boolean

    Function JK_FindIdleTime() As Integer
        On Error GoTo err_ren

        Dim tLastUsed As LASTINPUTINFO ' Struct variable
        Dim lUtilized As Integer ' Duztzeko aldagaia definizio

        ' GetLastInputInfo only fills the structure when cbSize holds the structure's size, so it
        ' must be set before the call.
        tLastUsed.cbSize = Marshal.SizeOf(tLastUsed) 'Define buffer size
        ' When the call returns 0, lUtilized stays 0 and the user counts as active.
        If (GetLastInputInfo(tLastUsed) > 0) Then 'Obtain GetLastInputInfo
            'This function copies the time of the last input to the LASTINPUTINFO  structure
            'Calculate time since last input
            'timeGetTime returns # of milliseconds since system started
            lUtilized = (timeGetTime() - tLastUsed.dwTime) \ 1000
        End If
        JK_FindIdleTime = lUtilized
        Exit Function
err_ren:
        MsgBox(Err.Description, MsgBoxStyle.Information)
        Err.Clear()
        Exit Function
    End Function
    Public Function JK_LoadTimer(ByVal OutTime As String, ByVal WTime As String, ByVal FrmTimer As Form, ByVal FrmLogOut As Form) As Boolean
        On Error GoTo Err_F

        ' Only the time-of-day part is used, so "00:05:00" gives 300 seconds and values stay below
        ' 86400.
        OutTime = TimeSerialToSeconds(OutTime).ToString
        JKWaitTime = TimeSerialToSeconds(WTime)
        JK_LoadTimeOut = False
        DsFormLogOut = FrmLogOut
        DsForm = FrmTimer
        WaitInSecond = OutTime

        WaitTime = OutTime

        Timer1.Interval = 1000
        Timer1.Enabled = True

Err_F:

    End Function
    Public Function CheckIdleState() As Boolean
        On Error GoTo Err_F
        mytime = JK_FindIdleTime()
        Dim WrWait As Integer
        ' Seconds left before logout; for example, a 300-second limit with 250 idle leaves 50.
        WrWait = WaitInSecond - mytime
        CheckIdleState = False

        ' The countdown window is visible only within the last JKWaitTime seconds.
        If WrWait > JKWaitTime Then DsForm.Hide()

        If WrWait <= JKWaitTime Then
            DsForm.Show()
            SecondsToTimeSerial(WrWait)
            ' WaitTime and WaitInSecond hold the same limit, so this is reached when WrWait is 0
            ' or less.
            If mytime >= WaitTime Then

                JK_LoadTimeOut = True
                CheckIdleState = True

                DsForm.Hide()
                ' Style 1 opens the logout form modally.
                VB6.ShowForm(DsFormLogOut, 1, Nothing)
                ' The operator who logged in gets his own rights on the main window.
                SK_LoadOperatorMenu(LoginOperator, JK_Mdiparent)

            Else
                CheckIdleState = False
            End If
        End If
        WrWait = 0

        Exit Function
' Errors are dropped and the result stays False.
Err_F:
        Err.Clear()
        Exit Function

    End Function

    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        On Error GoTo Err_F

        Dim JKIdleStat As Boolean

        JKIdleStat = CheckIdleState()
        If JKIdleStat = True Then

        End If
        JKIdleStat = False
Err_F:
        Err.Clear()
        Exit Sub
    End Sub
    ''' <summary>
    ''' Besides returning the text, this writes it to Label1; for example, 3725 gives "01:02:05".
    ''' </summary>
    Private Function SecondsToTimeSerial(ByVal Sec As Integer) As String
        On Error GoTo ErrorHandler
        Dim m1, s2
        Dim s1

        Dim Hr As Integer
        Dim Mn As Integer
        Dim Sn As Integer
        Sn = Sec
        Hr = Sn \ 60 \ 60
        Mn = (Sn - Hr * 60 * 60) \ 60
        Sn = Sn - (Hr * 60 * 60 + Mn * 60)
        s1 = CStr(Format(Hr, "0#") & ":" & Format(Mn, "0#") & ":" & Format(Sn, "0#"))
        Label1.Text = s1
        SecondsToTimeSerial = s1
        GoTo ExitHandler
ErrorHandler:
        MsgBox("Error converting seconds to time:" & Str(Err.Number) & " " & Err.Description)
ExitHandler:
        m1 = Nothing
        s2 = Nothing
        s1 = Nothing
        Hr = Nothing
        Mn = Nothing
        Sn = Nothing
        Exit Function
    End Function
    Private Function TimeSerialToSeconds(ByVal Time1 As String) As Integer

        On Error GoTo ErrorHandler
        Dim d As Date
        Dim m1, s2
        Dim s1
        Dim Hr As Integer
        Dim Mn As Integer
        Dim Sn As Integer

        ' The string is converted to a Date; text that cannot be read as a time jumps to the
        ' handler, and the result is 0.
        d = Time1
        Hr = Hour(d)
        Mn = Minute(d)
        Sn = Second(d)

        TimeSerialToSeconds = Sn + (Mn * 60) + (Hr * 60 * 60)



        GoTo ExitHandler

ErrorHandler:
        MsgBox("Error converting time to seconds from time." & Str(Err.Number) & " " & Err.Description)
ExitHandler:
        d = Nothing
        m1 = Nothing
        s2 = Nothing
        s1 = Nothing
        Hr = Nothing
        Mn = Nothing
        Sn = Nothing

        Exit Function
    End Function
    Function JK_StopUcTimer()
        On Error Resume Next

        Timer1.Enabled = False
    End Function

End Class
