Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Public Class ReportEssNet
    ''' <summary>
    ''' Shows the selection dialog, builds the company list, pushes the request onto
    ''' DispStack/DispRecord so it can be shown again, and runs one report variant. Returns retval11
    ''' holding the stack depth under "1" and the record array under "2".
    ''' </summary>
    Public Function SalesStockStatementCompany(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Under On Error Resume Next a failing statement does not stop the function. Execution
        ' moves on to the next line, so later steps run even if an earlier one failed.
        On Error Resume Next
        Dim CompanyAddId As Object
        Dim clsPmsErrorLog_Obj As New clsPmsErrorLog
        Dim mconn As New ADODB.Connection
        Dim rs As ADODB.Recordset

        mconn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        myform.Label3.Text = ""
        myform.text = ""
        cdt1 = cddt1
        cdt2 = cddt2

        Dim SqlStr As String
        Dim PMonthFrom, PMonthTo, txtfrom, txtto, Ptype, PcompanyAdd, PCaseWise, PWeightWise, PTransactedWise, OpClAmtWithOutFree, grpgrid As String
        Dim indate As Date
        Dim Ptype_num, PRateType, ii, cnt, rtgrid, packgrid, prodgrid, comaddgrid, comadd, repvalue, StartPoint, carno, PTlorder, PCaseWiseNum, PWeightWiseNum, rejectcomparty, stkrecogrp As Integer
        Dim valno, skipopclamtfree As Integer
        Dim rateval, gr1, gr2, gr3, gr4 As Object
        ' When the universal report date is off and either date is blank ("12:00:00 AM" is the
        ' default Date value), the period falls back to the company year from the company table.
        If UseReportDateUniv = False Then

            Dim FyRs As New ADODB.Recordset
            SqlStr = "SELECT yearfrom, yearto,prefix From company"
            FyRs.Open(SqlStr, mconn, ADODB.CursorTypeEnum.adOpenStatic)
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = FyRs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = FyRs.Fields("yearto").Value
                cdt1.AddDays(1)
                indate = FyRs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            FyRs.Close()

            Dim lresult As Integer
            ' A dialog result of 5 ends the function with nothing recorded or shown.
            lresult = Sk_CallDateDialog(constring, 0)
            If lresult = 5 Then
                mconn.Close()
                Exit Function
            End If
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                Dim lresult As Integer
                lresult = Sk_CallDateDialog(constring, 0)
                If lresult = 5 Then
                    mconn.Close()
                    Exit Function
                End If
            End If
        End If

        ' Dates are passed on as month-first text. For example, day 5 of month 3 becomes "03/05"
        ' followed by the four-digit year.
        PMonthFrom = Format(cdt1, "MM/dd/yyyy")
        PMonthTo = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        Dim LoadStr, LoadStrHead As String
        Dim LoadStrWidth, LoadStrFormula, LoadRateHead, LoadRateStr, LoadRateWidth, LoadRateFormula As String
        Dim LoadPackHead, LoadPackStr, LoadPackWidth, LoadPackFormula, LoadCaptionHead, Loadcaption As String
        LoadStr = "|SL|Detail, Group Summary,Summary"
        LoadStrHead = "Select Report Type"
        LoadStrWidth = "2000"
        LoadStrFormula = "1"
        LoadRateStr = "|SL|Purchase Rate, Sale Rate, Trade Rate, Inst Rate, Net Rate, MRP Rate"
        LoadPackStr = "select distinct(party.pname) as pname, party.pcode as pcode from (party right join product on product.company=party.pcode)right join stock on stock.pno1=product.pno1 where party.accounttype=2 order by party.pname"
        LoadCaptionHead = "Company Name, Company Code"
        LoadPackWidth = "4000,2000"
        LoadPackFormula = "1,1"
        OpClAmtWithOutFree = "Select Invoice Type Company / Rate Wise Report "
        SK_FrmCusparty.Text1.MaxLength = 5
        ' The dialog fills four grids. MSHFlexGrid1 holds the report type, MSHFlexGrid2 the rate
        ' basis, MSHFlexGrid3 the companies and MSHFlexGrid4 the display options. Row 0 of each
        ' grid is the header.
        Sk_LoadCusparty(LoadStr, 1, LoadStrHead, LoadStrWidth, LoadStrFormula, 2, mconn, 0, "LESS CLOSING QTY ", "Op/Cl Amt With Out Free", LoadRateStr, 1, LoadStrHead, LoadStrWidth, LoadStrFormula, 2, mconn, LoadPackStr, 0, LoadCaptionHead, LoadPackWidth, LoadPackFormula, 1, mconn, "Show In Case,With Case,With Weight,Show Only Transacted Product,Group Wise", 1, "SelectCase", "4000", "1", 1, mconn,,,,,,,,,, OpClAmtWithOutFree)
        ' A ticked reject box means the user backed out.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            mconn.Close()
            Exit Function
        End If


        ' A grid with only its header row offers no choice, so there is nothing to report.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            mconn.Close()
            Exit Function
        End If

        ' The first ticked rate row wins. If none is ticked, Ptype_num stays 0.
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
            Ptype_num = 1
        ElseIf SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1 Then
            Ptype_num = 2
        ElseIf SK_FrmCusparty.MSHFlexGrid2.TextMatrix(3, 1) = 1 Then
            Ptype_num = 3
        ElseIf SK_FrmCusparty.MSHFlexGrid2.TextMatrix(4, 1) = 1 Then
            Ptype_num = 4
        ElseIf SK_FrmCusparty.MSHFlexGrid2.TextMatrix(5, 1) = 1 Then
            Ptype_num = 5
        ElseIf SK_FrmCusparty.MSHFlexGrid2.TextMatrix(6, 1) = 1 Then
            Ptype_num = 6
        End If
        'OpClAmtWithOutFree ---------------

        skipopclamtfree = 0
        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(1, 1) = 1 Then
            skipopclamtfree = 1
        Else
            skipopclamtfree = 0
        End If

        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(2, 1) = 1 Then
            PCaseWiseNum = 1
        Else
            PCaseWiseNum = 0
        End If
        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(3, 1) = 1 Then
            PWeightWiseNum = 1
        Else
            PWeightWiseNum = 0
        End If

        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(4, 1) = 1 Then
            PTlorder = 1
        Else
            PTlorder = 0
        End If

        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(5, 1) = 1 Then
            stkrecogrp = 1
        Else
            stkrecogrp = 0
        End If

        ' Case-wise output turns off the op/cl amount without free option, whatever was ticked.
        If PCaseWiseNum = 1 Then
            skipopclamtfree = 0
        End If

        comaddgrid = 0
        If SK_FrmCusparty.MSHFlexGrid3.Rows = 1 Then
            mconn.Close()
            Exit Function
        End If
        ' Ticked companies give two lists. Column 3 codes are joined unquoted, e.g. A1 and B2 give
        ' "A1,B2". Column 2 values are quoted, e.g. X and Y give "'X','Y'".
        For ii = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(ii, 1) = 1 Then
                If PcompanyAdd = "" Then
                    PcompanyAdd = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(ii, 3)
                Else
                    PcompanyAdd = PcompanyAdd & "," & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(ii, 3)
                End If
                If CompanyAddId = "" Then
                    CompanyAddId = "'" & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(ii, 2) & "'"
                Else
                    CompanyAddId = CompanyAddId & ",'" & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(ii, 2) & "'"
                End If
                valno = valno + 1
                comaddgrid = comaddgrid + 1
            End If
        Next ii

        ' With no company ticked, every listed company is used.
        If comaddgrid = 0 Then
            For ii = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                If PcompanyAdd = "" Then
                    PcompanyAdd = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(ii, 3)
                Else
                    PcompanyAdd = PcompanyAdd & "," & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(ii, 3)
                End If
                If CompanyAddId = "" Then
                    CompanyAddId = "'" & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(ii, 2) & "'"
                Else
                    CompanyAddId = CompanyAddId & ",'" & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(ii, 2) & "'"
                End If
                valno = valno + 1
            Next ii
        End If

        Dim rateper As Double
        ' Val reads only the leading number, so empty or non-numeric text gives 0. The box allows
        ' at most 5 characters.
        rateper = Val(SK_FrmCusparty.Text1.Text)
        If SK_FrmCusparty.Check1.Checked = True Then
            repvalue = 1
        Else
            repvalue = 0
        End If

        ' Only the first ticked report type is used. If none is ticked, nothing is pushed and no
        ' report runs, but retval11 is still refilled and returned.
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            DispStack = DispStack + 1
            ' Slot 0 holds the title with the "|PMS|" and 5 suffix. Slots 1 to 11 hold the
            ' arguments for the detail report in call order, so the layout must stay in step with
            ' that call.
            DispRecord(DispStack, 0) = "SALES AND STOCK STATEMENT COMPANY DETAIL" & "|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = PMonthFrom
            DispRecord(DispStack, 4) = PMonthTo
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = PcompanyAdd
            DispRecord(DispStack, 8) = CStr(repvalue)
            DispRecord(DispStack, 9) = CStr(Ptype_num)
            DispRecord(DispStack, 10) = CStr(skipopclamtfree)
            DispRecord(DispStack, 11) = CStr(PTlorder)
            StockReconciliationCompanyDetail(myform, constring, PMonthFrom, PMonthTo, cdt1, cdt2, PcompanyAdd, repvalue, Ptype_num, skipopclamtfree, PTlorder, LoginOperator, RptMenuPath, RptLegend, letterformat)

        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            DispStack = DispStack + 1
            ' This record layout differs from the detail one. Slot 8 holds PRateType, which shifts
            ' the later slots by one.
            DispRecord(DispStack, 0) = "SALES AND STOCK STATEMENT GROUP DETAIL SUMMARY" & "|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = PMonthFrom
            DispRecord(DispStack, 4) = PMonthTo
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = PcompanyAdd
            DispRecord(DispStack, 8) = CStr(PRateType)
            DispRecord(DispStack, 9) = CStr(repvalue)
            DispRecord(DispStack, 10) = CStr(Ptype_num)
            DispRecord(DispStack, 11) = CStr(skipopclamtfree)
            DispRecord(DispStack, 12) = CStr(PTlorder)
            StockReconciliationCompanyGroupSummary(myform, constring, PMonthFrom, PMonthTo, cdt1, cdt2, PcompanyAdd, CompanyAddId, repvalue, repvalue, Ptype_num, skipopclamtfree, PTlorder, LoginOperator, RptMenuPath, RptLegend, letterformat)


        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
            DispStack = DispStack + 1
            ' The summary record has the widest layout, slots 0 to 16. Anything that replays it
            ' must read the same order.
            DispRecord(DispStack, 0) = "SALES AND STOCK STATEMENT GROUP SUMMARY" & "|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = PMonthFrom
            DispRecord(DispStack, 4) = PMonthTo
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = PcompanyAdd
            DispRecord(DispStack, 8) = CStr(PRateType)
            DispRecord(DispStack, 9) = CStr(repvalue)
            DispRecord(DispStack, 10) = CStr(Ptype_num)
            DispRecord(DispStack, 11) = CStr(rtgrid)
            DispRecord(DispStack, 12) = CStr(skipopclamtfree)
            DispRecord(DispStack, 13) = CStr(PCaseWiseNum)
            DispRecord(DispStack, 14) = CStr(rateper)
            DispRecord(DispStack, 15) = CStr(PWeightWiseNum)
            DispRecord(DispStack, 16) = CStr(PTlorder)


            ' For group-wise output the first dialog is closed and a second one lists the groups
            ' of the chosen companies, skipping blank group names.
            If stkrecogrp = 1 Then
                SK_FrmCusparty.Close()

                LoadStr = "select distinct Product.groupname,[group].gno from ((party right join product on product.company=party.pcode)right join stock on stock.pno1=product.pno1)left join [group] on product.groupname=[group].groupname where PARTY.PCODE IN (" & PcompanyAdd & ") and  Product.groupname<>'' order by Product.groupname"
                LoadStrHead = "Group,Gno."
                LoadStrWidth = "2000,800"
                LoadStrFormula = "1"
                OpClAmtWithOutFree = "Select Group Wise"
                Sk_LoadCusparty(LoadStr, 0, LoadStrHead, LoadStrWidth, LoadStrFormula, 1, mconn,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,, OpClAmtWithOutFree)
                If SK_FrmCusparty.cbCheckReject.Checked = True Then
                    mconn.Close()
                    Exit Function
                End If

                If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                    mconn.Close()
                    Exit Function
                End If
                comaddgrid = 0
                For ii = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(ii, 1) = 1 Then
                        If grpgrid = "" Then
                            grpgrid = "'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(ii, 2) & "'"
                        Else
                            grpgrid = grpgrid & ",'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(ii, 2) & "'"
                        End If
                        valno = valno + 1
                        comaddgrid = comaddgrid + 1
                    End If
                Next ii

                ' With no group ticked, every listed group is used.
                If comaddgrid = 0 Then
                    For ii = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If grpgrid = "" Then
                            grpgrid = "'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(ii, 2) & "'"
                        Else
                            grpgrid = grpgrid & ",'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(ii, 2) & "'"
                        End If
                        valno = valno + 1
                    Next ii
                End If
                SK_FrmCusparty.Close()


                If grpgrid = "" Then
                    MsgBox("No Group Found, Exiting!!")
                    mconn.Close()
                    Exit Function
                End If
                StockReconciliationCOMPANYSummary_grpwise(myform, constring, PMonthFrom, PMonthTo, cdt1, cdt2, PcompanyAdd, repvalue, repvalue, Ptype_num, rtgrid, skipopclamtfree, PCaseWiseNum, rateper, PWeightWiseNum, PTlorder, grpgrid, LoginOperator, RptMenuPath, RptLegend, letterformat)
            Else
                StockReconciliationCOMPANYSummary(myform, constring, PMonthFrom, PMonthTo, cdt1, cdt2, PcompanyAdd, repvalue, repvalue, Ptype_num, rtgrid, skipopclamtfree, PCaseWiseNum, rateper, PWeightWiseNum, PTlorder, LoginOperator, RptMenuPath, RptLegend, letterformat)

            End If


        End If

        ' retval11 is not created here. It must already hold a ListDictionary before this call.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        mconn.Close()
        Return retval11
    End Function
End Class
