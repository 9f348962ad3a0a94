Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class ReportEssNet

    Public Function SalesAnalysisByInvoiceHead_Main_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any failing statement falls through to the next one, so Redraw is switched back on even
        ' when the report fails.
        On Error Resume Next
        ' Painting stays off while the report fills the grid, which avoids a repaint for every
        ' cell written.
        myform.MSHFlexGrid1.Redraw = False
        SalesAnalysisByInvoiceHead_Main_Fast = SalesAnalysisByInvoiceHead_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat)

        myform.MSHFlexGrid1.Redraw = True
    End Function

    Public Function SalesAnalysisByInvoiceHead_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Errors are not raised. A failed query or form call leaves its variables empty and the
        ' run carries on.
        On Error Resume Next
        Dim ad As clsPmsErrorLog = New clsPmsErrorLog
        Dim conn As Connection = New Connection
        conn.Open(constring)

        Dim sql1 As String
        Dim allstr As String
        Dim RetStr As String
        Dim rtstr As String
        Dim ss_sql As String
        Dim op As Integer
        Dim reportdate As String
        Dim rowcounter As Integer
        Dim fdate As Date
        Dim ss_sql1 As String
        Dim len1 As String, len2 As String

        Dim cb As String
        Dim CommaSepratedCustomer As String
        Dim ReportDate2 As String
        Dim Headline As String
        Dim iii As Integer
        Dim rr As Recordset
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.lebel3.text = ""
        myform.text = ""

        Dim selected2 As Integer
        Dim selected1 As Integer
        Dim mydate As String
        Dim ad1 As String
        Dim ad2 As String
        Dim cby As String
        Dim by As String
        Dim strHqtr As String
        Dim HQTR As String

        HQTR = ""
        CommaSepratedCustomer = ""

        Dim allstatus As Integer

        Dim chckflg1 As Integer
        Dim chckflg2 As Integer
        Dim Reportflag As Integer


        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            rr = New Recordset

            sql1 = "SELECT yearfrom, yearto,prefix From company"
            rr.Open(sql1, conn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            ' An unset Date equals midnight of 1/1/0001, which is what CDate("12:00:00 AM")
            ' yields. If either end is unset, the range comes from the company's yearfrom and
            ' yearto.
            If IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM") Or IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM") Then
                cdt1 = rr.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rr.Fields("yearto").Value
                cdt1.AddDays(1)
                fdate = rr.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rr.Close()

            ' A dialog result of 5 ends the run before any picker, report or history entry.
            If Sk_CallDateDialog(constring, 0) = 5 Then conn.Close() : Exit Function
        Else
            If IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM") Or IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then conn.Close() : Exit Function
            End If
        End If

        ' Both dates are formatted month first, zero-padded, with a four-digit year, e.g.
        ' "04/01/2024".
        mydate = Format(cdt1, "MM/dd/yyyy")
        ad1 = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2

        sql1 = "SELECT districtname,districtno FROM district ORDER BY districtname"
        ' These comma lists are parallel, one entry per picker column: widths 2500 and 650 go with
        ' the headings HQtr and Code.
        allstr = "1,1"
        RetStr = "2500,650"
        rtstr = "HQtr,Code"
        ss_sql = "|SL|Sale,Transfer Out,Credit Note Summary,Credit Note Detail"
        ss_sql1 = "1"
        len1 = "2500"
        len2 = "Select Type"
        strHqtr = "Select HQtr / Invoice Tpye Report"

        Sk_LoadCusparty(sql1, 0, rtstr, RetStr, allstr, 1, conn, 0, "", "", ss_sql, 1, len2, len1, ss_sql1, 1, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, strHqtr, "", "", False)

        ' Rejecting the picker leaves the grid cleared and pushes no history entry.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            conn.Close()
            Exit Function
        End If

        ' A single row is only the header, so there is no HQtr to build a list from.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then conn.Close() : Exit Function

        Dim j As Object
        Dim zz As Integer

        ' Column 1 holds 1 for ticked rows, column 2 the name and column 3 the code. Ticked codes
        ' 4 and 9 give "4,9".
        For j = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(j, 1) = 1 Then
                If CommaSepratedCustomer = "" Then
                    CommaSepratedCustomer = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(j, 3)
                Else
                    CommaSepratedCustomer = CommaSepratedCustomer & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(j, 3)
                End If
                chckflg1 = chckflg1 + 1
                ' The HQtr caption is kept only while exactly one row is ticked. A second tick
                ' clears it.
                If chckflg1 = 1 Then
                    HQTR = "(MR Copy) - " & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(j, 2)
                Else
                    HQTR = ""
                End If
            End If
        Next

        ' Nothing ticked means every HQtr. chckflg1 becomes 2 here, so it reads like a multiple
        ' selection and HQTR stays empty.
        If chckflg1 = 0 Then
            For j = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                chckflg1 = 2
                If CommaSepratedCustomer = "" Then
                    CommaSepratedCustomer = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(j, 3)
                Else
                    CommaSepratedCustomer = CommaSepratedCustomer & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(j, 3)
                End If
            Next

        End If

        ' Row 1 only gives 1, row 2 only gives 2, both give 3, and neither leaves 0.
        If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(1, 1) = 1 Then
            zz = 1
        End If
        If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(2, 1) = 1 Then
            zz = 2
        End If
        If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(2, 1) = 1 Then
            zz = 3
        End If
        ' The picker is closed only after all its grids have been read.
        SK_FrmCusparty.Close()

        ' DispStack must stay below DispRecord's first upper bound. DispStack is ByVal, so the new
        ' depth reaches the caller only through retval11.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Sale Report, All By Invoice HQtr" & "|" & "PMS" & "|" & CStr(5)
        ' Slots 1 to 10 hold the arguments passed to SalesAnalysisByInvoiceHead below, so the
        ' entry can be run again.
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = mydate
        DispRecord(DispStack, 4) = ad1
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CommaSepratedCustomer
        DispRecord(DispStack, 8) = CStr(zz)
        DispRecord(DispStack, 9) = HQTR
        DispRecord(DispStack, 10) = CStr(chckflg1)

        Call SalesAnalysisByInvoiceHead(myform, constring, mydate, ad1, cdt1, cdt2, CommaSepratedCustomer, zz, HQTR, chckflg1, LoginOperator, RptMenuPath, RptLegend, letterformat)

        ' retval11 must already exist. Clearing it first keeps Add from failing on the keys "1"
        ' and "2" left by an earlier run.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)


        conn.Close()


        ' The shared dictionary is returned, so the next run replaces what this caller received.
        SalesAnalysisByInvoiceHead_Main = retval11
    End Function


    Public Function ProductWiseSaleReportCommission_Main_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        myform.MSHFlexGrid1.Redraw = False

        ProductWiseSaleReportCommission_Main_Fast = ProductWiseSaleReportCommission_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat)

        myform.MSHFlexGrid1.Redraw = True
    End Function
    Public Function ProductWiseSaleReportCommission_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim ad As clsPmsErrorLog = New clsPmsErrorLog
        Dim conn As Connection = New Connection
        conn.Open(constring)

        Dim product As Integer
        Dim rr As ADODB.Recordset

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""

        cdt1 = cddt1
        cdt2 = cddt2

        Dim RptFlag As Integer
        If UseReportDateUniv = False Then
            Dim fdate As Date
            rr = New ADODB.Recordset
            Dim str132 As String = "SELECT yearfrom, yearto,prefix From company"
            rr.Open(str132, conn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            If IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM") Or IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM") Then
                cdt1 = rr.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rr.Fields("yearto").Value
                cdt1.AddDays(1)
                fdate = rr.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rr.Close()

            If Sk_CallDateDialog(constring, 0) = 5 Then conn.Close() : Exit Function
        Else
            If IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM") Or IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then conn.Close() : Exit Function
            End If
        End If

        Dim reportdate2 As String = Format(cdt1, "MM/dd/yyyy")
        Dim hreportdate2 As String = Format(cdt2, "MM/dd/yyyy")

        Dim con1str As String
        Dim alltstr As String
        Dim ReStr As String
        Dim rtstr As String
        Dim sql_saletype As String
        Dim lentrs As String
        Dim len1 As String
        Dim len2 As String
        Dim len3 As String
        Dim strline As String

        cddt1 = cdt1
        cddt2 = cdt2

        ' This is a single picker listing the invoice types, with one 3000-wide column.
        con1str = "|SL|SALE,TRANSFEROUT"
        alltstr = "1"
        ReStr = "3000"
        len2 = "Select Invoice Type Report"
        Sk_LoadCusparty(con1str, 1, rtstr, ReStr, alltstr, 1, conn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, len2, "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then conn.Close() : Exit Function

        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then conn.Close() : Exit Function

        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            product = 1
        End If
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
            product = 2
        End If
        ' Ticking both rows or neither gives 3, unlike the HQtr report where neither gives 0.
        If (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 0) Then
            product = 3
        End If
        SK_FrmCusparty.Close()

        DispStack = DispStack + 1
        ' Slots 1 to 7 hold the arguments passed to ProductWiseSaleReportCommission below.
        DispRecord(DispStack, 0) = "Sale Report All, Commission Report" & "|" & "PMS" & "|" & CStr(6)
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = reportdate2
        DispRecord(DispStack, 4) = hreportdate2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(product)

        Call ProductWiseSaleReportCommission(myform, constring, reportdate2, hreportdate2, cdt1, cdt2, product, LoginOperator, RptMenuPath, RptLegend, letterformat)

        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)


        conn.Close()
        ProductWiseSaleReportCommission_Main = retval11
    End Function
End Class
