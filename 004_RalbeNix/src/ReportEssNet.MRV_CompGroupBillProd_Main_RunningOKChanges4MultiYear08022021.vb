' Runs the company, group and party product report. It opens an ADODB connection, settles the
' report period, and lets the user pick invoice types and parties in the shared SK_FrmCusparty
' selection form. It then passes the period and the selections to MRV_CompGroupBillProdCommission
' or MRV_CompGroupBillProd. The period lives in Module1.cdt1 and Module1.cdt2, which the date
' dialog and the report calls share. The chosen inputs are pushed as one DispRecord row and
' returned in retval11, and every early exit returns Nothing.
Imports ADODB
Imports System.Data.SqlClient
Imports System.Data.OleDb
Partial Public Class ReportEssNet

    ''' <summary>
    ''' DispStack is passed by value, so the caller sees the incremented depth only through the
    ''' returned retval11. DispRecord is an array, so the new row is written into the caller's own
    ''' array.
    ''' </summary>
    Public Function MRV_CompGroupBillProd_Main_RunningOKChanges4MultiYear08022021(ByVal myform As Object, ByVal constring$, _
                               ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, _
                               ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator$, Optional ByVal D_pwd$ = "", _
                                    Optional ByVal WArea1$ = "", Optional ByVal RptMenuPath$ = "", Optional ByVal RptLegend$ = "", _
                              Optional ByVal letterformat% = 0)

        ' A failing statement is skipped and execution goes on, so errors do not stop the report;
        ' only a failed connection open or company query is shown and ends it.
        On Error Resume Next
        With myform
            Dim objPmsErrorLog As New clsPmsErrorLog
            Dim Conn As Connection = New Connection   '' Database Connection
            Conn.Open(constring)
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                Exit Function
            End If
            ' Empties the calling form's grid, so a rerun starts with no rows and no columns.
            .mshflexgrid1.rows = 0
            .mshflexgrid1.set_cols(0)


            Dim DispType As Integer

            Dim ExtraCondt As String
            Dim rstcompany As Recordset = New Recordset
            Dim RecordCount%
            Dim cdStr1, cdStr2, RecStr As String
            Dim SelectionList$
            Dim SLMsg$
            Dim SlType As Integer, SlCriteria$, SlCriteria1$

            Dim Supress_Zero_Record As Integer
            Dim Fieldname As String, TitleStr As String, SLCode As String, SLMsgH$
            Dim SLMsgH1$, SLMsg1$

            ' Seeds the shared period with the caller's dates before the unset-date checks below
            ' look at them.
            Module1.cdt1 = cddt1
            Module1.cdt2 = cddt2

            If UseReportDateUniv = False Then
                Dim RSTCMP1 As Recordset = New Recordset
                Dim strsql$ = "SELECT yearfrom, yearto,prefix From company"
                Err.Clear()
                RSTCMP1.Open(strsql, Conn, CursorTypeEnum.adOpenStatic)
                If Err.Number <> 0 Then
                    MsgBox(Err.Description)
                    Conn.Close()
                    Exit Function
                End If
                Dim locyearfrom As Date

                ' An unsupplied date holds the default Date value, which is 12:00:00 AM on day
                ' one, so it matches this test. In that case both ends of the period come from the
                ' company row.
                If (IsDate(Module1.cdt1) = False Or Module1.cdt1 = "12:00:00 AM") Or (IsDate(Module1.cdt2) = False Or Module1.cdt2 = "12:00:00 AM") Then
                    ' Only the first company row is read.
                    Module1.cdt1 = RSTCMP1.Fields("yearfrom").Value
                    Module1.cdt1.AddDays(-1)
                    Module1.cdt2 = RSTCMP1.Fields("yearto").Value
                    Module1.cdt1.AddDays(1)
                    locyearfrom = RSTCMP1.Fields("yearfrom").Value
                    Module1.cdt1.AddDays(-1)
                Else
                    Module1.cdt1 = cddt1
                    Module1.cdt2 = cddt2
                End If
                RSTCMP1.Close()

                ' In this branch the date dialog is always called. A return of 5 ends the report
                ' before any selection is made.
                If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then
                    Conn.Close()
                    Exit Function
                End If
            Else
                ' With the universal report dates, the dialog is called only when a date is still
                ' unset.
                If (IsDate(Module1.cdt1) = False Or Module1.cdt1 = "12:00:00 AM") Or (IsDate(Module1.cdt2) = False Or Module1.cdt2 = "12:00:00 AM") Then
                    If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then
                        Conn.Close()
                        Exit Function
                    End If
                End If
            End If

            ' These month-first strings sit between # marks in the party query below and are also
            ' handed to the report, so they must keep this form.
            cdStr1 = Format((Module1.cdt1), "MM/dd/yyyy")
            cdStr2 = Format((Module1.cdt2), "MM/dd/yyyy")
            cddt1 = Module1.cdt1
            cddt2 = Module1.cdt2

            Dim LocChkVal%, LocChkVal1%
            Dim i As Integer
            Dim fnStr As String
            Dim Criteria$
            Dim OldcustomerSelect$
            Dim incParty$, excParty$, partyStr$

            Dim LocChkVal34%

            DispType = 0
            Dim FieldNote$
            Dim tmpStr$, linkStr$

            Fieldname$ = "|SL|DISTRIBUTION,|CURP|TRANSFEROUT"
            SLCode = "SELECT"
            SLMsgH$ = "3000"
            SLMsg$ = "1"

            ' Lists every party with a sale or transfer-out invoice in the period, and UNION
            ' removes duplicates. This query is passed as the source of the second list in the
            ' selection form.
            tmpStr = "SELECT distinct party.pname, party.pcode " & _
                                     "FROM sale INNER JOIN party ON sale.pcode = party.pcode where invdate between #" & cdStr1 & "# and #" & cdStr2 & "# union " & _
                                     "SELECT distinct party.pname, party.pcode " & _
                                     "FROM transferout INNER JOIN party ON transferout.pcode = party.pcode where invdate between #" & cdStr1 & "# and #" & cdStr2 & "# "


            TitleStr$ = "SALES PARTY,CODE"
            SLMsgH1$ = "3500"
            SLMsg1$ = "1"


            Dim title_str As String

            title_str = "Select Invoice Type / Company / Group / Party "


            ' The user's choices are read afterwards through SK_ModCusparty.SK_FrmCusparty, so the
            ' form must stay open until the party loop has finished.
            Call Sk_ModCusparty.Sk_LoadCusparty(Fieldname, 1, SLCode, SLMsgH$, SLMsg$, 1, Conn, 0, "", "Show Comission Value", tmpStr, 0, TitleStr, SLMsgH1$, SLMsg1$, 2, Conn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, title_str, "", "", False)


            Dim ChkVal As Integer, CmbOut As Integer, CmbVal As Integer, ChkVal1%, ChkVal2%

            ' Reject ends the report. Ticking Check1 sets DispType to 1, which sends the run to
            ' the commission variant.
            If SK_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then
                Conn.Close()
                Exit Function
            End If

            If SK_ModCusparty.SK_FrmCusparty.Check1.Checked = True Then
                DispType = 1
            End If

            ' A grid holding only its header row leaves nothing to choose, so the report stops.
            If SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                Conn.Close()
                Exit Function
            End If
            If SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                Conn.Close()
                Exit Function
            End If

            Dim incCompany%
            Dim lastrowincpy As Integer  '' Last Row of Included Company
            Dim rowi%

            ' Column 1 of rows 1 and 2 holds the two invoice-type ticks. incCompany becomes 1 when
            ' only row 1 is ticked, 2 when only row 2 is ticked, and 3 when both or neither are,
            ' so an empty choice means both.
            If SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                If SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    incCompany = 3
                Else
                    incCompany = 1
                End If
            Else
                If SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    incCompany = 2
                Else
                    incCompany = 3
                End If
            End If


            Dim incChg, excChg As String
            ' Each ticked row adds its column 3 value to incParty as a plain comma list and its
            ' column 2 value to incChg as a quoted list. For example, ticked rows A1/X and B2/Y
            ' give incParty "X,Y" and incChg "'A1','B2'".
            For rowi = 1 To SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Rows - 1

                If SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(rowi, 1) = 1 Then
                    If incParty = "" Then
                        incParty = SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(rowi, 3)
                    Else
                        incParty = incParty & "," & SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(rowi, 3)
                    End If

                    ' incChg is declared without a type, so it starts as Nothing. Nothing compares
                    ' equal to "", so the first ticked row starts the list.
                    If incChg = "" Then
                        incChg = "'" & SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(rowi, 2) & "'"
                    Else
                        incChg = incChg & ",'" & SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(rowi, 2) & "'"
                    End If
                End If

            Next rowi

            If incParty = "" Then
                MsgBox("No Party Selected, Exiting")
                Conn.Close()
                Exit Function
            End If


            ' The form is closed only after all grid reads are done.
            SK_ModCusparty.SK_FrmCusparty.Close()


            ' Stores this run's inputs in the next stack slot. DispRecord needs at least DispStack
            ' + 1 rows and 10 columns; otherwise these writes fail and are silently skipped under
            ' Resume Next.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Company Wise Group Wise Product Report|" & "PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = cdStr1
            DispRecord(DispStack, 4) = cdStr2
            DispRecord(DispStack, 5) = CStr(Module1.cdt1)
            DispRecord(DispStack, 6) = CStr(Module1.cdt2)
            DispRecord(DispStack, 7) = CStr(incCompany)
            DispRecord(DispStack, 8) = incParty
            DispRecord(DispStack, 9) = CStr(DispType)


            ' Both variants take the same arguments, and only DispType picks between them.
            If (DispType = 1) Then
                MRV_CompGroupBillProdCommission(myform, constring, cdStr1, cdStr2, Module1.cdt1, Module1.cdt2, incCompany, incParty, _
                incChg, DispType, False, Nothing, Nothing, Nothing, LoginOperator, RptMenuPath, RptLegend, letterformat)
            Else
                MRV_CompGroupBillProd(myform, constring, cdStr1, cdStr2, Module1.cdt1, Module1.cdt2, incCompany, incParty, _
                incChg, DispType, False, Nothing, Nothing, Nothing, LoginOperator, RptMenuPath, RptLegend, letterformat)
            End If

            ' retval11 is cleared first, so it returns only this run's stack depth and record
            ' array.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            ' The report calls were given the connection string rather than Conn, so closing Conn
            ' here does not affect them.
            Conn.Close()
            Return retval11
        End With

    End Function

End Class
