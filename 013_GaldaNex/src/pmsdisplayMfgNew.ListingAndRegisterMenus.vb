Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports ADODB
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports Microsoft.Office.Interop
Imports System.Math
Partial Public Class pmsdisplayMfgNew
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enter and Space mark the current column by colouring its cell in row 0, whatever row is
    ''' selected. The grid needs a current cell and at least one row.
    ''' </summary>
    Private Sub dg_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dg.KeyDown
        Dim A As Integer
        ' Enter toggles red. Any colour other than red, including the Space magenta, becomes red,
        ' and red goes back to white.
        If CInt(e.KeyCode) = 13 Then
            Dim sr As DataGridViewCell
            sr = dg.CurrentCell
            ' Suppressing the key stops the grid from also handling Enter itself, so the only
            ' effect is the colour toggle.
            e.SuppressKeyPress = True
            A = dg.CurrentCell.ColumnIndex
            Dim B As Integer
            B = dg.CurrentRow.Index
            ' This comparison passes because the marked state is always set from the named
            ' Color.Red.
            If dg.Item(A, 0).Style.BackColor = Color.Red Then
                dg.Item(A, 0).Style.BackColor = Color.White
            Else
                dg.Item(A, 0).Style.BackColor = Color.Red
            End If
        ElseIf CInt(e.KeyCode) = 32 Then

            e.SuppressKeyPress = True
            A = dg.CurrentCell.ColumnIndex
            Dim B As Integer
            B = dg.CurrentRow.Index

            If dg.Item(A, 0).Style.BackColor.Equals(Color.Magenta) Then
                ' Space switches the cell off with the same OLE value that the test below checks,
                ' so a second Space press turns magenta back on.
                dg.Item(A, 0).Style.BackColor = ColorTranslator.FromOle(16777215)
            ElseIf (ColorTranslator.ToOle(dg.Item(A, 0).Style.BackColor) = (16777215)) Then
                dg.Item(A, 0).Style.BackColor = Color.Magenta
            End If
        End If
    End Sub

    Private Sub IntimationSlipTypeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Pops one entry off the display stack and returns True if its title is one of the
    ''' detail-capable registers below. Returns False for an empty stack, TRAILBALANCE,
    ''' BALANCESHEET, or any title not listed.
    ''' </summary>
    Public Function UpLoadStack()
        On Error Resume Next
        Dim RVal, Lp
        Dim LedgerToLedgerDetail As Boolean
        Dim sfg() As String
        LedgerToLedgerDetail = False

        ' With an empty stack nothing is popped and the result stays False.
        If DispStack > 0 Then
            ' The count drops before any title is checked, so the entry is removed even when no
            ' title matches. For example, DispStack 3 reads DispRecord(2, 0) and leaves DispStack
            ' at 2.
            DispStack = DispStack - 1

            ' Only the text before the first "|PMS|" decides the result. The whole entry is
            ' upper-cased first, so a title such as "ledger|PMS|x" gives "LEDGER".
            sfg = Split(Trim(RTrim(UCase(DispRecord(DispStack, 0)))), "|PMS|")

            If Trim(RTrim(UCase(sfg(0)))) = "LEDGER" Then
                LedgerToLedgerDetail = True
                RVal = 1
            ElseIf Trim(RTrim(UCase(sfg(0)))) = "SALES REGISTER" Then
                LedgerToLedgerDetail = True
                RVal = 1
            ElseIf Trim(RTrim(UCase(sfg(0)))) = "PURCHASE REGISTER A/C" Then
                LedgerToLedgerDetail = True
                RVal = 1
            ElseIf Trim(RTrim(UCase(sfg(0)))) = "SALE REGISTER DATE WISE " Then
                LedgerToLedgerDetail = True
                RVal = 1
            ElseIf Trim(RTrim(UCase(sfg(0)))) = "SALE CREDIT REGISTER" Then
                LedgerToLedgerDetail = True
                RVal = 1
            ElseIf Trim(RTrim(UCase(sfg(0)))) = "BILL WISE SALE REPORT ALL" Then
                LedgerToLedgerDetail = True
                RVal = 1
            ElseIf Trim(RTrim(UCase(sfg(0)))) = "TRAILBALANCE" Then
                LedgerToLedgerDetail = False
                RVal = 1
            ElseIf Trim(RTrim(UCase(sfg(0)))) = "BALANCESHEET" Then
                LedgerToLedgerDetail = False
                RVal = 1
            ElseIf Trim(RTrim(UCase(sfg(0)))) = "CASHBOOKNEW" Then
                LedgerToLedgerDetail = True
                RVal = 1
            ElseIf Trim(RTrim(UCase(sfg(0)))) = "BILL WISE SALE CHALLAN / PENDING REPORT" Then
                LedgerToLedgerDetail = True
                RVal = 1
            ElseIf Trim(RTrim(UCase(sfg(0)))) = "SALE REPORT BILL COPY [DATEWISE]" Then
                LedgerToLedgerDetail = True
                RVal = 1
            ElseIf Trim(RTrim(sfg(0))) = "Credit Report Bill Copy Party / Date Wise" Then
                LedgerToLedgerDetail = True
                RVal = 1
            ElseIf Trim(RTrim(sfg(0))) = "Pending Challan Bill Copy Product" Then
                LedgerToLedgerDetail = True
                RVal = 1
            ElseIf Trim(RTrim(sfg(0))) = "SALE REPORT BILL COPY BY PRODUCT [PARTY WISE]" Then
                LedgerToLedgerDetail = True
                RVal = 1
            ElseIf UCase(Trim(RTrim(sfg(0)))) = "PURCHASE REPORT ALL" Then
                LedgerToLedgerDetail = True
                RVal = 1
            ElseIf UCase(Trim(sfg(0))) = "PRODUCT BILL WISE SALE REPORT" Then
                LedgerToLedgerDetail = True
                RVal = 1
            ElseIf UCase(Trim(sfg(0))) = "SALE OUTSTANDING DUE DATE WISE [ACCOUNT BOOK REGISTER] " Then
                LedgerToLedgerDetail = True
                RVal = 1
            ElseIf UCase(Trim(sfg(0))) = " PURCHASE MONTHLY [ACCOUNT BOOKS REGISTER]" Then
                LedgerToLedgerDetail = True
                RVal = 1
            ElseIf UCase(Trim(sfg(0))) = "ACCOUNT BOOKS REGISTER MONEY RECEIPT" Then
                LedgerToLedgerDetail = True
                RVal = 1
            End If
        End If
        ' Only this flag is returned. RVal does not affect the result.
        UpLoadStack = LedgerToLedgerDetail
        sfg = Nothing
        LedgerToLedgerDetail = Nothing
        Exit Function
    End Function

    ''' <summary>
    ''' This has the same name and the same grid type as the overloads below, so the argument types
    ''' decide which body runs.
    ''' </summary>
    Public Function Sk_SaveReportDefColPos(ByRef P_REPORT As Object, ByRef P_Tgt As System.Windows.Forms.DataGridView, ByRef P_Con As Connection, Optional ByVal X_RptName As String = "", Optional ByVal MakeNewOne As Boolean = False)
        On Error Resume Next
    End Function

    ''' <summary>
    ''' These overloads differ only in grid type, MSHFlexGrid or DataGridView, so the control passed
    ''' selects the version. Each one returns Nothing.
    ''' </summary>
    Public Function Sk_GetReportDefColPos(ByRef P_REPORT As Object, ByRef P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByRef P_Con As Connection)
        On Error Resume Next
    End Function

    Public Function Sk_GetReportDefColPos(ByRef P_REPORT As Object, ByRef P_Tgt As System.Windows.Forms.DataGridView, ByRef P_Con As Connection)
        On Error Resume Next
    End Function
    Public Sub JK_SettingDisplayBoard(ByVal rfrm As Object)
        On Error Resume Next

    End Sub

    ''' <summary>
    ''' These overloads also differ only by grid type. applySetting defaults to 1 and X_REPORT
    ''' defaults to an empty string.
    ''' </summary>
    Public Function JK_GetReportDefColPosCustomize(ByRef P_REPORT As Object, ByRef P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByRef P_Con As Connection, Optional ByVal applySetting As Integer = 1, Optional ByVal X_REPORT As String = "")
        On Error Resume Next

    End Function

    Public Function JK_GetReportDefColPosCustomize(ByRef P_REPORT As Object, ByRef P_Tgt As System.Windows.Forms.DataGridView, ByRef P_Con As Connection, Optional ByVal applySetting As Integer = 1, Optional ByVal X_REPORT As String = "")
        On Error Resume Next

    End Function

    ''' <summary>
    ''' Every menu handler below follows the same pattern. It reads cdt1 and cdt2 at click time,
    ''' creates a fresh ReportEssMfg, and passes this form together with DispStack and DispRecord,
    ''' the same fields UpLoadStack reads.
    ''' </summary>
    Private Sub BMRStepsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BMRStepsToolStripMenuItem.Click
        On Error GoTo ERRL
        On Error Resume Next
        Dim Cdtt01 As Object
        Dim Cdtt02 As Object

        ' The shared values are read when the item is clicked, so the report uses whatever
        ' JK_ModCommonForAll holds at that moment.
        Cdtt01 = JK_ModCommonForAll.cdt1
        Cdtt02 = JK_ModCommonForAll.cdt2

        Dim calling As New ReportEssMfg
        ' A second New replaces the instance created by the declaration, so every click works with
        ' its own ReportEssMfg.
        calling = New ReportEssMfg
        ' The number of trailing empty strings must match each report method's signature. Here it
        ' is five, and some methods further down take two.
        calling.SK_BMRStepsList(Me, PmsConMfg, UseReportDateUniv, Cdtt01, Cdtt02, DispStack, DispRecord, LoginOperator, "", "", "", "", "")

        Exit Sub
