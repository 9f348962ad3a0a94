Imports ADODB
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System.Data.Common
Imports System.Collections.Specialized

Partial Public Class ReportEssNet

    Public Function Sk_CollectionCompanyWise_MAIN_g(ByVal myform As Object, _
                                                     ByVal constring As String, _
                                                    ByVal UseReportDateUniv As Boolean, _
                                                     ByVal cddt1 As Date, _
                                                     ByVal cddt2 As Date, _
                            ByVal DispStack As Object, _
                             ByVal DispRecord(,) As Object, _
                                              ByVal LoginOperator As String, _
                                             Optional ByVal D_pwd As String = "", _
                                             Optional ByVal WArea1 As String = "", Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next

        Dim con As New ADODB.Connection
        Dim rs As ADODB.Recordset

        con.Open(constring)

        cdt1 = cddt1
        cdt2 = cddt2
        Dim dstart As Date
        If UseReportDateUniv = False Then
            rs = New ADODB.Recordset
            Dim sdbstring As String
            sdbstring = "SELECT yearfrom, yearto,prefix From company"
            ' Cursor type 3 is a static cursor; only the first row of company is read.
            rs.Open(sdbstring, con, 3, -1)
            Dim dtr As Date
            ' A missing date or the default Date value (midnight only) counts as not supplied, so
            ' the period falls back to the first company row's year range.
            If IsDate(cdt1) = False Or CDate(cdt1) = CDate("12:00:00 AM") Or IsDate(cdt2) = False Or CDate(cdt2) = CDate("12:00:00 AM") Then
                cdt1 = CDate(rs("yearfrom").Value)
                cdt1.AddDays(-1)
                cdt2 = CDate(rs("yearto").Value)
                cdt1.AddDays(1)
                ' dstart is set only in this fallback branch; otherwise it keeps the default Date
                ' and is passed on that way.
                dstart = CDate(rs("yearfrom").Value)
                dtr = CDate(cdt1)
                dtr = dtr.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs.Close()
            SK_ModGlobal.Sk_CallDateDialog(constring, 0)
        Else
            If IsDate(cdt1) = False Or CDate(cdt1) = CDate("12:00:00 AM") Or IsDate(cdt2) = False Or CDate(cdt2) = CDate("12:00:00 AM") Then
                SK_ModGlobal.Sk_CallDateDialog(constring, 0)
            End If
        End If

        Dim mdate1 As String
        Dim mdate2 As String


        ' Both bounds are formatted month first for the report calls.
        mdate1 = Format(cdt1, "MM/dd/yyyy")
        mdate2 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        Dim sSql As String
        Dim sStr As String
        sSql = ""
        sSql = "|SL|SALE, TRANSFEROUT"

        sStr = "Select type"

        Dim rsnullallparty As Long
        rsnullallparty = 0
        Dim SqlStr As String
        Dim HeadStr, Colstr, Ralstr As String

        SqlStr = "SELECT DISTINCT party.pname,party.pcode FROM Product INNER JOIN Party On Product.Company = Party.Pcode Order By Party.Pname"
        HeadStr = "COMPANY,PCODE"
        Colstr = "3500,1500"
        Ralstr = "1,1"
        Call SK_LoadCusparty(sSql, 1, sStr, 2000, "1", 1, con, rsnullallparty, "", "By Collection Date",
        SqlStr, 0, HeadStr, Colstr, Ralstr, 1, con, "SHOW OPENING BILL", 1,
        "", "4000", 1, 2, con, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0,
        False, "Select The Range", "", "", False)

        ' A ticked reject box ends the function without running a report.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            SK_FrmCusparty.Close()
            con.Close()
            Exit Function
        End If
        ' A grid with only its header row offers nothing to choose.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            SK_FrmCusparty.Close()
            con.Close()
            Exit Function
        End If

        Dim reportbyflag As Integer

        ' In VB, And binds tighter than Or. Both flags set or both clear give 3, only row 1 gives
        ' 1, and only row 2 gives 2.
        If CDbl(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1)) = 1 And CDbl(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1)) = 1 Or CDbl(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1)) = 0 And CDbl(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1)) = 0 Then
            reportbyflag = 3
        ElseIf CDbl(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1)) = 1 Then
            reportbyflag = 1
        ElseIf CDbl(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1)) = 1 Then
            reportbyflag = 2
        End If

        Dim acceptflag As Integer
        acceptflag = 0
        Dim valStrparty As String
        Dim i1 As Object
        Dim acceptpartyno As Integer
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            SK_FrmCusparty.Close()
            con.Close()
            Exit Function
        End If
        ' Column 1 holds the tick and column 3 the code. Ticked codes are joined with commas, for
        ' example "A1,B2".
        For i1 = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If CDbl(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(CInt(i1), 1)) = 1 Then
                If valStrparty = "" Then
                    valStrparty = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(CInt(i1), 3)
                Else
                    valStrparty = valStrparty & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(CInt(i1), 3)
                End If
                acceptpartyno = acceptpartyno + 1
                acceptflag = acceptflag + 1
            End If
        Next
        ' Nothing ticked means every listed company is taken.
        If acceptflag = 0 Then
            For i1 = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If valStrparty = "" Then
                    valStrparty = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(CInt(i1), 3)
                Else
                    valStrparty = valStrparty & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(CInt(i1), 3)
                End If
                acceptpartyno = acceptpartyno + 1
            Next
        End If

        Dim showcheckflag As Integer
        If SK_FrmCusparty.Check1.Checked = True Then
            showcheckflag = 1
        Else
            showcheckflag = 0
        End If
        Dim alldiscountallcompuseflag As Integer
        alldiscountallcompuseflag = 0
        ' Row 1 of the third grid chooses which of the two reports runs.
        If CDbl(SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1)) = 1 Then
            alldiscountallcompuseflag = 1
        End If
        ' An empty company list ends the function with no report and no stack entry.
        If valStrparty = "" Then
            SK_FrmCusparty.Close()
            con.Close()
            Exit Function
        End If
        If alldiscountallcompuseflag = 1 Then

            ' DispStack is passed ByVal, so the caller sees the new depth only through retval11.
            ' DispRecord must already have a row at the incremented index.
            DispStack = DispStack + 1
            ' The entry title is pipe-separated: report name, module, then 5.
            DispRecord(DispStack, 0) = "Company Wise Purchase Outstanding Report" & "|" & "PMS" & "|" & CStr(5)
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = mdate1
            DispRecord(DispStack, 4) = mdate2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = valStrparty
            DispRecord(DispStack, 8) = CStr(reportbyflag)
            DispRecord(DispStack, 9) = WArea1
            DispRecord(DispStack, 10) = D_pwd
            Call RG_OpCollectionCompWise(myform, constring, mdate1, mdate2, cdt1, cdt2, valStrparty, CStr(reportbyflag), WArea1, D_pwd)
        Else

            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Company Wise Purchase Outstanding Report" & "|" & "PMS" & "|" & CStr(5)
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = mdate1
            DispRecord(DispStack, 4) = mdate2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = valStrparty
            DispRecord(DispStack, 8) = CStr(reportbyflag)
            DispRecord(DispStack, 9) = CStr(showcheckflag)
            DispRecord(DispStack, 10) = CStr(dstart)
            Call Sk_CollectionCompanyWise_g(myform, constring, mdate1, mdate2, cdt1, cdt2, valStrparty, reportbyflag, showcheckflag, dstart, LoginOperator, RptMenuPath, RptLegend, letterformat)
        End If

        ' The selection form is closed only after the chosen report call returns.
        SK_FrmCusparty.Close()

        con.Close()
        ' retval11 is a shared field that is cleared on each call. Key "1" holds the stack depth
        ' and key "2" holds the record array.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        Return retval11

    End Function


End Class
