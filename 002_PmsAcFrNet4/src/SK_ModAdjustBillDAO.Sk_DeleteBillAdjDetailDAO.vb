Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Office.Interop.Access.Dao

#Region " SK_ModAdjustBillDAO "
Partial Module SK_ModAdjustBillDAO

    ''' <summary>
    ''' Removes the settlement rows recorded from this bill or voucher for its kind. Each kind is
    ''' keyed by its own Type codes and, for notes, vouchers and journals, by the ToType values
    ''' listed in its branch.
    ''' </summary>
    Function Sk_DeleteBillAdjDetailDAO(ByRef P_Sno As Object, ByRef P_AdType As SK_ModAdjustBill.ADJ_TYPE, ByRef P_Db As Database) As Object
        ' Errors are ignored while the current settlement is read and the bills are updated; a
        ' failed delete is raised to the caller.
        On Error Resume Next

        Dim Entrystr As Object

        Dim Rs As Recordset

        Dim EntrySnos As Object

        ' Doubles single quotes so the number can sit inside a quoted SQL literal, e.g. A'7
        ' becomes A''7.
        Dim SafeSno As String = Replace("" & P_Sno, "'", "''")


        ' These two calls run before any delete, so they see the settlement rows as they stood.
        Entrystr = Sk_GetBillAdjDetailDAO(P_Sno, P_AdType, P_Db)
        SK_UPDATETADJBILLSDAO(P_Sno, Entrystr, P_AdType, 1, P_Db)
        On Error GoTo 0


        If P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_SALE Then
            P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & SafeSno & "' And Type In (1,11)")
            P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & SafeSno & "' And Type = (1) And Totype = 'OpeningCR'")
        ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_TOUT Then
            P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & SafeSno & "' And Type In (31,32)")
            P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & SafeSno & "' And Type = (31) And Totype = 'OpeningCR'")
        ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_PUR Then
            P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & SafeSno & "' And Type In (6,7)")
            P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & SafeSno & "' And Type = (6) And Totype = 'OpeningDR'")
        ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_TIN Then
            P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & SafeSno & "' And Type In (8,9)")
            P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & SafeSno & "' And Type = (8) And Totype = 'OpeningDR'")
        ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_CDT Then
            EntrySnos = "'Opening','Distribution','TransferOut','Journal'"
            ' Only Type 3 rows whose ToType is in this list are removed; Type 3 rows pointing
            ' elsewhere stay.
            P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & SafeSno & "' And ToType In (" & EntrySnos & ") And Type = (3)")
        ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_DBT Then
            EntrySnos = "'Opening','Purchase','TransferIn'"
            P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & SafeSno & "' And ToType In (" & EntrySnos & ") And Type = (11)")
        ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_MRT Then
            EntrySnos = "'Opening','Distribution','TransferOut','Journal','MJournal'"
            P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & SafeSno & "' And ToType In (" & EntrySnos & ") And Type = (15)")
        ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_VHR Then
            EntrySnos = "'Opening','Purchase','TransferIn','Journal'"
            P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & SafeSno & "' And ToType In (" & EntrySnos & ") And Type = (4)")
        ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_JRNCR Then
            EntrySnos = "'Opening','Distribution','TransferOut','Journal','CreditNote','Voucher'"
            ' Shares Type 20 with the MJRNCR branch; this list also includes 'Voucher'.
            P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & SafeSno & "' And ToType In (" & EntrySnos & ") And Type = (20)")
        ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_JRNDR Then
            EntrySnos = "'OpeningCR','Purchase','TransferIn','Journal','CreditNote'"
            ' This list uses 'OpeningCR', where the credit-side lists use 'Opening'.
            P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & SafeSno & "' And ToType In (" & EntrySnos & ") And Type = (21)")
        ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_MJRNCR Then
            EntrySnos = "'Opening','Distribution','TransferOut','Journal','CreditNote'"
            P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & SafeSno & "' And ToType In (" & EntrySnos & ") And Type = (20)")
        ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_MJRNDR Then
            EntrySnos = "'OpeningCR','Purchase','TransferIn','Journal','CreditNote'"
            P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & SafeSno & "' And ToType In (" & EntrySnos & ") And Type = (21)")
        End If

        ' The return value is an empty string once the deletes have run.
        Sk_DeleteBillAdjDetailDAO = ""
    End Function

    ''' <summary>
    ''' Reports whether any settlement exists for this bill or voucher. P_Type 0 looks at rows where
    ''' it is the source (Fromno); any other P_Type looks at rows where it is the target (Tono).
    ''' </summary>
    Function Sk_BillAdjValidateDAO(ByRef P_Sno As Object, ByRef P_AdType As SK_ModAdjustBill.ADJ_TYPE, ByRef P_Db As Database, Optional ByRef P_Type As Integer = 0, Optional ByRef P_AdjAmount As Object = Nothing) As Boolean
        On Error Resume Next
        Dim Rs As Recordset
        Dim Q1 As Object
        Dim EntrySnos As Object
        Dim FVal As Object
        Dim SafeSno As String = Replace("" & P_Sno, "'", "''")
        Sk_BillAdjValidateDAO = False
        If P_Type = 0 Then
            If P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_SALE Then
                ' And binds tighter than Or, so each half repeats the Fromno test; a row matching
                ' both halves is still summed once.
                Q1 = "Select Sum(amount) As NF From Adjustvalue Where Fromno = '" & SafeSno & "' And Type In (1,11) Or Fromno = '" & SafeSno & "' And Type = (1) And Totype = 'OpeningCR'"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_TOUT Then
                Q1 = "Select Sum(amount) As NF From Adjustvalue Where Fromno = '" & SafeSno & "' And Type In (31,32) Or Fromno = '" & SafeSno & "' And Type = (31) And Totype = 'OpeningCR'"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_PUR Then
                Q1 = "Select Sum(amount) As NF From Adjustvalue Where Fromno = '" & SafeSno & "' And Type In (6,7) Or Fromno = '" & SafeSno & "' And Type = (6) And Totype = 'OpeningDR'"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_TIN Then
                Q1 = "Select Sum(amount) As NF From Adjustvalue Where Fromno = '" & SafeSno & "' And Type In (8,9) Or Fromno = '" & SafeSno & "' And Type = (8) And Totype = 'OpeningDR'"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_CDT Then
                EntrySnos = "'Opening','Distribution','TransferOut','Journal'"
                Q1 = "Select Sum(amount) As NF From Adjustvalue Where Fromno = '" & SafeSno & "' And ToType In (" & EntrySnos & ") And Type = (3)"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_DBT Then
                EntrySnos = "'Opening','Purchase','TransferIn'"
                Q1 = "Select Sum(amount) As NF From Adjustvalue Where Fromno = '" & SafeSno & "' And ToType In (" & EntrySnos & ") And Type = (11)"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_MRT Then
                EntrySnos = "'Opening','Distribution','TransferOut','Journal','MJournal'"
                Q1 = "Select Sum(amount) As NF From Adjustvalue Where Fromno = '" & SafeSno & "' And ToType In (" & EntrySnos & ") And Type = (15)"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_VHR Then
                EntrySnos = "'Opening','Purchase','TransferIn','Journal'"
                Q1 = "Select Sum(amount) As NF From Adjustvalue Where Fromno = '" & SafeSno & "' And ToType In (" & EntrySnos & ") And Type = (4)"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_JRNCR Then
                EntrySnos = "'Opening','Distribution','TransferOut','Journal','CreditNote','Voucher'"
                Q1 = "Select Sum(amount) As NF From Adjustvalue Where Fromno = '" & SafeSno & "' And ToType In (" & EntrySnos & ") And Type = (20)"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_JRNDR Then
                EntrySnos = "'OpeningCR','Purchase','TransferIn','Journal','CreditNote'"
                Q1 = "Select Sum(amount) As NF From Adjustvalue Where Fromno = '" & SafeSno & "' And ToType In (" & EntrySnos & ") And Type = (21)"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_MJRNCR Then
                EntrySnos = "'Opening','Distribution','TransferOut','Journal','CreditNote'"
                Q1 = "Select Sum(amount) As NF From Adjustvalue Where Fromno = '" & SafeSno & "' And ToType In (" & EntrySnos & ") And Type = (20)"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_MJRNDR Then
                EntrySnos = "'OpeningCR','Purchase','TransferIn','Journal','CreditNote'"
                Q1 = "Select Sum(amount) As NF From Adjustvalue Where Fromno = '" & SafeSno & "' And ToType In (" & EntrySnos & ") And Type = (21)"
            End If
        Else
            ' Target side: each bill kind is matched by the ToType it was settled under, and each
            ' note or voucher kind by the Type codes that settle against it.
            If P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_SALE Then
                EntrySnos = "'Distribution','TransferOut'"
                Q1 = "Select Sum(amount) As NF From Adjustvalue Where Tono = '" & SafeSno & "' And ToType = 'Distribution'"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_TOUT Then
                Q1 = "Select Sum(amount) As NF From Adjustvalue Where Tono = '" & SafeSno & "' And ToType = 'TransferOut'"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_PUR Then
                Q1 = "Select Sum(amount) As NF From Adjustvalue Where Tono = '" & SafeSno & "' And ToType = 'Purchase'"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_TIN Then
                Q1 = "Select Sum(amount) As NF From Adjustvalue Where Tono = '" & SafeSno & "' And ToType = 'TransferIn'"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_CDT Then
                Q1 = "Select Sum(amount) As NF From Adjustvalue Where Tono = '" & SafeSno & "' And Type In (1,31)"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_DBT Then
                Q1 = "Select Sum(amount) As NF From Adjustvalue Where Tono = '" & SafeSno & "' And Type In (6,8)"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_MRT Then
                Q1 = "Select Sum(amount) As NF From Adjustvalue Where Tono = '" & SafeSno & "' And Type In (11,32) And totype=''"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_VHR Then
                Q1 = "Select Sum(amount) As NF From Adjustvalue Where Tono = '" & SafeSno & "' And Type In (7,9)"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_JRNCR Then
                EntrySnos = "'OpeningCR','Purchase','TransferIn','Journal','CreditNote','Voucher'"
                Q1 = "Select Sum(amount) As NF From Adjustvalue Where Tono = '" & SafeSno & "' And ToType In (" & EntrySnos & ") And Type = (20)"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_JRNDR Then
                EntrySnos = "'Opening','Distribution','TransferOut','Journal','CreditNote'"
                Q1 = "Select Sum(amount) As NF From Adjustvalue Where Tono = '" & SafeSno & "' And ToType In (" & EntrySnos & ") And Type = (21)"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_MJRNCR Then
                EntrySnos = "'OpeningCR','Purchase','TransferIn','Journal','CreditNote'"
                Q1 = "Select Sum(amount) As NF From Adjustvalue Where Tono = '" & SafeSno & "' And ToType In (" & EntrySnos & ") And Type = (21)"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_MJRNDR Then
                EntrySnos = "'Opening','Distribution','TransferOut','Journal','CreditNote'"
                Q1 = "Select Sum(amount) As NF From Adjustvalue Where Tono = '" & SafeSno & "' And ToType In (" & EntrySnos & ") And Type = (20)"
            End If
        End If
        ' The kind must match a branch above for Q1 to hold a query.
        Rs = P_Db.OpenRecordset("" & Q1 & "")
        FVal = Rs.Fields("NF").Value
        If Err.Number <> 0 And "" & Q1 <> "" Then
            Dim QueryError As Exception = Err.GetException()
            Rs.Close()
            On Error GoTo 0
            Throw QueryError
        End If
        ' Sum over no matching rows gives Null, which ends as 0 and a False result.
        If Not IsDBNull(Rs.Fields("NF").Value) Then
            If Rs.Fields("NF").Value <> "" Then
                FVal = Rs.Fields("NF").Value
            Else
                FVal = 0
            End If
        Else
            FVal = 0
        End If
        ' Only a positive total counts as settled; a zero or negative sum returns False.
        If Val(FVal) > 0 Then
            Sk_BillAdjValidateDAO = True
        Else
            Sk_BillAdjValidateDAO = False
        End If
        Rs.Close()

        If P_Type = 1 Then
            ' Two decimals with no thousands separator, e.g. 1234.5 becomes "1234.50". The amount
            ' is written only when P_Type is 1, so other values leave the caller's variable
            ' unchanged.
            P_AdjAmount = VB6.Format(Val(FVal), "########0.00")
        End If
    End Function

End Module
#End Region