ERRL:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub MfgProcedureToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MfgProcedureToolStripMenuItem.Click
        On Error GoTo ERRL
        On Error Resume Next
        Dim Cdtt01 As Object
        Dim Cdtt02 As Object

        Cdtt01 = JK_ModCommonForAll.cdt1
        Cdtt02 = JK_ModCommonForAll.cdt2


        Dim calling As New ReportEssMfg
        calling = New ReportEssMfg
        calling.SK_MFGProcedureList(Me, PmsConMfg, UseReportDateUniv, Cdtt01, Cdtt02, DispStack, DispRecord, LoginOperator, "", "", "", "", "")

        Exit Sub
ERRL:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub EquipmentsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EquipmentsToolStripMenuItem.Click
        On Error GoTo ERRL
        On Error Resume Next
        Dim Cdtt01 As Object
        Dim Cdtt02 As Object

        Cdtt01 = JK_ModCommonForAll.cdt1
        Cdtt02 = JK_ModCommonForAll.cdt2

        Dim calling As New ReportEssMfg
        calling = New ReportEssMfg
        calling.SK_BMREquipmentsList(Me, PmsConMfg, UseReportDateUniv, Cdtt01, Cdtt02, DispStack, DispRecord, LoginOperator, "", "", "", "", "")

        Exit Sub
