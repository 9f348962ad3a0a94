Imports ADODB

Module Module1
Public P_MasterStr As String
Public DispStack As Int32
Public ADOStrcnn As String = String.Empty
Public FILE, WArea, LoginOperator As String
Public DispRecord(100, 20) As Object

Public UseDateInDMY As Boolean = False

Public UseReportDateUniv As Boolean
Public PWD As String = "<database-password>"

Public cdt1 As DateTime
Public cdt2 As DateTime
Public G_con As ADODB.Connection

Public G_con1 As System.Data.OleDb.OleDbConnection

Public JK_FrmCustomeMsgBox1 As JK_FrmCustomeMsgBox

Public h_cdt1 As DateTime

Public optionValue As String = String.Empty

Sub LoadMain()
    
    On Error Resume Next
    WArea = My.Application.Info.DirectoryPath

    FILE = WArea & "\pms1"
    ADOStrcnn = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & FILE & ".accdb;Persist Security Info=False;Jet OLEDB:Database Password=" & PWD
    G_con = New ADODB.Connection
    G_con.ConnectionString = ADOStrcnn

    Err.Clear()
    G_con.Open()
    If Err.Number <> 0 Then
        Dim openErr As Exception = Err.GetException()
        On Error GoTo 0
        Throw openErr
    End If

End Sub
Public Function asDatabaseDetailForCrystalReport() As ArrayList
    Dim al As New ArrayList
    al.Add("")
    al.Add("")
    al.Add("")
    al.Add("")
    Dim s1 As String = G_con1.ConnectionString
    Dim as1() As String = Split(s1, ";")
    For j = 0 To as1.Length - 1
        If as1(j).Trim.ToUpper.Contains("USER ID") Then
            Dim as2() As String = Split(as1(j).Trim, "=")
            al(0) = as2(1)
            Exit For
        End If
    Next
    al(1) = PWD
    For j = 0 To as1.Length - 1
        If as1(j).Trim.ToUpper.Contains("SERVER") Then
            Dim as2() As String = Split(as1(j).Trim, "=")
            al(2) = as2(1)
            Exit For
        End If
    Next
    For j = 0 To as1.Length - 1
        If as1(j).Trim.ToUpper.Contains("DATABASE") Then
            Dim as2() As String = Split(as1(j).Trim, "=")
            al(3) = as2(1)
            Exit For
        End If
    Next
    Return al
End Function
End Module
