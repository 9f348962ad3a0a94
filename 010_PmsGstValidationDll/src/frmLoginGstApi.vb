Imports RestSharp
Imports Newtonsoft.Json

Public Class frmLoginGstApi
    Public dtSetting As DataTable
    Public ApiMode As String = "EINV"
    Private chkEWayTrial As CheckBox
    Private eWayProductionGstin As String = ""
    Private eWayProductionUserName As String = ""
    Private eWayProductionPassword As String = ""
    Private Sub frmLoginGstApi_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Group As Integer = fnGetOperator()

        If Group <> 0 Or Group = 1 Then Me.Close() : Exit Sub

        fnLoadeGridItem()

        If IsEWayMode() Then
            LoadEWaySetting()
            Exit Sub
        End If

        dtSetting = New DataTable()

        Try
            Dim url As String = apiUrl & "/api/GetData/" & RegistrationNo
            Dim json As String = getGstEInvoicePortalAccessCredential(GstApiUser, url)

            If json = "" Then Exit Sub

            dtSetting = JsonConvert.DeserializeObject(Of DataTable)(json)

            If IsNothing(dtSetting) Then MsgBox("Server Not Response. Please Check Internet Connection") : Me.Close() : Exit Sub

            If dtSetting.Rows.Count <> 0 Then
                txtGstin.Text = dtSetting.Rows(0).Item("GSTIN")

                txtUserName.Text = dtSetting.Rows(0).Item("UserName")

                txtPassword.Text = dtSetting.Rows(0).Item("Passwd")

                txtAuthToken.Text = dtSetting.Rows(0).Item("AuthToken").ToString
                txtTokenExp.Text = dtSetting.Rows(0).Item("TokenExpiry").ToString

            End If

            If txtGstin.Text.Equals("") Then
                Dim queryGetGstNo As String = "Select bstno from company"
                txtGstin.Text = pmsFillTable(queryGetGstNo, "").Rows(0)(0).ToString()
            End If
        Catch ex As Exception
            MsgBox("E-Invoice setting could not be loaded. " & ex.Message)
        End Try


    End Sub
    Private Function IsEWayMode() As Boolean
        Return String.Equals(ApiMode, "EWAY", StringComparison.OrdinalIgnoreCase)
    End Function
    Private Sub SetLabelText(existingText As String, newText As String)
        For Each ctrl As Control In Me.Controls
            SetLabelText(ctrl, existingText, newText)
        Next
    End Sub
    Private Sub SetLabelText(control As Control, existingText As String, newText As String)
        If TypeOf control Is Label AndAlso control.Text = existingText Then
            control.Text = newText
        End If
        For Each ctrl As Control In control.Controls
            SetLabelText(ctrl, existingText, newText)
        Next
    End Sub
    Private Function SqlText(value As String) As String
        Return (value & "").Replace("'", "''")
    End Function
    Private Sub LoadEWaySetting()
        Try
            Me.Text = "E-Way Login"
            SetEWayLayout()
            SetLabelText("E-Invoice API  Setting", "E-Way API Setting")
            SetLabelText("User Name", "E-Way User Name")
            SetLabelText("Password", "E-Way Password")
            SetLabelText("Allow User to Access E-Invoice API.", "Allow User to Access E-Way API.")
            SetLabelText("App Key", "ASP Credential")

            txtAppKey.Text = "Shared with E-Invoice"

            dtSetting = pmsFillTable("Select * From EWayApiSetting", "")

            If dtSetting.Rows.Count > 0 Then
                txtGstin.Text = dtSetting.Rows(0).Item("GSTIN").ToString
                txtUserName.Text = dtSetting.Rows(0).Item("UserName").ToString
                txtPassword.Text = dtSetting.Rows(0).Item("Password").ToString
                txtRePassword.Text = txtPassword.Text
                txtAuthToken.Text = dtSetting.Rows(0).Item("AuthToken").ToString
                txtTokenExp.Text = dtSetting.Rows(0).Item("TokenExpiry").ToString
            End If

            If txtGstin.Text.Equals("") Then
                txtGstin.Text = pmsFillTable("Select bstno from company", "").Rows(0)(0).ToString()
            End If
            eWayProductionGstin = txtGstin.Text
            eWayProductionUserName = txtUserName.Text
            eWayProductionPassword = txtPassword.Text

            EnsureEWayTrialCheckBox()
            If IsEWayDeveloperMode() Then
                chkEWayTrial.Visible = True
                chkEWayTrial.Checked = True
                chkEWayTrial.Enabled = False
                chkEWayTrial.Text = "Trial Test (Sandbox - Developer Mode)"
            Else
                chkEWayTrial.Checked = False
                chkEWayTrial.Visible = False
                pmsRunQuery("Update EWayApiSetting Set TrialMode=0")
            End If
        Catch ex As Exception
            MsgBox("E-Way setting could not be loaded. " & ex.Message)
        End Try
    End Sub
    Private Sub EnsureEWayTrialCheckBox()
        If chkEWayTrial Is Nothing Then
            chkEWayTrial = New CheckBox()
            chkEWayTrial.Name = "chkEWayTrial"
            chkEWayTrial.Text = "Trial Test (Sandbox)"
            chkEWayTrial.AutoSize = True
            chkEWayTrial.Visible = False
            chkEWayTrial.Location = New Point(20, 286)
            AddHandler chkEWayTrial.CheckedChanged, AddressOf chkEWayTrial_CheckedChanged
            Me.Controls.Add(chkEWayTrial)
        End If
    End Sub
    Private Function IsEWayDeveloperMode() As Boolean
        Return System.IO.File.Exists(Application.StartupPath & "\errorlogA.txt") OrElse
               System.IO.File.Exists(Application.StartupPath & "\OPERATION\errorlog\errorlogA.txt")
    End Function
    Private Sub chkEWayTrial_CheckedChanged(sender As Object, e As EventArgs)
        If chkEWayTrial.Checked Then
            Dim dtTrial As DataTable = pmsFillTable("Select * From EWayApiTestSetting", "")
            If dtTrial.Rows.Count > 0 Then
                txtGstin.Text = dtTrial.Rows(0).Item("GSTIN").ToString
                txtUserName.Text = dtTrial.Rows(0).Item("UserName").ToString
                txtPassword.Text = dtTrial.Rows(0).Item("Password").ToString
                txtRePassword.Text = txtPassword.Text
                txtAuthToken.Text = dtTrial.Rows(0).Item("AuthToken").ToString
                txtTokenExp.Text = dtTrial.Rows(0).Item("TokenExpiry").ToString
            Else
                txtGstin.Text = "34AACCC1596Q002"
                txtUserName.Text = "TaxProEnvPON"
                txtPassword.Text = "YOUR_SANDBOX_PASSWORD"
                txtRePassword.Text = txtPassword.Text
                txtAuthToken.Text = ""
                txtTokenExp.Text = ""
            End If
        Else
            txtGstin.Text = eWayProductionGstin
            txtUserName.Text = eWayProductionUserName
            txtPassword.Text = eWayProductionPassword
            txtRePassword.Text = txtPassword.Text
            txtAuthToken.Text = ""
            txtTokenExp.Text = ""
        End If
    End Sub
    Private Sub SetEWayLayout()
        Me.ClientSize = New System.Drawing.Size(680, 342)
        txtUserName.Left = 150
        txtPassword.Left = 150
        txtRePassword.Left = 150
        txtGstin.Left = 150
        txtAppKey.Left = 150
        txtAuthToken.Left = 150
        txtSek.Left = 150
        txtTokenExp.Left = 150

        label16.Size = New System.Drawing.Size(128, 16)
        label14.Size = New System.Drawing.Size(128, 16)
        Label2.Size = New System.Drawing.Size(128, 16)
        label13.Size = New System.Drawing.Size(128, 16)
        label12.Size = New System.Drawing.Size(128, 16)
        label11.Size = New System.Drawing.Size(128, 16)
        label10.Size = New System.Drawing.Size(128, 16)
        label9.Size = New System.Drawing.Size(128, 16)

        Label22.Left = 307
        Label1.Left = 307
        Label23.Left = 307
        Label24.Left = 307
        Label3.Left = 365
        DGUser.Left = 365
        btnSaveLoginDetails.Left = 440
        Button2.Left = 550
    End Sub
    Private Function SaveEWaySetting() As Boolean
        If txtPassword.Text <> txtRePassword.Text Then
            MsgBox("E-Way Password and Re-Password is Not Match.")
            txtRePassword.Text = "" : txtRePassword.Select()
            Return False
        End If

        If txtGstin.Text = "" OrElse txtUserName.Text = "" OrElse txtPassword.Text = "" Then
            MsgBox("Please Fill All Required E-Way Values.")
            Return False
        End If

        If (chkEWayTrial IsNot Nothing AndAlso chkEWayTrial.Checked) Then
            pmsRunQuery("Update EWayApiTestSetting Set GSTIN='" & SqlText(txtGstin.Text) & "', UserName='" & SqlText(txtUserName.Text) & "', [Password]='" & SqlText(txtPassword.Text) & "', AuthToken='', TokenExpiry=null, TrialMode=1")
            If pmsFillTable("Select * From EWayApiTestSetting", "").Rows.Count = 0 Then
                pmsRunQuery("Insert Into EWayApiTestSetting (GSTIN,UserName,[Password],AuthToken,TokenExpiry,TrialMode) Values ('" & SqlText(txtGstin.Text) & "','" & SqlText(txtUserName.Text) & "','" & SqlText(txtPassword.Text) & "','',null,1)")
            End If
            pmsRunQuery("Update EWayApiSetting Set TrialMode=1")
            If pmsFillTable("Select * From EWayApiSetting", "").Rows.Count = 0 Then
                pmsRunQuery("Insert Into EWayApiSetting (TrialMode) Values (1)")
            End If
        Else
            pmsRunQuery("Update EWayApiSetting Set GSTIN='" & SqlText(txtGstin.Text) & "', UserName='" & SqlText(txtUserName.Text) & "', [Password]='" & SqlText(txtPassword.Text) & "', AuthToken='', TokenExpiry=null, TrialMode=0")
            If pmsFillTable("Select * From EWayApiSetting", "").Rows.Count = 0 Then
                pmsRunQuery("Insert Into EWayApiSetting (GSTIN,UserName,[Password],AuthToken,TokenExpiry,TrialMode) Values ('" & SqlText(txtGstin.Text) & "','" & SqlText(txtUserName.Text) & "','" & SqlText(txtPassword.Text) & "','',null,0)")
            End If
        End If

        fnSaveGridItem()
        MsgBox("E-Way Setting Saved.")
        Return True
    End Function

    Public Function fnGetOperator()
        Dim Query As String
        Query = "SELECT   Operator.[group] FROM Operator " & _
             "Where  Operator.username ='" & SqlText(LoginOperator) & "'"
        Dim dtOperator As New DataTable
        dtOperator = pmsFillTable(Query, "")
        Return (dtOperator.Rows(0)(0))
    End Function

    Public Function fnLoadeGridItem()
        Dim Query As String
        Query = "SELECT  Operator.Sno, Operator.UserName, Operator.[password], Operator.[group] FROM Operator " & _
                "order by Operator.[group]; "
        Dim Dt As New DataTable
        Dt = pmsFillTable(Query, "")

        DGUser.DataSource = Dt
        DGUser.Columns(1).Width = 28
        DGUser.Columns(2).Width = 120

        DGUser.Columns(3).Visible = False
        DGUser.Columns(4).Visible = False
        Dim selectedOperatorList = JsonConvert.DeserializeObject(Of List(Of Integer))(APIRespoins(apiUrl & "/api/AllowUser/" & RegistrationNo, "GET", Nothing))


        DGUser.Columns(0).ReadOnly = False
        For Each dr As DataGridViewRow In DGUser.Rows

            If selectedOperatorList.Contains(dr.Cells("sno").Value) Then
                dr.Cells(0).Value = True
            End If
            If (dr.Cells("group").Value = 0 Or dr.Cells("group").Value = 1) Then
                dr.Cells(0).Value = True
                dr.Cells(0).ReadOnly = True
            End If
        Next
    End Function

    Public Function fnSaveGridItem()
        Dim operstorCodeList As New List(Of clsApiUser)
        Dim clsApiUser As clsApiUser
        For Each dr As DataGridViewRow In DGUser.Rows
            If dr.Cells(0).Value = True Then
                clsApiUser = New clsApiUser
                clsApiUser.operatorCode = dr.Cells("sno").Value
                clsApiUser.username = dr.Cells("UserName").Value
                clsApiUser.password = dr.Cells("password").Value

                operstorCodeList.Add(clsApiUser)
            End If
        Next
        Return APIRespoins(apiUrl & "/api/AllowUserSave/" & RegistrationNo, "POST", operstorCodeList)
    End Function

    Private Sub btnSaveLoginDetails_Click(sender As Object, e As EventArgs) Handles btnSaveLoginDetails.Click
        If IsEWayMode() Then
            SaveEWaySetting()
            Exit Sub
        End If

        If txtPassword.Text <> txtRePassword.Text Then MsgBox("Password and Re-Password is Not Match.") : txtRePassword.Text = "" : txtRePassword.Select() : Exit Sub

        Dim _login As New clsLogin

        _login.LicNo = RegistrationNo
        _login.GSTIN = txtGstin.Text
        _login.UserName = txtUserName.Text
        _login.Passwd = txtPassword.Text

        If _login.LicNo = "" Then MsgBox("Lic No is Missing.") : Exit Sub
        If _login.GSTIN = "" Or _login.UserName = "" Or _login.Passwd = "" Then MsgBox("Please Fill All Requrid Value.") : Exit Sub

        Dim id As String = APIRespoins(apiUrl & "/api/Values", "POST", _login)

        If id > 0 Then
            fnSaveGridItem()
            Dim _main As New clsMain(RegistrationNo, pmsConnectionString, LoginOperator)

            If _main.fnGetAuthToken = 1 Then
                MsgBox("Save Success.")

            Else
                MessageBox.Show("User Name and Password is Incorrect. Please Check User Name and Password.", "Alart!", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End If
        Else
            MsgBox("Something is Wrong.")
            Exit Sub


        End If

    End Sub
    Private Sub btnAuthToken_Click(sender As Object, e As EventArgs)

    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs)

        MsgBox(APIRespoins(apiUrl & "/api/values/" & RegistrationNo, "POST", {"erererer", "05/05/2022"}))

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub BtnHelp_Click(sender As Object, e As EventArgs) Handles BthHelp.Click
        Try
            Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\PMS E-Invoice API Help.pdf", HelpNavigator.Find, "")
        Catch ex As Exception
            MsgBox("File Not Found.")
        End Try
    End Sub

    Private Sub txtUserName_TextChanged(sender As Object, e As EventArgs) Handles txtUserName.TextChanged

    End Sub

End Class
