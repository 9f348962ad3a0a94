Partial Public Class ReportEssNet

    Function Sk_AcValueInFooterdetail(ByVal P_Mno As Object, ByVal P_Type As Object, ByVal P_Drtype As Long, ByVal constring As String, ByRef P_Marray(,) As Object, Optional ByVal P_Marray_SMan(,) As Object = Nothing, Optional ByVal P_Marray_GTot(,) As Object = Nothing, Optional ByVal P_Marray_Day(,) As Object = Nothing, Optional ByVal P_Marray_Tot As Object = Nothing)
        ' Under On Error Resume Next a failing statement is skipped and execution continues with
        ' the next one.
        On Error Resume Next
        Dim k As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim rs As New ADODB.Recordset
        Dim sql As String
        Dim I As Double, J As Double, cramount As Double, dramount As Double, RCnt As Double, netvalue As Double
        ' netvalue is reset for each row, so a party with no matching footer entry is written as
        ' 0.00.
        For I = LBound(P_Marray) To UBound(P_Marray)
            netvalue = 0 : cramount = 0 : dramount = 0
            J = P_Marray(I, 0)
            J = P_Marray_SMan(I, 0)
            J = P_Marray_GTot(I, 0)
            J = P_Marray_Day(I, 0)
            J = P_Marray_Tot(I, 0)
            ' The ? placeholders are bound by position, so the Append order below must stay mno,
            ' type, pname.
            sql = "Select Footerdetail.Cramount As Cramount, Footerdetail.Dramount As dramount From Footerdetail INNER JOIN Party On Footerdetail.Pcode = Party.Pcode Where Footerdetail.mno = ? And Footerdetail.Type = ? And Party.Pname = ?"
            Dim cmd As New ADODB.Command
            cmd.ActiveConnection = cn
            cmd.CommandText = sql
            cmd.Parameters.Append(cmd.CreateParameter("mno", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 4000, P_Mno & ""))
            cmd.Parameters.Append(cmd.CreateParameter("type", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 4000, P_Type & ""))
            cmd.Parameters.Append(cmd.CreateParameter("pname", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 4000, P_Marray(I, 0) & ""))
            ' A static cursor (3) is opened so that RecordCount returns the real row count instead
            ' of -1.
            rs.Open(cmd, , 3, 2)
            RCnt = rs.RecordCount
            ' Only the first matching footer row is read.
            If RCnt > 0 Then
                If (rs.Fields("dramount").Value > "") Then dramount = rs.Fields("dramount").Value
                If (rs.Fields("cramount").Value > "") Then cramount = rs.Fields("cramount").Value
                ' With P_Drtype 1 a debit is positive and a credit negative; otherwise the signs
                ' swap. When both amounts are set, the debit line runs last and wins. Example:
                ' cramount 50, dramount 0, P_Drtype 1 gives -50.
                If P_Drtype = 1 Then
                    If cramount > 0 Then netvalue = -1 * Val(cramount)
                    If dramount > 0 Then netvalue = Val(dramount)
                Else
                    If cramount > 0 Then netvalue = Val(cramount)
                    If dramount > 0 Then netvalue = -1 * Val(dramount)
                End If
            End If
            rs.Close()
            ' The result is stored as text with two decimals, e.g. -50 becomes "-50.00".
            P_Marray(I, 1) = Format(Val(netvalue), "########0.00")
            ' Val turns an empty total cell into 0, so the salesman, grand, day and overall totals
            ' all accumulate from zero.
            P_Marray_SMan(I, 1) = Val(P_Marray_SMan(I, 1)) + Format(Val(netvalue), "########0.00")
            P_Marray_GTot(I, 1) = Val(P_Marray_GTot(I, 1)) + Format(Val(netvalue), "########0.00")
            P_Marray_Day(I, 1) = Val(P_Marray_Day(I, 1)) + Format(Val(netvalue), "########0.00")
            P_Marray_Tot(I, 1) = Val(P_Marray_Tot(I, 1)) + Format(Val(netvalue), "########0.00")
        Next
        cn.Close()
    End Function

    ''' <summary>
    ''' Asks for the period and options, pushes a redisplay entry onto DispRecord, then runs the
    ''' bill-wise sale report.
    ''' </summary>
    Function SaleReportBillAll_Main_Original(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional RptMenuPath As String = "", Optional RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.text = ""
        myform.text = ""

        Dim Mtype As String
        Dim rsr1 As Long
        Dim yf As Date
        Module1.cdt1 = cddt1
        Module1.cdt2 = cddt2
        If UseReportDateUniv = False Then
            Dim rs As New ADODB.Recordset
            Dim sql As String
            sql = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(sql, cn, 3, -1)
            ' A Date holding midnight of the default day counts as unset, so company year bounds
            ' are used instead.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                Module1.cdt1 = rs.Fields("yearfrom").Value
                Module1.cdt1 = Module1.cdt1.AddDays(-1)
                Module1.cdt2 = rs.Fields("yearto").Value
                Module1.cdt1 = Module1.cdt1.AddDays(1)
                yf = rs.Fields("yearfrom").Value
                Module1.cdt1 = Module1.cdt1.AddDays(-1)
            Else
                Module1.cdt1 = cddt1
                Module1.cdt2 = cddt2
            End If
            rs.Close()
            ' A dialog result of 5 ends the run without producing a report.
            If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then cn.Close() : Exit Function
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then cn.Close() : Exit Function
            End If
        End If

        Dim cptpath As String = "", scd1, scd2 As String
        scd1 = Format(cdt1, "MM/dd/yyyy")
        scd2 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        SK_FrmCusparty.MSHFlexGrid1.Clear()
        Dim x1, x2, x5, rd_SCType, rd_SCno, combo2, Combo8, Check3, check7 As String
        Dim rd_dtype As Long
        x1 = Trim("|SL|Sale,Transferout")
        x5 = "Select Sale Type"
        combo2 = "1"
        Combo8 = "2000"
        x2 = "Day Total,TaxDetail,Show Collection Detail"
        Check3 = "Select Type"
        rd_SCType = "1" : rd_SCno = "2300"
        Sk_ModCusparty.Sk_LoadCusparty(x1, 1, x5, Combo8, combo2, 1, cn, 0, "",
                                     "Show Additional Detail", x2, 1, Check3, "2300", rd_SCType, 1, cn, "", 0, "", "", "", 0,
                                     Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)
        ' When the options dialog is rejected, no report runs and no value is returned.
        If SK_FrmCusparty.cbCheckReject.Checked Then
            cn.Close()
        Else
            ' A grid with only its header row means no sale type was listed.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then cn.Close() : Exit Function
            Dim Mtype1 As Integer
            ' Both type rows ticked, or both unticked, give 3; only row 1 gives 1; only row 2
            ' gives 2.
            If (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1) Or SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 0 Then
                Mtype1 = 3
            Else
                If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                    Mtype1 = 1
                Else
                    If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                        Mtype1 = 2
                    End If
                End If
            End If
            Dim DayTot, TaxDetail, showcoll, ShowNo As Integer
            Dim DayFormat As Double
            Dim ShowTaxDetail As Boolean
            DayTot = 0
            ShowTaxDetail = False
            ' The options grids must be read before the form is closed below.
            If Val(SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(1, 1)) = 1 Then DayTot = 1 Else DayTot = 0
            If Val(SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(2, 1)) = 1 Then
                DayFormat = 1
            Else
                DayFormat = 0
            End If
            If Val(SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(3, 1)) = 1 Then ShowTaxDetail = True Else ShowTaxDetail = False
            showcoll = 0
            If SK_FrmCusparty.Check1.Checked Then showcoll = 1 Else showcoll = 0
            SK_FrmCusparty.Close()
            Dim PrintOpentrans As Boolean = False
            Dim oprs As New ADODB.Recordset
            Dim oprssql As String
            oprssql = "select * from parameter2 where FieldName1='RAISEJOURNALINSALE' and FieldValue1=1"
            oprs.Open(oprssql, cn, 3, -1)
            ' Opening transactions are printed only when parameter2 has RAISEJOURNALINSALE set to
            ' 1.
            If oprs.RecordCount > 0 Then
                PrintOpentrans = True
            End If
            ' DayTot only chooses the report routine; both branches push the same 13-slot record
            ' tagged "Bill Wise Sale Report All|PMS|5".
            If DayTot = 1 Then
                ' DispStack is passed ByVal, so the new depth reaches the caller only through
                ' retval11.
                DispStack += 1
                DispRecord(DispStack, 0) = "Bill Wise Sale Report All|PMS|" + CStr(5)
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = scd1
                DispRecord(DispStack, 4) = scd2
                DispRecord(DispStack, 5) = cdt1
                DispRecord(DispStack, 6) = cdt2
                DispRecord(DispStack, 7) = CStr(Mtype1)
                DispRecord(DispStack, 8) = CStr(DayTot)
                DispRecord(DispStack, 9) = CStr(showcoll)
                DispRecord(DispStack, 10) = CStr(DayFormat)
                DispRecord(DispStack, 11) = CStr(yf)
                DispRecord(DispStack, 12) = CStr(ShowTaxDetail)
                SaleReportBillAll(myform, constring, scd1, scd2, cdt1, cdt2, Mtype1, DayTot, showcoll, DayFormat, yf, ShowTaxDetail, LoginOperator, RptMenuPath, RptLegend, PrintOpentrans)
            Else
                DispStack += 1
                DispRecord(DispStack, 0) = "Bill Wise Sale Report All|PMS|" + CStr(5)
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = scd1
                DispRecord(DispStack, 4) = scd2
                DispRecord(DispStack, 5) = cdt1
                DispRecord(DispStack, 6) = cdt2
                DispRecord(DispStack, 7) = CStr(Mtype1)
                DispRecord(DispStack, 8) = CStr(DayTot)
                DispRecord(DispStack, 9) = CStr(showcoll)
                DispRecord(DispStack, 10) = CStr(DayFormat)
                DispRecord(DispStack, 11) = CStr(yf)
                DispRecord(DispStack, 12) = CStr(ShowTaxDetail)
                MR_SaleReportBillAll(myform, constring, scd1, scd2, cdt1, cdt2, Mtype1, DayTot, showcoll, DayFormat, yf, ShowTaxDetail, LoginOperator, RptMenuPath, RptLegend, PrintOpentrans)
            End If
            cn.Close()
            ' Key "1" holds the new stack depth and key "2" the record array.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            Return retval11
        End If
    End Function
End Class
