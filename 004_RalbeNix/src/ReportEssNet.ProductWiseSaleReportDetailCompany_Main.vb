Option Strict Off
Option Explicit On

Imports System
Imports Microsoft.VisualBasic
Imports VB = Microsoft.VisualBasic

Imports System.Collections.Specialized
Imports System.Data.SqlClient
Imports ADODB
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class ReportEssNet
    Public Function ProductWiseSaleReportDetailCompany_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object

        ' Errors do not stop the routine. A failing line is skipped, and the early exits depend on
        ' the checks below.
        On Error Resume Next

        Dim objPmsErrorLog As clsPmsErrorLog = New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)

        '----- 17 Jun 2008

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0

        '-----

        cdt1 = cddt1
        cdt2 = cddt2

        Dim a As String
        Dim B As String
        Dim cd1 As String
        Dim cd2 As String
        Dim d As String
        Dim E As String
        Dim g As String
        Dim h, i, J As String
        Dim k, l, m, n As String
        Dim o, p As String
        Dim strCompanyList As String
        Dim strHQtrList As String
        Dim D_st As Date
        Dim Lngcounter2 As Integer
        Dim Lngcompany As Integer
        Dim myRow As Object
        If UseReportDateUniv = False Then

            Dim Rs As New ADODB.Recordset
            a = "SELECT yearfrom, yearto,prefix From company"
            Rs.Open(a, cn, ADODB.CursorTypeEnum.adOpenStatic)

            ' A missing date, or one holding only midnight, makes the range fall back to the
            ' company's yearfrom and yearto.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = Rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = Rs.Fields("yearto").Value
                cdt1.AddDays(1)
                D_st = Rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            Rs.Close()
            ' A dialog result of 5 ends the routine without a report.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                cn.Close()
                Exit Function
            End If
        Else

            ' With the universal report date, the dialog opens only when a date is missing.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    cn.Close()
                    Exit Function
                End If
            End If
        End If
        ' Dates are fixed to month-first so the # date literals in the queries below read the same
        ' whatever the regional settings.
        cd1 = Format(cdt1, "MM\/dd\/yyyy")
        cd2 = Format(cdt2, "MM\/dd\/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        a = "|SL|Sale,TransferOut"
        d = "SELECT TYPE"
        E = "3000"
        g = "1"
        h = "Select Distinct Party.Pname As Company ,party.pcode From Sale , Saledetail,Party,Product Where Sale.Invno = Saledetail.Invno And Saledetail.Pno1 = Product.Pno1 And Product.Company = Party.Pcode And Sale.Invdate between #" & cd1 & "# And #" & cd2 & "#"
        i = "Select Distinct Party.Pname As Company,party.pcode From Transferout , Transferoutdetail,Party,Product Where Transferout.Invno = Transferoutdetail.Invno And Transferoutdetail.Pno1 = Product.Pno1 And Product.Company = Party.Pcode And Transferout.Invdate between #" & cd1 & "# And #" & cd2 & "#"
        k = "Select Distinct District.Districtname As HQR,District.districtno From Sale ,Party,District Where Sale.Pcode = Party.Pcode And Party.Partydistrict = District.Districtno And Sale.Invdate between #" & cd1 & "# And #" & cd2 & "#"
        l = "Select Distinct District.Districtname As HQR,District.districtno From Transferout ,Party,District Where Transferout.Pcode = Party.Pcode And Party.Partydistrict = District.Districtno And Transferout.Invdate between #" & cd1 & "# And #" & cd2 & "#"
        ' The company list covers both sales and transfers in the range. Union keeps a company
        ' only once when it appears in both.
        m = h & " Union " & i & " Order By Company"
        n = "COMPANY NAME, COMPANY NO"
        o = "3000,2000"
        p = "1,1"
        ' This must run before k is overwritten below. Likewise m already used h and i, which are
        ' replaced next. Union drops districts that appear in both sales and transfers.
        l = k & " Union " & l & " Order By HQR"
        i = "HQtr NAME, HQtr NO"
        J = "3000,2000"
        k = "1,1"
        B = "Select Invoice Type Company / HQtr "
        Sk_LoadCusparty(a, 1, d, E, g, 1, cn, 0, "", "", m, 0, n, o, p, 1, cn, l, 0, i, J, k, 1, cn, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, B, "", "", False)
        ' Rejecting the selection ends the routine with no report.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
            Exit Function
        End If
        ' Rows 1 and 2 are the two invoice types. Only row 1 ticked gives 1 and only row 2 gives
        ' 2. Both or neither give 3, so an empty choice reports both types.
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                Lngcompany = 3
            Else
                Lngcompany = 1
            End If
        Else
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                Lngcompany = 2
            Else
                Lngcompany = 3
            End If
        End If
        Dim intcomp As Integer
        intcomp = 0
        ' A single row is only the header, so no company had sales or transfers in the range.
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            cn.Close()
            Exit Function
        End If
        ' The ticked rows' column 3 codes are joined with commas; ticked codes 12 and 40 give
        ' "12,40".
        For myRow = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(myRow, 1) = 1 Then
                If strCompanyList = "" Then
                    strCompanyList = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(myRow, 3)
                Else
                    strCompanyList = strCompanyList & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(myRow, 3)
                End If
                Lngcounter2 = Lngcounter2 + 1
                intcomp = intcomp + 1
            End If
        Next
        ' When nothing is ticked, every listed company is used instead of none.
        If intcomp = 0 Then
            For myRow = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If strCompanyList = "" Then
                    strCompanyList = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(myRow, 3)
                Else
                    strCompanyList = strCompanyList & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(myRow, 3)
                End If
                Lngcounter2 = Lngcounter2 + 1
            Next
        End If
        intcomp = 0
        If SK_FrmCusparty.MSHFlexGrid3.Rows = 1 Then
            cn.Close()
            Exit Function
        End If
        For myRow = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(myRow, 1) = 1 Then
                If strHQtrList = "" Then
                    strHQtrList = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(myRow, 3)
                Else
                    strHQtrList = strHQtrList & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(myRow, 3)
                End If
                Lngcounter2 = Lngcounter2 + 1
                intcomp = intcomp + 1
            End If
        Next
        ' Same rule for HQtr: no ticks means all HQtrs.
        If intcomp = 0 Then
            For myRow = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                If strHQtrList = "" Then
                    strHQtrList = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(myRow, 3)
                Else
                    strHQtrList = strHQtrList & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(myRow, 3)
                End If
                Lngcounter2 = Lngcounter2 + 1
            Next

        End If

        If strCompanyList = "" Then
            MsgBox("Company Not Selected...!!!")

        Else
            If strHQtrList = "" Then
                MsgBox("HQtr Not Selected...!!!")
            Else

                ' DispStack is passed ByVal, so the caller sees the new count only through
                ' retval11. Columns 0 to 9 hold what is needed to run this report again.
                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "Sale Report HQtr Company Wise Detail|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = cd1
                DispRecord(DispStack, 4) = cd2
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = CStr(Lngcompany)
                DispRecord(DispStack, 8) = strCompanyList
                DispRecord(DispStack, 9) = strHQtrList

                ProductWiseSaleReportDetailCompany(myform, constring, cd1, cd2, cdt1, cdt2, Lngcompany, strCompanyList, strHQtrList, LoginOperator, RptMenuPath, RptLegend, letterformat)

                ' Key "1" holds the stack count and key "2" the record array, so earlier entries
                ' must be cleared first.
                retval11.Clear()
                retval11.Add("1", DispStack)
                retval11.Add("2", DispRecord)

                cn.Close()
                Return retval11

            End If
        End If
        cn.Close()

    End Function
End Class
