#Region "Imports"
Imports System
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports ADODB
Imports System.Data.OleDb
Imports System.Data.SqlClient
#End Region

Partial Public Class ReportEssNet

    Public Sub SK_OpeningReport_g150220EditforPmsR(ByVal myform As Object, ByVal constring As String, ByVal P_RTYPE As String, ByVal P_TPROD1 As String, ByVal qtype As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any failing statement is skipped and the next one runs. A bad field or query leaves
        ' cells blank instead of stopping the report.
        On Error Resume Next
        Dim ofile As New clsPmsErrorLog
        Dim cn As New Connection
        cn.Open(constring)

        Dim mparty As String
        Dim stock As String
        Dim mpcount As String
        Dim ofilter As String = ""
        Dim nlastrow As String
        Dim ftype As String
        Dim lstr As Long
        Dim mvl As Object
        Dim mc As Integer
        Dim nRow As Integer

        Dim mhq As Double
        Dim mhq1 As Double
        Dim mhq2 As Double
        Dim kk1 As Double
        Dim mgstock As Double
        Dim mgamount As Double
        Dim kk2 As Double
        Dim mhqvl3 As Double
        Dim mhqvl4 As Double
        Dim mcr As Double
        Dim mdr As Double
        Dim mqty As Double
        Dim mhqcr As Double
        Dim mhqdr As Double
        Dim mhqty As Double
        Dim plsag As Double
        Dim rs As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim pcodeList As String = SK_OpeningReportPcodeList(P_TPROD1)

        '===================report form hide=========================
        If letterformat = 0 Then
            ' letterformat 0 shows the form. Any other value keeps it hidden while the grid is
            ' still filled.
            myform.Show()
        Else
            myform.Hide()
        End If
        '========================================================================================
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.tostring, CType(myform.Label3.Font.size, Single), System.Drawing.FontStyle.Bold)
        myform.Label3.text = "List Of Opening Account"
        myform.text = "|| LIST OF OPENING ACCOUNT REPORT LISTING ||"
        With myform
            If P_RTYPE = "Party Wise" Then
                ' Party Wise uses a left join to District, so parties with no district are still
                ' listed, with a blank HQr. Rows are ordered by party, then date.
                ofilter = "Select Party.Pname As Party, District.Districtname As HQr, Openingbalance.Type As Type , Openingbalance.no1 As no1 ,Openingbalance.date As Odate ,Openingbalance.cramount As cramount,Openingbalance.dramount As dramount,Openingbalance.paid As paid,Openingbalance.duedate As [DUE DATE],Openingbalance.narration As narration,sp.pname From ( Openingbalance INNER JOIN (Party Left Outer JOIN District On Party.Partydistrict = District.Districtno) On Party.Pcode = Openingbalance.Pcode)left join party as sp on sp.pcode=openingbalance.SalesPersonNo Where val(Openingbalance.Pcode) In(" & pcodeList & ") Order By Party.Pname, Openingbalance.date"
            Else
                If P_RTYPE = "HQtr Wise" Then
                    ' HQtr Wise uses an inner join, so parties with no district are left out. Rows
                    ' are ordered by district, then party, then date.
                    ofilter = "Select Party.Pname As Party, District.Districtname As HQr, Openingbalance.Type As Type , Openingbalance.no1 As no1 ,Openingbalance.date As Odate ,Openingbalance.cramount As cramount,Openingbalance.dramount As dramount,Openingbalance.paid As paid,Openingbalance.duedate As [DUE DATE],Openingbalance.narration As narration,sp.pname From ( Openingbalance INNER JOIN (Party INNER JOIN District On Party.Partydistrict = District.Districtno) On Party.Pcode = Openingbalance.Pcode)left join party as sp on sp.pcode=openingbalance.SalesPersonNo Where val(Openingbalance.Pcode) In(" & pcodeList & ") Order By District.Districtname, Party.Pname, Openingbalance.date"
                End If
            End If
            '=========================================================================================
            .MSHFlexGrid1.FixedRows = 1
            .MSHFlexGrid1.Clear()
            ' With one fixed row and Rows = 2, row 1 stays blank. The first record is written to
            ' row 2 because every record appends a row.
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.set_Cols(12)
            .MSHFlexGrid1.set_ColWidth(0, 3000)
            .MSHFlexGrid1.set_ColWidth(1, 2500)
            .MSHFlexGrid1.set_ColWidth(2, 1500)
            .MSHFlexGrid1.set_ColWidth(4, 1100)
            .MSHFlexGrid1.set_ColWidth(5, 1500)
            .MSHFlexGrid1.set_ColWidth(6, 1500)
            .MSHFlexGrid1.set_ColWidth(7, 1500)
            .MSHFlexGrid1.set_ColWidth(8, 1500)
            .MSHFlexGrid1.set_ColWidth(9, 1500)
            .MSHFlexGrid1.set_ColWidth(10, 2000)
            .MSHFlexGrid1.set_ColWidth(11, 2000)
            ' Party Wise puts the party in column 0 and HQr in column 1. HQtr Wise swaps them, and
            ' the data rows follow the same layout.
            If P_RTYPE = "Party Wise" Then
                .MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY NAME")
            Else
                .MSHFlexGrid1.set_TextMatrix(0, 0, "CITY / HQtr")
            End If
            If P_RTYPE = "Party Wise" Then
                .MSHFlexGrid1.set_TextMatrix(0, 1, "CITY / HQtr")
            Else
                .MSHFlexGrid1.set_TextMatrix(0, 1, "PARTY NAME")
            End If
            .MSHFlexGrid1.set_TextMatrix(0, 2, "TYPE")
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
            .MSHFlexGrid1.set_ColAlignment(2, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
            .MSHFlexGrid1.set_TextMatrix(0, 3, "NO")
            .MSHFlexGrid1.set_ColAlignment(3, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
            .MSHFlexGrid1.set_TextMatrix(0, 4, "DATE")
            .MSHFlexGrid1.set_ColAlignment(4, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(4, 1)
            .MSHFlexGrid1.set_TextMatrix(0, 5, "CR AMT")
            ' Alignment 7 right-aligns the amount columns. 1 left-aligns the text columns.
            .MSHFlexGrid1.set_ColAlignment(5, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(5, 7)
            .MSHFlexGrid1.set_TextMatrix(0, 6, "DR AMT")
            .MSHFlexGrid1.set_ColAlignment(6, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
            .MSHFlexGrid1.set_TextMatrix(0, 7, "PAID")
            .MSHFlexGrid1.set_ColAlignment(7, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(7, 7)
            .MSHFlexGrid1.set_TextMatrix(0, 8, "BALANCE")
            .MSHFlexGrid1.set_ColAlignment(8, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(8, 7)
            .MSHFlexGrid1.set_TextMatrix(0, 9, "DUE DATE")
            .MSHFlexGrid1.set_ColAlignment(9, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(9, 1)

            .MSHFlexGrid1.set_TextMatrix(0, 10, "NARRATION")
            .MSHFlexGrid1.set_ColAlignment(10, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(10, 1)
            .MSHFlexGrid1.set_TextMatrix(0, 11, "SALE PERSON")
            .MSHFlexGrid1.set_ColAlignment(11, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(11, 1)
            JK_ShowProgressbar("List Of Opening Account ", "Preparing...", myform, 0, 0, "")

            rs = Nothing
            rs = New Recordset
            ' Cursor type 3 is a static cursor, which gives RecordCount a real count.
            rs.Open(ofilter, cn, 3, LockTypeEnum.adLockUnspecified)
            If rs.State <> 1 Then JK_CloseProgressbar() : cn.Close() : Exit Sub

            ' MoveFirst is called only when rows exist, so an empty result goes straight past the
            ' loop.
            If rs.RecordCount > 0 Then rs.MoveFirst()

            lstr = rs.RecordCount

            '============================================================

            stock = ""
            nlastrow = ""

            While Not rs.EOF
                ' A True return ends the report at once, with no subtotal or grand total rows
                ' drawn.
                If JK_ReSetProgressbar("List Of Opening Account ", "Preparing...", 0, 0, "", -1) Then rs.Close() : rs2.Close() : cn.Close() : JK_CloseProgressbar() : Exit Sub
                nRow = .MSHFlexGrid1.Rows
                .MSHFlexGrid1.Rows = nRow + 1

                mparty = rs.Fields("Party").Value
                ' Groups break on a change of party name, so the query's Order By must keep each
                ' party's rows together. Because stock starts as "", the first record always opens
                ' a group.
                If mparty <> stock Then
                    If qtype = 1 Then
                        ' A subtotal row is written only when qtype is 1 and the finished group
                        ' had more than one entry. mc is 0 on the first record, so no total
                        ' appears before the first group.
                        If Val(mc) > 1 Then
                            ' The subtotal takes the row just added for the current record. A further row is
                            ' then appended, and the record itself goes there.
                            SK_OpeningReportPartyTotal(.MSHFlexGrid1, nRow, P_RTYPE, mhqcr, mhqdr, mhqty)
                            nRow = .MSHFlexGrid1.Rows
                            .MSHFlexGrid1.Rows = nRow + 1
                        End If
                    End If

                    ' mpcount counts party groups. The grand total is drawn only when there are
                    ' two or more.
                    mpcount = Val(mpcount) + 1
                    ' Per-group counters restart here, after the previous group's subtotal has
                    ' used them.
                    mc = 0
                    mhqcr = 0
                    mhqdr = 0
                    mhqty = 0
                    ' The party name goes to column 1 in HQtr Wise and to column 0 otherwise, to
                    ' match the headers.
                    If P_RTYPE = "HQtr Wise" Then
                        .MSHFlexGrid1.set_TextMatrix(nRow, 1, rs.Fields("Party").Value)
                    Else
                        .MSHFlexGrid1.set_TextMatrix(nRow, 0, rs.Fields("Party").Value)
                    End If

                    If P_RTYPE = "Party Wise" Then
                        .MSHFlexGrid1.set_TextMatrix(nRow, 1, rs.Fields("Hqr").Value.ToString)
                    End If
                End If

                If JK_ReSetProgressbar("List Of Opening Account ", "Preparing...", 0, 0, "", -1) Then rs.Close() : rs2.Close() : cn.Close() : JK_CloseProgressbar() : Exit Sub
                stock = rs.Fields("Party").Value

                If P_RTYPE = "HQtr Wise" Then
                    If rs.Fields("Hqr").Value.ToString <> nlastrow Then
                        .MSHFlexGrid1.set_TextMatrix(nRow, 0, rs.Fields("Hqr").Value)
                    End If

                End If
                nlastrow = rs.Fields("Hqr").Value.ToString
                If rs.Fields("Type").Value.ToString <> "" Then
                    .MSHFlexGrid1.set_TextMatrix(nRow, 2, rs.Fields("Type").Value)
                End If
                If rs.Fields("No1").Value.ToString <> "" Then
                    .MSHFlexGrid1.set_TextMatrix(nRow, 3, rs.Fields("No1").Value)
                End If
                If Not IsDBNull(rs.Fields("Odate").Value) Then
                    .MSHFlexGrid1.set_TextMatrix(nRow, 4, Format(rs.Fields("Odate").Value, "dd/MM/yy"))
                End If
                ' A credit of zero or below is shown as 0.00 and adds nothing to any total. Debit
                ' and paid take any non-empty value.
                If Val(rs.Fields("cramount").Value) > 0 Then
                    .MSHFlexGrid1.set_TextMatrix(nRow, 5, Format(rs.Fields("cramount").Value, "########0.00"))
                Else
                    .MSHFlexGrid1.set_TextMatrix(nRow, 5, "0.00")
                End If

                ' Running sums are also taken from the cell text after formatting, so a blank or
                ' non-numeric cell adds 0.
                mhqcr = Val(mhqcr) + Val(.MSHFlexGrid1.get_TextMatrix(nRow, 5))
                ' mgstock, mgamount and plsag carry the grand credit, debit and paid totals across
                ' all groups. They are never reset inside the loop.
                mgstock = Val(mgstock) + Val(.MSHFlexGrid1.get_TextMatrix(nRow, 5))


                If rs.Fields("dramount").Value.ToString <> "" Then
                    .MSHFlexGrid1.set_TextMatrix(nRow, 6, Format(rs.Fields("dramount").Value, "########0.00"))
                Else
                    .MSHFlexGrid1.set_TextMatrix(nRow, 6, "0.00")
                End If
                mhqdr = Val(mhqdr) + Val(.MSHFlexGrid1.get_TextMatrix(nRow, 6))
                mgamount = Val(mgamount) + Val(.MSHFlexGrid1.get_TextMatrix(nRow, 6))

                If rs.Fields("Paid").Value.ToString <> "" Then
                    .MSHFlexGrid1.set_TextMatrix(nRow, 7, Format(rs.Fields("Paid").Value, "########0.00"))
                Else
                    .MSHFlexGrid1.set_TextMatrix(nRow, 7, "0.00")
                End If
                mhqty = Val(mhqty) + Val(.MSHFlexGrid1.get_TextMatrix(nRow, 7))
                plsag = Val(plsag) + Val(.MSHFlexGrid1.get_TextMatrix(nRow, 7))
                mcr = Val(.MSHFlexGrid1.get_TextMatrix(nRow, 5))
                mdr = Val(.MSHFlexGrid1.get_TextMatrix(nRow, 6))
                mqty = Val(.MSHFlexGrid1.get_TextMatrix(nRow, 7))


                ' This is the same Dr/Cr rule as the group and grand totals, applied to one entry.
                ' Example: cr 0, dr 0, paid 50 gives "50.00 Cr".
                If Val(mcr) > Val(mdr) Then
                    kk1 = Val(mcr) - Val(mdr)
                    kk2 = 0
                Else
                    kk2 = Val(mdr) - Val(mcr)
                    kk1 = 0
                End If

                If Val(kk1) > 0 Then
                    If Val(kk1) < Val(mqty) Then
                        mvl = Val(mqty) - Val(kk1)
                        mvl = Format(Val(mvl), "########0.00") & " Dr"
                    Else
                        mvl = Val(kk1) - Val(mqty)
                        mvl = Format(Val(mvl), "########0.00") & " Cr"
                    End If
                Else
                    If Val(kk2) < Val(mqty) Then
                        mvl = Val(mqty) - Val(kk2)
                        mvl = Format(Val(mvl), "########0.00") & " Cr"
                    Else
                        mvl = Val(kk2) - Val(mqty)
                        mvl = Format(Val(mvl), "########0.00") & " Dr"
                    End If
                End If
                .MSHFlexGrid1.set_TextMatrix(nRow, 8, mvl)

                .MSHFlexGrid1.set_TextMatrix(nRow, 9, rs.Fields("DUE DATE").Value)


                .MSHFlexGrid1.set_TextMatrix(nRow, 10, rs.Fields("narration").Value.ToString)

                If Not IsDBNull(rs.Fields(10).Value) Then
                    .MSHFlexGrid1.set_TextMatrix(nRow, 11, rs.Fields(10).Value)
                Else
                    ftype = "select party.pname from (party  left join msr on msr.msrno=party.msrno)where party.msrno " & rs.Fields("party").Value & ""
                    rs2 = Nothing
                    rs2 = New Recordset
                    rs2.Open(ftype, cn, 3, LockTypeEnum.adLockUnspecified)
                    .MSHFlexGrid1.set_TextMatrix(nRow, 11, rs2.Fields("party").Value)
                End If

                mc = Val(mc) + 1
                rs.MoveNext()
            End While
            If JK_ReSetProgressbar("List Of Opening Account ", "Preparing...", 0, 0, "", -1) Then rs.Close() : rs2.Close() : cn.Close() : JK_CloseProgressbar() : Exit Sub
            If qtype = 1 And Val(mc) > 1 Then
                nRow = .MSHFlexGrid1.Rows
                .MSHFlexGrid1.Rows = nRow + 1
                SK_OpeningReportPartyTotal(.MSHFlexGrid1, nRow, P_RTYPE, mhqcr, mhqdr, mhqty)
            End If
            If Val(mpcount) > 1 Then
                ' The first appended row stays blank as a spacer. The grand total goes in the
                ' second.
                nRow = .MSHFlexGrid1.Rows
                .MSHFlexGrid1.Rows = nRow + 1
                nRow = .MSHFlexGrid1.Rows
                .MSHFlexGrid1.Rows = nRow + 1
                .MSHFlexGrid1.Row = nRow
                .MSHFlexGrid1.col = 0
                ' Each grand-total cell is selected before it is written, so the yellow back
                ' colour lands on that cell.
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(nRow, 0, "G TOTAL : ")

                .MSHFlexGrid1.Row = nRow
                .MSHFlexGrid1.col = 5
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(nRow, 5, Format(Val(mgstock), "########0.00"))

                .MSHFlexGrid1.Row = nRow
                .MSHFlexGrid1.col = 6
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(nRow, 6, Format(Val(mgamount), "########0.00"))

                .MSHFlexGrid1.Row = nRow
                .MSHFlexGrid1.col = 7
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(nRow, 7, Format(Val(plsag), "########0.00"))

                mhq = Val(.MSHFlexGrid1.get_TextMatrix(nRow, 5))
                mhq1 = Val(.MSHFlexGrid1.get_TextMatrix(nRow, 6))
                mhq2 = Val(.MSHFlexGrid1.get_TextMatrix(nRow, 7))

                If Val(mhq) > Val(mhq1) Then
                    mhqvl3 = Val(mhq) - Val(mhq1)
                    mhqvl4 = 0
                Else
                    mhqvl4 = Val(mhq1) - Val(mhq)
                    mhqvl3 = 0
                End If

                If Val(mhqvl3) > 0 Then
                    If Val(mhqvl3) < Val(mhq2) Then
                        mvl = Val(mhq2) - Val(mhqvl3)
                        mvl = Format(Val(mvl), "########0.00") & " Dr"
                    Else
                        mvl = Val(mhqvl3) - Val(mhq2)
                        mvl = Format(Val(mvl), "########0.00") & " Cr"
                    End If
                Else
                    If Val(mhqvl4) < Val(mhq2) Then
                        mvl = Val(mhq2) - Val(mhqvl4)
                        mvl = Format(Val(mvl), "########0.00") & " Cr"
                    Else
                        mvl = Val(mhqvl4) - Val(mhq2)
                        mvl = Format(Val(mvl), "########0.00") & " Dr"
                    End If

                End If

                .MSHFlexGrid1.Row = nRow
                .MSHFlexGrid1.col = 8
                .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(nRow, 8, mvl)
                nRow = .MSHFlexGrid1.Rows
                .MSHFlexGrid1.Rows = nRow + 1
            End If
            '=========================================================================================

            If Not IsNothing(rs) Then
                If rs.State = 1 Then rs.Close()
                rs = Nothing
            End If
            If Not IsNothing(rs2) Then
                If rs2.State = 1 Then rs2.Close()
                rs2 = Nothing
            End If

            '=========================================================================
            JK_CloseProgressbar()
            '********WRITE USERLOG
            SK_ModGlobal.WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)
            '==========================================================================
        End With

        cn.Close()
        rs = Nothing
        rs2 = Nothing
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Turns a comma-separated code list into the text placed inside the query's IN (...).
    ''' Surrounding quotes and spaces are stripped, and any piece that does not parse as an
    ''' invariant-culture number is dropped, so only numbers reach the SQL. Example: "'12', 7 ,abc"
    ''' gives "12,7".
    ''' </summary>
    Private Shared Function SK_OpeningReportPcodeList(ByVal values As String) As String
        Dim items As New System.Collections.Generic.List(Of String)
        If values IsNot Nothing Then
            For Each part As String In values.Split(","c)
                Dim item As String = part.Trim().Trim("'"c, """"c).Trim()
                Dim number As Double
                If Double.TryParse(item, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, number) Then
                    ' "R" writes the number back in a form that reads back to the same value.
                    ' "1e3" becomes "1000" and "7.50" becomes "7.5", which suits the numeric
                    ' val(Pcode) comparison.
                    items.Add(number.ToString("R", System.Globalization.CultureInfo.InvariantCulture))
                End If
            Next
        End If
        ' A null, empty or all-non-numeric list gives IN(NULL). That matches no rows, so the
        ' report comes out empty and the query still parses.
        If items.Count = 0 Then Return "NULL"
        Return String.Join(",", items.ToArray())
    End Function

End Class
