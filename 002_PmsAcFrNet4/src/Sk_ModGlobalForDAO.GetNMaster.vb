Imports ADODB
Imports PmsAcFrNet4.CRUFLPRINT
Imports PmsAcFrNet4.DateFormatDll
Imports PmsAcFrNet4.Sk_FrmNmasterJK
Imports PmsAcFrNet4.Sk_ModNMaster
Imports DAO = Microsoft.Office.Interop.Access.Dao
Imports System.Math
Imports PmsAcFrNet4.Sk_FrmDispDebitCredit
Partial Module Sk_ModGlobalForDAO

    Public Ctlname, Frmname As Object
    Public Sub GetNMaster(ByRef KCode As Object, ByRef Sft As Object, ByRef TForm As Object, ByRef Tcontrol As Object)
        On Error Resume Next
        Sk_FrmNmaster = New Sk_FrmNmasterJK
        ' The Ctrl+F2 and Alt+F2 checks must stay ahead of the plain F2 check, which only tests
        ' that Shift is up and would also match them. Each branch exits, so one key press runs
        ' only one lookup.
        If KCode = Keys.F2 And Sft.Control = True Then
            ' The form name minus its last two characters is the key passed on, so forms whose
            ' names differ only in those characters share entries.
            Tcontrol.Text = NMasterCallForm_PMS(Mid(TForm.Name, 1, TForm.Name.Length - 2), Tcontrol.Name, Tcontrol.Text, Len(Tcontrol.SelectedText))
            Tcontrol.SelectAll()
            Tcontrol.Focus()
            Exit Sub
        End If
        If KCode = Keys.F2 And Sft.Alt = True Then
            Tcontrol.Text = NMasterCallAll_PMS(Mid(TForm.Name, 1, TForm.Name.Length - 2), Tcontrol.Name, Tcontrol.Text, Len(Tcontrol.SelectedText))
            Tcontrol.SelectAll()
            Tcontrol.Focus()
            Exit Sub
        End If
        If KCode = Keys.F2 And Sft.Shift = False Then
            Tcontrol.Text = NMasterCall_PMS(Mid(TForm.Name, 1, TForm.Name.Length - 2), Tcontrol.Name, Tcontrol.Text, Len(Tcontrol.SelectedText))
            Tcontrol.SelectAll()
            Tcontrol.Focus()
            Exit Sub
        End If
        ' Insert saves the field's current text without changing it.
        If KCode = Keys.Insert And Sft.Shift = False Then
            SK_Savenmasterdetail(Mid(TForm.Name, 1, TForm.Name.Length - 2), Tcontrol.Name, Tcontrol.Text)
            Tcontrol.Focus()
            Exit Sub
        End If

        If KCode = Keys.D And Sft.Control = True Then
            Tcontrol.Text = NMasterCallAll_Master(Mid(TForm.Name, 1, TForm.Name.Length - 2), Tcontrol.Name, Tcontrol.Text, Len(Tcontrol.SelectedText))
            Tcontrol.SelectAll()
            Tcontrol.Focus()
            Exit Sub
        End If
    End Sub
    Public Function SK_GetNarration_PMS(ByRef P_Tablename As String, ByRef P_TextField As String, ByRef Tcontrol As Object, ByRef Stx As Object, Optional ByRef P_Ndata As Integer = 0) As Object
        On Error Resume Next
        Dim Nrow, I, HKRRow As Object
        With Sk_FrmNmaster
            Dim Cnn As New ADODB.Connection
            Cnn.Open(ADOStrcnn)
            Dim Rst As New ADODB.Recordset, RecordCoun, Val2 As Object
            .MSHFlexGrid1.Rows = 1
            .MSHFlexGrid1.Cols = 1
            .MSHFlexGrid1.ColWidth(0) = 9100
            .MSHFlexGrid1.TextMatrix(0, 0) = "N. Detail"
            ' Only distinct values that are not null and not blank after trimming are listed.
            Rst.Open("Select Distinct " & P_TextField & " As Nrt  from " & P_Tablename & " where" & " (" & P_TextField & " is not null) and " & " Len(LTrim(RTrim(" & P_TextField & "))) > 0", Cnn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)
            RecordCoun = Rst.RecordCount
            Do While Not Rst.EOF
                Nrow = .MSHFlexGrid1.Rows
                .MSHFlexGrid1.Rows = Nrow + 1
                .MSHFlexGrid1.TextMatrix(Nrow, 0) = Rst.Fields("Nrt").Value
                Val2 = Val(Val2) + 1
                ' P_Ndata caps the number of rows loaded. With a value of 5, at most 5 rows are
                ' loaded; 0 loads all of them.
                If P_Ndata > 0 Then
                    If Val(Val2) = Val(P_Ndata) Then Exit Do
                End If
                Rst.MoveNext()
            Loop
            Rst.Close()
            Cnn.Close()
            ' An empty result still gets one blank data row, so FixedRows = 1 and Row = 1 stay
            ' valid.
            If .MSHFlexGrid1.Rows > 1 Then
                .MSHFlexGrid1.FixedRows = 1
            Else
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                .MSHFlexGrid1.FixedRows = 1
            End If
            .MSHFlexGrid1.Row = 1
            .MSHFlexGrid1.Col = 0
            .MSHFlexGrid1.CellBackColor = ColorTranslator.FromOle(RGB(0, 255, 0))
            .ShowDialog()
            HKRRow = P_ModVoucher.Sk_FrmNmaster.MSHFlexGrid1.Row
            If P_ModVoucher.Sk_FrmNmaster.TextBox1.Text <> 0 Then
                I = P_ModVoucher.Sk_FrmNmaster.MSHFlexGrid1.TextMatrix(HKRRow, 0)
            End If
            ' Row 0 is the header, so the field keeps its current text.
            If HKRRow > 0 Then
                ' If the user had text selected and picked a non-blank entry, that entry replaces
                ' the whole text. Otherwise it is appended after a space, e.g. "Paid" and "cash"
                ' give "Paid cash".
                If Val(Stx) > 0 And Len(LTrim(RTrim(I))) > 0 Then
                    SK_GetNarration_PMS = I
                ElseIf Tcontrol.Text = "" Then
                    SK_GetNarration_PMS = I
                Else
                    SK_GetNarration_PMS = Tcontrol.Text + " " + I
                End If
            Else
                SK_GetNarration_PMS = Tcontrol.Text
            End If
            Tcontrol.Text = LTrim(RTrim(SK_GetNarration_PMS))
            Tcontrol.SelectAll()
            Tcontrol.Focus()
        End With
    End Function
    Public Function NMasterCallForm_PMS(ByRef frm As Object, ByRef Ctl As Object, ByRef Ttx As Object, ByRef Stx As Object) As Object
        Dim r As Long
        Dim Ntextdata As String
        Ntextdata = ""
        On Error Resume Next
        ' These values are kept in the public module fields before the grid is built.
        Frmname = frm
        Ctlname = Ctl
        With Sk_FrmNmaster
            Dim t As Object
            t = Ttx
            SK_NM_NmasterGridform()
            SK_Resetgridtext(Sk_FrmNmaster.MSHFlexGrid1, t, 0)
            .ShowDialog()
        End With
        r = P_ModVoucher.Sk_FrmNmaster.MSHFlexGrid1.Row
        If P_ModVoucher.Sk_FrmNmaster.TextBox1.Text <> 0 Then _
               Ntextdata = P_ModVoucher.Sk_FrmNmaster.MSHFlexGrid1.TextMatrix(r, 0)
        If Val(Stx) > 0 And Len(LTrim(RTrim(Ntextdata))) > 0 Then
            NMasterCallForm_PMS = Ntextdata
            Exit Function
        End If
        If Ttx = "" Then NMasterCallForm_PMS = Ntextdata _
        Else NMasterCallForm_PMS = Ttx + " " + Ntextdata
    End Function
    Public Function NMasterCallAll_PMS(ByRef frm As Object, ByRef Ctl As Object, ByRef Ttx As Object, ByRef Stx As Object)
        On Error Resume Next
        Frmname = frm
        Ctlname = Ctl

        Dim t, HKRRow, ntextdata As Object
        With Sk_FrmNmaster
            t = Ttx
            SK_NM_NmasterGridAll()
            SK_Resetgridtext(Sk_FrmNmaster.MSHFlexGrid1, t, 0)
            .ShowDialog()
        End With
        HKRRow = P_ModVoucher.Sk_FrmNmaster.MSHFlexGrid1.Row
        If P_ModVoucher.Sk_FrmNmaster.TextBox1.Text <> 0 Then _
           ntextdata = P_ModVoucher.Sk_FrmNmaster.MSHFlexGrid1.TextMatrix(HKRRow, 0)
        If Val(Stx) > 0 And Len(LTrim(RTrim(ntextdata))) > 0 Then
            NMasterCallAll_PMS = ntextdata
            Exit Function
        End If
        If Ttx = "" Then NMasterCallAll_PMS = ntextdata _
        Else NMasterCallAll_PMS = Ttx + " " + ntextdata
    End Function

End Module
