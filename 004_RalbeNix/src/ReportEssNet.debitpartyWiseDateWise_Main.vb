Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.Compatibility


Imports ADODB
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Shows the party and bill-series picker for a date range, records the request on the display
    ''' stack, then builds the debit report. Returns a dictionary with the new stack index under "1"
    ''' and the record array under "2". Every early exit returns Nothing.
    ''' </summary>
    Public Function debitpartyWiseDateWise_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        ' From here on, a failing line does not stop the function. Execution simply continues with
        ' the next statement.
        On Error Resume Next
        Dim i As Object
        Dim dbvaraa1 As New clsPmsErrorLog
        Dim conn As ADODB.Connection
        Dim rs As ADODB.Recordset

        conn = New ADODB.Connection
        conn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""

        Dim mstr1 As String
        Dim cddt1Vt As String
        Dim cddt2Vt As String
        Dim partycriteria As String
        Dim fieldlist As String
        Dim keycolumn As String
        Dim keycolumn2 As String
        Dim mstr As String
        Dim str6 As String
        Dim billSelectStr As String
        Dim retcolumn As String
        Dim fmt As String
        Dim fmt1 As String
        Dim partylist As String
        Dim serieslist As String
        Dim pdt As Date
        Dim totalbillseries As Integer
        Dim opt As Integer
        Dim totalcount As Integer
        Dim checkcount As Integer

        rs = New ADODB.Recordset
        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then
            Dim rs1 As ADODB.Recordset
            rs1 = New ADODB.Recordset
            mstr1 = "SELECT yearfrom, yearto,prefix From company"
            rs1.Open(mstr1, conn, ADODB.CursorTypeEnum.adOpenStatic)

            ' An invalid or midnight-only date counts as unset. In that case the range is taken
            ' from the company's yearfrom and yearto.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or (IsDate(cdt2) = False Or cdt2 = "12:00:00 AM") Then
                cdt1 = rs1("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs1("yearto").Value
                cdt1.AddDays(1)
                pdt = rs1("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs1.Close()
            ' A return of 5 from the date dialog ends the function before any picker is shown.
            If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then
                conn.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or (IsDate(cdt2) = False Or cdt2 = "12:00:00 AM") Then
                If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then
                    conn.Close()
                    Exit Function
                End If
            End If
        End If

        ' The query below uses #...# date literals, which expect month-first order. For example, 5
        ' March 2024 becomes "03/05/2024".
        cddt1Vt = Format(cdt1, "MM/dd/yyyy")
        cddt2Vt = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        mstr1 = "|SL|Party Wise, Date Wise"
        partycriteria = "Select type"
        fieldlist = "2000"
        keycolumn = "1"
        ' The WHERE filter on debit.creditdate drops unmatched rows from the left join. Only
        ' parties of accounttype 2 that have debits in the range are listed.
        mstr = "select distinct(party.pname) as pname ,party.pcode,party.city from (party left join debit on debit.pcode=party.pcode)where debit.creditdate between # " & cddt1Vt & "# and # " & cddt2Vt & " # and party.accounttype=2 order by party.pname "
        retcolumn = "Pname, pcode, city"
        fmt = "3500,1000,2000"
        fmt1 = "1,1,"
        str6 = "SELECT seriesname FROM billseries WHERE BILLTYPE ='DBT'"
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open(str6, conn, ADODB.CursorTypeEnum.adOpenStatic)
        ' totalbillseries is a 1/0 flag, not a count. It decides whether the series picker grid is
        ' shown and whether a series list is built.
        If rs.RecordCount > 0 Then
            totalbillseries = 1
        Else
            totalbillseries = 0
        End If
        If Not IsNothing(rs) Then
            If rs.State = 1 Then
                rs.Close()
            End If
            rs = Nothing
        End If

        billSelectStr = "Select Bill Series Type"
        If totalbillseries = 1 Then
            Call Sk_LoadCusparty(mstr1, 1, partycriteria, fieldlist, keycolumn, 2, conn, 0, "", "", mstr, 0, retcolumn, fmt, fmt1, 1, conn, str6, 0, billSelectStr, fieldlist, keycolumn, 1, conn, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)
        Else
            keycolumn2 = "Select Party Or Date /  Party Wise Report"
            Call Sk_LoadCusparty(mstr1, 1, partycriteria, fieldlist, keycolumn, 2, conn, 0, "", "", mstr, 0, retcolumn, fmt, fmt1, 1, conn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, keycolumn2, "", "", False)
        End If

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            conn.Close()
        ElseIf SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Cancel")
            conn.Close()
            Exit Function
        Else
            ' The ticked option row sets opt to 1 or 2. If neither row is ticked, opt stays 0.
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                opt = 1
            ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                opt = 2
            End If

            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                conn.Close()
                Exit Function
            End If
            ' Ticked party codes are collected as a quoted, comma-separated list, for example
            ' 'P01','P07'. If nothing is ticked, every listed party is used.
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 1) = 1 Then
                    If partylist = "" Then
                        partylist = "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 2) & "'"
                    Else
                        partylist = partylist & ",'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 2) & "'"
                    End If
                    totalcount = totalcount + 1
                    checkcount = checkcount + 1
                End If
            Next
            If checkcount = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If partylist = "" Then
                        partylist = "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 2) & "'"
                    Else
                        partylist = partylist & ",'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 2) & "'"
                    End If
                    totalcount = totalcount + 1
                Next
            End If

            If totalbillseries = 1 Then
                If SK_FrmCusparty.MSHFlexGrid3.Rows = 1 Then
                    conn.Close()
                    Exit Function
                End If
                checkcount = 0
                ' Ticked series names are collected in the same quoted, comma-separated form as
                ' the parties.
                For i = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                    If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 1) = 1 Then
                        If serieslist = "" Then
                            serieslist = "'" & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 2) & "'"
                        Else
                            serieslist = serieslist & ",'" & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 2) & "'"
                        End If
                        totalcount = totalcount + 1
                        checkcount = checkcount + 1
                    End If
                Next
                If checkcount = 0 Then
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                        If serieslist = "" Then
                            serieslist = "'" & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 2) & "'"
                        Else
                            serieslist = serieslist & ",'" & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 2) & "'"
                        End If
                        totalcount = totalcount + 1
                    Next
                End If
            End If

            SK_FrmCusparty.Close()
            ' DispStack is passed ByVal, so the caller only sees the new index through the
            ' returned dictionary.
            DispStack = DispStack + 1
            ' Slots 1 to 11 hold the same values passed to DebitPartyWiseDateWise below, in the
            ' same order.
            DispRecord(DispStack, 0) = "Purchase, Debit Report Bill Copy Party/ DateWise|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = cddt1Vt
            DispRecord(DispStack, 4) = cddt2Vt
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = partylist
            DispRecord(DispStack, 8) = CStr(opt)
            DispRecord(DispStack, 9) = CStr(totalbillseries)
            DispRecord(DispStack, 10) = serieslist
            DispRecord(DispStack, 11) = CStr(pdt)
            DebitPartyWiseDateWise(myform, constring, cddt1Vt, cddt2Vt, cdt1, cdt2, partylist, opt, totalbillseries, serieslist, pdt, LoginOperator, RptMenuPath, RptLegend, letterformat)
            ' The shared dictionary is cleared so that it holds only the two keys added next.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            conn.Close()
            Return retval11
        End If
    End Function
End Class
