Imports ADODB
Imports System.Math
Imports PmsAcFrNet4.Sk_ModFunctionDAO
Imports PmsAcFrNet4.MainModule
Imports PmsAcFrNet4.MainModuleDao
Imports PmsAcFrNet4.Sk_ModFunctions

Partial Module Sk_ModGlobalForDAO
    '---------  GET DESC ON LOST FOCUS EVENT CODE FOR CONTROL CREATED DYNAMICALLY -------------
    Public Function NMasterCall_PMS(ByRef frm, ByRef Ctl, ByRef Ttx, ByRef Stx)
        On Error Resume Next
        ' These must be set before SK_NM_NmasterGrid runs, or the grid is loaded for the previous
        ' field.
        Frmname = frm
        Ctlname = Ctl
        Dim Row, PvMcode, PvStr
        With P_ModVoucher.Sk_FrmNmaster
            PvStr = Ttx
            SK_NM_NmasterGrid()
            Call SK_Resetgridtext(.MSHFlexGrid1, PvStr)
            .ShowDialog()
        End With
        Row = P_ModVoucher.Sk_FrmNmaster.MSHFlexGrid1.Row
        ' PvMcode is taken from the grid only when TextBox1 holds a non-zero number; otherwise it
        ' stays empty.
        If CDbl(P_ModVoucher.Sk_FrmNmaster.TextBox1.Text) <> 0 Then
            PvMcode = P_ModVoucher.Sk_FrmNmaster.MSHFlexGrid1.get_TextMatrix(Row, 0)
        End If
        ' Row 0 is the fixed header row, so that case returns the typed text unchanged.
        If Row > 0 Then
            ' A positive Stx replaces the field text. Otherwise the pick is appended, e.g. "Paid"
            ' and "cash" give "Paid cash".
            If Val(Stx) > 0 And Len(LTrim(RTrim(PvMcode))) > 0 Then
                NMasterCall_PMS = PvMcode
            Else
                If Ttx = "" Then
                    NMasterCall_PMS = PvMcode
                Else
                    NMasterCall_PMS = Ttx + " " + PvMcode
                End If
            End If
        Else
            NMasterCall_PMS = Ttx
        End If
        Exit Function
    End Function
    Public Function NMasterCallAll_Master(ByRef frm, ByRef Ctl, ByRef Ttx, ByRef Stx)
        On Error Resume Next
        Frmname = frm
        Ctlname = Ctl
        Dim Row, PvMcode, PvStr
        With P_ModVoucher.Sk_FrmNmaster
            PvStr = Ttx
            Call SK_NM_NmasterGridAll_Master()
            Call SK_Resetgridtext(.MSHFlexGrid1, PvStr)
            .ShowDialog()
        End With
        Row = P_ModVoucher.Sk_FrmNmaster.MSHFlexGrid1.Row
        If CDbl(P_ModVoucher.Sk_FrmNmaster.TextBox1.Text) <> 0 Then
            PvMcode = P_ModVoucher.Sk_FrmNmaster.MSHFlexGrid1.get_TextMatrix(Row, 0)
        End If
        ' Unlike NMasterCall_PMS, there is no Row check here, so a header-row result still goes
        ' through the replace-or-append rules.
        If Val(Stx) > 0 And Len(LTrim(RTrim(PvMcode))) > 0 Then
            NMasterCallAll_Master = PvMcode
        Else
            If Ttx = "" Then
                NMasterCallAll_Master = PvMcode
            Else
                NMasterCallAll_Master = Ttx + " " + PvMcode
            End If
        End If
        Exit Function
    End Function
    Public Sub SK_NM_NmasterGrid()
        Dim fname As String
        fname = Frmname
        Dim Lname As String
        Lname = Ctlname
        On Error Resume Next
        Dim NMasterRst As ADODB.Recordset
        With P_ModVoucher.Sk_FrmNmaster
            .Label1.Text = ""

            Dim PvSSS
            PvSSS = "User's Dictionary Detail For Box"
            Call SK_NM_Resizenmastergrid(PvSSS)
            .MSHFlexGrid1.Sort = 0
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.Cols = 1
            .MSHFlexGrid1.FixedRows = 1
            NMasterRst = New ADODB.Recordset
            Dim NMasterCmd As New ADODB.Command
            NMasterCmd.ActiveConnection = G_Con
            ' The ? placeholders are bound by position, so the FName parameter must be appended
            ' before LName.
            NMasterCmd.CommandText = "Select Ndetail From NMaster Where FName = ? and LName = ? order by Ndetail"
            NMasterCmd.Parameters.Append(NMasterCmd.CreateParameter("FName", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, fname))
            NMasterCmd.Parameters.Append(NMasterCmd.CreateParameter("LName", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, Lname))
            NMasterRst.Open(NMasterCmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockUnspecified)
            ' With no rows, the grid keeps the two-row layout set by SK_NM_Resizenmastergrid.
            If Not NMasterRst.EOF Then
                .MSHFlexGrid1.Recordset = NMasterRst
            End If
            NMasterRst.Close()
            .MSHFlexGrid1.set_ColWidth(0, 8300)
            .MSHFlexGrid1.set_TextMatrix(0, 0, "N. Detail")
            .MSHFlexGrid1.FixedRows = 1
            .MSHFlexGrid1.FixedCols = 0
            .MSHFlexGrid1.Sort = 1
            .MSHFlexGrid1.Focus()
            .MSHFlexGrid1.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFF00&)
        End With
    End Sub
    Public Sub SK_NM_Resizenmastergrid(ByRef SSS)
        On Error Resume Next
        With P_ModVoucher.Sk_FrmNmaster
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.Cols = 1
            .MSHFlexGrid1.set_ColWidth(0, 9100)
            .MSHFlexGrid1.set_TextMatrix(0, 0, SSS)
            .MSHFlexGrid1.FixedRows = 1
            .MSHFlexGrid1.FixedCols = 0
        End With
    End Sub

End Module
