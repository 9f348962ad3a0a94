Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Runtime.InteropServices.Marshal


Partial Module PMSModMailSMS

    Public Sub mkm_getmailsetting()
        ' Any failing statement is skipped and the next one runs, so a failed read leaves that
        ' control as it was instead of stopping the fill.
        On Error Resume Next
        Dim db As New ADODB.Connection
        Dim rs As New ADODB.Recordset
        Dim cmd As New ADODB.Command
        Dim mstr As String
        Dim mtransaction As String
        Dim frm As Object

        db.ConnectionString = G_Con.ConnectionString
        db.Open()
        ' frm is typed Object, so every control member below is resolved by late binding at run
        ' time.
        frm = _Frm_MailSMS

        mtransaction = Trim(frm.invoicetypeComboBox.Text)
        mstr = "select * from mailtextsetting where [transaction]=?"
        cmd.ActiveConnection = db
        cmd.CommandText = mstr
        ' An empty combo text has length 0, so the parameter size is raised to at least 1;
        ' "Invoice" gives size 7.
        cmd.Parameters.Append(cmd.CreateParameter("transaction", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(mtransaction)), mtransaction))
        rs.Open(cmd, , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If Not rs.EOF Then
            frm.invoicetypeComboBox.Text = IIf(IsDBNull(rs.Fields("transaction").Value), "", rs.Fields("transaction").Value)
            If IsDBNull(rs.Fields("mailsendoption").Value) Then
                frm.mailoptionComboBox.ListIndex = 0
            Else
                frm.mailoptionComboBox.Text = rs.Fields("mailsendoption").Value
            End If
            frm.recordNameCombo.Text = IIf(IsDBNull(rs.Fields("printrecordname").Value), "", rs.Fields("printrecordname").Value)
            frm.subjectRichTextBox.Text = IIf(IsDBNull(rs.Fields("subject").Value), "", rs.Fields("subject").Value)
            frm.matterRichTextBox.Text = IIf(IsDBNull(rs.Fields("mailtext").Value), "", rs.Fields("mailtext").Value)
            frm.footerRichTextBox.Text = IIf(IsDBNull(rs.Fields("footer").Value), "", rs.Fields("footer").Value)
            frm.footerCheck.Value = IIf(IsDBNull(rs.Fields("sendfooter").Value), "", rs.Fields("sendfooter").Value)
            frm.attachmentCheck.Value = IIf(IsDBNull(rs.Fields("attachment").Value), "", rs.Fields("attachment").Value)
            frm.activeCheck.Value = IIf(IsDBNull(rs.Fields("active").Value), "", rs.Fields("active").Value)
        Else
            ' No template exists for this transaction, so every template control is reset and no
            ' values from the previously shown transaction remain.
            frm.recordNameCombo.ListIndex = -1
            frm.mailoptionComboBox.ListIndex = 0
            frm.subjectRichTextBox.Text = ""
            frm.matterRichTextBox.Text = ""
            frm.footerRichTextBox.Text = ""
            frm.footerCheck.Value = 0
            frm.attachmentCheck.Value = 0
            frm.activeCheck.Value = 0
        End If
        ' The recordset is closed so the same object can be reopened for the account query.
        rs.Close()

        mstr = ""
        mstr = "select * from MailSMS"
        ' Only the first row of MailSMS is read into the form.
        rs.Open(mstr, db, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        If Not rs.EOF Then
            frm.Text28.Text = IIf(IsDBNull(rs.Fields("Email_Id").Value), "", rs.Fields("Email_Id").Value)
            ' The stored password goes through pmsDecrypt before it is shown.
            frm.Text27.Text = IIf(IsDBNull(rs.Fields("Password").Value), "", pmsDecrypt(CStr(rs.Fields("Password").Value)))
            frm.Text26.Text = IIf(IsDBNull(rs.Fields("SMTP_Server").Value), "", rs.Fields("SMTP_Server").Value)
            frm.Text25.Text = IIf(IsDBNull(rs.Fields("POP_Server").Value), "", rs.Fields("POP_Server").Value)
            frm.Text2.Text = IIf(IsDBNull(rs.Fields("SMTPPort").Value), "", rs.Fields("SMTPPort").Value)
            ' "XLS" selects Option6 and "PDF" selects Option5. Any other value clears both.
            If rs.Fields("AttachType").Value = "XLS" Then
                frm.Option6.Checked = True
                frm.Option5.Checked = False
            ElseIf rs.Fields("AttachType").Value = "PDF" Then
                frm.Option6.Checked = False
                frm.Option5.Checked = True
            Else
                frm.Option6.Checked = False
                frm.Option5.Checked = False
            End If
            ' Only a stored value of 1 ticks Check2, and sendfooter sets Check4 the same way.
            If Not IsDBNull(rs.Fields("SSL").Value) AndAlso rs.Fields("SSL").Value = 1 Then
                frm.Check2.CheckState = 1
            Else
                frm.Check2.CheckState = 0
            End If

            frm.defaultsubjectRichTextBox.Text = IIf(IsDBNull(rs.Fields("defaultsubject").Value), "", rs.Fields("defaultsubject").Value)
            frm.defaultmailRichTextBox.Text = IIf(IsDBNull(rs.Fields("defaultmailtext").Value), "", rs.Fields("defaultmailtext").Value)
            frm.defaultfooterRichTextBox.Text = IIf(IsDBNull(rs.Fields("defaultfooter").Value), "", rs.Fields("defaultfooter").Value)
            If Not IsDBNull(rs.Fields("sendfooter").Value) AndAlso rs.Fields("sendfooter").Value = 1 Then
                frm.Check4.CheckState = 1
            Else
                frm.Check4.CheckState = 0
            End If
        Else
            frm.Text25.Text = ""
            frm.Text26.Text = ""
            frm.Text27.Text = ""
            frm.Text28.Text = ""
            frm.Text2.Text = ""
            frm.Check2.Value = 0
            frm.Option6.Value = False
            frm.Option5.Value = False
            frm.defaultfooterRichTextBox.Text = ""
            frm.defaultmailRichTextBox.Text = ""
            frm.defaultsubjectRichTextBox.Text = ""
            frm.Check4.Value = 0
        End If
        db.Close()
        frm = Nothing
    End Sub

End Module
