Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports RalbeNix._Global
Imports RalbeNix.ReportModule
Imports System.Drawing.Drawing2D
Imports RalbeNix.ReportEprModule

Partial Public Class ReportEssNet

#Region "Sale Bill Report Party Billwise"

    ''' <summary>
    ''' Grid redraw is switched off while the report is built and switched back on afterwards, so
    ''' the grid repaints once instead of for every cell.
    ''' </summary>
    Function SaleReportBillParty_Main_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        myform.MSHFlexGrid1.Redraw = False
        Dim tt As Object
        tt = SaleReportBillParty_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat)
        myform.MSHFlexGrid1.Redraw = True
        Return tt
    End Function
    Function SaleReportBillParty_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim errdisp As New clsPmsErrorLog
        Dim conn As New ADODB.Connection
        conn.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0

        cdt1 = cddt1
        cdt2 = cddt2

        Dim MyString, CheckString, CheckString1 As String
        Dim cst, cen As String
        Dim sourcefield, column_Renamed, columntotal, title, columnwidth, alignment As String
        Dim masters As Integer
        Dim I As Integer
        Dim rowcheck As Integer
        Dim CNT1 As Integer
        Dim autypestring As String
        Dim inidate As Date

        If UseReportDateUniv = False Then
            Dim objrs As New ADODB.Recordset
            Dim dayoffset1 As Date
            MyString = "SELECT yearfrom, yearto,prefix From company"
            objrs.Open(MyString, conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            ' Comparing with "12:00:00 AM" matches an unset Date, so a missing period falls back
            ' to the company's financial year.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = objrs.Fields("yearfrom").Value
                dayoffset1 = cdt1.AddDays(-1)
                cdt2 = objrs.Fields("yearto").Value
                dayoffset1 = cdt1.AddDays(1)
                ' inidate is set only here; on every other path it keeps its default and is still
                ' stored on the stack.
                inidate = objrs.Fields("yearfrom").Value
                dayoffset1 = cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            objrs.Close()
            ' A result of 5 from the date dialog abandons the report without building anything.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                conn.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    conn.Close()
                    Exit Function
                End If
            End If
        End If
        ' The dates go into #...# literals in the query below, which read dates as month/day/year.
        cst = Format(cdt1, "MM/dd/yyyy")
        cen = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2
        CheckString = "|SL|Sale, Transferout"
        sourcefield = "Select type"
        column_Renamed = "2000"
        columntotal = "1"
        ' UNION drops duplicate rows, so a party with both sales and transfers in the period is
        ' listed once.
        CheckString1 = "select party.pname,party.pcode from party left join sale on sale.pcode=party.pcode where party.accounttype=1 and sale.invdate between # " & cst & "# and # " & cen & "#  union select party.pname,party.pcode from party left join transferout on transferout.pcode=party.pcode where party.accounttype=1 and transferout.invdate between # " & cst & "# and # " & cen & "#  order by party.pname"
        title = "Party Name, Pcode"
        columnwidth = "4000,1000"
        alignment = "1,1"
        Dim formtext As String
        formtext = "Select Invoice Type Party Wise Report"
        Sk_LoadCusparty(CheckString, 1, sourcefield, column_Renamed, columntotal, 1, conn, 0, "", "", CheckString1, 0, title, columnwidth, columntotal, 1, conn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, formtext)
        ' Rejecting the selection jumps to label 1 at the end and returns Nothing.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            GoTo 1
        End If
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then GoTo 1
        'Added 02/03/2004
        If ((SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1) And (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1)) Or ((SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 0) And (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 0)) Then
            masters = 1
        Else
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                masters = 2
            ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                masters = 3
            End If
        End If

        rowcheck = 0

        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then GoTo 1
        ' Column 3 of the ticked type rows is joined with commas; ticked codes A and B give "A,B".
        For I = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(I, 1) = 1 Then
                If autypestring = "" Then
                    autypestring = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(I, 3)
                Else
                    autypestring = autypestring & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(I, 3)
                End If
                CNT1 = CNT1 + 1
                rowcheck = rowcheck + 1
            End If
        Next
        ' With nothing ticked, every type row is used, so an empty selection means all types.
        If rowcheck = 0 Then
            For I = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If autypestring = "" Then
                    autypestring = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(I, 3)
                Else
                    autypestring = autypestring & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(I, 3)
                End If
                CNT1 = CNT1 + 1
            Next
        End If

        ' Both grids on the selection form have been read by this point, so it can be closed.
        SK_FrmCusparty.Close()

        If autypestring = "" Then GoTo 1

        'Changed on 24/02/2009
        DispStack = DispStack + 1

        DispRecord(DispStack, 0) = "Sale Report Party Billwise" & "|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = cst
        DispRecord(DispStack, 4) = cen
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(masters)
        DispRecord(DispStack, 8) = autypestring
        DispRecord(DispStack, 9) = CStr(inidate)
        SaleReportBillParty(myform, constring, cst, cen, cdt1, cdt2, masters, autypestring, inidate, LoginOperator, RptMenuPath, RptLegend, letterformat)
        'End Changed

        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        conn.Close()
        Return retval11
1:
        SK_FrmCusparty.Close()
        conn.Close()
    End Function
#End Region
End Class
