Imports System.Data.OleDb
Imports Xunit

' 004's HSN Product List entry over two products: the loop asks the progress helper
' (pmsProgressBar.exe) on each record after the first and runs through both. The parts start
' the helper from Application.StartupPath, which in the tests is the xunit runner's folder: the
' build puts it beside Tests.dll, and the test copies it there.
Public Class HsnProductListProgressTests
    <Fact>
    Public Sub HsnProductListRunsOverEveryProduct()
        Dim helper As String = IO.Path.Combine(Application.StartupPath, "pmsProgressBar.exe")
        If Not IO.File.Exists(helper) OrElse IO.File.GetLastWriteTime(helper) < IO.File.GetLastWriteTime("pmsProgressBar.exe") Then IO.File.Copy("pmsProgressBar.exe", helper, True)
        Const Db As String = "pms004hsnlist.accdb"
        Dim cs As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=.\" & Db
        JetStandIn.Jet.CreateDatabase(Db, SchemaScript("pms.sql"))
        Using c As New OleDbConnection(cs)
            c.Open()
            Call New OleDbCommand("insert into product (pno1,pname,prodpack) values (3,'PARACETAMOL','3004')", c).ExecuteNonQuery()
            Call New OleDbCommand("insert into product (pno1,pname,prodpack) values (4,'CROCIN','3004')", c).ExecuteNonQuery()
        End Using
        Dim f As New ReportEssNetTests.ReportForm004
        Call New RalbeNix.ReportEssNet().MR_HSNProdList_Main(f, cs, True, Today, Today, 0, New Object(100, 20) {}, "op")
        Dim names As New List(Of String)
        For i As Integer = 1 To f.MSHFlexGrid1.Rows - 1
            names.Add(f.MSHFlexGrid1.get_TextMatrix(i, 1))
        Next
        Assert.Contains("CROCIN", names)
        Assert.Contains("PARACETAMOL", names)
        Assert.Contains("TOTAL : 2", names)
    End Sub
End Class