ERRL:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub ProtocolBMRStepsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ProtocolBMRStepsToolStripMenuItem.Click
        On Error GoTo ERRL
        On Error Resume Next
        Dim Cdtt01 As Object
        Dim Cdtt02 As Object

        Cdtt01 = JK_ModCommonForAll.cdt1
        Cdtt02 = JK_ModCommonForAll.cdt2

        Dim calling As New ReportEssMfg
        calling = New ReportEssMfg
        ' This protocol report takes only two trailing string arguments, not five.
        calling.SK_ProtocolBMRSteps(Me, PmsConMfg, UseReportDateUniv, Cdtt01, Cdtt02, DispStack, DispRecord, LoginOperator, "", "")

        Exit Sub
ERRL:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub ProtocolEquipmentsDetailToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ProtocolEquipmentsDetailToolStripMenuItem.Click
        On Error GoTo ERRL
        On Error Resume Next
        Dim Cdtt01 As Object
        Dim Cdtt02 As Object

        Cdtt01 = JK_ModCommonForAll.cdt1
        Cdtt02 = JK_ModCommonForAll.cdt2

        Dim calling As New ReportEssMfg
        calling = New ReportEssMfg
        calling.SK_ProtocolBMREquipmentsDetail(Me, PmsConMfg, UseReportDateUniv, Cdtt01, Cdtt02, DispStack, DispRecord, LoginOperator, "", "")

        Exit Sub
