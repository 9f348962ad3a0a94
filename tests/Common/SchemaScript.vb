''' <summary>
''' The schema scripts at the top of the tree (schema/), found upwards from the test's folder.
''' </summary>
Public Module TestSchema
    Public Function SchemaScript(ByVal script As String) As String
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until IO.File.Exists(IO.Path.Combine(d, "schema", script))
            d = IO.Path.GetDirectoryName(d.TrimEnd("/"c, "\"c))
        Loop
        Return IO.Path.Combine(d, "schema", script)
    End Function
End Module
