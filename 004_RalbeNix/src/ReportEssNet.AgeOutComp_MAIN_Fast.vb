Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.Data.OleDb
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Collections.Specialized
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class ReportEssNet

    Public Function AgeOutComp_MAIN_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Int32 = 0)
        ' Fast-mode entry point. It passes True for pmsUseFastMode, which reaches only AgeOutComp
        ' and not MR_AgeOutComp.
        Return AgeOutComp_MAIN(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat, True)
    End Function
    Public Function AgeOutComp_MAIN(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Int32 = 0, Optional ByVal pmsUseFastMode As Boolean = False)
        ' Failures here do not stop the method. A failed query, dialog or grid read carries on
        ' with whatever values are already set.
        On Error Resume Next
        Dim Errmsg As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim Sql1, Sql, showcols As String
        cdt1 = cddt1 : cdt2 = cddt2
        Dim cmonthyear, sdt2 As String
        Dim NoMaxAmtLimit As Int32
        Dim cid As Int32
        Dim Rs1 As ADODB.Recordset
        Dim fdate As Date
        Dim custstr As String
        Dim OnlyFut As Int32
        Dim DepoCustOnly As Int32


        If UseReportDateUniv = False Then
            If 1 = 1 Then
                Rs1 = New ADODB.Recordset
                Sql = "SELECT yearfrom, yearto,prefix From company"

                Rs1.Open(Sql, cn, ADODB.CursorTypeEnum.adOpenStatic)
                ' An unset Date equals midnight of its minimum value, so comparing with "12:00:00
                ' AM" treats a blank date as missing. Missing dates then fall back to the company
                ' financial year.
                If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                    cdt1 = Rs1.Fields("yearfrom").Value
                    cdt1.AddDays(-1)
                    cdt2 = Rs1.Fields("yearto").Value
                    cdt1.AddDays(1)
                    ' fdate is only assigned in this branch. Elsewhere it stays the default Date
                    ' and is still passed to the reports and stored on the stack.
                    fdate = Rs1.Fields("yearfrom").Value
                    cdt1.AddDays(-1)
                Else
                    cdt1 = cddt1 : cdt2 = cddt2
                End If
                Rs1.Close()


                ' A dialog result of 5 ends the menu step with no report and a Nothing return.
                If Sk_CallDateDialog(constring, 0) = 5 Then cn.Close() : Exit Function
            End If
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then cn.Close() : Exit Function
            End If
        End If


        ' These are the month-first text forms of the range. They go to the report calls and into
        ' stack slots 3 and 4.
        cmonthyear = Format(cdt1, "MM/dd/yyyy")
        sdt2 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1 : cddt2 = cdt2
        '----------------------------------------------------------------Party Name
        Sql1 = "SELECT DISTINCT(party.pname),party.pcode FROM party where accounttype=2 order by pname"
        showcols = "SHOW COLLECTION COL,ALL COMPANY"
        Dim Showstr As String = "Select Party Wise Report"
        Sk_LoadCusparty(Sql1, 0, "PARTY NAME,PARTY PCODE", "3000,2000", "1,1", 1, cn, 0, "", "EFFECTED BY CLEAR DATE", showcols, 1, "SELECT TYPE", "3000", "1", 1, cn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, Showstr, "", "", False)

        ' Reject closes the step without touching the stack or retval11.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            SK_FrmCusparty.Close()
            cn.Close()
        Else

            Dim abc As Int32
            Dim xxx

            abc = 0
            ' If the grid holds only its header row there are no parties, so nothing runs.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then SK_FrmCusparty.Close() : cn.Close() : Exit Function
            For xxx = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1 Step 1
                ' Column 1 holds the tick flag and column 3 the party code. The ticked codes build
                ' a comma-separated list.
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(xxx, 1) = 1 Then
                    If custstr = "" Then
                        custstr = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(xxx, 3)
                    Else
                        custstr = custstr & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(xxx, 3)
                    End If
                    cid = cid + 1
                    abc = abc + 1
                End If
            Next
            ' If nothing is ticked, every listed party is included.
            If abc = 0 Then
                For xxx = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1 Step 1
                    If custstr = "" Then
                        custstr = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(xxx, 3)
                    Else
                        custstr = custstr & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(xxx, 3)
                    End If
                    cid = cid + 1
                Next
            End If

            If SK_FrmCusparty.Check1.Checked = True Then
                OnlyFut = 1
            Else
                OnlyFut = 0
            End If

            ' Row 1 of the option grid chooses MR_AgeOutComp instead of AgeOutComp. Row 2 sets the
            ' deposit-only flag.
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
                NoMaxAmtLimit = 1
            Else
                NoMaxAmtLimit = 0
            End If

            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1 Then
                DepoCustOnly = 1
            Else
                DepoCustOnly = 0
            End If


            ' The form and connection close before either report runs. The reports get constring,
            ' not this connection.
            SK_FrmCusparty.Close()
            cn.Close()
            If custstr = "" Then Exit Function
            If NoMaxAmtLimit = 1 Then

                ' DispStack is ByVal, so the caller only sees the new depth through retval11.
                ' DispRecord needs room for this row and columns 0 to 10.
                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "Purchase OutStanding, OutStanding Agewise |PMS|" & CInt(5)
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = cmonthyear
                DispRecord(DispStack, 4) = sdt2
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = custstr
                DispRecord(DispStack, 8) = CStr(OnlyFut)
                DispRecord(DispStack, 9) = CStr(fdate)
                DispRecord(DispStack, 10) = CStr(DepoCustOnly)
                MR_AgeOutComp(myform, constring, cmonthyear, sdt2, cdt1, cdt2, custstr, OnlyFut, fdate, DepoCustOnly, LoginOperator, RptMenuPath, RptLegend, letterformat)
            Else

                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "Purchase OutStanding, OutStanding Agewise|PMS|" & CInt(5)
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = cmonthyear
                DispRecord(DispStack, 4) = sdt2
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = custstr
                DispRecord(DispStack, 8) = CStr(OnlyFut)
                DispRecord(DispStack, 9) = CStr(fdate)
                DispRecord(DispStack, 10) = CStr(DepoCustOnly)

                AgeOutComp(myform, constring, cmonthyear, sdt2, cdt1, cdt2, custstr, OnlyFut, fdate, DepoCustOnly, LoginOperator, RptMenuPath, RptLegend, letterformat, pmsUseFastMode)

            End If
            ' retval11 must already exist. Key "1" carries the new stack depth and key "2" the
            ' updated records.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            Return (retval11)
        End If
    End Function
End Class
