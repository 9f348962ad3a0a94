Imports ADODB
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Runs the sales report flow: it gets the dates, shows the option dialogs, pushes the choices
    ''' onto DispRecord and runs the matching report. It returns retval11, with key "1" holding the
    ''' new stack depth and key "2" holding the record array.
    ''' </summary>
    Function SK_DayReport_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any failing statement is skipped silently and the next one runs, so a bad grid cell or
        ' query does not stop the flow.
        On Error Resume Next
        Dim retval As Object
        Dim objerrorlog As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        ' The connection is opened first because every SK_LoadCusparty call below uses cn to fill
        ' its lists.
        cn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        Dim minstr, maxstr As String
        Dim orderstring, sqlparty, sqldistrict As String
        Dim reportcaption, colwidth, colalign As String
        Dim option1, option2, option3 As Integer
        Dim HqtrNo, SalesPersonNo As String
        Dim ShowNetAmt As Integer
        Dim sqlstr As String
        Dim Date1 As Date
        Dim HqtrAmtOK As Boolean = False

        myform.Label3.text = ""
        myform.text = ""


        retval = ""
        HqtrNo = ""
        SalesPersonNo = ""

        option3 = 0


        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then
            Dim rs_company As New ADODB.Recordset
            Dim sql_Company As String
            sql_Company = "SELECT yearfrom, yearto,prefix From company"
            rs_company.Open(sql_Company, cn, ADODB.CursorTypeEnum.adOpenStatic)
            ' A Date compared with "12:00:00 AM" matches the default Date value, so an unset date
            ' counts as missing here.
            If (Not IsDate(cdt1)) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs_company("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs_company("yearto").Value
                cdt1.AddDays(1)
                Date1 = rs_company("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs_company.Close()
            ' On this path the date dialog is always shown, prefilled from the company year when
            ' no dates were passed. A return of 5 ends the run with no report.
            If SK_CallDateDialog(constring, 0) = 5 Then cn.Close() : Exit Function
        Else
            ' On this path the date dialog is shown only when a date is missing.
            If (Not IsDate(cdt1)) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                If SK_CallDateDialog(constring, 0) = 5 Then cn.Close() : Exit Function
            End If
        End If

        ' For example, 31 March 2024 becomes "03/31/2024".
        minstr = Format(cdt1, "MM/dd/yyyy")
        maxstr = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        If Not IsDate(cdt1) Then Exit Function
        If Not IsDate(cdt2) Then Exit Function

        sqlparty = "|SL|SALE,TRANSFEROUT"
        colalign = "1"
        colwidth = "3000"
        sqldistrict = "|SL|DAILY,WEEKLY,MONTHLY"
        Dim titlename As String = " Select Invoice Type / Period And Type For Report"


        Call Sk_LoadCusparty(sqlparty, 1, reportcaption, colwidth, colalign, 1, cn, 0, "", "", sqldistrict, 1, "", "2000", "1", 2, cn, "|SL|NONE, SALESMAN WISE,HQtr WISE,AREA WISE", 1, "", "3000", "1", 2, cn, "Show Profit", 1, "", "2000", "1", 1, cn, "", 0, 0, 0, 0, 0, 0, 0, False, titlename, "", "", False)


        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
            Exit Function
        End If

        ' One row means the grid holds only its header, so there is nothing to choose from.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then Exit Function
        'Data gird for Sale Party
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then option1 = 1
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then option1 = 2
        ' If both invoice types are ticked, option1 is 3. If neither is ticked, it stays 0.
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then option1 = 3

        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then option2 = 1
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1 Then option2 = 2
        ' For the period, the last ticked row wins: 1 is daily, 2 is weekly and 3 is monthly.
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(3, 1) = 1 Then option2 = 3

        ' The first ticked row wins: 2 is salesman, 3 is HQtr and 4 is area. NONE or no tick
        ' leaves it at 0, which gives the overall report.
        Dim Hqtr_SalePerson_Area As Integer = 0
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
            sqlstr = "select party.pname,party.pcode from party where accounttype=30 order by pname"
            orderstring = "SELECT SALESPERSON"
            Hqtr_SalePerson_Area = 2
        ElseIf SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 1 Then
            sqlstr = "select districtname,districtno from district"
            orderstring = "SELECT HQtr"
            Hqtr_SalePerson_Area = 3
        ElseIf SK_FrmCusparty.MSHFlexGrid3.TextMatrix(4, 1) = 1 Then
            sqlstr = "select areaname,areano from area order by areaname,areano "
            orderstring = "SELECT AREA"
            Hqtr_SalePerson_Area = 4
        End If

        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(1, 1) = 1 Then
            HqtrAmtOK = True
        End If
        If Hqtr_SalePerson_Area > 0 Then
            If Hqtr_SalePerson_Area = 4 Then
                ' SK_FrmCusparty is one shared form that each load refills. Every option from the
                ' first dialog must be read before it is closed.
                SK_FrmCusparty.Close()
                titlename = "Select HQtr Wise Report"
                Call SK_LoadCusparty("select districtname,districtno from district order by districtname", 0, "Select HQtr", "3000,1000", "1,1", 1, cn, 0, "", "", "select areaname,areano from area order by areaname,areano", 0, orderstring, "3000,1000", "1,1", 1, cn, "|SL|Show Amt(Qty *rate),Show Amt (Qty * rate -discount)", 1, "Select Sale Amt", "3500", "1", 2, cn, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, titlename, "", "", False)

                If SK_FrmCusparty.cbCheckReject.Checked = True Then
                    cn.Close()
                    Exit Function
                End If

                Dim Count As Integer = 0
                HqtrNo = "0"

                ' Column 1 holds the tick flag and column 3 holds the code. The list starts as
                ' "0", so ticking codes 12 and 15 gives "0, 12, 15".
                For i As Integer = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                        If HqtrNo = "" Then
                            HqtrNo = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                        Else
                            HqtrNo = HqtrNo & ", " & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                        End If
                        Count = Count + 1
                    End If
                Next
                ' With no tick, every row is taken. For example, rows 12, 15 and 18 give "0, 12,
                ' 15, 18".
                If Count = 0 Then
                    For i As Integer = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If HqtrNo = "" Then
                            HqtrNo = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                        Else
                            HqtrNo = HqtrNo & ", " & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                        End If
                    Next
                End If
                Count = 0
                SalesPersonNo = "0"
                ' In this dialog the second grid holds the area rows, which are loaded from the
                ' area query.
                For i As Integer = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then
                        If SalesPersonNo = "" Then
                            SalesPersonNo = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                        Else
                            SalesPersonNo = SalesPersonNo & ", " & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                        End If
                        Count = Count + 1
                    End If
                Next

                If Count = 0 Then
                    For i As Integer = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                        If SalesPersonNo = "" Then
                            SalesPersonNo = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                        Else
                            SalesPersonNo = SalesPersonNo & ", " & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                        End If
                    Next
                End If

                ' Here the sale amount choice is the third grid, because the first two hold the
                ' HQtr and area lists. With no tick, ShowNetAmt stays 0.
                If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then ShowNetAmt = 1
                If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then ShowNetAmt = 2


            Else
                SK_FrmCusparty.Close()
                titlename = "Select HQtr / SalesPerson / Area Wise Report"
                Call SK_LoadCusparty(sqlstr, 0, orderstring, "3000, 1000", "1, 1", 1, cn, 0, "", "", "|SL|Show Amt(Qty *rate),Show Amt (Qty * rate -discount)", 1, "Select Sale Amt", "3500", "1", 2, cn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, titlename, "", "", False)

                If SK_FrmCusparty.cbCheckReject.Checked = True Then
                    cn.Close()
                    Exit Function
                End If
                ''-----------------------------------------------------------
                Dim Count As Integer = 0
                HqtrNo = "0"

                For i As Integer = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                        If HqtrNo = "" Then
                            HqtrNo = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                        Else
                            HqtrNo = HqtrNo & ", " & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                        End If
                        Count = Count + 1
                    End If
                Next

                If Count = 0 Then
                    For i As Integer = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If HqtrNo = "" Then
                            HqtrNo = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                        Else
                            HqtrNo = HqtrNo & ", " & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                        End If
                    Next
                End If

                ' Here the sale amount choice is the second grid, after the single breakdown list.
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then ShowNetAmt = 1
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1 Then ShowNetAmt = 2

                ''-----------------------------------------------------------

            End If
        Else
            SK_FrmCusparty.Close()
            titlename = "Select Sale Amt Option"
            Call SK_LoadCusparty("|SL|Show Amt(Qty *rate),Show Amt (Qty * rate -discount)", 1, "Select Sale Amt", "3500", "1", 2, cn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, titlename, "", "", False)

            If SK_FrmCusparty.cbCheckReject.Checked = True Then cn.Close() : Exit Function

            ''-----------------------------------------------------------

            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then ShowNetAmt = 1
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then ShowNetAmt = 2
        End If
        '***************************** 1 ****************************************************
        If Hqtr_SalePerson_Area = 3 Then 'HQtr
            ' The record is pushed before the report runs, and its slot order must match what
            ' reads the stack later. DispRecord is an array, so these writes reach the caller's
            ' array. The new DispStack reaches the caller only through retval11.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "D-W-M OverAll, HQtr Wise Report" & "|PMS|" & 7
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = CStr(option1)
            DispRecord(DispStack, 3) = CStr(option2)
            DispRecord(DispStack, 4) = constring
            DispRecord(DispStack, 5) = minstr
            DispRecord(DispStack, 6) = maxstr
            DispRecord(DispStack, 7) = CStr(cdt1)
            DispRecord(DispStack, 8) = CStr(cdt2)
            DispRecord(DispStack, 9) = HqtrNo
            DispRecord(DispStack, 10) = HqtrAmtOK
            Call RG_DayReportHqtr(myform, option1, option2, constring, minstr, maxstr, cdt1, cdt2, HqtrNo, HqtrAmtOK, LoginOperator, RptMenuPath, RptLegend, letterformat, ShowNetAmt)

        ElseIf Hqtr_SalePerson_Area = 2 Then 'SalesMan
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "D-W-M OverAll, SalesMan Wise Report" & "|PMS|" & 7
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = CStr(option1)
            DispRecord(DispStack, 3) = CStr(option2)
            DispRecord(DispStack, 4) = constring
            DispRecord(DispStack, 5) = minstr
            DispRecord(DispStack, 6) = maxstr
            DispRecord(DispStack, 7) = CStr(cdt1)
            DispRecord(DispStack, 8) = CStr(cdt2)
            DispRecord(DispStack, 9) = HqtrNo
            DispRecord(DispStack, 10) = HqtrAmtOK
            Call RG_DayReportSalesMan(myform, option1, option2, constring, minstr, maxstr, cdt1, cdt2, HqtrNo, HqtrAmtOK, LoginOperator, RptMenuPath, RptLegend, letterformat, ShowNetAmt)

        ElseIf Hqtr_SalePerson_Area = 4 Then 'Area Wise
            ' The area record has twelve slots: SalesPersonNo is in slot 10 and HqtrAmtOK moves to
            ' slot 11.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "D-W-M OverAll, Area Wise Report" & "|PMS|" & 7
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = CStr(option1)
            DispRecord(DispStack, 3) = CStr(option2)
            DispRecord(DispStack, 4) = constring
            DispRecord(DispStack, 5) = minstr
            DispRecord(DispStack, 6) = maxstr
            DispRecord(DispStack, 7) = CStr(cdt1)
            DispRecord(DispStack, 8) = CStr(cdt2)
            DispRecord(DispStack, 9) = HqtrNo
            DispRecord(DispStack, 10) = SalesPersonNo
            DispRecord(DispStack, 11) = HqtrAmtOK
            Call MR_DayReportArea(myform, option1, option2, constring, minstr, maxstr, cdt1, cdt2, HqtrNo, SalesPersonNo, HqtrAmtOK, LoginOperator, RptMenuPath, RptLegend, letterformat, ShowNetAmt)

        Else
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "D-W-M, OverAll Report" & "|PMS|" & 7
            DispRecord(DispStack, 1) = myform
            ' In the overall record, constring is in slot 2 and the options are in slots 3 and 4,
            ' unlike the other three layouts.
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = CStr(option1)
            DispRecord(DispStack, 4) = CStr(option2)
            DispRecord(DispStack, 5) = minstr
            DispRecord(DispStack, 6) = maxstr
            DispRecord(DispStack, 7) = CStr(cdt1)
            DispRecord(DispStack, 8) = CStr(cdt2)
            DispRecord(DispStack, 9) = HqtrAmtOK
            Call SK_DayReport(myform, constring, option1, option2, minstr, maxstr, cdt1, cdt2, HqtrAmtOK, LoginOperator, RptMenuPath, RptLegend, letterformat, ShowNetAmt)
        End If

        ' retval11 is a shared field, so Clear drops the entries from the previous run before the
        ' new results are added.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        cn.Close()
        Return retval11
    End Function


End Class
