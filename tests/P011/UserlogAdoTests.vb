Imports Xunit

' 011's WriteUserlog appends a row through an ADODB recordset (AddNew, fields by position, Update)
' on a small database file made here.
Public Class UserlogAdoTests
    <Fact>
    Public Sub WriteUserlogAppendsOneRowWithJoinedValueText()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "p011" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        IO.File.WriteAllText(IO.Path.Combine(dir, "s.sql"), "CREATE TABLE Userlog (Username TEXT(50), Udate DATETIME, Utime DATETIME, Rtype TEXT(50), Recno TEXT(50), Cname TEXT(50), ValueText TEXT(255));")
        JetStandIn.Jet.CreateDatabase(IO.Path.Combine(dir, "pms1.mdb"), IO.Path.Combine(dir, "s.sql"))
        Dim con As New ADODB.Connection
        con.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dir & "\pms1.mdb")
        Call New DateFormatDll.Class1().WriteUserlog(con, "op1", "SALE", 15, "S", " 1500 ", 75)

        Dim rs As New ADODB.Recordset
        rs.Open("select * from userlog", con, ADODB.CursorTypeEnum.adOpenStatic)
        Assert.Equal(1, rs.RecordCount)
        Assert.Equal("op1", rs.Fields("Username").Value)
        Assert.Equal("15", rs.Fields("Recno").Value)
        Assert.Equal("S:1500:75:::", rs.Fields("ValueText").Value)
        Assert.Equal(Date.Today, CDate(rs.Fields("Udate").Value))
        rs.Close()
        con.Close()
        IO.Directory.Delete(dir, True)
    End Sub
End Class
