Imports DAO = Microsoft.Office.Interop.Access.Dao

Partial Module SK_ModAdjustBillDAO
    Public Function Sk_GetBillAdjDetailDAO(ByRef P_Sno As Object, ByRef P_AdType As ADJ_TYPE, ByRef P_Db As DAO.Database, Optional ByRef P_ShowDetail As Integer = 0, Optional ByRef P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid = Nothing)
        ' Errors are skipped, so a type with no branch below (empty query) or a failed query
        ' leaves the result at "".
        On Error Resume Next
        Sk_GetBillAdjDetailDAO = ""
        Dim L_Adjustment, L_RowCnt, L_Tono, L_Str, L_TotAmt, L_AllAmt, L_AllSno, L_Tyd, L_Sno
        ' Single quotes are doubled so the number can sit inside the quoted SQL literals below.
        L_Sno = Replace("" & P_Sno, "'", "''")
        If P_AdType = ADJ_TYPE.ADJ_SALE Then
            ' AND is applied before OR, so each side of the OR is a full Fromno test.
            L_Str = "Select * From Adjustvalue Where Fromno = '" & L_Sno & "' And Type In (1,11) Or Fromno = '" & L_Sno & "' And Type = (1) And Totype = 'OpeningCR'"
        ElseIf P_AdType = ADJ_TYPE.ADJ_TOUT Then
            L_Str = "Select * From Adjustvalue Where Fromno = '" & L_Sno & "' And Type In (31,32) Or Fromno = '" & L_Sno & "' And Type = (31) And Totype = 'OpeningCR'"
        ElseIf P_AdType = ADJ_TYPE.ADJ_PUR Then
            L_Str = "Select * From Adjustvalue Where Fromno = '" & L_Sno & "' And Type In (6,7) Or Fromno = '" & L_Sno & "' And Type = (6) And Totype = 'OpeningDR'"
        ElseIf P_AdType = ADJ_TYPE.ADJ_TIN Then
            L_Str = "Select * From Adjustvalue Where Fromno = '" & L_Sno & "' And Type In (8,9) Or Fromno = '" & L_Sno & "' And Type = (8) And Totype = 'OpeningDR'"
        ElseIf P_AdType = ADJ_TYPE.ADJ_CDT Then
            L_Tyd = "'Opening','Distribution','TransferOut','Journal'"
            L_Str = "Select * From Adjustvalue Where Fromno = '" & L_Sno & "' And ToType In (" & L_Tyd & ") And Type = (3)"
        ElseIf P_AdType = ADJ_TYPE.ADJ_DBT Then
            L_Tyd = "'Opening','Purchase','TransferIn'"
            L_Str = "Select * From Adjustvalue Where Fromno = '" & L_Sno & "' And ToType In (" & L_Tyd & ") And Type = (11)"
        ElseIf P_AdType = ADJ_TYPE.ADJ_MRT Then
            L_Tyd = "'Opening','Distribution','TransferOut','Journal','MJournal'"
            L_Str = "Select * From Adjustvalue Where Fromno = '" & L_Sno & "' And ToType In (" & L_Tyd & ") And Type = (15)"
        ElseIf P_AdType = ADJ_TYPE.ADJ_VHR Then
            L_Tyd = "'Opening','Purchase','TransferIn','Journal'"
            L_Str = "Select * From Adjustvalue Where Fromno = '" & L_Sno & "' And ToType In (" & L_Tyd & ") And Type = (4)"
        ElseIf P_AdType = ADJ_TYPE.ADJ_JRNCR Then
            L_Tyd = "'Opening','Distribution','TransferOut','Journal','CreditNote','Voucher'"
            L_Str = "Select * From Adjustvalue Where Fromno = '" & L_Sno & "' And ToType In (" & L_Tyd & ") And Type = (20)"
        ElseIf P_AdType = ADJ_TYPE.ADJ_JRNDR Then
            L_Tyd = "'OpeningCR','Purchase','TransferIn','Journal','CreditNote'"
            L_Str = "Select * From Adjustvalue Where Fromno = '" & L_Sno & "' And ToType In (" & L_Tyd & ") And Type = (21)"
        ElseIf P_AdType = ADJ_TYPE.ADJ_MJRNCR Then
            L_Tyd = "'Opening','Distribution','TransferOut','Journal','CreditNote'"
            L_Str = "Select * From Adjustvalue Where Fromno = '" & L_Sno & "' And ToType In (" & L_Tyd & ") And Type = (20)"
        ElseIf P_AdType = ADJ_TYPE.ADJ_MJRNDR Then
            L_Tyd = "'OpeningCR','Purchase','TransferIn','Journal','CreditNote'"
            L_Str = "Select * From Adjustvalue Where Fromno = '" & L_Sno & "' And ToType In (" & L_Tyd & ") And Type = (21)"
        End If
        Dim L_Alltypes, L_AllTyd, L_Type
        Dim L_RSMc As DAO.Recordset
        L_RSMc = P_Db.OpenRecordset("" & L_Str & "")
        ' Only used to test for at least one row; the loop itself runs until EOF.
        L_RowCnt = L_RSMc.RecordCount
        If L_RowCnt > 0 Then
            Do While Not L_RSMc.EOF
                L_Adjustment = L_RSMc.Fields("Amount").Value
                L_Type = L_RSMc.Fields("Type").Value

                ' A blank Totype becomes a single space, so every record still fills one slot in
                ' each list and the four lists stay aligned by position.
                If LTrim(RTrim(L_RSMc.Fields("Totype").Value)) <> "" Then
                    L_Tyd = L_RSMc.Fields("Totype").Value
                Else
                    L_Tyd = " "
                End If

                L_Tono = L_RSMc.Fields("Tono").Value
                ' These locals start as Empty, which equals "", so the first value starts each
                ' list without a leading comma.
                If L_AllAmt = "" Then
                    L_AllAmt = "" & L_Adjustment
                Else
                    L_AllAmt = L_AllAmt & "," & L_Adjustment
                End If

                If L_AllTyd = "" Then
                    L_AllTyd = "" & L_Type
                Else
                    L_AllTyd = L_AllTyd & "," & L_Type
                End If
                If L_Alltypes = "" Then
                    L_Alltypes = L_Tyd
                Else
                    L_Alltypes = L_Alltypes & "," & L_Tyd
                End If
                If L_AllSno = "" Then
                    L_AllSno = L_Tono
                Else
                    L_AllSno = L_AllSno & "," & L_Tono
                End If
                L_TotAmt = Val(L_TotAmt) + Val(L_Adjustment)
                L_RSMc.MoveNext()
            Loop
            ' Four comma lists joined by "::", in the order numbers, amounts, types, target types;
            ' for example two rows give "S1,S2::100,50::1,11::Opening, ". The result stays "" when
            ' there are no rows.
            Sk_GetBillAdjDetailDAO = L_AllSno & "::" & L_AllAmt & "::" & L_AllTyd & "::" & L_Alltypes
        End If
        L_RSMc.Close()

        ' The grid is filled even when nothing matched. It gets the unescaped number.
        If P_ShowDetail > 0 Then
            Sk_GetAdjOnGridDAO(P_Sno, P_AdType, P_Db, P_Tgt)
        End If

    End Function

End Module
