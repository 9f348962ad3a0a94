Imports System
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.Data.OleDb
Imports System.Data.odbc
Imports Microsoft.VisualBasic.Compatibility
Imports System.Collections.Specialized
Partial Public Class ReportEssNet
    Function MR_Companycashcredit(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Errors are resumed, so a failed open, query or dialog does not stop the routine, and
        ' later lines run with whatever values were left.
        On Error Resume Next
        Dim clsErrorLogFile As New clsPmsErrorLog
        Dim conpms As New Connection
        Dim sjd As ADODB.Recordset
        conpms.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        cdt1 = cddt1
        cdt2 = cddt2
        Dim cc_frmdte As String
        Dim cc_todte As String
        Dim sqlyear As String
        Dim dt As Date
        If UseReportDateUniv = False Then
            sjd = New ADODB.Recordset
            sqlyear = "SELECT yearfrom, yearto,prefix From company"
            sjd.Open(sqlyear, conpms, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            ' A date equal to a bare midnight time matches an unassigned Date, so an unset start
            ' or end falls back to the financial year read from the company table.
            If (IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM")) Or (IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM")) Then
                cdt1 = CDate(sjd.Fields("yearfrom").Value)
                cdt1.AddDays(-1)
                cdt2 = CDate(sjd.Fields("yearto").Value)
                cdt1.AddDays(1)
                dt = CDate(sjd.Fields("yearfrom").Value)
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            sjd.Close()
            ' If the date dialog returns 5, the routine ends without running a report.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                conpms.Close()
                Exit Function
            End If
        Else
            If (IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM")) Or (IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM")) Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    conpms.Close()
                    Exit Function
                End If
            End If
        End If
        ' For example, 1 April 2023 becomes "04/01/2023".
        cc_frmdte = Format(cdt1, "MM/dd/yyyy")
        cc_todte = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        Dim totflg As Integer
        Dim lgrpcd As String
        Dim sql As String
        sql = "select  party.pname,party.pcode from party where accounttype=2  order by party.pname"
        Dim fldn As String
        fldn = "COMPANY,CODE"

        Dim fldw As String
        fldw = "2500,800"

        Dim colmn As String
        colmn = "1,1"

        Dim ctitle As String
        ctitle = "Product Detail"


        Dim fcolor As String
        fcolor = "Select"

        Dim fw1 As String
        fw1 = "2500"


        Dim bcolor As String
        bcolor = "1"

        Dim checkc As String
        checkc = "Select Company Wise / Produt Detail"
        Sk_LoadCusparty(sql, 0, fldn, fldw, colmn, 1, conpms, 0, "", "", ctitle, 1, fcolor, fw1, bcolor, 1, conpms, "", 0, "", "", "", False, Nothing, "", False, "", "", "", False, Nothing, "", False, 0, 0, 0, 0, 0, 0, False, checkc, "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            conpms.Close()
        Else

            ' A single row means the grid has only its header and no companies to pick.
            If SK_FrmCusparty.MSHFlexGrid1.rows = 1 Then
                conpms.Close()
                Exit Function
            End If
            totflg = 0
            Dim row
            ' Column 1 holds the tick (1 means selected) and column 3 holds the party code. Ticked
            ' codes are joined into a comma list, for example "P01,P07".
            For row = 1 To SK_FrmCusparty.MSHFlexGrid1.rows - 1

                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(row, 1) = 1 Then
                    If lgrpcd = "" Then
                        lgrpcd = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(row, 3)
                    Else
                        lgrpcd = lgrpcd & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(row, 3)
                    End If
                    totflg = 1
                End If
            Next

            ' When nothing is ticked, every listed code is used, so an empty selection means all
            ' companies.
            If totflg = 0 Then
                For row = 1 To SK_FrmCusparty.MSHFlexGrid1.rows - 1

                    If lgrpcd = "" Then
                        lgrpcd = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(row, 3)
                    Else
                        lgrpcd = lgrpcd & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(row, 3)
                    End If

                Next

            End If


            Dim checkflg As Integer
            checkflg = 0
            ' The tick in row 1, column 1 of the second grid chooses the detail report instead of
            ' the summary.
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
                checkflg = 1
            Else
                checkflg = 0

            End If

            If checkflg = 1 Then
                SK_FrmCusparty.Close()

                ' The entry is pushed onto the history stack before the report runs. Slot 0 holds
                ' the title, "PMS" and 6, joined by "|". Slots 1 to 7 hold the arguments for the
                ' report call and the settled dates.
                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "Company Cash Credit Detail Report" & "|" & "PMS" & "|" & 6
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = lgrpcd
                DispRecord(DispStack, 4) = cc_frmdte
                DispRecord(DispStack, 5) = cc_todte
                DispRecord(DispStack, 6) = CStr(cdt1)
                DispRecord(DispStack, 7) = CStr(cdt2)

                MR_Companycashcreditdetail(myform, constring, lgrpcd, cc_frmdte, cc_todte)
                ' Key "1" returns the new stack depth and key "2" returns the record array.
                retval11.Clear()
                retval11.Add("1", DispStack)
                retval11.Add("2", DispRecord)

                conpms.Close()

                Return retval11

            Else
                SK_FrmCusparty.Close()

                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "Company Cash Credit Report" & "|" & "PMS" & "|" & 6
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = lgrpcd
                DispRecord(DispStack, 4) = cc_frmdte
                DispRecord(DispStack, 5) = cc_todte
                DispRecord(DispStack, 6) = CStr(cdt1)
                DispRecord(DispStack, 7) = CStr(cdt2)

                MR_Companycashcdt(myform, constring, lgrpcd, cc_frmdte, cc_todte)
                retval11.Clear()
                retval11.Add("1", DispStack)
                retval11.Add("2", DispRecord)

                conpms.Close()


                Return retval11

            End If
        End If
    End Function
End Class
