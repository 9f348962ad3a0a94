' Lets the user choose between the User Log and the Modified User Log report, then narrow the User
' Log by date range, user, record type and sort order before MR_USL_UserlogrecordRectype prints
' it. UserlogrecordRectype_Main turns the company connection string into the log database's
' string, asks which report to run, and passes both strings to USL_UserlogrecordRectype_Main or
' MR_USL_UserlogrecordRectype_Main. USL_UserlogrecordRectype_Main takes default dates from the
' company table, fills a picker from the userlog table, and turns the ticked rows into quoted SQL
' lists with QuoteLogValue. The methods share cdt1, cdt2 and retval11, and they read the
' Sk_ModCusparty picker form after Sk_LoadCusparty returns.
Option Strict Off
Option Explicit On

Imports ADODB
Partial Public Class ReportTelvilioNet
    Public Function UserlogrecordRectype_Main _
        (ByVal myform As Object, ByVal constring As String, _
        ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, _
        ByVal DispStack As Object, ByVal DispRecord(,) As Object, _
        ByVal LoginOperator As String, _
        Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        ' With On Error Resume Next a failing statement is skipped and the next one runs, so this
        ' method raises no exception to its caller.
        On Error Resume Next

        Dim myerror As New clsPmsErrorLog
        Dim MyConn As New ADODB.Connection
        Dim orgConStr As String
        orgConStr = constring

        Dim tempstr As String
        tempstr = constring
        Dim estr() As String
        estr = Split(tempstr, ".accdb")
        Dim NewcdbName, oldName As String
        ' The name between the last backslash and ".accdb" is taken, e.g. "...\PmsData.accdb"
        ' gives NewcdbName "PmsData".
        NewcdbName = estr(0).Substring(estr(0).LastIndexOf("\") + 1)

        ' Every "pms" in the lowered name is removed, not only a leading one, so "PmsData" becomes
        ' "pmsurdata.accdb". The Replace on the next line matches NewcdbName in its original case
        ' and gives "...\pmsurdata.accdb".
        oldName = "pmsur" & NewcdbName.ToLower.Replace("pms", "").ToString & ".accdb"
        tempstr = tempstr.Replace("\" & NewcdbName & ".accdb", "\" & oldName)
        constring = tempstr
        ' This connection only feeds the picker below and is closed in both branches before a
        ' report runs.
        MyConn.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        myform.Label3.Text = ""
        myform.Text = ""

        Dim xheading As String
        Dim xtitle As String
        Dim xguitext As String = "Select Report "

        Dim lastwidth As String
        Dim firstwidth As String

        lastwidth = "1"
        firstwidth = "2000"
        xtitle = "Select UserLog Or Modified Userlog"

        xheading = "|SL|User Log, Modified User Log"


        ' Row 1 of the picker's grid is read as User Log and row 2 as Modified User Log, with the
        ' tick in column 1.
        Sk_ModCusparty.Sk_LoadCusparty(xheading, 1, xguitext, firstwidth, lastwidth, 2, MyConn, 0, _
           "", "", "", 0, "", "", "", 0, Nothing, _
           "", 0, "", "", "", 0, Nothing, _
           "", 0, "", "", "", 0, Nothing, _
           "", 0, 0, 0, 0, 0, 0, 0, False, xtitle, "", "", False)


        ' cbCheckReject ticked is the user's cancel, so only the connection is closed.
        If Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then
            MyConn.Close()
        Else
            MyConn.Close()

            ' If neither row holds 1, the function ends without returning a value.
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                DispStack += 1
                ' Slot 0 is the title, slot 1 the form, slot 2 the connection string, and slots 3
                ' to 6 the dates. The report called below is given DispStack - 1 and writes its own
                ' entry over the same slot, so the run leaves one history entry.
                DispRecord(DispStack, 0) = "User Log Report|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = CStr(cddt1)
                DispRecord(DispStack, 4) = CStr(cddt2)
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)

                ' The derived log string goes in as constring and the company string as orgConStr,
                ' the twelfth argument; the three skipped optionals take their defaults.
                Return USL_UserlogrecordRectype_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack - 1, DispRecord, LoginOperator, , , , orgConStr)
            ElseIf Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                DispStack += 1
                DispRecord(DispStack, 0) = "User Log Report|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = CStr(cddt1)
                DispRecord(DispStack, 4) = CStr(cddt2)
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)

                Return MR_USL_UserlogrecordRectype_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack - 1, DispRecord, LoginOperator, , , , orgConStr)

            End If

        End If

    End Function
    ''' <summary>
    ''' Opens the company database (orgConStr) for fiscal-year defaults and the log database
    ''' (constring) for the picker, asks for dates, users, record types and sort order, stores them
    ''' as a new DispRecord entry, and runs the User Log through MR_USL_UserlogrecordRectype with
    ''' mdfy 2.
    ''' </summary>
    Public Function USL_UserlogrecordRectype_Main _
    (ByVal myform As Object, ByVal constring As String, _
        ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, _
    ByVal DispStack As Object, ByVal DispRecord(,) As Object, _
        ByVal LoginOperator As String, _
    Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal orgConStr As String = "") As Object
        On Error Resume Next

        Dim myerror As New clsPmsErrorLog
        Dim MyConn As New ADODB.Connection
        Dim myconn1 As New ADODB.Connection

        myconn1.Open(orgConStr)
        MyConn.Open(constring)
        ' A failed open of either database ends the report with a message.
        If Err.Number <> 0 Then
            MsgBox("Log database could not be opened: " & Err.Description, vbInformation, "Report Cancel")
            MyConn.Close()
            myconn1.Close()
            Exit Function
        End If

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        myform.Label3.Text = ""
        myform.Text = ""

        Dim searchuser As String = ""
        Dim searchrtype As String = ""
        Dim ADDate, EDate As String
        Dim yearfrom As Date
        Dim sort2 As Integer = 0

        ' From here on cdt1 and cdt2 hold the range; cddt1 and cddt2 are only their starting
        ' values.
        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            Dim m1 As New Recordset
            Dim myquery As String
            myquery = "SELECT yearfrom, yearto,prefix From company"
            m1.Open(myquery, myconn1, CursorTypeEnum.adOpenStatic)

            ' An unset Date equals #12:00:00 AM#, so these comparisons catch dates never assigned.
            ' In that case the company's yearfrom and yearto become the range.
            If Not (IsDate(cdt1)) Or cdt1 = "12:00:00 AM" Or (Not (IsDate(cdt2)) Or cdt2 = "12:00:00 AM") Then
                cdt1 = m1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = m1.Fields("yearto").Value
                cdt1.AddDays(1)
                yearfrom = m1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            m1.Close()

            ' A result of 5 from Sk_CallDateDialog is treated as cancel. In this branch the dialog
            ' is always shown; in the other branch it is shown only for unset dates.
            If Sk_CallDateDialog(orgConStr, 0) = 5 Then
                MyConn.Close()
                myconn1.Close()


                Exit Function
            End If
        Else
            If Not (IsDate(cdt1)) Or cdt1 = "12:00:00 AM" Or (Not (IsDate(cdt2)) Or cdt2 = "12:00:00 AM") Then
                If Sk_CallDateDialog(orgConStr, 0) = 5 Then
                    MyConn.Close()
                    myconn1.Close()
                    Exit Function
                End If
            End If
        End If
        myconn1.Close()

        ' Access reads # date literals month first, so day 5 of month 3 is written as 03/05/yyyy
        ' whatever the local format.
        ADDate = Format(cdt1, "MM/dd/yyyy")
        EDate = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        Dim username, rtype As String

        ' These DISTINCT lists, bounded by the inclusive BETWEEN range, fill the user grid and the
        ' record-type grid of the picker.
        username = "SELECT distinct(Username) FROM userlog where udate between #" & ADDate & "# And #" & EDate & "#"
        rtype = "SELECT distinct(rtype) FROM userlog where udate between #" & ADDate & "# And #" & EDate & "#"

        Dim xheading As String
        Dim firsttitle, secondtitle As String
        Dim xguitext As String = "Select User Wise / Date / Record Type Report "

        Dim lastwidth As String
        Dim firstwidth As String
        Dim secondwidth As String

        xheading = "|SL|Date Wise, User Wise, Record Type Wise"

        firsttitle = "User Name"

        secondtitle = "Record Type"

        secondwidth = "Order In"
        lastwidth = "1"
        firstwidth = "4000"


        ' MSHFlexGrid1 gets the users, MSHFlexGrid2 the record types and MSHFlexGrid3 the three
        ' sort rows from xheading, all read back below.
        Sk_ModCusparty.Sk_LoadCusparty(username, 0, firsttitle, firstwidth, lastwidth, 2, MyConn, 0, _
           "", "", rtype, 0, secondtitle, firstwidth, lastwidth, 1, MyConn, _
           xheading, 1, secondwidth, firstwidth, lastwidth, 2, MyConn, _
           "", 0, "", "", "", 0, Nothing, _
           "", 0, 0, 0, 0, 0, 0, 0, False, xguitext, "", "", False)

        If Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then
            MyConn.Close()
            myconn1.Close()

            Exit Function
        End If

        If Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then

            MsgBox("User has aborted report preparation!", vbInformation, "Report Cancel")

            MyConn.Close()
            myconn1.Close()


            Exit Function
        End If

        Dim sel As Integer = 0
        Dim i As Object

        ' Ticked users (column 1 = 1) are joined from column 2 as a quoted list, e.g. a'b and c
        ' give 'a''b','c'.
        For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                If searchuser = "" Then
                    searchuser = QuoteLogValue(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2))
                Else
                    searchuser = searchuser & "," & QuoteLogValue(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2))
                End If
                sel = 1
            End If
        Next i

        ' When no user is ticked, every user row is taken, so an empty pick means all users.
        If sel = 0 Then
            For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1

                If searchuser = "" Then
                    searchuser = QuoteLogValue(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2))
                Else
                    searchuser = searchuser & "," & QuoteLogValue(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2))
                End If

            Next i
        End If

        sel = 0

        ' Record types follow the same rules: ticked rows first, every row when none is ticked.
        For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then
                If searchrtype = "" Then
                    searchrtype = QuoteLogValue(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2))
                Else
                    searchrtype = searchrtype & "," & QuoteLogValue(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2))
                End If
                sel = 1
            End If
        Next i

        If sel = 0 Then
            For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Rows - 1

                If searchrtype = "" Then
                    searchrtype = QuoteLogValue(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2))
                Else
                    searchrtype = searchrtype & "," & QuoteLogValue(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2))
                End If


            Next i
        End If


        ' Row 1 alone gives sort2 0 (date), row 2 alone gives 1 (user), row 3 alone gives 2
        ' (record type). No tick, or more than one tick, leaves sort2 at 0.
        If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 0 And Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 0 Then
            sort2 = 0
        ElseIf Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 0 And Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 0 Then
            sort2 = 1
        ElseIf Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 0 And Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 0 Then
            sort2 = 2
        End If

        ' An empty list means the user grid had no data rows, so no log rows fall in the range and
        ' no report is made.
        If searchuser = "" Then

            MyConn.Close()
            myconn1.Close()

            Exit Function
        End If


        ' The picker is closed only after all three of its grids have been read.
        Sk_ModCusparty.SK_FrmCusparty.Close()

        ' The new history entry adds slot 7 for the users, slot 8 for the record types and slot 9
        ' for the sort choice to the slots used by UserlogrecordRectype_Main. Slots 3 and 4 hold
        ' the formatted SQL dates.
        DispStack += 1
        DispRecord(DispStack, 0) = "User Log Report|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = ADDate
        DispRecord(DispStack, 4) = EDate
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = searchuser
        DispRecord(DispStack, 8) = searchrtype
        DispRecord(DispStack, 9) = CStr(sort2)

        ' The User Log lists every row (mdfy 2); 0 would list only the deletions, as Modified User Log's Deleted does.
        MR_USL_UserlogrecordRectype(myform, constring, ADDate, EDate, cdt1, cdt2, searchuser, searchrtype, sort2, 2, LoginOperator, RptMenuPath, RptLegend, letterformat, orgConStr)
        ' retval11 receives the stack position and the history array and is returned as the
        ' result.
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        MyConn.Close()
        myconn1.Close()
        Return retval11

    End Function

    ''' <summary>
    ''' Returns the value as a SQL string literal with embedded quotes doubled, e.g. O'K becomes
    ''' 'O''K'. The IN lists built above depend on this.
    ''' </summary>
    Friend Shared Function QuoteLogValue(ByVal value As Object) As String
        Return "'" & CStr(value).Replace("'", "''") & "'"
    End Function
End Class
