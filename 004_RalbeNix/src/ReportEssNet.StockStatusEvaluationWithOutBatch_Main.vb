Imports RalbeNix.Sk_ModCusparty
Partial Public Class ReportEssNet


    Function StockStatusEvaluationWithOutBatch_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, _
    ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        ' From here on, a failing statement is skipped and the next one runs.
        On Error Resume Next

        Dim dt As New clsPmsErrorLog
        Dim cn As New ADODB.Connection

        cn.Open(constring)
        ' ========== Set Filter Option Variables ==========

        'Default/Reset variables
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        myform.Label3.Text = ""
        myform.Text = ""


        Dim qrystr As String, qrystr1 As String, CompoundName As String
        Dim UnitTableFound As Boolean
        Dim UnitCheck As Boolean
        UnitCheck = False
        Dim MRR_unitname As ADODB.Recordset

        MRR_unitname = New ADODB.Recordset

        CompoundName = ""
        ' The compound unit option is offered only when the UnitName table exists and has at least
        ' one row.
        UnitTableFound = MR_CheckTable("UnitName", constring, True)
        If UnitTableFound = False Then
            CompoundName = ""
        Else
            If UnitTableFound = True Then
                qrystr = "Select * from unitname"

                ' Cursor type 3 is a static cursor, so RecordCount is a real count rather than -1.
                MRR_unitname.Open(qrystr, cn, 3, ADODB.LockTypeEnum.adLockUnspecified)
                If MRR_unitname.State = 1 Then
                    If MRR_unitname.RecordCount > 0 Then
                        UnitCheck = True
                        CompoundName = "SHOW COMPOUND UNIT"
                    End If
                End If
            End If
        End If
        If MRR_unitname.State = 1 Then MRR_unitname.Close()


        qrystr = "|SL|POSITIVE STOCK,NEGATIVE STOCK,ZERO STOCK"
        qrystr1 = "Select Stock Wise Report"

        Sk_LoadCusparty(qrystr, 1, "Select Type", "2000", "1", 1, cn, 0, "", CompoundName, "Scheme Less", 1, "Select:", "1800", "1", 2, cn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, qrystr1, "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Cancel")
            cn.Close()
            Exit Function
        End If

        Dim SS_PositionID As Integer
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            Exit Function
        End If

        ' Each ticked row adds its weight: positive 4, negative 2, zero 1. Ticking positive and
        ' zero gives 5, and ticking nothing gives 7, the same as all three.
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 1) = 1 Then
                    SS_PositionID = 7
                Else
                    SS_PositionID = 6
                End If
            Else
                If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 1) = 1 Then
                    SS_PositionID = 5
                Else
                    SS_PositionID = 4
                End If
            End If
        Else
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 1) = 1 Then
                    SS_PositionID = 3
                Else
                    SS_PositionID = 2
                End If
            Else
                If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 1) = 1 Then
                    SS_PositionID = 1
                Else
                    SS_PositionID = 7
                End If
            End If
        End If
        ' Compound units are used only when they were offered and the user ticked Check1.
        If UnitCheck = True Then
            If SK_FrmCusparty.Check1.Checked = True Then
                UnitCheck = True
            Else
                UnitCheck = False
            End If
        Else
            UnitCheck = False
        End If
        Dim vrate As Integer
        vrate = 0

        ' vrate is 1 when the first row of the second grid is ticked, and 0 otherwise.
        If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(1, 1) = 1 Then
            vrate = 1
        Else
            vrate = 0
        End If

        ' The dialog is closed only after all of its grids and checkboxes have been read.
        SK_FrmCusparty.Close()

        ' Stores this request in the next DispStack slot so it can be run again later. Slots 1 to
        ' 7 hold the arguments the report call below receives.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "STOCK EVALUATION ALL WITH OUT BATCH WISE|PMS|" & 5

        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = CStr(SS_PositionID)
        DispRecord(DispStack, 4) = CStr(vrate)
        DispRecord(DispStack, 5) = CStr(cddt1)
        DispRecord(DispStack, 6) = CStr(cddt2)
        DispRecord(DispStack, 7) = UnitCheck

        If UnitCheck = True Then
            MR_MltunitStockEvalWithOutBatch(myform, constring, SS_PositionID, vrate, cddt1, cddt2, UnitCheck, LoginOperator, RptMenuPath, RptLegend, letterformat)
        Else
            StockStatusEvaluationWithOutBatch(myform, constring, SS_PositionID, vrate, cddt1, cddt2, UnitCheck, LoginOperator, RptMenuPath, RptLegend, letterformat)
        End If

        cn.Close()
        ' The shared dictionary is cleared and refilled. Key "1" holds the new stack depth,
        ' because DispStack is passed ByVal and the change would not otherwise reach the caller.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        Return retval11

    End Function

End Class
