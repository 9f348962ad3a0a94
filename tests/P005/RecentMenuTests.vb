Imports Xunit

Public Class RecentMenuTests
    Private Function NewDir() As String
        Dim d As String = IO.Path.Combine(IO.Path.GetTempPath(), "rmw" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(d)
        Return d
    End Function

    <Fact>
    Public Sub WrittenMenuIsReadBackAsFormDotMethod()
        Dim d As String = NewDir()
        Dim m As New PmsRmAppNet4.Main()
        m.jkWriteRmwFiles("Sale Entry", "OpenSale", d, "MDIForm1")
        Assert.Equal("MDIForm1.OpenSale", m.jkReadRmwFiles(d))
    End Sub

    <Fact>
    Public Sub EmptyOrMissingFileReadsZero()
        Dim d As String = NewDir()
        Dim m As New PmsRmAppNet4.Main()
        Assert.Equal("0", m.jkReadRmwFiles(d))
        m.jkWriteRmwFiles("", "OpenSale", d, "MDIForm1")
        Assert.Equal("0", m.jkReadRmwFiles(d))
    End Sub
End Class
