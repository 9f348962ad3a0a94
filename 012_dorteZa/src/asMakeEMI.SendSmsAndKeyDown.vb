Imports System.Data.OleDb

Partial Public Class asMakeEMI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With Send SMS checked, fills the form's EMI ENTRY template (mailsmssetting) with this EMI
    ''' and queues it for the party's mobile through xmlUtility's SMS/mail queue file.
    ''' </summary>
    Private Sub asSendSMS(ByVal cs As OleDbConnection)
        If Not cbSendSMS.Checked Then Exit Sub
        Dim asDt As DataTable = KE_as_TableDataListInDataTable("select * from mailsmssetting where UCASE(smsformname)='EMI ENTRY'", cs)
        If asDt.Rows.Count = 0 Then Exit Sub
        If Val(asDt.Rows(0).Item("smsSentOption") & "") <> 1 Then Exit Sub
        Dim smsText As String = asDt.Rows(0).Item("smsmessagetext") & ""
        If smsText = "" Or txtMobile.Text.Trim = "" Then Exit Sub
        smsText = Replace(smsText, "<EMINO>", TxtEmiSno.Text)
        smsText = Replace(smsText, "<EMISNO>", TxtEmiSno.Text)
        smsText = Replace(smsText, "<EMICDATE>", txtEmiDate.Text)
        smsText = Replace(smsText, "<EMIPARTY>", txtpartyName.Text)
        smsText = Replace(smsText, "<EMIMOB>", txtMobile.Text)
        smsText = Replace(smsText, "<EMISDATE>", Format(DtpEmiDate.Value, "dd/MM/yyyy"))
        smsText = Replace(smsText, "<EMINOS>", TxtEmiNo.Text)
        smsText = Replace(smsText, "<EMIAMTPM>", TxtEmiAmtGen.Text)
        smsText = Replace(smsText, "<EMIPFEE>", txtProcFee.Text)
        smsText = Replace(smsText, "<EMIPDAY>", txtDay.Text)
        smsText = Replace(smsText, "<EMIINV>", txtInvNo.Text)
        smsText = Replace(smsText, "<EMITTOTAMT>", lblEMIAmount.Text)
        smsText = Replace(smsText, "<EMILOANAMT>", TxtLoanAmt.Text)
        Dim asXml As New xmlUtility
        asXml.asCreateSMSMailXMLFile(My.Application.Info.DirectoryPath, "SMS", txtMobile.Text.Trim, smsText, "", "", "", "")
    End Sub

    ''' <summary>
    ''' KeyPreview is on: Escape rejects the entry as the Reject button does, and Enter moves to
    ''' the next control (a button takes Enter as its click).
    ''' </summary>
    Private Sub asMakeEMI_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            BtnReject.PerformClick()
        ElseIf e.KeyCode = Keys.Enter AndAlso Not TypeOf Me.ActiveControl Is Button Then
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            e.SuppressKeyPress = True
        End If
    End Sub
End Class
