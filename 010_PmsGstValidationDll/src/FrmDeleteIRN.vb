Imports System.Data
Imports System.Web.Script.Serialization
Imports RestSharp
Imports Newtonsoft.Json
Public Class FrmDeleteIRN


    ''' <summary>
    ''' LabelBillNo.Text must hold the bill number before the form loads.
    ''' </summary>
    Private Sub FrmDeleteIRN_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strsql As String = ""
        ' Single quotes are doubled so the bill number stays inside the SQL literal.
        strsql = "SELECT  IRN from Einvoice where invno='" & LabelBillNo.Text.Replace("'", "''") & "'"
        Dim pmsDetails As New DataTable
        ' Reads the first row, so the bill needs a matching Einvoice row.
        LabelIrnNo.Text = pmsFillTable(strsql, "").Rows(0).Item(0)
        ' Reason is fixed at "1" and locked; only the remark is editable.
        TextBoxCancelRes.Text = "1"
        TextBoxCancelRes.Enabled = False

        TextBoxCancelRem.Text = "Wrong entry"
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    Private Sub btnDeleteIRN_Click(sender As Object, e As EventArgs) Handles btnDeleteIRN.Click

        Dim t As New ReqPlCancelIRN
        t.Irn = LabelIrnNo.Text
        t.CnlRsn = TextBoxCancelRes.Text
        t.CnlRem = TextBoxCancelRem.Text

        Dim RequestBody As String = JsonConvert.SerializeObject(t)

        Dim pmsGstValidation As New clsMain(RegistrationNo, pmsConnectionString, LoginOperator)
        ' Only a return of 1 counts as success; any other value shows the credentials message.
        If pmsGstValidation.fnDeleteIRN(RequestBody) = 1 Then
            MsgBox("Delete Success.")


        Else
            MessageBox.Show("User Name and Password is Incorrect. Please Check User Name and Password.", "Alart!", MessageBoxButtons.OK, MessageBoxIcon.Error)


        End If

    End Sub
End Class
