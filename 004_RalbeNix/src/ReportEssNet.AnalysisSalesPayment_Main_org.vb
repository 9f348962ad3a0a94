Imports System.Drawing.Printing
Imports System.Math
Imports ADODB

Partial Public Class ReportEssNet
    ''' <summary>
    ''' Shows the selection dialog and reads the chosen parties, groups, invoice types and options.
    ''' It records the choices as a new report history entry, runs one of four report routines, and
    ''' returns a ListDictionary with key "1" for the stack index and "2" for the record array.
    ''' </summary>
    Public Function AnalysisSalesPayment_Main_org(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        ' Any statement that raises an error is skipped and execution continues with the next one,
        ' so a failed query or grid read does not stop the report.
        On Error Resume Next
        Dim s As String = "", frmdt As Date
        Dim qry As String
        Dim constr As New ADODB.Connection
        Dim sql, sql1, sql2, order As String, x As Integer
        Dim sdt1 As String
        Dim sdt2 As String
        Dim x1, x2 As Integer
        Dim cmd, pgroup As String
        Dim t1, t2, t3, t4, t As String
        Dim p1, p2, p3 As String
        Dim chk1, chk2, chk3, chk9 As Double
        Dim tempT, temp2 As Integer, chk4, chk5, chk6, chk8 As Integer
        ADOStrcnn = constring
        constr.Open(constring)
        ' The output grid is emptied first, so an aborted report leaves it blank.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        cdt1 = cddt1
        cdt2 = cddt2

        '''''''''''call date universal
        If UseReportDateUniv = False Then
            Dim rsbalance As New ADODB.Recordset
            qry = "SELECT yearfrom, yearto,prefix From company"
            rsbalance.Open(qry, constr, ADODB.CursorTypeEnum.adOpenStatic)
            ' If either date is unset or holds only midnight, the company's yearfrom/yearto range
            ' is used instead.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rsbalance.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rsbalance.Fields("yearto").Value
                cdt1.AddDays(1)
                frmdt = rsbalance.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rsbalance.Close()
            ' A return value of 5 from the date dialog ends the function before any history entry
            ' is pushed.
            If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then
                constr.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then
                    constr.Close()
                    Exit Function
                End If
            End If
        End If

        ' Both dates are written month first because the party query places them between #
        ' delimiters.
        sdt1 = Format(cdt1, "MM/dd/yyyy")
        sdt2 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        ''''''''''''''''call frmcusparty 
        cmd = "|" & "SL" & "|" & "Sale, TransferOut"
        p3 = "3000"
        p2 = "1"
        p1 = "Select Type"
        ' Lists parties with accounttype 1 that have a sale or a transfer-out in the range. UNION
        ' returns a party found in both tables only once.
        pgroup = "SELECT party.pname AS pname , party.pcode as pcode FROM party inner join sale on sale.pcode=party.pcode WHERE accounttype=1 and sale.invdate between # " & sdt1 & "# and # " & sdt2 & "#   union SELECT party.pname AS pname , party.pcode as pcode FROM party inner join transferout on transferout.pcode=party.pcode WHERE accounttype=1 and transferout.invdate between # " & sdt1 & "# and # " & sdt2 & "# ORDER BY pname"
        order = "Party Name , pcode"
        t4 = "3500,1000"
        t2 = "1,1"
        t3 = "|" & "SL" & "|" & "Incl. Free In Net Wt., Inc. Credit Return , Inc. Sales Return(F5), Inc. Tout Return(F5),Group Wise,With Tax"
        t1 = "Select type"
        sql = "Invoice Type Party/Group/Cases Wise Report"
        sql1 = "3000"
        sql2 = "1"

        ' The grids of SK_FrmCusparty hold the result of this dialog and are read below while the
        ' form is still open.
        Call Sk_LoadCusparty(cmd, 1, p1, p3, p2, 1, constr, 0, "", "SHOW CASES", pgroup, 0, order, t4, t2, 1, constr, t3, 1, t1, sql1, sql2, 1, constr, "Select groupname,gno from [group] order by groupname", 0, "Group,Code", "1200,800", "1,1", 1, constr, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)
        constr.Close()
        ''''''''''''''''call frmcusparty 
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            Exit Function
        End If
        ' One row means only the header row is left, so there is no invoice type to report on.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Cancel")
            Exit Function
        End If

        SK_FrmCusparty.MSHFlexGrid4.Visible = False


        'cusparty''''''''''''''
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then Exit Function
        x1 = SK_FrmCusparty.MSHFlexGrid2.Rows - 1

        ' A 1 in column 1 marks a ticked row, and column 3 holds the party code. For example, two
        ' ticked parties give s = "P01,P02".
        For x = 1 To x1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(x, 1) = 1 Then
                If s = "" Then
                    s = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(x, 3)
                Else
                    s = s & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(x, 3)
                End If
                tempT = tempT + 1
                temp2 = temp2 + 1
            End If
        Next
        ' When no party is ticked, every listed party is included.
        If temp2 = 0 Then
            x1 = SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            For x = 1 To x1
                If s = "" Then
                    s = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(x, 3)
                Else
                    s = s & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(x, 3)
                End If
                tempT = tempT + 1
            Next
        End If
        If s = "" Then Exit Function
        temp2 = 0
        x2 = SK_FrmCusparty.MSHFlexGrid4.Rows - 1
        ' Group names are quoted for use as an SQL string list, for example 'A','B'. When none is
        ' ticked, all groups are taken.
        For x = 1 To x2
            If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(x, 1) = 1 Then
                If t = "" Then
                    t = "'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(x, 2) & "'"
                Else
                    t = t & ",'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(x, 2) & "'"
                End If
                temp2 = 1
            End If
        Next
        If temp2 = 0 Then
            x2 = SK_FrmCusparty.MSHFlexGrid4.Rows - 1
            For x = 1 To x2
                If t = "" Then
                    t = "'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(x, 2) & "'"
                Else
                    t = t & ",'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(x, 2) & "'"
                End If
            Next
        End If

        chk1 = 0
        chk2 = 0
        chk3 = 0
        chk9 = 0
        ' This flag is inverted: a ticked first option gives chk1 = 0.
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
            chk1 = 0
        Else
            chk1 = 1
        End If

        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
            chk8 = 1
        Else
            chk8 = 0
        End If

        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 1 Then
            chk2 = 1
        Else
            chk2 = 0
        End If

        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(4, 1) = 1 Then
            chk3 = 1
        Else
            chk3 = 0
        End If

        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(5, 1) = 1 Then
            chk6 = 1
        Else
            chk6 = 0
        End If
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(6, 1) = 1 Then
            chk9 = 1
        Else
            chk9 = 0
        End If

        ' When both invoice types or neither are ticked, chk4 = 1. Only the first ticked gives 2,
        ' and only the second gives 3.
        If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0) Then
            chk4 = 1
        Else
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                chk4 = 2
            Else
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    chk4 = 3
                End If
            End If

        End If
        If chk6 = 1 Then
            SK_FrmCusparty.MSHFlexGrid4.Visible = True
        End If

        If SK_FrmCusparty.Check1.Checked = True Then chk5 = 1 Else chk5 = 0
        SK_FrmCusparty.Close()

        ' chk9 selects the tax variants, and chk6 selects the variants that also take the group
        ' list t.
        If chk9 = 1 Then

            If chk6 = 1 Then


                ' In group-wise records, t sits in slot 3 and every later field moves up one slot,
                ' up to slot 14. Other records end at slot 13. chk8 and chk9 are passed to the
                ' report call but are not stored in the record.
                DispStack += 1
                DispRecord(DispStack, 0) = "Sales Report Party Product Wise Report|PMS|" & 6
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = t
                DispRecord(DispStack, 4) = sdt1
                DispRecord(DispStack, 5) = sdt2
                DispRecord(DispStack, 6) = CStr(cdt1)
                DispRecord(DispStack, 7) = CStr(cdt2)
                DispRecord(DispStack, 8) = s
                DispRecord(DispStack, 9) = CStr(chk1)
                DispRecord(DispStack, 10) = CStr(chk2)
                DispRecord(DispStack, 11) = CStr(chk3)
                DispRecord(DispStack, 12) = CStr(chk4)
                DispRecord(DispStack, 13) = CStr(chk5)
                DispRecord(DispStack, 14) = CStr(frmdt)
                MR_AnalysisSalesPaymenttax_Original(myform, constring, t, sdt1, sdt2, cdt1, cdt2, s, chk1, chk2, chk3, chk8, chk4, cdt1, LoginOperator, RptMenuPath, RptLegend, letterformat)
            Else

                DispStack += 1
                DispRecord(DispStack, 0) = "Product Wise Party Wise Sale Report|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = sdt1
                DispRecord(DispStack, 4) = sdt2
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = s
                DispRecord(DispStack, 8) = CStr(chk1)
                DispRecord(DispStack, 9) = CStr(chk2)
                DispRecord(DispStack, 10) = CStr(chk3)
                DispRecord(DispStack, 11) = CStr(chk4)
                DispRecord(DispStack, 12) = CStr(chk5)
                DispRecord(DispStack, 13) = CStr(frmdt)
                AnalysisSalesPaymenttax_Original(myform, constring, sdt1, sdt2, cdt1, cdt2, s, chk1, chk2, chk3, chk8, chk4, cdt1, LoginOperator, RptMenuPath, RptLegend, letterformat)
            End If
        Else
            If chk6 = 1 Then

                DispStack += 1
                DispRecord(DispStack, 0) = "Product Wise Party Wise Sale Report|PMS|" & 6
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = t
                DispRecord(DispStack, 4) = sdt1
                DispRecord(DispStack, 5) = sdt2
                DispRecord(DispStack, 6) = CStr(cdt1)
                DispRecord(DispStack, 7) = CStr(cdt2)
                DispRecord(DispStack, 8) = s
                DispRecord(DispStack, 9) = CStr(chk1)
                DispRecord(DispStack, 10) = CStr(chk2)
                DispRecord(DispStack, 11) = CStr(chk3)
                DispRecord(DispStack, 12) = CStr(chk4)
                DispRecord(DispStack, 13) = CStr(chk5)
                DispRecord(DispStack, 14) = CStr(frmdt)
                MR_AnalysisSalesPayment_Original(myform, constring, t, sdt1, sdt2, cdt1, cdt2, s, chk1, chk2, chk3, chk8, chk4, cdt1, LoginOperator, RptMenuPath, RptLegend, letterformat)
            Else

                DispStack += 1
                DispRecord(DispStack, 0) = "Product Wise Party Wise Sale Report|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = sdt1
                DispRecord(DispStack, 4) = sdt2
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = s
                DispRecord(DispStack, 8) = CStr(chk1)
                DispRecord(DispStack, 9) = CStr(chk2)
                DispRecord(DispStack, 10) = CStr(chk3)
                DispRecord(DispStack, 11) = CStr(chk4)
                DispRecord(DispStack, 12) = CStr(chk5)
                DispRecord(DispStack, 13) = CStr(frmdt)
                AnalysisSalesPayment_Original(myform, constring, sdt1, sdt2, cdt1, cdt2, s, chk1, chk2, chk3, chk8, chk4, cdt1, LoginOperator, RptMenuPath, RptLegend, letterformat)
            End If
        End If

        ' retval11 is reused and must already exist when this runs. It is cleared because
        ' ListDictionary.Add throws on a key that is already present.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        Return retval11
    End Function
End Class
