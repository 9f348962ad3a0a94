Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6.Support

Partial Module SK_ModAdjustBill

    Function SK_SetcursorBillDues_040410(ByRef P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByRef P_Nbox As TextBox, ByRef P_Container As Panel)
        On Error Resume Next
        Dim Col As Integer, Row As Integer
        Dim I_Tmp As Object
        Col = P_Tgt.Col
        Row = P_Tgt.Row
        Dim J_Tmp As Object, B_Tmp As Object, C_Tmp As Object
        ' With one row or fewer the grid has no data row to edit.
        If P_Tgt.Rows <= 1 Then Exit Function
        If P_Container.Visible = True Then P_Container.Focus()
        J_Tmp = Row : I_Tmp = Col
        ' Reapplying the saved row and column makes the Cell* metrics below refer to this cell.
        P_Tgt.Row = J_Tmp : P_Tgt.Col = I_Tmp
        P_Nbox.Text = P_Tgt.TextMatrix(J_Tmp, I_Tmp)
        ' A column scrolled out of view has no position to cover, so the box is hidden and focus
        ' goes back to the grid.
        If P_Tgt.ColIsVisible(I_Tmp) Then
            P_Container.Width = VB6.TwipsToPixelsX(P_Tgt.CellWidth)
            ' The offsets are in twips. At 15 twips per pixel, the 120 twips added here shift the
            ' panel down 8 pixels.
            P_Container.Top = VB6.TwipsToPixelsY(P_Tgt.CellTop + 120)
            P_Container.Left = VB6.TwipsToPixelsX(P_Tgt.CellLeft + 60)
            P_Container.Height = VB6.TwipsToPixelsY(P_Tgt.CellHeight - 20)
            ' The box is inset 40 twips on each side and 20 twips top and bottom. A panel 1500
            ' twips wide gives a box 1420 twips wide.
            P_Nbox.SetBounds(VB6.TwipsToPixelsX(40), VB6.TwipsToPixelsY(20), VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(P_Container.Width) - 80), VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(P_Container.Height) - 40))
            P_Nbox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
            P_Nbox.backcolor = System.Drawing.ColorTranslator.FromOle(&H80000005)
            P_Container.Visible = True
            P_Nbox.Visible = True
            ' Tag holds the cell text as it was when editing began.
            P_Container.Tag = P_Nbox.Text
            B_Tmp.Value = 1
            P_Nbox.Focus()
        Else
            P_Container.Visible = False
            P_Nbox.Visible = False
            P_Tgt.Focus()
        End If
    End Function

    Function Sk_SaveBillAdjDetail(ByRef P_Sno As Object, ByRef P_Lbl As System.Windows.Forms.Label, ByRef P_AdType As ADJ_TYPE)
        On Error Resume Next
        Dim I_Tmp As Object, J_Tmp As Object, B_Tmp As Object, C_Tmp As Object, Z_Tmp As Object
        Dim Z_Rs As New ADODB.Recordset
        ' Doubling single quotes keeps the document number inside its SQL string literal.
        Dim Q_Sno As String = Replace(CStr(P_Sno), "'", "''")
        Sk_DeleteBillAdjDetail(P_Sno, P_AdType)
        ' Each adjustment kind deletes only its own Type codes and target types, so rows of other
        ' kinds with the same Fromno remain.
        If P_AdType = ADJ_TYPE.ADJ_SALE Then
            Z_Rs.Open("Delete * From Adjustvalue Where Fromno = '" & Q_Sno & "' And Type In (1,11)", G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Z_Rs.Open("Delete * From Adjustvalue Where Fromno = '" & Q_Sno & "' And Type = (1) And Totype = 'OpeningCR'", G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ElseIf P_AdType = ADJ_TYPE.ADJ_TOUT Then
            Z_Rs.Open("Delete * From Adjustvalue Where Fromno = '" & Q_Sno & "' And Type In (31,32)", G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Z_Rs.Open("Delete * From Adjustvalue Where Fromno = '" & Q_Sno & "' And Type = (31) And Totype = 'OpeningCR'", G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ElseIf P_AdType = ADJ_TYPE.ADJ_PUR Then
            Z_Rs.Open("Delete * From Adjustvalue Where Fromno = '" & Q_Sno & "' And Type In (6,7)", G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Z_Rs.Open("Delete * From Adjustvalue Where Fromno = '" & Q_Sno & "' And Type = (6) And Totype = 'OpeningDR'", G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ElseIf P_AdType = ADJ_TYPE.ADJ_TIN Then
            Z_Rs.Open("Delete * From Adjustvalue Where Fromno = '" & Q_Sno & "' And Type In (8,9)", G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Z_Rs.Open("Delete * From Adjustvalue Where Fromno = '" & Q_Sno & "' And Type = (8) And Totype = 'OpeningDR'", G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            'CREDIT TO RECCEIVABLE
        ElseIf P_AdType = ADJ_TYPE.ADJ_CDT Then
            ' This is a pre-quoted list that is inserted into the IN clause as it stands.
            B_Tmp = "'Opening','Distribution','TransferOut'"
            Z_Rs.Open("Delete * From Adjustvalue Where Fromno = '" & Q_Sno & "' And ToType In (" & B_Tmp & ") And Type = (3)", G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ElseIf P_AdType = ADJ_TYPE.ADJ_DBT Then
            B_Tmp = "'Opening','Purchase','TransferIn'"
            Z_Rs.Open("Delete * From Adjustvalue Where Fromno = '" & Q_Sno & "' And ToType In (" & B_Tmp & ") And Type = (11)", G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ElseIf P_AdType = ADJ_TYPE.ADJ_MRT Then
            B_Tmp = "'Opening','Distribution','TransferOut'"
            Z_Rs.Open("Delete * From Adjustvalue Where Fromno = '" & Q_Sno & "' And ToType In (" & B_Tmp & ") And Type = (15)", G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ElseIf P_AdType = ADJ_TYPE.ADJ_VHR Then
            B_Tmp = "'Opening','Purchase','TransferIn'"
            Z_Rs.Open("Delete * From Adjustvalue Where Fromno = '" & Q_Sno & "' And ToType In (" & B_Tmp & ") And Type = (4)", G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ElseIf P_AdType = ADJ_TYPE.ADJ_JRNCR Then
            B_Tmp = "'Opening','Distribution','TransferOut','Journal','CreditNote'"
            Z_Rs.Open("Delete * From Adjustvalue Where Fromno = '" & Q_Sno & "' And ToType In (" & B_Tmp & ") And Type = (20)", G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ElseIf P_AdType = ADJ_TYPE.ADJ_JRNDR Then
            B_Tmp = "'OpeningCR','Purchase','TransferIn','Journal','CreditNote'"
            Z_Rs.Open("Delete * From Adjustvalue Where Fromno = '" & Q_Sno & "' And ToType In (" & B_Tmp & ") And Type = (21)", G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ElseIf P_AdType = ADJ_TYPE.ADJ_MJRNCR Then
            B_Tmp = "'Opening','Distribution','TransferOut','Journal','CreditNote'"
            Z_Rs.Open("Delete * From Adjustvalue Where Fromno = '" & Q_Sno & "' And ToType In (" & B_Tmp & ") And Type = (20)", G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ElseIf P_AdType = ADJ_TYPE.ADJ_MJRNDR Then
            B_Tmp = "'OpeningCR','Purchase','TransferIn','Journal','CreditNote'"
            Z_Rs.Open("Delete * From Adjustvalue Where Fromno = '" & Q_Sno & "' And ToType In (" & B_Tmp & ") And Type = (21)", G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        End If
        Dim S_Tmp As Object, B_Slno As Object, B_Amnt As Object, BType As Object, B_CType As Object
        ' A blank label writes no rows and does not call SK_UPDATETADJBILLS, so the deletes above
        ' still take effect.
        If LTrim(RTrim(P_Lbl.Text)) <> "" Then
            ' The label holds four "::"-separated sections, each a comma list matched by position:
            ' bill numbers, amounts, type codes, target types. For example,
            ' "B1,B2::100,50::1,1::Distribution," gives two rows, and the second row has no
            ' ToType.
            S_Tmp = Split(P_Lbl.Text, "::")
            I_Tmp = Split(S_Tmp(0), ",")
            J_Tmp = Split(S_Tmp(1), ",")
            B_Tmp = Split(S_Tmp(2), ",")
            C_Tmp = Split(S_Tmp(3), ",")
            For Z_Tmp = LBound(I_Tmp) To UBound(I_Tmp)
                B_Slno = I_Tmp(Z_Tmp)
                B_Amnt = J_Tmp(Z_Tmp)
                BType = B_Tmp(Z_Tmp)
                B_CType = C_Tmp(Z_Tmp)
                ' Entries with a blank bill number are skipped, as are amounts of zero or less;
                ' Val returns 0 for non-numeric text, so those are skipped too.
                If LTrim(RTrim(B_Slno)) <> "" And Val(B_Amnt) > 0 Then
                    ' The recordset is reopened for every entry because it is closed after each
                    ' Update.
                    On Error GoTo 0
                    Z_Rs.Open("Select * From Adjustvalue Where Fromno = '" & Q_Sno & "'", G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
                    Z_Rs.AddNew()
                    Z_Rs.Fields("Fromno").Value = P_Sno
                    Z_Rs.Fields("Tono").Value = B_Slno
                    Z_Rs.Fields("Amount").Value = Val(B_Amnt)
                    Z_Rs.Fields("Type").Value = Val(BType)
                    ' When the entry in the fourth list is blank, ToType is not assigned.
                    If LTrim(RTrim(B_CType)) <> "" Then
                        Z_Rs.Fields("ToType").Value = B_CType
                    End If
                    Z_Rs.Update()
                    Z_Rs.Close()
                    On Error Resume Next
                End If
            Next
            ' Adjusted bills are updated only after every row has been written, and receive the
            ' full label text.
            SK_UPDATETADJBILLS(P_Sno, P_Lbl.Text, P_AdType, 0)
        End If
    End Function

End Module
