''' <summary>
''' Error record of the PMS parts: the caller fills the fields, Add appends them as one line to
''' OPERATION\errorlog\PmsErrorLog.txt beside the program (the same folder clsDorlelioErrorLog uses).
''' </summary>
Public Class clsPmsErrorLog
    Public Form_Name As String = ""
    Public ErrNo As Long
    Public ErrSource As String = ""
    Public ErrDesc As String = ""
    Public CustomMessage As String = ""

    Public Sub Add()
        Try
            Dim dir As String = Application.StartupPath & "\OPERATION\errorlog"
            If Not IO.Directory.Exists(dir) Then IO.Directory.CreateDirectory(dir)
            IO.File.AppendAllText(dir & "\PmsErrorLog.txt", Format(Now, "dd/MM/yyyy HH:mm:ss") & " " & Form_Name & " " & ErrNo & " " & ErrSource & " " & ErrDesc & " " & CustomMessage & vbCrLf)
        Catch ex As Exception
        End Try
    End Sub
End Class
