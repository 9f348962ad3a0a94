Imports ADODB
Partial Module SK_ModAdjustBillDAO

    Sub SK_NmasterGrid(ByRef P_Type, ByRef P_Frmname, ByRef P_Ctlname)
        ' Any failing step is skipped and the rest still run, so a failed query leaves the grid in
        ' its reset state.
        On Error Resume Next
        Dim Rs As Recordset
        Dim fa As Sk_FrmNmasterJK = Sk_FrmNmaster
        With fa
            .Label1.text = ""
            .MSHFlexGrid1.Sort = 0
            ' Two rows with one fixed keeps a header plus one blank row when no query runs or none
            ' returns rows.
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.Cols = 1
            .MSHFlexGrid1.FixedRows = 1
            ' With no fixed column the bound Ndetail field fills column 0, which is read back.
            .MSHFlexGrid1.FixedCols = 0
            Rs = New ADODB.Recordset
            If P_Type = 4 Then
                Rs.Open("Select Ndetail From NMaster WHERE SNO <=50000 order by Ndetail", G_Con, CursorTypeEnum.adOpenDynamic)
                If Not Rs.EOF Then
                    .MSHFlexGrid1.Recordset = Rs
                End If
                Rs.Close()
            ElseIf P_Type = 2 Then
                ' Single quotes are doubled so a name containing an apostrophe stays inside the
                ' SQL string literal.
                Rs.Open("Select Ndetail From NMaster Where FName = '" & Replace(CStr(P_Frmname), "'", "''") & "' order by Ndetail", G_Con, CursorTypeEnum.adOpenDynamic)
                If Not Rs.EOF Then
                    .MSHFlexGrid1.Recordset = Rs
                End If
                Rs.Close()
            ElseIf P_Type = 0 Then
                Rs.Open("Select Ndetail From NMaster Where FName = '" & Replace(CStr(P_Frmname), "'", "''") & "' and LName = '" & Replace(CStr(P_Ctlname), "'", "''") & "' order by Ndetail", G_Con, CursorTypeEnum.adOpenDynamic)
                If Not Rs.EOF Then
                    .MSHFlexGrid1.Recordset = Rs
                End If
                Rs.Close()
            End If
            .MSHFlexGrid1.ColWidth(0) = 9100
            .MSHFlexGrid1.TextMatrix(0, 0) = "N. Detail"
            .MSHFlexGrid1.FixedRows = 1
            .MSHFlexGrid1.FixedCols = 0 'this is used for check order by based on header nonly
            .MSHFlexGrid1.Sort = 1
            .MSHFlexGrid1.SetFocus()
            .MSHFlexGrid1.CellBackColor = ColorTranslator.FromOle(&HFF00)
        End With
    End Sub

End Module
