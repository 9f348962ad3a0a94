Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.SqlClient
Imports ADODB
Partial Public Class ReportEssNet
    ''' <summary>
    ''' Redraw is turned off while the grid fills. Errors inside the main call are resumed, so
    ''' redraw is turned back on even when the build fails.
    ''' </summary>
    Public Function MRV_CompGroupBillProd_Main_Fast(ByVal myform As Object, ByVal constring As String, UseReportDateUniv As Boolean, ByVal cddt1 As Date, cddt2 As Date, DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal D_pwd As String = "", Optional ByVal WArea1 As String = "", Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional letterformat As Integer = 0) As Object
        On Error Resume Next
        myform.MSHFlexGrid1.Redraw = False
        MRV_CompGroupBillProd_Main_Fast = MRV_CompGroupBillProd_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, D_pwd, WArea1, RptMenuPath, RptLegend, letterformat)
        myform.MSHFlexGrid1.Redraw = True
    End Function
    ''' <summary>
    ''' Returns retval11 holding the new stack index and record. Every early Exit Function returns
    ''' Nothing instead, and nothing is pushed.
    ''' </summary>
    Public Function MRV_CompGroupBillProd_Main(ByVal myform As Object, ByVal constring As String, UseReportDateUniv As Boolean, ByVal cddt1 As Date, cddt2 As Date, DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal D_pwd As String = "", Optional ByVal WArea1 As String = "", Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional letterformat As Integer = 0) As Object
        ' Any failing statement is skipped and the next one runs, so the State and EOF checks
        ' below are the only guard against recordsets that failed to open.
        On Error Resume Next

        Dim errlog As New clsPmsErrorLog

        Dim TORMENEX_Cn As New ADODB.Connection
        TORMENEX_Cn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        Dim TQ As String
        Dim tempstr As String
        Dim Temp1 As String
        Dim Temp2 As String
        Dim Temp3 As String
        Dim Temp4 As String
        Dim Temp5 As String
        Dim Temp6 As String
        Dim Temp7 As String
        Dim Temp8 As String
        Dim BillNo As String
        Dim tormenex_dbname As String = ""

        Dim tormenex_rs As New ADODB.Recordset
        Dim bclrs5 As New ADODB.Recordset
        Dim bclrs6 As New ADODB.Recordset

        Dim tormenex_i As Integer
        Dim VarCheck As Boolean = False

        Dim VarDdate1 As String
        Dim VarDdate2 As String

        Dim cnt As Integer
        Dim cnt2 As Integer
        Dim CompGroupCode As String
        Dim VariableSelectedGroupList As String
        Dim VariableSorttype As Integer
        Dim Vartolevelval As Integer
        Dim ChkYrdate As Date
        Dim DispDate As String
        Dim tormenexCn10() As ADODB.Connection
        Dim TormeNex_Cn10date1() As Date
        Dim TormeNex_Cn10date2() As Date
        Dim IsMultiYear As Boolean
        IsMultiYear = False
        ' Only the first companylist row is checked, and a non-empty datafile marks the company as
        ' multi-year.
        TQ = "Select datafile from companylist"
        bclrs5 = Nothing
        bclrs5 = New ADODB.Recordset
        bclrs5.Open(TQ, TORMENEX_Cn, 3, -1)
        If bclrs5.State = 1 Then
            If Not bclrs5.EOF Then
                If bclrs5.RecordCount > 0 Then
                    If (bclrs5.Fields("datafile").Value).ToString <> "" Then
                        IsMultiYear = True
                    End If
                End If
            End If
            bclrs5.Close()
        End If

        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then
            Dim BRs As New ADODB.Recordset
            tempstr = "SELECT yearfrom, yearto,prefix From company"
            BRs.Open(tempstr, TORMENEX_Cn, 3, -1)
            ' A missing or midnight-only date on either end counts as not supplied, and the range
            ' falls back to the company's financial year.
            If IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM") Or (IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM")) Then
                cdt1 = (BRs.Fields("yearfrom").Value)
                cdt1.AddDays(-1)
                cdt2 = (BRs.Fields("yearto").Value)
                cdt1.AddDays(1)
                ChkYrdate = (BRs.Fields("yearfrom").Value)
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            BRs.Close()
            If IsMultiYear = True Then
                ' The dialog is opened in multi-year mode only when companylist names a datafile.
                ' A result of 5 ends the report.
                If Sk_CallDateDialog(constring, 1) = 5 Then
                    TORMENEX_Cn.Close()
                    Exit Function
                End If
            Else
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    TORMENEX_Cn.Close()
                    Exit Function
                End If
            End If
        Else
            ' Here the dates passed in are kept, and the dialog is asked for only when either date
            ' is missing.
            If IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM") Or (IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM")) Then
                If IsMultiYear = True Then
                    If Sk_CallDateDialog(constring, 1) = 5 Then
                        TORMENEX_Cn.Close()
                        Exit Function
                    End If
                Else
                    If Sk_CallDateDialog(constring, 0) = 5 Then
                        TORMENEX_Cn.Close()
                        Exit Function
                    End If
                End If
            End If
        End If

        ' Month-first text goes between # marks in the party query below. Day-first text would
        ' swap day and month for days up to 12.
        VarDdate1 = Format(cdt1, "MM/dd/yyyy")
        VarDdate2 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        Vartolevelval = 0
        Temp1 = "|SL|DISTRIBUTION,|CURP|TRANSFEROUT"
        Temp3 = "SELECT"
        Temp4 = "3000"
        Temp5 = "1"
        Temp2 = "SELECT distinct party.pname, party.pcode FROM sale INNER JOIN party ON sale.pcode = party.pcode where invdate between #" & VarDdate1 & "# and #" & VarDdate2 & "# union SELECT distinct party.pname, party.pcode FROM transferout INNER JOIN party ON transferout.pcode = party.pcode where invdate between #" & VarDdate1 & "# and #" & VarDdate2 & "# "
        Temp6 = "SALES PARTY,CODE"
        Temp7 = "3500"
        Temp8 = "1"

        BillNo = "Select Invoice Type / Company / Group / Party "
        Dim IsMultiYearPrdLDG As Boolean = False
        Dim bclrs10 As New ADODB.Recordset
        IsMultiYearPrdLDG = False
        TQ = "Select FieldValue1 from internalpara where FieldName1='rptmultyyearfinalsettlmnt'"
        bclrs10 = Nothing
        bclrs10 = New ADODB.Recordset
        bclrs10.Open(TQ, TORMENEX_Cn, 3, -1)
        If bclrs10.State = 1 Then
            If Not bclrs10.EOF Then
                If bclrs10.RecordCount > 0 Then
                    If Val((bclrs10.Fields("FieldValue1").Value).ToString) > 0 Then
                        IsMultiYearPrdLDG = True
                    End If
                End If
            End If
            bclrs10.Close()
        End If
        IsMultiYearPrdLDG = False
        If IsMultiYearPrdLDG = True Then
            Call Sk_LoadCusparty(Temp1, 1, Temp3, Temp4, Temp5, 1, TORMENEX_Cn, 0, "", "SHOW MULTI YEAR PRODUCT LEDGER", Temp2, 0, Temp6, Temp7, Temp8, 2, TORMENEX_Cn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, True, BillNo, "", "SHOW COMMISSION VALUE", False)
        Else
            Call Sk_LoadCusparty(Temp1, 1, Temp3, Temp4, Temp5, 1, TORMENEX_Cn, 0, "", "", Temp2, 0, Temp6, Temp7, Temp8, 2, TORMENEX_Cn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, BillNo, "", "SHOW COMMISSION VALUE", False)
        End If
        ' Rejecting the selection form, or leaving either grid with only its header row, ends the
        ' report.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            TORMENEX_Cn.Close()
            Exit Function
        End If

        VarCheck = True
        ' Ticking Check2 sets level 1, which later selects the commission version of the report.
        If SK_FrmCusparty.Check2.Checked = True Then
            Vartolevelval = 1
        End If
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            TORMENEX_Cn.Close()
            Exit Function
        End If
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            TORMENEX_Cn.Close()
            Exit Function
        End If


        ' Sort type comes from the ticks in the first two rows: row 1 alone gives 1, row 2 alone
        ' gives 2, and both or neither give 3.
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                VariableSorttype = 3
            Else
                VariableSorttype = 1
            End If
        Else
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                VariableSorttype = 2
            Else
                VariableSorttype = 3
            End If
        End If
        ' CompGroupCode collects column 3 as a plain comma list. VariableSelectedGroupList
        ' collects column 2 quoted, as 'A','B', for use inside an IN list.
        For tormenex_i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(tormenex_i, 1) = 1 Then
                If CompGroupCode = "" Then
                    CompGroupCode = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(tormenex_i, 3)
                Else
                    CompGroupCode = CompGroupCode + "," + SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(tormenex_i, 3)
                End If
                If VariableSelectedGroupList = "" Then
                    VariableSelectedGroupList = "'" + SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(tormenex_i, 2) + "'"
                Else
                    VariableSelectedGroupList = VariableSelectedGroupList + ",'" + SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(tormenex_i, 2) + "'"
                End If
            End If
        Next
        ' With no group ticked there is nothing to report, so the run ends before any connections
        ' are opened.
        If CompGroupCode = "" Then
            MsgBox("No Party Selected, Exiting")
            TORMENEX_Cn.Close()
            Exit Function
        End If
        Dim Use_RepTable As Boolean
        Dim IsFoundDatafile As Boolean
        Dim IsFoundRepTb As Boolean
        Dim Auto_Lvl As Integer
        Use_RepTable = False
        IsFoundDatafile = False
        IsFoundRepTb = False
        Auto_Lvl = 0
        cnt = 0
        preMultiYear(constring, D_pwd, WArea1)
        TQ = "Select FieldValue1 from internalpara where FieldName1='rptadvdevmsgproductledger'"
        bclrs6 = Nothing
        bclrs6 = New ADODB.Recordset
        bclrs6.Open(TQ, TORMENEX_Cn, 3, -1)
        If bclrs6.State = 1 Then
            If Not bclrs6.EOF Then
                If bclrs6.RecordCount > 0 Then
                    Auto_Lvl = CType(bclrs6.Fields("FieldValue1").Value, Integer)
                End If
            End If
        End If
        ' IsFoundDatafile records whether temp333 has any rows at all.
        tempstr = "SELECT dstring,pno,barcodepno,mfg,packing FROM temp333"
        tormenex_rs = New ADODB.Recordset

        tormenex_rs = Nothing
        tormenex_rs = New ADODB.Recordset
        tormenex_rs.Open(tempstr, TORMENEX_Cn, 3, -1)

        If tormenex_rs.EOF = False Then
            If tormenex_rs.RecordCount > 0 Then
                IsFoundDatafile = True
            Else
                IsFoundDatafile = False
            End If
        Else
            IsFoundDatafile = False
        End If
        If VarCheck = True Then

        Else
            IsFoundDatafile = False
            TQ = "update internalpara set FieldValue1=0 where FieldName1='rptmultyyearproductledger'"
            TORMENEX_Cn.Execute(TQ)
        End If
        tormenex_rs = New ADODB.Recordset

        tormenex_rs = Nothing
        tormenex_rs = New ADODB.Recordset

        tormenex_rs.Open("Select * From Company", TORMENEX_Cn, 3, -1)
        ' VarDdate1 and VarDdate2 are reused here for the company year in day-first form. They
        ' feed the current-database slot and are cleared afterwards.
        VarDdate1 = Format(tormenex_rs.Fields("yearfrom").Value, "dd/MM/yyyy")
        VarDdate2 = Format(tormenex_rs.Fields("yearto").Value, "dd/MM/yyyy")
        ' DispDate labels the financial year before the company's. Year-from year 24 and year-to
        ' year 25 give "23-24".
        DispDate = Format((CType(tormenex_rs.Fields("yearfrom").Value, Date)).AddYears(-1), "yy") + "-" + Format((CType(tormenex_rs.Fields("yearto").Value, Date)).AddYears(-1), "yy")
        If IsNothing(tormenex_rs) = False Then
            If tormenex_rs.State = 1 Then
                tormenex_rs.Close()
            End If
            tormenex_rs = Nothing
        End If
        ' Picks the temp333 rows whose ddate1/ddate2 two-digit years form the same label as
        ' DispDate.
        Temp1 = "SELECT dstring,ddate1,ddate2,mfg,packing,netrate FROM temp333 where (Format(ddate1,'yy') & '-' & Format(ddate2,'yy'))=('" & DispDate & "')  order by netrate "
        tormenex_rs = New ADODB.Recordset

        tormenex_rs = Nothing
        tormenex_rs = New ADODB.Recordset

        tormenex_rs.Open(Temp1, TORMENEX_Cn, 3, -1)
        If tormenex_rs.State = 1 Then
            If Not tormenex_rs.EOF Then
                If tormenex_rs.RecordCount > 0 Then
                    If (tormenex_rs.Fields("dstring").Value).ToString <> "" Then
                        IsFoundRepTb = True
                    End If
                End If
            End If
        End If
        ' The year picker is shown only when temp333 has rows and one of them matches the
        ' previous-year label. Otherwise only the current database is used.
        If IsFoundDatafile = True And IsFoundRepTb = True Then
            Temp3 = "ORGANISATION INFO,FROM YEAR,TO YEAR,FYEAR,CONSTR"
            Temp4 = "3000,1500,1500,1,1"
            Temp5 = "1,1,1,1,1"
            Temp1 = "SELECT dstring,ddate1,ddate2,mfg,packing,netrate FROM temp333 where (Format(ddate1,'yy') & '-' & Format(ddate2,'yy'))=('" & DispDate & "')  order by netrate "
            BillNo = "Select Invoice Type Report"
            Call Sk_LoadCusparty(Temp1, 0, Temp3, Temp4, Temp5, 1, TORMENEX_Cn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, BillNo, "", "", False)
            If SK_FrmCusparty.cbCheckReject.Checked = True Then
                TORMENEX_Cn.Close()
                Exit Function
            End If
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                TORMENEX_Cn.Close()
                Exit Function
            End If
            If SK_FrmCusparty.MSHFlexGrid1.Rows > 1 Then
                If Not (IsDBNull(tormenexCn10)) And Not (IsNothing(tormenexCn10)) Then
                    Dim VarLbound1 As Integer = LBound(tormenexCn10)
                    Dim VarUbound1 As Integer = UBound(tormenexCn10)
                    For tormenex_i = VarLbound1 To VarUbound1
                        tormenexCn10(tormenex_i).Close()
                    Next
                End If



                ' Each ticked year row takes one slot, and the arrays get one extra slot for the
                ' current company. For example, two ticked rows fill slots 0 and 1 from the
                ' connection string in column 6 and the dates in columns 3 and 4, and slot 2 holds
                ' the current database.
                For tormenex_i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If Val(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(tormenex_i, 1)) > 0 Then
                        cnt += 1
                        Use_RepTable = True
                    End If
                Next
                ReDim tormenexCn10(0 To (cnt))
                ReDim TormeNex_Cn10date1(0 To (cnt))
                ReDim TormeNex_Cn10date2(0 To (cnt))
                If cnt > 0 Then
                    cnt2 = 0
                    For tormenex_i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If Val(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(tormenex_i, 1)) > 0 Then
                            tormenex_dbname = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(tormenex_i, 6)
                            tormenexCn10(cnt2) = New ADODB.Connection
                            tormenexCn10(cnt2).Open(tormenex_dbname)
                            TormeNex_Cn10date1(cnt2) = (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(tormenex_i, 3))
                            TormeNex_Cn10date2(cnt2) = (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(tormenex_i, 4))
                            cnt2 += 1
                        End If
                    Next
                    ' The current company always takes the last slot, after all the earlier years.
                    tormenexCn10(cnt2) = New ADODB.Connection
                    tormenexCn10(cnt2).Open(TORMENEX_Cn.ConnectionString)
                    TormeNex_Cn10date1(cnt2) = CType(VarDdate1, Date)
                    TormeNex_Cn10date2(cnt2) = CType(VarDdate2, Date)
                Else
                    ' With no year ticked there is only slot 0, which holds the current database
                    ' and its company year.
                    tormenexCn10(0) = New ADODB.Connection
                    tormenexCn10(0).Open(TORMENEX_Cn.ConnectionString)
                    TormeNex_Cn10date1(0) = CType(VarDdate1, Date)
                    TormeNex_Cn10date2(0) = CType(VarDdate2, Date)
                End If
            Else
                ReDim TormeNex_Cn10date1(0 To (0))
                ReDim TormeNex_Cn10date2(0 To (0))
                ReDim tormenexCn10(0 To (0))
                tormenexCn10(0) = New ADODB.Connection
                tormenexCn10(0).Open(TORMENEX_Cn.ConnectionString)
                TormeNex_Cn10date1(0) = CType(VarDdate1, Date)
                TormeNex_Cn10date2(0) = CType(VarDdate2, Date)
            End If
            VarDdate1 = ""
            VarDdate2 = ""
            SK_FrmCusparty.Close()

        Else
            ' Without the picker the arrays still hold one slot, so the builders always get at
            ' least the current database.
            ReDim TormeNex_Cn10date1(0 To (0))
            ReDim TormeNex_Cn10date2(0 To (0))
            ReDim tormenexCn10(0 To (0))
            tormenexCn10(0) = New ADODB.Connection
            tormenexCn10(0).Open(TORMENEX_Cn.ConnectionString)
            TormeNex_Cn10date1(0) = CType(VarDdate1, Date)
            TormeNex_Cn10date2(0) = CType(VarDdate2, Date)
            VarDdate1 = ""
            VarDdate2 = ""
        End If
        ' The report range is restored in month-first form because the company-year values above
        ' have replaced it.
        VarDdate1 = Format(cdt1, "MM/dd/yyyy")
        VarDdate2 = Format(cdt2, "MM/dd/yyyy")
        SK_FrmCusparty.Close()

        ' DispStack is passed by value, so this increment reaches the caller only through key "1"
        ' of retval11. Columns 1 to 9 keep everything needed to rebuild this report from the stack
        ' later.
        DispStack += 1
        DispRecord(DispStack, 0) = "Company Wise Group Wise Product Report|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = VarDdate1
        DispRecord(DispStack, 4) = VarDdate2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(VariableSorttype)
        DispRecord(DispStack, 8) = CompGroupCode
        DispRecord(DispStack, 9) = CStr(Vartolevelval)
        ' Both builders get the same arguments, and only the level chooses between them.
        If Vartolevelval = 1 Then
            Call MRV_CompGroupBillProdCommission(myform, constring, VarDdate1, VarDdate2, cdt1, cdt2, VariableSorttype, CompGroupCode, VariableSelectedGroupList, Vartolevelval, VarCheck, tormenexCn10, TormeNex_Cn10date1, TormeNex_Cn10date2, LoginOperator, RptMenuPath, RptLegend, letterformat)
        Else
            Call MRV_CompGroupBillProd(myform, constring, VarDdate1, VarDdate2, cdt1, cdt2, VariableSorttype, CompGroupCode, VariableSelectedGroupList, Vartolevelval, VarCheck, tormenexCn10, TormeNex_Cn10date1, TormeNex_Cn10date2, LoginOperator, RptMenuPath, RptLegend, letterformat)

        End If
        ' The shared dictionary is emptied and refilled on each run, so it holds only the latest
        ' report's stack index and record.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        TORMENEX_Cn.Close()
        Return retval11

    End Function

End Class
