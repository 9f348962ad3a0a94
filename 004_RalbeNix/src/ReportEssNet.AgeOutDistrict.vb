#Region "Imports"
Imports SM = RalbeNix.SK_ModGlobal
#End Region

Partial Public Class ReportEssNet

#Region "AgeOutDistrict"
    ''' <summary>
    ''' Fills myform.MSHFlexGrid1 with an age-wise outstanding report for the districts in P_TCOM.
    ''' Each listed party gets a header, its open items and a total, and each district and the whole
    ''' run get bucket totals. myform is late-bound and must expose Label3 and MSHFlexGrid1. cdt1
    ''' and cdt2 bound the dated items.
    ''' </summary>
    Sub AgeOutDistrict(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TCOM As Object, ByVal LoginOperator As Object, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False)
        ' Every runtime error is skipped and the next statement runs. A failed query, a null field
        ' or a bad conversion therefore leaves cells blank or a total unchanged instead of
        ' stopping the report.
        On Error Resume Next
        Dim dbpms As New clsPmsErrorLog
        Dim conpms As New ADODB.Connection
        conpms.Open(constring)
        Dim lblInfo, mno, custno, ls1, ls2, gtext, dsql, lblPro As String
        Dim m_opening, m_total_party, m_jvamount, paidamt, bal As Double
        Dim m_0_30_company, m_31_60_company, m_61_90_company, m_90_more_company, m_total_company As Double
        Dim m_total_dist_all, m_total_company_net, m_total_company_all As Double
        Dim m_0_30_dist, m_31_60_dist, m_61_90_dist, m_90_more_dist, m_total_dist_net As Double
        Dim m_total_party_all, m_0_30_party, m_31_60_party, m_61_90_party, m_90_more_party, m_total_party_net As Double
        Dim m_saletotal, m_jvtotal As Double
        Dim c1, m_date As Date
        Dim PerCent As Long
        Dim cnt, lpRow, AbsPos, row, qq As Integer
        Dim rs As New ADODB.Recordset
        Dim rs1 As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim rs3 As New ADODB.Recordset
        Dim rs4 As New ADODB.Recordset
        Dim rs5 As New ADODB.Recordset
        Dim rs6 As New ADODB.Recordset
        Dim rs7 As New ADODB.Recordset
        Dim rs8 As New ADODB.Recordset
        Dim rs9 As New ADODB.Recordset
        Dim rs10 As New ADODB.Recordset
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Text = "|| OutstandingAge Wise HQtr ||"
        ' The "As On" date is today, which is also the date every ageing bucket is counted to.
        myform.Label3.Text = "OutstandingAge HQtr Wise From : " + Format(cdt1, "dd/MM/yy") + " To " + Format(cdt2, "dd/MM/yy") + " As On : " + Format(Date.Today, "dd/MM/yy")
        ' A letterformat of 0 shows the form and allows the progress window; any other value
        ' builds the grid on a hidden form.
        If letterformat = 0 Then myform.Show() Else myform.Hide()

        m_total_dist_all = 0 : m_total_company_net = 0 : m_total_company_all = 0

        ' The first row of the parameter table supplies the three ageing limits and the words that
        ' label sale and transfer lines. rs10 stays open until after the district loop because
        ' those words are read for every listed invoice.
        dsql = "select * from parameter"
        rs10 = Nothing
        rs10 = New ADODB.Recordset
        rs10.Open(dsql, conpms, ADODB.CursorTypeEnum.adOpenStatic)
        ls1 = rs10.Fields("outstandingage1").Value
        ls2 = rs10.Fields("outstandingage2").Value
        gtext = rs10.Fields("outstandingage3").Value

        ' Row 0 is the fixed header. The grid starts with five rows and grows as lines are
        ' written.
        myform.MSHFlexGrid1.Rows = 5
        myform.MSHFlexGrid1.set_Cols(12)
        myform.MSHFlexGrid1.fixedRows = 1
        Dim aTextArr(12) As String
        aTextArr(1) = "PARTY INFO"
        aTextArr(2) = "NO"
        aTextArr(3) = "AMT"
        aTextArr(4) = "DATE"
        aTextArr(5) = "LR DATE"
        aTextArr(6) = "DUE DATE"
        ' Str puts a leading space before positive numbers, hence the trims. With limits 30, 60
        ' and 90 the headers read "30 DAYS", "31-60 DAYS", "61-90 DAYS" and "> 90 DAYS".
        aTextArr(7) = LTrim(RTrim(Str(ls1))) + " DAYS"
        aTextArr(8) = LTrim(RTrim(Str(ls1 + 1))) + "-" + LTrim(RTrim(Str(ls2))) + " DAYS"
        aTextArr(9) = LTrim(RTrim(Str(ls2 + 1))) + "-" + LTrim(RTrim(Str(gtext))) + " DAYS"
        aTextArr(10) = "> " + LTrim(RTrim(Str(gtext))) + " DAYS"
        aTextArr(11) = "TOTAL"
        aTextArr(12) = "NARRATION"
        ' Grid column qq gets aTextArr(qq + 1), so aTextArr(0) is never used.
        For qq = 0 To 11
            myform.MSHFlexGrid1.set_TextMatrix(0, qq, aTextArr(qq + 1))
        Next qq
        ' Alignment 1 is left-centre and 7 is right-centre. Amount, the four ageing columns and
        ' the total align right; text and dates align left.
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(2, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 7)
        myform.MSHFlexGrid1.set_ColAlignment(3, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
        myform.MSHFlexGrid1.set_ColAlignment(4, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 1)
        myform.MSHFlexGrid1.set_ColAlignment(5, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 1)
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 7)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(7, 7)
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(8, 7)
        myform.MSHFlexGrid1.set_ColAlignment(9, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(9, 7)
        myform.MSHFlexGrid1.set_ColAlignment(10, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(10, 7)
        myform.MSHFlexGrid1.set_ColAlignment(11, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(11, 1)

        ' Widths are in twips. Column 0 is widest because it carries the party header lines.
        myform.MSHFlexGrid1.set_ColWidth(0, 4000)
        myform.MSHFlexGrid1.set_ColWidth(1, 2200)
        myform.MSHFlexGrid1.set_ColWidth(2, 1500)
        myform.MSHFlexGrid1.set_ColWidth(3, 1500)
        myform.MSHFlexGrid1.set_ColWidth(4, 1100)
        myform.MSHFlexGrid1.set_ColWidth(5, 1100)
        myform.MSHFlexGrid1.set_ColWidth(6, 1500)
        myform.MSHFlexGrid1.set_ColWidth(7, 1500)
        myform.MSHFlexGrid1.set_ColWidth(8, 1500)
        myform.MSHFlexGrid1.set_ColWidth(9, 1500)
        myform.MSHFlexGrid1.set_ColWidth(10, 1500)
        myform.MSHFlexGrid1.set_ColWidth(11, 2500)

        ' Party header lines start at lpRow 2 and details at row + 1, so row 1 stays empty.
        lpRow = 2
        row = 1
        Dim districtCmd As New ADODB.Command
        districtCmd.ActiveConnection = conpms
        Dim districtMarks As String = ""
        ' P_TCOM is a comma-separated list of district numbers, with or without single quotes.
        ' Each item becomes one ? placeholder and one numeric parameter in the same order, so the
        ' placeholder count always matches the parameters. An empty or non-numeric item is bound
        ' as 0.
        For Each districtItem As String In CStr(P_TCOM).Split(","c)
            If districtMarks.Length > 0 Then districtMarks = districtMarks & ","
            districtMarks = districtMarks & "?"
            districtCmd.Parameters.Append(districtCmd.CreateParameter("", ADODB.DataTypeEnum.adDouble, ADODB.ParameterDirectionEnum.adParamInput, 0, Val(districtItem.Trim().Trim("'"c))))
        Next
        dsql = "SELECT district.districtname, district.districtno " & " FROM district WHERE district.districtno IN(" & districtMarks & ") ORDER BY district.districtname"
        districtCmd.CommandText = dsql
        districtCmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        ' A static cursor is used so that RecordCount and AbsolutePosition return real values for
        ' the progress step.
        rs7 = Nothing : rs7 = New ADODB.Recordset : rs7.Open(districtCmd, , ADODB.CursorTypeEnum.adOpenStatic)
        '-----
        m_0_30_company = 0
        m_31_60_company = 0
        m_61_90_company = 0
        m_90_more_company = 0
        m_total_company = 0

        ' Fast mode turns off repainting while the grid fills, and Redraw is set back at the end.
        If pmsUseFastMode Then myform.MSHFlexGrid1.Redraw = False

        Dim pmProcessStatus As Integer
        Dim recCount As Long = rs7.RecordCount

        While Not rs7.EOF
            If letterformat = 0 AndAlso pmsUseFastMode = False Then
                ' Progress is shown only on screen runs without fast mode. The first district
                ' opens the progress window, and every later district asks pmsProcessStatus; when
                ' it returns True, the sub leaves at once with the grid only partly filled.
                AbsPos = rs7.AbsolutePosition
                PerCent = AbsPos
                lblPro = "OutStandingAge, HQtr Wise Report From : " & Format(cdt1, "dd/MM/yy") + "To" + Format(cdt2, "dd/MM/yy")
                If Val(PerCent) = 1 Then
                    pmProcessStatus = SM.pmsSetProcess("Please Wait !!! Preparing Report ....", lblPro)
                ElseIf SM.pmsProcessStatus(pmProcessStatus, "") Then
                    If pmsUseFastMode Then myform.MSHFlexGrid1.Redraw = True
                    CloseRecordset(rs7) : CloseRecordset(rs10)
                    conpms.Close()
                    Exit Sub
                End If
                lblInfo = "Gathering Information..."
            End If

            custno = rs7.Fields("districtno").Value
            ' All parties here share one partydistrict, so city alone decides the order of parties
            ' within a district.
            dsql = "select party.* from party where partydistrict=" + custno + " order by partydistrict,city"
            rs = Nothing : rs = New ADODB.Recordset : rs.Open(dsql, conpms, ADODB.CursorTypeEnum.adOpenStatic)
            If rs.RecordCount > 0 Then rs.MoveFirst()
            m_0_30_dist = 0
            m_31_60_dist = 0
            m_61_90_dist = 0
            m_90_more_dist = 0
            m_total_dist_net = 0
            While Not rs.EOF
                m_opening = 0
                ' pcode is placed in each query through LTrim(Str(...)) because Str leaves a
                ' leading space.
                cnt = rs.Fields("pcode").Value
                'OPENING BALANCE
                dsql = "select openingbalance.* from openingbalance where paid < dramount and type = 'Distribution' and pcode = " + LTrim(Str(cnt)) + " order by date,[no1]"
                ' Distribution opening balances are debits still owed, meaning paid is below
                ' dramount. The Credit query below picks credits not yet used, meaning paid is
                ' below cramount.
                rs6 = Nothing : rs6 = New ADODB.Recordset : rs6.Open(dsql, conpms, ADODB.CursorTypeEnum.adOpenStatic)
                If rs6.RecordCount() > 0 Then
                    m_opening = m_opening + 1
                    rs6.MoveFirst()
                End If
                dsql = "select openingbalance.* from openingbalance where paid < cramount and type = 'Credit' and pcode = " + LTrim(Str(cnt)) + " order by date,no1"
                rs5 = Nothing : rs5 = New ADODB.Recordset : rs5.Open(dsql, conpms, ADODB.CursorTypeEnum.adOpenStatic)
                If rs5.RecordCount() > 0 Then
                    m_opening = m_opening + 1
                    rs5.MoveFirst()
                End If
                '------------
                dsql = "select sale.* from sale where paid < gross And (Sale.Cancel Is Null Or Sale.Cancel <> 'Y') and pcode = " + LTrim(Str(cnt)) + " order by [invdate],autoinc"
                ' Cancelled sales, marked Cancel = 'Y', are left out; a null Cancel counts as
                ' live.
                rs1 = Nothing : rs1 = New ADODB.Recordset : rs1.Open(dsql, conpms, ADODB.CursorTypeEnum.adOpenStatic)
                If rs1.RecordCount > 0 Then
                    m_opening = m_opening + 1
                    rs1.MoveFirst()
                End If
                ' Credit notes are picked when paid differs from gross in either direction.
                ' val(creditno) sorts numerically, so 10 comes after 9.
                dsql = "select credit.* from credit where paid <> gross and pcode = " + LTrim(Str(cnt)) + " order by [creditdate],val(creditno)"
                rs2 = Nothing : rs2 = New ADODB.Recordset : rs2.Open(dsql, conpms, ADODB.CursorTypeEnum.adOpenStatic)
                If rs2.RecordCount > 0 Then
                    m_opening = m_opening + 1
                    rs2.MoveFirst()
                End If
                dsql = "select transferout.* from transferout where paid < gross and pcode = " + LTrim(Str(cnt)) + " Order by [invdate],val(invno)"
                rs4 = Nothing : rs4 = New ADODB.Recordset
                rs4.Open(dsql, conpms, ADODB.CursorTypeEnum.adOpenStatic)
                If rs4.RecordCount > 0 Then
                    m_opening = m_opening + 1
                    rs4.MoveFirst()
                End If
                dsql = "select moneydetail.*,money.narration from moneydetail LEFT JOIN [money] ON [money].mno=moneydetail.mno where paid < cramount and pcode = " + LTrim(Str(cnt)) + " order by moneydetail.[mdate],val(moneydetail.mno)"
                rs9 = Nothing : rs9 = New ADODB.Recordset
                rs9.Open(dsql, conpms, ADODB.CursorTypeEnum.adOpenStatic)
                If rs9.RecordCount > 0 Then
                    m_opening = m_opening + 1
                    rs9.MoveFirst()
                End If
                ' A journal line counts as open when either its debit side or its credit side is
                ' not fully paid.
                dsql = "select journaldetail.*,journal.narration from journaldetail LEFT JOIN journal ON journal.mno=journaldetail.mno where (paid < dramount or paid < cramount) and pcode = " + LTrim(Str(cnt)) + " order by journaldetail.[mdate],val(journaldetail.mno)"
                rs8 = Nothing : rs8 = New ADODB.Recordset
                rs8.Open(dsql, conpms, ADODB.CursorTypeEnum.adOpenStatic)
                If rs8.RecordCount > 0 Then
                    m_opening = m_opening + 1
                    rs8.MoveFirst()
                End If
                dsql = "select mjournaldetail.*,Mjournal.narration from mjournaldetail LEFT JOIN Mjournal ON Mjournal.mno=Mjournaldetail.mno where (paid < dramount or paid < cramount) and pcode = " + LTrim(Str(cnt)) + " order by mjournaldetail.[mdate],val(mjournaldetail.mno)"
                rs3 = Nothing : rs3 = New ADODB.Recordset
                rs3.Open(dsql, conpms, ADODB.CursorTypeEnum.adOpenStatic)
                If rs3.RecordCount > 0 Then
                    m_opening = m_opening + 1
                    rs3.MoveFirst()
                End If
                ' A party gets a block only when at least one of the seven sources returned a row.
                ' m_opening is only that count, not money. A dated row can still fall outside cdt1
                ' to cdt2, which leaves a block with header lines and a zero total.
                If m_opening > 0 Then
                    If rs1.RecordCount > 0 Then rs1.MoveFirst()
                    If rs9.RecordCount > 0 Then rs9.MoveFirst()
                    ' c1 walks day by day from cdt1 to cdt2 for this party, and the party bucket
                    ' totals restart at zero.
                    c1 = cdt1
                    m_total_party_all = 0 : m_0_30_party = 0 : m_31_60_party = 0 : m_61_90_party = 0 : m_90_more_party = 0 : m_total_party_net = 0

                    ' CellBackColor and cellfontbold act on the current Row and Col, so both are
                    ' set before each styled cell. set_TextMatrix writes by index and does not
                    ' move the current cell.
                    myform.MSHFlexGrid1.Row = lpRow
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    ' Column 0 of a party block holds five lines from lpRow: name, HQtr, phone,
                    ' opening balance and closing balance. Detail lines fill columns 1 to 11 from
                    ' row + 1 in the same rows, and lpRow ends on the closing-balance line.
                    Dim lpstr As String = ""
                    lpstr = "NAME: " + rs.Fields("pname").Value
                    If Len(LTrim(RTrim(rs.Fields("city").Value))) > 0 Then lpstr = lpstr + ", " + rs.Fields("city").Value
                    myform.MSHFlexGrid1.set_TextMatrix(lpRow, 0, lpstr)
                    lpRow = lpRow + 1
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    myform.MSHFlexGrid1.Row = lpRow
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(lpRow, 0, "HQtr: " + rs7.Fields("districtname").Value)
                    lpRow = lpRow + 1
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    myform.MSHFlexGrid1.Row = lpRow
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(lpRow, 0, "PH: " + rs.Fields("phone1").Value + "," + rs.Fields("phone2").Value)

                    ' The opening balance is read at cdt1 and the closing balance at the day after
                    ' cdt2, one day past the report end.
                    bal = ReturnBalance(cnt, cdt1, constring)
                    lpRow = lpRow + 1
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    myform.MSHFlexGrid1.Row = lpRow
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(lpRow, 0, "OP BALA: " + Format(bal, "########0.00"))
                    bal = 0

                    bal = ReturnBalance(cnt, cdt2.AddDays(1), constring)
                    lpRow = lpRow + 1
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    myform.MSHFlexGrid1.Row = lpRow
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(lpRow, 0, "CL BALA: " + Format(bal, "########0.00"))

                    If rs6.RecordCount > 0 Then rs6.MoveFirst()
                    'OPENING BALANCE
                    While Not rs6.EOF
                        ' Opening-balance lines always add a grid row, unlike the dated sections,
                        ' which add one only past lpRow.
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        row = row + 1
                        myform.MSHFlexGrid1.set_TextMatrix(row, 1, "O-Dist-" + LTrim(rs6.Fields("no1").Value))
                        myform.MSHFlexGrid1.set_TextMatrix(row, 2, Format(rs6.Fields("dramount").Value, "#######0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(row, 3, Format(rs6.Fields("date").Value, "dd/MM/yy"))
                        myform.MSHFlexGrid1.set_TextMatrix(row, 5, Format(rs6.Fields("duedate").Value, "dd/MM/yy"))
                        m_total_party = 0
                        ' Age is counted in whole days from the document date to today, not to
                        ' cdt2, so the same data can land in different buckets on different days.
                        ' With limits of 30, 60 and 90, a document 45 days old goes to column 7
                        ' and one 91 days old to column 9. An age equal to a limit stays in the
                        ' lower bucket.
                        m_total_party = DateDiff(DateInterval.Day, rs6.Fields("date").Value, Date.Today)
                        '----------------------
                        If m_total_party <= CDbl(ls1) Then
                            myform.MSHFlexGrid1.set_TextMatrix(row, 6, Format(rs6.Fields("dramount").Value - rs6.Fields("paid").Value, "########0.00"))
                            m_0_30_party = m_0_30_party + (rs6.Fields("dramount").Value - rs6.Fields("paid").Value)
                            m_0_30_dist = m_0_30_dist + (rs6.Fields("dramount").Value - rs6.Fields("paid").Value)
                        ElseIf m_total_party > CDbl(ls1) And m_total_party <= CDbl(ls2) Then
                            myform.MSHFlexGrid1.set_TextMatrix(row, 7, Format(rs6.Fields("dramount").Value - rs6.Fields("paid").Value, "########0.00"))
                            m_31_60_party = m_31_60_party + (rs6.Fields("dramount").Value - rs6.Fields("paid").Value)
                            m_31_60_dist = m_31_60_dist + (rs6.Fields("dramount").Value - rs6.Fields("paid").Value)
                        ElseIf m_total_party > CDbl(ls2) And m_total_party <= CDbl(gtext) Then
                            myform.MSHFlexGrid1.set_TextMatrix(row, 8, Format(rs6.Fields("dramount").Value - rs6.Fields("paid").Value, "########0.00"))
                            m_61_90_party = m_61_90_party + (rs6.Fields("dramount").Value - rs6.Fields("paid").Value)
                            m_61_90_dist = m_61_90_dist + (rs6.Fields("dramount").Value - rs6.Fields("paid").Value)
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(row, 9, Format(rs6.Fields("dramount").Value - rs6.Fields("paid").Value, "########0.00"))
                            m_90_more_party = m_90_more_party + (rs6.Fields("dramount").Value - rs6.Fields("paid").Value)
                            m_90_more_dist = m_90_more_dist + (rs6.Fields("dramount").Value - rs6.Fields("paid").Value)
                        End If
                        '-----------

                        myform.MSHFlexGrid1.set_TextMatrix(row, 10, Format(rs6.Fields("dramount").Value - rs6.Fields("paid").Value, "########0.00"))
                        ' Every item adds the same amount to exactly one bucket and to the net, so
                        ' column 10 equals the sum of columns 6 to 9 on each line and in every
                        ' total.
                        m_total_party_net = m_total_party_net + (rs6.Fields("dramount").Value - rs6.Fields("paid").Value)
                        m_total_dist_net = m_total_dist_net + (rs6.Fields("dramount").Value - rs6.Fields("paid").Value)
                        myform.MSHFlexGrid1.set_TextMatrix(row, 11, rs6.Fields("narration").Value)
                        rs6.MoveNext()
                    End While
                    If Not IsDBNull(rs6) Then
                        If rs6.State = 1 Then rs6.Close()
                        rs6 = Nothing
                    End If
                    If rs5.RecordCount > 0 Then rs5.MoveFirst()
                    While Not rs5.EOF
                        row = row + 1
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        myform.MSHFlexGrid1.set_TextMatrix(row, 1, "O-Credit-" + LTrim(rs5.Fields("no1").Value))
                        myform.MSHFlexGrid1.set_TextMatrix(row, 2, Format(rs5.Fields("cramount").Value, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(row, 3, Format(rs5.Fields("date").Value, "dd/MM/yy"))
                        myform.MSHFlexGrid1.set_TextMatrix(row, 5, Format(rs5.Fields("duedate").Value, "dd/MM/yy"))
                        m_total_party = 0
                        m_total_party = DateDiff(DateInterval.Day, rs5.Fields("date").Value, Date.Today)
                        ' Credit opening balances are aged like debits but enter their bucket and
                        ' the net negatively. A cramount of 1000 with 250 paid shows -750.
                        If m_total_party <= CDbl(ls1) Then
                            myform.MSHFlexGrid1.set_TextMatrix(row, 6, Format((rs5.Fields("cramount").Value - rs5.Fields("paid").Value) * (-1), "########0.00"))
                            m_0_30_party = m_0_30_party - (rs5.Fields("cramount").Value - rs5.Fields("paid").Value)
                            m_0_30_dist = m_0_30_dist - (rs5.Fields("cramount").Value - rs5.Fields("paid").Value)
                        ElseIf m_total_party > CDbl(ls1) And m_total_party <= CDbl(ls2) Then
                            myform.MSHFlexGrid1.set_TextMatrix(row, 7, Format((rs5.Fields("cramount").Value - rs5.Fields("paid").Value) * (-1), "########0.00"))
                            m_31_60_party = m_31_60_party - (rs5.Fields("cramount").Value - rs5.Fields("paid").Value)
                            m_31_60_dist = m_31_60_dist - (rs5.Fields("cramount").Value - rs5.Fields("paid").Value)
                        ElseIf m_total_party > CDbl(ls2) And m_total_party <= CDbl(gtext) Then
                            myform.MSHFlexGrid1.set_TextMatrix(row, 8, Format((rs5.Fields("cramount").Value - rs5.Fields("paid").Value) * (-1), "########0.00"))
                            m_61_90_party = m_61_90_party - (rs5.Fields("cramount").Value - rs5.Fields("paid").Value)
                            m_61_90_dist = m_61_90_dist - (rs5.Fields("cramount").Value - rs5.Fields("paid").Value)
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(row, 9, Format((rs5.Fields("cramount").Value - rs5.Fields("paid").Value) * (-1), "########0.00"))
                            m_90_more_party = m_90_more_party - (rs5.Fields("cramount").Value - rs5.Fields("paid").Value)
                            m_90_more_dist = m_90_more_dist - (rs5.Fields("cramount").Value - rs5.Fields("paid").Value)
                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(row, 10, Format((rs5.Fields("cramount").Value - rs5.Fields("paid").Value) * (-1), "########0.00"))
                        m_total_party_net = m_total_party_net - (rs5.Fields("cramount").Value - rs5.Fields("paid").Value)
                        m_total_dist_net = m_total_dist_net - (rs5.Fields("cramount").Value - rs5.Fields("paid").Value)
                        myform.MSHFlexGrid1.set_TextMatrix(row, 11, rs5.Fields("narration").Value)
                        rs5.MoveNext()
                    End While
                    If Not IsDBNull(rs5) Then
                        If rs5.State = 1 Then rs5.Close()
                        rs5 = Nothing
                    End If
                    ' Only sales, transfers, credit notes, receipts and journals dated from cdt1
                    ' through cdt2 are listed and totalled. Anything unpaid but dated outside that
                    ' range is left out of every total, while the two opening-balance sources
                    ' above are listed whatever their date. Every day rescans each recordset from
                    ' the start, so the work grows with days in range times rows per party.
                    While c1 <= cdt2
                        If rs1.RecordCount > 0 Then rs1.MoveFirst()

                        While Not rs1.EOF
                            ' A row matches only when its date equals the loop day exactly, so a
                            ' stored date that carries a time of day never matches and is never
                            ' shown.
                            If rs1.Fields("invdate").Value = c1 Then
                                ' A new grid row is added only once the details pass the rows the
                                ' party header already created; until then those rows are reused.
                                If row >= lpRow Then
                                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                                End If
                                row = row + 1
                                ' Sale lines are labelled with salereportword from the parameter
                                ' row and then the invoice number. Transfer lines use
                                ' toutreportword and are aged and added the same way as sales.
                                myform.MSHFlexGrid1.set_TextMatrix(row, 1, rs10.Fields("salereportword").Value + "-" + LTrim(rs1.Fields("invno").Value))
                                myform.MSHFlexGrid1.set_TextMatrix(row, 2, Format(rs1.Fields("gross").Value, "########0.00"))
                                myform.MSHFlexGrid1.set_TextMatrix(row, 3, Format(rs1.Fields("invdate").Value, "dd/MM/yy"))
                                If Not (IsDBNull(rs1.Fields("lrdate").Value)) Then
                                    myform.MSHFlexGrid1.set_TextMatrix(row, 4, Format(rs1.Fields("lrdate").Value, "dd/MM/yy"))
                                End If
                                If Not (IsDBNull(rs1.Fields("duedate").Value)) Then
                                    myform.MSHFlexGrid1.set_TextMatrix(row, 5, Format(rs1.Fields("duedate").Value, "dd/MM/yy"))
                                End If
                                m_total_party = 0
                                m_total_party = DateDiff(DateInterval.Day, rs1.Fields("invdate").Value, Date.Today)
                                If m_total_party <= CDbl(ls1) Then
                                    myform.MSHFlexGrid1.set_TextMatrix(row, 6, Format(rs1.Fields("gross").Value - rs1.Fields("paid").Value, "########0.00"))
                                    m_0_30_party = m_0_30_party + rs1.Fields("gross").Value - rs1.Fields("paid").Value
                                    m_0_30_dist = m_0_30_dist + rs1.Fields("gross").Value - rs1.Fields("paid").Value
                                ElseIf m_total_party > CDbl(ls1) And m_total_party <= CDbl(ls2) Then
                                    myform.MSHFlexGrid1.set_TextMatrix(row, 7, Format(rs1.Fields("gross").Value - rs1.Fields("paid").Value, "########0.00"))
                                    m_31_60_party = m_31_60_party + rs1.Fields("gross").Value - rs1.Fields("paid").Value
                                    m_31_60_dist = m_31_60_dist + rs1.Fields("gross").Value - rs1.Fields("paid").Value
                                ElseIf m_total_party > CDbl(ls2) And m_total_party <= CDbl(gtext) Then
                                    myform.MSHFlexGrid1.set_TextMatrix(row, 8, Format(rs1.Fields("gross").Value - rs1.Fields("paid").Value, "########0.00"))
                                    m_61_90_party = m_61_90_party + rs1.Fields("gross").Value - rs1.Fields("paid").Value
                                    m_61_90_dist = m_61_90_dist + rs1.Fields("gross").Value - rs1.Fields("paid").Value
                                Else
                                    myform.MSHFlexGrid1.set_TextMatrix(row, 9, Format(rs1.Fields("gross").Value - rs1.Fields("paid").Value, "########0.00"))
                                    m_90_more_party = m_90_more_party + rs1.Fields("gross").Value - rs1.Fields("paid").Value
                                    m_90_more_dist = m_90_more_dist + rs1.Fields("gross").Value - rs1.Fields("paid").Value
                                End If
                                myform.MSHFlexGrid1.set_TextMatrix(row, 10, Format(rs1.Fields("gross").Value - rs1.Fields("paid").Value, "########0.00"))
                                m_total_party_net = m_total_party_net + rs1.Fields("gross").Value - rs1.Fields("paid").Value
                                m_total_dist_net = m_total_dist_net + rs1.Fields("gross").Value - rs1.Fields("paid").Value
                                myform.MSHFlexGrid1.set_TextMatrix(row, 11, rs1.Fields("remarks").Value)
                            End If
                            rs1.MoveNext()
                        End While 'rs1
                        '=====================
                        If rs4.RecordCount > 0 Then rs4.MoveFirst()
                        While Not rs4.EOF
                            If rs4.Fields("invdate").Value = c1 Then
                                If row >= lpRow Then
                                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                                End If
                                row = row + 1
                                myform.MSHFlexGrid1.set_TextMatrix(row, 1, rs10.Fields("toutreportword").Value + "-" + LTrim(rs4.Fields("invno").Value))
                                myform.MSHFlexGrid1.set_TextMatrix(row, 2, Format(rs4.Fields("gross").Value, "########0.00"))
                                myform.MSHFlexGrid1.set_TextMatrix(row, 3, Format(rs4.Fields("invdate").Value, "dd/MM/yy"))
                                If Not (IsDBNull(rs4.Fields("lrdate").Value)) Then
                                    myform.MSHFlexGrid1.set_TextMatrix(row, 4, Format(rs4.Fields("lrdate").Value, "dd/MM/yy"))
                                End If
                                If Not (IsDBNull(rs4.Fields("duedate").Value)) Then
                                    myform.MSHFlexGrid1.set_TextMatrix(row, 5, Format(rs4.Fields("duedate").Value, "dd/MM/yy"))
                                End If
                                m_total_party = 0
                                m_total_party = DateDiff(DateInterval.Day, rs4.Fields("invdate").Value, Date.Today)
                                If m_total_party <= CDbl(ls1) Then
                                    myform.MSHFlexGrid1.set_TextMatrix(row, 6, Format(rs4.Fields("gross").Value - rs4.Fields("paid").Value, "########0.00"))
                                    m_0_30_party = m_0_30_party + rs4.Fields("gross").Value - rs4.Fields("paid").Value
                                    m_0_30_dist = m_0_30_dist + rs4.Fields("gross").Value - rs4.Fields("paid").Value
                                ElseIf m_total_party > CDbl(ls1) And m_total_party <= CDbl(ls2) Then
                                    myform.MSHFlexGrid1.set_TextMatrix(row, 7, Format(rs4.Fields("gross").Value - rs4.Fields("paid").Value, "########0.00"))
                                    m_31_60_party = m_31_60_party + rs4.Fields("gross").Value - rs4.Fields("paid").Value
                                    m_31_60_dist = m_31_60_dist + rs4.Fields("gross").Value - rs4.Fields("paid").Value
                                ElseIf m_total_party > CDbl(ls2) And m_total_party <= CDbl(gtext) Then
                                    myform.MSHFlexGrid1.set_TextMatrix(row, 8, Format(rs4.Fields("gross").Value - rs4.Fields("paid").Value, "########0.00"))
                                    m_61_90_party = m_61_90_party + rs4.Fields("gross").Value - rs4.Fields("paid").Value
                                    m_61_90_dist = m_61_90_dist + rs4.Fields("gross").Value - rs4.Fields("paid").Value
                                Else
                                    myform.MSHFlexGrid1.set_TextMatrix(row, 9, Format(rs4.Fields("gross").Value - rs4.Fields("paid").Value, "########0.00"))
                                    m_90_more_party = m_90_more_party + rs4.Fields("gross").Value - rs4.Fields("paid").Value
                                    m_90_more_dist = m_90_more_dist + rs4.Fields("gross").Value - rs4.Fields("paid").Value
                                End If
                                myform.MSHFlexGrid1.set_TextMatrix(row, 10, Format(rs4.Fields("gross").Value - rs4.Fields("paid").Value, "########0.00"))
                                m_total_party_net = m_total_party_net + rs4.Fields("gross").Value - rs4.Fields("paid").Value
                                m_total_dist_net = m_total_dist_net + rs4.Fields("gross").Value - rs4.Fields("paid").Value
                                myform.MSHFlexGrid1.set_TextMatrix(row, 11, rs4.Fields("remarks").Value)
                            End If
                            rs4.MoveNext()
                        End While 'rs4
                        If rs2.RecordCount > 0 Then rs2.MoveFirst()
                        While Not rs2.EOF
                            If rs2.Fields("creditdate").Value = c1 Then
                                If row >= lpRow Then
                                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                                End If
                                row = row + 1
                                myform.MSHFlexGrid1.set_TextMatrix(row, 1, "Credit-" + LTrim(RTrim(Str(rs2.Fields("creditno").Value))))
                                myform.MSHFlexGrid1.set_TextMatrix(row, 2, Format(rs2.Fields("gross").Value, "########0.00"))
                                myform.MSHFlexGrid1.set_TextMatrix(row, 3, Format(rs2.Fields("creditdate").Value, "dd/MM/yy"))
                                ' Credit notes always go to the first ageing column whatever their
                                ' age. Their unpaid part is shown negated and subtracted, so a
                                ' gross of 1000 with 400 paid shows -600.
                                myform.MSHFlexGrid1.set_TextMatrix(row, 6, Format((rs2.Fields("gross").Value - rs2.Fields("paid").Value) * (-1), "########0.00"))
                                m_0_30_party = m_0_30_party - (rs2.Fields("gross").Value - rs2.Fields("paid").Value)
                                m_0_30_dist = m_0_30_dist - (rs2.Fields("gross").Value - rs2.Fields("paid").Value)
                                myform.MSHFlexGrid1.set_TextMatrix(row, 10, Format((rs2.Fields("gross").Value - rs2.Fields("paid").Value) * (-1), "########0.00"))
                                m_total_party_net = m_total_party_net - (rs2.Fields("gross").Value - rs2.Fields("paid").Value)
                                m_total_dist_net = m_total_dist_net - (rs2.Fields("gross").Value - rs2.Fields("paid").Value)
                                myform.MSHFlexGrid1.set_TextMatrix(row, 11, rs2.Fields("remarks").Value)
                            End If
                            rs2.MoveNext()
                        End While 'rs2
                        If rs9.RecordCount > 0 Then rs9.MoveFirst()
                        While Not rs9.EOF
                            If rs9.Fields("mdate").Value = c1 Then
                                If rs9.Fields("pcode").Value = cnt Then
                                    If row >= lpRow Then
                                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                                    End If
                                    row = row + 1

                                    myform.MSHFlexGrid1.set_TextMatrix(row, 1, "Money-" + LTrim(rs9.Fields("mno").Value))
                                    myform.MSHFlexGrid1.set_TextMatrix(row, 2, Format(rs9.Fields("cramount").Value, "########0.00"))
                                    myform.MSHFlexGrid1.set_TextMatrix(row, 3, Format(c1, "dd/MM/yy"))
                                    ' Receipts follow the same rule as credit notes: first ageing
                                    ' column only, with the unpaid credit shown negated and
                                    ' subtracted.
                                    myform.MSHFlexGrid1.set_TextMatrix(row, 6, Format((rs9.Fields("cramount").Value - rs9.Fields("paid").Value) * (-1), "########0.00"))
                                    m_0_30_party = m_0_30_party - (rs9.Fields("cramount").Value - rs9.Fields("paid").Value)
                                    m_0_30_dist = m_0_30_dist - (rs9.Fields("cramount").Value - rs9.Fields("paid").Value)
                                    myform.MSHFlexGrid1.set_TextMatrix(row, 10, Format((rs9.Fields("cramount").Value - rs9.Fields("paid").Value) * (-1), "########0.00"))
                                    m_total_party_net = m_total_party_net - (rs9.Fields("cramount").Value - rs9.Fields("paid").Value)
                                    m_total_dist_net = m_total_dist_net - (rs9.Fields("cramount").Value - rs9.Fields("paid").Value)
                                    If Not (IsDBNull(rs9.Fields("narration").Value)) Then
                                        myform.MSHFlexGrid1.set_TextMatrix(row, 11, rs9.Fields("narration").Value)
                                    End If
                                End If
                            End If
                            rs9.MoveNext()
                        End While
                        m_saletotal = 0
                        If rs8.RecordCount > 0 Then rs8.MoveFirst()

                        While Not rs8.EOF
                            m_date = rs8.Fields("mdate").Value
                            If rs8.Fields("mdate").Value = c1 Then
                                If rs8.Fields("pcode").Value = cnt Then
                                    If row >= lpRow Then
                                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                                    End If
                                    row = row + 1

                                    myform.MSHFlexGrid1.set_TextMatrix(row, 3, Format(c1, "dd/MM/yy"))
                                    mno = rs8.Fields("mno").Value
                                    myform.MSHFlexGrid1.set_TextMatrix(row, 1, "Journal-" + LTrim(rs8.Fields("mno").Value))
                                    paidamt = Val(rs8.Fields("paid").Value)
                                    ' A journal line with any credit amount is treated as credit,
                                    ' otherwise as debit. The amount column shows the unpaid net,
                                    ' not the full entry: cramount 500 with 200 paid gives -300,
                                    ' and dramount 800 with 300 paid gives 500. Journals, like
                                    ' receipts, always go to the first ageing column.
                                    If (Val(rs8.Fields("cramount").Value) > 0) Then
                                        m_jvamount = (rs8.Fields("cramount").Value - paidamt) * (-1)
                                        myform.MSHFlexGrid1.set_TextMatrix(row, 2, Format(m_jvamount, "########0.00"))
                                    Else
                                        m_jvamount = rs8.Fields("dramount").Value - paidamt
                                        myform.MSHFlexGrid1.set_TextMatrix(row, 2, Format(m_jvamount, "########0.00"))
                                    End If
                                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                                    m_jvtotal = 0
                                    m_jvtotal = m_jvtotal + m_jvamount
                                    myform.MSHFlexGrid1.set_TextMatrix(row, 6, Format(m_jvamount, "########0.00"))
                                    m_0_30_party = m_0_30_party + m_jvamount
                                    m_0_30_dist = m_0_30_dist + m_jvamount
                                    myform.MSHFlexGrid1.set_TextMatrix(row, 10, Format(m_jvamount, "########0.00"))
                                    m_total_party_net = m_total_party_net + m_jvamount
                                    m_total_dist_net = m_total_dist_net + m_jvamount
                                    myform.MSHFlexGrid1.set_TextMatrix(row, 11, rs8.Fields("narration").Value)
                                End If
                            End If
                            rs8.MoveNext()
                        End While
                        '======
                        m_saletotal = 0
                        If rs3.RecordCount > 0 Then rs3.MoveFirst()
                        While Not rs3.EOF
                            m_date = rs3.Fields("mdate").Value
                            If rs3.Fields("mdate").Value = c1 Then
                                If rs3.Fields("pcode").Value = cnt Then
                                    If row >= lpRow Then
                                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                                    End If
                                    row = row + 1

                                    myform.MSHFlexGrid1.set_TextMatrix(row, 3, Format(c1, "dd/MM/yy"))
                                    mno = rs3.Fields("mno").Value
                                    myform.MSHFlexGrid1.set_TextMatrix(row, 1, LTrim(rs3.Fields("mno").Value))
                                    paidamt = Val(rs3.Fields("paid").Value)
                                    ' This second journal source uses the same sign rule, and its
                                    ' number column shows the bare mno with no prefix.
                                    If (Val(rs3.Fields("cramount").Value) > 0) Then
                                        m_jvamount = (rs3.Fields("cramount").Value - paidamt) * (-1)
                                        myform.MSHFlexGrid1.set_TextMatrix(row, 2, Format(m_jvamount, "########0.00"))
                                    Else
                                        m_jvamount = rs3.Fields("dramount").Value - paidamt
                                        myform.MSHFlexGrid1.set_TextMatrix(row, 2, Format(m_jvamount, "########0.00"))
                                    End If
                                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                                    m_jvtotal = 0
                                    m_jvtotal = m_jvtotal + m_jvamount
                                    myform.MSHFlexGrid1.set_TextMatrix(row, 6, Format(m_jvamount, "########0.00"))
                                    m_0_30_party = m_0_30_party + m_jvamount
                                    m_0_30_dist = m_0_30_dist + m_jvamount
                                    myform.MSHFlexGrid1.set_TextMatrix(row, 10, Format(m_jvamount, "########0.00"))
                                    m_total_party_net = m_total_party_net + m_jvamount
                                    m_total_dist_net = m_total_dist_net + m_jvamount
                                    myform.MSHFlexGrid1.set_TextMatrix(row, 11, rs3.Fields("narration").Value)
                                End If
                            End If
                            rs3.MoveNext()
                        End While 'rs3
                        '================="
                        c1 = c1.AddDays(1)
                    End While

                    If Not IsNothing(rs3) Then
                        If rs3.State = 1 Then rs3.Close()
                        rs3 = Nothing
                    End If
                    If Not IsNothing(rs8) Then
                        If rs8.State = 1 Then rs8.Close()
                        rs8 = Nothing
                    End If

                    If Not IsNothing(rs9) Then
                        If rs9.State = 1 Then rs9.Close()
                        rs9 = Nothing
                    End If

                    If Not IsNothing(rs2) Then
                        If rs2.State = 1 Then rs2.Close()
                        rs2 = Nothing
                    End If

                    If Not IsNothing(rs4) Then
                        If rs4.State = 1 Then rs4.Close()
                        rs4 = Nothing
                    End If

                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

                    row = row + 1
                    ' The party total goes on the row after the last detail or on the
                    ' closing-balance line, whichever is lower, so it never sits above a header
                    ' line.
                    If row < lpRow Then
                        row = lpRow
                    Else
                        lpRow = row
                    End If
                    ' Row and Col are set again before each bold cell because the bold setting
                    ' applies only to the current cell.
                    myform.MSHFlexGrid1.row = row
                    myform.MSHFlexGrid1.col = 3
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(row, 3, "TOTAL: ")

                    myform.MSHFlexGrid1.row = row
                    myform.MSHFlexGrid1.col = 6
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(row, 6, Format(m_0_30_party, "########0.00"))
                    myform.MSHFlexGrid1.row = row
                    myform.MSHFlexGrid1.col = 7
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(row, 7, Format(m_31_60_party, "########0.00"))
                    myform.MSHFlexGrid1.row = row
                    myform.MSHFlexGrid1.col = 8
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(row, 8, Format(m_61_90_party, "########0.00"))
                    myform.MSHFlexGrid1.row = row
                    myform.MSHFlexGrid1.col = 9
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(row, 9, Format(m_90_more_party, "########0.00"))
                    myform.MSHFlexGrid1.Row = row
                    myform.MSHFlexGrid1.Col = 10
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(row, 10, Format(m_total_party_net, "########0.00"))

                    ' Two rows are added. Row + 1 gets a blue first cell as a separator, and the
                    ' next party's header starts at row + 2 while its details start one row lower.
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 2
                    myform.MSHFlexGrid1.Row = row + 1
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellBackColor = Color.Blue
                    row = row + 2
                    lpRow = row
                End If
                CloseRecordset(rs1) : CloseRecordset(rs2) : CloseRecordset(rs3) : CloseRecordset(rs4) : CloseRecordset(rs5) : CloseRecordset(rs6) : CloseRecordset(rs8) : CloseRecordset(rs9)
                rs.MoveNext()
            End While
            If Not IsNothing(rs) Then
                If rs.State = 1 Then rs.Close()
                rs = Nothing
            End If

            ' The HQtr total is written at row - 1, the separator row just under this district's
            ' last party total.
            myform.MSHFlexGrid1.row = row - 1
            myform.MSHFlexGrid1.col = 3
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(row - 1, 3, "HQtr TOTAL: ")

            myform.MSHFlexGrid1.row = row - 1
            myform.MSHFlexGrid1.col = 6
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(row - 1, 6, Format(m_0_30_dist, "########0.00"))
            ' Each district bucket is added into the company totals as it is printed, and the
            ' district net goes into m_total_company.
            m_0_30_company = m_0_30_company + m_0_30_dist
            myform.MSHFlexGrid1.row = row - 1
            myform.MSHFlexGrid1.col = 7
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(row - 1, 7, Format(m_31_60_dist, "########0.00"))
            m_31_60_company = m_31_60_company + m_31_60_dist
            myform.MSHFlexGrid1.row = row - 1
            myform.MSHFlexGrid1.col = 8
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(row - 1, 8, Format(m_61_90_dist, "########0.00"))
            m_61_90_company = m_61_90_company + m_61_90_dist
            myform.MSHFlexGrid1.row = row - 1
            myform.MSHFlexGrid1.col = 9
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(row - 1, 9, Format(m_90_more_dist, "########0.00"))
            m_90_more_company = m_90_more_company + m_90_more_dist
            myform.MSHFlexGrid1.Row = row - 1
            myform.MSHFlexGrid1.Col = 10
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(row - 1, 10, Format(m_total_dist_net, "########0.00"))
            m_total_company = m_total_company + m_total_dist_net
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 2
            row = row + 2
            ' Rows is set outright to row + 1, which drops any rows beyond it, so the next
            ' district and the grand total start from a known grid size.
            myform.MSHFlexGrid1.Rows = row + 1
            rs7.MoveNext()
        End While

        'GRAND TOTAL
        myform.MSHFlexGrid1.row = row - 1
        myform.MSHFlexGrid1.col = 3
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        ' The grand total lands at row - 1, two rows below the last HQtr total with one blank row
        ' between.
        myform.MSHFlexGrid1.set_TextMatrix(row - 1, 3, "GRAND TOTAL: ")

        myform.MSHFlexGrid1.row = row - 1
        myform.MSHFlexGrid1.col = 6
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(row - 1, 6, Format(m_0_30_company, "########0.00"))

        myform.MSHFlexGrid1.row = row - 1
        myform.MSHFlexGrid1.col = 7
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(row - 1, 7, Format(m_31_60_company, "########0.00"))

        myform.MSHFlexGrid1.row = row - 1
        myform.MSHFlexGrid1.col = 8
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(row - 1, 8, Format(m_61_90_company, "########0.00"))

        myform.MSHFlexGrid1.row = row - 1
        myform.MSHFlexGrid1.col = 9
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(row - 1, 9, Format(m_90_more_company, "########0.00"))

        myform.MSHFlexGrid1.Row = row - 1
        myform.MSHFlexGrid1.Col = 10
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(row - 1, 10, Format(m_total_company, "########0.00"))

        If Not IsNothing(rs7) Then
            If rs7.State = 1 Then rs7.Close()
            rs7 = Nothing
        End If

        If Not IsNothing(rs10) Then
            If rs10.State = 1 Then rs10.Close()
            rs10 = Nothing
        End If

        ' Repainting resumes only here, so in fast mode the whole grid paints once.
        If pmsUseFastMode Then myform.MSHFlexGrid1.Redraw = True
        If pmsUseFastMode = False Then
            SM.pmsCloseProcess(pmProcessStatus)
        End If

        ' The log keeps the window title and at most the first 200 characters of the heading.
        SM.WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        conpms.Close()
        rs = Nothing
        rs1 = Nothing
        rs2 = Nothing
        rs3 = Nothing
        rs4 = Nothing
        rs5 = Nothing
        rs6 = Nothing
        rs7 = Nothing
        rs8 = Nothing
        rs9 = Nothing
        rs10 = Nothing
        System.GC.Collect()
    End Sub
#End Region

End Class
