Imports RalbeNix.ReportEssNet
Imports ADODB
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class ReportEssNet

#Region " Analysis Sales Payment "


    ''' <summary>
    ''' Collects the sales-analysis choices, pushes one entry onto DispRecord and opens the matching
    ''' report. DispStack is passed ByVal, so the new depth only reaches the caller through retval11
    ''' key "1". Key "2" holds the array, whose cells are written in place.
    ''' </summary>
    Public Function AnalysisSalesPayment_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any runtime error moves on to the next statement. retval11 must already exist before the
        ' call, because it is cleared and reused each time.
        On Error Resume Next
        Dim s As New clsPmsErrorLog
        Dim CNT4xyz As Date
        Dim Query, ps, invdate1, invdate2, pd, pz, ps1, ps2, ps3, f, z, ga, cr As String
        Dim up As Boolean = False
        Dim rs, rs2 As ADODB.Recordset
        Dim ActiveRecordcount4, farr, l1, l2, k1, k As Integer
        Dim opendp As ADODB.Connection
        opendp = New ADODB.Connection
        ADOStrcnn = constring
        opendp.Open(constring, "", "")

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        cdt1 = cddt1
        cdt2 = cddt2
        rs2 = New ADODB.Recordset
        rs2.Open("SELECT yearfrom From company", opendp, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        CNT4xyz = rs2.Fields("yearfrom").Value
        rs2.Close()
        If Not UseReportDateUniv Then
            rs2 = New ADODB.Recordset
            Query = "SELECT yearfrom, yearto,prefix From company"
            rs2.Open(Query, opendp, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            ' Comparing a Date to "12:00:00 AM" catches an unset Date, which holds only midnight
            ' of the minimum date. In that case the company's yearfrom/yearto range is used.
            If Not (IsDate(cdt1)) Or cdt1 = "12:00:00 AM" Or Not (IsDate(cdt2)) Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs2.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs2.Fields("yearto").Value
                cdt1.AddDays(1)
                ' CNT4xyz keeps the year start and is passed on to every report variant and stored
                ' in the history entry.
                CNT4xyz = rs2.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs2.Close()
            ' A return value of 5 from the date dialog ends the function with no report and no
            ' history entry.
            k = Sk_CallDateDialog(constring, 0)
            If k = 5 Then opendp.Close() : Exit Function
        Else
            If Not (IsDate(cdt1)) Or cdt1 = "12:00:00 AM" Or Not (IsDate(cdt2)) Or cdt2 = "12:00:00 AM" Then
                k = Sk_CallDateDialog(constring, 0)
                If k = 5 Then opendp.Close() : Exit Function
            End If
        End If

        ' The dates are placed between # marks in the party query, so they are formatted month
        ' first whatever the locale.
        invdate1 = Format(cdt1, "MM/dd/yyyy")
        invdate2 = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2

        rs = New ADODB.Recordset
        Dim sh2 As Object
        sh2 = ""

        Dim checktableexistence As Object
        ' The compound unit option is offered only when the UnitName table exists and has at least
        ' one row. In that case up becomes True.
        checktableexistence = MR_CheckTable("UnitName", constring, True)
        Select Case checktableexistence
            Case False 'Table is not existing!
                sh2 = ""
            Case True 'Table is existing. Need to Check further ...

                Query = "Select * from unitname"
                rs.Open(Query, opendp, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                If rs.State = 1 Then
                    If rs.RecordCount > 0 Then
                        up = True
                        sh2 = "SHOW COMPOUND UNIT"
                    End If
                End If

                If rs.State = 1 Then
                    rs.Close()
                End If
        End Select

        ps1 = "|SL|Sale, TransferOut"
        ps2 = "3000"
        ps3 = "1"

        pd = "Select Type"

        ' UNION merges parties that have sales or transfers out in the range, so a party found in
        ' both appears once, ordered by name.
        Query = "SELECT party.pname AS pname , party.pcode as pcode FROM party inner join sale on sale.pcode=party.pcode WHERE accounttype=1 and sale.invdate between # " & invdate1 & "# and # " & invdate2 & "# " & "  union SELECT party.pname AS pname , party.pcode as pcode FROM party inner join transferout on transferout.pcode=party.pcode WHERE accounttype=1 and transferout.invdate between # " & invdate1 & "# and # " & invdate2 & "# ORDER BY pname"
        pz = "Party Name , pcode"
        ps = "3500,1000"
        ga = "1,1"


        Dim s2 As String
        s2 = "Select groupname,gno from [group] order by groupname"

        f = "|SL|Incl. Free In Net Wt., Inc. Credit Return , Inc. Sales Return(F5), Inc. Tout Return(F5),Group Wise,With Tax,Show Cases"
        z = "Select type"
        ps2 = "3000"
        ps3 = "1"
        cr = "Invoice Type Party/Group/Cases Wise Report"
        Sk_LoadCusparty(ps1, 1, pd, ps2, ps3, 1, opendp, 0, "", sh2, Query, 0, pz, ps, ga, 1, opendp, f, 1, z, ps2, ps3, 1, opendp, s2, 0, "Group,Code", "1200,800", "1,1", 1, opendp, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked Then opendp.Close() : Exit Function
        ' A type grid with only its header row means the user aborted.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            MsgBox("User has aborted report preparation!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Report Cancel")
            opendp.Close()
            Exit Function
        End If
        SK_FrmCusparty.MSHFlexGrid4.Visible = False


        If (SK_FrmCusparty.MSHFlexGrid2.Rows = 1) Then
            opendp.Close()
            Exit Function
        End If

        Dim comma As String
        Dim yu As Integer = 0, yu1 As Integer = 0
        comma = "0"

        ' Party codes come from column 3. The list starts with "0", so checking codes 12 and 15
        ' gives "0,12,15". When nothing is checked, every listed code follows the 0.
        For k = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(k, 1) = 1 Then
                If comma = "" Then
                    comma = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(k, 3)
                Else
                    comma = comma & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(k, 3)
                End If
                yu = yu + 1 : yu1 = yu1 + 1
            End If
        Next
        If yu1 = 0 Then
            For k = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If comma = "" Then
                    comma = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(k, 3)
                Else
                    comma = comma & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(k, 3)
                End If
                yu = yu + 1
            Next
        End If


        If comma = "" Then
            opendp.Close()
            Exit Function
        End If

        yu1 = 0
        Dim comma2 As String
        comma2 = "''"
        ' Group names come from column 2, each quoted. The list starts with two quote marks, so
        ' checking A and B gives "'','A','B'". When nothing is checked, every group is included.
        For k = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(k, 1) = 1 Then
                If comma2 = "" Then
                    comma2 = "'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(k, 2) & "'"
                Else
                    comma2 = comma2 & ",'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(k, 2) & "'"
                End If
                yu1 = 1
            End If
        Next
        If yu1 = 0 Then
            For k = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                If comma2 = "" Then
                    comma2 = "'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(k, 2) & "'"
                Else
                    comma2 = comma2 & ",'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(k, 2) & "'"
                End If
            Next
        End If

        Dim WithRate As Double = 0
        Dim WithTax As Double = 0
        Dim ShowCases As Double = 0

        k1 = 0

        ' This flag is inverted: a checked first option gives WithRate 0.
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
            WithRate = 0
        Else
            WithRate = 1
        End If

        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
            l1 = 1
        Else
            l1 = 0
        End If

        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 1 Then
            WithTax = 1
        Else
            WithTax = 0
        End If
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(4, 1) = 1 Then
            ShowCases = 1
        Else
            ShowCases = 0
        End If

        ' l2 (row 5) and k1 (row 6) choose which report variant is opened below.
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(5, 1) = 1 Then
            l2 = 1
        Else
            l2 = 0
        End If

        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(6, 1) = 1 Then
            k1 = 1
        Else
            k1 = 0
        End If
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(7, 1) = 1 Then
            farr = 1
        Else
            farr = 0
        End If

        ' If both or neither of the first two rows are checked, the value is 1. Only row 1 checked
        ' gives 2, and only row 2 checked gives 3.
        If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0) Then
            ActiveRecordcount4 = 1
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            ActiveRecordcount4 = 2
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            ActiveRecordcount4 = 3
        End If


        If l2 = 1 Then SK_FrmCusparty.MSHFlexGrid4.Visible = True


        ' The compound unit report needs both existing units and Check1 ticked.
        If up Then
            If SK_FrmCusparty.Check1.Checked = True Then
                up = True
            Else
                up = False
            End If

        Else
            up = False
        End If

        ' Every selection is read from the form before it is closed.
        SK_FrmCusparty.Close()
        ' Compound unit takes priority over the tax choice (k1), and then l2 decides whether the
        ' group list is used. The history entry is written before the report is opened. Slot 0
        ' holds the title, "PMS" and the subreport id, joined with "|".
        If up Then
            DispStack = DispStack + 1
            ' Group-aware entries keep comma2 in slot 3, so the remaining values shift up by one
            ' and end at slot 14.
            DispRecord(DispStack, 0) = "Sales Report Party Product Wise Report|PMS|" & SubReports.SUB_ANALYSISPRODUCTSALE
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = comma2
            DispRecord(DispStack, 4) = invdate1
            DispRecord(DispStack, 5) = invdate2
            DispRecord(DispStack, 6) = CStr(cdt1)
            DispRecord(DispStack, 7) = CStr(cdt2)
            DispRecord(DispStack, 8) = comma
            DispRecord(DispStack, 9) = CStr(WithRate)
            DispRecord(DispStack, 10) = CStr(WithTax)
            DispRecord(DispStack, 11) = CStr(ShowCases)
            DispRecord(DispStack, 12) = CStr(ActiveRecordcount4)
            DispRecord(DispStack, 13) = CStr(farr)
            DispRecord(DispStack, 14) = CStr(CNT4xyz)
            MR_PartyProdUnitVariety(myform, constring, invdate1, invdate2, cdt1, cdt2, comma, WithRate, WithTax, ShowCases, l1, ActiveRecordcount4, farr, k1, CNT4xyz, l2, up, LoginOperator, RptMenuPath, RptLegend, letterformat)
        ElseIf k1 = 1 Then
            If l2 = 1 Then
                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "Sales Report Party Product Wise Report|PMS|" & SubReports.SUB_ANALYSISPRODUCTSALE
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = comma2
                DispRecord(DispStack, 4) = invdate1
                DispRecord(DispStack, 5) = invdate2
                DispRecord(DispStack, 6) = CStr(cdt1)
                DispRecord(DispStack, 7) = CStr(cdt2)
                DispRecord(DispStack, 8) = comma
                DispRecord(DispStack, 9) = CStr(WithRate)
                DispRecord(DispStack, 10) = CStr(WithTax)
                DispRecord(DispStack, 11) = CStr(ShowCases)
                DispRecord(DispStack, 12) = CStr(ActiveRecordcount4)
                DispRecord(DispStack, 13) = CStr(farr)
                DispRecord(DispStack, 14) = CStr(CNT4xyz)
                MR_AnalysisSalesPaymenttax_Original(myform, constring, comma2, invdate1, invdate2, cdt1, cdt2, comma, WithRate, WithTax, ShowCases, ActiveRecordcount4, farr, cdt1, LoginOperator, RptMenuPath, RptLegend, letterformat)
            Else
                DispStack = DispStack + 1
                ' Entries without groups have no comma2, so they end at slot 13.
                DispRecord(DispStack, 0) = "Product Wise Party Wise Sale Report|PMS|" & SubReports.SUB_ANALYSISSALEPAYMENT
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = invdate1
                DispRecord(DispStack, 4) = invdate2
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = comma
                DispRecord(DispStack, 8) = CStr(WithRate)
                DispRecord(DispStack, 9) = CStr(WithTax)
                DispRecord(DispStack, 10) = CStr(ShowCases)
                DispRecord(DispStack, 11) = CStr(ActiveRecordcount4)
                DispRecord(DispStack, 12) = CStr(farr)
                DispRecord(DispStack, 13) = CStr(CNT4xyz)
                AnalysisSalesPaymenttax_Original(myform, constring, invdate1, invdate2, cdt1, cdt2, comma, WithRate, WithTax, ShowCases, ActiveRecordcount4, farr, cdt1, LoginOperator, RptMenuPath, RptLegend, letterformat)
            End If
        Else
            If l2 = 1 Then
                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "Product Wise Party Wise Sale Report|PMS|" & SubReports.SUB_ANALYSISPRODUCTSALE
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = comma2
                DispRecord(DispStack, 4) = invdate1
                DispRecord(DispStack, 5) = invdate2
                DispRecord(DispStack, 6) = CStr(cdt1)
                DispRecord(DispStack, 7) = CStr(cdt2)
                DispRecord(DispStack, 8) = comma
                DispRecord(DispStack, 9) = CStr(WithRate)
                DispRecord(DispStack, 10) = CStr(WithTax)
                DispRecord(DispStack, 11) = CStr(ShowCases)
                DispRecord(DispStack, 12) = CStr(ActiveRecordcount4)
                DispRecord(DispStack, 13) = CStr(farr)
                DispRecord(DispStack, 14) = CStr(CNT4xyz)
                MR_AnalysisSalesPayment_Original(myform, constring, comma2, invdate1, invdate2, cdt1, cdt2, comma, WithRate, WithTax, ShowCases, ActiveRecordcount4, farr, cdt1, LoginOperator, RptMenuPath, RptLegend, letterformat)
            Else
                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "Product Wise Party Wise Sale Report|PMS|" & SubReports.SUB_ANALYSISSALEPAYMENT
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = invdate1
                DispRecord(DispStack, 4) = invdate2
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = comma
                DispRecord(DispStack, 8) = CStr(WithRate)
                DispRecord(DispStack, 9) = CStr(WithTax)
                DispRecord(DispStack, 10) = CStr(ShowCases)
                DispRecord(DispStack, 11) = CStr(ActiveRecordcount4)
                DispRecord(DispStack, 12) = CStr(farr)
                DispRecord(DispStack, 13) = CStr(CNT4xyz)
                AnalysisSalesPayment_Original(myform, constring, invdate1, invdate2, cdt1, cdt2, comma, WithRate, WithTax, ShowCases, ActiveRecordcount4, farr, cdt1, LoginOperator, RptMenuPath, RptLegend, letterformat)
            End If
        End If
        opendp.Close()
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        Return retval11

    End Function


#End Region

End Class
