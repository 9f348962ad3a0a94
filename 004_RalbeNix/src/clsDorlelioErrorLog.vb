Public Class clsDorlelioErrorLog

    Public Function dorlelioRuntimeExceptionTracker(ByRef err As ErrObject, ByVal fileName As String, ByVal isAppend As Boolean) As Integer
        Try
            Dim st As New StackTrace(err.GetException(), True)
            ' Last eight characters of the trace text, run straight into the error number with no
            ' separator.
            Dim funName As String = Right(st.ToString(), 8)
            Dim allFunName As String = ""
            For Each sfr As StackFrame In st.GetFrames
                allFunName &= sfr.GetMethod().Name & vbCrLf
            Next

            If Not System.IO.Directory.Exists(Application.StartupPath & "\OPERATION\errorlog") Then
                System.IO.Directory.CreateDirectory(Application.StartupPath & "\OPERATION\errorlog")
            End If

            ' isAppend False overwrites the file. Any failure while logging is swallowed, so it
            ' never reaches the caller.
            My.Computer.FileSystem.WriteAllText(Application.StartupPath & "\OPERATION\errorlog\" & fileName & ".txt", "LN: -" & funName & err.Number.ToString & " -Run Time Ex:(" & err.Description & ") Fun:" & allFunName & vbCrLf, isAppend)
        Catch ex As Exception
        End Try
    End Function
End Class
