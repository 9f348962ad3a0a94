Imports ClsRateDiffAllow.clsRateDiffAllow
Imports RalbeNix.ReportEssNet_RG_Common
Imports Sk_SaleTransaction.SaleTransaction
Imports Sk_SaleMainMaster.SaleMasterClass
Imports ClsSortRepDate.clssortrepdate

Partial Public Class ReportEssNet

    ''' <summary>
    ''' Delegates to the main routine with pmsUseFastMode set to True, which is passed on unchanged
    ''' to whichever report runs.
    ''' </summary>
    Function PartyPendingOrderSummary_Main_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        Return PartyPendingOrderSummary_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat, True)
    End Function

    Function PartyPendingOrderSummary_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False)
        ' Errors do not stop this function; each failing statement is skipped and the next one
        ' runs.
        On Error Resume Next
        Dim errlog As New clsPmsErrorLog
        Dim xcn As New ADODB.Connection
        xcn.Open(constring)
        myform.MSHFlexGrid1.Cols = 0
        myform.MSHFlexGrid1.Rows = 0
        myform.lebel3.text = ""
        myform.text = ""
        cdt1 = cddt1
        cdt2 = cddt2
        Dim a As String
        Dim a3 As String
        Dim sup2 As String
        Dim headers As String
        Dim LBLCAPTION As String
        Dim a10 As Date
        Dim rsrep As ADODB.Recordset
        ' When UseReportDateUniv is False, a missing range falls back to the company's financial
        ' year and the date dialog always appears. Otherwise the dialog appears only when a date
        ' is missing.
        If UseReportDateUniv = False Then
            rsrep = New ADODB.Recordset
            sup2 = "SELECT yearfrom, yearto,prefix From company"
            rsrep.Open(sup2, xcn, 3, -1)
            ' An unset Date equals midnight of the minimum date, so comparing it with "12:00:00
            ' AM" catches a date that was never supplied.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = rsrep.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rsrep.Fields("yearto").Value
                cdt1.AddDays(1)
                a10 = rsrep.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rsrep.Close()
            Dim DateRet As Integer = Sk_CallDateDialog(constring, 0)
            ' A dialog result of 5 ends the function without a report, and Nothing is returned.
            If DateRet = 5 Then xcn.Close() : Exit Function
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                Dim DateRet As Integer = Sk_CallDateDialog(constring, 0)
                If DateRet = 5 Then xcn.Close() : Exit Function
            End If
        End If
        ' Month-first text is needed for the # date literals in the query. For example, 5 Feb 2024
        ' becomes "02/05/2024".
        a = Format(cdt1, "MM'/'dd'/'yyyy")
        a3 = Format(cdt2, "MM'/'dd'/'yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        ' Each party with an order dated in the range appears once, sorted by name. The
        ' accounttype filter drops order rows that have no matching party.
        sup2 = "select DISTINCT(party.pname) as pname ,party.pcode as pcode from (party right join orderin on orderin.pcode=party.pcode)where party.accounttype=1 and OrderIn.date between  # " & a & "# and # " & a3 & "#  order by party.pname "
        headers = "Party Name, Product No"
        Dim headers1 As String = "1,1"
        Dim colwidth As String = "4000,2000"
        LBLCAPTION = "Select Party / With Order Detail"
        Sk_LoadCusparty(sup2, 0, headers, colwidth, headers1, 1, xcn, 1, "", "SHOW WITH ORDER DETAIL", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, LBLCAPTION, "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then xcn.Close() : Exit Function
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            Dim xmsg As String = "User has aborted report preparation!"
            MsgBox(xmsg, vbInformation, "Report Cancel")
            Exit Function
        End If
        Dim allselect As Integer = 0
        Dim CC As Integer
        Dim i As Object
        Dim bbnamestack As String
        Dim carr As Integer = 0
        allselect = 0
        '---------when all party is selected
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            xcn.Close()
            Exit Function
        End If
        ' Ticked rows hold 1 in column 1, and their codes come from column 3. Ticking codes A1 and
        ' B2 gives "A1,B2".
        For CC = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If Val(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(CC, 1)) = 1 Then
                If bbnamestack = "" Then
                    bbnamestack = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(CC, 3)
                Else
                    bbnamestack = bbnamestack & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(CC, 3)
                End If
                carr = carr + 1
                allselect = allselect + 1
            End If
        Next
        ' With nothing ticked, every listed party is included.
        If allselect = 0 Then
            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If bbnamestack = "" Then
                    bbnamestack = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                Else
                    bbnamestack = bbnamestack & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                End If
                carr = carr + 1
            Next
        End If
        Dim flagdetailsummary As Integer = 0
        If SK_FrmCusparty.Check1.Checked = True Then
            flagdetailsummary = 1
        End If
        ' The selection and the detail option must be read before the form is closed.
        SK_FrmCusparty.Close()
        If bbnamestack = "" Then
            MsgBox("No Record !!!")
            xcn.Close()
            Exit Function
        End If

        ' Both branches push the same history record: slot 0 holds the title, and slots 1 to 7
        ' hold the inputs needed to rerun the report.
        If flagdetailsummary = 1 Then
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "SALE REPORT ALL, ORDER IN REPORT, Pending Order Party Summary" & "|" & "PMS" & "|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = a
            DispRecord(DispStack, 4) = a3
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = bbnamestack
            RG_PartyPendingOrderDetail(myform, constring, a, a3, cdt1, cdt2, bbnamestack, LoginOperator, RptMenuPath, RptLegend, letterformat, pmsUseFastMode)
        Else
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "SALE REPORT ALL, ORDER IN REPORT, Pending Order Party Summary" & "|" & "PMS" & "|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = a
            DispRecord(DispStack, 4) = a3
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = bbnamestack
            PartyPendingOrderSummary(myform, constring, a, a3, cdt1, cdt2, bbnamestack, LoginOperator, RptMenuPath, RptLegend, letterformat, pmsUseFastMode)
        End If

        ' The caller reads the new stack position under key "1" and the records under key "2".
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        xcn.Close()
        Return retval11
    End Function

End Class
