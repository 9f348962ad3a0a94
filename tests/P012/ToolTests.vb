Imports System.Net
Imports Xunit

' 012's helper jobs: OTP through the web service proxy, the SMS/mail queue file, the recent-menu
' file and the cloud backup download, against the web stand-in started here on a free port.
Public Class ToolTests
    Implements IDisposable
    Private ReadOnly dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "p012" & Guid.NewGuid().ToString("N"))
    Private srv As WebStandIn.WebServer
    Private url As String

    Public Sub New()
        IO.Directory.CreateDirectory(dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If srv IsNot Nothing Then srv.Stop()
        Try : IO.Directory.Delete(dir, True) : Catch : End Try
    End Sub

    ' Starts the stand-in and points 012's settings (My.Settings is Friend) at it.
    Private Sub StartServer(cloud As String)
        Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l.Start() : Dim port = CType(l.LocalEndpoint, IPEndPoint).Port : l.Stop()
        url = "http://127.0.0.1:" & port & "/"
        srv = New WebStandIn.WebServer(url, cloud)
        Dim settings = GetType(dorteZa.xmlUtility).Assembly.GetType("dorteZa.My.MySettings").GetProperty("Default").GetValue(Nothing)
        settings.Item("dorteZa_com_telsavia_pmsWebService") = url & "pmsWebService.asmx"
        settings.Item("PmsCloudUrl") = url & "DB/PMSCLOUD/"
    End Sub

    <Fact>
    Public Sub OtpFromServiceMatchesTheLocalCheckCode()
        StartServer(dir)
        Dim x As New dorteZa.xmlUtility
        Dim code As String = x.asReturnOTP("REG77")
        Assert.Equal(6, code.Length)
        Assert.Equal(x.asDecryptOTP("REG77", code), x.asGetOTP("REG77", code, "LOGIN", "PC1", "op1"))
    End Sub

    <Fact>
    Public Sub SmsMailQueueFileHoldsTheMessage()
        Dim x As New dorteZa.xmlUtility
        x.asCreateSMSMailXMLFile(dir, "SMS", "9876543210", "EMI 4 created", "Subj", "Matter", "Footer", "")
        Dim files = IO.Directory.GetFiles(IO.Path.Combine(dir, "OPERATION", "SMSMAIL"), "SMS_*.XML")
        Assert.Single(files)
        Dim doc As New Xml.XmlDocument
        doc.Load(files(0))
        Dim m = doc.SelectSingleNode("/PMSSMS/SMSMAIL")
        Assert.Equal("9876543210", m("MOBILE").InnerText)
        Assert.Equal("EMI 4 created", m("SMSTEXT").InnerText)
        Assert.Equal("Subj", m("MAILSUBJECT").InnerText)
    End Sub

    <Fact>
    Public Sub RecentMenuPutsNewEntryFirstAndReloadsGrid()
        Dim f As String = IO.Path.Combine(dir, "OPERATION", "RECENTUSEDOBJECTS", "PMSRECENTMENU.TXT")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(f))
        IO.File.WriteAllText(f, "Purchase|OpenPurchase|01/01/24 10:00:00 AM|MDIForm1" & vbCrLf & "Sale Entry|OpenSale|01/01/24 09:00:00 AM|MDIForm1")
        Dim grid As New AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
        Call New dorteZa.xmlUtility().asWriteMostRecentFiles("Sale Entry", "OpenSale", dir, grid, "MDIForm1")
        Dim lines = IO.File.ReadAllLines(f)
        Assert.Equal(2, lines.Length)
        Assert.StartsWith("Sale Entry|OpenSale|", lines(0))
        Assert.StartsWith("Purchase|OpenPurchase|", lines(1))
        Assert.Equal(3, grid.Rows)
        Assert.Equal("Sale Entry", grid.get_TextMatrix(1, 0))
        Assert.Equal("OpenPurchase", grid.get_TextMatrix(2, 2))
    End Sub

    Public Class Status
        Public Property Caption As String
    End Class

    <Fact>
    Public Sub BackupZipIsDownloadedAndUnpacked()
        Dim cloud As String = IO.Path.Combine(dir, "cloud")
        IO.Directory.CreateDirectory(IO.Path.Combine(cloud, "REG77"))
        Using z As New Ionic.Zip.ZipFile
            z.AddEntry("pms1.mdb", "company data")
            z.Save(IO.Path.Combine(cloud, "REG77", "bk1.zip"))
        End Using
        StartServer(cloud)
        Dim dest As String = IO.Path.Combine(dir, "restore")
        IO.Directory.CreateDirectory(dest)
        Dim c As New dorteZa.clsPMSCloud
        Dim st As New Status
        Assert.Equal("OK", c.asDownLoadFiles("bk1.zip", dest, "REG77", st))
        Assert.Equal("100% downloaded...", st.Caption)
        Assert.True(c.asExtractFile(IO.Path.Combine(dest, "bk1.zip"), dest))
        Assert.Equal("company data", IO.File.ReadAllText(IO.Path.Combine(dest, "pms1.mdb")))
    End Sub

    ''' <summary>The last-invoice list of a company with no sale yet stays hidden.</summary>
    <Fact>
    Public Sub LastInvoiceListIsHiddenWithNoInvoice()
        Using db As New P012Db
            db.Exec("insert into parameter2 (fieldname1,fieldvalue1,FiledUsedName) values ('LASTINVGROSS',1,'3')")
            Dim grid As New AxMSHierarchicalFlexGridLib.AxMSHFlexGrid With {.Cols = 5}
            Call New dorteZa.clsSmallUtilities().asShowLastFinishedInvoiceAndGross(db.Cs, grid, "SALE", "op1")
            Dim until = Now.AddSeconds(20)
            Do While grid.Cols = 5 And Now < until
                Application.DoEvents() : Threading.Thread.Sleep(20)
            Loop
            Assert.Equal(0, grid.Cols)
            Assert.False(grid.Visible)
        End Using
    End Sub
End Class
