Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module SK_ModAdjustBill
    ''Fn To UPDATE THE TRANSACTION AND THEIR ADJUSTMENTS
    Public Function SK_UPDATETADJBILLS(ByRef P_Sno As Object, ByRef P_AdjDetail As Object, ByRef P_AdType As ADJ_TYPE, Optional ByRef P_UpdType As Integer = 0)
        ' Adds the settled amounts (P_UpdType 0) or reverses them (any other value) on each
        ' referenced bill, then applies the totals to the settling document P_Sno. Any statement
        ' that raises an error is skipped and the next one runs, so a bad row or a missing field
        ' does not stop the routine.
        On Error Resume Next
        Dim RSSALE1 As New ADODB.Recordset
        Dim RSSALE2 As New ADODB.Recordset
        Dim RowAdj As Object
        Dim AdjDetail As Object
        Dim AdjAmt As Object
        Dim AdjAmt1 As Object
        Dim AdjAmt2 As Object
        Dim FndAdjAmt As Object, FndAdjAmt1 As Object
        Dim TotPaid As Object, OldPaid As Object, NewPaid As Object
        Dim FldName As Object, FldNameP As Object, OldAdj As Object, NewAdj As Object, OldPAdj As Object, NewPAdj As Object
        Dim AdjustDetail As Object, AdjustDetail1 As Object
        Dim Type1 As Object, Bno1 As Object, Bno As Object
        Dim Type As Object

        ' A blank detail string skips every bill update, but the settling document below is still
        ' opened and written back.
        If LTrim(RTrim(P_AdjDetail)) <> "" Then
            ' The detail has four "::" sections, and each is a comma list: bill numbers, amounts,
            ' adjustment codes and bill types. For example "S1,S2::100,50::1,11::CREDIT,X" gives
            ' two rows: S1 for 100 with code 1, and S2 for 50 with code 11.
            AdjDetail = Split(P_AdjDetail, "::")

            Bno1 = Split(AdjDetail(0), ",")
            FndAdjAmt1 = Split(AdjDetail(1), ",")
            AdjustDetail1 = Split(AdjDetail(2), ",")
            Type1 = Split(AdjDetail(3), ",")

            ' The four lists are read by the same index, so they must hold the same number of
            ' entries. The bill-number list sets the row count.
            For RowAdj = LBound(Bno1) To UBound(Bno1)
                ' Single quotes are doubled so the bill number can sit inside the quoted SQL
                ' literals below.
                Bno = Replace(Bno1(RowAdj), "'", "''")
                FndAdjAmt = FndAdjAmt1(RowAdj)
                AdjustDetail = AdjustDetail1(RowAdj)
                Type = Type1(RowAdj)

                ' Every row's amount counts toward the settling document's Paid total. This
                ' includes rows that are skipped below for a blank bill number or an amount that
                ' is not positive.
                AdjAmt = Val(AdjAmt) + Val(FndAdjAmt)

                ' Codes 1, 31, 6 and 8, each only with its own document type, send the amount to
                ' Adjustment; every other row goes to padjustment. For credit notes, debit notes,
                ' receipts, vouchers and journals no code matches here, so all of their amounts go
                ' to padjustment. Example: sale rows of 100 (code 1) and 50 (code 11) give AdjAmt
                ' 150, AdjAmt1 100 and AdjAmt2 50.
                If ((P_AdType = ADJ_TYPE.ADJ_SALE) And (Val(AdjustDetail) = 1)) Or ((P_AdType = ADJ_TYPE.ADJ_TOUT) And (Val(AdjustDetail) = 31)) Or ((P_AdType = ADJ_TYPE.ADJ_PUR) And (Val(AdjustDetail) = 6)) Or ((P_AdType = ADJ_TYPE.ADJ_TIN) And (Val(AdjustDetail) = 8)) Then ''for tds amount in purchase
                    AdjAmt1 = Val(AdjAmt1) + Val(FndAdjAmt)
                Else
                    AdjAmt2 = Val(AdjAmt2) + Val(FndAdjAmt)
                End If

                ' Only rows with a bill number and a positive amount touch a bill. A row whose
                ' code and type match no branch below opens nothing.
                If Not (LTrim(RTrim(Bno)) = "") And (Val(FndAdjAmt) > 0) Then
                    ' Each document type pairs one adjustment code with the bill tables it may
                    ' settle. Opening balances are found by no1 and need the matching side amount
                    ' to be above zero.
                    If P_AdType = ADJ_TYPE.ADJ_SALE Then
                        If (Val(AdjustDetail) = 1) And (UCase(Type) = "OPENINGCR") Then
                            RSSALE1.Open("Select Openingbalance.Paid As Paid From openingbalance Where openingbalance.no1 = '" & Bno & "' And Openingbalance.Type = 'Credit' And Openingbalance.cramount > (0)", G_Con, 3, 2)
                        ElseIf Val(AdjustDetail) = 1 Then
                            RSSALE1.Open("Select Credit.Paid As Paid From Credit Where Credit.Creditno = '" & Bno & "'", G_Con, 3, 2)
                        ElseIf Val(AdjustDetail) = "11" Then
                            RSSALE1.Open("Select moneydetail.Paid As Paid From moneydetail Where moneydetail.mno = '" & Bno & "' And moneydetail.cramount > (0)", G_Con, 3, 2)
                        End If
                    ElseIf P_AdType = ADJ_TYPE.ADJ_TOUT Then
                        If (Val(AdjustDetail) = 31) And (UCase(Type) = "OPENINGCR") Then
                            RSSALE1.Open("Select Openingbalance.Paid As Paid From openingbalance Where openingbalance.no1 = '" & Bno & "' And Openingbalance.Type = 'Credit' And Openingbalance.cramount > (0)", G_Con, 3, 2)
                        ElseIf Val(AdjustDetail) = 31 Then
                            RSSALE1.Open("Select Credit.Paid As Paid From Credit Where Credit.Creditno = '" & Bno & "'", G_Con, 3, 2)
                        ElseIf Val(AdjustDetail) = 32 Then
                            RSSALE1.Open("Select moneydetail.Paid As Paid From moneydetail Where moneydetail.mno = '" & Bno & "' And moneydetail.cramount > (0)", G_Con, 3, 2)
                        End If
                    ElseIf P_AdType = ADJ_TYPE.ADJ_PUR Then
                        If (Val(AdjustDetail) = 6) And (UCase(Type) = "OPENINGDR") Then
                            RSSALE1.Open("Select Openingbalance.Paid As Paid From openingbalance Where openingbalance.no1 = '" & Bno & "' And Openingbalance.Type = 'Debit' And Openingbalance.dramount > (0)", G_Con, 3, 2)
                        ElseIf Val(AdjustDetail) = 6 Then
                            RSSALE1.Open("Select Debit.Paid As Paid From Debit Where Debit.Creditno = '" & Bno & "'", G_Con, 3, 2)
                        ElseIf Val(AdjustDetail) = 7 Then            ''Voucher Detail In Voucher Table
                            RSSALE1.Open("Select Voucherdetail.Paid As Paid From Voucherdetail Where Voucherdetail.mno = '" & Bno & "' And Voucherdetail.dramount > (0)", G_Con, 3, 2)
                        End If
                    ElseIf P_AdType = ADJ_TYPE.ADJ_TIN Then
                        If (Val(AdjustDetail) = 8) And (UCase(Type) = "OPENINGDR") Then
                            RSSALE1.Open("Select Openingbalance.Paid As Paid From openingbalance Where openingbalance.no1 = '" & Bno & "' And Openingbalance.Type = 'Debit' And Openingbalance.dramount > (0)", G_Con, 3, 2)
                        ElseIf Val(AdjustDetail) = 8 Then
                            RSSALE1.Open("Select Debit.Paid As Paid From Debit Where Debit.Creditno = '" & Bno & "'", G_Con, 3, 2)
                        ElseIf Val(AdjustDetail) = 9 Then            ''Voucher Detail In Voucher Table
                            RSSALE1.Open("Select Voucherdetail.Paid As Paid From Voucherdetail Where Voucherdetail.mno = '" & Bno & "' And Voucherdetail.dramount > (0)", G_Con, 3, 2)
                        End If
                    ElseIf P_AdType = ADJ_TYPE.ADJ_CDT Then
                        If (Val(AdjustDetail) = 3) And (UCase(Type) = "OPENING") Then 'FOR OPENING STOCK ADJUSTMENT IN CREDIT NOTE
                            RSSALE1.Open("Select Openingbalance.Paid As Paid From openingbalance Where openingbalance.no1 = '" & Bno & "' And Openingbalance.Type = 'Distribution' And Openingbalance.dramount > (0)", G_Con, 3, 2)
                        ElseIf (Val(AdjustDetail) = 3) And (UCase(Type) = "DISTRIBUTION") Then
                            RSSALE1.Open("Select Sale.Paid As Paid From Sale Where Sale.Invno = '" & Bno & "'", G_Con, 3, 2)
                        ElseIf (Val(AdjustDetail) = 3) And (UCase(Type) = "TRANSFEROUT") Then
                            RSSALE1.Open("Select Transferout.Paid As Paid From Transferout Where Transferout.Invno = '" & Bno & "'", G_Con, 3, 2)
                        End If
                    ElseIf P_AdType = ADJ_TYPE.ADJ_DBT Then
                        If (Val(AdjustDetail) = 11) And (UCase(Type) = "OPENING") Then 'FOR OPENING STOCK ADJUSTMENT IN CREDIT NOTE
                            RSSALE1.Open("Select Openingbalance.Paid As Paid From openingbalance Where openingbalance.no1 = '" & Bno & "' And Openingbalance.Type = 'Purchase' And Openingbalance.cramount > (0)", G_Con, 3, 2)
                        ElseIf (Val(AdjustDetail) = 11) And (UCase(Type) = "PURCHASE") Then
                            RSSALE1.Open("Select Purchase.Paid As Paid From Purchase Where Purchase.Sno = '" & Bno & "'", G_Con, 3, 2)
                        ElseIf (Val(AdjustDetail) = 11) And (UCase(Type) = "TRANSFERIN") Then
                            RSSALE1.Open("Select TransferIn.Paid As Paid From TransferIn Where TransferIn.Sno = '" & Bno & "'", G_Con, 3, 2)
                        End If
                    ElseIf P_AdType = ADJ_TYPE.ADJ_MRT Then
                        If (Val(AdjustDetail) = 15) And (UCase(Type) = "OPENING") Then 'FOR Multiple Receipt ADJUSTMENT (Against bill)
                            RSSALE1.Open("Select Openingbalance.Paid As Paid From openingbalance Where openingbalance.no1 = '" & Bno & "' And Openingbalance.Type = 'Distribution' And Openingbalance.dramount > (0)", G_Con, 3, 2)
                        ElseIf (Val(AdjustDetail) = 15) And (UCase(Type) = "DISTRIBUTION") Then
                            RSSALE1.Open("Select Sale.Paid As Paid From Sale Where Sale.Invno = '" & Bno & "'", G_Con, 3, 2)
                        ElseIf (Val(AdjustDetail) = 15) And (UCase(Type) = "TRANSFEROUT") Then
                            RSSALE1.Open("Select Transferout.Paid As Paid From Transferout Where Transferout.Invno = '" & Bno & "'", G_Con, 3, 2)
                        End If
                    ElseIf P_AdType = ADJ_TYPE.ADJ_VHR Then
                        If (Val(AdjustDetail) = 4) And (UCase(Type) = "OPENING") Then 'FOR Vouchers
                            RSSALE1.Open("Select Openingbalance.Paid As Paid From openingbalance Where openingbalance.no1 = '" & Bno & "' And Openingbalance.Type = 'Purchase' And Openingbalance.cramount > (0)", G_Con, 3, 2)
                        ElseIf (Val(AdjustDetail) = 4) And (UCase(Type) = "PURCHASE") Then
                            RSSALE1.Open("Select Purchase.Paid As Paid From Purchase Where Purchase.Sno = '" & Bno & "'", G_Con, 3, 2)
                        ElseIf (Val(AdjustDetail) = 4) And (UCase(Type) = "TRANSFERIN") Then
                            RSSALE1.Open("Select TransferIn.Paid As Paid From TransferIn Where TransferIn.Sno = '" & Bno & "'", G_Con, 3, 2)
                        End If
                    ElseIf P_AdType = ADJ_TYPE.ADJ_JRNCR Then
                        If (Val(AdjustDetail) = 20) And (UCase(Type) = "OPENING") Then 'FOR Journal As Debit Entry (Debit Col. section)
                            RSSALE1.Open("Select Openingbalance.Paid As Paid From openingbalance Where openingbalance.no1 = '" & Bno & "' And Openingbalance.Type = 'Distribution' And Openingbalance.dramount > (0)", G_Con, 3, 2)
                        ElseIf (Val(AdjustDetail) = 20) And (UCase(Type) = "DISTRIBUTION") Then
                            RSSALE1.Open("Select Sale.Paid As Paid From Sale Where Sale.Invno = '" & Bno & "'", G_Con, 3, 2)
                        ElseIf (Val(AdjustDetail) = 20) And (UCase(Type) = "TRANSFEROUT") Then
                            RSSALE1.Open("Select Transferout.Paid As Paid From Transferout Where Transferout.Invno = '" & Bno & "'", G_Con, 3, 2)
                        ElseIf (Val(AdjustDetail) = 20) And (UCase(Type) = "JOURNAL") Then
                            RSSALE1.Open("Select Journaldetail.Paid As Paid From Journaldetail Where Journaldetail.mno = '" & Bno & "' And Journaldetail.dramount > (0)", G_Con, 3, 2)
                        ElseIf (Val(AdjustDetail) = 20) And (UCase(Type) = "DEBITNOTE") Then
                            RSSALE1.Open("Select Debit.Paid As Paid From Debit Where Debit.Creditno = '" & Bno & "'", G_Con, 3, 2)
                        End If
                    ElseIf P_AdType = ADJ_TYPE.ADJ_JRNDR Then
                        Type = "'Purchase','Credit'" 'FOR Journal As Credit Entry (Credit Col. section)
                        If (Val(AdjustDetail) = 21) And (UCase(Type) = "OPENINGCR") Then
                            RSSALE1.Open("Select Openingbalance.Paid As Paid From openingbalance Where openingbalance.no1 = '" & Bno & "' And Openingbalance.Type in (" & Type & ") And Openingbalance.cramount > (0)", G_Con, 3, 2)
                        ElseIf (Val(AdjustDetail) = 21) And (UCase(Type) = "PURCHASE") Then
                            RSSALE1.Open("Select Purchase.Paid As Paid From Purchase Where Purchase.Sno = '" & Bno & "'", G_Con, 3, 2)
                        ElseIf (Val(AdjustDetail) = 21) And (UCase(Type) = "TRANSFERIN") Then
                            RSSALE1.Open("Select TransferIn.Paid As Paid From TransferIn Where TransferIn.Sno = '" & Bno & "'", G_Con, 3, 2)
                        ElseIf (Val(AdjustDetail) = 21) And (UCase(Type) = "JOURNAL") Then
                            RSSALE1.Open("Select Journaldetail.Paid As Paid From Journaldetail Where Journaldetail.mno = '" & Bno & "' And Journaldetail.cramount > (0)", G_Con, 3, 2)
                        ElseIf (Val(AdjustDetail) = 21) And (UCase(Type) = "CREDITNOTE") Then
                            RSSALE1.Open("Select Credit.Paid As Paid From Credit Where Credit.Creditno = '" & Bno & "'", G_Con, 3, 2)
                        End If
                    ElseIf P_AdType = ADJ_TYPE.ADJ_MJRNCR Then
                        If (Val(AdjustDetail) = 20) And (UCase(Type) = "OPENING") Then 'FOR Multiple Journal As Debit Entry (Debit Col. section)
                            RSSALE1.Open("Select Openingbalance.Paid As Paid From openingbalance Where openingbalance.no1 = '" & Bno & "' And Openingbalance.Type = 'Distribution' And Openingbalance.dramount > (0)", G_Con, 3, 2)
                        ElseIf (Val(AdjustDetail) = 20) And (UCase(Type) = "DISTRIBUTION") Then
                            RSSALE1.Open("Select Sale.Paid As Paid From Sale Where Sale.Invno = '" & Bno & "'", G_Con, 3, 2)
                        ElseIf (Val(AdjustDetail) = 20) And (UCase(Type) = "TRANSFEROUT") Then
                            RSSALE1.Open("Select Transferout.Paid As Paid From Transferout Where Transferout.Invno = '" & Bno & "'", G_Con, 3, 2)
                        ElseIf (Val(AdjustDetail) = 20) And (UCase(Type) = "JOURNAL") Then
                            RSSALE1.Open("Select Journaldetail.Paid As Paid From Journaldetail Where Journaldetail.mno = '" & Bno & "' And Journaldetail.dramount > (0)", G_Con, 3, 2)
                        ElseIf (Val(AdjustDetail) = 20) And (UCase(Type) = "DEBITNOTE") Then
                            RSSALE1.Open("Select Debit.Paid As Paid From Debit Where Debit.Creditno = '" & Bno & "'", G_Con, 3, 2)
                        End If
                    ElseIf P_AdType = ADJ_TYPE.ADJ_MJRNDR Then
                        If (Val(AdjustDetail) = 21) And (UCase(Type) = "OPENINGCR") Then 'FOR Multiple Journal As Credit Entry (Credit Col. section)
                            RSSALE1.Open("Select Openingbalance.Paid As Paid From openingbalance Where openingbalance.no1 = '" & Bno & "' And Openingbalance.Type in (" & Type & ") And Openingbalance.cramount > (0)", G_Con, 3, 2)
                        ElseIf (Val(AdjustDetail) = 21) And (UCase(Type) = "PURCHASE") Then
                            RSSALE1.Open("Select Purchase.Paid As Paid From Purchase Where Purchase.Sno = '" & Bno & "'", G_Con, 3, 2)
                        ElseIf (Val(AdjustDetail) = 21) And (UCase(Type) = "TRANSFERIN") Then
                            RSSALE1.Open("Select TransferIn.Paid As Paid From TransferIn Where TransferIn.Sno = '" & Bno & "'", G_Con, 3, 2)
                        ElseIf (Val(AdjustDetail) = 21) And (UCase(Type) = "JOURNAL") Then
                            RSSALE1.Open("Select Journaldetail.Paid As Paid From Journaldetail Where Journaldetail.mno = '" & Bno & "' And Journaldetail.cramount > (0)", G_Con, 3, 2)
                        ElseIf (Val(AdjustDetail) = 21) And (UCase(Type) = "CREDITNOTE") Then
                            RSSALE1.Open("Select Credit.Paid As Paid From Credit Where Credit.Creditno = '" & Bno & "'", G_Con, 3, 2)
                        End If
                    End If

                    ' The recordsets are opened with a static cursor (3) and pessimistic locking
                    ' (2), so RecordCount gives the actual number of rows.
                    TotPaid = RSSALE1.RecordCount

                    If TotPaid > 0 Then
                        ' When a bill number matches several rows, only the first row is updated.
                        OldPaid = RSSALE1.Fields("Paid").Value
                        If P_UpdType = 0 Then
                            NewPaid = Val(OldPaid) + Val(FndAdjAmt)
                        Else
                            NewPaid = Val(OldPaid) - Val(FndAdjAmt)
                        End If

                        ' A reversal larger than the amount paid leaves Paid at zero. For example,
                        ' Paid 80 less 100 gives 0, not -20.
                        If Val(NewPaid) < 0 Then NewPaid = 0
                        RSSALE1.Fields("Paid").Value = Val(NewPaid)
                        RSSALE1.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                        RSSALE1.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                    End If
                    ' The recordset must be closed here because the next row reopens the same
                    ' object.
                    RSSALE1.Close()
                End If
            Next
        End If

        ' The settling document is looked up by its own number. For receipts, vouchers and
        ' journals, only the line on the side being settled is matched (cramount or dramount above
        ' zero).
        If P_AdType = ADJ_TYPE.ADJ_SALE Then
            RSSALE1.Open("Select * From Sale Where Invno = '" & Replace(P_Sno, "'", "''") & "'", G_Con, 3, 2)
        ElseIf P_AdType = ADJ_TYPE.ADJ_TOUT Then
            RSSALE1.Open("Select * From Transferout Where Invno = '" & Replace(P_Sno, "'", "''") & "'", G_Con, 3, 2)
        ElseIf P_AdType = ADJ_TYPE.ADJ_PUR Then
            RSSALE1.Open("Select * From Purchase Where Sno = '" & Replace(P_Sno, "'", "''") & "'", G_Con, 3, 2)
        ElseIf P_AdType = ADJ_TYPE.ADJ_TIN Then
            RSSALE1.Open("Select * From Transferin Where Sno = '" & Replace(P_Sno, "'", "''") & "'", G_Con, 3, 2)
        ElseIf P_AdType = ADJ_TYPE.ADJ_CDT Then
            RSSALE1.Open("Select * From Credit Where Creditno = '" & Replace(P_Sno, "'", "''") & "'", G_Con, 3, 2)
        ElseIf P_AdType = ADJ_TYPE.ADJ_DBT Then
            RSSALE1.Open("Select * From Debit Where Creditno = '" & Replace(P_Sno, "'", "''") & "'", G_Con, 3, 2)
        ElseIf P_AdType = ADJ_TYPE.ADJ_MRT Then
            RSSALE1.Open("Select * From moneydetail Where mno = '" & Replace(P_Sno, "'", "''") & "' And cramount > (0)", G_Con, 3, 2)
        ElseIf P_AdType = ADJ_TYPE.ADJ_VHR Then
            RSSALE1.Open("Select * From Voucherdetail Where mno = '" & Replace(P_Sno, "'", "''") & "' And dramount > (0)", G_Con, 3, 2)
        ElseIf P_AdType = ADJ_TYPE.ADJ_JRNCR Then
            RSSALE1.Open("Select * From Journaldetail Where mno = '" & Replace(P_Sno, "'", "''") & "' And cramount > (0)", G_Con, 3, 2)
        ElseIf P_AdType = ADJ_TYPE.ADJ_JRNDR Then
            RSSALE1.Open("Select * From Journaldetail Where mno = '" & Replace(P_Sno, "'", "''") & "' And dramount > (0)", G_Con, 3, 2)
        ElseIf P_AdType = ADJ_TYPE.ADJ_MJRNCR Then
            RSSALE1.Open("Select * From MJournaldetail Where mno = '" & Replace(P_Sno, "'", "''") & "' And cramount > (0)", G_Con, 3, 2)
        ElseIf P_AdType = ADJ_TYPE.ADJ_MJRNDR Then
            RSSALE1.Open("Select * From MJournaldetail Where mno = '" & Replace(P_Sno, "'", "''") & "' And dramount > (0)", G_Con, 3, 2)
        End If

        ' Only the first matching row of the settling document is changed.
        TotPaid = RSSALE1.RecordCount
        If TotPaid > 0 Then
            ' Both names are reset first. If the Adjustment field is missing, reading its name
            ' fails, FldName stays blank, and the adjustment writes below are skipped.
            FldName = ""
            FldNameP = ""
            FldName = RSSALE1.Fields("Adjustment").Name
            FldNameP = RSSALE1.Fields("padjustment").Name

            ' Empty values count as zero before the amounts are applied.
            If RSSALE1.Fields("Paid").Value <> "" Then OldPaid = RSSALE1.Fields("Paid").Value Else OldPaid = 0
            If RSSALE1.Fields("Adjustment").Value <> "" Then OldAdj = RSSALE1.Fields("Adjustment").Value Else OldAdj = 0
            If RSSALE1.Fields("padjustment").Value <> "" Then OldPAdj = RSSALE1.Fields("padjustment").Value Else OldPAdj = 0


            ' All three totals move in the same direction as the bill updates. Example: adding
            ' AdjAmt 150, AdjAmt1 100 and AdjAmt2 50 to Paid 200, Adjustment 0 and padjustment 30
            ' gives 350, 100 and 80.
            If P_UpdType = 0 Then
                NewPaid = Val(OldPaid) + Val(AdjAmt)
                NewAdj = Val(OldAdj) + Val(AdjAmt1)
                NewPAdj = Val(OldPAdj) + Val(AdjAmt2)
            Else
                NewPaid = Val(OldPaid) - Val(AdjAmt)
                NewAdj = Val(OldAdj) - Val(AdjAmt1)
                NewPAdj = Val(OldPAdj) - Val(AdjAmt2)
            End If

            ' Each total is clamped on its own. Reversing more than was recorded leaves that total
            ' at zero without changing the others.
            If Val(NewPaid) < 0 Then NewPaid = 0
            If Val(NewAdj) < 0 Then NewAdj = 0
            If Val(NewPAdj) < 0 Then NewPAdj = 0

            RSSALE1.Fields("Paid").Value = Val(NewPaid)
            If LTrim(RTrim(FldName)) <> "" Then RSSALE1.Fields("Adjustment").Value = Val(NewAdj)
            If LTrim(RTrim(FldName)) <> "" Then RSSALE1.Fields("padjustment").Value = Val(NewPAdj)
            RSSALE1.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
            RSSALE1.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
        End If
        RSSALE1.Close()
    End Function


End Module
