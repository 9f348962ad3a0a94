Imports ADODB
Partial Module PMSModMailSMS


#Region "SMS Setting"

    ''' <summary>
    ''' Loads the gateway fields and per-message SMS settings into the screen. Under On Error Resume
    ''' Next, any failing line is skipped and the next one still runs, so a control can keep its old
    ''' value.
    ''' </summary>
    Public Sub asReadSMSSetting261113()
        On Error Resume Next

        Dim cnSmsSetting As New Connection
        cnSmsSetting.ConnectionString = G_Con.ConnectionString
        cnSmsSetting.Open()

        Dim m As Short
        Dim strSql As String
        Dim rSMSSetting As New ADODB.Recordset
        Dim ln As Object = frmMailSmsSet
        Dim mLn() As String : Dim mGrp() As String

        Dim mSMSType As String
        Dim mtypes As String
        Dim mln1() As String
        Dim mstr As String
        Dim mmstr As String

        strSql = "select smsurl,smsfield,iif(smstomgt is null,'',smstomgt) as smsMGT from mailsms "
        ' A static cursor is needed so RecordCount gives the real count; a forward-only cursor
        ' would report -1.
        rSMSSetting.Open(strSql, cnSmsSetting, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        If rSMSSetting.RecordCount > 0 Then
            ln.txtSMSProviderUrl.Text = IIf(IsDBNull(rSMSSetting.Fields("smsurl").Value) = True, "", rSMSSetting.Fields("smsurl").Value)
            ' The field holds two parts split on ":". For example, "A:B" puts A in Text18 and B in
            ' TxtMgt.
            mln1 = Split(rSMSSetting.Fields("smsfield").Value, ":")
            mstr = mln1(0)
            mmstr = mln1(1)
            ln.Text18.Text = mstr
            ln.TxtMgt.Text = mmstr
            ' The query turns null into "" so this comparison also covers a missing value.
            If rSMSSetting.Fields("smsMGT").Value = "" Then
                ln.Check5.CheckState = 0
                ln.Check6.CheckState = 0
                ln.Check7.CheckState = 0
                ln.Check8.CheckState = 0
            Else
                ' There are four comma-separated flags, in order Check5 to Check8. For example,
                ' "YES,NO,YES,NO" gives 1,0,1,0.
                mGrp = Split(rSMSSetting.Fields("smsMGT").Value, ",")
                If mGrp(0) = "YES" Then
                    ln.Check5.CheckState = 1
                Else
                    ln.Check5.CheckState = 0
                End If
                If mGrp(1) = "YES" Then
                    ln.Check6.CheckState = 1
                Else
                    ln.Check6.CheckState = 0
                End If
                If mGrp(2) = "YES" Then
                    ln.Check7.CheckState = 1
                Else
                    ln.Check7.CheckState = 0
                End If
                If mGrp(3) = "YES" Then
                    ln.Check8.CheckState = 1
                Else
                    ln.Check8.CheckState = 0
                End If
            End If
        Else
            ln.txtSMSProviderUrl.Text = ""
            ln.Text18.Text = ""
            ln.TxtMgt.Text = ""

        End If
        ' The recordset must be closed before it is reopened for each grid row.
        rSMSSetting.Close()

        'MSGSetting
        For m = 1 To ln.dgSMSMsgSetting.Rows - 1
            mSMSType = ""
            mtypes = ""
            mSMSType = ln.dgSMSMsgSetting.TextMatrix(m, 3)
            ' Row 0 is the header row, so the loop starts at 1. Quotes are doubled for the SQL
            ' literal. A null seriesname matches a blank column 3.
            strSql = "select * from mailsmssetting " & _
                     "where smstype='" & Replace(CStr(ln.dgSMSMsgSetting.TextMatrix(m, 1)), "'", "''") & "' and " & _
                     "smsformname='" & Replace(CStr(ln.dgSMSMsgSetting.TextMatrix(m, 2)), "'", "''") & "' and " & _
                     "iif(seriesname is null,'',seriesname)='" & Replace(mSMSType, "'", "''") & "'"
            rSMSSetting.Open(strSql, cnSmsSetting, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            If rSMSSetting.RecordCount > 0 Then
                ln.dgSMSMsgSetting.TextMatrix(m, 4) = IIf(IsDBNull(rSMSSetting.Fields("smsoption").Value) = True, "", rSMSSetting.Fields("smsoption").Value)
                ln.dgSMSMsgSetting.TextMatrix(m, 5) = IIf(IsDBNull(rSMSSetting.Fields("smsmessagetext").Value) = True, "", rSMSSetting.Fields("smsmessagetext").Value)
                mtypes = IIf(IsDBNull(rSMSSetting.Fields("smstomgt").Value) = True, "", rSMSSetting.Fields("smstomgt").Value)
                If mtypes = "" Then
                    ln.dgSMSMsgSetting.TextMatrix(m, 6) = "NO"
                    ln.dgSMSMsgSetting.TextMatrix(m, 7) = "NO"
                    ln.dgSMSMsgSetting.TextMatrix(m, 8) = "NO"
                    ln.dgSMSMsgSetting.TextMatrix(m, 9) = "NO"
                    ln.dgSMSMsgSetting.TextMatrix(m, 10) = "NO"
                    ln.dgSMSMsgSetting.TextMatrix(m, 11) = "ALL"
                Else
                    ' Six comma-separated parts map to columns 6 to 11 in order.
                    mLn = Split(mtypes, ",")
                    ln.dgSMSMsgSetting.TextMatrix(m, 6) = mLn(0)
                    ln.dgSMSMsgSetting.TextMatrix(m, 7) = mLn(1)
                    ln.dgSMSMsgSetting.TextMatrix(m, 8) = mLn(2)
                    ln.dgSMSMsgSetting.TextMatrix(m, 9) = mLn(3)
                    ln.dgSMSMsgSetting.TextMatrix(m, 10) = mLn(4)
                    ln.dgSMSMsgSetting.TextMatrix(m, 11) = mLn(5)
                End If
                ' Column 0 shows Image3 when the message is marked sent and Image2 otherwise.
                ' Alignment 4 centers the picture.
                If rSMSSetting.Fields("smsSentOption").Value = 1 Then
                    ln.dgSMSMsgSetting.Row = m
                    ln.dgSMSMsgSetting.col = 0
                    ln.dgSMSMsgSetting.RowSel = ln.dgSMSMsgSetting.Rows - 1
                    ln.dgSMSMsgSetting.ColSel = 0
                    ln.dgSMSMsgSetting.CellPicture = ln.Image3.Picture
                    ln.dgSMSMsgSetting.CellPictureAlignment = 4
                    ln.dgSMSMsgSetting.CellBackColor = ln.dgSMSMsgSetting.BackColorFixed
                Else
                    ln.dgSMSMsgSetting.Row = m
                    ln.dgSMSMsgSetting.col = 0
                    ln.dgSMSMsgSetting.RowSel = ln.dgSMSMsgSetting.Rows - 1
                    ln.dgSMSMsgSetting.ColSel = 0
                    ln.dgSMSMsgSetting.CellPicture = ln.Image2.Picture
                    ln.dgSMSMsgSetting.CellPictureAlignment = 4
                    ln.dgSMSMsgSetting.CellBackColor = ln.dgSMSMsgSetting.BackColorFixed
                End If
                ln.dgSMSMsgSetting.Row = m
                ln.dgSMSMsgSetting.col = 1
                ln.dgSMSMsgSetting.CellBackColor = ln.dgSMSMsgSetting.BackColorFixed
                ln.dgSMSMsgSetting.col = 2
                ln.dgSMSMsgSetting.CellBackColor = ln.dgSMSMsgSetting.BackColorFixed
                ln.dgSMSMsgSetting.col = 3
                ln.dgSMSMsgSetting.CellBackColor = ln.dgSMSMsgSetting.BackColorFixed
            End If
            rSMSSetting.Close()
        Next
        cnSmsSetting.Close()
        ln = Nothing

    End Sub

#End Region

End Module
