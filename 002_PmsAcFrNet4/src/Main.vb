Public Class Main
    Public Sub New()
        jkfrmAdvPaymentVoucher = New frmMoneyDetailJK
        pmsFrmRevChargVhrobjControl = New pmsFrmRevChargeVhrObjJK
        Form7 = New Form7JK
        SK_FrmMulticolSelection = New SK_FrmMulticolSelectionJK
        SK_FrmSelection = New SK_FrmSelectionJK
        Sk_FrmAdjustBill = New Sk_FrmAdjustBillJK
        Sk_FrmRecycleBin = New Sk_FrmRecycleBinJK
        SK_FrmMultiVchType = New SK_FrmMultiVchTypeJK
        PrintDialog = New PrintDialogJK
        Preview = New PreviewJK
        Sk_FrmReport = New Sk_FrmReportJK
        pmsFrmProductServeMaster = New PmsproductserveMaster
        Sk_FrmNmaster = New Sk_FrmNmasterJK
        Sk_Frmcreteria = New Sk_FrmcreteriaJK
    End Sub

    ''' <summary>
    ''' Stores the host's DAO database and ADODB connection in the shared globals and loads the
    ''' company's tables as the entries do; any error is ignored.
    ''' </summary>
    Public Sub main(ByVal jkdb As DAO.Database, ByVal jkcon As ADODB.Connection)
        On Error Resume Next
        Db = jkdb
        G_Con = jkcon
        LoadMain(jkcon, jkdb)
    End Sub

    Public Sub jkShowVoucherEntry(ByVal G_conx As ADODB.Connection, ByVal dbx As DAO.Database, Optional ByVal Operatorname As String = "", Optional ByVal mdiparent As Object = Nothing)
        On Error Resume Next
        Dim i As Object, a As Integer, T4 As Integer, T3 As Integer
        If IsNothing(G_conx) = False Then
            LoadMain(G_conx, dbx)
            ' An empty operator name leaves the login operator as "programmer".
            LoginOperator = "programmer"
            If Operatorname <> "" Then
                LoginOperator = Operatorname
            End If
            JK_GetComputerName()
            Sk_ProdSelectionTbl()
            T3 = 0 : T4 = 0
            Sk_RefreshProdSelRsd(T3, T4)
            pmsCheckGSTActive()
        End If
        If UseMultiWindow = True Then
        Else
            ' This runs only when multi-window mode is off. Any open form with the same name
            ' blocks a second voucher screen, and the method returns after the message.
            i = Application.OpenForms

            For a = 0 To i.count - 1
                If i.item(a).name = Form7.Name Then
                    MsgBox("Already Open The Voucher Entry", vbInformation)
                    Exit Sub
                End If
            Next
        End If
        Form7 = New Form7JK
        If IsNothing(mdiparent) = False Then Form7.MdiParent = mdiparent
        VoucherLoad(Form7, Nothing, Nothing, "")
        Form7.Text2.Text = Format(Date.Now, "dd/MM/yyyy")
        On Error Resume Next

    End Sub
    Public Sub pmsShowProductServeMaster(Optional ByVal G_conx As ADODB.Connection = Nothing, Optional ByVal dbx As DAO.Database = Nothing, Optional ByVal Operatorname As String = "", Optional ByVal mdiparent As Object = Nothing)
        On Error Resume Next
        Dim T3 As Integer, T4 As Integer
        If IsNothing(G_conx) = False Then
            LoadMain(G_conx, dbx)
            LoginOperator = "programmer"
            If Operatorname <> "" Then
                LoginOperator = Operatorname
            End If
            JK_GetComputerName()
            Sk_ProdSelectionTbl()
            T3 = 0 : T4 = 0
            Sk_RefreshProdSelRsd(T3, T4)
            pmsCheckGSTActive()
        End If
        ' There is no open-form check here, so every call shows a new product and service master
        ' window.
        pmsFrmProductServeMaster = New PmsproductserveMaster
        If IsNothing(mdiparent) = False Then pmsFrmProductServeMaster.MdiParent = mdiparent
        pmsFrmProductServeMaster.Show()
    End Sub

    ''' <summary>
    ''' The same start as the entries above, for the windows below.
    ''' </summary>
    Private Sub LoadEntry(ByVal G_conx As ADODB.Connection, ByVal dbx As DAO.Database, ByVal Operatorname As String)
        On Error Resume Next
        Dim T3 As Integer, T4 As Integer
        If IsNothing(G_conx) = False Then
            LoadMain(G_conx, dbx)
            LoginOperator = "programmer"
            If Operatorname <> "" Then
                LoginOperator = Operatorname
            End If
            JK_GetComputerName()
            Sk_ProdSelectionTbl()
            T3 = 0 : T4 = 0
            Sk_RefreshProdSelRsd(T3, T4)
            pmsCheckGSTActive()
        End If
    End Sub

    ''' <summary>The recycle bin: deleted records listed, restored or purged (Sk_ModDeleRec).</summary>
    Public Sub pmsShowRecycleBin(Optional ByVal G_conx As ADODB.Connection = Nothing, Optional ByVal dbx As DAO.Database = Nothing, Optional ByVal Operatorname As String = "", Optional ByVal mdiparent As Object = Nothing)
        On Error Resume Next
        LoadEntry(G_conx, dbx, Operatorname)
        Sk_FrmRecycleBin = New Sk_FrmRecycleBinJK
        If IsNothing(mdiparent) = False Then Sk_FrmRecycleBin.MdiParent = mdiparent
        Sk_FrmRecycleBin.Show()
    End Sub

    ''' <summary>The voucher-type master (SK_ModVchtypeMaster).</summary>
    Public Sub pmsShowMultiVchType(Optional ByVal G_conx As ADODB.Connection = Nothing, Optional ByVal dbx As DAO.Database = Nothing, Optional ByVal Operatorname As String = "", Optional ByVal mdiparent As Object = Nothing)
        On Error Resume Next
        LoadEntry(G_conx, dbx, Operatorname)
        SK_FrmMultiVchType = New SK_FrmMultiVchTypeJK
        If IsNothing(mdiparent) = False Then SK_FrmMultiVchType.MdiParent = mdiparent
        SK_FrmMultiVchType.Show()
    End Sub

    ''' <summary>The mail setting window, filled from mailsms and mailtextsetting.</summary>
    Public Sub pmsShowMailSetting(Optional ByVal G_conx As ADODB.Connection = Nothing, Optional ByVal dbx As DAO.Database = Nothing, Optional ByVal Operatorname As String = "", Optional ByVal mdiparent As Object = Nothing)
        On Error Resume Next
        LoadEntry(G_conx, dbx, Operatorname)
        If IsNothing(mdiparent) = False Then _Frm_MailSMS.MdiParent = mdiparent
        _Frm_MailSMS.Show()
        mkm_getmailsetting()
    End Sub

    ''' <summary>The SMS setting window: the management persons (parameter2 MGTPERSONALFORSMS) and mailsms's SMS fields.</summary>
    Public Sub pmsShowSmsSetting(Optional ByVal G_conx As ADODB.Connection = Nothing, Optional ByVal dbx As DAO.Database = Nothing, Optional ByVal Operatorname As String = "", Optional ByVal mdiparent As Object = Nothing)
        On Error Resume Next
        LoadEntry(G_conx, dbx, Operatorname)
        If IsNothing(mdiparent) = False Then frmMailSmsSet.MdiParent = mdiparent
        rKresigeMgtGrid()
        rkMgtLoadInGrid()
        asReadSMSSetting261113()
        frmMailSmsSet.Show()
    End Sub

End Class
