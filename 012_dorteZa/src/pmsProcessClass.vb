Imports Microsoft.VisualBasic
Imports System

Public Class pmsProcessClass
    ''' <summary>
    ''' Process ids can be reused, so True only means some process currently has this id.
    ''' </summary>
    Public Function CheckIfProcessIsRunning(ProcessId As Integer) As Boolean
        Dim isprocrunning As Boolean = False
        Dim pro As New Process()
        For Each p As Process In Process.GetProcesses()
            pro = p
            If pro.Id = ProcessId Then
                isprocrunning = True
                Exit For
            End If

        Next
        Return isprocrunning
    End Function

End Class
