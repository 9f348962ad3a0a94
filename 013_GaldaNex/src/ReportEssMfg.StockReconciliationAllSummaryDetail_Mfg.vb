Imports System.Drawing.Printing
Imports GaldaNex.common
Imports Root
Imports VB = Microsoft.VisualBasic
Partial Public Class ReportEssMfg
    Function StockReconciliationAllSummaryDetail_Mfg(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        ' Any failing statement is skipped and execution carries on, so later steps still run if
        ' the connection or a grid call fails.
        On Error Resume Next
        common.pmsConnectionString = constring
        Dim conSrno As New OleDb.OleDbConnection
        Dim FDrawRecord As Object
        pmsOpenConnection(conSrno)
        Dim alretSrno As New System.Collections.Specialized.ListDictionary
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""
        Dim da As New OleDb.OleDbDataAdapter
        Dim dt As New DataTable
        Dim dtc As New DataTable
        Dim CSSelInt As Integer
        ''devp*** accept date range and p_dt1,p_dt2
        Dim v_return As Boolean = False
        CloseAllForms(Me, conSrno)
        Call Sk_CallDateDialog(v_return)

        If v_return = True Then
            ' FDrawRecord is never assigned, so this returns Nothing.
            conSrno.Close()
            Return FDrawRecord
        End If
        ' These use cdt1 and cdt2, not the cddt1 and cddt2 parameters.
        P_Dt1 = VB.Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = VB.Format(cdt2, "dd/MM/yyyy")

        Dim PmsInvPassword As String
        Dim CSSelInt1 As Integer
        Dim ConstrDatabasePath As String
        CSSelInt1 = InStr(constring, "Database Password=")
        If CSSelInt1 > 0 Then
            ' InStr is 1-based and the key is 18 characters long, so adding 17 to its result gives
            ' the 0-based start of the value. A hit at 5 starts the value at index 22. Everything
            ' to the end of the string is taken.
            PmsInvPassword = constring.Substring(CSSelInt1 + 17)
        End If

        ConstrDatabasePath = conSrno.DataSource.Substring(conSrno.DataSource.LastIndexOf("\") + 1)
        Dim PmsInvFilename As String
        ' ToUpper runs before Replace so "PMSM" is removed in any case. "PMSMABC.MDB" becomes
        ' "pmsabc.mdb".
        PmsInvFilename = "pms" & ConstrDatabasePath.ToUpper.Replace("PMSM", "").ToLower
        ''open window with default selection and not set default day begin and current day
        ''set default selection of customer/group/party dialog and use for all selection
        GroupView = ""
        Dim strGroupView, ozGroup1, ozGroup2, ozGroup3 As Object
        Dim Group1Selection, Group2Selection, Group3Selection As Object
        Dim xSstr As Object
        strGroupView = "|SL|PURCHASE RATE,SALE RATE,TRADE RATE,INST RATE,NET RATE,MRP RATE"
        Group1Selection = "Select"
        ozGroup1 = "300"
        Group2Selection = "1"
        ozGroup2 = "Op./Cl. Amt. Without Free"
        Group3Selection = "Select"
        ozGroup3 = "300"
        Dim MaxCusPartySelection As Long = 1
        JK_LoadCusparty(strGroupView, 1, Group1Selection, ozGroup1, Group2Selection, 2, conSrno, 0, "", "", ozGroup2, 1, Group3Selection, ozGroup3, 1, MaxCusPartySelection, conSrno, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, xSstr)
        If Not SK_FrmCusparty.JK_Close Then
            Dim CSSel As Integer
            ' The first checked row wins. If none is checked, the mode is 0.
            If SK_FrmCusparty.DataGridView1.Rows(0).Cells(0).Value = True Then ''0 for LineWise
                CSSel = 0
            ElseIf SK_FrmCusparty.DataGridView1.Rows(1).Cells(0).Value = True Then ''1 for BillWise
                CSSel = 1
            ElseIf SK_FrmCusparty.DataGridView1.Rows(2).Cells(0).Value = True Then ''2 for ConsolidatedGroupWise
                CSSel = 2
            ElseIf SK_FrmCusparty.DataGridView1.Rows(3).Cells(0).Value = True Then ''3 for WHNamewise
                CSSel = 3
            ElseIf SK_FrmCusparty.DataGridView1.Rows(4).Cells(0).Value = True Then ''4 for Conversionwise
                CSSel = 4
            ElseIf SK_FrmCusparty.DataGridView1.Rows(5).Cells(0).Value = True Then

                CSSel = 5
            Else
                CSSel = 0
            End If
            Dim CSSelInt2 As Object
            If SK_FrmCusparty.DataGridView2.Rows(0).Cells(0).Value = True Then
                CSSelInt2 = 1 'consolidate group wise
            Else
                CSSelInt2 = 0 'Lotwise
            End If
            ''devp end
            DispStack = DispStack + 1
            ' Slots 0 to 8 of the new row hold the report's settings, and the array needs a row at
            ' this index. DispStack is passed ByVal, so the caller gets the new index only from
            ' key "1" of the returned dictionary.
            dispRecord(DispStack, 0) = "Sales & Stock Statement-All-Group Summary|PMS|" & 3
            dispRecord(DispStack, 1) = myform
            dispRecord(DispStack, 2) = constring
            dispRecord(DispStack, 3) = P_Dt1
            dispRecord(DispStack, 4) = P_Dt2
            dispRecord(DispStack, 5) = cdt1
            dispRecord(DispStack, 6) = cdt2
            dispRecord(DispStack, 7) = CSSel
            dispRecord(DispStack, 8) = CSSelInt2 '0=Lotwise 1=Consolidated
            ar_StockReconciliationAllSummaryDetail_Mfg(myform, constring, P_Dt1, P_Dt2, cdt1, cdt2, CSSel, CType(CSSelInt2, Integer), dtc, LoginOperator, "", "", 0)
            alretSrno.Clear()
            alretSrno.Add("1", DispStack)
            alretSrno.Add("2", dispRecord)
            conSrno.Close()
            Return alretSrno
        End If
        conSrno.Close()
        Return FDrawRecord
    End Function
End Class
