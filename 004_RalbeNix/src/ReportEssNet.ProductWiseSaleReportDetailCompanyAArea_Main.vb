Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports Microsoft.VisualBasic.Compatibility
Imports System

Partial Public Class ReportEssNet

#Region "Product Wise Sale Report With Party Areawise Company wise Detail Removed Operator"
    Function ProductWiseSaleReportDetailCompanyAArea_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object 'updated(01/10/20007)
        ' Any failing statement is skipped and execution continues with the next one, so later
        ' steps can run on values that were never set; only a failed connection open or company
        ' query is shown and ends the step.
        On Error Resume Next
        Dim o As New clsPmsErrorLog
        myform.mshflexgrid1.rows = 0
        Call myform.mshflexgrid1.set_cols(0)
        Dim reason As Boolean
        Dim str As String
        Dim myr As Object
        Dim Area As String
        Dim Company As String
        Dim CustomerW As String
        Dim tmpc As String
        Dim [Operator] As String
        Dim cs1 As String
        Dim cs2 As String
        Dim cs3, cs4, cs5 As String
        Dim cmp1 As String
        Dim ctmp1 As String
        Dim ctmp2 As String
        Dim i As Integer
        Dim k As Integer
        Dim j As Integer
        Dim coun As Integer
        Dim newstack As Object
        '*** Open the DataSource.
        Dim mycon As New ADODB.Connection
        Err.Clear()
        mycon.Open(constring) 'updated
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Function
        End If

        cdt1 = cddt1
        cdt2 = cddt2
        ' When UseReportDateUniv is False, the date dialog is always shown. Otherwise it is shown
        ' only if either date is unset.
        If UseReportDateUniv = False Then
            Dim rs As New ADODB.Recordset
            str = "SELECT yearfrom, yearto,prefix From company"
            Err.Clear()
            rs.Open(str, mycon, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                mycon.Close()
                Exit Function
            End If
            ' A value that is not a date, or that reads as bare midnight, counts as unset, and the
            ' company's financial year is used instead.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs("yearfrom").Value
                Call cdt1.AddDays(-1)
                cdt2 = rs("yearto").Value
                Call cdt1.AddDays(1)
                Dim atdate As Date
                atdate = rs("yearfrom").Value
                Call cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs.Close()

            ' A dialog result of 5 ends the step with no report and no history entry.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                mycon.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    mycon.Close()
                    Exit Function
                End If
            End If
        End If
        ' Despite their names, Area and Company hold the period bounds as MM/dd/yyyy text. For
        ' example, 1 April 2024 becomes "04/01/2024".
        Area = Format(cdt1, "MM\/dd\/yyyy")
        Company = Format(cdt2, "MM\/dd\/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        cs1 = "SELECT areaname,areano from area order by areaname"
        ctmp1 = "1,1"
        ctmp2 = "3000,1000"
        cs2 = "Area Name,Code"
        cs3 = "SELECT pname,pcode from party where accounttype=2 order by pname"
        cs4 = "Company Name,Code"
        cs5 = "3000,1000"
        cmp1 = "Company Name,Code"

        Call Sk_LoadCusparty(cs1, 0, cs2, CType(ctmp2, String), CType(ctmp1, String), 1, mycon, 0, "", "Group By Company", CType(cs3, String), 0, cmp1, CType(cs5, String), [Operator], 1, mycon, "|SL|Sale,Transfer Out", 1, "", "3000", "1", 1, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select Invoice Type / Area / Company Wise", "", "", False)

        Dim tmp As Object
        Dim AreaW As String
        Dim AreaCodeW As String
        Dim CompanyParty As String
        Dim CompanyPartyCode As String
        Dim CustomerOper As String
        Dim RadioA, RadioC As Integer
        Dim CheckRe As Boolean
        ' Reject ends the step before anything is recorded or run.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            mycon.Close()
            Exit Function
        End If
        ' One row means only the header, so there are no areas to pick from.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            mycon.Close()
            Exit Function
        End If
        ' Column 1 = 1 marks a ticked row. Column 3 of each ticked row is joined into a comma
        ' list, so ticked rows holding 12 and 15 give "12,15". The code is taken from column 2 of
        ' the first ticked row only.
        For tmp = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(tmp, 1) = 1 Then
                If AreaW = "" Then
                    AreaW = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(tmp, 3)
                Else
                AreaW = AreaW & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(tmp, 3)
                End If
                i = i + 1
                If i = 1 Then
                    AreaCodeW = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(tmp, 2)
                End If

            End If
        Next tmp
        ' Ticking nothing means all areas are included, and AreaCodeW stays empty.
        If i = 0 Then
            For tmp = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If AreaW = "" Then
                    AreaW = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(tmp, 3)
                Else
                    AreaW = AreaW & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(tmp, 3)
                End If
            Next tmp
        End If

        For tmp = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(tmp, 1) = 1 Then
                If CompanyParty = "" Then
                    CompanyParty = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(tmp, 3)
                Else
                CompanyParty = CompanyParty & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(tmp, 3)
                End If
                j = j + 1
                If j = 1 Then
                    CompanyPartyCode = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(tmp, 2)
                End If
            End If
        Next tmp
        If j = 0 Then
            For tmp = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If CompanyParty = "" Then
                    CompanyParty = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(tmp, 3)
                Else
                CompanyParty = CompanyParty & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(tmp, 3)

                End If
            Next tmp
        End If

        ' If only the first row is ticked, RadioA is 1. If only the second is ticked, it is 2.
        ' Both or neither gives 3.
        If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1) = 1 Then
            RadioA = 1
        End If
        If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(2, 1) = 1 Then
            RadioA = 2
        End If
        If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(2, 1) = 1 Or SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(2, 1) = 0 Then
            RadioA = 3
        End If

        CheckRe = SK_FrmCusparty.Check1.Checked
        ' Every selection is read from the form's grids before it is closed.
        Call SK_FrmCusparty.Close()
        mycon.Close()

        ' Slots 1 to 12 keep the arguments passed to the report call below, so the entry can rerun
        ' it from the history.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Sale Report Area Company Wise Detail|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = Area
        DispRecord(DispStack, 4) = Company
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(CheckRe)
        DispRecord(DispStack, 8) = CStr(RadioA)
        DispRecord(DispStack, 9) = CStr(CompanyParty)
        DispRecord(DispStack, 10) = CStr(AreaW)
        DispRecord(DispStack, 11) = CStr(AreaCodeW)
        DispRecord(DispStack, 12) = CStr(CompanyPartyCode)
        Call ProductWiseSaleReportDetailCompanyAArea(myform, constring, Area, Company, cdt1, cdt2, CheckRe, RadioA, CStr(CompanyParty), CStr(AreaW), CStr(AreaCodeW), CStr(CompanyPartyCode), LoginOperator, RptMenuPath, RptLegend, letterformat)
        ' DispStack is passed ByVal, so the caller sees the new depth only through key "1". Key
        ' "2" carries the record array.
        retval11.Clear()
        retval11.Add(CStr(1), DispStack)
        retval11.Add(CStr(2), CObj(DispRecord))

        Return retval11

    End Function
#End Region


End Class
