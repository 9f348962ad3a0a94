Imports ADODB
Partial Module P_ModVoucher
    Sub TearOffPrint()

        On Error Resume Next
        Dim I, J

        ' Writes notearspace line feeds to file number 1, which must already be open.
        If (Mytable328.Fields("tearoff").Value = True) Then
            For J = 1 To Mytable328.Fields("notearspace").Value
                Print(1, Chr(10))
            Next
        End If

    End Sub

    ''' <summary>
    ''' Totals the day's GST goods from unregistered suppliers across purchases, vouchers and
    ''' journals. Returns True only when that total passes 5000, and sets jkresult from the message
    ''' box answer.
    ''' </summary>
    Function RG_RCMFunction(ByVal vdate As DateTime, Optional ByVal jkt As Label = Nothing, Optional ByRef jkresult As MsgBoxResult = MsgBoxResult.No, Optional ByVal jkentryType As String = "", Optional ByVal StopMsgForCurr As Boolean = False, Optional ByVal vchno As String = "") As Boolean
        On Error GoTo L1
        Dim G_Con As ADODB.Connection = New ADODB.Connection
        Dim strSQL As String
        Dim JKas As Double
        Dim Mytable_s As ADODB.Recordset
        Dim jkmsg, sq1, sq2, sq3 As String
        Dim vTransactionType As String
        Dim pCount As Integer = 0

        G_Con = Module2.G_Con
        RG_RCMFunction = False
        sq1 = ""
        sq2 = ""
        sq3 = ""
        strSQL = ""
        vTransactionType = ""
        Mytable_s = New ADODB.Recordset

        Dim jkOldams As Double = 0
        If Not IsNothing(jkt) Then
            ' Only a new entry's label amount is added. On "&Modify" it is left out, so the total
            ' comes from the stored rows alone.
            If jkentryType <> "&Modify" Then
                jkOldams = Val(jkt.Text)
            End If
        End If
        ' Jet date literals between # are read month first whatever the locale, hence the
        ' MM/dd/yyyy format.
        sq1 = "SELECT 1 AS TP, sum(purrevchargedetail.quantity * purrevchargedetail.purchaserate-purrevchargedetail.discountamount) as AMT ,purchase.sno as sno,  purchase.ReverseChargeBasis as rca FROM ((purchase INNER JOIN purrevchargedetail ON purchase.sno = purrevchargedetail.sno) INNER JOIN product ON purrevchargedetail.pno1 = product.pno1) INNER JOIN party ON purchase.pcode = party.pcode WHERE (((product.gstProdCategory) In (0,1))) and prodtax= 0 AND (party.bstno = '' OR party.bstno IS NULL) and purchase.sdate=#" & Format(vdate, "MM/dd/yyyy") & "# group by purchase.sno,purchase.ReverseChargeBasis"
        sq2 = "SELECT 2 AS TP, sum(voucherrevchargedetail.quantity * voucherrevchargedetail.purchaserate-voucherrevchargedetail.discountamount) as AMT ,voucher.mno as sno,  voucher.ReverseChargeBasis as rca FROM (voucher INNER JOIN voucherrevchargedetail ON voucher.mno = voucherrevchargedetail.sno) INNER JOIN ProductServe ON voucherrevchargedetail.pno1 = ProductServe.ITEMNO WHERE (((ProductServe.gstProdCategory) In (0,1))) and voucherstate=2 and voucher.mdate=#" & Format(vdate, "MM/dd/yyyy") & "# group by voucher.mno,voucher.ReverseChargeBasis"
        sq3 = "SELECT 3 AS TP, sum(mjournalrevchargedetail.quantity * mjournalrevchargedetail.purchaserate-mjournalrevchargedetail.discountamount) as AMT ,Mjournal.mno as sno,  Mjournal.ReverseChargeBasis as rca FROM (Mjournal INNER JOIN mjournalrevchargedetail ON Mjournal.mno = mjournalrevchargedetail.sno) INNER JOIN ProductServe ON mjournalrevchargedetail.pno1 = ProductServe.ITEMNO WHERE (((ProductServe.gstProdCategory) In (0,1))) and voucherstate=2 and Mjournal.mdate=#" & Format(vdate, "MM/dd/yyyy") & "# group by Mjournal.mno,Mjournal.ReverseChargeBasis"

        strSQL = "select sum(AMT) as totamt from (" & sq1 & " union all " & sq2 & " union all " & sq3 & ")"
        Mytable_s.Open(strSQL, G_Con, 3, -1, -1)
        JKas = 0
        ' The sum is Null when no rows match that day, so the total is then just the label amount.
        If Mytable_s.RecordCount > 0 Then
            If Not IsDBNull(Mytable_s.Fields("totamt").Value) Then
                JKas = Mytable_s.Fields("totamt").Value + Val(jkOldams)
            Else
                JKas = Val(jkOldams)
            End If
        End If

        jkmsg = ""
        ' For example, 4200 stored plus 900 entered gives 5100 and lists the bills; exactly 5000
        ' does not.
        If JKas > 5000 Then
            strSQL = sq1 & " union all " & sq2 & " union all " & sq3 & " order by tp,sno"

            If Mytable_s.State = 1 Then Mytable_s.Close()
            Mytable_s.Open(strSQL, G_Con, 3, -1, -1)

            Do While Not Mytable_s.EOF
                ' Bills already marked for reverse charge are left out of the list.
                If Mytable_s.Fields("rca").Value = 1 Then
                    GoTo L0
                End If
                ' With StopMsgForCurr the current voucher is skipped, so only other unmarked bills
                ' are listed.
                If vchno = Mytable_s.Fields("sno").Value And StopMsgForCurr = True Then
                    GoTo L0
                End If
                If Mytable_s.Fields("TP").Value = 1 Then
                    vTransactionType = "PURCHASE"
                ElseIf Mytable_s.Fields("TP").Value = 2 Then
                    vTransactionType = "VOUCHER"
                ElseIf Mytable_s.Fields("TP").Value = 3 Then
                    vTransactionType = "MJOURNAL"
                End If
                If jkmsg = "" Then
                    jkmsg = "BILL FROM :: BILL NO. :: AMOUNT"
                    jkmsg = jkmsg & vbCr & vTransactionType & " :: " & Mytable_s.Fields("sno").Value & " :: " & Mytable_s.Fields("AMT").Value
                Else
                    jkmsg = jkmsg & vbCr & vTransactionType & " :: " & Mytable_s.Fields("sno").Value & " :: " & Mytable_s.Fields("AMT").Value
                End If
L0:
                Mytable_s.MoveNext()
            Loop
            ' True whenever the limit is passed, even if no message ends up shown.
            RG_RCMFunction = True
            If jkmsg = "" And StopMsgForCurr = False Then
                jkmsg = "Transactions For Gst Applicable Product Exceeded From RS 5000.00 In A Day." & vbCr & "Reverse Charge Should Be Applied For This Transaction."
            ElseIf jkmsg <> "" Then
                jkmsg = jkmsg & vbCr & "Transactions For Gst Applicable Product Exceeded From RS 5000.00 In A Day." & vbCr & "Reverse Charge Should Be Applied For This And Above Transaction." & vbCr & "You Have To Modify All Above Transaction To Apply Check To True For Self Invoice Applicable."
            End If

            If StopMsgForCurr = False Then
                If jkmsg.Trim() = "" Then GoTo L2
                jkmsg = jkmsg & vbCr & "Would You Like To Apply Check To True For Self Invoice Applicable For This Transaction?"
                jkresult = MsgBox(jkmsg, MsgBoxStyle.Information + MsgBoxStyle.YesNo, "PMS")
            Else
                ' With nothing listed, no box is shown and jkresult keeps the caller's value.
                If jkmsg.Trim() = "" Then GoTo L2
                jkresult = MsgBox(jkmsg, MsgBoxStyle.Information, "PMS")
                ' The Ok of an information box is mapped to No, so the mark is not applied.
                If jkresult = MsgBoxResult.Ok Then
                    jkresult = MsgBoxResult.No
                End If
            End If
        End If
L2:
        If Mytable_s.State = 1 Then Mytable_s.Close()
        Exit Function
L1:
        MsgBox(Err.Description, MsgBoxStyle.Information)
        Resume Next
    End Function

End Module
