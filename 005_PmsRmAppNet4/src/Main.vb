Option Strict Off
Option Explicit On
Public Class Main
    Dim _G_con As Object 'ADODB.Connection
    Dim _AppName As String

    WriteOnly Property AppName() As String
        Set(ByVal Value As String)
            _AppName = Value
        End Set
    End Property
    WriteOnly Property G_con() As ADODB.Connection
        Set(ByVal Value As ADODB.Connection)
            _G_con = Value
        End Set
    End Property
    Sub LoadPro(ByVal Mytable328 As Object)
        On Error GoTo ReAdd2
        If Mytable328.Fields("StartPmsAsSystemStart").Value = False Then
            RemoveCurrentKey(_AppName)
            Exit Sub
        End If

        RemoveCurrentKey(_AppName) 'ตั้งค่าให้เปิดอัตโนมัติในคราวเริ่มระบบ
        ' The Run value is "<assembly folder>/<AppName>.exe True" (the system's separator), so an assembly in C:\Pms with
        ' AppName "Pms" gives "C:\Pms\Pms.exe True".
        Dim eString As String = String.Concat(IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location), IO.Path.DirectorySeparatorChar, _AppName, ".exe True")
        AddCurrentKey(_AppName, eString)
        Exit Sub
ReAdd2:
        ' Any error, such as a missing Run key, continues at the following statement.
        Resume Next
    End Sub

    Public Sub RestartPro()
        On Error GoTo ErrorHandle

        Dim oPro As Process
        Dim stInfo As New ProcessStartInfo()
        stInfo.UseShellExecute = True
        ' Same "True" argument that the logon entry passes.
        stInfo.Arguments = "True"
        stInfo.FileName = String.Concat(IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location), IO.Path.DirectorySeparatorChar, _AppName, ".exe")

        oPro = Process.Start(stInfo)
        oPro.EnableRaisingEvents = True
        AddHandler oPro.Exited, AddressOf processExited

        oPro.WaitForInputIdle()
        Exit Sub
ErrorHandle:
        Resume Next
    End Sub

    Private Sub processExited(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next
    End Sub

    Private Sub AddCurrentKey(ByVal name As String, ByVal path As String)
        Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
        key.SetValue(name, path)
        key.Close()
    End Sub

    Private Sub RemoveCurrentKey(ByVal name As String)
        Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
        ' False makes a missing value no error.
        key.DeleteValue(name, False)
        key.Close()
    End Sub

    Public Sub jkWriteRmwFiles(ByVal MenuName As String, ByVal MethodName As String, ByVal jkPath As String, ByVal jkMainForm As String, Optional ByVal jkTp As Integer = 1)
        On Error Resume Next
        Dim vPath As String = ""
        vPath = jkPath

        Dim fullPath As String = vPath & "\RMW"
        If System.IO.Directory.Exists(fullPath) = False Then
            System.IO.Directory.CreateDirectory(fullPath)
        End If

        fullPath = vPath & "\RMW\RMWOBJECTS"
        If System.IO.Directory.Exists(fullPath) = False Then
            System.IO.Directory.CreateDirectory(fullPath)
        End If

        Dim stack1 As New ArrayList
        Dim st1 As New System.Text.StringBuilder

        If Not MenuName = "" Then
            If jkTp = 1 Then
                ' The record is Menu|Method|time|MainForm; when MenuName is empty or jkTp is not
                ' 1, the file is rewritten empty and the reader then returns "0".
                st1.Append(MenuName & "|" & MethodName & "|" & Format(Now, "dd/MM/yy hh:mm:ss tt") & "|" & jkMainForm)
                stack1.Add(MenuName & "|" & MethodName & "|" & Format(Now, "dd/MM/yy hh:mm:ss tt") & "|" & jkMainForm)
            End If
        End If
        fullPath = fullPath & "\RMWRECENTMENU.TXT"
        If Not System.IO.File.Exists(fullPath) Then
        Else
            System.IO.File.Delete(fullPath)
        End If
        Dim str1 As New System.IO.StreamWriter(fullPath, False)
        str1.Write(st1.ToString)
        str1.Close()
    End Sub
    Public Function jkReadRmwFiles(ByVal DirName As String) As String
        Dim fullPath As String = ""
        fullPath = DirName & "\RMW\RMWOBJECTS\RMWRECENTMENU.TXT"
        If Not System.IO.File.Exists(fullPath) Then
            ' "0" means no recent menu is stored.
            jkReadRmwFiles = "0"
            Exit Function
        End If

        Dim sr As System.IO.StreamReader
        sr = New System.IO.StreamReader(fullPath)
        Dim st As String = ""
        Dim I As Integer
        I = 0
        ' Only the last line of the file is kept.
        Do While sr.Peek >= 0
            st = sr.ReadLine()
        Loop
        sr.Close()

        jkReadRmwFiles = ""
        Dim ReadData As String = ""
        If st = "" Then
            jkReadRmwFiles = "0"
            Exit Function
        End If

        Dim str() As String = Split(st, "|")
        ' Returns the main form and method name, so "Rooms|OpenRoom|...|frmMain" gives
        ' "frmMain.OpenRoom"; a line with fewer than four fields raises an error to the caller.
        ReadData = str(3) & "." & str(1)
        jkReadRmwFiles = ReadData
    End Function
End Class
