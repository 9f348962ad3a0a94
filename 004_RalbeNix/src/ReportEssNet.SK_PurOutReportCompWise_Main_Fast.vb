Imports System.Data.OleDb
Imports System.Math
Imports Microsoft.VisualBasic.DateAndTime

Imports ADODB
Imports ADODB.DataTypeEnum
Imports ADODB.CommandTypeEnum


Partial Public Class ReportEssNet

    Public Function SK_PurOutReportCompWise_Main_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As DateTime, ByVal cddt2 As DateTime, DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        ' Same as SK_PurOutReportCompWise_Main with pmsUseFastMode set to True; every other
        ' argument passes through unchanged.
        Return SK_PurOutReportCompWise_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat, True)

    End Function

    Public Function SK_PurOutReportCompWise_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As DateTime, ByVal cddt2 As DateTime, DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False)

        ' From here on, a failing statement (open, query, dialog, grid access) is skipped and the
        ' next one runs, so failures surface only as missing or partial output.
        On Error Resume Next

        Dim OBJ As New clsPmsErrorLog

        Dim myconn As New ADODB.Connection

        myconn.Open(constring)


        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        myform.Label3.Text = ""

        myform.Text = ""


        Dim RecordstoView As String

        Dim Rs As ADODB.Recordset


        cdt1 = cddt1

        cdt2 = cddt2


        Dim orgcdt1 As Date

        Dim x1 As String

        Dim xcsql As String

        Dim xppsql As String

        Dim xcssql As String

        Dim xOBsql As String

        Dim t1 As String
        Dim t2 As String

        Dim partystr As String
        Dim transstr As Integer
        Dim rejstr As String
        Dim withobstr As Integer

        Dim oneparty As String

        Dim orderbyfield As String

        Dim partysql As String
        Dim colwidths As String
        Dim colwhere As String

        Dim selcount As Integer
        Dim xx As Integer


        If UseReportDateUniv = False Then
            Rs = New ADODB.Recordset
            x1 = "SELECT yearfrom, yearto,prefix From company"
            Rs.Open(x1, myconn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

            ' A date still at the default value (midnight with no date part) counts as not
            ' supplied, and the company's yearfrom and yearto are used instead.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = Rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = Rs.Fields("yearto").Value
                cdt1.AddDays(1)
                ' orgcdt1 keeps the year start and is stored in history column 10; on the other
                ' paths it stays at its default.
                orgcdt1 = Rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            Rs.Close()

            Dim res2 As Integer

            res2 = SK_ModGlobal.Sk_CallDateDialog(constring, 0)

            ' A dialog result of 5 ends the function, and the caller receives Nothing.
            If res2 = 5 Then
                myconn.Close()
                Exit Function
            End If

        Else
            ' With UseReportDateUniv set, the date dialog opens only when either date is unset.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                Dim res2 As Integer
                res2 = SK_ModGlobal.Sk_CallDateDialog(constring, 0)
                If res2 = 5 Then
                    myconn.Close()
                    Exit Function
                End If
            End If

        End If

        ' Month-first text, for example 03/31/2024, stored in history columns 3 and 4 beside the
        ' Date values.
        t1 = Strings.Format(cdt1, "MM/dd/yyyy")
        t2 = Strings.Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2


        partystr = ""

        partystr = "|SL|PURCHASE, TRANSFERIN"

        rejstr = "Select type"

        orderbyfield = "2000"


        Dim tableinwhere As String
        tableinwhere = "1"

        xcsql = "Select Distinct Party.pname As Party,PARTY.PCODE AS PCODE From Purchase INNER JOIN Party On Purchase.Pcode = Party.Pcode Where Party.accounttype = (2)"

        xppsql = "Select Distinct Party.pname As Party,PARTY.PCODE AS PCODE From transferIn INNER JOIN Party On Transferin.Pcode = Party.Pcode Where Party.accounttype = (2)"

        xOBsql = "Select Distinct Party.pname As Party,PARTY.PCODE AS PCODE From Openingbalance INNER JOIN Party On openingbalance.Pcode = Party.Pcode Where Party.accounttype = (2)"

        xcssql = "Select Distinct Party.pname As Party,PARTY.PCODE AS PCODE From Journaldetail INNER JOIN Party On Journaldetail.Pcode = Party.Pcode Where Party.accounttype = (2)"


        ' UNION drops parties that appear in more than one of the four sources, leaving each
        ' type-2 party once, ordered by name.
        partysql = xcsql & " UNION " & xppsql & " UNION " & xOBsql & " UNION " & xcssql & " Order By Party"


        colwidths = "3500,1500"
        colwhere = "1,1"


        x1 = "COMPANY,PCODE"

        RecordstoView = "Select Invoice Type Company Wise Report "

        Sk_LoadCusparty(partystr, 1, rejstr, orderbyfield, tableinwhere, 1, myconn, 0, "", "Include Journal Details", partysql, 0, x1, colwidths, colwhere, 1, myconn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, True, RecordstoView, "", "", False)


        ' When this box is ticked nothing runs, and the function returns Nothing.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then

        Else

            ' A grid with one row has only its header, so there is nothing to choose.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                myconn.Close()
                Exit Function
            End If

            ' And binds tighter than Or: both rows ticked or both unticked gives 3, only row 1
            ' gives 1, only row 2 gives 2.
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Or SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0 Then
                transstr = 3
            Else
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                    transstr = 1
                Else
                    If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                        transstr = 2
                    End If
                End If
            End If

            selcount = 0

            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                myconn.Close()
                Exit Function
            End If

            Dim i As Object

            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1 Step 1

                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then

                    If oneparty = "" Then
                        oneparty = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    Else
                        ' Ticked column-3 values are joined with commas, for example "P01,P07".
                        oneparty = oneparty & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    End If


                    xx = xx + 1
                    selcount = selcount + 1

                End If


            Next


            ' Ticking no party means every listed party is included.
            If selcount = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1 Step 1
                    If oneparty = "" Then
                        oneparty = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    Else
                        oneparty = oneparty & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    End If

                    xx = xx + 1

                Next

            End If

            If SK_FrmCusparty.Check1.Checked = True Then
                withobstr = 1
            Else
                withobstr = 0

            End If

            SK_FrmCusparty.Close()

            ' DispStack is passed ByVal, so the new count reaches the caller only through retval11
            ' key "1". DispRecord must have a row at that index and at least 11 columns.
            DispStack = DispStack + 1

            DispRecord(DispStack, 0) = " Purchase Outstanding Company Wise Report|PMS|" & 5

            DispRecord(DispStack, 1) = myform

            DispRecord(DispStack, 2) = constring

            DispRecord(DispStack, 3) = t1
            DispRecord(DispStack, 4) = t2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)

            DispRecord(DispStack, 7) = CStr(transstr)
            DispRecord(DispStack, 8) = oneparty

            DispRecord(DispStack, 9) = CStr(withobstr)

            DispRecord(DispStack, 10) = CStr(orgcdt1)

            SK_PurOutReportCompWise(myform, constring, t1, t2, cdt1, cdt2, transstr, oneparty, withobstr, orgcdt1, LoginOperator, RptMenuPath, RptLegend, letterformat, pmsUseFastMode)

            ' retval11 must already hold an instance, because it is only cleared and filled here.
            retval11.Clear()

            retval11.Add("1", DispStack)

            retval11.Add("2", DispRecord)

            myconn.Close()

            Return retval11

        End If

        myconn.Close()

        Exit Function

    End Function


End Class
