#Region "Imports"

Imports ADODB

#End Region

Partial Module PMSModMailSMS
    ''' <summary>
    ''' Writes the mail/SMS settings form back to mailsms, mailsmssetting, Parameter2 and
    ''' smsshortcode, then shows a confirmation.
    ''' </summary>
    Sub asSaveSMSSetting261113()
        ' Any failing statement is skipped and the run carries on, so the confirmation message is
        ' shown even if a write fails.
        On Error Resume Next
        Dim lSmsmgttosms, lSmsmgttomail, lSpouseAutoDelete, lDOJ As String
        Dim lCon As New ADODB.Connection
        lCon.ConnectionString = G_Con.ConnectionString
        lCon.Open()
        Dim lSmsformname, lSmsMsg, lSqlStr, lSmsfield, lstrSql, lstrSmsupdate, lstrtelephone As String
        Dim lSmsfield2, lx As Short
        Dim frmSmsMailSetting40OE As Object = frmMailSmsSet
        Dim rsSmsUpdate As New ADODB.Recordset
        Dim rsSMSMailFields As New ADODB.Recordset

        With frmSmsMailSetting40OE
            If .Check5.CheckState = 1 Then
                lSmsmgttosms = "YES"
            Else
                lSmsmgttosms = "NO"
            End If

            If .Check6.CheckState = 1 Then
                lSmsmgttomail = "YES"
            Else
                lSmsmgttomail = "NO"
            End If

            If .Check7.CheckState = 1 Then
                lSpouseAutoDelete = "YES"
            Else
                lSpouseAutoDelete = "NO"
            End If

            If .Check8.CheckState = 1 Then
                lDOJ = "YES"
            Else
                lDOJ = "NO"
            End If
        End With

        ' Packs the four flags in a fixed order: mgt-to-SMS, mgt-to-mail, spouse auto-delete, DOJ.
        ' For example "YES,NO,NO,YES". Readers of smstomgt rely on that order.
        lSmsmgttomail = lSmsmgttosms & "," & lSmsmgttomail & "," & lSpouseAutoDelete & "," & lDOJ


        lSqlStr = "select smsurl,smsfield from mailsms "
        ' Cursor type 3 is a static cursor, so RecordCount gives a real count for the check below.
        rsSmsUpdate.Open(lSqlStr, lCon, 3, -1)
        ' Stored as the two texts joined by a colon, for example "abc:123".
        lSmsfield = frmSmsMailSetting40OE.Text18.Text & ":" & frmSmsMailSetting40OE.TxtMgt.Text

        If rsSmsUpdate.RecordCount > 0 Then
            ' This UPDATE has no WHERE clause, so every row in mailsms gets the same values.
            lSqlStr = "Update mailsms set " & "smsurl='" & Replace(frmSmsMailSetting40OE.txtSMSProviderUrl.Text, "'", "''") & "'," & "smsfield='" & Replace(lSmsfield, "'", "''") & "', smstomgt='" & lSmsmgttomail & "'" ''--HIS.375
            lCon.Execute(lSqlStr)
        Else
            lSqlStr = "insert into mailsms (smsurl,smsfield,smstomgt)values(" & "'" & Replace(frmSmsMailSetting40OE.txtSMSProviderUrl.Text, "'", "''") & "'" & "," & "'" & Replace(lSmsfield, "'", "''") & "'" & "," & "'" & lSmsmgttomail & "'" & ")"
            lCon.Execute(lSqlStr)
        End If
        rsSmsUpdate.Close()

        ' The table is emptied and rebuilt from the grid, so a row removed from the grid is gone
        ' after saving.
        lSqlStr = "delete * from mailsmssetting"
        lCon.Execute(lSqlStr)

        Dim llrow3 As Short
        ' Starts at 1 to skip the grid's header row.
        For llrow3 = 1 To frmSmsMailSetting40OE.dgSMSMsgSetting.Rows - 1

            lSmsformname = ""
            lSmsMsg = ""
            lSmsfield2 = 0


            frmSmsMailSetting40OE.dgSMSMsgSetting.Row = llrow3
            frmSmsMailSetting40OE.dgSMSMsgSetting.col = 0
            frmSmsMailSetting40OE.dgSMSMsgSetting.RowSel = frmSmsMailSetting40OE.dgSMSMsgSetting.Rows - 1
            frmSmsMailSetting40OE.dgSMSMsgSetting.ColSel = 0

            ' Column 0 showing Image2 means send option 0; any other picture means 1.
            If frmSmsMailSetting40OE.dgSMSMsgSetting.CellPicture() = frmSmsMailSetting40OE.Image2.Picture Then
                lSmsfield2 = 0
            Else
                lSmsfield2 = 1
            End If

            lSmsformname = frmSmsMailSetting40OE.dgSMSMsgSetting.TextMatrix(llrow3, 3)
            lSmsMsg = Replace(Trim(frmSmsMailSetting40OE.dgSMSMsgSetting.TextMatrix(llrow3, 6)), "", "NO") & "," & Replace(Trim(frmSmsMailSetting40OE.dgSMSMsgSetting.TextMatrix(llrow3, 7)), "", "NO") & "," & Replace(Trim(frmSmsMailSetting40OE.dgSMSMsgSetting.TextMatrix(llrow3, 8)), "", "NO") & "," & Replace(Trim(frmSmsMailSetting40OE.dgSMSMsgSetting.TextMatrix(llrow3, 9)), "", "NO") & "," & Replace(Trim(frmSmsMailSetting40OE.dgSMSMsgSetting.TextMatrix(llrow3, 10)), "", "NO") & "," & Replace(Trim(frmSmsMailSetting40OE.dgSMSMsgSetting.TextMatrix(llrow3, 11)), "", "ALL")

            ' Grid column 3 goes to seriesname, and the packed columns 6 to 11 go to smstomgt.
            lstrSql = "insert into mailsmssetting (smstype,smsformname,smsoption,smsmessagetext,smsSentOption,seriesname,smstomgt) values (" & "'" & Replace(frmSmsMailSetting40OE.dgSMSMsgSetting.TextMatrix(llrow3, 1), "'", "''") & "','" & Replace(frmSmsMailSetting40OE.dgSMSMsgSetting.TextMatrix(llrow3, 2), "'", "''") & "','" & Replace(frmSmsMailSetting40OE.dgSMSMsgSetting.TextMatrix(llrow3, 4), "'", "''") & "','" & Replace(frmSmsMailSetting40OE.dgSMSMsgSetting.TextMatrix(llrow3, 5), "'", "''") & "'," & lSmsfield2 & ",'" & Replace(lSmsformname, "'", "''") & "','" & Replace(lSmsMsg, "'", "''") & "'" & ")"
            lCon.Execute(lstrSql)
        Next

        'mgt personal no for profile add (sms).

        Dim llNoSelectCatg As Short
        ' Starts at row 0, unlike the message grid loop.
        For llNoSelectCatg = 0 To frmSmsMailSetting40OE.dgSmsMgtPhNoSetting.Rows - 1
            ' Val keeps only the numeric value, so "0987" becomes "987" and non-numeric text
            ' becomes "0".
            lstrtelephone = Val(frmSmsMailSetting40OE.dgSmsMgtPhNoSetting.TextMatrix(llNoSelectCatg, 1))
            If lstrSmsupdate = "" Then
                lstrSmsupdate = Val(frmSmsMailSetting40OE.dgSmsMgtPhNoSetting.TextMatrix(llNoSelectCatg, 1))
            Else
                lstrSmsupdate = lstrSmsupdate & "," & lstrtelephone
            End If

        Next


        ' Delete then insert keeps a single MGTPERSONALFORSMS row. Both statements run on G_Con,
        ' not lCon.
        lstrSql = "delete *  from Parameter2 where FieldName1='MGTPERSONALFORSMS'" ''--HIS.375
        G_Con.Execute(lstrSql)

        lstrSql = ""
        lstrSql = "insert into parameter2(FieldName1,FiledValue2)values(" & "'MGTPERSONALFORSMS','" & lstrSmsupdate & "')" ''--HIS.375
        G_Con.Execute(lstrSql)

        lstrSql = ""
        Dim llSmscodeTag As Short
        For llSmscodeTag = 0 To frmSmsMailSetting40OE.dgSMSTag.Rows - 1

            lstrSql = "select * from smsshortcode where shortcode='"
            ' Lookup uses the trimmed, upper-cased code. A new row at 141 stores the trimmed code
            ' as typed.
            lstrSql = lstrSql & Replace(UCase(LTrim(RTrim(frmSmsMailSetting40OE.dgSMSTag.TextMatrix(llSmscodeTag, 0)))), "'", "''") & "'"


            rsSMSMailFields.Open(lstrSql, lCon, 3, 2, -1)

            lx = rsSMSMailFields.RecordCount
            If lx > 0 Then
                ' An existing description is kept. Grid text is used only when the stored value is
                ' null.
                If IsDBNull(rsSMSMailFields.Fields("description").Value) Then
                    rsSMSMailFields.Fields("description").Value = LTrim(RTrim(frmSmsMailSetting40OE.dgSMSTag.TextMatrix(llSmscodeTag, 1)))
                End If
                rsSMSMailFields.Fields("type").Value = Val(frmSmsMailSetting40OE.dgSMSTag.TextMatrix(llSmscodeTag, 2))
                ' A blank invoice type is stored as NULL, not as an empty string.
                If LTrim(RTrim(frmSmsMailSetting40OE.dgSMSTag.TextMatrix(llSmscodeTag, 3))) = "" Then
                    rsSMSMailFields.Fields("InvoiceType").Value = System.DBNull.Value
                Else
                    rsSMSMailFields.Fields("InvoiceType").Value = LTrim(RTrim(frmSmsMailSetting40OE.dgSMSTag.TextMatrix(llSmscodeTag, 3)))
                End If
                rsSMSMailFields.UpdateBatch(1)
            Else
                rsSMSMailFields.AddNew()
                rsSMSMailFields.Fields("shortcode").Value = LTrim(RTrim(frmSmsMailSetting40OE.dgSMSTag.TextMatrix(llSmscodeTag, 0)))
                If IsDBNull(rsSMSMailFields.Fields("description").Value) Then
                    rsSMSMailFields.Fields("description").Value = LTrim(RTrim(frmSmsMailSetting40OE.dgSMSTag.TextMatrix(llSmscodeTag, 1)))
                End If
                rsSMSMailFields.Fields("type").Value = Val(frmSmsMailSetting40OE.dgSMSTag.TextMatrix(llSmscodeTag, 2))
                If LTrim(RTrim(frmSmsMailSetting40OE.dgSMSTag.TextMatrix(llSmscodeTag, 3))) = "" Then
                    rsSMSMailFields.Fields("InvoiceType").Value = System.DBNull.Value
                Else
                    rsSMSMailFields.Fields("InvoiceType").Value = LTrim(RTrim(frmSmsMailSetting40OE.dgSMSTag.TextMatrix(llSmscodeTag, 3)))
                End If
                rsSMSMailFields.Update()
            End If

            rsSMSMailFields.Close()
        Next
        lCon.Close()
        frmSmsMailSetting40OE = Nothing
        MsgBox("SMS/Mail Setting has been updated successfully!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "PMS MAIL/SMS")
    End Sub
End Module
