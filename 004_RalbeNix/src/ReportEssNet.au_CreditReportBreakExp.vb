Option Strict Off
Option Explicit On

Imports ADODB
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Fills myform's MSHFlexGrid1 with one row per credit detail line whose status is B or E, for
    ''' credit dates from cdt1 to cdt2. It ends with a totals row and a user log entry. myform is
    ''' late bound, so it must expose Show, Text, Label3 and MSHFlexGrid1.
    ''' </summary>
    Public Sub au_CreditReportBreakExp(ByVal myform As Object, ByVal constring As String, ByVal P_dt1 As String, ByVal P_dt2 As String, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Every failing statement is skipped and the next one runs. A connection or query that
        ' fails to open stops the report with a message; a missing field or a null value only
        ' leaves cells, totals or the log incomplete.
        On Error Resume Next
        Dim goFrm As New clsPmsErrorLog
        Dim cnt As New ADODB.Connection
        cnt.Open(constring)
        If cnt.State <> 1 Then
            MsgBox(Err.Description)
            Exit Sub
        End If
        Dim i As Integer
        Dim tit As Integer
        Dim status1 As String = ""
        Dim sDate As String = ""
        Dim creditno As String = ""
        Dim total As Double
        Dim total1 As Double

        Dim TVoucherAmountNet As Double
        Dim TVoucherBalAmountNet As Double
        Dim rscredi As New ADODB.Recordset
        Dim rsdetail As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim rsTarCal As New Recordset
        Dim rsCredit As New ADODB.Recordset
        Dim lastrow As Long
        Dim rs As Integer
        Dim TotalMarketedinChallan As Long

        Dim outstring As String
        Dim ff(12) As String
        Dim myDoc As Object
        Dim charge As Double
        Dim TotalOutstanding As Double
        Dim SheetName As String = ""
        Dim OTemp As Double
        ' The form is shown before the grid is filled, so it stays visible behind the progress
        ' window while rows are added.
        myform.Show()
        tit = 0
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        myform.MSHFlexGrid1.Rows = 4
        ' Twelve columns match ff(1) to ff(12). ff(0) is never used, so the header loop reads
        ' ff(tit + 1).
        myform.MSHFlexGrid1.set_Cols(12)
        ' Row 0 is the only fixed row and holds the headers; data starts at row 1.
        myform.MSHFlexGrid1.fixedRows = 1
        ff(1) = "CNO"
        ff(2) = "CREDIT DATE"
        ff(3) = "PRODUCT NAME"
        ff(4) = "COMPANY NAME"
        ' The batch column header text comes from BatchName, not from a fixed string.
        ff(5) = BatchName(constring)
        ff(6) = "QTY"
        ff(7) = "FREE"
        ff(8) = "AMT"
        ff(9) = "STATUS"
        ff(10) = "PARTY NAME"
        ff(11) = "HQtr"
        ff(12) = "AREA"

        ' Column tit takes header ff(tit + 1), so columns 0 to 11 map to ff(1) to ff(12).
        For tit = 0 To 11
            'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            myform.MSHFlexGrid1.set_TextMatrix(0, tit, ff(tit + 1))

        Next
        ' Widths are in twips, in the same column order as the headers.
        myform.MSHFlexGrid1.set_ColWidth(0, 800)
        myform.MSHFlexGrid1.set_ColWidth(1, 1500)
        myform.MSHFlexGrid1.set_ColWidth(2, 3000)
        myform.MSHFlexGrid1.set_ColWidth(3, 2500)
        myform.MSHFlexGrid1.set_ColWidth(4, 1200)
        myform.MSHFlexGrid1.set_ColWidth(5, 1000)
        myform.MSHFlexGrid1.set_ColWidth(6, 1000)
        myform.MSHFlexGrid1.set_ColWidth(7, 1500)
        myform.MSHFlexGrid1.set_ColWidth(8, 1500)
        myform.MSHFlexGrid1.set_ColWidth(9, 2500)
        myform.MSHFlexGrid1.set_ColWidth(10, 1500)
        myform.MSHFlexGrid1.set_ColWidth(11, 1500)

        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        ' Alignment 1 is flexAlignLeftCenter and 7 is flexAlignRightCenter. Only QTY, FREE and
        ' AMT, columns 5 to 7, are right aligned. Each column is set for both the fixed header
        ' cell and the body cells.
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        myform.MSHFlexGrid1.set_ColAlignment(3, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        myform.MSHFlexGrid1.set_ColAlignment(4, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 1)
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 7)
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 7)
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(7, 7)

        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        myform.MSHFlexGrid1.set_ColAlignment(8, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(8, 1)
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        myform.MSHFlexGrid1.set_ColAlignment(9, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(9, 1)
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        myform.MSHFlexGrid1.set_ColAlignment(10, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(10, 1)
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        myform.MSHFlexGrid1.set_ColAlignment(11, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(11, 1)

        ' Rebuilds the label font with its current name and size, changing only the style to bold.
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, CSng(myform.Label3.Font.size), FontStyle.Bold)
        myform.Text = "|| Product Wise Credit Report (Breakage/Expiry) ||"
        ' The caption uses cdt1 and cdt2, the same values the query filters on. It is also the
        ' text logged at the end.
        myform.Label3.Text = " Credit Report (Breakage/Expiry) Product Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        ' i is the next grid row to write. It starts under the header and ends one past the last
        ' data row.
        i = 1
        ' A fresh Recordset is created so Open runs on a closed object.
        rsCredit = Nothing
        rsCredit = New Recordset
        outstring = ""

        ' Jet date literals between # signs are read month first, so the query uses MM/dd/yyyy
        ' while the captions use dd/MM/yy. BETWEEN includes both end dates. Because the WHERE
        ' clause tests c.creditdate, detail lines with no matching credit header drop out despite
        ' the LEFT JOIN. TOP 1 keeps the company lookup to a single value even if party holds the
        ' code twice. Sorting by date, then note number, keeps each note's lines together.
        outstring = "SELECT cd.*, c.creditdate, c.pcode AS CreditPcode," & _
                    " pr.pname AS ProductName, pr.company AS ProductCompany, (SELECT TOP 1 pname FROM party WHERE pcode = pr.company) AS CompanyName, cp.pname AS PartyName, cp.partydistrict," & _
                    " dist.districtname, ar.areaname" & _
                    " FROM (((((creditdetail AS cd LEFT JOIN credit AS c ON cd.creditno = c.creditno) LEFT JOIN product AS pr ON cd.pno1 = pr.pno1) LEFT JOIN party AS cp ON c.pcode = cp.pcode) LEFT JOIN district AS dist ON cp.partydistrict = dist.districtno) LEFT JOIN area AS ar ON dist.areano = ar.areano)" & _
                    " WHERE c.creditdate BETWEEN #" & Format(cdt1, "MM/dd/yyyy") & "# AND #" & Format(cdt2, "MM/dd/yyyy") & "#" & _
                    " AND (cd.status='B' OR cd.status='E') ORDER BY c.creditdate, cd.creditno"

        ' Cursor type 3 is adOpenStatic and lock type -1 is adLockUnspecified. A static cursor is
        ' what makes RecordCount and AbsolutePosition return real numbers; the progress step below
        ' depends on them.
        rsCredit.Open(outstring, cnt, 3, -1)
        If rsCredit.State <> 1 Then
            MsgBox(Err.Description)
            cnt.Close()
            Exit Sub
        End If
        total = 0
        ' MoveFirst on an empty recordset raises an error, so it is guarded by the count.
        If rsCredit.RecordCount > 0 Then
            rsCredit.MoveFirst()
        End If
        Dim rowno As Integer
        Dim str7 As String
        While Not rsCredit.EOF
            ' lastrow takes this position and is what the first-record test checks.
            rowno = rsCredit.AbsolutePosition
            Dim amt As String

            lastrow = rowno

            Dim mysheetname As String
            str7 = "Credit Report(Breakage/Expiry) From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            ' AbsolutePosition is 1-based, so the first record opens the progress window and keeps
            ' its handle in rs. Every later record polls that handle. When pmsProcessStatus
            ' returns True, it has closed the progress window; the recordset and connection are
            ' closed and the sub exits, with no totals row and no log entry.
            If Val(lastrow) = 1 Then
                rs = pmsSetProcess("Please Wait !!! Preparing Report.....", str7)
            Else
                If pmsProcessStatus(rs, "") Then
                    rsCredit.Close()
                    cnt.Close()
                    Exit Sub
                End If
            End If
            Dim mystr As String
            mystr = "Gathering Information....."
            'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            myform.MSHFlexGrid1.set_TextMatrix(i, 0, LTrim(RTrim(rsCredit.Fields("creditno").Value)))

            ' A null note number leaves creditno holding the previous record's value.
            If Not IsDBNull(rsCredit.Fields("creditno").Value) Then
                creditno = rsCredit.Fields("creditno").Value
            End If
            If Not IsDBNull(rsCredit.Fields("creditdate").Value) Then
                'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                myform.MSHFlexGrid1.set_TextMatrix(i, 1, Format(rsCredit.Fields("creditdate").Value, "dd/MM/yy"))
            Else
                'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                myform.MSHFlexGrid1.set_TextMatrix(i, 1, "")
            End If
            If Not IsDBNull(rsCredit.Fields("ProductName").Value) Then
                'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                'UPGRADE_WARNING: Couldn't resolve default property of object myform.MSHFlexGrid1.TextMatrix(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                myform.MSHFlexGrid1.set_TextMatrix(i, 2, rsCredit.Fields("ProductName").Value)
            Else
                'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                myform.MSHFlexGrid1.set_TextMatrix(i, 2, "")
            End If
            If Not IsDBNull(rsCredit.Fields("CompanyName").Value) Then
                'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                'UPGRADE_WARNING: Couldn't resolve default property of object myform.MSHFlexGrid1.TextMatrix(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                myform.MSHFlexGrid1.set_TextMatrix(i, 3, rsCredit.Fields("CompanyName").Value)
            Else
                'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                myform.MSHFlexGrid1.set_TextMatrix(i, 3, "")
            End If
            'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            myform.MSHFlexGrid1.set_TextMatrix(i, 4, rsCredit.Fields("batchno").Value)
            'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            myform.MSHFlexGrid1.set_TextMatrix(i, 5, rsCredit.Fields("quantity").Value)
            ' The quantity total is summed from the grid text just written, not from the field. A
            ' cell that cannot convert to Double fails the addition, and under Resume Next total1
            ' stays as it was.
            total1 = total1 + myform.MSHFlexGrid1.get_TextMatrix(i, 5)
            'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            'UPGRADE_WARNING: Couldn't resolve default property of object myform.MSHFlexGrid1.TextMatrix(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'

            myform.MSHFlexGrid1.set_TextMatrix(i, 6, rsCredit.Fields("quantityfree").Value)
            'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            myform.MSHFlexGrid1.set_TextMatrix(i, 7, Format(rsCredit.Fields("amount").Value, "########0.00"))
            ' Only the letters listed get a caption; any other status leaves the STATUS cell
            ' blank.
            status1 = ""
            If rsCredit.Fields("status").Value = "F" Then
                status1 = "Sales Return"
            ElseIf rsCredit.Fields("status").Value = "B" Then
                status1 = "Breakage"
            ElseIf rsCredit.Fields("status").Value = "E" Then
                status1 = "Expired"
            ElseIf rsCredit.Fields("status").Value = "P" Then
                status1 = "Price Diff."
            End If
            'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            myform.MSHFlexGrid1.set_TextMatrix(i, 8, status1)
            ' These three columns have no Else branch. A null value leaves the cell as it was,
            ' which is blank, because each data row is freshly added and written once.
            If Not IsDBNull(rsCredit.Fields("PartyName").Value) Then
                'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                'UPGRADE_WARNING: Couldn't resolve default property of object myform.MSHFlexGrid1.TextMatrix(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                myform.MSHFlexGrid1.set_TextMatrix(i, 9, rsCredit.Fields("PartyName").Value)
            End If
            If Not IsDBNull(rsCredit.Fields("districtname").Value) Then
                'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                'UPGRADE_WARNING: Couldn't resolve default property of object myform.MSHFlexGrid1.TextMatrix(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                myform.MSHFlexGrid1.set_TextMatrix(i, 10, rsCredit.Fields("districtname").Value)
            End If
            If Not IsDBNull(rsCredit.Fields("areaname").Value) Then
                'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                'UPGRADE_WARNING: Couldn't resolve default property of object myform.MSHFlexGrid1.TextMatrix(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                myform.MSHFlexGrid1.set_TextMatrix(i, 11, rsCredit.Fields("areaname").Value)
            End If
            ' The amount total adds the raw field, not the two-decimal text shown in column 7. A
            ' null amount fails the addition and is skipped, so it counts as nothing.
            total = total + rsCredit.Fields("amount").Value

            'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            ' Layout rule: row 0 is the header, data goes in rows 1 to n, and Rows ends at 4 + n.
            ' Because Rows grows by one after each write, rows i + 1 and i + 2 always exist. For
            ' example, with 3 lines, data fills rows 1 to 3, i ends at 4, row 4 stays blank and
            ' the totals go in row 5 of 7. With no lines, the totals land in row 2 and read "TOTAL
            ' : 0".
            i = i + 1
            If Not IsNothing(rsdetail) Then
                If rsdetail.state = 1 Then
                    rsdetail.close()
                End If
                rsdetail = Nothing
            End If
            If Not IsNothing(rsTarCal) Then
                If rsTarCal.state = 1 Then
                    rsTarCal.close()
                End If
                rsTarCal = Nothing
            End If
            If Not IsNothing(rscredi) Then
                If rscredi.state = 1 Then
                    rscredi.close()
                End If
                rscredi = Nothing
            End If
            If Not IsNothing(rs2) Then
                If rs2.state = 1 Then
                    rs2.close()
                End If
                rs2 = Nothing
            End If
            rsCredit.MoveNext()
        End While
        ' Close is called only when state is 1 (adStateOpen), since closing a closed recordset
        ' raises an error. The totals row that follows sits at row i + 1, one past the blank row.
        ' Each of its cells is made current through row and col before cellbackcolor is set,
        ' because cellbackcolor colours only the current cell. Its label shows i - 1, the number
        ' of detail lines written.
        If Not IsNothing(rsCredit) Then
            If rsCredit.state = 1 Then
                rsCredit.close()
            End If
            rsCredit = Nothing
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object myform.MSHFlexGrid1.row. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        myform.MSHFlexGrid1.row = i + 1
        'UPGRADE_WARNING: Couldn't resolve default property of object myform.MSHFlexGrid1.col. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        myform.MSHFlexGrid1.col = 3
        'UPGRADE_WARNING: Couldn't resolve default property of object myform.MSHFlexGrid1.cellbackcolor. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        myform.MSHFlexGrid1.set_TextMatrix(i + 1, 3, "TOTAL : " & LTrim(RTrim((i - 1).ToString)))

        'UPGRADE_WARNING: Couldn't resolve default property of object myform.MSHFlexGrid1.row. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        myform.MSHFlexGrid1.row = i + 1
        'UPGRADE_WARNING: Couldn't resolve default property of object myform.MSHFlexGrid1.col. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        myform.MSHFlexGrid1.col = 5
        'UPGRADE_WARNING: Couldn't resolve default property of object myform.MSHFlexGrid1.cellbackcolor. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        myform.MSHFlexGrid1.set_TextMatrix(i + 1, 5, Val(total1))
        'UPGRADE_WARNING: Couldn't resolve default property of object myform.MSHFlexGrid1.row. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        myform.MSHFlexGrid1.row = i + 1
        'UPGRADE_WARNING: Couldn't resolve default property of object myform.MSHFlexGrid1.col. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        myform.MSHFlexGrid1.col = 7
        'UPGRADE_WARNING: Couldn't resolve default property of object myform.MSHFlexGrid1.cellbackcolor. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Cols has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        'UPGRADE_WARNING: Lower bound of collection myform.MSHFlexGrid1.Rows has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        myform.MSHFlexGrid1.set_TextMatrix(i + 1, 7, Format(Val(total), "########0.00"))
        ' Closes the progress window opened on the first record.
        pmsCloseProcess(rs)
        ' Only the first 200 characters of the caption are passed to the log, together with the
        ' form title and LoginOperator.
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        ' The connection is closed here on the path that reaches the end of the report.
        cnt.close()
        rscredi = Nothing
        rsdetail = Nothing
        rs2 = Nothing
        rsTarCal = Nothing
        rsCredit = Nothing

        ' Forces a collection so the recordset and connection wrappers dropped above can be
        ' reclaimed now rather than at some later collection.
        GC.Collect()
    End Sub

End Class
