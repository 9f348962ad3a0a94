Imports System.Data.OleDb

Module common

    Public pmsConnectionString As String
    ''' <summary>
    ''' The database file is expected beside the executable, because the path is built from the
    ''' startup folder.
    ''' </summary>
    Public PmsConMfg As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Application.StartupPath & "\pmsM1.Accdb"

    Public ADOStrcnn As String = ""
    Public G_Con As New ADODB.Connection
    Public ADOStrcnn4 As String = String.Empty
    Public LoginOperator As String
    Public Mytable328 As Microsoft.Office.Interop.Access.Dao.Recordset
    Public File As String = ""
    Public WArea As String = Application.StartupPath
    Public FileMfg As String
    Public scon As New OleDbConnection
    Private Declare Function SetParent Lib "user32" (ByVal hWndChild As Integer, ByVal hWndNewParent As Integer) As Integer
    Private Declare Function putfocus Lib "user32" Alias "SetFocus" (ByVal hwnd As Integer) As Integer
    Public SK_FrmCusparty As JK_FrmCusparty
    Public SK_FrmPopUp As JK_FrmPopUp

    Public UseReportDateUniv As Boolean

    ''' <summary>
    ''' Moves the child window inside the parent, then gives the parent keyboard focus.
    ''' </summary>
    Sub ToChild(ByRef Hwnd_Parent As Integer, ByRef Hwnd_Child As Integer)

        SetParent(Hwnd_Child, Hwnd_Parent)
        putfocus(Hwnd_Parent)

    End Sub

    Sub NotChild(ByRef Hwnd_Child As Integer)
        ' A new parent of 0 makes the window top-level again.
        SetParent(Hwnd_Child, 0)
    End Sub

    Public Sub pmsOpenConnection(ByVal asCon As OleDbConnection)

        ' The connection string may only be assigned while closed, so an already open connection
        ' is left as it is. pmsConnectionString must be set before the first call.
        If (asCon.State <> ConnectionState.Open) Then
            asCon.ConnectionString = pmsConnectionString
            asCon.Open()
        End If

    End Sub

    Public Sub pmsCloseConnection(ByVal asCon As OleDbConnection)

        If (asCon.State = ConnectionState.Open) Then
            asCon.Close()
        End If

    End Sub

    Private Function AS_UnloadPopUp(Optional ByVal style As Integer = 0) As Short 'Función para descargar PopUp
        On Error Resume Next
        If style = 0 Then
            ' Val turns non-numeric text into 0. Under On Error Resume Next, any error returns 0.
            AS_UnloadPopUp = CShort(Val(SK_FrmPopUp.Label2.Text))
            SK_FrmPopUp.Close()
        Else
            AS_UnloadPopUp = CShort(Val(SK_FrmPopUp.Label2.Text))
            SK_FrmPopUp.Close()
        End If
    End Function

    Public Sub JK_SetValueForPopUp(Optional ByRef e As Short = 27)
        ' selecciona el primer valor del grid de PopUp
        On Error Resume Next
        Dim intRowA As Short = 0
        ' If Label3 holds a value outside the Short range, CShort fails and is skipped, so Label2
        ' gets "0".
        intRowA = CShort(Val(SK_FrmPopUp.Label3.Text))
        SK_FrmPopUp.Label2.Text = intRowA.ToString
        ' Hidden, not closed, so Label2 can still be read afterwards.
        SK_FrmPopUp.Hide()
        intRowA = 0
    End Sub
    Public Sub AS_SetValueForPopUp(Optional ByRef e As Short = 27)

        On Error Resume Next
        Dim intRowA As Short = 0
        intRowA = CShort(Val(SK_FrmPopUp.Label3.Text))
        SK_FrmPopUp.Label2.Text = intRowA.ToString
        SK_FrmPopUp.Hide()
        intRowA = 0
    End Sub

    Public Function GetDateTable(ByVal TableName As String, ByVal conStr As String)
        Dim oCon As New OleDbConnection
        Dim adpt As New OleDbDataAdapter
        Dim t As New DataTable
        Dim qu As String = ""

        ' Blank or whitespace-only names return an empty table without opening a connection.
        If TableName.Trim() = "" Then
            Return t
        End If

        qu = "select * from " & TableName


        oCon = New OleDbConnection(conStr)

        Try
            If oCon.State = ConnectionState.Closed Then
                oCon.Open()
            End If

            Dim da As New OleDbDataAdapter(qu, oCon)
            da.Fill(t)
        Finally
            If oCon.State = ConnectionState.Open Then
                oCon.Close()
                OleDbConnection.ReleaseObjectPool()
            End If
            oCon.Dispose()
        End Try

        Return t

    End Function

    Public Enum AS_enmPopUpOption
        SelectOld = 0
        OptionNew = 1
        None = 2
    End Enum

End Module
