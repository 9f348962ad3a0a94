Imports Newtonsoft.Json

''' <summary>
''' The library's front door: the host creates it with the licence number, the company database's
''' OleDb connection string and the operator, then opens the GST jobs through it.
''' </summary>
Public Class clsMain
    Public Sub New(ByVal RegistrationNo As String, ByVal connString As String, ByVal LoginOperator As String)
        clsMainM.RegistrationNo = RegistrationNo
        clsMainM.LoginOperator = LoginOperator
        pmsConnectionString = connString
        ' The operator's GST API user (GstApiUser), which the API calls send; an unknown operator has none.
        Try
            fnLodeGstApiUser()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Asks the API for the e-invoice portal token of the GST login saved under the licence
    ''' number; 1 when the reply's Status is 1.
    ''' </summary>
    Public Function fnGetAuthToken() As Integer
        Try
            Dim dic = JsonConvert.DeserializeObject(Of Generic.Dictionary(Of String, String))(APIRespoins(apiUrl & "/api/AuthToken/" & RegistrationNo, "GET"))
            If dic("Status") = "1" Then Return 1
        Catch ex As Exception
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Sends a cancel request (ReqPlCancelIRN as JSON); 1 when the reply names the cancelled IRN.
    ''' </summary>
    Public Function fnDeleteIRN(ByVal RequestBody As String) As Integer
        Try
            Dim req = JsonConvert.DeserializeObject(Of ReqPlCancelIRN)(RequestBody)
            Dim resp = JsonConvert.DeserializeObject(Of RespPlCancelIRN)(APIRespoins(apiUrl & "/api/CancelIRN/" & RegistrationNo, "POST", req))
            If resp.Irn = req.Irn And resp.CancelDate <> "" Then Return 1
        Catch ex As Exception
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' The e-invoice data build (Form B) for the bills in BillNos (an SQL IN-list) of the period,
    ''' on a new frmGSTNew; its outcome is in clsMainM.returnData.
    ''' </summary>
    Public Function fnEInvoiceFormB(ByVal BillNos As String, ByVal FromDate As Date, ByVal ToDate As Date, Optional ByVal invType As String = "Sale") As frmGSTNew
        invno = BillNos
        cdt1 = FromDate
        cdt2 = ToDate
        Dim frm As New frmGSTNew
        frm.Show()
        MRV_EInvoicingSystemFormB(frm, invType)
        ' The built header and item tables go to the window's two grids and, as the Form B sheets
        ' eInvoice and Items, to the workbook wbpath; Sync and Print are then open.
        If gsthsn.Tables.Contains("eInvoice Detail") Then
            frm.dg.DataSource = gsthsn.Tables("eInvoice Detail")
            frm.dg1.DataSource = gsthsn.Tables("eInvoiceItems Detail")
            Dim xl As Object = CreateObject("Excel.Application")
            xl.Workbooks.Add()
            MRV_FormBEInvoiceSystemMultiSheet(frm.dg, "eInvoice", "", xl, False, 1, "", wbpath, gsthsn, False, frm, False, TAX1)
            If returnData = "Ok" Then MRV_FormBEInvoiceSystemMultiSheet(frm.dg1, "Items", "", xl, True, 2, "", wbpath, gsthsn, False, frm, False, TAX1)
            frm.btnSync.Enabled = returnData = "Ok"
            frm.btnCRReport.Enabled = frm.btnSync.Enabled
        End If
        Return frm
    End Function

    ''' <summary>
    ''' Opens the IRN cancel window for a bill.
    ''' </summary>
    Public Function fnShowDeleteIRN(ByVal BillNo As String) As FrmDeleteIRN
        Dim frm As New FrmDeleteIRN
        frm.LabelBillNo.Text = BillNo
        frm.Show()
        Return frm
    End Function
End Class
