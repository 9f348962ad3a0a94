Imports ADODB
Imports System.Collections.Specialized

Partial Public Class ReportEssNet
    ''' <summary>
    ''' Runs the company-wise purchase report and returns retval11 with the new stack depth under
    ''' "1" and the record array under "2". DispStack is passed by value, so the caller sees the
    ''' incremented depth only through retval11.
    ''' </summary>
    Function PurchaseReportCompany(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next

        Dim cnt As String
        Dim objerrorlog As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        Dim rs As Recordset
        cn.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        myform.Label3.Text = ""
        myform.Text = ""

        Dim prefix As String

        Dim Date1 As String
        Dim str As String
        Dim toInv As Integer
        Dim fromInv As Integer
        Dim formulae(6) As String
        Dim rpttype As Integer

        Dim temprs As Recordset
        Dim partystr As String
        Dim i As Integer
        Dim cnt1 As Integer
        Dim Frompcode As String
        Dim y As String
        Dim z As String
        Dim nrec As Integer
        Dim findstr As String
        Dim lstcr As String
        Dim selpartystr As String
        Dim today1 As String
        Dim today2 As String

        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then
            rs = New Recordset
            str = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(str, cn, CursorTypeEnum.adOpenStatic)

            ' An unassigned Date compares equal to "12:00:00 AM", so this test treats either
            ' missing date as unset and falls back to the company's year range.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs.Fields("yearto").Value
                cdt1.AddDays(1)
                Date1 = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)

            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs.Close()

            ' A return of 5 from the date dialog ends the function with no report and no stack
            ' entry.
            If Sk_CallDateDialog(constring, 0) = 5 Then GoTo updaterec
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then GoTo updaterec
            End If
        End If
        ' Month-first format is needed because Jet reads #...# date literals as month/day/year.
        today1 = Format(cdt1, "MM/dd/yyyy")
        today2 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        partystr = "|SL|Purchase, Transfer In"
        findstr = "3000"
        rpttype = 1
        lstcr = "Select Type"
        ' The LEFT JOINs keep a supplier (accounttype 2) that has invoices in only one of purchase
        ' or transferin within the range.
        selpartystr = "SELECT DISTINCT (party.pname) AS pname, party.pcode AS pcode" & _
                             " FROM (party LEFT JOIN purchase ON purchase.pcode=party.pcode) LEFT JOIN transferin ON transferin.pcode=party.pcode" & _
                             " WHERE party.accounttype=2  and (transferin.invdate between (# " & today1 & " #)and (# " & today2 & " #) or" & _
                             " purchase.invdate between (# " & today1 & " #)and (# " & today2 & " #))order by pname"

        str = "Company Name , pcode"

        z = "3500,1000"
        y = "1,1"

        Dim lstrcd As String
        lstrcd = "Select Invoice Type / Company Wise "
        Sk_LoadCusparty(partystr, 1, lstcr, findstr, rpttype, 1, cn, 0, "", "", selpartystr, 0, str, z, y, 1, cn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, lstrcd, "", "", False)
        ' Rejecting skips the report but still returns the stack, unchanged.
        If SK_FrmCusparty.cbCheckReject.Checked Then
            GoTo updaterec

        End If
        Dim j As Integer

        Dim compString As String
        ' A type grid with only one row offers no type to choose, so nothing is run.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then Exit Function
        ' Column 1 holds the tick (1) and column 3 the pcode, giving a list such as "P01,P07".
        For cnt1 = 1 To (SK_FrmCusparty.MSHFlexGrid2.Rows - 1)
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cnt1, 1) = 1 Then
                If compString = "" Then
                    compString = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cnt1, 3)
                Else
                    compString = compString & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cnt1, 3)
                End If
                i = i + 1
                j = j + 1
            End If
        Next
        ' When no company is ticked, every listed company is used.
        If j = 0 Then
            For cnt1 = 1 To (SK_FrmCusparty.MSHFlexGrid2.Rows - 1)
                If compString = "" Then
                    compString = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cnt1, 3)
                Else
                    compString = compString & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cnt1, 3)
                End If
                i = i + 1
            Next
        End If
        j = 0

        Dim comp1 As String
        comp1 = compString

        ' Rows 1 and 2 follow the order in partystr (Purchase, Transfer In). Both or neither gives
        ' 3, only Purchase gives 1, and only Transfer In gives 2.
        If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1) Or
            (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0) Then
            rpttype = 3

        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            rpttype = 1
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            rpttype = 2
        End If

        SK_FrmCusparty.Close()

        If compString = "" Then
            MsgBox("Supplier Not Found...Exiting...!!!")
            GoTo updaterec
        End If

        ' Columns 1 to 8 keep every input to purchasecomp so this report can be run again from the
        ' stack.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Purchase Report, Bill Wise Company Wise|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = today1
        DispRecord(DispStack, 4) = today2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(rpttype)
        DispRecord(DispStack, 8) = compString
        purchasecomp(myform, constring, today1, today2, cdt1, cdt2, rpttype, compString, LoginOperator)

updaterec:
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        cn.Close()

        Return retval11
    End Function
End Class