ERRL:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub IntimationSlipTypeListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles IntimationSlipTypeListToolStripMenuItem.Click
        On Error GoTo ERRL
        On Error Resume Next
        Dim Cdtt01 As Object
        Dim Cdtt02 As Object

        Cdtt01 = JK_ModCommonForAll.cdt1
        Cdtt02 = JK_ModCommonForAll.cdt2

        Dim calling As New ReportEssMfg
        calling = New ReportEssMfg
        calling.SK_ISliptypeList(Me, PmsConMfg, UseReportDateUniv, Cdtt01, Cdtt02, DispStack, DispRecord, LoginOperator, "", "", "", "", "")

        Exit Sub
ERRL:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub ReleaseOrderTypeListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ReleaseOrderTypeListToolStripMenuItem.Click
        On Error GoTo ERRL
        On Error Resume Next
        Dim Cdtt01 As Object
        Dim Cdtt02 As Object

        Cdtt01 = JK_ModCommonForAll.cdt1
        Cdtt02 = JK_ModCommonForAll.cdt2

        Dim calling As New ReportEssMfg
        calling = New ReportEssMfg
        calling.SK_ROrdertypeList(Me, PmsConMfg, UseReportDateUniv, Cdtt01, Cdtt02, DispStack, DispRecord, LoginOperator, "", "", "", "", "")

        Exit Sub
ERRL:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub RequisitionSlipTypeProductionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RequisitionSlipTypeProductionToolStripMenuItem.Click
        On Error GoTo ERRL
        On Error Resume Next
        Dim Cdtt01 As Object
        Dim Cdtt02 As Object

        Cdtt01 = JK_ModCommonForAll.cdt1
        Cdtt02 = JK_ModCommonForAll.cdt2

        Dim calling As New ReportEssMfg
        calling = New ReportEssMfg
        calling.SK_RqtabletypeList(Me, PmsConMfg, UseReportDateUniv, Cdtt01, Cdtt02, DispStack, DispRecord, LoginOperator, "", "", "", "", "")

        Exit Sub
ERRL:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub ProductionListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ProductionListToolStripMenuItem.Click
        On Error GoTo ERRL
        On Error Resume Next
        Dim Cdtt01 As Object
        Dim Cdtt02 As Object

        Cdtt01 = JK_ModCommonForAll.cdt1
        Cdtt02 = JK_ModCommonForAll.cdt2


        Dim calling As New ReportEssMfg
        calling = New ReportEssMfg
        calling.SK_ProtocolList(Me, PmsConMfg, UseReportDateUniv, Cdtt01, Cdtt02, DispStack, DispRecord, LoginOperator, "", "")

        Exit Sub
ERRL:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub DepartmentListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DepartmentListToolStripMenuItem.Click
        On Error GoTo ERRL
        On Error Resume Next
        Dim Cdtt01 As Object
        Dim Cdtt02 As Object
        Cdtt01 = JK_ModCommonForAll.cdt1
        Cdtt02 = JK_ModCommonForAll.cdt2


        Dim calling As New ReportEssMfg
        calling = New ReportEssMfg
        ' The department list uses the K_ report family, but passes the same form, connection and
        ' display stack as the SK_ calls.
        calling.K_ReportDeprtment_List(Me, PmsConMfg, UseReportDateUniv, Cdtt01, Cdtt02, DispStack, DispRecord, LoginOperator, "", "", "", "", "")
        Exit Sub
