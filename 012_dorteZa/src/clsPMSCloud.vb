Imports System.Net
Imports System.IO
Imports System.Windows.Forms
Imports Ionic.Zip
Public Class clsPMSCloud

    Function asDownLoadFiles(ByVal asZipFileName As String, ByVal asDestinationFolder As String, ByVal asRegNo As String, ByVal obj As Object) As String
        Application.DoEvents()

        Dim lsCloudFilePath As String = ""
        Dim response As HttpWebResponse = Nothing
        Dim fileStream As FileStream = Nothing

        lsCloudFilePath = My.Settings.PmsCloudUrl & asRegNo & "/" & asZipFileName

        Try
            'read file
            Dim request As HttpWebRequest = CType(HttpWebRequest.Create(lsCloudFilePath), HttpWebRequest)
            response = CType(request.GetResponse(), HttpWebResponse)
            Dim contentLength As Long = response.ContentLength
            'write file
            fileStream = New FileStream(asDestinationFolder & "\" & asZipFileName, FileMode.Create, FileAccess.Write)
            'get file info
            Dim speed As New System.Diagnostics.Stopwatch()
            Dim kb_sec As Double = -1
            Dim tspeed As Integer = 0
            Dim N As Integer = 0
            'transfer bytes from web file to local file
            While True
                Dim readBytes As Byte() = New Byte(4095) {}          'define buffer length  
                Dim bytesread As Integer = response.GetResponseStream().Read(readBytes, 0, 4096)        'returns number of bytes read        
                tspeed += bytesread
                If contentLength > 0 Then
                    Dim percent As Long = tspeed * 100L / contentLength  'solve for percent complete
                    obj.caption = percent & "% downloaded..."
                Else
                    obj.caption = (tspeed \ 1024) & " KB downloaded..."
                End If
                Application.DoEvents()
                If Not bytesread = 0 Then                           'if more data in stream
                    fileStream.Write(readBytes, 0, bytesread)       'write buffered bytes to file
                    N += 1 : If N >= 5 Then kb_sec = 20480 / (speed.ElapsedMilliseconds / 1000) : N = 0           ' after 5 reads, calculate KB/sec        
                Else
                    Exit While
                End If
            End While
            response.GetResponseStream().Close()                    'close buffer
            fileStream.Close()                                      'close file stream            
            Return "OK"
        Catch ex As Exception
            If fileStream IsNot Nothing Then fileStream.Close()
            If response IsNot Nothing Then response.Close()
            Return "FAIL"
        End Try

    End Function

    Function asExtractFile(ByVal asFileToExtract As String, ByVal asLocationWhereFileWillBeExtract As String) As Boolean
        Dim zip1 As ZipFile = Nothing
        Try
            zip1 = ZipFile.Read(asFileToExtract)
            Dim e As ZipEntry
            For Each e In zip1
                e.Extract(asLocationWhereFileWillBeExtract, ExtractExistingFileAction.OverwriteSilently)
            Next
            zip1.Dispose()
            Return True
        Catch ex As Exception
            If zip1 IsNot Nothing Then zip1.Dispose()
            Return False
        End Try

    End Function

End Class
