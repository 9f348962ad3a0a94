#Region "Imports"

Imports BaseClass
Imports Microsoft.Office.Interop
Imports ADODB
Imports System
Imports Microsoft.VisualBasic


#End Region


Partial Module SK_ModAdjustBillDAO

    Function Sk_SaveBillAdjDetailDAO( _
ByRef P_Sno As Object, _
ByRef P_Lbl As System.Windows.Forms.Label, _
ByRef P_AdType As SK_ModAdjustBill.ADJ_TYPE, _
ByRef P_Db As Microsoft.Office.Interop.Access.Dao.Database, _
Optional ByRef Action As String = "&MODIFY") As Object


        ' Any failing statement is skipped and the next one runs, so a failed delete does not
        ' stop the inserts below.
        On Error Resume Next
        Dim vAmt, vTo, vData, vToIdx, vToType, vAmtIdx, vTyp, vTypIdx As Object
        Dim P_Rs As Microsoft.Office.Interop.Access.Dao.Recordset = Nothing
        Dim vAdjArr As Object
        ' Single quotes are doubled so the number can sit inside the quoted SQL literals, e.g.
        ' O'1 becomes O''1.
        Dim vSnoSql As String = Replace("" & P_Sno, "'", "''")

        ' The ToType list is needed only by the note, journal and voucher deletes; the four
        ' bill kinds delete by Type alone.
        If P_AdType <> SK_ModAdjustBill.ADJ_TYPE.ADJ_SALE And _
           P_AdType <> SK_ModAdjustBill.ADJ_TYPE.ADJ_TOUT And _
            P_AdType <> SK_ModAdjustBill.ADJ_TYPE.ADJ_PUR And _
             P_AdType <> SK_ModAdjustBill.ADJ_TYPE.ADJ_TIN Then
            If P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_CDT Then
                vToType = "'Opening','Distribution','TransferOut','Journal'"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_DBT Then
                vToType = "'Opening','Purchase','TransferIn'"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_MRT Then
                vToType = "'Opening','Distribution','TransferOut','Journal','MJournal'"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_VHR Then
                vToType = "'Opening','Purchase','TransferIn','Journal'"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_JRNCR Then
                vToType = "'Opening','Distribution','TransferOut','Journal','CreditNote','Voucher'"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_JRNDR Then
                vToType = "'OpeningCR','Purchase','TransferIn','Journal','CreditNote'"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_MJRNCR Then
                vToType = "'Opening','Distribution','TransferOut','Journal','CreditNote'"
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_MJRNDR Then
                vToType = "'OpeningCR','Purchase','TransferIn','Journal','CreditNote'"
            End If
        End If

        ' "&ACCEPT" (any case, spaces trimmed) skips the clearing, so the new rows are added
        ' beside the existing ones.
        If UCase(Trim(Action)) <> "&ACCEPT" Then
            ' Clearing comes before the inserts so that saving the same document again does
            ' not duplicate its rows.
            Call Sk_DeleteBillAdjDetailDAO(P_Sno, P_AdType, P_Db)
            If P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_SALE Then ' Salebill to salebill
                P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & vSnoSql & "' And Type In (1,11)")
                P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & vSnoSql & "' And Type = (1) And Totype = 'OpeningCR'")
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_TOUT Then
                P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & vSnoSql & "' And Type In (31,32)")
                P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & vSnoSql & "' And Type = (31) And Totype = 'OpeningCR'")
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_PUR Then
                P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & vSnoSql & "' And Type In (6,7)")
                P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & vSnoSql & "' And Type = (6) And Totype = 'OpeningDR'")
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_TIN Then
                P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & vSnoSql & "' And Type In (8,9)")
                P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & vSnoSql & "' And Type = (8) And Totype = 'OpeningDR'")
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_CDT Then ' Credit Note to SalesBill
                ' Only Type 3 rows whose ToType is in the list are removed; Type 3 rows with
                ' other ToTypes stay.
                P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & vSnoSql & "' And ToType In (" & vToType & ") And Type = (3)")
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_DBT Then ' Debit Note to Purchase
                P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & vSnoSql & "' And ToType In (" & vToType & ") And Type = (11)")
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_MRT Then ' Matcre
                P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & vSnoSql & "' And ToType In (" & vToType & ") And Type = (15)")
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_VHR Then
                P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & vSnoSql & "' And ToType In (" & vToType & ") And Type = (4)")
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_JRNCR Then ' Journal Salebill Credit
                P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & vSnoSql & "' And ToType In (" & vToType & ") And Type = (20)")
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_JRNDR Then ' Journal Purchase Debit
                P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & vSnoSql & "' And ToType In (" & vToType & ") And Type = (21)")
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_MJRNCR Then
                ' This kind shares Type 20 with ADJ_JRNCR but its list has no 'Voucher', so
                ' Voucher rows of Type 20 survive.
                P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & vSnoSql & "' And ToType In (" & vToType & ") And Type = (20)")
            ElseIf P_AdType = SK_ModAdjustBill.ADJ_TYPE.ADJ_MJRNDR Then
                P_Db.Execute("Delete * From Adjustvalue Where Fromno = '" & vSnoSql & "' And ToType In (" & vToType & ") And Type = (21)")
            End If
        End If
        ' The label holds four "::" parts, each comma-separated and matched by position, e.g.
        ' "B1,B2::100,50::3,3::Opening,Journal" gives B1 100 Type 3 Opening and B2 50 Type 3
        ' Journal.
        If LTrim(RTrim(P_Lbl.Text)) <> "" Then
            vAdjArr = Split(P_Lbl.Text, "::")
            ' vToType is reused here and now holds the label's ToType list, not the SQL list.
            vTo = Split(vAdjArr(0), ",") : vAmt = Split(vAdjArr(1), ",") : vTyp = Split(vAdjArr(2), ",") : vToType = Split(vAdjArr(3), ",")
            Dim i As Object
            For i = LBound(vTo) To UBound(vTo)
                vData = vTo(i) : vAmtIdx = vAmt(i) : vTypIdx = vTyp(i) : vToIdx = vToType(i)
                ' Blank bill numbers are skipped, as are amounts that are zero, negative or
                ' non-numeric, since Val gives 0 for those.
                If Not LTrim(RTrim(vData)) = "" And Val(vAmtIdx) > 0 Then
                    P_Rs = P_Db.OpenRecordset("Select * From Adjustvalue Where Fromno = '" & vSnoSql & "'")
                    With P_Rs
                        .AddNew()

                        .Fields("Fromno").Value = P_Sno
                        .Fields("Tono").Value = vData
                        .Fields("Amount").Value = Val(vAmtIdx)
                        .Fields("Type").Value = Val(vTypIdx)

                        ' A blank ToType leaves the field unset.
                        If LTrim(RTrim(vToIdx)) <> "" Then .Fields("ToType").Value = vToIdx

                        .Update()
                        .Close()
                    End With
                End If
            Next
            ' Totals are refreshed once, after all rows are stored, from the full label text.
            Call SK_UPDATETADJBILLSDAO(P_Sno, P_Lbl.Text, P_AdType, 0, P_Db)
        End If
    End Function

End Module
