Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Imports System.Collections
Imports System.Data.OleDb
Imports ADODB
Imports System.Data.SqlClient

Partial Public Class ReportEssNet

    ''' <summary>
    ''' Asks for a date range, account groups, parties and party fields, then runs the report.
    ''' DispStack is passed ByVal, so the caller learns the new stack depth only from key "1" of the
    ''' result.
    ''' </summary>
    Public Function SK_GroupInformationReport_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "") As Object
        On Error Resume Next
        Dim NewTestdt3 As Date
        Dim pvartext As String
        Dim rs As New ADODB.Recordset
        Dim pvarstring, pvarstring1, pvarstring2, pvarstring3, pvarstring4, pvarstring5 As String
        Dim fldcount As Integer
        Dim I, FCount As Integer
        Dim strparties, strparty2s, fields, strpartyinfo As String
        Dim fields3, FiledName1, fields2 As String
        Dim rec As Integer
        Dim FilterField As String
        Dim fldstring As String
        Dim debug1 As New clsPmsErrorLog
        Dim con As New ADODB.Connection
        con.Open(constring)
        If con.State <> 1 Then GoTo ExitPath
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""


        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            Dim rs_company As New ADODB.Recordset
            Dim pvarstring_cmp As String
            pvarstring_cmp = "SELECT yearfrom, yearto,prefix From company"
            rs_company.Open(pvarstring_cmp, con, 3, -1)
            If rs_company.State <> 1 Then GoTo ExitPath

            ' A date that is not a date, or equals the bare midnight time, counts as missing; the
            ' company year range from yearfrom and yearto is used instead.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs_company.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs_company.Fields("yearto").Value
                cdt1.AddDays(1)
                NewTestdt3 = rs_company.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2

            End If
            rs_company.Close()
            ' A dialog result of 5 ends the function with no report, and the result stays Nothing.
            If Sk_CallDateDialog(constring, 0) = 5 Then GoTo ExitPath
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then GoTo ExitPath
            End If

        End If

        ' The dates are written month first, so the fifth of March becomes 03/05 followed by the
        ' four-digit year.
        pvarstring1 = Format$(cdt1, "MM/dd/yyyy")
        pvarstring2 = Format$(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
Select_Group:
        ''(1) Group Wise
        FilterField = " "
        pvarstring3 = "Select groupname,groupaccno From groupaccount " & FilterField & " order By groupname"
        fldstring = "1"
        fields = "3000,2000"
        fldcount = 2
        pvartext = "Select Group Name, Group A/c No"
        pvarstring4 = "Select Group Wise Report "

        Call Sk_LoadCusparty(pvarstring3, 0, pvartext, fields, fldstring, 1, con, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, pvarstring4, "", "", False)

        ' If the reject box is checked, the function stops before any report is run.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            GoTo ExitPath
        End If

        I = 0
        ' A grid with one row holds only its header, so there is nothing to choose from.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then GoTo ExitPath
        For rec = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            ' Column 1 holds the check state and column 3 holds the group account number.
            ' Str(Val(...)) keeps only numbers; Str adds a leading space to positive values, so
            ' "12" and "15" become " 12, 15", and text that is not a number becomes 0.
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(rec, 1) = CheckState.Checked Then

                If strparties = "" Then
                    strparties = Str(Val(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(rec, 3)))
                Else
                    strparties = strparties & "," & Str(Val(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(rec, 3)))
                End If

                FCount = FCount + 1

                I = I + 1
            End If
        Next


        ' If no row is checked, every listed row is used.
        If I = 0 Then
            For rec = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If strparties = "" Then
                    strparties = Str(Val(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(rec, 3)))
                Else
                    strparties = strparties & "," & Str(Val(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(rec, 3)))
                End If
                FCount = FCount + 1
            Next
        End If

        ''Party Information Wise
        FilterField = " "
        ' The group numbers fill a numeric IN list, which is why accounttype goes through val.
        pvarstring3 = "Select pname,pcode From Party Where val(accounttype) In(" & strparties & ") Order By Pname"
        fldstring = "1"
        fields = "3000,1000"
        fldcount = 2
        pvartext = "Select Party, Pcode"
        ' This query is used only for its column names. They are upper-cased and comma-joined, for
        ' example "PNAME,PCODE", and become the choices in the field grid.
        pvarstring = "Select * From Party"
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open(pvarstring, con, 3, -1)
        If rs.State <> 1 Then GoTo ExitPath
        fldcount = rs.Fields.Count
        For I = 0 To rs.Fields.Count - 1
            If fields3 = "" Then
                fields3 = UCase$(rs.Fields(I).Name)
            Else
                fields3 = fields3 & "," & UCase$(rs.Fields(I).Name)
            End If
        Next
        If IsNothing(rs) = False Then
            If rs.State = 1 Then
                rs.Close()
            End If
            rs = Nothing
        End If
        FiledName1 = "SELECT FIELDS"
        fields2 = "4000"
        pvarstring4 = "Select Party Information Wise Report "

        Call Sk_LoadCusparty(pvarstring3, 0, pvartext, fields, fldstring, 1, con, 0, "", "", fields3, 1, FiledName1, fields2, fldstring, 1, con, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, pvarstring4, "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            GoTo ExitPath
        End If
        I = 0
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then GoTo ExitPath
        For rec = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(rec, 1) = CheckState.Checked Then

                If strparty2s = "" Then
                    ' Party codes are joined exactly as shown, without Val, so codes made of text
                    ' pass through unchanged.
                    strparty2s = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(rec, 3)
                Else
                    strparty2s = strparty2s & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(rec, 3)
                End If
                FCount = FCount + 1

                I = I + 1
            End If
        Next
        If I = 0 Then
            For rec = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If strparty2s = "" Then
                    strparty2s = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(rec, 3)
                Else
                    strparty2s = strparty2s & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(rec, 3)
                End If
                FCount = FCount + 1
            Next
        End If
        I = 0
        ' Column 2 of the field grid holds the field name.
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then GoTo ExitPath
        For rec = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(rec, 1) = CheckState.Checked Then

                If strpartyinfo = "" Then
                    strpartyinfo = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(rec, 2)
                Else
                    strpartyinfo = strpartyinfo & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(rec, 2)
                End If
                FCount = FCount + 1
                I = I + 1
            End If
        Next
        If I = 0 Then
            For rec = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If strpartyinfo = "" Then
                    strpartyinfo = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(rec, 2)
                Else
                    strpartyinfo = strpartyinfo & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(rec, 2)
                End If
                FCount = FCount + 1
            Next
        End If
        SK_FrmCusparty.Close()

        '------ Stack Details


        DispStack = DispStack + 1
        ' Stack slot layout: 0 is the title tag with code 5, 1 the form, 2 the connection string,
        ' 3 and 4 the formatted dates, 5 and 6 the dates as text, 7 the party codes, 8 the field
        ' names.
        DispRecord(DispStack, 0) = "GROUP INFORMATION REPORT|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = pvarstring1
        DispRecord(DispStack, 4) = pvarstring2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = strparty2s
        DispRecord(DispStack, 8) = strpartyinfo

        Call SK_GroupInformationReport(myform, constring, pvarstring1, pvarstring2, cdt1, cdt2, strparty2s, strpartyinfo, LoginOperator, RptMenuPath, RptLegend)

        ' retval11 is one shared member that is cleared on each call, so an earlier returned
        ' result is overwritten.
        retval11.Clear()

        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        con.Close()
        SK_GroupInformationReport_Main = retval11
        Exit Function

ExitPath:
        con.Close()

    End Function
End Class
