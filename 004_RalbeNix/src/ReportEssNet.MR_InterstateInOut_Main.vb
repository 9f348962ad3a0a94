Imports ADODB
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Runs three selection dialogs, pushes one entry onto the report stack and runs the interstate
    ''' in/out report. Every early Exit Function returns Nothing, and no stack entry is added. A
    ''' normal finish returns retval11 with key "1" holding the new stack depth and key "2" holding
    ''' DispRecord.
    ''' </summary>
    Public Function MR_InterstateInOut_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        ' A failing statement is skipped and the next one runs, so a variable whose assignment
        ' fails keeps its earlier value.
        On Error Resume Next
        Dim ErrLog As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        Dim rs As New ADODB.Recordset
        Dim i As Integer, k As Object
        Dim cdtfrm As Date
        Dim TDT1 As String, TDT2 As String
        Dim FrmSelect As Integer
        Dim SqlStr As String
        Dim AdvFilter As Integer
        Dim ICparty As Integer
        Dim NatureType As String
        Dim Ratio As Double
        Dim NatureQtyAmt As String
        Dim ExportCon As Integer
        Dim RS_CLNO As String
        Dim RType As Integer

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.label3.text = ""
        myform.text = ""

        cn.Open(constring) ''open the connection

        ' cdt1 and cdt2 are not declared in this method, so they are class-level values that
        ' outlast this call.
        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            SqlStr = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(SqlStr, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            ' A date showing as "12:00:00 AM" is the empty Date value, so it counts as unset and
            ' the company year range is used instead.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
                cdt1 = rs.Fields("yearfrom").value
                cdt1.AddDays(-1)
                cdt2 = rs.Fields("yearto").value
                cdt1.AddDays(1)
                cdtfrm = rs.Fields("yearfrom").value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs.Close()
            ' A dialog result of 5 abandons the report before anything is pushed.
            If Sk_CallDateDialog(constring, 0) = 5 Then cn.Close() : Exit Function
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then cn.Close() : Exit Function
            End If
        End If
        ' Stack slots 3 and 4 expect MM/dd/yyyy text.
        TDT1 = Format(cdt1, "MM/dd/yyyy")
        TDT2 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        ' Clears the amount box so an amount from an earlier run cannot become Ratio.
        SK_FrmCusparty.Text1.Text = 0
        Call Sk_LoadCusparty("|SL|IN,OUT", 1, "Select Type", "1000", "1", 2, cn, 0, "Enter Amt", "", "|SL|Interstate,Intrastate", 1, "SELECT ", "2000", "1", 1, cn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select Invoice Type Inter/Intra[State] Wise", "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
            Exit Function
        End If
        ' One row is only the header, so there is nothing to read.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then cn.Close() : Exit Function
        ' Column 1 holds the tick. Row 1 is IN, giving NatureType "1"; otherwise it is "2".
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            NatureType = 1
        Else
            NatureType = 2
        End If

        ' Row 1 is Interstate and row 2 is Intrastate. Both or neither ticked gives 3.
        If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(2, 1) = 1 Then
            RType = 3
        Else
            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(1, 1) = 1 Then
                RType = 1
            Else
                If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(2, 1) = 1 Then
                    RType = 2
                Else
                    RType = 3
                End If
            End If
        End If




        ' A blank, non-numeric or non-positive amount gives Ratio 0, since False converts to 0.
        If Val(LTrim(RTrim(SK_FrmCusparty.Text1.Text))) > 0 Then
            Ratio = Val(LTrim(RTrim(SK_FrmCusparty.Text1.Text)))
        Else
            Ratio = False
        End If

        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then cn.Close() : Exit Function
        SK_FrmCusparty.Close()

        If NatureType = 1 Then
            Call Sk_LoadCusparty("|SL|Purchase,Transferin,Credit", 1, "SELECT TYPE", "2000", "1", 1, cn, 0, "", "", "|SL|Register,UnRegister", 1, "SELECT ", "2000", "1", 2, cn, "|SL|>,<=", 1, "SELECT", "1500", "1", 2, cn, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select Invoice Type Register Or Unregister", "", "", False)
            If SK_FrmCusparty.cbCheckReject.Checked = True Then
                cn.Close()
                Exit Function
            End If
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then cn.Close() : Exit Function
            FrmSelect = 1
            ' Rows 1-3 are the three invoice types. Row 1 only gives 4, rows 1+2 give 6, rows 1+3
            ' give 5, row 2 only gives 2, rows 2+3 give 3, and row 3 only gives 1. All three or
            ' none give 7. For example, Purchase with Credit gives 5.
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                    If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 1) = 1 Then
                        FrmSelect = 7
                    Else
                        FrmSelect = 6
                    End If
                Else
                    If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 1) = 1 Then
                        FrmSelect = 5
                    Else
                        FrmSelect = 4
                    End If
                End If
            Else
                If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                    If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 1) = 1 Then
                        FrmSelect = 3
                    Else
                        FrmSelect = 2
                    End If
                Else
                    If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 1) = 1 Then
                        FrmSelect = 1
                    Else
                        FrmSelect = 7
                    End If
                End If
            End If
            NatureQtyAmt = "Invdate"
        Else
            If NatureType = 2 Then
                Call Sk_LoadCusparty("|SL|Sale,Transferout,Debit", 1, "SELECT TYPE", "2000", "1", 1, cn, 0, "", "", "|SL|Register,UnRegister", 1, "SELECT S", "2000", "1", 2, cn, "|SL|>,<=", 1, "SELECT", "1500", "1", 2, cn, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select Invoice Type Register Or Unregister", "", "", False)

                If SK_FrmCusparty.cbCheckReject.Checked = True Then
                    cn.Close()
                    Exit Function
                End If
                If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then cn.Close() : Exit Function
                FrmSelect = 1
                If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                    If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 1) = 1 Then
                            FrmSelect = 7
                        Else
                            FrmSelect = 6
                        End If
                    Else
                        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 1) = 1 Then
                            FrmSelect = 5
                        Else
                            FrmSelect = 4
                        End If
                    End If
                Else
                    If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 1) = 1 Then
                            FrmSelect = 3
                        Else
                            FrmSelect = 2
                        End If
                    Else
                        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 1) = 1 Then
                            FrmSelect = 1
                        Else
                            FrmSelect = 7
                        End If
                    End If
                End If
                NatureQtyAmt = "Invdate"

            End If
        End If

        ' These grids belong to the second dialog. Register gives 1 and UnRegister gives 2.
        ICparty = 1
        If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(1, 1) = 1 Then ICparty = 1 Else ICparty = 2

        ' ">" gives 1; anything else gives 2.
        AdvFilter = 1
        If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1) = 1 Then AdvFilter = 1 Else AdvFilter = 2

        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then cn.Close() : Exit Function
        SK_FrmCusparty.Close()

        Call Sk_LoadCusparty("SELECT party.pname,party.pcode FROM party  WHERE party.accounttype=20 ORDER BY party.pname", 0, "TAX, Code", "3000,800", "1,1", 1, cn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select Tax Wise Report", "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
            Exit Function
        End If

        ExportCon = 0

        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then cn.Close() : Exit Function

        ' Joins column 3 of the ticked tax rows with commas. For example, ticked codes 101 and 205
        ' give "101,205".
        For k = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(k, 1) = 1 Then
                If RS_CLNO = "" Then
                    RS_CLNO = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(k, 3)
                Else
                    RS_CLNO = RS_CLNO & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(k, 3)
                End If
                i = i + 1
                ExportCon = ExportCon + 1
            End If
        Next
        ' Ticking no tax is treated as selecting every tax.
        If ExportCon = 0 Then 'all filter remove the customer
            For k = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If RS_CLNO = "" Then
                    RS_CLNO = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(k, 3)
                Else
                    RS_CLNO = RS_CLNO & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(k, 3)
                End If
                i = i + 1
            Next
        End If
        SK_FrmCusparty.Close()
        ' The report call receives only constring, so it does not depend on this connection.
        cn.Close()


        ''''' ??? DO NOT TOUCH ONTOP CODE. THE REPORT STACK GO FROM HERE '''''''''
        DispStack = DispStack + 1
        ' DispStack must stay within the first bound of DispRecord. Slots 7-14 must stay in the
        ' same order as the arguments of MR_InterstateInOut, because they hold this report's
        ' choices.
        DispRecord(DispStack, 0) = "PURCHASE REGISTER A/C|PMS|" & 5 '<- REPORT RELATED
        DispRecord(DispStack, 1) = myform  '<-FORM
        DispRecord(DispStack, 2) = constring '<-ALWAYS CONNECTION STRING
        DispRecord(DispStack, 3) = TDT1 '<-- FROM DATE MM/DD/YYYY
        DispRecord(DispStack, 4) = TDT2 '<-- TO DATE MM/DD/YYYY
        DispRecord(DispStack, 5) = CStr(cdt1) ' <-- FROM DATE
        DispRecord(DispStack, 6) = CStr(cdt2) '<-- TO DATE

        DispRecord(DispStack, 7) = CStr(FrmSelect)
        DispRecord(DispStack, 8) = NatureQtyAmt
        DispRecord(DispStack, 9) = RS_CLNO
        DispRecord(DispStack, 10) = CStr(ICparty)
        DispRecord(DispStack, 11) = CStr(AdvFilter)
        DispRecord(DispStack, 12) = CStr(Ratio)
        DispRecord(DispStack, 13) = NatureType
        DispRecord(DispStack, 14) = CStr(RType)
        '''''''' ^^^^ ALWAYS THE ABOVE VALUES WOULD BE BLANK OR APPLICABLE 0 WHICHEVER MAY BE SUITABLE
        '''''''' THE FOLLOWING IS UC OR THE ONE WHICH RECEIVES VALUES FROM OTHER FORM CALL CASES. UPTO DISPCOL ENDS
        '''''''' ANYTHING AFTER  DISPCOL  CAN BE DEFINED AND UTILISED FOR INTERNAL USE IN UC

        Call MR_InterstateInOut(myform, constring, TDT1, TDT2, cdt1, cdt2, FrmSelect, NatureQtyAmt, RS_CLNO, ICparty, AdvFilter, Ratio, NatureType, RType, LoginOperator)

        ' retval11 must already exist. The same instance is cleared and refilled on each call, so
        ' a result held from an earlier call changes too.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        Return retval11
    End Function

End Class
