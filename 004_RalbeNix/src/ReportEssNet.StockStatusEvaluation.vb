Partial Public Class ReportEssNet
    ''' <summary>
    ''' Asks the user for stock states and an optional group or composition filter, pushes the
    ''' settings onto the display history and runs the matching evaluation report. It returns
    ''' retval11 with the new stack count under "1" and the record array under "2". If the user
    ''' rejects the dialog it returns Nothing.
    ''' </summary>
    Function StockStatusEvaluation(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, _
                                   ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Errors are swallowed here, so every later step still runs after a failed query or
        ' grid read; a failed open shows the error and ends the report.
        On Error Resume Next


        Dim bcomp, scheck, compchk, comp1chk, repsize

        Dim errobj As New clsPmsErrorLog
        Dim rptcon As New ADODB.Connection

        rptcon.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Function
        End If

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)


        myform.label3.text = ""


        myform.text = ""
        Dim selectedStaus As Integer
        Dim i As Integer
        Dim tcheck As String
        Dim cselectdt As String
        Dim cselectcond As String

        Dim qrycmd As String
        Dim repname, grpname, grpsize, reptot, grptot As String
        Dim aedr(20) As Double
        Dim headerary(21) As String
        Dim Adoqry As New ADODB.Recordset
        Dim Rs1 As New ADODB.Recordset


        Dim retval As Boolean = False
        Dim IsUnitName As Boolean = False

        bcomp = ""

        ' The compound-unit option is offered only when the UnitName table exists and has at least
        ' one row.
        retval = MR_CheckTable("UnitName", constring, True)
        If retval = False Then
            bcomp = ""
        Else
            If retval = True Then

                qrycmd = "Select * from unitname"
                Rs1.Open(qrycmd, rptcon, ADODB.CursorTypeEnum.adOpenStatic)
                If Rs1.State = 1 Then
                    If (Rs1.RecordCount > 0) Then
                        IsUnitName = True
                        bcomp = "SHOW COMPOUND UNIT"
                    End If
                End If


            End If

        End If

        If Rs1.State = 1 Then Rs1.Close()

        ' The list order sets the grid rows read below: row 1 is positive, row 2 is negative, row
        ' 3 is zero.
        qrycmd = "|SL|POSITIVE STOCK,NEGATIVE STOCK,ZERO STOCK"
        cselectdt = "SELECT TYPE"
        cselectcond = "1"
        reptot = "3000"


        repname = "Select Stock Wise Report"
        scheck = "|SL|All,Composition wise"
        compchk = ""
        comp1chk = "1"
        repsize = "3000"
        tcheck = "Select groupname,gno from [group] order by groupname"
        grpname = "Group Name,Code"
        grptot = "1,1"
        grpsize = "3000,1000"
        Sk_ModCusparty.Sk_LoadCusparty(qrycmd, 1, cselectdt, reptot, cselectcond, 1, rptcon, 0, "", bcomp, scheck, 1, compchk, repsize, comp1chk _
                            , 2, rptcon, tcheck, 0, grpname, grpsize, grptot, 1, rptcon, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, repname)

        If Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then
            rptcon.Close()
            Exit Function
        Else
            ' The states form a bit mask: positive 4, negative 2, zero 1. For example, positive
            ' plus zero gives 5. Selecting nothing counts as all, 7.
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
                        selectedStaus = 7
                    Else
                        selectedStaus = 6
                    End If

                Else

                    If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
                        selectedStaus = 5
                    Else
                        selectedStaus = 4
                    End If
                End If
            Else

                If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
                        selectedStaus = 3
                    Else
                        selectedStaus = 2
                    End If
                Else
                    If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
                        selectedStaus = 1
                    Else
                        selectedStaus = 7
                    End If
                End If
            End If

            ' The multi-unit report runs only when unit names exist and the user also ticked
            ' Check1.
            If IsUnitName = True Then


                If Sk_ModCusparty.SK_FrmCusparty.Check1.Checked = True Then
                    IsUnitName = True
                Else
                    IsUnitName = False
                End If
            Else
                IsUnitName = False
            End If

            Dim MR_Composition As String = ""
            Dim MR_ItemCode As String = ""

            Dim MR_ItemCode_Cntr As Integer = 0
            Dim MR_ItemCode_1Status As Boolean = False
            ' Row 2 of the second list is "Composition wise" in scheck, so this is true only when
            ' that option is ticked.
            MR_ItemCode_1Status = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1

            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.Rows > 1 Then
                ' Row 0 is the header. Each ticked code is quoted with embedded quotes doubled, so
                ' codes A1 and O'B become 'A1','O''B'.
                For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                    If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 1) = 1 Then
                        If MR_ItemCode = "" Then
                            MR_ItemCode = "'" & Replace(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 2), "'", "''") & "'"
                        Else
                            MR_ItemCode = MR_ItemCode & "," & "'" & Replace(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 2), "'", "''") & "'"
                        End If

                    End If
                Next
            End If

            If MR_ItemCode_1Status = True Then
                qrycmd = "Select CompName,CompNo from `Comp` order by CompName"
                cselectdt = "Composition Name,CompNo"
                cselectcond = "1,1"
                reptot = "3000,8"
                repname = "Select composition wise report"

                ' This reloads SK_FrmCusparty, so MSHFlexGrid1 now holds compositions. The stock
                ' states must already have been read above.
                Sk_ModCusparty.Sk_LoadCusparty(qrycmd, 0, cselectdt, reptot, cselectcond, 1, rptcon, 0, "", "", "", 0, "", "", "", 0, Nothing _
                                        , "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, repname)

                For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                        If MR_Composition = "" Then
                            ' Column 3 values are joined with commas and no quotes.
                            MR_Composition = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                        Else
                            MR_Composition = MR_Composition & "," & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                        End If
                    End If
                Next

            End If

            ' DispStack is passed by value, so the caller gets the new count only through
            ' retval11.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Stock Evaluation ALL Batchwise|PMS|" & 4
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = CStr(selectedStaus)
            DispRecord(DispStack, 4) = IsUnitName

            DispRecord(DispStack, 5) = CStr(cddt1)
            DispRecord(DispStack, 6) = CStr(cddt2)
            DispRecord(DispStack, 7) = IsUnitName

            If IsUnitName = True Then
                MR_MltunitStockStatusEvaluationsub(myform, constring, selectedStaus, IsUnitName, LoginOperator, RptMenuPath, RptLegend, letterformat, MR_Composition, MR_ItemCode)
            Else
                StockStatusEvaluationsub(myform, constring, selectedStaus, IsUnitName, LoginOperator, RptMenuPath, RptLegend, letterformat, MR_Composition, MR_ItemCode)
            End If
            ' retval11 is one shared dictionary that is cleared on every call. A result held from
            ' an earlier call is overwritten.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            rptcon.Close()


            Return retval11


        End If
    End Function
    ''' <summary>
    ''' Same flow as StockStatusEvaluation, but with no unit, group or composition choice. The
    ''' min/max sub also receives the stack and record after this call's entry is pushed.
    ''' </summary>
    Function ByMinMaxWithStockValue(ByVal myform As Object, ByVal constring As String, ByVal cddt1 As Date, ByVal cddt2 As Date, _
                                    Optional ByVal DispStack As Int16 = 0, Optional ByVal DispRecord As Object = Nothing, Optional ByVal LoginOperator As String = "")


        On Error Resume Next


        Dim scheck, compchk, comp1chk, repsize


        Dim errobj As New clsPmsErrorLog
        Dim rptcon As New ADODB.Connection

        rptcon.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)


        myform.label3.text = ""


        myform.text = ""
        Dim selectedStaus As Integer
        Dim tcheck As String

        Dim cselectdt As String
        Dim cselectcond As String




        Dim repname, reptot As String
        Dim aedr(20) As Double
        Dim headerary(21) As String

        Dim Adoqry As New ADODB.Recordset
        Dim Rs1 As New ADODB.Recordset

        Dim tstock As Boolean = False

        If Rs1.State = 1 Then Rs1.Close()

        ' The variable names differ from StockStatusEvaluation, but the argument positions match:
        ' the option list comes first and "1" sits in the condition slot.
        cselectcond = "|SL|POSITIVE STOCK,NEGATIVE STOCK,ZERO STOCK"
        cselectdt = "SELECT TYPE"
        tcheck = "1"
        reptot = "3000"


        repname = "Select Stock Wise Report"
        scheck = "|SL|All"
        compchk = ""
        comp1chk = "1"
        repsize = "3000"
        Sk_ModCusparty.Sk_LoadCusparty(cselectcond, 1, cselectdt, reptot, tcheck, 1, rptcon, 0, "", "", scheck, 1, compchk, repsize, comp1chk, _
                            2, rptcon, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, repname)

        If Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then
            rptcon.Close()
            Exit Function
        Else
            ' The bit mask is the same: positive 4, negative 2, zero 1, and an empty selection
            ' gives 7.
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
                        selectedStaus = 7
                    Else
                        selectedStaus = 6
                    End If
                Else

                    If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
                        selectedStaus = 5
                    Else
                        selectedStaus = 4
                    End If
                End If
            Else

                If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
                        selectedStaus = 3
                    Else
                        selectedStaus = 2
                    End If
                Else
                    If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
                        selectedStaus = 1
                    Else
                        selectedStaus = 7
                    End If
                End If
            End If

            DispStack += 1
            DispRecord(DispStack, 0) = "By Min. Max With Stock Value " & "|PMS|" & 4
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = CStr(selectedStaus)
            DispRecord(DispStack, 4) = CStr(cddt1)
            DispRecord(DispStack, 5) = CStr(cddt2)
            ByMinMaxWithStockValueSub(myform, constring, selectedStaus, LoginOperator, DispStack, DispRecord, 0)

            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            rptcon.Close()
            Return retval11


        End If
    End Function
End Class
