Imports ADODB
Imports ClsResultSetDB
Imports BaseReportControl

Imports DateTimeUniversal


Partial Public Class ReportEssNet

#Region "Purchase Outstanding, Companywise[InPeriod]"

    Public Function SK_PurchaseOutstandingCompWise_MAIN(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        ' With On Error Resume Next, any failing statement is skipped and the next one runs, so
        ' later steps may run on empty or default values.
        On Error Resume Next
        Dim errlog As New clsPmsErrorLog

        Dim con1 As ADODB.Connection = New ADODB.Connection
        con1.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        Dim SqlStr As String

        Dim rowcount As Integer
        Dim fromdate, Todate As String

        Dim rsCompany As ADODB.Recordset

        Module1.cdt1 = cddt1
        Module1.cdt2 = cddt2

        Dim yearendLastDate As Date

        If UseReportDateUniv = False Then

            rsCompany = New ADODB.Recordset
            SqlStr = "SELECT yearfrom, yearto,prefix From company"
            rsCompany.Open(SqlStr, con1, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)


            ' A date holding only midnight is treated as not set, and the company's yearfrom and
            ' yearto are used as the period instead.
            If IsDate(Module1.cdt1) = False Or Module1.cdt1 = "12:00:00 AM" Or (IsDate(Module1.cdt2) = False Or Module1.cdt2 = "12:00:00 AM") Then
                Module1.cdt1 = rsCompany.Fields("yearfrom").Value
                Module1.cdt1.AddDays(-1)

                Module1.cdt2 = rsCompany.Fields("yearto").Value
                Module1.cdt1.AddDays(1)


                yearendLastDate = rsCompany.Fields("yearfrom").Value
                Module1.cdt1.AddDays(-1)

            Else
                Module1.cdt1 = cddt1
                Module1.cdt2 = cddt2


            End If

            rsCompany.Close()

            ' A return of 5 from the date dialog ends the function with no report and nothing
            ' recorded.
            If Not SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then

            Else
                con1.Close()
                Exit Function
            End If
        Else

            ' In this branch the company table is not read, so yearendLastDate keeps its default,
            ' and the dialog is shown only when a date is missing.
            If IsDate(Module1.cdt1) = False Or Module1.cdt1 = "12:00:00 AM" Or (IsDate(Module1.cdt2) = False Or Module1.cdt2 = "12:00:00 AM") Then
                If Not SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then
                Else
                    con1.Close()
                    Exit Function
                End If
            End If
        End If

        fromdate = Format(Module1.cdt1, "MM/dd/yyyy")
        Todate = Format(Module1.cdt2, "MM/dd/yyyy")

        ' From here on the period comes from Module1.cdt1 and cdt2, not from the dates passed in.
        cddt1 = Module1.cdt1
        cddt2 = Module1.cdt2

        Dim itemincluded As String
        Dim i As Object

        Dim includeactype As String
        Dim strtitle As String
        Dim dlgtitle As String

        Dim glcolwidth As String
        Dim itemcolwidth As String

        Dim col As String

        Dim Str As String
        Dim editmsg As String

        Dim bycriteria As Integer
        Dim withjournal As Integer
        Dim selcriteria As String

        ' Check1 is ticked beforehand, so journal details are included unless the user clears it.
        SK_FrmCusparty.Check1.Checked = True

        Str = ""

        itemincluded = "|SL|PURCHASE, TRANSFERIN"

        strtitle = "Select type"
        dlgtitle = "2000"
        includeactype = 1

        editmsg = "Select Distinct Party.pname As Party,PARTY.PCODE AS PCODE From Purchase INNER JOIN Party On Purchase.Pcode = Party.Pcode Where Party.accounttype = (2)"

        Dim editmsg11, editmsg12, editmsg13 As String

        editmsg11 = "Select Distinct Party.pname As Party,PARTY.PCODE AS PCODE From transferIn INNER JOIN Party On Transferin.Pcode = Party.Pcode Where Party.accounttype = (2)"
        editmsg12 = "Select Distinct Party.pname As Party,PARTY.PCODE AS PCODE From Openingbalance INNER JOIN Party On openingbalance.Pcode = Party.Pcode Where Party.accounttype = (2)"
        editmsg13 = "Select Distinct Party.pname As Party,PARTY.PCODE AS PCODE From Journaldetail INNER JOIN Party On Journaldetail.Pcode = Party.Pcode Where Party.accounttype = (2)"

        ' UNION lists a party only once even when it appears in several sources, and only parties
        ' with accounttype 2 are offered.
        editmsg = editmsg & " UNION " & editmsg11 & " UNION " & editmsg12 & " UNION " & editmsg13 & " Order By Party"


        glcolwidth = "3500,1500"
        itemcolwidth = "1,1"

        col = "COMPANY,PCODE"


        'here we define report information
        Dim prptinfo As String
        prptinfo = "Select Invoice Tpye Company Wise Report"

        Call Sk_LoadCusparty(itemincluded, 1, strtitle, dlgtitle, includeactype, 1, con1, 0, "", "Include Journal Details", editmsg, 0, _
                             col, glcolwidth, itemcolwidth, 1, con1, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, prptinfo, "", "", False)


        If SK_FrmCusparty.cbCheckReject.Checked Then
            SK_FrmCusparty.Close()
            con1.Close()
        Else

            ' A grid with only its header row has nothing to select, so no report is run.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                SK_FrmCusparty.Close()
                con1.Close()
                Exit Function
            End If

            ' Both type rows ticked, or neither, gives 3; only the first row gives 1; only the
            ' second row gives 2.
            If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0) Then
                bycriteria = 3
            ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                bycriteria = 1
            ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                bycriteria = 2
            End If

            Dim checkcheck As Integer
            checkcheck = 0

            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                SK_FrmCusparty.Close()
                con1.Close()
                Exit Function
            End If

            ' The codes from column 3 of the ticked rows are joined with commas, so three ticked
            ' rows give "c1,c2,c3".
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1

                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then
                    If selcriteria = "" Then
                        selcriteria = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)

                    Else
                        selcriteria = selcriteria & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    End If
                    checkcheck = checkcheck + 1
                    rowcount = rowcount + 1
                End If
            Next


            ' When no party is ticked, every listed party is included.
            If checkcheck <> 0 Then

            Else
                For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If selcriteria = "" Then
                        selcriteria = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)

                    Else
                        selcriteria = selcriteria & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)

                    End If
                    rowcount = rowcount + 1
                Next

            End If

            If SK_FrmCusparty.Check1.Checked = True Then
                withjournal = 1
            Else
                withjournal = 0

            End If

            SK_FrmCusparty.Close()

            con1.Close()

            ' Slots 0 to 10 of the new stack entry hold everything needed to run this report
            ' again.
            DispStack = DispStack + 1

            DispRecord(DispStack, 0) = "Purchase Outstanding, Companywise [InPeriod] Report" & "|PMS|" & 5
            DispRecord(DispStack, 1) = myform

            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = fromdate
            DispRecord(DispStack, 4) = Todate
            DispRecord(DispStack, 5) = CStr(Module1.cdt1)
            DispRecord(DispStack, 6) = CStr(Module1.cdt2)
            DispRecord(DispStack, 7) = CStr(bycriteria)
            DispRecord(DispStack, 8) = selcriteria
            DispRecord(DispStack, 9) = CStr(withjournal)

            DispRecord(DispStack, 10) = CStr(yearendLastDate)


            Call SK_PurchaseOutstandingCompWise(myform, constring, fromdate, Todate, Module1.cdt1, Module1.cdt2, bycriteria, selcriteria, withjournal, yearendLastDate, LoginOperator, RptMenuPath, RptLegend, letterformat)

            ' DispStack arrives ByVal, so the caller gets the new depth only through key "1".
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)

            Return retval11

        End If


    End Function

#End Region

End Class