ERRL:
        MsgBox(Err.Description)
        Resume Next

    End Sub

    Private Sub TestFrequencyListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TestFrequencyListToolStripMenuItem.Click
        On Error GoTo ERRL
        On Error Resume Next
        Dim Cdtt01 As Object
        Dim Cdtt02 As Object

        Cdtt01 = JK_ModCommonForAll.cdt1
        Cdtt02 = JK_ModCommonForAll.cdt2

        Dim calling As New ReportEssMfg
        calling = New ReportEssMfg
        calling.K_ReportFreqMaster_List(Me, PmsConMfg, UseReportDateUniv, Cdtt01, Cdtt02, DispStack, DispRecord, LoginOperator, "", "")

        Exit Sub
ERRL:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub WashingMasterListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles WashingMasterListToolStripMenuItem.Click
        On Error GoTo ERRL
        On Error Resume Next
        Dim Cdtt01 As Object
        Dim Cdtt02 As Object

        Cdtt01 = JK_ModCommonForAll.cdt1
        Cdtt02 = JK_ModCommonForAll.cdt2


        Dim calling As New ReportEssMfg
        calling = New ReportEssMfg
        calling.K_ReportWashingMaster_List(Me, PmsConMfg, UseReportDateUniv, Cdtt01, Cdtt02, DispStack, DispRecord, LoginOperator, "", "")

        Exit Sub
ERRL:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub DailyMfgRegisterToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DailyMfgRegisterToolStripMenuItem.Click
        On Error GoTo ERRL
        On Error Resume Next
        Dim Cdtt01 As Object
        Dim Cdtt02 As Object

        Cdtt01 = JK_ModCommonForAll.cdt1
        Cdtt02 = JK_ModCommonForAll.cdt2


        Dim calling As New ReportEssMfg
        calling = New ReportEssMfg
        ' The daily manufacturing and consumption registers take five trailing strings, while the
        ' reports further down take two.
        calling.K_Report_DailyMFGRegister(Me, PmsConMfg, UseReportDateUniv, Cdtt01, Cdtt02, DispStack, DispRecord, LoginOperator, "", "", "", "", "")

        Exit Sub
ERRL:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub DailyConsumptionToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DailyConsumptionToolStripMenuItem1.Click
        On Error GoTo ERRL
        On Error Resume Next
        Dim Cdtt01 As Object
        Dim Cdtt02 As Object

        Cdtt01 = JK_ModCommonForAll.cdt1
        Cdtt02 = JK_ModCommonForAll.cdt2


        Dim calling As New ReportEssMfg
        calling = New ReportEssMfg
        calling.K_Report_DailyConsuptionRegister(Me, PmsConMfg, UseReportDateUniv, Cdtt01, Cdtt02, DispStack, DispRecord, LoginOperator, "", "", "", "", "")

        Exit Sub
ERRL:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub WaterAnalysisToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles WaterAnalysisToolStripMenuItem1.Click
        On Error GoTo ERRL
        On Error Resume Next
        Dim Cdtt01 As Object
        Dim Cdtt02 As Object

        Cdtt01 = JK_ModCommonForAll.cdt1
        Cdtt02 = JK_ModCommonForAll.cdt2


        Dim calling As New ReportEssMfg
        calling = New ReportEssMfg
        calling.K_Report_DailyMFGReport(Me, PmsConMfg, UseReportDateUniv, Cdtt01, Cdtt02, DispStack, DispRecord, LoginOperator, "", "")

        Exit Sub
