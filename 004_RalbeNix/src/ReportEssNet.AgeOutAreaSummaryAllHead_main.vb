Option Strict Off
Option Explicit On

Partial Public Class ReportEssNet

    ''' <summary>
    ''' Returns retval11, holding the new stack index and the record array. Returns Nothing when a
    ''' dialog is rejected, a picker grid is empty, or the date dialog gives 5.
    ''' </summary>
    Function AgeOutAreaSummaryAllHead_main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any failing statement, such as CDbl on a blank grid cell, is skipped and execution
        ' continues with the next line.
        On Error Resume Next
        Dim Qry As Object
        Dim test1, test2, test3, test4, test5, test6, test7, test8, test9, test10, test11, test12 As Object
        Dim test14, test21, hqtrno, test16, test17, test18, test20 As Object

        Dim adm As clsPmsErrorLog = New clsPmsErrorLog
        Dim SQL As String
        Dim Con As New ADODB.Connection

        'Connection open
        con.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""

        Dim ReportDate As String = ""
        Dim ReportTime As String = ""
        cdt1 = cddt1
        cdt2 = cddt2
        Dim ageOutDate As Date
        Dim test15 As Integer
        Dim opt1, opt2, opt3, opt4, sql10, sql11 As String
        Dim test13, test22, test19 As Integer
        Dim rsCompany As ADODB.Recordset
        ' Only this branch sets ageOutDate from the company's yearfrom. Otherwise it stays at the
        ' default Date.
        If UseReportDateUniv = False Then
            rsCompany = New ADODB.Recordset
            SQL = "SELECT yearfrom, yearto,prefix From company"

            rsCompany.Open(SQL, con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            ' A Date that still reads "12:00:00 AM" has no date part set, and it is treated as
            ' missing like a non-date.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = rsCompany.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rsCompany.Fields("yearto").Value
                cdt1.AddDays(+1)
                ageOutDate = rsCompany.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rsCompany.Close()
            ' A result of 5 from the date dialog ends the step without a report.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                con.Close() : Return Nothing
            End If
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    con.Close() : Return Nothing
                End If
            End If
        End If

        ' Month-first text is needed because these strings are placed between # delimiters in the
        ' SQL below, which reads dates as month/day/year.
        ReportDate = Format(cdt1, "MM/dd/yyyy")
        ReportTime = Format(cdt2, "MM/dd/yyyy")

        ' cddt1 and cddt2 are ByVal, so these assignments change only the local copies.
        cddt1 = cdt1
        cddt2 = cdt2

        Qry = "Select Series/HQtr Wise Report"

        sql10 = String.Empty
        sql11 = String.Empty
        Dim hqtrcount As Integer = 0
        opt1 = "|SL|DATE WISE,HEADQTR/SERIES WISE,HQTR/SERIES INVOICE WISE"
        opt2 = "SELECT"
        opt3 = "3000"
        opt4 = "1"
        Call sk_LoadCusparty(opt1, 1, opt2, opt3, opt4, 2, con, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, Qry, "", "", False)


        ' When the dialog is rejected, none of the later code runs and the function ends with its
        ' default value of Nothing.
        If SK_FrmCusparty.cbCheckReject.Checked Then
            con.Close()
        Else
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then con.Close() : Return Nothing

            ' Row 1 (date-wise) is checked before row 3 (invoice-wise), so it wins when both are
            ' ticked. With neither ticked, the headquarters/series report runs.
            If CDbl(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1)) = 1 Then
                test15 = 1
            ElseIf CDbl(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 1)) = 1 Then
                test15 = 2
            Else
                test15 = 0
            End If

            ' The mode is read before Close, and the form is reused by every later sk_LoadCusparty
            ' call, so its grids must be read before the next call.
            SK_FrmCusparty.Close()
            If test15 = 1 Then

            ElseIf test15 = 2 Then

                test1 = "|SL|SALE, TRANSFEROUT,INCLUDE JOURNAL,INCLUDE OPENING"
                test2 = "SELECT TYPE"
                test3 = "3000"
                test4 = "1"
                test5 = "SELECT SERIESNAME FROM OPENINGBALANCE UNION Select SeriesName From BillSeries ORDER BY SeriesName"
                test6 = "SERIES NAME, NO"
                test7 = "3000,2000"
                test8 = "1,1"
                test9 = "|SL|ALL, HQtr Wise"
                test10 = "SELECT TYPE"
                test11 = "3000"
                Qry = "Select Invoice Type / ALL / Series Wise"

                ' This dialog shows three grids: invoice types with journal/opening options,
                ' series names, and the ALL / HQtr Wise choice.
                Call sk_LoadCusparty(test1, 1, test2, test3, test4, 1, con, 0, "", "", test5, 0, test6, test7, test8, 1, con, test9, 1, test10, test11, test12, 2, con, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, Qry, "", "", False)
                If SK_FrmCusparty.cbCheckReject.Checked Then con.Close() : Return Nothing
                If SK_FrmCusparty.cbCheckReject.Checked Then con.Close() : Return Nothing
                ' And binds tighter than Or, so both or neither of SALE/TRANSFEROUT ticked gives
                ' 3, SALE alone gives 1 and TRANSFEROUT alone gives 2.
                If CDbl(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1)) = 1 And CDbl(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1)) = 1 Or CDbl(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1)) = 0 And CDbl(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1)) = 0 Then
                    test13 = 3
                ElseIf CDbl(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1)) = 1 Then
                    test13 = 1
                ElseIf CDbl(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1)) = 1 Then
                    test13 = 2
                End If
                ' Rows 3 and 4 are the INCLUDE JOURNAL and INCLUDE OPENING flags, passed on as
                ' test14 and test21.
                If CDbl(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 1)) = 1 Then
                    test14 = 1
                Else
                    test14 = 0
                End If
                If CDbl(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(4, 1)) = 1 Then
                    test21 = 1
                Else
                    test21 = 0
                End If
                test19 = 0
                If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                    con.Close() : Return Nothing
                End If
                ' test17 becomes a quoted list for an SQL IN clause, for example 'A','B'. test16
                ' ends as the length of the last name added.
                For hqtrno = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1

                    If CDbl(SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(hqtrno, 1)) = 1 Then
                        test16 = Len(SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(hqtrno, 2))
                        If test17 = "" Then
                            test17 = "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(hqtrno, 2) & "'"
                        Else
                            test17 = test17 & ",'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(hqtrno, 2) & "'"
                        End If
                        hqtrcount = hqtrcount + 1
                        test19 = test19 + 1
                    End If
                Next hqtrno
                ' When no series is ticked, every row is taken, so an empty selection means all
                ' series. The same fallback applies to districts below.
                If (test19 = 0) Then


                    For hqtrno = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1

                        test16 = Len(SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(hqtrno, 2))
                        If test17 = ("") Then
                            test17 = "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(hqtrno, 2) & "'"
                        Else
                            test17 = test17 & ",'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(hqtrno, 2) & "'"
                        End If

                        hqtrcount = hqtrcount + 1
                    Next hqtrno

                End If
                ' Row 2 of the third grid is "HQtr Wise". Only then is the district picker shown,
                ' and test18 carries that choice to the report.
                If CDbl(SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(2, 1)) = 1 Then
                    test18 = 1
                Else
                    test18 = 0
                End If
                SK_FrmCusparty.Close()
                If test18 = 1 Then

                    ' The list offers only districts with a sale or transfer-out in the range.
                    ' UNION also removes duplicate districts.
                    test1 = "Select district.districtname As district,district.DISTRICTNO From Sale " & _
                   "INNER JOIN (Party INNER JOIN district On Party.Partydistrict = district.districtno) On Sale.Pcode = Party.Pcode" & _
                   " Where Sale.Invdate Between #" & ReportDate & "# And #" & ReportTime & "# " & _
                    "UNION " & _
                   "Select Distinct district.districtname As district,district.districtnO  From Transferout " & _
                   "INNER JOIN (Party INNER JOIN district On Party.Partydistrict = district.districtno) On Transferout.Pcode = Party.Pcode" & _
                   " Where Transferout.Invdate Between #" & ReportDate & "# And #" & ReportTime & "# Order By district"

                    test2 = "Select HQtr, HQtr No"
                    test3 = "3500,1500"
                    test4 = "1,1"
                    Qry = "Select HQtr Wise"
                    Call sk_LoadCusparty(test1, 0, test2, test3, test4, 1, con, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, Qry, "", "", False)
                    If SK_FrmCusparty.cbCheckReject.Checked Then con.Close() : Return Nothing
                    If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then con.Close() : Return Nothing
                    test19 = 0

                    If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then con.Close() : Return Nothing
                    ' Column 3 holds the HQtr number, so test20 is an unquoted numeric list such
                    ' as 4,7.
                    For hqtrno = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If CDbl(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(hqtrno, 1)) = 1 Then


                            If test20 = "" Then
                                test20 = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(hqtrno, 3)
                            Else
                                test20 = test20 & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(hqtrno, 3)

                            End If
                            hqtrcount = hqtrcount + 1
                            test19 = test19 + 1
                        End If

                    Next hqtrno
                    If (test19 = 0) Then


                        For hqtrno = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                            If test20 = "" Then
                                test20 = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(hqtrno, 3)
                            Else
                                test20 = test20 & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(hqtrno, 3)

                            End If
                            hqtrcount = hqtrcount + 1
                        Next hqtrno
                    End If
                    SK_FrmCusparty.Close()


                End If
            Else

                ' This is the headquarters/series mode. Neither type ticked is treated like both,
                ' giving 3.
                test1 = "|SL|SALE,|CURP|TRANSFEROUT"
                test2 = "SELECT"
                test3 = "3000"
                test4 = "1"
                test5 = "select district.districtname,district.districtno from district left Join area On district.areano=area.areano order by district.districtname "
                test6 = "Select HQtr, HQtr No"
                test7 = "3500,1500"
                test8 = "1,1"
                test9 = "Select SeriesName From BillSeries WHERE BillType='SALE' ORDER BY SeriesName"
                test10 = "BILL-SERIES"
                test11 = "3000"
                test12 = "1"

                Qry = "Select Series/HQtr Wise Report"

                Call sk_LoadCusparty(test1, 1, test2, test3, test4, 1, con, 0, "", "", test5, 0, test6, test7, test8, 1, con, test9, 0, test10, test11, test12, 1, con, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, Qry, "", "", False)
                If SK_FrmCusparty.cbCheckReject.Checked Then con.Close() : Return Nothing

                If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then con.Close() : Return Nothing
                If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then con.Close() : Return Nothing
                If SK_FrmCusparty.MSHFlexGrid3.Rows = 1 Then con.Close() : Return Nothing
                If CDbl(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1)) = 1 Then
                    If CDbl(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1)) = 1 Then
                        test13 = 3
                    Else
                        test13 = 1
                    End If
                ElseIf CDbl(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1)) = 1 Then
                    test13 = 2
                Else
                    test13 = 3
                End If
                ' test22 keeps the type choice for the headquarters/series report call.
                test22 = test13
                test19 = 0

                ' sql10 collects district numbers from column 3 as an unquoted list.
                For hqtrno = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If CDbl(SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(hqtrno, 1)) = 1 Then

                        If sql10 = "" Then
                            sql10 = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(hqtrno, 3)
                        Else
                            sql10 = sql10 & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(hqtrno, 3)

                        End If
                        hqtrcount = hqtrcount + 1
                        test19 = test19 + 1
                    End If
                Next hqtrno
                If (test19 = 0) Then


                    For hqtrno = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                        If sql10 = "" Then
                            sql10 = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(hqtrno, 3)
                        Else
                            sql10 = sql10 & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(hqtrno, 3)

                        End If
                        hqtrcount = hqtrcount + 1
                    Next hqtrno
                End If
                test19 = 0
                ' Unlike the district grid, series with none ticked get no fallback, so sql11
                ' stays empty.
                For hqtrno = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                    If CDbl(SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(hqtrno, 1)) = 1 Then
                        If (sql11 = "") Then
                            sql11 = "'" & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(hqtrno, 2) & "'"
                        Else
                            sql11 = sql11 & ",'" & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(hqtrno, 2) & "'"
                        End If
                        hqtrcount = hqtrcount + 1
                        test19 = test19 + 1


                    End If
                Next hqtrno

                SK_FrmCusparty.Close()
            End If


            ' DispStack is passed ByVal, so the pushed index reaches the caller only through
            ' retval11. The row written here stores the title with "|PMS|5", the form, the
            ' connection string, both formatted dates and both dates as text.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Area Wise Age Wise Summary Outstanding" & "|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = ReportDate
            DispRecord(DispStack, 4) = ReportTime
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            If test15 = 1 Then
                Call AgeOutAreaSummaryAllHead(myform, constring, ReportDate, ReportTime, cdt1, cdt2, LoginOperator, RptMenuPath, RptLegend, letterformat)
            ElseIf test15 = 2 Then
                Call SK_OutStandingsBillSeriesWise(myform, constring, ReportDate, ReportTime, cdt1, cdt2, test13, test17, test18, test16, test20, test14, test21, ageOutDate, LoginOperator, RptMenuPath, RptLegend, letterformat)
            Else
                ' Here test15 is 0, from row 2 or from no mode being ticked.
                Call AgeOutAreaSummaryAllHeadQtrSeriesWise(myform, constring, ReportDate, ReportTime, cdt1, cdt2, LoginOperator, test22, sql10, sql11, RptMenuPath, RptLegend, letterformat)
            End If

            ' retval11 is reused across runs. Clear drops the previous entries so the Add calls
            ' with keys "1" and "2" do not hit ListDictionary's duplicate-key error.
            retval11.Clear()

            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            con.Close()
            Return retval11
        End If
    End Function

End Class
