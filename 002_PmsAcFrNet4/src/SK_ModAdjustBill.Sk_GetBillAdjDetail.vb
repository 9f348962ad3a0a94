Imports PmsAcFrNet4.ModFunctions
Imports PmsAcFrNet4.General_Fns
Imports ADODB
Partial Module SK_ModAdjustBill
#Region "Bill Adjustment"
#Region "Get Bill Adjustment Detail"
    ' Returns the adjusted bill numbers, amounts, types and target types of the adjustments,
    ' each list comma separated and the lists joined by "::"
    Public Function Sk_GetBillAdjDetail(ByRef P_Sno As Object, ByRef P_AdType As ADJ_TYPE) As Object
        ' Errors are not trapped here, so a failed query raises an error to the caller instead of
        ' returning an empty result.
        On Error GoTo 0
        Dim Query As Object, RsTemp As ADODB.Recordset
        RsTemp = New ADODB.Recordset
        Dim RowStr As Object = "", Amount As Object, Amt As Object, VNo As Object, ToTypeA As Object, ToType As Object
        Dim AmtTot As Object, ToNoStr As Object = "", TypeStr As Object = "", ToTypeStr As Object = "", VNoStr As Object
        ' Single quotes are doubled so a quote inside the bill number stays within the SQL string
        ' literal, for example A'1 becomes A''1.
        Dim SnoText As Object = Replace(P_Sno & "", "'", "''")
        If P_AdType = ADJ_TYPE.ADJ_SALE Then '                      Sale and OpeningCR
            Query = "Select * From Adjustvalue Where Fromno = '" & SnoText & "' And Type In (1,11) Or Fromno = '" & SnoText & "' And Type = (1) And Totype = 'OpeningCR'"
        ElseIf P_AdType = ADJ_TYPE.ADJ_TOUT Then '                  Tout and OpeningCR
            Query = "Select * From Adjustvalue Where Fromno = '" & SnoText & "' And Type In (31,32) Or Fromno = '" & SnoText & "' And Type = (31) And Totype = 'OpeningCR'"
        ElseIf P_AdType = ADJ_TYPE.ADJ_PUR Then '                   Purchase and OpeningDR
            Query = "Select * From Adjustvalue Where Fromno = '" & SnoText & "' And Type In (6,7) Or Fromno = '" & SnoText & "' And Type = (6) And Totype = 'OpeningDR'"
        ElseIf P_AdType = ADJ_TYPE.ADJ_TIN Then '                   Tin and OpeningDR
            Query = "Select * From Adjustvalue Where Fromno = '" & SnoText & "' And Type In (8,9) Or Fromno = '" & SnoText & "' And Type = (8) And Totype = 'OpeningDR'"
        ElseIf P_AdType = ADJ_TYPE.ADJ_CDT Then '                   Credit Note
            ' Each entry carries its own quotes because the list is placed directly inside IN
            ' (...).
            ToTypeA = "'Opening','Distribution','TransferOut'"
            Query = "Select * From Adjustvalue Where Fromno = '" & SnoText & "' And ToType In (" & ToTypeA & ") And Type = (3)"
        ElseIf P_AdType = ADJ_TYPE.ADJ_DBT Then '                   Debit Note
            ToTypeA = "'Opening','Purchase','TransferIn'"
            Query = "Select * From Adjustvalue Where Fromno = '" & SnoText & "' And ToType In (" & ToTypeA & ") And Type = (11)"
        ElseIf P_AdType = ADJ_TYPE.ADJ_MRT Then '                   MRT
            ToTypeA = "'Opening','Distribution','TransferOut'"
            Query = "Select * From Adjustvalue Where Fromno = '" & SnoText & "' And ToType In (" & ToTypeA & ") And Type = (15)"
        ElseIf P_AdType = ADJ_TYPE.ADJ_VHR Then '                   VHR
            ToTypeA = "'Opening','Purchase','TransferIn'"
            Query = "Select * From Adjustvalue Where Fromno = '" & SnoText & "' And ToType In (" & ToTypeA & ") And Type = (4)"
        ElseIf P_AdType = ADJ_TYPE.ADJ_JRNCR Then '                 Journal Cr Bill
            ToTypeA = "'Opening','Distribution','TransferOut','Journal','CreditNote'"
            Query = "Select * From Adjustvalue Where Fromno = '" & SnoText & "' And ToType In (" & ToTypeA & ") And Type = (20)"
        ElseIf P_AdType = ADJ_TYPE.ADJ_JRNDR Then '                 Journal Dr Bill
            ToTypeA = "'OpeningCR','Purchase','TransferIn','Journal','CreditNote'"
            Query = "Select * From Adjustvalue Where Fromno = '" & SnoText & "' And ToType In (" & ToTypeA & ") And Type = (21)"
        ElseIf P_AdType = ADJ_TYPE.ADJ_MJRNCR Then '                Manual Journal CR bill
            ToTypeA = "'Opening','Distribution','TransferOut','Journal','CreditNote'"
            ' This uses the same Type and ToType filter as the journal CR branch, so both return
            ' the same rows; change them together.
            Query = "Select * From Adjustvalue Where Fromno = '" & SnoText & "' And ToType In (" & ToTypeA & ") And Type = (20)"
        ElseIf P_AdType = ADJ_TYPE.ADJ_MJRNDR Then '                Manual Journal Dr bill
            ToTypeA = "'OpeningCR','Purchase','TransferIn','Journal','CreditNote'"
            Query = "Select * From Adjustvalue Where Fromno = '" & SnoText & "' And ToType In (" & ToTypeA & ") And Type = (21)"
        End If
        ' A static cursor gives a real RecordCount; a forward-only cursor would report -1 and the
        ' loop below would never run.
        RsTemp.Open(Query, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        ' AmtTot holds the number of rows, not an amount. With zero rows RowStr stays "" and no
        ' "::" separators are returned.
        AmtTot = RsTemp.RecordCount
        If AmtTot > 0 Then
            While RsTemp.EOF = False
                Amt = RsTemp.Fields("Amount").Value
                VNo = RsTemp.Fields("Type").Value
                ' A blank Totype becomes a single space so every row still adds one entry to each
                ' list, keeping positions aligned across the four lists.
                If LTrim(RTrim(RsTemp.Fields("Totype").Value & "")) <> "" Then
                    ToType = RsTemp.Fields("Totype").Value
                Else
                    ToType = " "
                End If
                VNoStr = RsTemp.Fields("Tono").Value
                ' The first value is stored without a leading comma; later values are appended
                ' after one.
                If TypeStr = "" Then
                    TypeStr = "" & Amt
                Else
                    TypeStr = TypeStr & "," & Amt
                End If
                If ToTypeStr = "" Then
                    ToTypeStr = "" & VNo
                Else
                    ToTypeStr = ToTypeStr & "," & VNo
                End If
                If ToNoStr = "" Then
                    ToNoStr = ToType
                Else
                    ToNoStr = ToNoStr & "," & ToType
                End If
                If RowStr = "" Then
                    RowStr = VNoStr
                Else
                    RowStr = RowStr & "," & VNoStr
                End If
                Amount = Val(Amount) + Val(Amt)
                RsTemp.MoveNext()
            End While
            ' Each list holds one entry per row, in row order, in this sequence: Tono, Amount,
            ' Type, Totype. For two rows (B1, 100, 1, Sale) and (B2, 50, 1, blank), the result is
            ' "B1,B2::100,50::1,1::Sale, ".
            RowStr = RowStr & "::" & TypeStr & "::" & ToTypeStr & "::" & ToNoStr
        End If
        RsTemp.Close()
        Return RowStr
    End Function
    ' Delete Bill Adjustment Detail
    Public Function Sk_DeleteBillAdjDetail(ByRef P_Sno As Object, ByRef P_AdType As ADJ_TYPE) As Object
        ' Errors are not trapped here either, so a failed read, update or delete is reported to the caller.
        On Error GoTo 0
        ' The detail must be read before the rows below are deleted, because afterwards the same
        ' query finds nothing and an empty string would be passed on.
        Dim ToTypeA As Object = Sk_GetBillAdjDetail(P_Sno, P_AdType)
        SK_UPDATETADJBILLS(P_Sno, ToTypeA, P_AdType, 1)

        Dim RsTemp As New ADODB.Recordset
        Dim SnoText As Object = Replace(P_Sno & "", "'", "''")
        If P_AdType = ADJ_TYPE.ADJ_SALE Then '                       Sale and OpeningCR
            ' These delete filters mirror the select filters in Sk_GetBillAdjDetail. Keep both in
            ' step so the rows removed are the ones whose detail was passed to SK_UPDATETADJBILLS.
            RsTemp.Open("Delete * From Adjustvalue Where Fromno = '" & SnoText & "' And Type In (1,11)", G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
            RsTemp.Open("Delete * From Adjustvalue Where Fromno = '" & SnoText & "' And Type = (1) And Totype = 'OpeningCR'", G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
        ElseIf P_AdType = ADJ_TYPE.ADJ_TOUT Then '                   Tout and OpeningCR
            RsTemp.Open("Delete * From Adjustvalue Where Fromno = '" & SnoText & "' And Type In (31,32)", G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
            RsTemp.Open("Delete * From Adjustvalue Where Fromno = '" & SnoText & "' And Type = (31) And Totype = 'OpeningCR'", G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
        ElseIf P_AdType = ADJ_TYPE.ADJ_PUR Then '                    Purchase and OpeningDR
            RsTemp.Open("Delete * From Adjustvalue Where Fromno = '" & SnoText & "' And Type In (6,7)", G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
            RsTemp.Open("Delete * From Adjustvalue Where Fromno = '" & SnoText & "' And Type = (6) And Totype = 'OpeningDR'", G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
        ElseIf P_AdType = ADJ_TYPE.ADJ_TIN Then '                    Tin and OpeningDR
            RsTemp.Open("Delete * From Adjustvalue Where Fromno = '" & SnoText & "' And Type In (8,9)", G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
            RsTemp.Open("Delete * From Adjustvalue Where Fromno = '" & SnoText & "' And Type = (8) And Totype = 'OpeningDR'", G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
        ElseIf P_AdType = ADJ_TYPE.ADJ_CDT Then '                    Credit Note
            ' ToTypeA is reused here for the SQL list. The detail string it held has already been
            ' passed on above.
            ToTypeA = "'Opening','Distribution','TransferOut'"
            RsTemp.Open("Delete * From Adjustvalue Where Fromno = '" & SnoText & "' And ToType In (" & ToTypeA & ") And Type = (3)", G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
        ElseIf P_AdType = ADJ_TYPE.ADJ_DBT Then '                    Debit Note
            ToTypeA = "'Opening','Purchase','TransferIn'"
            RsTemp.Open("Delete * From Adjustvalue Where Fromno = '" & SnoText & "' And ToType In (" & ToTypeA & ") And Type = (11)", G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
        ElseIf P_AdType = ADJ_TYPE.ADJ_MRT Then '                    MRT
            ToTypeA = "'Opening','Distribution','TransferOut'"
            RsTemp.Open("Delete * From Adjustvalue Where Fromno = '" & SnoText & "' And ToType In (" & ToTypeA & ") And Type = (15)", G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
        ElseIf P_AdType = ADJ_TYPE.ADJ_VHR Then '                    VHR
            ToTypeA = "'Opening','Purchase','TransferIn'"
            RsTemp.Open("Delete * From Adjustvalue Where Fromno = '" & SnoText & "' And ToType In (" & ToTypeA & ") And Type = (4)", G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
        ElseIf P_AdType = ADJ_TYPE.ADJ_JRNCR Then '                  Journal Cr bill
            ToTypeA = "'Opening','Distribution','TransferOut','Journal','CreditNote'"
            RsTemp.Open("Delete * From Adjustvalue Where Fromno = '" & SnoText & "' And ToType In (" & ToTypeA & ") And Type = (20)", G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
        ElseIf P_AdType = ADJ_TYPE.ADJ_JRNDR Then '                  Journal Dr Bill
            ToTypeA = "'OpeningCR','Purchase','TransferIn','Journal','CreditNote'"
            RsTemp.Open("Delete * From Adjustvalue Where Fromno = '" & SnoText & "' And ToType In (" & ToTypeA & ") And Type = (21)", G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
        ElseIf P_AdType = ADJ_TYPE.ADJ_MJRNCR Then '                  Manual Journal Cr Bill
            ToTypeA = "'Opening','Distribution','TransferOut','Journal','CreditNote'"
            RsTemp.Open("Delete * From Adjustvalue Where Fromno = '" & SnoText & "' And ToType In (" & ToTypeA & ") And Type = (20)", G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
        ElseIf P_AdType = ADJ_TYPE.ADJ_MJRNDR Then '                  Manual Journal Dr Bill
            ToTypeA = "'OpeningCR','Purchase','TransferIn','Journal','CreditNote'"
            RsTemp.Open("Delete * From Adjustvalue Where Fromno = '" & SnoText & "' And ToType In (" & ToTypeA & ") And Type = (21)", G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
        End If
        ' The result is always an empty string whether or not any rows were deleted.
        Return ""
    End Function
#End Region
#End Region
End Module
