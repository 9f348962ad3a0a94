Imports ADODB
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Module JK_RModFunctions
    Public LoginOperator As String = "Entry"
    Public G_Con As ADODB.Connection
    Public J_con As New OleDb.OleDbConnection
    Public JK_FrmPartyModification As JK_FrmPartyModificationJK
End Module
Public Class Main
    Public WriteOnly Property G_conJK() As ADODB.Connection
        Set(value As ADODB.Connection)
            G_Con = value
        End Set
    End Property
    ''' <summary>
    ''' One form per Main instance; every call shows that same form.
    ''' </summary>
    Public Sub New()
        JK_FrmPartyModification = New JK_FrmPartyModificationJK
    End Sub
    Public Sub jkShowPartyModification_G240120(ByVal G_conx As ADODB.Connection, Optional ByVal mdiparent As Object = Nothing, Optional ByVal acctype As Integer = Nothing)
        ' Any failure, including a failed open, shows the message and returns without showing the
        ' screen.
        On Error GoTo JK_er
        G_conJK = G_conx
        If J_con.State = ConnectionState.Closed Then
            J_con.ConnectionString = G_conx.ConnectionString
            J_con.Open()
        End If

        If Not IsNothing(mdiparent) Then
            JK_FrmPartyModification.MdiParent = mdiparent
            JK_FrmPartyModification.LayoutMdi(MdiLayout.Cascade)
        End If
        ' An omitted acctype is 0, so the label then reads 0.
        JK_FrmPartyModification.Label1.text=acctype
        JK_FrmPartyModification.Show()

        Exit Sub
JK_er:
        MsgBox(Err.Description, MsgBoxStyle.Information)
        Exit Sub
    End Sub

    Public Sub jkShowPartyModification(ByVal G_conx As ADODB.Connection, Optional ByVal mdiparent As Object = Nothing, Optional ByVal acctype As Integer = Nothing)
        On Error GoTo JK_er
        G_conJK = G_conx
        ' Opening only when closed lets this be called again on the same Main; ADODB rejects a new
        ' connection string while the connection is open.
        If J_con.State = ConnectionState.Closed Then
            J_con.ConnectionString = G_conx.ConnectionString
            J_con.Open()
        End If

        If Not IsNothing(mdiparent) Then
            JK_FrmPartyModification.MdiParent = mdiparent
            JK_FrmPartyModification.LayoutMdi(MdiLayout.Cascade)
        End If
        JK_FrmPartyModification.Label1.text=acctype
        JK_FrmPartyModification.Show()

        Exit Sub
JK_er:
        MsgBox(Err.Description, MsgBoxStyle.Information)
        Exit Sub
    End Sub
   
End Class
