Imports Xunit

' Each script in schema/ makes a database through the data stand-in, and every table and view it
' creates opens as an ADODB recordset; the main database holds the rows the start reads.
Public Class SchemaTests
    Private Shared Function SchemaDir() As String
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until IO.File.Exists(IO.Path.Combine(d, "schema", "pms.sql"))
            d = IO.Directory.GetParent(d.TrimEnd("/"c, "\"c)).FullName
        Loop
        Return IO.Path.Combine(d, "schema")
    End Function

    <Theory>
    <InlineData("pms.sql", "pms1.accdb")>
    <InlineData("pmsM.sql", "pmsM1.accdb")>
    <InlineData("pmsvat.sql", "pmsvat1.mdb")>
    <InlineData("pmsur.sql", "pmsur1.accdb")>
    Public Sub EveryTableOfTheScriptOpens(ByVal script As String, ByVal file As String)
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "schema" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        Dim path As String = IO.Path.Combine(SchemaDir(), script)
        JetStandIn.Jet.CreateDatabase(IO.Path.Combine(dir, file), path)
        Dim con As New ADODB.Connection
        con.Open("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & IO.Path.Combine(dir, file))
        Dim names = Text.RegularExpressions.Regex.Matches(IO.File.ReadAllText(path), "CREATE (?:TABLE|VIEW) \[?(\w+)")
        Assert.NotEqual(0, names.Count)
        For Each m As Text.RegularExpressions.Match In names
            Dim rs As New ADODB.Recordset
            rs.Open("select * from [" & m.Groups(1).Value & "]", con, ADODB.CursorTypeEnum.adOpenStatic)
            Assert.True(rs.Fields.Count > 0, m.Groups(1).Value)
            If script = "pms.sql" AndAlso {"company", "parameter", "operator", "Dt"}.Contains(m.Groups(1).Value) Then Assert.Equal(1, rs.RecordCount)
            rs.Close()
        Next
        con.Close()
    End Sub
End Class
