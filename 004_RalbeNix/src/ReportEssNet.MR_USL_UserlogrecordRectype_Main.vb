' Prepares the user log report: it opens the organisation and master ADODB connections, settles
' the date range, and shows a selection form listing the users and record types logged in that
' range. The ticks read back from that form become quoted user and record type lists, a sort
' choice and a modified/deleted flag, and these are passed to MR_USL_UserlogrecordRectype. The
' same values are pushed as a new entry on the caller's DispRecord stack, and retval11 is returned
' holding the counter and the array. Every exit path closes both connections, and early exits
' return Nothing.
Imports ADODB
Imports RalbeNix.SK_ModCusparty
Imports RalbeNix.Sk_ModGlobal
Imports RalbeNix.Module1

Partial Public Class ReportEssNet

    ''' <summary>
    ''' DispStack is taken ByVal, so its increment reaches the caller only through retval11, while
    ''' writes into DispRecord's elements land in the caller's own array.
    ''' </summary>
    Function MR_USL_UserlogrecordRectype_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, _
    Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal orgConStr As String = "") As Object
        ' Any failing statement is skipped and the next one runs, so one failed step does not stop
        ' the report path; only a failed connection open is shown and ends it.
        On Error Resume Next

        Dim errLog As New clsPmsErrorLog
        Dim odbcon As New ADODB.Connection
        Dim masterCon As ADODB.Connection

        Dim strSql As String
        Dim i As Object


        Dim pkey As String = ""
        Dim pkey1 As String = ""
        Dim strFdt As String
        Dim dt1, dt2 As String


        Dim Grp, Grp1, Ord, prnsel As String


        Dim lst As String
        Dim lst1 As String
        Dim flg As Integer
        Dim sorttye As Integer = 0
        Dim prnsel1 As Integer
        ' cdt1 and cdt2 are declared outside this method; every later step reads them rather than
        ' cddt1 and cddt2.
        cdt1 = cddt1
        cdt2 = cddt2

        MR_USL_UserlogrecordRectype_Main = Nothing
        Dim rs As ADODB.Recordset

        odbcon.Open(orgConStr)

        masterCon = New ADODB.Connection
        masterCon.Open(constring)
        ' Closing a connection that never opened just raises another error, which Resume Next
        ' skips.
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            odbcon.Close()
            masterCon.Close()
            Exit Function
        End If
        ' Without the shared report dates, the company's year range replaces any passed date that
        ' is unset.
        If Not UseReportDateUniv Then

            rs = New ADODB.Recordset
            strSql = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(strSql, odbcon, ADODB.CursorTypeEnum.adOpenStatic)

            ' A Date left at its default compares equal to the time-only value 12:00:00 AM, so
            ' this catches dates the caller never set.
            If Not IsDate(cdt1) Or cddt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cddt2 = "12:00:00 AM" Then
                cdt1 = rs("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs("yearto").Value
                cdt1.AddDays(1)
                Dim tdt As Date = rs("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            rs.Close()
            ' A result of 5 from the date dialog ends the report with both connections closed.
            If Sk_CallDateDialog(orgConStr, 0) = 5 Then
                odbcon.Close()
                masterCon.Close()
                Exit Function
            End If
        Else
            ' Here the dialog appears only when a date is unset; set dates are used as given.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(orgConStr, 0) = 5 Then
                    odbcon.Close()
                    masterCon.Close()
                    Exit Function
                End If

            End If
        End If


        ' The escaped slash stays a slash under any locale, so the fifth day of the third month
        ' always becomes 03/05/ and the year, the month-first text the # literals below expect.
        dt1 = Format(cdt1, "MM\/dd\/yyyy")
        dt2 = Format(cdt2, "MM\/dd\/yyyy")


        cddt1 = cdt1
        cddt2 = cdt2
        prnsel1 = 0

        Dim strpar As String

        ' Both lists come only from userlog rows inside the range, so the form offers nothing
        ' logged outside it.
        strpar = "SELECT distinct(Username) FROM userlog where udate between #" + dt1 + "# And #" + dt2 + "#"
        strFdt = "SELECT distinct(rtype) FROM userlog where udate between #" + dt1 + "# And #" + dt2 + "#"

        lst = "|SL|Date Wise, User Wise, Record Type Wise"
        lst1 = "|SL|Modified Records,Deleted Records"
        Grp = "User Name"
        Grp1 = "Recort Type"
        Ord = "Order In"


        prnsel = "Select:"


        Dim joincol As String = "1"


        Dim itemcon As String = "4000"


        Dim Atitle As String
        Atitle = "Select User Wise Record Type DateWise "


        ' The four groups get, in order, the user query, the record type query, the order list lst
        ' and the modified/deleted list lst1, all on masterCon; the grids are read after this
        ' returns.
        Sk_LoadCusparty(strpar, 0, Grp, itemcon, joincol, 2, masterCon, 0, "", "", strFdt, 0, Grp1, itemcon, joincol, 1, masterCon, lst, 1, Ord, itemcon, joincol, 2, masterCon, lst1, 1, prnsel, itemcon, joincol, 2, masterCon, "", 0, 0, 0, 0, 0, 0, 0, _
         False, Atitle, "", "", False)


        ' Rejecting the form ends the report without a message.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            odbcon.Close()
            masterCon.Close()
            Exit Function
        End If

        ' A single row is only the header, so no user can be picked.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Cancel")
            odbcon.Close()
            masterCon.Close()
            GoTo Ext10
        End If

        ' Rows 1 and 2 of grid 4 are the modified and deleted options; at least one must be
        ' ticked.
        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid4.TextMatrix(2, 1) = 0 Then
            MsgBox("No Selection for Modify/Deleted!!")
            odbcon.Close()
            masterCon.Close()
            GoTo Ext10
        Else
            ' Both ticked also gives 1, the same as modified alone; only deleted alone gives 0.
            If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(1, 1) = 1 Then
                prnsel1 = 1
            Else
                prnsel1 = 0
            End If


            ' Ticked rows (column 1 = 1) give a quoted list from column 2, for example
            ' 'ADMIN','D''SOUZA'. When nothing is ticked, every row is used.
            flg = 0
            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                    If pkey = "" Then
                        pkey = ReportTelvilioNet.QuoteLogValue(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2))
                    Else
                        pkey = pkey + "," & ReportTelvilioNet.QuoteLogValue(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2))

                    End If
                    flg = 1

                End If
            Next
            If flg = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1

                    If pkey = "" Then
                        pkey = ReportTelvilioNet.QuoteLogValue(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2))
                    Else
                        pkey = pkey + "," & ReportTelvilioNet.QuoteLogValue(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2))

                    End If
                Next
            End If


            ' Record types follow the same all-if-none-ticked rule, though an empty pkey1 does not
            ' stop the report.
            flg = 0
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1


                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then


                    If pkey1 = "" Then
                        pkey1 = ReportTelvilioNet.QuoteLogValue(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2))
                    Else
                        pkey1 = pkey1 + "," & ReportTelvilioNet.QuoteLogValue(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2))

                    End If
                    flg = 1

                End If
            Next

            If flg = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1

                    If pkey1 = "" Then
                        pkey1 = ReportTelvilioNet.QuoteLogValue(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2))
                    Else
                        pkey1 = pkey1 + "," & ReportTelvilioNet.QuoteLogValue(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2))

                    End If
                Next
            End If

            ' Each option is chosen when only its row can be ticked: row 1 alone gives 0, row 2
            ' alone 1, row 3 alone 2. No ticks also gives 0, and two or more leave the initial 0.
            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 0 And SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 0 Then
                sorttye = 0
            Else
                If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 0 Then
                    sorttye = 1
                Else
                    If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 0 Then
                        sorttye = 2
                    End If
                End If
            End If

            ' Guards against an empty user list, which would leave nothing to filter on.
            If pkey = "" Then
                odbcon.Close()
                masterCon.Close()
                GoTo Ext10
            End If
            ' The form is closed only after all four grids have been read.
            SK_FrmCusparty.Close()

            ' Slots 0 to 10 record the title and exactly the arguments handed to
            ' MR_USL_UserlogrecordRectype, with dates kept both formatted and as plain text.
            DispStack += 1
            DispRecord(DispStack, 0) = "User Log Report|PMS|" & er.userlog
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = dt1
            DispRecord(DispStack, 4) = dt2

            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = pkey
            DispRecord(DispStack, 8) = pkey1
            DispRecord(DispStack, 9) = CStr(sorttye)
            DispRecord(DispStack, 10) = CStr(prnsel1)
            MR_USL_UserlogrecordRectype(myform, constring, dt1, dt2, cdt1, cdt2, pkey, pkey1, sorttye, prnsel1, LoginOperator, RptMenuPath, RptLegend, letterformat, orgConStr)
            ' The incremented counter and the filled array are handed back through retval11 under
            ' "1" and "2".
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            odbcon.Close()
            masterCon.Close()
            Return retval11
        End If
Ext10:
        Exit Function

    End Function


End Class
