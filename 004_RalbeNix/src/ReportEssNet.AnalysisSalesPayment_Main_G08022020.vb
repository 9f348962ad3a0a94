Option Strict Off
Option Explicit On

Imports ADODB

Partial Public Class ReportEssNet

#Region "Sales Report Product Wise"
    ''' <summary>
    ''' Builds one sales report from the period, the parties, the options and the groups chosen in
    ''' SK_FrmCusparty. Returns retval11 holding the new stack depth under "1" and DispRecord under
    ''' "2", or Nothing when the user cancels. Errors do not stop the flow because of On Error
    ''' Resume Next.
    ''' </summary>
    Function AnalysisSalesPayment_Main_G08022020(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
10:     On Error Resume Next
        Dim SK_FrmReportType As New clsPmsErrorLog
        Dim coname, qrstr, prefix, movetypestr As String
        Dim assessyrf2 As Date
        Dim products, header, moveSql, typestring, prdSql As String
        Dim pdts, rows As Double
        Dim textm4, sgcode1, textm5, textm6, textm7, prdtextm4, prdtextm5, prdtextm6 As String
        Dim groupstring As String
        Dim nocheck, c, c1, c2, vntrans, qntrans, showcases As Integer
        Dim shfg As Integer
        Dim y As Double

        Dim Cnn2 As New ADODB.Connection
        ' ADOStrcnn is set before the open, so code that reads it gets this report's connection.
        ADOStrcnn = constring
        Cnn2.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        cdt1 = cddt1
        cdt2 = cddt2

20:     If UseReportDateUniv = False Then
            Dim RsComp3 As New ADODB.Recordset
            qrstr = "SELECT yearfrom, yearto,prefix From company"
            RsComp3.Open(qrstr, Cnn2, 3, -1)

            ' An unset Date shows as midnight, so "12:00:00 AM" catches an empty period as well as
            ' a non-date. Only then is the company year used.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
90:             cdt1 = RsComp3.Fields("yearfrom").Value
                cdt1.AddDays(-1)

                cdt2 = RsComp3.Fields("yearto").Value
                cdt1.AddDays(1)

                assessyrf2 = RsComp3.Fields("yearfrom").Value
                cdt1.AddDays(-1)

            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            RsComp3.Close()
            ' A result of 5 from the date dialog ends the method without a report.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                GoTo 1000
            End If

        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    GoTo 1000
                End If
            End If
        End If

        ' coname and prefix hold the start and end dates as text for the # literals in prdSql. For
        ' example, 1 April 2023 becomes "04/01/2023".
        coname = Format(cdt1, "MM\/dd\/yyyy")
        prefix = Format(cdt2, "MM\/dd\/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2

30:     header = "|SL|Sale, TransferOut"

        moveSql = "3000"
40:     products = "1"
        typestring = "Select Type"

50:     prdSql = "SELECT party.pname AS pname , party.pcode as pcode FROM party inner join sale on sale.pcode=party.pcode WHERE accounttype=1 and sale.invdate between # " & coname & "#" & " and # " & prefix & "#   union SELECT party.pname AS pname , party.pcode as pcode FROM party inner join transferout on transferout.pcode=party.pcode WHERE accounttype=1 and transferout.invdate between # " & coname & "#" & " and # " & prefix & "#" & " ORDER BY pname"

        prdtextm4 = "Party Name , pcode"
        prdtextm5 = "3500,1000"
        prdtextm6 = "1,1"
        movetypestr = "|SL|Incl. Free In Net Wt., Inc. Credit Return , Inc. Sales Return(F5), Inc. Tout Return(F5),Group Wise,With Tax,Show Cases"
        textm4 = "Select type"
        textm5 = "3000"
        textm6 = "1"
        textm7 = "Invoice Type Party/Group/Cases Wise Report"

60:     Call Sk_LoadCusparty(header, 1, typestring, moveSql, products, 1, Cnn2, 0, "", "SHOW UNIT VARIETY", prdSql, 0, prdtextm4, prdtextm5, prdtextm6, 1, Cnn2, movetypestr, 1, textm4, textm5, textm6, 1, Cnn2, "Select groupname,gno from [group] order by groupname", 0, "Group,Code", "1200,800", "1,1", 1, Cnn2, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)

70:     If SK_FrmCusparty.cbCheckReject.Checked = True Then
            GoTo 1000

80:     ElseIf SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Cancel")

            GoTo 1000
        Else
            SK_FrmCusparty.MSHFlexGrid4.Visible = False
            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                GoTo 1000
            End If
            ' The code list starts with "0", so every list sent on begins with 0 before the chosen
            ' codes.
            sgcode1 = "0"
            For c = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(c, 1) = 1 Then
                    If sgcode1 = "" Then
                        sgcode1 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(c, 3)
                    Else
                        sgcode1 = sgcode1 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(c, 3)
                    End If
                    nocheck = nocheck + 1
                    qntrans = qntrans + 1
                End If
            Next

            ' When no party is ticked, every party row is used.
            If qntrans = 0 Then
                For c = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If sgcode1 = "" Then
                        sgcode1 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(c, 3)
                    Else
                        sgcode1 = sgcode1 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(c, 3)
                    End If
                    nocheck = nocheck + 1
                Next
            End If

            If sgcode1 = "" Then
                GoTo 1000
            End If

            qntrans = 0
            ' The group list starts with an empty quoted name. Each name is wrapped in single
            ' quotes for use as an SQL string list.
            groupstring = "''"
            For c = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(c, 1) = 1 Then
                    If groupstring = "" Then
                        groupstring = "'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(c, 2) & "'"

                    Else
                        groupstring = groupstring & ",'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(c, 2) & "'"
                    End If
                    qntrans = 1
                End If
            Next
            ' When no group is ticked, every group name is used.
            If qntrans = 0 Then
                For c = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                    If groupstring = "" Then
                        groupstring = "'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(c, 2) & "'"

                    Else
                        groupstring = groupstring & ",'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(c, 2) & "'"
                    End If
                Next
            End If

            ' Option rows 1 to 7 are read in the order of the movetypestr list.
            pdts = 0 : rows = 0 : y = 0 : vntrans = 0
            ' pdts is the inverse of row 1: a ticked row gives 0 and an unticked row gives 1.
            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
                pdts = 0
            Else
                pdts = 1
            End If
            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
                c2 = 1
            Else
                c2 = 0
            End If
            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 1 Then
                rows = 1
            Else
                rows = 0
            End If
            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(4, 1) = 1 Then
                y = 1
            Else
                y = 0
            End If
            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(5, 1) = 1 Then
                c1 = 1
            Else
                c1 = 0
            End If
            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(6, 1) = 1 Then
                vntrans = 1
            Else
                vntrans = 0
            End If
            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(7, 1) = 1 Then
                showcases = 1
            Else
                showcases = 0
            End If

            ' If both flags are ticked or neither is, shfg is 1. If only row 1 is ticked it is 2,
            ' and if only row 2 is ticked it is 3.
            If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0) Then
                shfg = 1
            Else
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                    shfg = 2
                Else
                    If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                        shfg = 3
                    End If
                End If
            End If
            If c1 = 1 Then
                SK_FrmCusparty.MSHFlexGrid4.Visible = True
            End If
            Dim ans1 As Object
            Dim CheckProdnWise As Boolean
            ' The unit variety report is chosen only when Check1 is ticked, the UnitName table
            ' exists, and unitname has at least one row.
            If SK_FrmCusparty.Check1.Checked = True Then
                CheckProdnWise = True
                ans1 = MR_CheckTable("UnitName", constring, True)
                If ans1 = False Then
                    CheckProdnWise = False
                End If
                If CheckProdnWise Then
                    qrstr = "Select unitname.sno from unitname"
                    Dim RsGrp1 As Object = Nothing
                    RsGrp1 = New ADODB.Recordset
                    RsGrp1.Open(qrstr, Cnn2, ADODB.CursorTypeEnum.adOpenStatic)
                    If RsGrp1.State = 1 Then
                        If RsGrp1.EOF = False Then
                            If RsGrp1.RecordCount > 0 Then
                                CheckProdnWise = True
                            Else
                                CheckProdnWise = False
                            End If
                        Else
                            CheckProdnWise = False
                        End If
                    Else
                        CheckProdnWise = False
                    End If
                End If
            Else
                CheckProdnWise = False
            End If

            ' Every grid value is read before this Close. No form value may be read after it.
            SK_FrmCusparty.Close()

            ' Each branch pushes one entry and then runs its report. Records that carry
            ' groupstring have 6 after the title and fill slots 0 to 14. Records without it have 5
            ' and fill slots 0 to 13. Keep the number and the slot layout paired when a field is
            ' added.
            If CheckProdnWise = True Then
                ' DispStack is passed ByVal, so the caller sees the new depth only through
                ' retval11 "1". Writes to DispRecord land in the caller's array.
                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "Sales Report Party Product Wise Report|PMS|" & 6
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = groupstring

                DispRecord(DispStack, 4) = coname
                DispRecord(DispStack, 5) = prefix
                DispRecord(DispStack, 6) = CStr(cdt1)
                DispRecord(DispStack, 7) = CStr(cdt2)
                DispRecord(DispStack, 8) = sgcode1
                DispRecord(DispStack, 9) = CStr(pdts)
                DispRecord(DispStack, 10) = CStr(rows)
                DispRecord(DispStack, 11) = CStr(y)
                DispRecord(DispStack, 12) = CStr(shfg)
                DispRecord(DispStack, 13) = CStr(showcases)
                DispRecord(DispStack, 14) = CStr(assessyrf2)

                ' c2, vntrans and c1 go to the report but are not stored in the record.
                Call MR_PartyProdUnitVariety(myform, constring, coname, prefix, cdt1, cdt2, sgcode1, pdts, rows, y, c2, shfg, showcases, vntrans, assessyrf2, c1, CheckProdnWise, LoginOperator, RptMenuPath, RptLegend, letterformat)
            Else
                If vntrans = 1 Then
                    If c1 = 1 Then
                        DispStack = DispStack + 1
                        DispRecord(DispStack, 0) = "Sales Report Party Product Wise Report|PMS|" & 6
                        DispRecord(DispStack, 1) = myform
                        DispRecord(DispStack, 2) = constring
                        DispRecord(DispStack, 3) = groupstring

                        DispRecord(DispStack, 4) = coname
                        DispRecord(DispStack, 5) = prefix
                        DispRecord(DispStack, 6) = CStr(cdt1)
                        DispRecord(DispStack, 7) = CStr(cdt2)
                        DispRecord(DispStack, 8) = sgcode1
                        DispRecord(DispStack, 9) = CStr(pdts)
                        DispRecord(DispStack, 10) = CStr(rows)
                        DispRecord(DispStack, 11) = CStr(y)
                        DispRecord(DispStack, 12) = CStr(shfg)
                        DispRecord(DispStack, 13) = CStr(showcases)
                        DispRecord(DispStack, 14) = CStr(assessyrf2)
                        Call MR_AnalysisSalesPaymenttax_Original(myform, constring, groupstring, coname, prefix, cdt1, cdt2, sgcode1, pdts, rows, y, shfg, showcases, cdt1, LoginOperator, RptMenuPath, RptLegend, letterformat)
                    Else

                        DispStack = DispStack + 1
                        DispRecord(DispStack, 0) = "Product Wise Party Wise Sale Report|PMS|" & 5
                        DispRecord(DispStack, 1) = myform
                        DispRecord(DispStack, 2) = constring

                        DispRecord(DispStack, 3) = coname
                        DispRecord(DispStack, 4) = prefix
                        DispRecord(DispStack, 5) = CStr(cdt1)
                        DispRecord(DispStack, 6) = CStr(cdt2)
                        DispRecord(DispStack, 7) = sgcode1
                        DispRecord(DispStack, 8) = CStr(pdts)
                        DispRecord(DispStack, 9) = CStr(rows)
                        DispRecord(DispStack, 10) = CStr(y)
                        DispRecord(DispStack, 11) = CStr(shfg)
                        DispRecord(DispStack, 12) = CStr(showcases)
                        DispRecord(DispStack, 13) = CStr(assessyrf2)
                        Call AnalysisSalesPaymenttax_Original(myform, constring, coname, prefix, cdt1, cdt2, sgcode1, pdts, rows, y, shfg, showcases, cdt1, LoginOperator, RptMenuPath, RptLegend, letterformat)
                    End If
                Else

                    If c1 = 1 Then
                        DispStack = DispStack + 1
                        DispRecord(DispStack, 0) = "Product Wise Party Wise Sale Report|PMS|" & 6
                        DispRecord(DispStack, 1) = myform
                        DispRecord(DispStack, 2) = constring
                        DispRecord(DispStack, 3) = groupstring

                        DispRecord(DispStack, 4) = coname
                        DispRecord(DispStack, 5) = prefix
                        DispRecord(DispStack, 6) = CStr(cdt1)
                        DispRecord(DispStack, 7) = CStr(cdt2)
                        DispRecord(DispStack, 8) = sgcode1
                        DispRecord(DispStack, 9) = CStr(pdts)
                        DispRecord(DispStack, 10) = CStr(rows)
                        DispRecord(DispStack, 11) = CStr(y)
                        DispRecord(DispStack, 12) = CStr(shfg)
                        DispRecord(DispStack, 13) = CStr(showcases)
                        DispRecord(DispStack, 14) = CStr(assessyrf2)
                        Call MR_AnalysisSalesPayment_Original(myform, constring, groupstring, coname, prefix, cdt1, cdt2, sgcode1, pdts, rows, y, shfg, showcases, cdt1, LoginOperator, RptMenuPath, RptLegend, letterformat)
                    Else

                        DispStack = DispStack + 1
                        DispRecord(DispStack, 0) = "Product Wise Party Wise Sale Report|PMS|" & 5
                        DispRecord(DispStack, 1) = myform
                        DispRecord(DispStack, 2) = constring

                        DispRecord(DispStack, 3) = coname
                        DispRecord(DispStack, 4) = prefix
                        DispRecord(DispStack, 5) = CStr(cdt1)
                        DispRecord(DispStack, 6) = CStr(cdt2)
                        DispRecord(DispStack, 7) = sgcode1
                        DispRecord(DispStack, 8) = CStr(pdts)
                        DispRecord(DispStack, 9) = CStr(rows)
                        DispRecord(DispStack, 10) = CStr(y)
                        DispRecord(DispStack, 11) = CStr(shfg)
                        DispRecord(DispStack, 12) = CStr(showcases)
                        DispRecord(DispStack, 13) = CStr(assessyrf2)

                        Call AnalysisSalesPayment_Original(myform, constring, coname, prefix, cdt1, cdt2, sgcode1, pdts, rows, y, shfg, showcases, cdt1, LoginOperator, RptMenuPath, RptLegend, letterformat)
                    End If
                End If
            End If
            ' retval11 is a shared member. Each call clears it, so an earlier returned value
            ' changes with it.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            AnalysisSalesPayment_Main_G08022020 = retval11
        End If
1000:
        Cnn2.Close()

9999:
    End Function
#End Region

End Class
