Imports Microsoft.Office.Interop.Access.Dao
Imports PmsAcFrNet4.SK_ModAdjustBill
Imports PmsAcFrNet4.SK_ModAdjustBill.ADJ_TYPE

Partial Module SK_ModAdjustBillDAO

    ''' <summary>
    ''' Settles the bill P_Sno of kind P_AdType against the documents listed in P_AdjDetail. With
    ''' P_UpdType 0 each amount is added to Paid; with any other value it is taken off, which
    ''' reverses an earlier settlement. P_Db must be an open database, and every Paid and adjustment
    ''' value it writes is clamped at zero.
    ''' </summary>
    Public Function SK_UPDATETADJBILLSDAO(ByRef P_Sno As Object, ByRef P_AdjDetail As Object, ByRef P_AdType As ADJ_TYPE, Optional ByRef P_UpdType As Integer = 0, Optional ByRef P_Db As Database = Nothing) As Object


        ' Under this setting a failing statement (a query, a missing field, an index past the end
        ' of a list) does not stop the routine; the next statement runs.
        On Error Resume Next
        Dim vVarArr As Object = Nothing
        Dim vRecCnt As Object = Nothing, vAdjSR As Object = Nothing, vAdjMR As Object = Nothing
        Dim vNewPaid As Object = Nothing, vOldPaid As Object = Nothing
        Dim vOldAdjMon As Object = Nothing, vNewAdjMon As Object = Nothing
        Dim vOldPAdjMon As Object = Nothing, vNewPAdjMon As Object = Nothing
        Dim vCond As Object = Nothing
        Dim vJType As Object = Nothing
        Dim mempAmt As Object = Nothing
        Dim vTotal As Object = Nothing
        Dim vRs As Recordset
        Dim vFdName As Object = Nothing, vFdpName As Object = Nothing
        Dim vLoopCnt As Object = Nothing
        Dim vArrNos As Object = Nothing
        Dim vArrAmts As Object = Nothing
        Dim aType As Object = Nothing
        Dim vSnoNo As Object = Nothing, mempTyp As Object = Nothing, mJnltyp As Object = Nothing
        ' With a blank detail string no linked document is touched, but the settled bill below is
        ' still opened and rewritten.
        If LTrim(RTrim(P_AdjDetail)) <> "" Then
            ' The detail string has four "::" parts: document numbers, amounts, type codes and
            ' journal types. Each part is a comma list, and the lists are paired by position, so
            ' all four need as many items as the numbers list.
            vVarArr = Split(P_AdjDetail, "::")

            vArrNos = Split(vVarArr(0), ",")
            vArrAmts = Split(vVarArr(1), ",")
            aType = Split(vVarArr(2), ",") '18700
            vJType = Split(vVarArr(3), ",") '18700

            For vLoopCnt = LBound(vArrNos) To UBound(vArrNos)
                ' Quotes are doubled because the number is placed inside a quoted SQL literal.
                vSnoNo = Replace(vArrNos(vLoopCnt), "'", "''")
                mempAmt = vArrAmts(vLoopCnt)
                mempTyp = aType(vLoopCnt)
                mJnltyp = vJType(vLoopCnt)
                ' The totals are summed before the blank and zero checks below, so a skipped entry
                ' still counts towards the bill's totals.
                vTotal = Val(vTotal) + Val(mempAmt)

                ' An entry whose type code matches the bill's own kind (1 for sale, 31 for
                ' transfer-out, 6 for purchase, 8 for transfer-in) goes to Adjustment. Every other
                ' entry goes to padjustment, including all entries for the other adjustment kinds.
                ' Example: a sale with amounts "100,50" and types "1,11" gives total 150,
                ' Adjustment part 100 and padjustment part 50.
                If (P_AdType = ADJ_SALE And Val(mempTyp) = 1) Or (P_AdType = ADJ_TOUT And Val(mempTyp) = 31) _
                    Or (P_AdType = ADJ_PUR And Val(mempTyp) = 6) Or (P_AdType = ADJ_TIN And Val(mempTyp) = 8) Then
                    vAdjSR = Val(vAdjSR) + Val(mempAmt)
                Else
                    vAdjMR = Val(vAdjMR) + Val(mempAmt)
                End If
                ' Only an entry with a number and an amount above zero changes a linked document.
                If LTrim(RTrim(vSnoNo)) <> "" And Val(mempAmt) > 0 Then

                    ' The table is chosen from the adjustment kind, the type code and the journal
                    ' type. A combination not listed here opens no new recordset.
                    If P_AdType = ADJ_SALE Then

                        ' Journal types are compared upper-cased, so their case in the detail
                        ' string does not matter.
                        If Val(mempTyp) = 1 And UCase(mJnltyp) = "OPENINGCR" Then '18700

                            vRs = P_Db.OpenRecordset("Select Openingbalance.Paid As Paid From openingbalance Where openingbalance.no1 = " & _
                                "'" & vSnoNo & "' And Openingbalance.Type = 'Credit'" & " And Openingbalance.cramount > (0)")

                        ElseIf Val(mempTyp) = 1 Then
                            vRs = P_Db.OpenRecordset("Select Credit.Paid As Paid From Credit Where Credit.Creditno = " & _
                                            "'" & vSnoNo & "'")

                        ElseIf Val(mempTyp) = "11" Then
                            vRs = P_Db.OpenRecordset("Select moneydetail.Paid As Paid From moneydetail Where moneydetail.mno = " & _
                                                     "'" & vSnoNo & "'" & " And moneydetail.cramount > (0)")

                        End If
                    ElseIf P_AdType = ADJ_TOUT Then
                        If Val(mempTyp) = 31 And UCase(mJnltyp) = "OPENINGCR" Then

                            vRs = P_Db.OpenRecordset("Select Openingbalance.Paid As Paid From openingbalance Where openingbalance.no1 = " & _
                                "'" & vSnoNo & "' And Openingbalance.Type = 'Credit'" & " And Openingbalance.cramount > (0)")
                        ElseIf Val(mempTyp) = 31 Then
                            vRs = P_Db.OpenRecordset("Select Credit.Paid As Paid From Credit Where Credit.Creditno = " & _
                                            "'" & vSnoNo & "'")

                        ElseIf Val(mempTyp) = 32 Then
                            vRs = P_Db.OpenRecordset("Select moneydetail.Paid As Paid From moneydetail Where moneydetail.mno = " & _
                                                     "'" & vSnoNo & "'" & " And moneydetail.cramount > (0)")

                        End If
                    ElseIf P_AdType = ADJ_PUR Then

                        If Val(mempTyp) = 6 And UCase(mJnltyp) = "OPENINGDR" Then '18700
                            vRs = P_Db.OpenRecordset("Select Openingbalance.Paid As Paid From openingbalance Where openingbalance.no1 = " & _
                                "'" & vSnoNo & "' And Openingbalance.Type = 'Debit'" & " And Openingbalance.dramount > (0)")

                        ElseIf Val(mempTyp) = 6 Then
                            vRs = P_Db.OpenRecordset("Select Debit.Paid As Paid From Debit Where Debit.Creditno = " & _
                                                    "'" & vSnoNo & "'")

                        ElseIf Val(mempTyp) = 7 Then
                            vRs = P_Db.OpenRecordset("Select Voucherdetail.Paid As Paid From Voucherdetail Where Voucherdetail.mno = " & _
                                                    "'" & vSnoNo & "'" & " And Voucherdetail.dramount > (0)")

                        End If
                    ElseIf P_AdType = ADJ_TIN Then
                        If Val(mempTyp) = 8 And UCase(mJnltyp) = "OPENINGDR" Then
                            vRs = P_Db.OpenRecordset("Select Openingbalance.Paid As Paid From openingbalance Where openingbalance.no1 = " & _
                                "'" & vSnoNo & "' And Openingbalance.Type = 'Debit'" & " And Openingbalance.dramount > (0)")

                        ElseIf Val(mempTyp) = 8 Then
                            vRs = P_Db.OpenRecordset("Select Debit.Paid As Paid From Debit Where Debit.Creditno = " & _
                                                    "'" & vSnoNo & "'")

                        ElseIf Val(mempTyp) = 9 Then
                            vRs = P_Db.OpenRecordset("Select Voucherdetail.Paid As Paid From Voucherdetail Where Voucherdetail.mno = " & _
                                                    "'" & vSnoNo & "'" & " And Voucherdetail.dramount > (0)")
                        End If
                    ElseIf P_AdType = ADJ_CDT Then
                        If Val(mempTyp) = 3 And UCase(mJnltyp) = "OPENING" Then
                            vRs = P_Db.OpenRecordset("Select Openingbalance.Paid As Paid From openingbalance Where openingbalance.no1 = " & _
                                "'" & vSnoNo & "' And Openingbalance.Type = 'Distribution'" & " And Openingbalance.dramount > (0)")

                        ElseIf Val(mempTyp) = 3 And UCase(mJnltyp) = "DISTRIBUTION" Then
                            vRs = P_Db.OpenRecordset("Select Sale.Paid As Paid From Sale Where Sale.Invno = " & _
                                                    "'" & vSnoNo & "'")

                        ElseIf Val(mempTyp) = 3 And UCase(mJnltyp) = "TRANSFEROUT" Then
                            vRs = P_Db.OpenRecordset("Select Transferout.Paid As Paid From Transferout Where Transferout.Invno = " & _
                                                "'" & vSnoNo & "'")

                        ElseIf Val(mempTyp) = 3 And UCase(mJnltyp) = "JOURNAL" Then
                            vRs = P_Db.OpenRecordset("Select Journaldetail.Paid As Paid From Journaldetail Where Journaldetail.mno = " & _
                                                "'" & vSnoNo & "'" & " And Journaldetail.dramount > (0)")
                        End If
                    ElseIf P_AdType = ADJ_DBT Then
                        If Val(mempTyp) = 11 And UCase(mJnltyp) = "OPENING" Then
                            vRs = P_Db.OpenRecordset("Select Openingbalance.Paid As Paid From openingbalance Where openingbalance.no1 = " & _
                                "'" & vSnoNo & "' And Openingbalance.Type = 'Purchase'" & " And Openingbalance.cramount > (0)")

                        ElseIf Val(mempTyp) = 11 And UCase(mJnltyp) = "PURCHASE" Then
                            vRs = P_Db.OpenRecordset("Select Purchase.Paid As Paid From Purchase Where Purchase.Sno = " & _
                                                    "'" & vSnoNo & "'")

                        ElseIf Val(mempTyp) = 11 And UCase(mJnltyp) = "TRANSFERIN" Then
                            vRs = P_Db.OpenRecordset("Select TransferIn.Paid As Paid From TransferIn Where TransferIn.Sno = " & _
                                                "'" & vSnoNo & "'")

                        End If
                    ElseIf P_AdType = ADJ_MRT Then
                        If Val(mempTyp) = 15 And UCase(mJnltyp) = "OPENING" Then
                            vRs = P_Db.OpenRecordset("Select Openingbalance.Paid As Paid From openingbalance Where openingbalance.no1 = " & _
                                "'" & vSnoNo & "' And Openingbalance.Type = 'Distribution'" & " And Openingbalance.dramount > (0)")

                        ElseIf Val(mempTyp) = 15 And UCase(mJnltyp) = "DISTRIBUTION" Then
                            vRs = P_Db.OpenRecordset("Select Sale.Paid As Paid From Sale Where Sale.Invno = " & _
                                                    "'" & vSnoNo & "'")

                        ElseIf Val(mempTyp) = 15 And UCase(mJnltyp) = "TRANSFEROUT" Then
                            vRs = P_Db.OpenRecordset("Select Transferout.Paid As Paid From Transferout Where Transferout.Invno = " & _
                                                "'" & vSnoNo & "'")

                        ElseIf Val(mempTyp) = 15 And UCase(mJnltyp) = "JOURNAL" Then
                            vRs = P_Db.OpenRecordset("Select Journaldetail.Paid As Paid From Journaldetail Where Journaldetail.mno = " & _
                                                "'" & vSnoNo & "'" & " And Journaldetail.dramount > (0)")

                        ElseIf Val(mempTyp) = 15 And UCase(mJnltyp) = "MJOURNAL" Then
                            vRs = P_Db.OpenRecordset("Select mJournaldetail.Paid As Paid From mJournaldetail Where mJournaldetail.mno = " & _
                                                "'" & vSnoNo & "'" & " And mJournaldetail.dramount > (0)")

                        End If
                    ElseIf P_AdType = ADJ_VHR Then
                        If Val(mempTyp) = 4 And UCase(mJnltyp) = "OPENING" Then
                            vRs = P_Db.OpenRecordset("Select Openingbalance.Paid As Paid From openingbalance Where openingbalance.no1 = " & _
                                "'" & vSnoNo & "' And Openingbalance.Type = 'Purchase'" & " And Openingbalance.cramount > (0)")

                        ElseIf Val(mempTyp) = 4 And UCase(mJnltyp) = "PURCHASE" Then
                            vRs = P_Db.OpenRecordset("Select Purchase.Paid As Paid From Purchase Where Purchase.Sno = " & _
                                                    "'" & vSnoNo & "'")

                        ElseIf Val(mempTyp) = 4 And UCase(mJnltyp) = "TRANSFERIN" Then
                            vRs = P_Db.OpenRecordset("Select TransferIn.Paid As Paid From TransferIn Where TransferIn.Sno = " & _
                                                "'" & vSnoNo & "'")

                        ElseIf Val(mempTyp) = 4 And UCase(mJnltyp) = "JOURNAL" Then
                            vRs = P_Db.OpenRecordset("Select Journaldetail.Paid As Paid From Journaldetail Where Journaldetail.mno = " & _
                                                "'" & vSnoNo & "'" & " And Journaldetail.cramount > (0)")

                        End If
                    ElseIf P_AdType = ADJ_JRNCR Then
                        If Val(mempTyp) = 20 And UCase(mJnltyp) = "OPENING" Then
                            vRs = P_Db.OpenRecordset("Select Openingbalance.Paid As Paid From openingbalance Where openingbalance.no1 = " & _
                                "'" & vSnoNo & "' And Openingbalance.Type = 'Distribution'" & " And Openingbalance.dramount > (0)")

                        ElseIf Val(mempTyp) = 20 And UCase(mJnltyp) = "DISTRIBUTION" Then
                            vRs = P_Db.OpenRecordset("Select Sale.Paid As Paid From Sale Where Sale.Invno = " & _
                                                    "'" & vSnoNo & "'")

                        ElseIf Val(mempTyp) = 20 And UCase(mJnltyp) = "TRANSFEROUT" Then
                            vRs = P_Db.OpenRecordset("Select Transferout.Paid As Paid From Transferout Where Transferout.Invno = " & _
                                                "'" & vSnoNo & "'")

                        ElseIf Val(mempTyp) = 20 And UCase(mJnltyp) = "JOURNAL" Then
                            vRs = P_Db.OpenRecordset("Select Journaldetail.Paid As Paid From Journaldetail Where Journaldetail.mno = " & _
                                                "'" & vSnoNo & "'" & " And Journaldetail.dramount > (0)")

                        ElseIf Val(mempTyp) = 20 And UCase(mJnltyp) = "DEBITNOTE" Then
                            vRs = P_Db.OpenRecordset("Select Debit.Paid As Paid From Debit Where Debit.Creditno = " & _
                                                "'" & vSnoNo & "'")

                        ElseIf Val(mempTyp) = 20 And UCase(mJnltyp) = "VOUCHER" Then
                            vRs = P_Db.OpenRecordset("Select voucherdetail.Paid As Paid From voucherdetail Where voucherdetail.mno = " & _
                                                "'" & vSnoNo & "'" & " And voucherdetail.dramount > (0)")

                        End If
                    ElseIf P_AdType = ADJ_JRNDR Then
                        ' The type is given as a one-item IN list.
                        If Val(mempTyp) = 21 And UCase(mJnltyp) = "OPENINGCR" Then '18700
                            vCond = "'CREDIT'"
                            vRs = P_Db.OpenRecordset("Select Openingbalance.Paid As Paid From openingbalance Where openingbalance.no1 = " & _
                                "'" & vSnoNo & "' And Openingbalance.Type in (" & vCond & ") And Openingbalance.cramount > (0)")

                        ElseIf Val(mempTyp) = 21 And UCase(mJnltyp) = "PURCHASE" Then '18700
                            vRs = P_Db.OpenRecordset("Select Purchase.Paid As Paid From Purchase Where Purchase.Sno = " & _
                                                    "'" & vSnoNo & "'")

                        ElseIf Val(mempTyp) = 21 And UCase(mJnltyp) = "TRANSFERIN" Then '18700
                            vRs = P_Db.OpenRecordset("Select TransferIn.Paid As Paid From TransferIn Where TransferIn.Sno = " & _
                                                "'" & vSnoNo & "'")

                        ElseIf Val(mempTyp) = 21 And UCase(mJnltyp) = "JOURNAL" Then '18700
                            vRs = P_Db.OpenRecordset("Select Journaldetail.Paid As Paid From Journaldetail Where Journaldetail.mno = " & _
                                                "'" & vSnoNo & "'" & " And Journaldetail.cramount > (0)")

                        ElseIf Val(mempTyp) = 21 And UCase(mJnltyp) = "CREDITNOTE" Then '18700
                            vRs = P_Db.OpenRecordset("Select Credit.Paid As Paid From Credit Where Credit.Creditno = " & _
                                                "'" & vSnoNo & "'")

                        End If
                    ElseIf P_AdType = ADJ_MJRNCR Then
                        ' Uses the same type codes and journal types as ADJ_JRNCR, apart from
                        ' VOUCHER. Only the bill table chosen below differs.
                        If Val(mempTyp) = 20 And UCase(mJnltyp) = "OPENING" Then
                            vRs = P_Db.OpenRecordset("Select Openingbalance.Paid As Paid From openingbalance Where openingbalance.no1 = " & _
                                "'" & vSnoNo & "' And Openingbalance.Type = 'Distribution'" & " And Openingbalance.dramount > (0)")

                        ElseIf Val(mempTyp) = 20 And UCase(mJnltyp) = "DISTRIBUTION" Then
                            vRs = P_Db.OpenRecordset("Select Sale.Paid As Paid From Sale Where Sale.Invno = " & _
                                                    "'" & vSnoNo & "'")

                        ElseIf Val(mempTyp) = 20 And UCase(mJnltyp) = "TRANSFEROUT" Then
                            vRs = P_Db.OpenRecordset("Select Transferout.Paid As Paid From Transferout Where Transferout.Invno = " & _
                                                "'" & vSnoNo & "'")

                        ElseIf Val(mempTyp) = 20 And UCase(mJnltyp) = "JOURNAL" Then
                            vRs = P_Db.OpenRecordset("Select Journaldetail.Paid As Paid From Journaldetail Where Journaldetail.mno = " & _
                                                "'" & vSnoNo & "'" & " And Journaldetail.dramount > (0)")

                        ElseIf Val(mempTyp) = 20 And UCase(mJnltyp) = "DEBITNOTE" Then
                            vRs = P_Db.OpenRecordset("Select Debit.Paid As Paid From Debit Where Debit.Creditno = " & _
                                                "'" & vSnoNo & "'")

                        End If
                    ElseIf P_AdType = ADJ_MJRNDR Then

                        ' Uses the same type codes and journal types as ADJ_JRNDR. Only the bill
                        ' table chosen below differs.
                        If Val(mempTyp) = 21 And UCase(mJnltyp) = "OPENINGCR" Then
                            vCond = "'CREDIT'"
                            vRs = P_Db.OpenRecordset("Select Openingbalance.Paid As Paid From openingbalance Where openingbalance.no1 = " & _
                                "'" & vSnoNo & "' And Openingbalance.Type in (" & vCond & ") And Openingbalance.cramount > (0)")

                        ElseIf Val(mempTyp) = 21 And UCase(mJnltyp) = "PURCHASE" Then
                            vRs = P_Db.OpenRecordset("Select Purchase.Paid As Paid From Purchase Where Purchase.Sno = " & _
                                                    "'" & vSnoNo & "'")

                        ElseIf Val(mempTyp) = 21 And UCase(mJnltyp) = "TRANSFERIN" Then
                            vRs = P_Db.OpenRecordset("Select TransferIn.Paid As Paid From TransferIn Where TransferIn.Sno = " & _
                                                "'" & vSnoNo & "'")

                        ElseIf Val(mempTyp) = 21 And UCase(mJnltyp) = "JOURNAL" Then
                            vRs = P_Db.OpenRecordset("Select Journaldetail.Paid As Paid From Journaldetail Where Journaldetail.mno = " & _
                                                "'" & vSnoNo & "'" & " And Journaldetail.cramount > (0)")

                        ElseIf Val(mempTyp) = 21 And UCase(mJnltyp) = "CREDITNOTE" Then
                            vRs = P_Db.OpenRecordset("Select Credit.Paid As Paid From Credit Where Credit.Creditno = " & _
                                                "'" & vSnoNo & "'")

                        End If

                    End If

                    ' The count only shows whether a row was found. Only the current row is
                    ' edited, so a number matching several rows changes just the first.
                    vRecCnt = vRs.RecordCount
                    If vRecCnt > 0 Then 'rec cnt
                        vOldPaid = vRs.Fields("Paid").Value
                        If IsDBNull(vOldPaid) Then vOldPaid = 0
                        If P_UpdType = 0 Then
                            ' Example: with an old Paid of 200 and an amount of 50, adding gives
                            ' 250 and reversing gives 150. Reversing 250 from 200 gives 0 after
                            ' the clamp below.
                            vNewPaid = Val(vOldPaid) + Val(mempAmt)
                        Else
                            vNewPaid = Val(vOldPaid) - Val(mempAmt)
                        End If

                        ' Paid never goes below zero. A reversal larger than the stored value
                        ' leaves 0, not the difference.
                        If Val(vNewPaid) < 0 Then
                            vNewPaid = 0
                        End If

                        vRs.Edit()
                        vRs.Fields("Paid").Value = Val(vNewPaid)
                        vRs.Update()
                    End If 'rec cnt
                    ' Closed for every processed entry, so the next entry opens its own recordset.
                    vRs.Close()
                End If
            Next vLoopCnt
        End If
        ' The bill's table follows its kind. For money, voucher and journal bills only the row on
        ' the stated credit or debit side is chosen.
        If P_AdType = ADJ_SALE Then
            vRs = P_Db.OpenRecordset("Select * From Sale Where Invno = " & "'" & Replace(P_Sno, "'", "''") & "'")
        ElseIf P_AdType = ADJ_TOUT Then
            vRs = P_Db.OpenRecordset("Select * From Transferout Where Invno = " & "'" & Replace(P_Sno, "'", "''") & "'")
        ElseIf P_AdType = ADJ_PUR Then
            vRs = P_Db.OpenRecordset("Select * From Purchase Where Sno = " & "'" & Replace(P_Sno, "'", "''") & "'")
        ElseIf P_AdType = ADJ_TIN Then
            vRs = P_Db.OpenRecordset("Select * From Transferin Where Sno = " & "'" & Replace(P_Sno, "'", "''") & "'")
        ElseIf P_AdType = ADJ_CDT Then
            vRs = P_Db.OpenRecordset("Select * From Credit Where Creditno = " & "'" & Replace(P_Sno, "'", "''") & "'")
        ElseIf P_AdType = ADJ_DBT Then
            vRs = P_Db.OpenRecordset("Select * From Debit Where Creditno = " & "'" & Replace(P_Sno, "'", "''") & "'")
        ElseIf P_AdType = ADJ_MRT Then
            vRs = P_Db.OpenRecordset("Select * From moneydetail Where mno = " & "'" & Replace(P_Sno, "'", "''") & "'" & " And cramount > (0)")
        ElseIf P_AdType = ADJ_VHR Then
            vRs = P_Db.OpenRecordset("Select * From Voucherdetail Where mno = " & "'" & Replace(P_Sno, "'", "''") & "'" & " And dramount > (0)")
        ElseIf P_AdType = ADJ_JRNCR Then
            vRs = P_Db.OpenRecordset("Select * From Journaldetail Where mno = " & "'" & Replace(P_Sno, "'", "''") & "'" & " And cramount > (0)")
        ElseIf P_AdType = ADJ_JRNDR Then
            vRs = P_Db.OpenRecordset("Select * From Journaldetail Where mno = " & "'" & Replace(P_Sno, "'", "''") & "'" & " And dramount > (0)")
        ElseIf P_AdType = ADJ_MJRNCR Then
            vRs = P_Db.OpenRecordset("Select * From MJournaldetail Where mno = " & "'" & Replace(P_Sno, "'", "''") & "'" & " And cramount > (0)")
        ElseIf P_AdType = ADJ_MJRNDR Then
            vRs = P_Db.OpenRecordset("Select * From MJournaldetail Where mno = " & "'" & Replace(P_Sno, "'", "''") & "'" & " And dramount > (0)")
        End If
        vRecCnt = vRs.RecordCount

        If vRecCnt > 0 Then 'rec cnt
            ' Cleared first so that, if a field is missing, its name stays blank and its write
            ' below is skipped.
            vFdName = ""
            vFdpName = ""
            vFdName = vRs.Fields("Adjustment").Name
            vFdpName = vRs.Fields("padjustment").Name
            ' A blank stored value counts as zero.
            If "" & vRs.Fields("Paid").Value <> "" Then
                vOldPaid = vRs.Fields("Paid").Value
            Else
                vOldPaid = 0
            End If
            If "" & vRs.Fields("Adjustment").Value <> "" Then
                vOldAdjMon = vRs.Fields("Adjustment").Value
            Else
                vOldAdjMon = 0
            End If
            If "" & vRs.Fields("padjustment").Value <> "" Then
                vOldPAdjMon = vRs.Fields("padjustment").Value
            Else
                vOldPAdjMon = 0
            End If
            ' Example: old Paid 500, Adjustment 100, padjustment 20, with a total of 150 split 100
            ' and 50. Adding gives 650, 200 and 70. Reversing gives 350, 0 and -30, which the
            ' clamps below turn into 0.
            If P_UpdType = 0 Then
                vNewPaid = Val(vOldPaid) + Val(vTotal)
                vNewAdjMon = Val(vOldAdjMon) + Val(vAdjSR)
                vNewPAdjMon = Val(vOldPAdjMon) + Val(vAdjMR)

            Else
                vNewPaid = Val(vOldPaid) - Val(vTotal)
                vNewAdjMon = Val(vOldAdjMon) - Val(vAdjSR)
                vNewPAdjMon = Val(vOldPAdjMon) - Val(vAdjMR)
            End If


            ' Each of the three values is clamped at zero on its own, so a reversal can leave Paid
            ' and the two adjustment totals out of step.
            If Val(vNewPaid) < 0 Then
                vNewPaid = 0
            End If
            If Val(vNewAdjMon) < 0 Then
                vNewAdjMon = 0
            End If
            If Val(vNewPAdjMon) < 0 Then
                vNewPAdjMon = 0
            End If

            ' Paid is always written. The two adjustment fields are written only when their names
            ' were read above.
            vRs.Edit()
            vRs.Fields("Paid").Value = Val(vNewPaid)

            If LTrim(RTrim(vFdName)) <> "" Then
                vRs.Fields("Adjustment").Value = Val(vNewAdjMon)
            End If
            If LTrim(RTrim(vFdpName)) <> "" Then
                vRs.Fields("padjustment").Value = Val(vNewPAdjMon)
            End If

            vRs.Update()
        End If
        ' Closed even when no bill row was found.
        vRs.Close()
    End Function
End Module