ERRL:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub ProductionPlanningToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ProductionPlanningToolStripMenuItem.Click
        On Error GoTo ERRL
        On Error Resume Next
        Dim Cdtt01 As Object
        Dim Cdtt02 As Object

        Cdtt01 = JK_ModCommonForAll.cdt1
        Cdtt02 = JK_ModCommonForAll.cdt2


        Dim calling As New ReportEssMfg
        calling = New ReportEssMfg
        calling.K_Report_PlanningRegister(Me, PmsConMfg, UseReportDateUniv, Cdtt01, Cdtt02, DispStack, DispRecord, LoginOperator, "", "")

        Exit Sub
ERRL:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub RawMaterialToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RawMaterialToolStripMenuItem1.Click
        On Error GoTo ERRL
        On Error Resume Next
        Dim Cdtt01 As Object
        Dim Cdtt02 As Object

        Cdtt01 = JK_ModCommonForAll.cdt1
        Cdtt02 = JK_ModCommonForAll.cdt2


        Dim calling As New ReportEssMfg
        calling = New ReportEssMfg
        calling.Sk_RawQCRegister(Me, PmsConMfg, UseReportDateUniv, Cdtt01, Cdtt02, DispStack, DispRecord, LoginOperator, "", "")

        Exit Sub
ERRL:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub PackMaterialToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PackMaterialToolStripMenuItem.Click
        On Error GoTo ERRL
        On Error Resume Next
        Dim Cdtt01 As Object
        Dim Cdtt02 As Object

        Cdtt01 = JK_ModCommonForAll.cdt1
        Cdtt02 = JK_ModCommonForAll.cdt2

        Dim calling As New ReportEssMfg
        calling = New ReportEssMfg
        ' The packing and finished-goods QC registers take five trailing strings, and the
        ' raw-material register above takes two.
        calling.Sk_PackQCRegister(Me, PmsConMfg, UseReportDateUniv, Cdtt01, Cdtt02, DispStack, DispRecord, LoginOperator, "", "", "", "", "")

        Exit Sub
ERRL:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub FinishedGoodsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FinishedGoodsToolStripMenuItem.Click
        On Error GoTo ERRL
        On Error Resume Next
        Dim Cdtt01 As Object
        Dim Cdtt02 As Object

        Cdtt01 = JK_ModCommonForAll.cdt1
        Cdtt02 = JK_ModCommonForAll.cdt2

        Dim calling As New ReportEssMfg
        calling = New ReportEssMfg
        calling.Sk_FinishedQCRegister(Me, PmsConMfg, UseReportDateUniv, Cdtt01, Cdtt02, DispStack, DispRecord, LoginOperator, "", "", "", "", "")

        Exit Sub
ERRL:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub ProductionStartReportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProductionStartReportToolStripMenuItem.Click
        On Error GoTo ERRL
        On Error Resume Next
        Dim Cdtt01 As Object
        Dim Cdtt02 As Object

        Cdtt01 = JK_ModCommonForAll.cdt1
        Cdtt02 = JK_ModCommonForAll.cdt2

        Dim calling As New ReportEssMfg
        calling = New ReportEssMfg
        ' The production start report takes five trailing strings, and the process detail report
        ' below takes two.
        calling.SK_DatewiseProdStartDetail(Me, PmsConMfg, UseReportDateUniv, Cdtt01, Cdtt02, DispStack, DispRecord, LoginOperator, "", "", "", "", "")

        Exit Sub
ERRL:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub ProductionStartProcessToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProductionStartProcessToolStripMenuItem.Click
        On Error GoTo ERRL
        On Error Resume Next
        Dim Cdtt01 As Object
        Dim Cdtt02 As Object

        Cdtt01 = JK_ModCommonForAll.cdt1
        Cdtt02 = JK_ModCommonForAll.cdt2

        Dim calling As New ReportEssMfg
        calling = New ReportEssMfg
        calling.SK_ProductProcessDetailProdWise(Me, PmsConMfg, UseReportDateUniv, Cdtt01, Cdtt02, DispStack, DispRecord, LoginOperator, "", "")

        Exit Sub
ERRL:
        MsgBox(Err.Description)
        Resume Next
    End Sub

End Class
