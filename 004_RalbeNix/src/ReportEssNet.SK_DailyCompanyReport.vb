Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb


Imports RalbeNix.SK_ModGlobal

Partial Public Class ReportEssNet

    ''' <summary>
    ''' P_RTYPE picks the sources: 1 sales, 2 sales with the Val filter plus transfers, 3 all of
    ''' them. P_RT picks the columns: 1 daily, 2 weekly, 3 monthly. A letterformat of 0 shows the
    ''' form; any other value hides it.
    ''' </summary>
    Public Sub SK_DailyCompanyReport(ByVal myform As Object, ByVal constring As String, ByVal P_RTYPE As Integer, ByVal P_RT As Integer, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal Netamt As String, ByVal LoginOperator As String, ByVal RptMenuPath As String, ByVal RptLegend As String, ByVal letterformat As String)

        ' With this setting a failing step does not stop the method; the next line runs on
        ' whatever state remains.
        On Error Resume Next
        Dim rErrorLog As New clsPmsErrorLog
        Dim cnstr As String
        Dim cnmain As New ADODB.Connection

        cnmain.Open(constring)

        Dim S, OldS, sql1, sql2, sql3, sql4, sql5, Str, sqlDates As String
        Dim Sdate As String
        Dim p_Cols, p_Clms, emptyfldlen, CurrentRow, nRec, partyCnt As Integer
        Dim ary() As Object
        Dim j As Integer
        Dim newTs As Double
        Dim recNo As Long
        Dim CurRecNo As Long
        Dim TotalRecords As Integer
        Dim sql As String
        Dim rsSelect As New ADODB.Recordset

        Dim Stitle As String


        Dim oldT1, oldT2, NewT1, NewT2, Pdate1, OldAmt, OldSdate, IsMonth, WDay As String
        Dim PAmt As Double

        Dim NxtCols, OldWDay As Double

        If P_RT = 1 Then
            Stitle = "D-W-M Daily Company Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If
        If P_RT = 2 Then
            Stitle = "D-W-M Weekly Company Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If
        If P_RT = 3 Then
            Stitle = "D-W-M Monthly Company Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If


        JK_ShowProgressbar("D-W-M Daily Company Report ", "Preparing...", myform, 0, 0)


        ' A True result ends the report before any query runs.
        If JK_ReSetProgressbar("D-W-M Daily Company Report ", "Preparing...", 0, 0) = True Then
            cnmain.Close()
            Exit Sub
        End If


        ' Netamt compared with False selects amounts without tax; the other branch adds the detail
        ' tax to each line.
        If Netamt = False Then


            ' Amount is Quantity * rate - discount, less (return amount - return discount) of the
            ' company's products returned against that day's invoices (creditno). For example,
            ' 3 * 10 - 2 = 28, and a return of 10 with discount 1 gives 28 - 9 = 19. The iif
            ' turns a missing return sum into 0. Val(Product.Pno1) = '0' keeps only products whose
            ' code Val reads as 0.
            sql1 = "Select  Party.pcode, Party.Pname As Party,Party.City As City,Format(Sale.Invdate,'MMM YY') As sMonth,Sale.Invdate As sDate,Sum(Saledetail.Quantity * Saledetail.rate - Saledetail.discount)-(Select iif(isnull(Sum(salesreturndetail.amount-salesreturndetail.discount)),0,Sum(salesreturndetail.amount-salesreturndetail.discount)) From (salesreturndetail INNER JOIN Sale As S2 On salesreturndetail.creditno = S2.Invno) INNER JOIN Product As P2 On salesreturndetail.pno1 = P2.Pno1 Where P2.Company = Party.Pcode And S2.Invdate = Sale.Invdate And Val(P2.Pno1) = '0')  As Amt From ((Sale INNER JOIN Saledetail On Sale.Invno = Saledetail.Invno) INNER JOIN Product On Saledetail.Pno1 = Product.Pno1) INNER JOIN Party On Product.Company = Party.Pcode" & " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Val(Product.Pno1) = '0' Group By Party.pcode,Party.Pname,Party.City,Sale.Invdate"
            sql3 = "Select Party.pcode, Party.Pname As Party,Party.City As City,Format(Sale.Invdate,'MMM YY') As sMonth,Sale.Invdate As sDate,Sum(Saledetail.Quantity * Saledetail.rate - Saledetail.discount)-(Select iif(isnull(Sum(salesreturndetail.amount-salesreturndetail.discount)),0,Sum(salesreturndetail.amount-salesreturndetail.discount)) From (salesreturndetail INNER JOIN Sale As S2 On salesreturndetail.creditno = S2.Invno) INNER JOIN Product As P2 On salesreturndetail.pno1 = P2.Pno1 Where P2.Company = Party.Pcode And S2.Invdate = Sale.Invdate)  As Amt From ((Sale INNER JOIN Saledetail On Sale.Invno = Saledetail.Invno) INNER JOIN Product On Saledetail.Pno1 = Product.Pno1) INNER JOIN Party On Product.Company = Party.Pcode" & " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By Party.pcode,Party.Pname,Party.City,Sale.Invdate"
            sql4 = "Select Party.pcode, Party.Pname As Party,Party.City As City,Format(Transferout.Invdate,'MMM YY') As sMonth,Transferout.Invdate As sDate,Sum(Transferoutdetail.Quantity * Transferoutdetail.rate - Transferoutdetail.discount)-(Select iif(isnull(Sum(toutreturndetail.amount-toutreturndetail.discount)),0,Sum(toutreturndetail.amount-toutreturndetail.discount)) From (toutreturndetail INNER JOIN Transferout As T2 On toutreturndetail.creditno = T2.Invno) INNER JOIN Product As P2 On toutreturndetail.pno1 = P2.Pno1 Where P2.Company = Party.Pcode And T2.Invdate = Transferout.Invdate) As Amt From ((Transferout INNER JOIN Transferoutdetail On Transferout.Invno = Transferoutdetail.Invno) INNER JOIN Product On Transferoutdetail.Pno1 = Product.Pno1) INNER JOIN Party On Product.Company = Party.Pcode" & " Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By Party.pcode,Party.Pname,Party.City,Transferout.Invdate"
        Else
            sql1 = "Select  Party.pcode, Party.Pname As Party,Party.City As City,Format(Sale.Invdate,'MMM YY') As sMonth,Sale.Invdate As sDate,Sum(Saledetail.Quantity * Saledetail.rate - Saledetail.discount + Saledetail.tax)-(Select iif(isnull(Sum(salesreturndetail.amount-salesreturndetail.discount)),0,Sum(salesreturndetail.amount-salesreturndetail.discount)) From (salesreturndetail INNER JOIN Sale As S2 On salesreturndetail.creditno = S2.Invno) INNER JOIN Product As P2 On salesreturndetail.pno1 = P2.Pno1 Where P2.Company = Party.Pcode And S2.Invdate = Sale.Invdate And Val(P2.Pno1) = '0') As Amt From ((Sale INNER JOIN Saledetail On Sale.Invno = Saledetail.Invno) INNER JOIN Product On Saledetail.Pno1 = Product.Pno1) INNER JOIN Party On Product.Company = Party.Pcode" & " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Val(Product.Pno1) = '0' Group By Party.pcode,Party.Pname,Party.City,Sale.Invdate"
            sql3 = "Select Party.pcode, Party.Pname As Party,Party.City As City,Format(Sale.Invdate,'MMM YY') As sMonth,Sale.Invdate As sDate,Sum(Saledetail.Quantity * Saledetail.rate - Saledetail.discount + Saledetail.tax)-(Select iif(isnull(Sum(salesreturndetail.amount-salesreturndetail.discount)),0,Sum(salesreturndetail.amount-salesreturndetail.discount)) From (salesreturndetail INNER JOIN Sale As S2 On salesreturndetail.creditno = S2.Invno) INNER JOIN Product As P2 On salesreturndetail.pno1 = P2.Pno1 Where P2.Company = Party.Pcode And S2.Invdate = Sale.Invdate) As Amt From ((Sale INNER JOIN Saledetail On Sale.Invno = Saledetail.Invno) INNER JOIN Product On Saledetail.Pno1 = Product.Pno1) INNER JOIN Party On Product.Company = Party.Pcode" & " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By Party.pcode,Party.Pname,Party.City,Sale.Invdate"
            sql4 = "Select Party.pcode, Party.Pname As Party,Party.City As City,Format(Transferout.Invdate,'MMM YY') As sMonth,Transferout.Invdate As sDate,Sum(Transferoutdetail.Quantity * Transferoutdetail.rate - Transferoutdetail.discount + Transferoutdetail.tax)-(Select iif(isnull(Sum(toutreturndetail.amount-toutreturndetail.discount)),0,Sum(toutreturndetail.amount-toutreturndetail.discount)) From (toutreturndetail INNER JOIN Transferout As T2 On toutreturndetail.creditno = T2.Invno) INNER JOIN Product As P2 On toutreturndetail.pno1 = P2.Pno1 Where P2.Company = Party.Pcode And T2.Invdate = Transferout.Invdate) As Amt From ((Transferout INNER JOIN Transferoutdetail On Transferout.Invno = Transferoutdetail.Invno) INNER JOIN Product On Transferoutdetail.Pno1 = Product.Pno1) INNER JOIN Party On Product.Company = Party.Pcode" & " Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Group By Party.pcode,Party.Pname,Party.City,Transferout.Invdate"
        End If

        ' The date lists must use the same sources as the amount queries for each P_RTYPE. A data
        ' row dated after the last column's caption finds no column. When P_RTYPE is not 1, 2 or
        ' 3, both sql and sqlDates stay empty.
        sql2 = "Select Distinct Sale.Invdate As sDate From ((Sale INNER JOIN Saledetail On Sale.Invno = Saledetail.Invno) INNER JOIN Product On Saledetail.Pno1 = Product.Pno1) INNER JOIN Party On Product.Company = Party.Pcode" & " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Val(Product.Pno1) = '0'"
        sql5 = "Select Distinct Sale.Invdate As sDate From Sale" & " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
        Str = "Select Distinct Transferout.Invdate As sDate From Transferout" & " Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
        If P_RTYPE = 1 Then
            ' Ordering by Party then sDate lets the row loop start a new grid row on each change
            ' of name. It also gives dates in rising order.
            sql = sql3 & " Order By Party,sDate"
            sqlDates = sql2 & " UNION " & sql5 & " Order By sDate"
        Else
            If P_RTYPE = 2 Then
                sql = sql1 & " UNION ALL " & sql4 & " Order By Party,sDate"
                sqlDates = sql2 & " UNION " & Str & " Order By sDate"
            Else
                If P_RTYPE = 3 Then
                    sql = sql3 & " UNION ALL " & sql4 & " Order By Party,sDate"
                    sqlDates = sql2 & " UNION " & sql5 & " UNION " & Str & " Order By sDate"
                End If
            End If
        End If

        With myform

            If P_RT = 1 Then
                myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
                .Text = "D-W-M Company Wise, Daily Report"
                .Label3.Text = "D-W-M Company Wise, Daily Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            Else
                If P_RT = 2 Then
                    myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
                    .Text = "D-W-M Company Wise, Weekly Report"
                    .Label3.Text = "D-W-M Company Wise, Weekly Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                Else
                    If P_RT = 3 Then
                        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
                        .Text = "D-W-M Company Wise, Monthly Report"
                        .Label3.Text = "D-W-M Company Wise, Monthly Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                    End If
                End If
            End If

            If letterformat = 0 Then
                myform.Show()
            Else
                myform.Hide()
            End If


            .MSHFlexGrid1.Clear()
            .MSHFlexGrid1.Rows = 1
            .MSHFlexGrid1.set_Cols(2)
            .MSHFlexGrid1.set_TextMatrix(0, 0, "COMPANY NAME")
            .MSHFlexGrid1.set_ColWidth(0, 2500)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            .MSHFlexGrid1.set_TextMatrix(0, 1, "CITY")
            .MSHFlexGrid1.set_ColWidth(1, 1500)
            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(1, 1)

            rsSelect = Nothing

            rsSelect = New ADODB.Recordset
            rsSelect.Open(sqlDates, cnmain, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            Do While (rsSelect.EOF <> True)

                Pdate1 = rsSelect.Fields("sDate").Value
                Sdate = Format(rsSelect.Fields("sDate").Value, "MMM YY")
                NxtCols = Weekday(rsSelect.Fields("sDate").Value)

                ' A date equal to the previous one does not open or relabel a column.
                If Pdate1 <> oldT2 Then

                    If P_RT = 1 Then
                        p_Cols = .MSHFlexGrid1.get_Cols()
                        .MSHFlexGrid1.set_Cols(p_Cols + 1)
                        .MSHFlexGrid1.set_ColWidth(p_Cols, 1200)
                        .MSHFlexGrid1.set_ColAlignment(p_Cols, 7)
                        .MSHFlexGrid1.set_ColAlignmentFixed(p_Cols, 7)
                        emptyfldlen = emptyfldlen + 1
                    Else
                        If P_RT = 2 Then
                            ' WDay is empty before the first date, so Val gives 0 and the first
                            ' date always opens a week column. After that, a new column starts
                            ' on the first date of each Monday-to-Sunday week.
                            If Val(WDay) = 0 Then
                                p_Cols = .MSHFlexGrid1.get_Cols()
                                .MSHFlexGrid1.set_Cols(p_Cols + 1)
                                OldSdate = Format(rsSelect.Fields("sDate").Value, "dd/MM/yy")
                                .MSHFlexGrid1.set_ColWidth(p_Cols, 2400)
                                .MSHFlexGrid1.set_ColAlignment(p_Cols, 7)
                                .MSHFlexGrid1.set_ColAlignmentFixed(p_Cols, 7)
                                emptyfldlen = emptyfldlen + 1
                            Else
                                If DateDiff(DateInterval.WeekOfYear, CDate(oldT2), CDate(Pdate1), FirstDayOfWeek.Monday) <> 0 Then
                                    p_Cols = .MSHFlexGrid1.get_Cols()
                                    .MSHFlexGrid1.set_Cols(p_Cols + 1)
                                    OldSdate = Format(rsSelect.Fields("sDate").Value, "dd/MM/yy")
                                    .MSHFlexGrid1.set_ColWidth(p_Cols, 2400)
                                    .MSHFlexGrid1.set_ColAlignment(p_Cols, 7)
                                    .MSHFlexGrid1.set_ColAlignmentFixed(p_Cols, 7)
                                    emptyfldlen = emptyfldlen + 1
                                End If

                            End If
                        Else
                            If P_RT = 3 Then
                                ' In monthly mode a column opens whenever the "MMM YY" text
                                ' differs from the previous date's.
                                If Sdate <> IsMonth Then
                                    p_Cols = .MSHFlexGrid1.get_Cols()
                                    .MSHFlexGrid1.set_Cols(p_Cols + 1)
                                    .MSHFlexGrid1.set_ColWidth(p_Cols, 1500)
                                    .MSHFlexGrid1.set_ColAlignment(p_Cols, 7)
                                    .MSHFlexGrid1.set_ColAlignmentFixed(p_Cols, 7)
                                    emptyfldlen = emptyfldlen + 1
                                End If
                            End If

                        End If
                    End If
                    ' The previous date, month and weekday are kept to decide whether the next
                    ' date opens a column.
                    oldT2 = rsSelect.Fields("sDate").Value
                    IsMonth = Format(rsSelect.Fields("sDate").Value, "MMM YY")
                    WDay = Weekday(rsSelect.Fields("sDate").Value)
                    NewT1 = Format(rsSelect.Fields("sDate").Value, "dd/MM/yy")


                    If P_RT = 1 Then
                        .MSHFlexGrid1.set_TextMatrix(0, p_Cols, Format(rsSelect.Fields("sDate").Value, "dd/MM/yy"))
                    End If

                    If P_RT = 2 Then
                        ' OldSdate is fixed when the week column opens, while NewT1 moves with
                        ' each date, so the header ends as "first date - last date" of that week.
                        .MSHFlexGrid1.set_TextMatrix(0, p_Cols, OldSdate & " - " & NewT1)
                    End If

                    If P_RT = 3 Then
                        .MSHFlexGrid1.set_TextMatrix(0, p_Cols, UCase(Format(rsSelect.Fields("sDate").Value, "MMM yy")))
                    End If


                    ' The caption is overwritten with every date that falls in the column, so it
                    ' ends as that column's last date. The lookup further down depends on this.
                    .MSHFlexGrid1.set_ColHeaderCaption(0, p_Cols, rsSelect.Fields("Sdate").Value)

                End If

                rsSelect.MoveNext()
            Loop

            If Not IsNothing(rsSelect) Then
                If rsSelect.State = 1 Then rsSelect.Close()
                rsSelect = Nothing
            End If


            p_Cols = .MSHFlexGrid1.get_Cols()
            .MSHFlexGrid1.set_Cols(p_Cols + 1)
            ' TOTAL gets a text header but no date caption, so the date lookup never places
            ' amounts here.
            .MSHFlexGrid1.set_TextMatrix(0, p_Cols, "TOTAL")
            .MSHFlexGrid1.set_ColWidth(p_Cols, 1700)
            .MSHFlexGrid1.set_ColAlignment(p_Cols, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(p_Cols, 7)

            ''REDIM  ARRAY
            If emptyfldlen > 0 Then
                emptyfldlen = emptyfldlen - 1
            End If
            ReDim ary(emptyfldlen)


            rsSelect = Nothing

            rsSelect = New ADODB.Recordset

            rsSelect.Open(sql, cnmain, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            ' The static cursor makes RecordCount available before reading.
            TotalRecords = rsSelect.RecordCount

            If TotalRecords > 0 Then

                Do While (rsSelect.EOF <> True)

                    ' Checked once per record, so the report can stop partway with a partly filled
                    ' grid.
                    If JK_ReSetProgressbar("D-W-M Daily Company Report ", "Preparing...", 0, 0) = True Then
                        rsSelect.Close()
                        cnmain.Close()
                        Exit Sub
                    End If

                    recNo = rsSelect.RecordCount
                    nRec = nRec + 1
                    nRec = rsSelect.AbsolutePosition
                    CurRecNo = nRec

                    S = rsSelect.Fields("Party").Value


                    ' A new row is zero-filled across every date column and the TOTAL column, so
                    ' later additions have a number to add to.
                    If S <> OldS Then
                        CurrentRow = .MSHFlexGrid1.Rows
                        .MSHFlexGrid1.Rows = CurrentRow + 1
                        .MSHFlexGrid1.set_TextMatrix(CurrentRow, 0, rsSelect.Fields("Party").Value)

                        If IsDBNull(rsSelect.Fields("City").Value) = False Then
                            .MSHFlexGrid1.set_TextMatrix(CurrentRow, 1, rsSelect.Fields("City").Value.ToString)
                        Else
                            .MSHFlexGrid1.set_TextMatrix(CurrentRow, 1, "")
                        End If

                        partyCnt = partyCnt + 1

                        For j = 2 To .MSHFlexGrid1.get_Cols() - 1
                            .MSHFlexGrid1.set_TextMatrix(CurrentRow, j, "0.00")
                        Next
                    End If

                    OldS = rsSelect.Fields("Party").Value
                    Pdate1 = rsSelect.Fields("sDate").Value

                    ''AMT 
                    If IsDBNull(rsSelect.Fields("Amt").Value) = False Then

                        PAmt = rsSelect.Fields("Amt").Value

                    Else
                        PAmt = 0
                    End If


                    For j = 2 To .MSHFlexGrid1.get_Cols() - 1
                        ' Each date column's header caption holds the latest date assigned to it,
                        ' so a row goes into the first column whose caption date is on or after
                        ' the row's date. For example, with weekly captions 07/01 and 14/01, a
                        ' sale dated 10/01 lands in the second column. Columns 0 and 1 and the
                        ' TOTAL column are skipped because their captions are not dates.
                        oldT2 = .MSHFlexGrid1.get_ColHeaderCaption(0, j)
                        If VB.IsDate(oldT2) Then
                            If CDate(Pdate1) <= CDate(oldT2) Then
                                p_Clms = j
                                Exit For
                            End If

                        End If

                    Next

                    ' Several result rows of one party can fall in the same column, such as the
                    ' days of one week or different sources, so the cell is re-read with Val,
                    ' added to and reformatted.
                    .MSHFlexGrid1.set_TextMatrix(CurrentRow, p_Clms, Val(.MSHFlexGrid1.get_TextMatrix(CurrentRow, p_Clms)) + Val(PAmt))
                    .MSHFlexGrid1.set_TextMatrix(CurrentRow, p_Clms, Format(Val(.MSHFlexGrid1.get_TextMatrix(CurrentRow, p_Clms)), "########0.00"))
                    ' ary holds the running total for each date column. Date columns start at grid
                    ' column 2, hence the offset of 2.
                    ary(p_Clms - 2) = Val(ary(p_Clms - 2)) + Val(PAmt)

                    ' The last grid column is TOTAL and accumulates the row total.
                    p_Clms = CInt(.MSHFlexGrid1.get_Cols() - 1)

                    .MSHFlexGrid1.set_TextMatrix(CurrentRow, p_Clms, Val(.MSHFlexGrid1.get_TextMatrix(CurrentRow, p_Clms)) + Val(PAmt))
                    .MSHFlexGrid1.set_TextMatrix(CurrentRow, p_Clms, Format(Val(.MSHFlexGrid1.get_TextMatrix(CurrentRow, p_Clms)), "########0.00"))


                    rsSelect.MoveNext()

                Loop

                ' The grand total row is added only when more than one party row exists, after one
                ' blank spacer row.
                If partyCnt > 1 Then

                    CurrentRow = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = CurrentRow + 1

                    CurrentRow = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = CurrentRow + 1
                    .MSHFlexGrid1.Row = CurrentRow
                    .MSHFlexGrid1.Col = 0
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(CurrentRow, 0, "GRAND TOTAL")
                    ' The loop stops before the TOTAL column. newTs sums the column totals, and
                    ' that sum becomes the grand total in TOTAL.
                    For j = 2 To .MSHFlexGrid1.get_Cols() - 2
                        .MSHFlexGrid1.Row = CurrentRow
                        .MSHFlexGrid1.Col = j

                        .MSHFlexGrid1.CellBackColor = Color.Yellow
                        .MSHFlexGrid1.set_TextMatrix(CurrentRow, j, Format(Val(ary(j - 2)), "########0.00"))

                        newTs = Val(newTs) + Val(.MSHFlexGrid1.get_TextMatrix(CurrentRow, j))

                    Next

                    .MSHFlexGrid1.Row = CurrentRow
                    ' p_Clms still holds the TOTAL column index set for the last record, so this
                    ' colours the grand total cell.
                    .MSHFlexGrid1.Col = p_Clms
                    .MSHFlexGrid1.CellBackColor = Color.Yellow

                    p_Clms = CInt(.MSHFlexGrid1.get_Cols() - 1)
                    .MSHFlexGrid1.set_TextMatrix(CurrentRow, p_Clms, Format(Val(newTs), "########0.00"))

                End If


            End If


            If Not IsNothing(rsSelect) Then
                If rsSelect.State = 1 Then rsSelect.Close()
                rsSelect = Nothing
            End If



            .MSHFlexGrid1.Row = 1
            .MSHFlexGrid1.Col = 0
            ' The extra row keeps Rows above FixedRows, which the grid requires, even when no
            ' party row was added.
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            .MSHFlexGrid1.FixedRows = 1


            JK_CloseProgressbar()

            ' The label text is cut to 200 characters for the log.
            Call WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)

            If letterformat = 0 Then
                myform.Show()
            Else
                myform.Hide()
            End If

        End With


        cnmain.Close()
        rsSelect = Nothing
        GC.Collect()


    End Sub


End Class
