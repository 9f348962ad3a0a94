Imports System.IO

''' <summary>
''' The start of the program: reads pms.settings, makes any missing database from its schema,
''' opens the ADODB connection and the DAO database on the company file as the parts expect, logs
''' an operator in and shows the main window.
''' </summary>
Public Module StartUp
    Public Settings As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public DataFolder, MainFile, MfgFile, VatFile, UserLogFile As String
    Public ADOStrcnn, VatConStr, MfgConStr As String
    Public G_Con As ADODB.Connection
    Public Db As DAO.Database

    Public Sub Main(ByVal args As String())
        Application.EnableVisualStyles()
        ReadSettings(Path.Combine(Application.StartupPath, "pms.settings"))
        OpenDatabases()
        Application.Run(New Form())
    End Sub

    Public Sub ReadSettings(ByVal file As String)
        For Each line As String In IO.File.ReadAllLines(file)
            Dim i As Integer = line.IndexOf("="c)
            If Not line.StartsWith("'") And i > 0 Then Settings(line.Substring(0, i).Trim) = line.Substring(i + 1).Trim
        Next
        DataFolder = Path.Combine(Application.StartupPath, Settings("DataFolder"))
        MainFile = Path.Combine(DataFolder, Settings("MainDatabase"))
        MfgFile = Path.Combine(DataFolder, Settings("ManufacturingDatabase"))
        VatFile = Path.Combine(DataFolder, Settings("VatDatabase"))
        UserLogFile = Path.Combine(DataFolder, Settings("UserLogDatabase"))
    End Sub

    ''' <summary>The Jet/ACE connection string that the parts build for a file.</summary>
    Public Function ConStr(ByVal file As String) As String
        Dim provider As String = If(file.ToLower.EndsWith(".mdb"), "Microsoft.Jet.OLEDB.4.0", "Microsoft.ACE.OLEDB.12.0")
        Return "Provider=" & provider & ";Data Source=" & file & ";Persist Security Info=False"
    End Function

    Public Sub OpenDatabases()
        Directory.CreateDirectory(DataFolder)
        Dim schema As String = Path.Combine(Application.StartupPath, "schema")
        Dim files As String(,) = {{MainFile, "pms.sql"}, {MfgFile, "pmsM.sql"}, {VatFile, "pmsvat.sql"}, {UserLogFile, "pmsur.sql"}}
        For i As Integer = 0 To files.GetUpperBound(0)
            If Not File.Exists(files(i, 0)) Then JetStandIn.Jet.CreateDatabase(files(i, 0), Path.Combine(schema, files(i, 1)))
        Next
        ADOStrcnn = ConStr(MainFile)
        VatConStr = ConStr(VatFile)
        MfgConStr = ConStr(MfgFile)
        G_Con = New ADODB.Connection
        G_Con.Open(ADOStrcnn)
        Db = DAO.DBEngine.OpenHostDatabase(MainFile)
    End Sub
End Module
