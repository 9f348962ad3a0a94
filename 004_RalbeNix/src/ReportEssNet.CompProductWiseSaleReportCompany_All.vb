Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.Data.SqlClient
Partial Public Class ReportEssNet

    Public Sub CompProductWiseSaleReportCompany_All(ByVal myform As Object, ByVal constring As Object, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Object, ByVal cdt2 As Object, ByVal P_Date1 As Object, ByVal c_code As Object, ByVal LoginOperator As Object, ByVal RptMenuPath As Object, ByVal RptLegend As Object)
        On Error Resume Next
        Dim objclspms As New clsPmsErrorLog

        Dim conpms As New ADODB.Connection
        conpms.Open(constring)

        Dim rowcount, colcount, pcol, ttlcount, i, ii As Integer
        Dim matrix() As String
        Dim msg, msg1, msg2, loopstring, T_Query As String
        Dim rowcnt, lastrow, helpid2, p As Integer
        Dim fromdate, todate, fromdate1, todate1, m_date1 As Date
        Dim fromdate2, todate2, m_date, m_date2 As Date
        Dim mon, yr As Long
        Dim ttl_Col As Object
        Dim tmp1, tmp, tmp2 As Double
        Dim Rs, Rs1 As New ADODB.Recordset

        Dim process As Integer

        helpid2 = 1

        Dim codeList As String = CompanyCodeList(c_code)

        T_Query = "select count(*) as aa from party where accounttype=2 and pcode in (" & codeList & ")"
        Rs1 = Nothing
        Rs1 = New ADODB.Recordset
        Rs1.Open(T_Query, conpms, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        ttlcount = Rs1.Fields("aa").Value
        If Not IsNothing(Rs1) Then
            If Rs1.State = 1 Then
                Rs1.Close()
            End If
            Rs1 = Nothing
        End If

        ' Company totals are stored by grid row, starting at 1, so there is one slot per company
        ' plus slot 0.
        ReDim ttl_Col(ttlcount)

        ' Row 0 is the header and companies use rows 1 to n. The monthly totals and the grand
        ' total go in row n+2, which stays within n+4 rows.
        ttlcount = ttlcount + 4

        T_Query = "select party.* from party where accounttype=2 and pcode in (" & codeList & ")"

        Rs1 = Nothing
        Rs1 = New ADODB.Recordset
        Rs1.Open(T_Query, conpms, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        m_date1 = CDate(cdt1)
        m_date2 = CDate(cdt2)

        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)

        myform.Text = "|| Monthly Company Comparative Analysis ||"
        myform.Label3.Text = "Monthly Comparison [All Company] From : " & Format(cdt1, "dd/MM/yy") & "  To  " & Format(cdt2, "dd/MM/yy")

        fromdate = m_date1
        todate = m_date2
        colcount = 1

        While Not fromdate > todate
            colcount = colcount + 1
            ReturnDate(fromdate, Date.MinValue, Date.MinValue)
            fromdate = fromdate.AddMonths(Val(todate1) - Val(fromdate1) + 1)
        End While
        colcount = colcount + 1

        ' Index 1 holds the name heading, 2 to colcount-1 hold the months, and colcount holds
        ' TOTAL. Grid column = index - 1.
        ReDim matrix(colcount)
        rowcount = 1
        matrix(rowcount) = "COMPANY NAME"
        rowcount = rowcount + 1


        m_date = m_date1
        While rowcount < colcount
            matrix(rowcount) = UCase(Format(m_date, "MMM yyyy"))
            ReturnDate(m_date, Date.MinValue, Date.MinValue)
            m_date = m_date.AddMonths(Val(todate1) - Val(fromdate1) + 1)
            rowcount = rowcount + 1
        End While

        matrix(rowcount) = "TOTAL"
        rowcount = rowcount + 1

        myform.MSHFlexGrid1.Rows = ttlcount
        myform.MSHFlexGrid1.set_Cols(colcount)
        myform.MSHFlexGrid1.fixedrows = 1


        For pcol = 1 To colcount
            myform.MSHFlexGrid1.set_TextMatrix(0, pcol - 1, matrix(pcol))
            myform.MSHFlexGrid1.set_ColWidth(pcol - 1, 1500)
        Next pcol

        myform.MSHFlexGrid1.set_ColWidth(0, 2500)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)

        For pcol = 1 To colcount - 1
            myform.MSHFlexGrid1.set_ColAlignment(pcol, 7)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(pcol, 7)
            myform.MSHFlexGrid1.set_ColWidth(pcol, 1300)
        Next pcol
        myform.MSHFlexGrid1.set_ColAlignmentFixed(colcount - 1, 7)

        myform.Show()

        ii = 1
        If DateDiff(VB.DateInterval.Month, CDate(m_date1), CDate(m_date2)) = 0 Then p = 1
        Dim counter As Long
        Dim r1 As Integer

        While Not (m_date1 > m_date2)
            r1 = Rs1.AbsolutePosition
            counter = r1
            loopstring = "Monthly Company Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            ' The progress window opens on the first pass. On later passes, a True result from
            ' pmsProcessStatus leaves the sub at once.
            If Val(counter) = 1 Then
                process = pmsSetProcess("Please Wait !!! Preparing Report.....", loopstring)
            Else
                If pmsProcessStatus(process, "") Then
                    Rs1.Close()
                    conpms.Close()
                    Exit Sub
                End If
            End If
            msg = "Gathering Information....."

            ReturnDate(m_date1, fromdate1, todate1)

            ' The parameters are reused as the bounds of the current month. The header label was
            ' already built from the full range above.
            cdt1 = fromdate1
            cdt2 = todate1


            ' With no matching company the sub ends before any totals are written.
            If Rs1.RecordCount > 0 Then
                Rs1.MoveFirst()
            Else
                Rs1.Close()
                conpms.Close()
                pmsCloseProcess(process)
                Exit Sub
            End If

            tmp1 = 0
            tmp2 = 0
            pcol = 1
            While Not Rs1.EOF
                i = Rs1.Fields("pcode").Value

                ' Dates go in as #MM/dd/yyyy# literals, so the provider reads them month first.
                T_Query = "select sum(quantity*rate) as sss from  saledetail" & _
                          " where (invno in (select sale.invno from  sale" & _
                          " where ((invdate between #" & Format(cdt1, "MM/dd/yyyy") & "# and #" & Format(cdt2, "MM/dd/yyyy") & "# ))) and pno1 in (select pno1 from product where company=" & LTrim(RTrim(Str(i))) & "))"


                Rs = Nothing
                Rs = New ADODB.Recordset
                Rs.Open(T_Query, conpms, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)


                If ii = 1 Then
                    msg1 = ""
                    msg1 = msg1 + Rs1.Fields("pname").Value
                    myform.MSHFlexGrid1.set_TextMatrix(pcol, ii - 1, msg1)
                End If

                ' A month with no sales sums to NULL and shows 0.00. A sum of zero or less also
                ' shows 0.00 and adds nothing to any total.
                If Not IsDBNull(Rs.Fields("SSS").Value) Then
                    If Rs.Fields("SSS").Value > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(pcol, ii, Format(Val(Rs.Fields("SSS").Value), "########0.00"))
                        tmp2 = Val(tmp2) + Rs.Fields("SSS").Value
                        ' Adds to this company's running total across all months.
                        ttl_Col(pcol) = Val(ttl_Col(pcol)) + Rs.Fields("SSS").Value
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(pcol, ii, Format(Val(0), "########0.00"))
                    End If
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(pcol, ii, Format(Val(0), "########0.00"))
                End If

                If Not IsNothing(Rs) Then
                    If Rs.State = 1 Then
                        Rs.Close()
                    End If
                    Rs = Nothing
                End If


                pcol = pcol + 1
                Rs1.MoveNext()

            End While

            ' Leaves one blank row after the last company, so the monthly total sits in row n+2.
            myform.MSHFlexGrid1.set_TextMatrix(pcol + 1, ii, Format(Val(tmp2), "########0.00"))

            With myform.MSHFlexGrid1
                .Row = pcol + 1
                .Col = ii
                .CellBackColor = Color.Yellow
            End With

            ii = ii + 1

            ' Steps on by the number of months the returned period spans.
            m_date1 = m_date1.AddMonths(DateDiff(VB.DateInterval.Month, CDate(fromdate1), CDate(todate1)) + 1)
        End While

        tmp2 = 0
        rowcount = 1
        ' After the last company pcol is n+1, so this loop covers rows 1 to n and leaves rowcount
        ' at n+1.
        While rowcount < pcol
            myform.MSHFlexGrid1.set_TextMatrix(rowcount, colcount - 1, Format(Val(ttl_Col(rowcount)), "########0.00"))
            tmp2 = ttl_Col(rowcount) + tmp2
            rowcount = rowcount + 1
        End While

        If Not IsNothing(Rs1) Then
            If Rs1.State = 1 Then
                Rs1.Close()
            End If
            Rs1 = Nothing
        End If

        myform.MSHFlexGrid1.FixedRows = 1
        ' This is the same row as the monthly totals, so the grand total lands in its TOTAL
        ' column.
        myform.MSHFlexGrid1.set_TextMatrix(rowcount + 1, 0, "GRAND TOTAL : ")
        With myform.MSHFlexGrid1
            .Row = rowcount + 1
            .Col = 0
            .CellBackColor = Color.Yellow
        End With
        myform.MSHFlexGrid1.set_TextMatrix(rowcount + 1, colcount - 1, Format(Val(tmp2), "########0.00"))

        With myform.MSHFlexGrid1
            .Row = rowcount + 1
            .Col = colcount - 1
            .CellBackColor = Color.Yellow
        End With

        pmsCloseProcess(process)

        ' The label text is cut to its first 200 characters for the log.
        WriteUserlog(myform.Text, VB.Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)

        conpms.Close()

        Rs = Nothing

        Rs1 = Nothing

        GC.Collect()
    End Sub

    ''' <summary>
    ''' Splits the codes on commas, strips spaces and single quotes, and keeps only whole numbers
    ''' written back in invariant form, so only digits and commas reach the SQL. For example "'12',
    ''' 7,x" gives "12,7". With no usable code it returns NULL, and "pcode in (NULL)" then matches
    ''' no party.
    ''' </summary>
    Private Shared Function CompanyCodeList(ByVal codes As Object) As String
        Dim parts As New System.Collections.Generic.List(Of String)
        Dim n As Long
        For Each token As String In Convert.ToString(codes).Split(","c)
            If Long.TryParse(token.Trim().Trim("'"c).Trim(), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, n) Then
                parts.Add(n.ToString(System.Globalization.CultureInfo.InvariantCulture))
            End If
        Next
        If parts.Count = 0 Then Return "NULL"
        Return String.Join(",", parts.ToArray())
    End Function

End Class
