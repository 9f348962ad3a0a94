''' <summary>
''' The countdown window of the idle log-out. JK_UCTimer1 keeps it hidden until the operator's
''' idle time comes within 30 seconds of the limit, counts the rest down on it, and then opens
''' the log-in form JK_FrmLogOutIn modally.
''' </summary>
Partial Public Class JK_FrmTimerJK

    ''' <summary>
    ''' Starts the watch for LoginOperator with the Operator table's IdleOutTime (for example
    ''' "00:05" for five minutes). An operator without one (blank, or the empty mask "  :") is
    ''' never logged out: False is returned.
    ''' </summary>
    Public Function JK_StartTimer() As Boolean
        Dim OutTime As String = JK_GetIdleLogOutTime(LoginOperator)
        If Not IsDate(OutTime) Then Return False
        JK_UCTimer1.JK_LoadTimer(OutTime, "00:00:30", Me, JK_FrmLogOutIn)
        Return True
    End Function

End Class
