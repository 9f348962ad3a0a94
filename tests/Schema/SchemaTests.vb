Imports Xunit
Imports Dao = Microsoft.Office.Interop.Access.Dao

' Each script in schema/ makes a database through the data stand-in, and every table and view it
' creates opens as an ADODB recordset; the main database holds the rows the start reads, and its
' named indexes serve DAO Seek as 002 uses them (party1 on the code, party2 on the name).
Public Class SchemaTests
    Private Shared Function NewDatabase(ByVal script As String, ByVal file As String) As String
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "schema" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        JetStandIn.Jet.CreateDatabase(IO.Path.Combine(dir, file), SchemaScript(script))
        Return IO.Path.Combine(dir, file)
    End Function

    <Theory>
    <InlineData("pms.sql", "pms1.accdb")>
    <InlineData("pmsM.sql", "pmsM1.accdb")>
    <InlineData("pmsvat.sql", "pmsvat1.mdb")>
    <InlineData("pmsur.sql", "pmsur1.accdb")>
    Public Sub EveryTableOfTheScriptOpens(ByVal script As String, ByVal file As String)
        Dim con As New ADODB.Connection
        con.Open("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & NewDatabase(script, file))
        Dim names = Text.RegularExpressions.Regex.Matches(IO.File.ReadAllText(SchemaScript(script)), "CREATE (?:TABLE|VIEW) \[?(\w+)")
        Assert.NotEqual(0, names.Count)
        For Each m As Text.RegularExpressions.Match In names
            Dim rs As New ADODB.Recordset
            rs.Open("select * from [" & m.Groups(1).Value & "]", con, ADODB.CursorTypeEnum.adOpenStatic)
            Assert.True(rs.Fields.Count > 0, m.Groups(1).Value)
            If script = "pms.sql" AndAlso {"company", "parameter", "operator", "dt"}.Contains(m.Groups(1).Value.ToLower()) Then Assert.Equal(1, rs.RecordCount)
            rs.Close()
        Next
        con.Close()
    End Sub

    <Fact>
    Public Sub PartyIndexesSeekCodeAndName()
        Dim db As New Dao.Database(NewDatabase("pms.sql", "pms1.accdb"))
        db.Execute("insert into party (pcode, pname) values (7, 'Cash')")
        Dim party As Dao.Recordset = db.OpenRecordset("party", Dao.RecordsetTypeEnum.dbOpenTable)
        party.Index = "party1"
        party.Seek("=", 7)
        Assert.False(party.NoMatch)
        party.Index = "party2"
        party.Seek("=", "CASH")
        Assert.False(party.NoMatch)
        Assert.Equal(7, CInt(party.Fields("pcode").Value))
        db.Close()
    End Sub
End Class
