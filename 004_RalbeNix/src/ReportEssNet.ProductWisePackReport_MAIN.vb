Imports System.Math
Imports ADODB
Imports System.Windows.Forms
Imports System
Imports System.Collections
Imports VB = Microsoft.VisualBasic

Partial Public Class ReportEssNet

    ' PRODUCT WISE CHALLAN
    Public Function ProductWisePackReport_MAIN(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        '***********************************

        On Error Resume Next
        ' On Error Resume Next means a failing statement is skipped and execution continues, so
        ' later steps can run even after an earlier one fails.
        Dim objErr As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)

        ' The host grid is emptied before any dialog, so it stays empty even when the user
        ' cancels.
        myform.mshflexgrid1.Rows = 0
        myform.mshflexgrid1.Cols = 0
        '--------------------------------------------------
        Dim invnosstr As String = ""
        cdt1 = cddt1 : cdt2 = cddt2   ' var declare in module1
        Dim rs As New ADODB.Recordset
        Dim yearstart As Date
        If UseReportDateUniv = False Then
            Dim strSQL As String
            strSQL = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(strSQL, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            ' A Date that was never set holds its default value at midnight, which this text
            ' comparison treats as "no date given".
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs("yearfrom").Value : cdt1.AddDays(-1)
                cdt2 = rs("yearto").Value : cdt1.AddDays(1)
                ' yearstart is only filled here; on every other path it keeps the default Date
                ' value.
                yearstart = rs("yearfrom").Value : cdt1.AddDays(-1)
            Else
                cdt1 = cddt1 : cdt2 = cddt2
            End If
            rs.Close()
            ' With the company year branch the date dialog is always shown; a return of 5 ends the
            ' call without a report, returning Nothing and leaving the stack unchanged.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                cn.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    cn.Close()
                    Exit Function
                End If
            End If
        End If


        ' MM/dd/yyyy matches the #...# date literals in the query below, whatever the system date
        ' format is.
        Dim pfdt As String = Format(cdt1, "MM/dd/yyyy")
        Dim ptdt As String = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1 : cddt2 = cdt2


        Dim strlist As String
        Dim StrCap As String
        Dim strw As String = "5000"
        Dim strh As String = "1"

        Dim Queryinv As String
        ' BETWEEN includes both end dates. val(invno) sorts invoice numbers numerically, so "10"
        ' comes after "9".
        Queryinv = "select pack.invno from pack where invdate between # " & pfdt & "# and # " & ptdt & "#  order by val(invno)"
        strlist = "SELECT INVNO"
        StrCap = "Select Invoice Wise Report"
        Sk_LoadCusparty(Queryinv, 0, strlist, strw, strh, 1, cn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, StrCap, "", "", False)

        If Sk_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
            Exit Function
        Else
            ' A grid with only its header row means the range has no invoices, so there is nothing
            ' to report.
            If Sk_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                cn.Close()
                Exit Function
            End If
            Dim Productws, i, invnosstr1 As Integer
            Productws = 0
            If Sk_FrmCusparty.MSHFlexGrid1.Rows = 1 Then Exit Function
            For i = 1 To Sk_FrmCusparty.MSHFlexGrid1.Rows - 1
                ' Column 1 holds 1 for a ticked row and column 2 holds the invoice number.
                If Sk_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                    If invnosstr = "" Then
                        ' Invoice numbers are quoted as text values, building a list like '7','12'
                        ' for an IN clause.
                        invnosstr = "'" & Sk_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) & "'"
                    Else
                        invnosstr = invnosstr & "," & "'" & Sk_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) & "'"
                    End If
                    invnosstr1 = invnosstr1 + 1
                    Productws = Productws + 1
                End If
            Next i
            ' If nothing was ticked, every listed invoice is used.
            If Productws = 0 Then
                For i = 1 To Sk_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If invnosstr = "" Then
                        invnosstr = "'" & Sk_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) & "'"
                    Else
                        invnosstr = invnosstr & "," & "'" & Sk_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) & "'"
                    End If
                    invnosstr1 = invnosstr1 + 1
                Next i
            End If
            Sk_FrmCusparty.Close()

            ' DispStack is passed ByVal, so this increment is local; the caller gets the new
            ' height only through retval11 key "1".
            DispStack = DispStack + 1

            ' DispRecord is an array, so these writes go into the caller's array even though it is
            ' passed ByVal. Slot layout: 0 menu path and code, 1 form, 2 connection string, 3 and
            ' 4 SQL dates, 5 and 6 dates as text, 7 selected items, 8 year start.
            DispRecord(DispStack, 0) = "Sale Report,Pack-Challan-Sale,Challan Product Wise|PMS|" & CStr(5)
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = pfdt
            DispRecord(DispStack, 4) = ptdt
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = invnosstr
            DispRecord(DispStack, 8) = CStr(yearstart)

            ProductWisePackReport(myform, constring, pfdt, ptdt, cdt1, cdt2, invnosstr, yearstart, LoginOperator, RptMenuPath, RptLegend, letterformat)
            ' retval11 is a single shared dictionary, so each call replaces the result of the
            ' previous call.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            cn.Close()
            Return retval11
        End If


    End Function

    '---------------------------- PRODUCT WISE PACK CHALLAN REPORT HEAD QTR

    Public Function ProductWisePackReportHeadQtr_MAIN(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        '***********************************

        On Error Resume Next
        Dim objErr As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)

        myform.mshflexgrid1.Rows = 0
        myform.mshflexgrid1.Cols = 0
        '--------------------------------------------------
        Dim Str3 As String
        Dim HQstr1 As String = ""
        cdt1 = cddt1 : cdt2 = cddt2
        Dim rs As New ADODB.Recordset
        Dim yearstart As Date
        If UseReportDateUniv = False Then
            Dim strSQL As String
            strSQL = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(strSQL, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs("yearfrom").Value : cdt1.AddDays(-1)
                cdt2 = rs("yearto").Value : cdt1.AddDays(1)
                yearstart = rs("yearfrom").Value : cdt1.AddDays(-1)
            Else
                cdt1 = cddt1 : cdt2 = cddt2
            End If
            rs.Close()
            If Sk_CallDateDialog(constring, 0) = 5 Then
                cn.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    cn.Close()
                    Exit Function
                End If
            End If
        End If

        Dim pfdt As String = Format(cdt1, "MM/dd/yyyy")
        Dim ptdt As String = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1 : cddt2 = cdt2

        ' The WHERE on pack.invdate keeps only districts with invoices in the range, and DISTINCT
        ' lists each district once.
        Str3 = "SELECT DISTINCT district.districtname, district.districtno FROM ((district RIGHT JOIN party ON party.partydistrict=district.districtno)LEFT JOIN pack ON pack.pcode=party.pcode)" & _
                         "WHERE pack.invdate between # " & pfdt & "# and # " & ptdt & "#  ORDER BY district.districtname"
        Dim strlist As String
        Dim StrCap As String
        Dim strw As String = "5000"
        Dim strh As String = "1"

        strlist = "Select HQtr"
        StrCap = "Select HQtr Wise Report"
        Sk_LoadCusparty(Str3, 0, strlist, strw, strh, 1, cn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, StrCap, "", "", False)

        If Sk_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
            Exit Function
        Else
            If Sk_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                cn.Close()
                Exit Function
            End If
            Dim Productws, i, HQstr3 As Integer
            Productws = 0
            For i = 1 To Sk_FrmCusparty.MSHFlexGrid1.Rows - 1
                If Sk_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                    If HQstr1 = "" Then
                        ' Column 3 holds districtno, which is joined unquoted, for example 4,7,12.
                        HQstr1 = Sk_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                    Else
                        HQstr1 = HQstr1 & "," & Sk_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                    End If
                    HQstr3 = HQstr3 + 1
                    Productws = Productws + 1
                End If
            Next i
            If Productws = 0 Then
                For i = 1 To Sk_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If HQstr1 = "" Then
                        HQstr1 = Sk_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                    Else
                        HQstr1 = HQstr1 & "," & Sk_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                    End If
                    HQstr3 = HQstr3 + 1
                Next i
            End If
            ' Only this variant stops when every chosen row gave an empty district number.
            If HQstr1 = "" Then
                Sk_FrmCusparty.Close()
                cn.Close()
                Exit Function
            End If
            Sk_FrmCusparty.Close()


            DispStack = DispStack + 1

            DispRecord(DispStack, 0) = "Sale Report, Product-Challan-HQtr Wise|PMS|" & CStr(5)
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = pfdt
            DispRecord(DispStack, 4) = ptdt
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = HQstr1
            DispRecord(DispStack, 8) = CStr(yearstart)

            ProductWisePackReportHeadQtr(myform, constring, pfdt, ptdt, cdt1, cdt2, HQstr1, yearstart, LoginOperator, RptMenuPath, RptLegend, letterformat)
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            cn.Close()
            Return retval11
        End If

    End Function
End Class
