''' <summary>
''' Holds the connection, MDI parent and menu that the rest of this class reads through G_Con,
''' JK_Mdiparent and RkMenu.
''' </summary>
Public Class Main
    Public WriteOnly Property G_conJK() As ADODB.Connection
        Set(value As ADODB.Connection)
            G_Con = value
        End Set
    End Property
    Public WriteOnly Property SetMdiForm() As System.Windows.Forms.Form
        Set(value As System.Windows.Forms.Form)
            JK_Mdiparent = value
        End Set
    End Property
    Public Property MenuX() As System.Windows.Forms.Menu
        Get
            Return RkMenu
        End Get
        Set(value As System.Windows.Forms.Menu)
            RkMenu = value
        End Set
    End Property

    Public Sub New()
        JK_FrmTimer = New JK_FrmTimerJK
        JK_FrmLogOutIn = New JK_FrmLogOutInJK
        Sk_Frmcreteria = New Sk_FrmcreteriaJK
        SK_FrmMulticolSelection = New SK_FrmMulticolSelectionJK
        Sk_FrmNmaster = New Sk_FrmNmasterJK
        Sk_FrmOperator = New Sk_FrmOperatorJK
        Sk_FrmOperatorGroup = New Sk_FrmOperatorGroupJK
        Sk_FrmSearch = New Sk_FrmSearchJK
        SK_FrmSelection = New SK_FrmSelectionJK
    End Sub

    Public Sub ShowOperatorEntry(ByVal G_conx As ADODB.Connection, Optional ByVal OperatorName As String = "", Optional ByVal mdiparent As Object = Nothing, Optional ByVal jkfrm11 As Object = Nothing, Optional ByVal jkfrm111 As Object = Nothing, Optional ByVal jkExtra1 As Object = Nothing)
        On Error Resume Next

        ' A fresh form is built on every call, since a modeless form that has been closed is
        ' disposed and cannot be shown again.
        Sk_FrmOperator = Nothing : Sk_FrmOperator = New Sk_FrmOperatorJK : G_Con = G_conx
        LoginOperator = OperatorName

        ' Each recordset is opened only while it is closed, because opening an ADODB recordset
        ' that is already open raises an error.
        If Mytable1000.State = ADODB.ObjectStateEnum.adStateClosed Then Mytable1000.Open("company", G_Con, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockUnspecified)
        If Mytable328.State = ADODB.ObjectStateEnum.adStateClosed Then Mytable328.Open("parameter", G_Con, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockUnspecified)

        ' Each optional form replaces the stored one only when it is supplied; passing Nothing
        ' keeps the previous value.
        If IsNothing(jkfrm11) = False Then Form11 = jkfrm11
        If IsNothing(jkfrm111) = False Then Form111 = jkfrm111
        If IsNothing(jkExtra1) = False Then Extra1 = jkExtra1

        If IsNothing(mdiparent) = False Then JK_Mdiparent = mdiparent : Sk_FrmOperator.MdiParent = mdiparent : Sk_FrmOperator.LayoutMdi(Windows.Forms.MdiLayout.Cascade)

        Sk_FrmOperator.Top = 0 : Sk_FrmOperator.Left = 20
        Sk_FrmOperator.Show()

    End Sub

    Public Sub ShowOperatorGroupEntry(ByVal G_conx As ADODB.Connection, Optional ByVal mdiparent As Object = Nothing)
        On Error Resume Next

        Sk_FrmOperator = Nothing : Sk_FrmOperator = New Sk_FrmOperatorJK
        Sk_FrmOperatorGroup = Nothing : Sk_FrmOperatorGroup = New Sk_FrmOperatorGroupJK
        G_Con = G_conx
        If IsNothing(mdiparent) = False Then JK_Mdiparent = mdiparent : Sk_FrmOperatorGroup.MdiParent = mdiparent : Sk_FrmOperatorGroup.LayoutMdi(Windows.Forms.MdiLayout.Cascade)

        Sk_FrmOperatorGroup.Top = 0 : Sk_FrmOperatorGroup.Left = 20
        Sk_FrmOperatorGroup.Show()

    End Sub

    Public Function LoadMain(ByVal R_Con As ADODB.Connection, Optional ByRef MdiFormx As Object = Nothing, Optional ByVal OperatorName As String = "")
        On Error Resume Next

        ' A blank or whitespace name keeps the earlier LoginOperator and also skips loading the
        ' operator menu below.
        If OperatorName.Trim <> "" Then LoginOperator = OperatorName

        If IsNothing(MdiFormx) = False Then JK_Mdiparent = MdiFormx
        G_Con = R_Con : file = G_Con.Properties(7).Value : ADOStrcnn = G_Con.ConnectionString
        ' These are opened without a state check, so this expects both recordsets to be closed. On
        ' a repeat call the reopen error is skipped and they stay on the connection they were
        ' first opened with.
        Mytable1000.Open("company", G_Con, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockUnspecified)
        Mytable328.Open("parameter", G_Con, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockUnspecified)

        If OperatorName.Trim <> "" Then Sk_ModOperator.SK_LoadOperatorMenu(LoginOperator, JK_Mdiparent, Nothing)


        Exit Function
erexit:
        MsgBox(Err.Description)
    End Function

End Class
