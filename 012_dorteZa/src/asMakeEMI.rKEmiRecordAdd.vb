Imports System.Data.OleDb 'for microsoft access
Imports System.Drawing.Printing
Imports System.DateTime
Imports System.Web.Mail
Imports System.Math

Partial Public Class asMakeEMI
    Inherits System.Windows.Forms.Form

    Private Function rKEmiRecordAdd() As Integer
        Dim ns As Int64
        Dim moncnt As Integer
        Dim mninrr As String
        Dim moamrr As Double
        Dim moprrr As Double
        Dim moosrr As Double
        Dim moinrr As Double
        Dim a As Integer
        Dim cm As OleDbCommand
        Dim ds As DataTable
        Dim A0 As Integer
        Dim cs As OleDbConnection
        Dim b As DateTime
        Dim mst As String
        Dim vPrAmt As String
        Dim ttrr As Int64
        Dim ns2 As Long
        Dim mst2 As String
        Dim vloanamt As Double
        Dim vmobileno As String
        Dim vinterest As Double
        Dim vNoOfEMi As Long
        Dim vEmiValue As Double
        Dim vRemarks As String
        Dim vINTAC As Long
        Dim vISJOURNAL As Integer
        Dim vEMIAccount As Long
        Dim sScriptName As String = ""

        If LTrim(RTrim(TxtEmiSno.Text)) = "" Then
            MsgBox("Please Enter EMI Serial No.", MsgBoxStyle.Information)
            TxtEmiSno.Focus()
            Return 0
        End If
        If Val(TxtEmiSno.Text) = "0" Then
            MsgBox("EMI Serial No. Cannot Be Zero.", MsgBoxStyle.Information)
            TxtEmiSno.Focus()
            Return 0
        End If
        If IsNullMskDate(txtEmiDate, 0) Then
            MsgBox("Please Enter EMI Serial Date.", MsgBoxStyle.Information)
            txtEmiDate.Focus()
            Return 0
        End If
        If LTrim(RTrim(TxtLoanAmt.Text)) = "" Then
            MsgBox("Please Enter Total Loan Amount.", MsgBoxStyle.Information)
            TxtLoanAmt.Focus()
            Return 0
        End If
        If LTrim(RTrim(txtpartyName.Text)) = "" Then
            MsgBox("Please select The Party Name.", MsgBoxStyle.Information)
            txtpartyName.Focus()
            Return 0
        End If
        If LTrim(RTrim(txtMobile.Text)) = "" Then
            MsgBox("Mobile No of party is required.", MsgBoxStyle.Information)
            txtMobile.Focus()
            Return 0
        End If
        If Val(TxtEmiNo.Text) = 0 Then
            MsgBox("No of EMI is required.", MsgBoxStyle.Information)
            TxtEmiNo.Focus()
            Return 0
        End If
        If Val(txtInterest.Text) = 0 Then
            MsgBox("Interest is required.", MsgBoxStyle.Information)
            txtInterest.Focus()
            Return 0
        End If
        If Val(TxtEmiAmtGen.Text) = 0 Then
            MsgBox("EMI amount is required.", MsgBoxStyle.Information)
            TxtEmiAmtGen.Focus()
            Return 0
        End If
        If Dg.Rows.Count = 0 Then
            MsgBox("Please generate EMI structure by clicking on Generate EMI Button.", MsgBoxStyle.Information)
            btnGenEmi.Focus()
            Return 0
        End If
        If cmbInterestAc.SelectedValue = cmbProcFeeAc.SelectedValue Then
            MsgBox("Interest Account and Processign Fee Account are same. Can not proceed.", MsgBoxStyle.OkOnly)
            cmbProcFeeAc.Focus()
            Return 0
        End If
        If Val(txtDay.Text) = 0 Then
            MsgBox("Please provide day on which date EMI will be recovered/deposited.", MsgBoxStyle.OkOnly)
            txtDay.Focus()
            Return 0
        End If

        '''insert record in database
        ttrr = 0
        ds = New DataTable
        cs = New OleDbConnection
        cs.ConnectionString = lblConStr.Text
        If cs.State = ConnectionState.Closed Then cs.Open()

        ns = 0
        mst = ""
        ns2 = 0
        mst2 = ""
        vloanamt = 0
        vmobileno = ""
        vPrAmt = ""
        vinterest = 0
        vEmiValue = 0
        vNoOfEMi = 0
        vINTAC = 0
        vISJOURNAL = 0
        vEMIAccount = 0
        ns = Val(TxtEmiSno.Text)
        mst = Trim(txtInvNo.Text).Replace("'", "''")
        ns2 = Val(txtPartyNo.Text)
        mst2 = Trim(txtpartyName.Text).Replace("'", "''")
        vmobileno = Trim(txtMobile.Text).Replace("'", "''")
        vloanamt = Val(TxtLoanAmt.Text)
        b = txtEmiDate.Text
        vPrAmt = DtpEmiDate.Value.Date
        vinterest = Val(txtInterest.Text)
        vNoOfEMi = Val(TxtEmiNo.Text)
        vEmiValue = Val(TxtEmiAmtGen.Text)
        vRemarks = Trim(txtremarks.Text).Replace("'", "''")
        a = 0
        vINTAC = 0

        Dim vProcFeeAC As Long = 0
        If cmbProcFeeAc.Items.Count > 0 Then vProcFeeAC = cmbProcFeeAc.SelectedValue

        If cmbInterestAc.Items.Count > 0 Then vINTAC = cmbInterestAc.SelectedValue

        If CheckBox1.Checked = True Then
            vISJOURNAL = 1
            vEMIAccount = cmbAc.SelectedValue
        End If
        sScriptName = "delete from journal where mno in (select JRLNO from emidetail where emino=" & Val(TxtEmiSno.Text) & ")"
        KE_ExecuteNonQuery(sScriptName, cs)
        sScriptName = "delete from journaldetail where mno in (select JRLNO from emidetail where emino=" & Val(TxtEmiSno.Text) & ")"
        KE_ExecuteNonQuery(sScriptName, cs)


        sScriptName = "delete from journal where mno in (select PROCFEEJRL from emi where emino=" & Val(TxtEmiSno.Text) & ")"
        KE_ExecuteNonQuery(sScriptName, cs)
        sScriptName = "delete from journaldetail where mno in (select PROCFEEJRL from emi where emino=" & Val(TxtEmiSno.Text) & ")"
        KE_ExecuteNonQuery(sScriptName, cs)

        sScriptName = "delete from [money] where mno in (select PROCFEEMNO from emi where emino=" & Val(TxtEmiSno.Text) & ")"
        KE_ExecuteNonQuery(sScriptName, cs)
        sScriptName = "delete from [moneydetail] where mno in (select PROCFEEMNO from emi where emino=" & Val(TxtEmiSno.Text) & ")"
        KE_ExecuteNonQuery(sScriptName, cs)


        txtProcFeeJRL.Text = ""

        sScriptName = "select * from EMI where EMINO=" & ns & ""

        ds = KE_as_TableDataListInDataTable(sScriptName, cs)
        A0 = ds.Rows.Count
        If A0 > 0 Then
            sScriptName = "Update EMI set INVNO='" & mst & "',PCODE=" & ns2 & ",PARTYNAME='" & mst2 & "', MOBILENO='" & vmobileno & "',LOANAMOUNT=" & vloanamt & ",CREATEDATE=#" & Format(b, "MM/dd/yyyy") & "#,  EMISTARTDATE='" & vPrAmt & "',RATEOFINTEREST=" & vinterest & ",NOIFEMI=" & vNoOfEMi & ", EMIAMOUNTMONTHLY=" & vEmiValue & ",REMARKS='" & vRemarks & "',PROCESSINGFEE=" & Val(txtProcFee.Text) & ",EMIDUEDATEDAY=" & Val(txtDay.Text) & ", PROCFREEAC=" & vProcFeeAC.ToString & ", INTERESTAC=" & vINTAC.ToString & ",INTERESTAMOUNT=" & Val(lblInterest.Text) & ",TOTALEMIAMOUNT=" & Val(lblEMIAmount.Text) & ", EMIACCOUNT=" & vEMIAccount & ",ISJOURNAL=" & vISJOURNAL & ", CALCULATIONON='" & cmbCalculationOn.Text.Replace("'", "''") & "',PROCFEEMNO='" & Val(txtProcFeeMNO.Text).ToString & "' where EMINO=" & ns & ""
            KE_ExecuteNonQuery(sScriptName, cs)
        Else

            sScriptName = "insert into EMI(EMINO,INVTYPE,INVNO,PCODE,PARTYNAME,MOBILENO,LOANAMOUNT,CREATEDATE,EMISTARTDATE,RATEOFINTEREST, NOIFEMI,EMIAMOUNTMONTHLY,REMARKS,PROCESSINGFEE,EMIDUEDATEDAY,PROCFREEAC,INTERESTAC,INTERESTAMOUNT,TOTALEMIAMOUNT,EMIACCOUNT,ISJOURNAL,CALCULATIONON,PROCFEEMNO) values(" & ns & ",'" & txtInvoiceType.Text.Replace("'", "''") & "','" & mst & "'," & ns2 & ",'" & mst2 & "', '" & vmobileno & "'," & vloanamt & ",#" & Format(b, "MM/dd/yyyy") & "#,'" & vPrAmt & "'," & vinterest & ", " & vNoOfEMi & "," & vEmiValue & ",'" & vRemarks & "'," & Val(txtProcFee.Text) & "," & Val(txtDay.Text) & "," & vProcFeeAC & "," & vINTAC & "," & Val(lblInterest.Text) & "," & Val(lblEMIAmount.Text) & "," & vEMIAccount.ToString & "," & vISJOURNAL.ToString & ",'" & cmbCalculationOn.Text.Replace("'", "''") & "','" & Val(txtProcFeeMNO.Text).ToString & "')"
            KE_ExecuteNonQuery(sScriptName, cs)
        End If
        ds.Dispose()


        sScriptName = "Delete * from EMIDETAIL where EMINO=" & ns & ""
        KE_ExecuteNonQuery(sScriptName, cs)

        Dim rno As Integer

        For rno = 0 To Dg.RowCount - 1
            ns2 = 0
            ns2 = Dg(0, rno).Value
            If IsDBNull(Dg(1, rno).Value) = False Then
                If IsDate(Dg(1, rno).Value) Then
                    mninrr = "01/" & Dg(1, rno).Value
                    mninrr = "'" & Format(Convert.ToDateTime(mninrr), "dd/MM/yyyy") & "'"
                Else
                    mninrr = "NULL"
                End If
            Else
                mninrr = "NULL"
            End If
            moamrr = 0
            moamrr = Val(Dg(2, rno).Value)
            moprrr = 0
            moprrr = Val(Dg(3, rno).Value)
            moosrr = 0
            moosrr = Val(Dg(4, rno).Value)
            moinrr = 0
            moinrr = Val(Dg(5, rno).Value)

            sScriptName = "Insert into EMIDETAIL(EMINO,MONTHNO,EMIMONTH,EMIAMOUNT,INTERESTAMOUNT,PRINCIPALEMIAMOUNT, OSTPRINCIPAL) values(" & ns & "," & ns2 & "," & mninrr & "," & moamrr & "," & moprrr & "," & moosrr & "," & moinrr & ")"
            KE_ExecuteNonQuery(sScriptName, cs)
        Next

        Dim sPFMno As String = ""
        Dim sJRLNo As String = ""

        If Val(txtProcFee.Text) > 0 Then
            sJRLNo = "" : sPFMno = ""
            If Val(txtProcFeeMNO.Text) = 0 Then
                sPFMno = asNewNumber("[MONEY]", "mno", "MONEY", cs)
                sJRLNo = asNewNumber("JOURNAL", "MNO", "JOURNAL", cs)
                txtProcFeeMNO.Text = sPFMno
                txtProcFeeJRL.Text = sJRLNo
                sScriptName = "INSERT INTO [MONEY](MNO,MDATE,MOP,NARRATION,NOOFITEM,CSNO)VALUES('" & sPFMno & "',#" & Format(b, "MM/dd/yyyy") & "#,'C','PROCESSIG FEE FOR EMI NO: " & TxtEmiSno.Text.Replace("'", "''") & "', 2," & Val(sPFMno) & ")"
                KE_ExecuteNonQuery(sScriptName, cs)

                sScriptName = "INSERT INTO JOURNAL(MNO,MDATE,MOP,NARRATION,NOOFITEM,CSNO)VALUES('" & sJRLNo & "',#" & Format(b, "MM/dd/yyyy") & "#,'C','PROCESSIG FEE FOR EMI NO: " & TxtEmiSno.Text.Replace("'", "''") & "',2," & Val(sJRLNo) & ")"
                KE_ExecuteNonQuery(sScriptName, cs)
            Else
                If Val(txtProcFeeMNO.Text) = 0 Then
                    sPFMno = asNewNumber("[MONEY]", "mno", "MONEY", cs)
                    txtProcFeeMNO.Text = sPFMno
                Else
                    sPFMno = txtProcFeeMNO.Text.Replace("'", "''")
                End If

                sScriptName = "INSERT INTO [MONEY](MNO,MDATE,MOP,NARRATION,NOOFITEM,CSNO)VALUES('" & sPFMno & "',#" & Format(b, "MM/dd/yyyy") & "#,'C','PROCESSIG FEE FOR EMI NO: " & TxtEmiSno.Text.Replace("'", "''") & "', 2," & Val(sPFMno) & ")"
                KE_ExecuteNonQuery(sScriptName, cs)
                If Val(txtProcFeeJRL.Text) = 0 Then
                    sJRLNo = asNewNumber("JOURNAL", "MNO", "JOURNAL", cs)
                    txtProcFeeJRL.Text = sJRLNo
                Else
                    sJRLNo = txtProcFeeJRL.Text.Replace("'", "''")
                End If

                sScriptName = "INSERT INTO JOURNAL(MNO,MDATE,MOP,NARRATION,NOOFITEM,CSNO)VALUES('" & sJRLNo & "',#" & Format(b, "MM/dd/yyyy") & "#,'C','PROCESSIG FEE FOR EMI NO: " & TxtEmiSno.Text.Replace("'", "''") & "',2," & Val(sJRLNo) & ")"
                KE_ExecuteNonQuery(sScriptName, cs)
            End If

            sScriptName = "DELETE FROM [MONEYDETAIL] WHERE MNO='" & sPFMno & "'"
            KE_ExecuteNonQuery(sScriptName, cs)

            sScriptName = "DELETE FROM [JOURNALDETAIL] WHERE MNO='" & sJRLNo & "'"
            KE_ExecuteNonQuery(sScriptName, cs)

            sScriptName = "INSERT INTO MONEYDETAIL(MNO,MDATE,ACCTYPE,PCODE,DRAMOUNT,CRAMOUNT)VALUES('" & sPFMno & "',#" & Format(b, "MM/dd/yyyy") & "#,'Dr',1," & Val(txtProcFee.Text) & ",0)"
            KE_ExecuteNonQuery(sScriptName, cs)

            sScriptName = "INSERT INTO MONEYDETAIL(MNO,MDATE,ACCTYPE,PCODE,DRAMOUNT,CRAMOUNT)VALUES('" & sPFMno & "',#" & Format(b, "MM/dd/yyyy") & "#,'Cr'," & Val(txtPartyNo.Text) & ",0," & Val(txtProcFee.Text) & ")"
            KE_ExecuteNonQuery(sScriptName, cs)

            sScriptName = "DELETE FROM XXX WHERE SNO='MONEY" & sPFMno.ToString & "'"
            KE_ExecuteNonQuery(sScriptName, cs)

            sScriptName = "INSERT INTO JOURNALDETAIL(MNO,MDATE,ACCTYPE,PCODE,DRAMOUNT,CRAMOUNT)VALUES('" & sJRLNo & "',#" & Format(b, "MM/dd/yyyy") & "#,'Dr'," & Val(txtPartyNo.Text) & "," & Val(txtProcFee.Text) & ",0)"
            KE_ExecuteNonQuery(sScriptName, cs)

            sScriptName = "INSERT INTO JOURNALDETAIL(MNO,MDATE,ACCTYPE,PCODE,DRAMOUNT,CRAMOUNT)VALUES('" & sJRLNo & "',#" & Format(b, "MM/dd/yyyy") & "#,'Cr'," & cmbProcFeeAc.SelectedValue & ",0," & Val(txtProcFee.Text) & ")"
            KE_ExecuteNonQuery(sScriptName, cs)

            sScriptName = "DELETE FROM XXX WHERE SNO='JOURNAL" & sJRLNo.ToString & "'"
            KE_ExecuteNonQuery(sScriptName, cs)

            sScriptName = "UPDATE EMI SET PROCFEEMNO='" & sPFMno & "',PROCFEEJRL='" & sJRLNo & "' WHERE EMINO=" & Val(TxtEmiSno.Text) & ""
            KE_ExecuteNonQuery(sScriptName, cs)
        Else
            If Val(txtProcFeeMNO.Text) > 0 Then
                sScriptName = "DELETE FROM [MONEY] WHERE MNO='" & Val(txtProcFeeMNO.Text).ToString & "'"
                KE_ExecuteNonQuery(sScriptName, cs)
                sScriptName = "DELETE FROM [MONEYDETAIL] WHERE MNO='" & Val(txtProcFeeMNO.Text).ToString & "'"
                KE_ExecuteNonQuery(sScriptName, cs)
                txtProcFeeMNO.Text = ""
                sScriptName = "UPDATE EMI SET PROCFEEMNO='' WHERE EMINO=" & Val(TxtEmiSno.Text)
                KE_ExecuteNonQuery(sScriptName, cs)
            End If
            If Val(txtProcFeeJRL.Text) > 0 Then
                sScriptName = "DELETE FROM [JOURNAL] WHERE MNO='" & Val(txtProcFeeJRL.Text).ToString & "'"
                KE_ExecuteNonQuery(sScriptName, cs)
                sScriptName = "DELETE FROM [JOURNALDETAIL] WHERE MNO='" & Val(txtProcFeeJRL.Text).ToString & "'"
                KE_ExecuteNonQuery(sScriptName, cs)
                txtProcFeeJRL.Text = ""
                sScriptName = "UPDATE EMI SET PROCFEEJRL='' WHERE EMINO=" & Val(TxtEmiSno.Text)
                KE_ExecuteNonQuery(sScriptName, cs)
            End If
            sScriptName = "UPDATE EMI SET PROCFEEJRL='' WHERE EMINO=" & Val(TxtEmiSno.Text)
            KE_ExecuteNonQuery(sScriptName, cs)
        End If

        lblIsJRL.Text = 0
        For moncnt = 0 To Dg.Rows.Count - 1

            ttrr = 1
            Dim jrlno As Integer = 0


            If IsDBNull(Dg.Rows(moncnt).Cells(6).Value) = True Then
            Else
                jrlno = Val(Dg.Rows(moncnt).Cells(6).Value)
            End If

            If jrlno = 0 Then
                ttrr = Val(asNewNumber("JOURNAL", "MNO", "JOURNAL", cs))

            Else
                sScriptName = "DELETE FROM JOURNAL WHERE MNO='" & Val(Dg.Rows(moncnt).Cells(6).Value) & "'"
                KE_ExecuteNonQuery(sScriptName, cs)
                sScriptName = "DELETE FROM JOURNALDETAIL WHERE MNO='" & Val(Dg.Rows(moncnt).Cells(6).Value) & "'"
                KE_ExecuteNonQuery(sScriptName, cs)
                ttrr = Val(Dg.Rows(moncnt).Cells(6).Value)
            End If
            Dim mst1 As String = ""
            Dim nop As Integer = 0
            nop = 2

            Dim mtd As DateTime = Nothing

            Dim mfirst As DateTime = Convert.ToDateTime("01/" & Dg(1, moncnt).Value)
            mtd = mfirst.AddDays(Min(Val(txtDay.Text.Trim), DateTime.DaysInMonth(mfirst.Year, mfirst.Month)) - 1)
            ''''DEBIT ENTRY
            If txtInvNo.Text <> "" Then
                mst1 = "P-EMI- INVNO: " & txtInvNo.Text & ", TYPE: " & txtInvoiceType.Text & ",LOAN: " & TxtLoanAmt.Text & ",PARTY: " & txtpartyName.Text & ",NO: " & Dg.Rows(moncnt).Cells(0).Value
            Else
                mst1 = "P-EMI- LOAN: " & TxtLoanAmt.Text & ",PARTY: " & txtpartyName.Text & ",NO: " & Dg.Rows(moncnt).Cells(0).Value
            End If

            If vISJOURNAL = 1 Then
                lblIsJRL.Text = 1
                If txtInvNo.Text <> "" Then
                    mst1 = "P-EMI- INVNO: " & txtInvNo.Text & ", TYPE: " & txtInvoiceType.Text & ",LOAN: " & TxtLoanAmt.Text & ",PARTY: " & txtpartyName.Text & ",NO: " & Dg.Rows(moncnt).Cells(0).Value
                Else : mst1 = "P-EMI- LOAN: " & TxtLoanAmt.Text & ",PARTY: " & txtpartyName.Text & ",NO: " & Dg.Rows(moncnt).Cells(0).Value
                End If
                sScriptName = "INSERT INTO JOURNAL(MNO,MDATE,MOP,NARRATION,NOOFITEM,CLEARDATE,CSNO)VALUES('" & ttrr & "',#" & Format(b, "MM/dd/yyyy") & "#,'C','" & mst1.Replace("'", "''") & "'," & nop.ToString & ",#" & Format(mtd, "MM/dd/yyyy") & "#," & Val(ttrr) & ")"
                KE_ExecuteNonQuery(sScriptName, cs)

                sScriptName = "INSERT INTO JOURNALDETAIL(MNO,MDATE,ACCTYPE,PCODE,DRAMOUNT,CRAMOUNT,MNO2)VALUES('" & ttrr.ToString & "',#" & Format(b, "MM/dd/yyyy") & "#,'Dr'," & Val(txtPartyNo.Text) & "," & Val(Dg.Rows(moncnt).Cells(2).Value) & ",0,1)"
                KE_ExecuteNonQuery(sScriptName, cs)

                sScriptName = "INSERT INTO JOURNALDETAIL(MNO,MDATE,ACCTYPE,PCODE,DRAMOUNT,CRAMOUNT,MNO2)VALUES('" & ttrr.ToString & "',#" & Format(b, "MM/dd/yyyy") & "#,'Cr'," & cmbAc.SelectedValue & ",0," & Val(Dg.Rows(moncnt).Cells(4).Value) & ",2)"
                KE_ExecuteNonQuery(sScriptName, cs)

                sScriptName = "INSERT INTO JOURNALDETAIL(MNO,MDATE,ACCTYPE,PCODE,DRAMOUNT,CRAMOUNT,MNO2)VALUES('" & ttrr.ToString & "',#" & Format(b, "MM/dd/yyyy") & "#,'Cr'," & cmbInterestAc.SelectedValue & ",0," & Val(Dg.Rows(moncnt).Cells(3).Value) & ",2)"
                KE_ExecuteNonQuery(sScriptName, cs)
            Else
                If txtInvNo.Text <> "" Then
                    mst1 = "INTEREST-EMI- INVNO: " & txtInvNo.Text & ", TYPE: " & txtInvoiceType.Text & ",LOAN: " & TxtLoanAmt.Text & ",PARTY: " & txtpartyName.Text & ",NO: " & Dg.Rows(moncnt).Cells(0).Value
                Else : mst1 = "INTEREST-EMI- LOAN: " & TxtLoanAmt.Text & ",PARTY: " & txtpartyName.Text & ",NO: " & Dg.Rows(moncnt).Cells(0).Value
                End If
                sScriptName = "INSERT INTO JOURNAL(MNO,MDATE,MOP,NARRATION,NOOFITEM,CLEARDATE,CSNO)VALUES('" & ttrr & "',#" & Format(b, "MM/dd/yyyy") & "#,'C','" & mst1.Replace("'", "''") & "'," & nop.ToString & ",#" & Format(mtd, "MM/dd/yyyy") & "#," & Val(ttrr) & ")"
                KE_ExecuteNonQuery(sScriptName, cs)

                sScriptName = "INSERT INTO JOURNALDETAIL(MNO,MDATE,ACCTYPE,PCODE,DRAMOUNT,CRAMOUNT,MNO2)VALUES('" & ttrr.ToString & "',#" & Format(b, "MM/dd/yyyy") & "#,'Dr'," & Val(txtPartyNo.Text) & "," & Val(Dg.Rows(moncnt).Cells(3).Value) & ",0,1)"
                KE_ExecuteNonQuery(sScriptName, cs)

                sScriptName = "INSERT INTO JOURNALDETAIL(MNO,MDATE,ACCTYPE,PCODE,DRAMOUNT,CRAMOUNT,MNO2)VALUES('" & ttrr.ToString & "',#" & Format(b, "MM/dd/yyyy") & "#,'Cr'," & cmbInterestAc.SelectedValue & ",0," & Val(Dg.Rows(moncnt).Cells(3).Value) & ",2)"
                KE_ExecuteNonQuery(sScriptName, cs)
            End If

            sScriptName = "UPDATE EMIDETAIL SET JRLNO=" & ttrr.ToString & " WHERE EMINO=" & Val(TxtEmiSno.Text) & " AND MONTHNO=" & Val(Dg.Rows(moncnt).Cells(0).Value) & ""
            KE_ExecuteNonQuery(sScriptName, cs)
            sScriptName = "DELETE FROM XXX WHERE SNO='JOURNAL" & ttrr.ToString & "'"
            KE_ExecuteNonQuery(sScriptName, cs)
        Next

        sScriptName = "DELETE FROM XXX WHERE SNO='EMI" & TxtEmiSno.Text.ToUpper.Trim.Replace("'", "''") & "'"
        cm = New OleDbCommand
        cm = New OleDbCommand(sScriptName, cs)
        cm.ExecuteNonQuery()
        cm.Dispose()
        asSendSMS(cs)
        If cs.State = ConnectionState.Open Then cs.Close()

        TxtLoanAmt.Text = ""
        txtpartyName.Text = ""
        txtMobile.Text = ""
        txtremarks.Text = ""
        txtInvNo.Text = ""
        MsgBox("EMI has been created successfully.", MsgBoxStyle.Information, "EMI ENTRY")
        txtInvNo.Focus()
        Return 1
        MsgBox(Err.Description)
        Resume Next
    End Function

End Class
