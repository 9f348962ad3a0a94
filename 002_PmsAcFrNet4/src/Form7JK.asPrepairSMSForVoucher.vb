Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6.Support
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Access.Dao
Imports System
Partial Friend Class Form7JK
    Inherits System.Windows.Forms.Form

    Private Sub Text5_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text5.Leave
        On Error Resume Next

        ' The amount is shown with two decimals whenever focus leaves. The highlight colour is
        ' reset to white.
        Text5.Text = VB6.Format(Text5.Text, "#########0.00")
        Text5.BackColor = System.Drawing.Color.White
    End Sub
    Private Sub Text5_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Text5.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        On Error Resume Next

        ' A blank amount is accepted, while other non-numeric text keeps focus in the box.
        If Not IsNumeric(Text5.Text) Then
            If Len(LTrim(RTrim(Text5.Text))) > 0 Then
                Cancel = True
            End If
        Else
            ' Negative amounts are refused.
            If Val(Text5.Text) < 0 Then
                Cancel = True
            Else
                ' An accepted amount is rewritten with two decimals, so 12.5 becomes 12.50.
                Text5.Text = VB6.Format(Val(Text5.Text), "########0.00")
            End If
        End If
        eventArgs.Cancel = Cancel
    End Sub
    Private Sub Text6_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Text6.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        On Error Resume Next

        ' Unlike Text5, a blank value is refused here, since an empty string is not numeric.
        ' Negative values pass.
        If Not IsNumeric(Text6.Text) Then
            Cancel = True
        End If
        eventArgs.Cancel = Cancel
    End Sub
    Private Sub Text8_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Text8.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        On Error Resume Next

        If Not IsNumeric(Text8.Text) Then
            Cancel = True
        End If
        eventArgs.Cancel = Cancel
    End Sub

    Private Sub Text9_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error Resume Next

        ' The Up arrow moves focus back one field, like Shift+Tab.
        If KeyCode = System.Windows.Forms.Keys.Up Then
            System.Windows.Forms.SendKeys.Send("+{Tab}")
        End If
    End Sub

    Private Sub Text9_KeyPress(ByRef KeyAscii As Short)
        On Error Resume Next

        ' Enter moves on to the next field, like Tab.
        If KeyAscii = 13 Then
            System.Windows.Forms.SendKeys.Send("{tab}")
        End If
    End Sub

    ''' <summary>
    ''' Sends one SMS for each DR row in the grid whose party is found. It does nothing unless SMS
    ''' is turned on.
    ''' </summary>
    Private Function asPrepairSMSForVoucher() As Object 'Call PMS SMS PROCESS 
        On Error Resume Next

        Dim PbModuleNm As String
        Dim rsTemp As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim i As Short
        Dim RecCnt As Short
        Dim PbNm, PbBnk, PbVhrTp, PbVhr, PbVhr1, PbDt, PbMop, PbCqDt, PbRgNo, PbRgDt, PbAcNo, PbBillNo, PbDscAmt As String
        Dim PbAmt, PbCash, PbCredit, PbTaxAmt, PbClrAmt, PbNet As Double
        Dim PbPartyNo As Integer
        Dim PbDscPrc, PbNo As Object
        Dim PbInd As Short
        Dim pbadd1, pbadd2, pbadd3, pbphone1, pbphone2, pbphone3, pbcity, pbstate, pbbstno, pbcstno, pbcontactperson, pbfaxno, pbemail, pbdlno, pbpincode As String
        If asMdlXML.UseSMS = True Then
            PbModuleNm = "Entry"
            Dim sbntran As String
            ' The button caption tells the SMS whether this is a new voucher or a change to an
            ' existing one.
            If Command1.Text = "&Accept" Then
                sbntran = "Entry"
            Else
                sbntran = "Modify"
            End If
            PbVhrTp = "Voucher"
            PbVhr = Text1.Text
            ' Keeps the first six and last two characters of the date. A 10-character dd/mm/yyyy
            ' entry becomes dd/mm/yy.
            PbVhr1 = VB.Left(Text2.Text, 6) & VB.Right(Text2.Text, 2)
            PbDt = VB6.Format(Now, "HH:MM AM/PM")
            PbMop = VB.UCase(Combo1.Text)
            PbInd = 0
            ' Every row starts from cleared party values, so nothing from an earlier party carries
            ' into the next row's message; the entry type, time and payment mode are set again
            ' from the voucher.
            For i = 0 To MSHFlexGrid1.Rows - 1
                PbVhrTp = ""
                PbVhr = ""
                PbNo = ""
                PbDt = VB6.Format(Now, "HH:MM AM/PM")
                PbInd = 0
                PbNm = ""
                PbPartyNo = 0
                pbphone1 = ""
                pbphone2 = ""
                pbphone3 = ""
                pbadd1 = ""
                pbadd2 = ""
                pbadd3 = ""
                pbcity = ""
                pbstate = ""
                pbbstno = ""
                pbcstno = ""
                pbcontactperson = ""
                pbfaxno = ""
                pbemail = ""
                pbdlno = ""
                pbpincode = ""
                PbVhrTp = "Voucher"
                PbAmt = 0
                PbCredit = 0
                PbCash = 0
                PbDscPrc = 0
                PbDscAmt = 0
                PbTaxAmt = 0
                PbClrAmt = 0
                PbBnk = ""
                PbVhr = ""
                PbRgNo = ""
                PbAcNo = ""
                PbRgDt = ""
                PbMop = VB.UCase(Combo1.Text)
                PbCqDt = ""
                ' Only debit rows are used, matched without regard to case. Column 1 holds the
                ' party name and column 2 the amount.
                If VB.UCase(MSHFlexGrid1.get_TextMatrix(i, 0)) = "DR" Then
                    ' The name is trimmed and single quotes are doubled so it stays one SQL string
                    ' literal.
                    rsTemp = Db.OpenRecordset("select * from party where pname='" & Replace(LTrim(RTrim(MSHFlexGrid1.get_TextMatrix(i, 1))), "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
                    RecCnt = rsTemp.RecordCount
                    ' If no party has this name, no SMS is sent for the row. If several share it,
                    ' the first record is used.
                    If RecCnt > 0 Then
                        PbNm = IIf(IsDBNull(rsTemp.Fields("pname").Value), "", rsTemp.Fields("pname").Value)
                        PbPartyNo = IIf(IsDBNull(rsTemp.Fields("pcode").Value), "", rsTemp.Fields("pcode").Value)
                        pbphone1 = IIf(IsDBNull(rsTemp.Fields("phone1").Value), "", rsTemp.Fields("phone1").Value)
                        pbphone2 = IIf(IsDBNull(rsTemp.Fields("phone2").Value), "", rsTemp.Fields("phone2").Value)
                        pbphone3 = IIf(IsDBNull(rsTemp.Fields("phone3").Value), "", rsTemp.Fields("phone3").Value)
                        pbadd1 = IIf(IsDBNull(rsTemp.Fields("address1").Value), "", rsTemp.Fields("address1").Value)
                        pbadd2 = IIf(IsDBNull(rsTemp.Fields("address2").Value), "", rsTemp.Fields("address2").Value)
                        pbadd3 = IIf(IsDBNull(rsTemp.Fields("address3").Value), "", rsTemp.Fields("address3").Value)
                        pbcity = IIf(IsDBNull(rsTemp.Fields("city").Value), "", rsTemp.Fields("city").Value)
                        pbstate = IIf(IsDBNull(rsTemp.Fields("state").Value), "", rsTemp.Fields("state").Value)
                        pbbstno = IIf(IsDBNull(rsTemp.Fields("bstno").Value), "", rsTemp.Fields("bstno").Value)
                        pbcstno = IIf(IsDBNull(rsTemp.Fields("cstno").Value), "", rsTemp.Fields("cstno").Value)
                        pbcontactperson = IIf(IsDBNull(rsTemp.Fields("contactperson").Value), "", rsTemp.Fields("contactperson").Value)
                        pbfaxno = IIf(IsDBNull(rsTemp.Fields("faxno").Value), "", rsTemp.Fields("faxno").Value)
                        pbemail = IIf(IsDBNull(rsTemp.Fields("email").Value), "", rsTemp.Fields("email").Value)
                        pbdlno = IIf(IsDBNull(rsTemp.Fields("dlno").Value), "", rsTemp.Fields("dlno").Value)
                        pbpincode = IIf(IsDBNull(rsTemp.Fields("pincode").Value), "", rsTemp.Fields("pincode").Value)


                        ' Val gives 0 for a blank or non-numeric amount, so such a row is sent
                        ' with zero.
                        PbAmt = Val(MSHFlexGrid1.get_TextMatrix(i, 2))
                        PbCredit = Val(MSHFlexGrid1.get_TextMatrix(i, 2))
                        PbCash = 0
                        PbDscPrc = 0
                        PbDscAmt = 0
                        PbTaxAmt = 0
                        PbClrAmt = 0
                        If PbMop = "CASH" Then
                            PbBnk = ""
                            PbVhr = ""
                            PbRgNo = ""
                            PbCqDt = ""
                            PbRgDt = ""
                        Else
                            PbBnk = Text13.Text
                            PbVhr = Text11.Text
                            PbRgNo = Text14.Text
                            ' An empty date mask trims to "/  /". That is sent as no date instead
                            ' of the bare separators.
                            If Trim(Text12.Text) = "/  /" Then
                                PbCqDt = ""
                            Else
                                PbCqDt = Text12.Text
                            End If
                            If Trim(Text20.Text) = "/  /" Then
                                PbRgDt = ""
                            Else
                                PbRgDt = Text20.Text
                            End If
                        End If
                        ' The adjustment, reference and extra cheque slots are sent blank or zero.
                        ' This screen carries one instrument per voucher.
                        Dim tmpADJ_TYPE As SK_ModAdjustBill.ADJ_TYPE = SK_ModAdjustBill.ADJ_TYPE.ADJ_VHR
                        Dim tmpADJ_NO As String = ""
                        Dim tmpADJ_AMT As Double = 0
                        Dim tmpNARR As String = ""
                        Dim tmpREF_NO As String = ""
                        Dim tmpREF_DT As String = ""
                        Dim tmpBNK As String = ""
                        Dim tmpCQ_NO As String = ""
                        Dim tmpCQ_DT As String = ""
                        Dim tmpCQ_AMT As String = ""
                        Dim tmpBNK2 As String = ""
                        Dim tmpCQ_NO2 As String = ""
                        Dim tmpCQ_DT2 As String = ""
                        Dim tmpCQ_AMT2 As String = ""
                        Dim tmpBNK3 As String = ""
                        Dim tmpCQ_NO3 As String = ""
                        Dim tmpCQ_DT3 As String = ""
                        Dim tmpCQ_AMT3 As String = ""
                        Dim tmpBNK4 As String = ""
                        Dim tmpCQ_NO4 As String = ""
                        Dim tmpCQ_DT4 As String = ""
                        Dim tmpCQ_AMT4 As String = ""
                        Dim tmpOTH_AMT As Double = 0
                        Dim tmpNARR2 As String = ""
                        Call asSendSMSFromInvoices(tmpADJ_TYPE, PbPartyNo, PbModuleNm, PbVhrTp, PbVhr, PbVhr1, PbDt, PbBillNo, PbNm, PbAmt, PbCash, PbNet, PbTaxAmt, PbClrAmt, PbInd, tmpADJ_NO, PbBnk, PbMop, PbVhr, tmpADJ_AMT, tmpNARR, pbcity, pbadd1, pbadd2, pbadd3, pbphone1, pbphone2, pbphone3, pbstate, pbpincode, pbbstno, pbcstno, pbfaxno, pbemail, pbdlno, pbcontactperson, tmpREF_NO, tmpREF_DT, PbRgNo, PbCqDt, PbRgDt, sbntran, tmpBNK, tmpCQ_NO, tmpCQ_DT, tmpCQ_AMT, tmpBNK2, tmpCQ_NO2, tmpCQ_DT2, tmpCQ_AMT2, tmpBNK3, tmpCQ_NO3, tmpCQ_DT3, tmpCQ_AMT3, tmpBNK4, tmpCQ_NO4, tmpCQ_DT4, tmpCQ_AMT4, tmpOTH_AMT, tmpNARR2)
                    End If
                    ' The recordset is closed for every DR row, found or not, before the next
                    ' lookup.
                    rsTemp.Close()
                End If
            Next
        End If
    End Function
    ''' <summary>
    ''' Returns 1 when saving must stop and 0 to go on. Any payment mode other than CHEQUE or
    ''' D.DRAFT skips every check and returns 0.
    ''' </summary>
    Private Function asCheckDuplicateDDCheque() As Short
        On Error Resume Next

        Dim SqlSr As String
        Dim msg As String
        Dim G_CHKDDTEMPRS As New ADODB.Recordset
        Dim CountFound As Short
        Dim CH As String
        Dim ChkDuplicate, CountRec As Short
        If UCase(Combo1.Text) = "CHEQUE" Or UCase(Combo1.Text) = "D.DRAFT" Then
            ' Reads the CHECKDUPLICATECHDD setting. A missing row or null value counts as 0.
            SqlSr = "SELECT * FROM PARAMETER2 WHERE UCASE(FIELDNAME1)='CHECKDUPLICATECHDD'"
            G_CHKDDTEMPRS.Open(SqlSr, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            ChkDuplicate = 0
            CountFound = G_CHKDDTEMPRS.RecordCount
            If CountFound > 0 Then
                If Not IsDBNull(G_CHKDDTEMPRS.Fields("FIELDVALUE1").Value) Then
                    ChkDuplicate = G_CHKDDTEMPRS.Fields("FIELDVALUE1").Value
                End If
            End If
            G_CHKDDTEMPRS.Close()
            If UCase(Combo1.Text) = "CHEQUE" Then
                CH = "H"
            ElseIf UCase(Combo1.Text) = "D.DRAFT" Then
                CH = "D"
            End If
            If Command1.Text = "&Accept" Then
                ' The number is matched without regard to case, and only among vouchers of the
                ' same mode: H for cheque, D for draft.
                SqlSr = "SELECT count(mno) as tot FROM VOUCHER WHERE UCASE(mopno)='" & Replace(UCase(Text11.Text), "'", "''") & "' AND MOP='" & CH & "'"
            Else
                ' When modifying, this voucher's own mno is left out of the count, so saving it
                ' again does not flag its own number. A new entry counts every voucher.
                SqlSr = "SELECT count(mno) as tot FROM VOUCHER WHERE UCASE(mopno)='" & Replace(UCase(Text11.Text), "'", "''") & "' and mno<>'" & Replace(Text1.Text, "'", "''") & "' AND MOP='" & CH & "'"
            End If
            G_CHKDDTEMPRS.Open(SqlSr, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            CountFound = 0
            CountFound = G_CHKDDTEMPRS.RecordCount
            ' A COUNT query returns one row even when nothing matches. This guard only keeps
            ' CountRec at 0 if the open failed.
            If CountFound > 0 Then
                CountRec = G_CHKDDTEMPRS.Fields("tot").Value
            End If
            G_CHKDDTEMPRS.Close()
            msg = ""
            If CountRec > 0 Then
                ' Setting 1 warns and lets the user choose. Above 1 blocks the save. 0 or below
                ' lets a duplicate through with no message and returns 0.
                If ChkDuplicate = 1 Then
                    msg = "Duplicate " & UCase(Combo1.Text) & " found!" & Chr(13) & "Do you want to continue with Duplicate " & UCase(Combo1.Text) & " ?"
                    ' Answering No puts focus back on the number box and blocks the save. Yes
                    ' allows the duplicate.
                    If MsgBox(msg, vbYesNo + vbQuestion, "Duplicate CH/DD") = vbNo Then
                        Text11.Focus()
                        asCheckDuplicateDDCheque = 1
                        Exit Function
                    End If
                    asCheckDuplicateDDCheque = 0
                    Exit Function
                ElseIf ChkDuplicate > 1 Then
                    MsgBox("Duplicate " & UCase(Combo1.Text) & " found!" & Chr(13) & "You can not continue with Duplicate " & UCase(Combo1.Text) & ".", vbExclamation + vbOKOnly, "Duplicate CH/DD")
                    Text11.Focus()
                    asCheckDuplicateDDCheque = 1
                    Exit Function
                End If
            Else
                asCheckDuplicateDDCheque = 0
            End If
        End If
    End Function
End Class
