Partial Public Class asMakeEMI
    Inherits System.Windows.Forms.Form

    Private Sub rKEmiRecordRead()
        ' A failing line is skipped and the next one runs. A DBNull in one of the EMI text columns
        ' read below shows as empty text.
        On Error Resume Next

        Dim asq As String = ""
        Dim rsCount As Long = 0
        Dim rsCountDetail As Long = 0
        Dim asDt As New DataTable
        Dim asCon As New OleDb.OleDbConnection
        asCon.ConnectionString = lblConStr.Text
        If asCon.State = ConnectionState.Closed Then asCon.Open()
        Dim EmiPaid As Double = 0
        Dim EmiNo As Long = 0
        ' Val reads only the leading number, so non-numeric text yields 0.
        EmiNo = Val(TxtEmiSno.Text)
        asq = "Select MONTHNO as [Month],EMIMONTH as [EMI Month],EMIAMOUNT as [EMI],INTERESTAMOUNT as [Interest], PRINCIPALEMIAMOUNT as [Princial Repayment],OSTPRINCIPAL as [OST Principal], jrlno,paid  from EMIDETAIL where EMINO=" & EmiNo & " Order By Monthno"

        asDt = KE_as_TableDataListInDataTable(asq, asCon)
        rsCountDetail = asDt.Rows.Count
        ' The grid must be unbound before Rows.Clear, which is not allowed on a data-bound grid.
        Dg.DataSource = Nothing
        Dg.Rows.Clear()
        If rsCountDetail > 0 Then

            Dim inc As Integer
            For inc = 0 To asDt.Rows.Count - 1
                Dg.Rows.Add()
                Dim NewRow As Integer = Dg.RowCount - 1


                Dg.Item(0, NewRow).Value = asDt.Rows(inc).Item(0)
                Dg.Item(1, NewRow).Value = Format(asDt.Rows(inc).Item(1), "MMM yyyy")
                Dg.Item(2, NewRow).Value = asDt.Rows(inc).Item(2)
                Dg.Item(3, NewRow).Value = asDt.Rows(inc).Item(3)
                Dg.Item(4, NewRow).Value = asDt.Rows(inc).Item(4)
                Dg.Item(5, NewRow).Value = asDt.Rows(inc).Item(5)
                Dg.Item(6, NewRow).Value = asDt.Rows(inc).Item("jrlno")

                ' Only whether any instalment is paid matters here. The first positive paid value
                ' is kept, and later Modify is disabled when it is above 0.
                If EmiPaid = 0 Then
                    If (asDt.Rows(inc).Item("paid") > 0) Then
                        EmiPaid = asDt.Rows(inc).Item("paid")
                    End If
                End If
                ' Lets the form repaint while long schedules fill.
                Application.DoEvents()
            Next inc
        End If

        rsCount = Dg.RowCount
        lblNOItem.Text = Val(rsCount.ToString)

        asDt.Dispose()
        asDt = New DataTable
        asq = "select EMI.*, PARTYPROC.PNAME AS PROCNAME, PARTYINT.PNAME AS INTPARTYNAME,PARTYEMI.PNAME AS PARTYEMINAME  " &
            "from ((EMI LEFT JOIN PARTY AS PARTYPROC ON EMI.PROCFREEAC=PARTYPROC.PCODE)  LEFT JOIN PARTY AS PARTYINT ON EMI.INTERESTAC=PARTYINT.PCODE)  " &
            " LEFT JOIN PARTY AS PARTYEMI ON EMI.EMIACCOUNT=PARTYEMI.PCODE  where EMINO=" & EmiNo & ""
        asDt = KE_as_TableDataListInDataTable(asq, asCon)
        rsCount = asDt.Rows.Count

        If rsCount > 0 Then

            txtInvNo.Text = asDt.Rows(0)("INVNO") & ""
            txtPartyNo.Text = asDt.Rows(0)("PCODE") & ""
            txtpartyName.Text = asDt.Rows(0)("PARTYNAME") & ""
            txtMobile.Text = asDt.Rows(0)("MOBILENO") & ""
            TxtLoanAmt.Text = asDt.Rows(0)("LOANAMOUNT") & ""
            txtEmiDate.Text = asDt.Rows(0)("CREATEDATE") & ""
            DtpEmiDate.Text = asDt.Rows(0)("EMISTARTDATE") & ""
            txtInterest.Text = asDt.Rows(0)("RATEOFINTEREST") & ""
            TxtEmiNo.Text = asDt.Rows(0)("NOIFEMI") & ""
            TxtEmiAmtGen.Text = asDt.Rows(0)("EMIAMOUNTMONTHLY") & ""
            txtremarks.Text = asDt.Rows(0)("REMARKS") & ""
            cmbCalculationOn.SelectedIndex = cmbCalculationOn.FindStringExact(asDt.Rows(0)("CALCULATIONON"))
            ' Two fixed decimals, so 1500 shows as "1500.00".
            txtProcFee.Text = Format(asDt.Rows(0)("PROCESSINGFEE"), "########0.00")
            txtDay.Text = asDt.Rows(0)("EMIDUEDATEDAY") & ""

            If Not IsDBNull(asDt.Rows(0)("PROCFEEMNO")) Then
                txtProcFeeMNO.Text = asDt.Rows(0)("PROCFEEMNO")
            Else
                txtProcFeeMNO.Text = ""
            End If

            If Not IsDBNull(asDt.Rows(0)("PROCFEEJRL")) Then
                txtProcFeeJRL.Text = asDt.Rows(0)("PROCFEEJRL")
            Else
                txtProcFeeJRL.Text = ""
            End If
            ' An account code of 0 or less means no account, and the combo is cleared.
            If asDt.Rows(0)("PROCFREEAC") > 0 Then
                cmbProcFeeAc.SelectedIndex = cmbProcFeeAc.FindStringExact(asDt.Rows(0)("PROCNAME"))
            Else
                cmbProcFeeAc.SelectedIndex = -1
            End If
            If asDt.Rows(0)("INTERESTAC") > 0 Then
                cmbInterestAc.SelectedIndex = cmbInterestAc.FindStringExact(asDt.Rows(0)("INTPARTYNAME"))
            Else
                cmbInterestAc.SelectedIndex = -1
            End If

            lblEMIAmount.Text = Format(asDt.Rows(0)("TOTALEMIAMOUNT"), "#######0.00")
            lblInterest.Text = Format(asDt.Rows(0)("INTERESTAMOUNT"), "#######0.00")

            ' Only ISJOURNAL = 1 shows the EMI account picker.
            If asDt.Rows(0)("ISJOURNAL") = 1 Then
                CheckBox1.Checked = True
                Label27.Visible = True
                cmbAc.Visible = True
                cmbAc.SelectedIndex = cmbAc.FindStringExact(asDt.Rows(0)("PARTYEMINAME"))
            Else
                CheckBox1.Checked = False
                Label27.Visible = False
                cmbAc.Visible = False
                cmbAc.SelectedIndex = -1
            End If

            BtnAccept.Text = "&Modify"
            ' A loan with any paid instalment can no longer be modified.
            If EmiPaid > 0 Then
                BtnAccept.Enabled = False
            Else
                BtnAccept.Enabled = True
            End If

            ' Delete is offered only when the form was opened with calling type 0.
            If Val(lblCallingType.Text) = 0 Then
                BtnDelete.Enabled = True
            Else
                BtnDelete.Enabled = False
            End If
        Else
            ' With any other calling type the party fields are left as set by the caller.
            If Val(lblCallingType.Text) = 0 Then
                txtpartyName.Text = ""
                txtPartyNo.Text = ""
                txtInvNo.Text = ""
                TxtLoanAmt.Text = ""
                txtMobile.Text = ""
                txtremarks.Text = ""
            End If




            txtEmiDate.Text = Format(Now.Date, "dd/MM/yyyy")
            DtpEmiDate.Text = Format(Now.Date, "dd/MM/yyyy")
            txtInterest.Text = ""
            TxtEmiNo.Text = ""
            TxtEmiAmtGen.Text = ""
            txtremarks.Text = ""
            cmbCalculationOn.SelectedIndex = 0
            txtProcFee.Text = ""
            txtDay.Text = ""
            txtProcFeeMNO.Text = ""
            txtProcFeeJRL.Text = ""
            cmbProcFeeAc.SelectedIndex = -1
            cmbInterestAc.SelectedIndex = -1
            lblEMIAmount.Text = ""
            lblInterest.Text = ""
            CheckBox1.Checked = False
            Label27.Visible = False
            cmbAc.Visible = False
            cmbAc.SelectedIndex = 0
            BtnAccept.Text = "&Accept"
            BtnDelete.Enabled = False
        End If
        asDt.Dispose()

        Dim objComputer As New Microsoft.VisualBasic.Devices.Computer
        ' Removes every number reservation this computer holds in xxx except the one for the EMI
        ' now shown ("EMI" plus its number). Numbers reserved by asNewNumber or asNewNumberEMI but
        ' never saved are released each time a record is read.
        asq = "delete from xxx where sno<>'EMI" & TxtEmiSno.Text.Trim.Replace("'", "''") & "' AND UCASE(CL)='" & objComputer.Name.ToUpper & "'"
        Call KE_ExecuteNonQuery(asq, asCon)
        If asCon.State = ConnectionState.Open Then asCon.Close()

    End Sub
    Private Sub rkEmiRecordDelete()
        On Error Resume Next
        Dim asq As String = ""
        Dim asMes As String = ""
        asMes = "Are you sure to DELETE current EMI?"
        If MessageBox.Show(asMes, "Delete EMI", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then Exit Sub
        Dim rsCount As Long = 0
        Dim rsCountDetail As Long = 0
        Dim asDt As New DataTable
        Dim asCon As New OleDb.OleDbConnection
        asCon.ConnectionString = lblConStr.Text
        If asCon.State = ConnectionState.Closed Then asCon.Open()

        Dim EmiNo As Long = 0
        EmiNo = Val(TxtEmiSno.Text)
        Dim EmiPaid As Double = 0
        ' SUM returns NULL when the EMI has no detail rows. EmiPaid then stays 0 and the delete
        ' goes ahead.
        asq = "SELECT SUM(PAID) AS TOTPAID FROM EMIDETAIL WHERE EMINO=" & EmiNo.ToString & ""
        Dim asDt1 As DataTable
        asDt1 = New DataTable
        asDt1 = KE_as_TableDataListInDataTable(asq, asCon)
        If asDt1.Rows.Count > 0 Then
            If Not IsDBNull(asDt1.Rows(0).Item("TOTPAID")) Then
                EmiPaid = asDt1.Rows(0).Item("TOTPAID")
            End If
        End If
        If EmiPaid > 0 Then
            MsgBox("Sorry! Can not DELETE current EMI as some of Installments was/were paid.")
            asCon.Close()
            Exit Sub
        End If

        ' These deletes look up PROCFEEMNO, PROCFEEJRL and JRLNO through subqueries on EMI and
        ' EMIDETAIL. They must run before the EMIDETAIL and EMI rows are removed below, or the
        ' subqueries would find nothing and the entries would stay.
        asq = "DELETE FROM [MONEY] WHERE MNO=(SELECT PROCFEEMNO FROM EMI WHERE EMINO=" & EmiNo.ToString & ")"
        Call KE_ExecuteNonQuery(asq, asCon)
        asq = "DELETE FROM [MONEYDETAIL] WHERE MNO=(SELECT PROCFEEMNO FROM EMI WHERE EMINO=" & EmiNo.ToString & ")"
        Call KE_ExecuteNonQuery(asq, asCon)

        asq = "DELETE FROM [JOURNAL] WHERE MNO=(SELECT PROCFEEJRL FROM EMI WHERE EMINO=" & EmiNo.ToString & ")"
        Call KE_ExecuteNonQuery(asq, asCon)
        asq = "DELETE FROM [JOURNALDETAIL] WHERE MNO=(SELECT PROCFEEJRL FROM EMI WHERE EMINO=" & EmiNo.ToString & ")"
        Call KE_ExecuteNonQuery(asq, asCon)

        asq = "DELETE FROM [JOURNAL] WHERE MNO IN (SELECT JRLNO FROM EMIDETAIL WHERE EMINO=" & EmiNo.ToString & ")"
        Call KE_ExecuteNonQuery(asq, asCon)
        asq = "DELETE FROM [JOURNALDETAIL] WHERE MNO IN (SELECT JRLNO FROM EMIDETAIL WHERE EMINO=" & EmiNo.ToString & ")"
        Call KE_ExecuteNonQuery(asq, asCon)

        asq = "Delete * from EMIDETAIL where EMINO=" & EmiNo & ""
        Call KE_ExecuteNonQuery(asq, asCon)
        asq = ""
        asq = "Delete * from EMI where EMINO=" & EmiNo & ""
        Call KE_ExecuteNonQuery(asq, asCon)
        If asCon.State = ConnectionState.Open Then asCon.Close()
        MsgBox("EMI " & EmiNo.ToString & " has been deleted successfully.")
        ' Clearing the box and then putting the number back raises TextChanged twice. The second
        ' read finds no EMI row, so the form resets to a blank new entry. Assigning the same text
        ' alone would not raise the event.
        TxtEmiSno.Text = ""
        TxtEmiSno.Text = EmiNo.ToString
        TxtLoanAmt.Focus()
    End Sub

    Private Sub TxtEmiSno_TextChanged(sender As Object, e As System.EventArgs) Handles TxtEmiSno.TextChanged
        On Error Resume Next
        Call rKEmiRecordRead()

    End Sub

    Private Sub BtnDelete_Click(sender As Object, e As System.EventArgs) Handles BtnDelete.Click
        On Error Resume Next
        Call rkEmiRecordDelete()
    End Sub

    ''' <summary>
    ''' Returns True when the box holds only what its empty mask renders, meaning nothing was typed.
    ''' The mask is swapped to read that empty rendering, then the text is put back. P_Type 1 checks
    ''' a time mask and any other value checks a date mask. The mask is left set to the pattern
    ''' used.
    ''' </summary>
    Private Function IsNullMskDate(ByVal P_Msk As MaskedTextBox, Optional ByVal P_Type As Long = 0) As Boolean
        On Error Resume Next
        Dim asCDate As String
        Dim asTMask As String
        If P_Type = 1 Then  'Date Time
            asCDate = P_Msk.Text
            P_Msk.Mask = ""
            P_Msk.Text = ""
            P_Msk.Mask = "##:## >??" ' hh:mm tt
            asTMask = P_Msk.Text
            P_Msk.Text = asCDate
            If asCDate = asTMask Then
                IsNullMskDate = True
            End If
        Else
            asCDate = P_Msk.Text
            P_Msk.Mask = ""
            P_Msk.Text = ""
            P_Msk.Mask = "##/##/####"
            asTMask = P_Msk.Text
            P_Msk.Text = asCDate
            If asCDate = asTMask Then
                IsNullMskDate = True
            End If
        End If
    End Function
    Private Sub CheckBox1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox1.CheckedChanged
        On Error Resume Next
        If sender.checked = True Then
            Label27.Visible = True
            cmbAc.Visible = True
        Else
            Label27.Visible = False
            cmbAc.Visible = False
        End If

    End Sub

    Private Sub txtInterest_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtInterest.TextChanged

    End Sub

    Private Function asNewNumber(ByVal TabelName As String, ByVal NoField As String, ByVal TextToCheck As String, asCon As OleDb.OleDbConnection) As String
        Dim asq As String = ""
        Dim asCd As String = ""
        asCd = SystemInformation.ComputerName
        Dim asDate As Date = Nothing
        asDate = Today.Date
        Dim asTime As Date = Nothing
        asTime = CDate(Format(Now, "H:m:s"))
        Dim TextToStore As String = TextToCheck
        Dim New_Sno As String = ""
        Dim asMax As String = ""
        Dim TNo As String = ""
        Dim New_No As String = ""
        asq = ""
        ' Val makes the max numeric even on a text column, so "9" ranks below "10". An empty table
        ' gives NULL, so numbering starts at 1.
        asq = "Select max(val(" & NoField & ")) from " & TabelName
        Dim mdr As OleDb.OleDbDataReader
        Dim mcmd As New OleDb.OleDbCommand
        mcmd = New OleDb.OleDbCommand(asq, asCon)
        mdr = mcmd.ExecuteReader
        If mdr.HasRows = True Then
            mdr.Read()
            If IsDBNull(mdr.Item(0)) Then
                asMax = 1
            Else
                asMax = Val(mdr.Item(0)) + 1
            End If
        Else
            asMax = 1
        End If
        mdr.Close()
        New_No = asMax
        Dim asTdt As New DataTable
        ' Skips numbers already reserved in xxx under the same prefix, including by other
        ' computers. For example, if the max is 41 and "INV42" is reserved, the result is 43.
        Do
            asq = "Select [No] from xxx" & " where [sno]='" & TextToCheck & New_No & "'"
            asTdt = KE_as_TableDataListInDataTable(asq, asCon)
            If asTdt.Rows.Count > 0 Then
                New_No = (Val(New_No) + 1).ToString
                asTdt.Dispose()
            Else
                Exit Do
            End If

        Loop
        New_No = New_No
        New_Sno = TextToStore + New_No.ToString
        TNo = ""
        TNo = New_No.ToString
        asTdt.Dispose()
        asq = ""
        'insert cl to xxx table
        asq = "Insert into xxx ([Sno],[Name],[No],[CL],[Date],[Time])values('" & New_Sno & "','" & TextToCheck & "','" & TNo & "','" & asCd & "','" & Format(asDate, "MM/dd/yyyy") & "','" & asTime & "')"
        Call KE_ExecuteNonQuery(asq, asCon)
        ' Returns the number only, without the prefix.
        asNewNumber = New_No.ToString.Trim
    End Function

    Private Function asNewNumberEMI(asCon As OleDb.OleDbConnection) As String
        Dim asq As String = ""
        Dim asCd As String = ""
        asCd = SystemInformation.ComputerName
        Dim asDate As Date = Nothing
        asDate = Today.Date
        Dim asTime As Date = Nothing
        asTime = CDate(Format(Now, "H:m:s"))
        Dim TextToStore As String = "EMI"
        Dim New_Sno As String = ""
        Dim asMax As String = ""
        Dim TNo As String = ""
        Dim New_No As String = ""
        asq = ""
        asq = "Select max(EMINO) from EMI"
        Dim mdr As OleDb.OleDbDataReader
        Dim mcmd As New OleDb.OleDbCommand
        mcmd = New OleDb.OleDbCommand(asq, asCon)
        mdr = mcmd.ExecuteReader
        If mdr.HasRows = True Then
            mdr.Read()
            If IsDBNull(mdr.Item(0)) Then
                asMax = 1
            Else
                asMax = Val(mdr.Item(0)) + 1
            End If
        Else
            asMax = 1
        End If
        mdr.Close()
        New_No = asMax
        Dim asTdt As New DataTable
        Do
            ' The "EMI"+number form here is the sno that rKEmiRecordRead keeps when it clears this
            ' computer's reservations.
            asq = "Select [No] from xxx" & " where [sno]='" & TextToStore & New_No & "'"
            asTdt = KE_as_TableDataListInDataTable(asq, asCon)
            If asTdt.Rows.Count > 0 Then
                New_No = (Val(New_No) + 1).ToString
                asTdt.Dispose()
            Else
                Exit Do
            End If

        Loop
        New_No = New_No
        New_Sno = TextToStore + New_No.ToString
        TNo = ""
        TNo = New_No.ToString
        asTdt.Dispose()
        asq = ""
        'insert cl to xxx table
        asq = "Insert into xxx ([Sno],[Name],[No],[CL],[Date],[Time])values('" & New_Sno & "','EMI','" & TNo & "','" & asCd & "','" & Format(asDate, "MM/dd/yyyy") & "','" & asTime & "')"
        Call KE_ExecuteNonQuery(asq, asCon)
        asNewNumberEMI = New_No.ToString.Trim
    End Function

    Private Sub asLoadAutoComplete(asCon As OleDb.OleDbConnection)
        Dim asq As String = ""
        Dim asDt As DataTable
        Dim asMacStringCol As AutoCompleteStringCollection
        'party autocomplete
        asq = "select pname+'     Mobile: '+iif(phone1 is null,'',phone1)+ '     Code: '+ ltrim(rtrim(str(pcode))) AS PARTYNAME from party where accounttype=1 order by pname"
        asDt = New DataTable
        asDt = KE_as_TableDataListInDataTable(asq, asCon)
        Dim objAutoComplete As New AutoCompleteStringCollection()
        For Each row As DataRow In asDt.Rows
            objAutoComplete.Add(row.Item(0))
        Next
        txtpartyName.AutoCompleteCustomSource = objAutoComplete

        '----------For Invoice --------------------
        txtInvoiceType.Text = "SALE"
        ' Newest sales come first by CSNO.
        asq = "SELECT INVNO FROM SALE ORDER BY CSNO DESC"
        asDt = New DataTable
        asDt = KE_as_TableDataListInDataTable(asq, asCon)

        asMacStringCol = New AutoCompleteStringCollection()
        For Each row As DataRow In asDt.Rows
            asMacStringCol.Add(row.Item(0))
        Next
        txtInvNo.AutoCompleteCustomSource = asMacStringCol

    End Sub

    Private Sub txtpartyName_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtpartyName.Validating
        ' With calling type "1" the party fields are kept as they stand.
        If lblCallingType.Text = "1" Then Exit Sub
        If Not txtpartyName.Text = "" Then
            ' Only an entry picked from the autocomplete list contains "MOBILE:". A plainly typed
            ' name is left as typed and the party code is not changed.
            If InStr(txtpartyName.Text.ToUpper, "MOBILE:") > 0 Then
                Dim BuySplit() As String
                BuySplit = Split(txtpartyName.Text.ToUpper, "CODE: ")
                txtPartyNo.Text = Val(BuySplit(1))
                Dim asq As String = ""
                Dim asCon As New OleDb.OleDbConnection
                asCon.ConnectionString = lblConStr.Text
                asCon.Close()
                asq = "select PNAME,phone1 from party where pcode=" & Val(txtPartyNo.Text)
                Dim asDt As New DataTable
                asDt = KE_as_TableDataListInDataTable(asq, asCon)
                If asDt.Rows.Count > 0 Then
                    If Not IsDBNull(asDt.Rows(0).Item("phone1")) Then
                        txtMobile.Text = asDt.Rows(0).Item("phone1")
                    End If
                    txtpartyName.Text = asDt.Rows(0).Item("PNAME")

                End If
                asCon.Close()
            End If
        End If
    End Sub

    Private Sub txtInvNo_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtInvNo.TextChanged

    End Sub

    Private Sub txtInvNo_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtInvNo.Validating
        If Not txtInvNo.Text.Trim = "" Then
            Dim asCon As New OleDb.OleDbConnection()
            asCon.ConnectionString = lblConStr.Text
            asCon.Open()
            Dim asq As String = ""
            ' The sale's own phone1 (Mob) overrides the party's phone when it is present and not
            ' empty.
            asq = "select a.phone1 as Mob,p.pname,a.pcode, p.phone1 from sale as a inner join party as p on a.pcode=p.pcode where a.invno='" & txtInvNo.Text.Replace("'", "''") & "'"
            Dim asDt As New DataTable
            asDt = KE_as_TableDataListInDataTable(asq, asCon)
            If asDt.Rows.Count > 0 Then
                txtpartyName.Text = asDt.Rows(0).Item("pname")
                txtPartyNo.Text = asDt.Rows(0).Item("pcode")
                If Not IsDBNull(asDt.Rows(0).Item("phone1")) Then
                    txtMobile.Text = asDt.Rows(0).Item("phone1")
                End If
                If Not IsDBNull(asDt.Rows(0).Item("mob")) Then
                    If asDt.Rows(0).Item("mob") <> "" Then
                        txtMobile.Text = asDt.Rows(0).Item("mob")
                    End If
                End If
            End If
            asCon.Close()
        End If
    End Sub

    Private Sub txtpartyName_TextChanged(sender As Object, e As System.EventArgs) Handles txtpartyName.TextChanged
        On Error Resume Next
        ' Emptying the name also drops the party code, so a stale code is not kept.
        If txtpartyName.Text.Trim = "" Then txtPartyNo.Text = ""
    End Sub
    Private Sub asCheckSMSAbility(asCon As OleDb.OleDbConnection)
        Dim asq As String = ""
        Dim asDt As DataTable
        ' The query admits any FIELDVALUE1 above 0, but only the value 1 counts as on. Other
        ' positive values show OFF.
        asq = "select * from parameter2 where UCASE(fieldname1)='USESMS' AND FIELDVALUE1>0"
        asDt = New DataTable
        asDt = KE_as_TableDataListInDataTable(asq, asCon)
        cbSendSMS.Visible = False
        If asDt.Rows.Count > 0 Then
            If asDt.Rows(0).Item("FIELDVALUE1") = 1 Then
                tssSMSOff.Text = "SMS: ON"
            Else
                tssSMSOff.Text = "SMS: OFF"
                tssSMSOff.ToolTipText = "SMS IS NOT ENABLED. PLEASE ENABLE SMS FACILITY."
                Exit Sub
            End If
        Else
            tssSMSOff.Text = "SMS: OFF"
            tssSMSOff.ToolTipText = "SMS IS NOT ENABLED. PLEASE ENABLE SMS FACILITY."
            Exit Sub
        End If


        asq = "select * from mailsmssetting where UCASE(smsformname)='EMI ENTRY'"
        asDt = New DataTable
        asDt.Clear()
        asDt = KE_as_TableDataListInDataTable(asq, asCon)
        ' Reset to OFF, so ON shows only when this form's own setting has smsSentOption 1. Only
        ' then is the send box visible.
        tssSMSOff.Text = "SMS: OFF"
        If asDt.Rows.Count > 0 Then
            If asDt.Rows(0).Item("smsSentOption") = 1 Then
                cbSendSMS.Visible = True
                cbSendSMS.Checked = True
                tssSMSOff.Text = "SMS: ON"
            Else
                cbSendSMS.Checked = False
            End If
        Else
            cbSendSMS.Checked = False
        End If

    End Sub


End Class
