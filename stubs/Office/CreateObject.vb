' Stand-in for Microsoft.VisualBasic.Interaction.CreateObject, which under Mono fails with
' "Cannot create ActiveX component". Linked into every part (Directory.Build.props), so an
' unqualified CreateObject("X.Y") binds here: it makes the loaded or referenced class whose
' ProgId attribute or full name is X.Y (stubs/ stand-ins such as Excel, Word, Scripting, ADOX).
Imports System.Reflection
Imports System.Runtime.InteropServices

Module CreateObjectStandIn
    Private ReadOnly Found As New Dictionary(Of String, Type)(StringComparer.OrdinalIgnoreCase)

    Public Function CreateObject(ByVal ProgId As String, Optional ByVal ServerName As String = "") As Object
        Dim t As Type = Nothing
        SyncLock Found
            If Not Found.TryGetValue(ProgId, t) Then
                Dim asm As Assembly = Assembly.GetExecutingAssembly()
                For Each n As AssemblyName In asm.GetReferencedAssemblies()
                    Try : Assembly.Load(n) : Catch : End Try
                Next
                ' A stand-in the part never names is not in its references, but lies beside it.
                If asm.Location <> "" Then
                    For Each f As String In IO.Directory.GetFiles(IO.Path.GetDirectoryName(asm.Location), "*StandIn.dll")
                        Try : Assembly.Load(AssemblyName.GetAssemblyName(f)) : Catch : End Try
                    Next
                End If
                For Each a As Assembly In AppDomain.CurrentDomain.GetAssemblies().Where(Function(x) Not x.GlobalAssemblyCache)
                    Dim types As Type()
                    Try : types = a.GetTypes() : Catch ex As ReflectionTypeLoadException : types = ex.Types : End Try
                    t = types.FirstOrDefault(Function(x) x IsNot Nothing AndAlso x.IsClass AndAlso Not x.IsAbstract AndAlso
                        (String.Equals(x.FullName, ProgId, StringComparison.OrdinalIgnoreCase) OrElse
                         x.GetCustomAttributes(GetType(ProgIdAttribute), False).Cast(Of ProgIdAttribute)().Any(Function(p) String.Equals(p.Value, ProgId, StringComparison.OrdinalIgnoreCase))))
                    If t IsNot Nothing Then Exit For
                Next
                If t IsNot Nothing Then Found(ProgId) = t
            End If
        End SyncLock
        If t Is Nothing Then Err.Raise(429)
        Return Activator.CreateInstance(t)
    End Function
End Module
