Imports System
Imports System.Math
Imports RalbeNix.SK_ModGlobal
Imports System.Data.SqlClient
Imports System.Drawing
Partial Public Class ReportEssNet
    ''' <summary>
    ''' Builds the supplier-wise purchase outstanding grid on myform. For each selected party it
    ''' writes a header row, one row per open item, a TOTAL row when there is more than one item,
    ''' and then six stock and return summary rows. Grand totals follow when more than one party had
    ''' open items.
    ''' </summary>
    Public Sub SK_PurOutReportCompWise_g(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_RTYPE As Object, ByVal P_TPROD1 As Object, ByVal ch_k As Integer, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any failing statement is skipped and the next one runs. A failed cell write therefore
        ' leaves that cell blank instead of stopping the report.
        On Error Resume Next
        Dim Scode
        Dim rssno, rsname
        Dim conn As New ADODB.Connection
        conn.Open(constring)
        Dim myquery1
        Dim rsreturn As New ADODB.Recordset
        Dim rsmy1 As New ADODB.Recordset
        Dim SrNo
        Dim rsma As Object = myform
        Dim rs1 As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim rs3 As New ADODB.Recordset
        Dim procid As Integer
        Dim srno1, gross1, paid1, bal1, vno1, rowindex
        Dim vno As String
        Dim gt, out, bal
        Dim gt1, gt2, gt3, gt4, gt5, gt6

        Scode = "0"
        Dim pprod As Object
        pprod = P_TPROD1
        rsma.Label3.text = "Company Wise Purchase Outstanding Report"
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        rsma.MSHFlexGrid1.Clear()
        'columnsetting

        rsma.MSHFlexGrid1.Rows = 2
        rsma.MSHFlexGrid1.set_Cols(11)

        rsma.MSHFlexGrid1.set_TextMatrix(0, 0, "COMPANY / REC NO")
        rsma.MSHFlexGrid1.set_ColWidth(0, 4500)
        rsma.MSHFlexGrid1.set_ColAlignment(0, 1)
        rsma.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)

        rsma.MSHFlexGrid1.set_TextMatrix(0, 1, "REC DATE")
        rsma.MSHFlexGrid1.set_ColWidth(1, 1200)
        rsma.MSHFlexGrid1.set_ColAlignment(1, 1)
        rsma.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)

        rsma.MSHFlexGrid1.set_TextMatrix(0, 2, "INV NO")
        rsma.MSHFlexGrid1.set_ColWidth(2, 1500)
        rsma.MSHFlexGrid1.set_ColAlignment(2, 1)
        rsma.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)

        rsma.MSHFlexGrid1.set_TextMatrix(0, 3, "INV DATE")
        rsma.MSHFlexGrid1.set_ColWidth(3, 1100)
        rsma.MSHFlexGrid1.set_ColAlignment(3, 1)
        rsma.MSHFlexGrid1.set_ColAlignmentFixed(3, 1)

        rsma.MSHFlexGrid1.set_TextMatrix(0, 4, "DUE DATE")
        rsma.MSHFlexGrid1.set_ColWidth(4, 1100)
        rsma.MSHFlexGrid1.set_ColAlignment(4, 1)
        rsma.MSHFlexGrid1.set_ColAlignmentFixed(4, 1)

        rsma.MSHFlexGrid1.set_TextMatrix(0, 5, "DUE DAYS")
        rsma.MSHFlexGrid1.set_ColWidth(5, 1200)
        rsma.MSHFlexGrid1.set_ColAlignment(5, 7)
        rsma.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)

        rsma.MSHFlexGrid1.set_TextMatrix(0, 6, "GROSS")
        rsma.MSHFlexGrid1.set_ColWidth(6, 1500)
        rsma.MSHFlexGrid1.set_ColAlignment(6, 7)
        rsma.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)

        rsma.MSHFlexGrid1.set_TextMatrix(0, 7, "PAID")
        rsma.MSHFlexGrid1.set_ColWidth(7, 1500)
        rsma.MSHFlexGrid1.set_ColAlignment(7, 7)
        rsma.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)

        rsma.MSHFlexGrid1.set_TextMatrix(0, 8, "BALANCE")
        rsma.MSHFlexGrid1.set_ColWidth(8, 1500)
        rsma.MSHFlexGrid1.set_ColAlignment(8, 7)
        rsma.MSHFlexGrid1.set_ColAlignmentFixed(8, 7)

        rsma.MSHFlexGrid1.set_TextMatrix(0, 9, "REMARKS")
        rsma.MSHFlexGrid1.set_ColWidth(9, 4000)
        rsma.MSHFlexGrid1.set_ColAlignment(9, 1)
        rsma.MSHFlexGrid1.set_ColAlignmentFixed(9, 1)
        rsma.MSHFlexGrid1.set_TextMatrix(0, 10, "Adjustment")
        rsma.MSHFlexGrid1.set_ColWidth(10, 2500)
        rsma.MSHFlexGrid1.set_ColAlignment(10, 1)
        rsma.MSHFlexGrid1.set_ColAlignmentFixed(10, 1)

        ' The IN list comes only from SK_PurOutPartyCodeList, so every code in it is numeric.
        myquery1 = "Select * From Party Where pcode in(" & SK_PurOutPartyCodeList(pprod) & ")order by pname"
        ' Cursor type 3 is a static cursor, which RecordCount needs to return a real count.
        rs2.Open(myquery1, conn, 3)
        If rs2.RecordCount > 0 Then

            rs2.MoveFirst()

            Do While rs2.EOF = False

                ' A hidden form (letterformat other than 0) gets no progress process, so procid
                ' stays 0.
                If letterformat = 0 Then
                    SrNo = SrNo + 1
                    ' SrNo is overwritten with the party's position. Position 1 starts the
                    ' progress process, and each later party polls it instead.
                    SrNo = rs2.AbsolutePosition
                    rssno = SrNo
                    rsname = "OUTSTANDING COMPANY WISE "

                    If Val(rssno) = 1 Then
                        procid = pmsSetProcess("Please Wait !!! Preparing Report.....", rsname)
                    Else
                        ' When this returns True the method leaves at once. Rows already added
                        ' stay in the grid, and the grid setup and log at the end are not reached.
                        If pmsProcessStatus(procid, rsname) = True Then
                            rs2.Close()
                            conn.Close()
                            Exit Sub
                        End If

                    End If
                End If
                Dim myqueryo, myqueryp, myqueryt
                Dim myqueryj, myqueryjade
                Dim myquery
                Dim PartyCode1
                PartyCode1 = rs2.Fields("Pcode").Value
                ' Opening and journal rows set RInv to '', so the adjustment lookup further down
                ' skips them. Only opening balances whose trimmed Type is 'Purchase' are included.
                myqueryo = "Select 'OPENING' + '-' + Openingbalance.[no1] As Sno ,'' as RInv, Openingbalance.[date] As Sdate , Openingbalance.no1 As Invno , Openingbalance.date As Invdate , Openingbalance.duedate As duedate , Openingbalance.Cramount As gross ,Openingbalance.Paid As Paid, Openingbalance.narration As Remarks From Openingbalance Where Openingbalance.Pcode = (" & Val(PartyCode1) & ") And Openingbalance.Cramount > Openingbalance.Paid And ltrim(rtrim(Openingbalance.Type)) = 'Purchase'"
                myqueryp = "Select Purchase.Type + '-' + Purchase.Sno As Sno ,Purchase.Sno as RInv, Purchase.Sdate As Sdate , Purchase.Invno As Invno , Purchase.Invdate As Invdate , Purchase.duedate As duedate , Purchase.InvAmt As gross ,Purchase.Paid As Paid, Purchase.Remarks As Remarks From Purchase Where Purchase.Pcode = (" & Val(PartyCode1) & ") And Purchase.InvAmt > Purchase.Paid "
                myqueryt = "Select Transferin.Type + '-' + Transferin.Sno As Sno ,Transferin.Sno as RInv, Transferin.Sdate As Sdate , Transferin.Invno As Invno , Transferin.Invdate As Invdate , Transferin.duedate As duedate , Transferin.InvAmt As gross ,Transferin.Paid As Paid, Transferin.Remarks As Remarks From Transferin Where Transferin.Pcode = (" & Val(PartyCode1) & ") And Transferin.InvAmt > Transferin.Paid"
                myqueryj = "Select 'JRN-' + Journaldetail.Mno As Sno,'' as RInv, Journaldetail.Mdate As Sdate,'' As Invno,'' As Invdate,'' As Duedate,Journaldetail.Cramount As Gross,Journaldetail.Paid As Paid,Journal.Narration As Remarks From Journal INNER JOIN Journaldetail On Journal.Mno = Journaldetail.Mno Where Journaldetail.Pcode = (" & Val(PartyCode1) & ") And Journaldetail.Cramount > Journaldetail.Paid"
                ' Debit journal lines are negated so they reduce the party totals. For example,
                ' Dramount 500 with Paid 200 gives gross -500, paid -200 and balance -300.
                myqueryjade = "Select 'JRN-' + Journaldetail.Mno As Sno,'' as RInv,Journaldetail.Mdate As Sdate,'' As Invno,'' As Invdate,'' As Duedate,(0-Journaldetail.Dramount) As Gross,(0-Journaldetail.Paid) As Paid,Journal.Narration As Remarks From Journal INNER JOIN Journaldetail On Journal.Mno = Journaldetail.Mno Where Journaldetail.Pcode = (" & Val(PartyCode1) & ") And Journaldetail.Dramount > Journaldetail.Paid"
                ' P_RTYPE 1 adds purchases, 2 adds transfers-in and 3 adds both. Every choice also
                ' includes opening balances.
                If P_RTYPE = 1 Then

                    ' UNION, not UNION ALL, so rows that are identical in every column across the
                    ' parts show only once.
                    myquery = "" & myqueryo & " UNION " & myqueryp & ""
                ElseIf P_RTYPE = 2 Then
                    myquery = "" & myqueryo & " UNION " & myqueryt & ""
                ElseIf P_RTYPE = 3 Then
                    myquery = "" & myqueryo & " UNION " & myqueryp & " UNION " & myqueryt & ""
                End If

                ' Journal credit and debit lines are added only when ch_k is 1.
                If ch_k = 1 Then
                    myquery = "" & myquery & " UNION " & myqueryj & " UNION " & myqueryjade & ""
                End If

                ' Sno is text, so rows on the same date sort by their text prefix, for example
                ' JRN- before OPENING-.
                rsmy1.Open("" & myquery & " Order By Sdate,Sno", conn, 3)
                Dim cnt
                cnt = rsmy1.RecordCount
                ' A party with no open items gets no header and none of the stock or return rows.
                If cnt > 0 Then
                    ' srno1 counts only parties that had items. The grand total block needs more
                    ' than one such party.
                    srno1 = Val(srno1) + 1
                    gross1 = 0
                    paid1 = 0
                    bal1 = 0
                    vno1 = 0
                    ' Each new row is added by reading Rows, growing the grid by one, and writing
                    ' at the old count. The grid starts with 2 rows, so row 1 stays blank under
                    ' the header.
                    rowindex = rsma.MSHFlexGrid1.Rows
                    rsma.MSHFlexGrid1.Rows = rowindex + 1
                    rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 0, rs2.Fields("pname").Value)
                    rsma.MSHFlexGrid1.Row = rowindex
                    rsma.MSHFlexGrid1.col = 0
                    rsma.MSHFlexGrid1.CellBackColor = Color.Yellow

                    Do While rsmy1.EOF = False


                        rowindex = rsma.MSHFlexGrid1.Rows
                        rsma.MSHFlexGrid1.Rows = rowindex + 1
                        rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 0, rsmy1.Fields("Sno").Value)
                        rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 1, Format(rsmy1.Fields("Sdate").Value, "dd/MM/yy"))
                        rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 2, rsmy1.Fields("Invno").Value)
                        ' CDate on a null or empty value raises an error, so the cell is left
                        ' blank. The next field is handled the same way.
                        rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 3, Format(CDate(rsmy1.Fields("Invdate").Value), "dd/MM/yy"))
                        rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 4, Format(CDate(rsmy1.Fields("duedate").Value), "dd/MM/yy"))
                        Dim Idate
                        Dim MyDaysDiff As Object = Nothing
                        If Not IsDBNull(rsmy1.Fields("Invdate").Value) Then
                            Idate = CDate(rsmy1.Fields("Invdate").Value)
                        End If
                        If Not IsDBNull(rsmy1.Fields("duedate").Value) AndAlso rsmy1.Fields("duedate").Value.ToString() <> "" Then
                            Dim ddate
                            ddate = CDate(rsmy1.Fields("duedate").Value)
                            ' Positive values are days past due and negative values are days still
                            ' to go. For example, a due date 10 days ago gives 10.
                            MyDaysDiff = DateDiff("d", ddate, Date.Now)
                        Else
                            If Not IsDBNull(rsmy1.Fields("Invdate").Value) AndAlso rsmy1.Fields("Invdate").Value.ToString() <> "" Then
                                MyDaysDiff = DateDiff("D", Idate, Date.Now)
                            Else
                                ' With neither date present, the receipt date is used.
                                MyDaysDiff = DateDiff("D", CDate(rsmy1.Fields("Sdate").Value), Date.Now)
                            End If
                        End If
                        rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 5, MyDaysDiff)
                        rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 6, Format(rsmy1.Fields("gross").Value, "########0.00"))
                        ' Totals add the text already formatted to two decimals, so they match the
                        ' rounded figures shown.
                        gross1 = Val(gross1) + Val(rsma.MSHFlexGrid1.get_TextMatrix(rowindex, 6))
                        gt = Val(gt) + Val(rsma.MSHFlexGrid1.get_TextMatrix(rowindex, 6))
                        rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 7, Format(rsmy1.Fields("Paid").Value, "########0.00"))
                        paid1 = Val(paid1) + Val(rsma.MSHFlexGrid1.get_TextMatrix(rowindex, 7))
                        out = Val(out) + Val(rsma.MSHFlexGrid1.get_TextMatrix(rowindex, 7))
                        Dim tbal
                        ' The balance is worked out from the two rounded cells. For example, gross
                        ' 1200.00 and paid 450.00 give 750.00.
                        tbal = Val(rsma.MSHFlexGrid1.get_TextMatrix(rowindex, 6)) - Val(rsma.MSHFlexGrid1.get_TextMatrix(rowindex, 7))
                        rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 8, Format(Val(tbal), "########0.00"))
                        bal1 = Val(bal1) + Val(rsma.MSHFlexGrid1.get_TextMatrix(rowindex, 8))
                        bal = Val(bal) + Val(rsma.MSHFlexGrid1.get_TextMatrix(rowindex, 8))
                        If Not IsDBNull(rsmy1.Fields("remarks").Value) Then
                            rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 9, rsmy1.Fields("remarks").Value)
                        End If
                        vno = ""
                        ' Only purchase and transfer-in rows carry a bill number here. Type 4
                        ' adjustments linked to that bill list their fromno values after a single
                        ' prefix. For example, fromno 15 and 22 give "VHR-15,22".
                        If rsmy1.Fields("RInv").Value <> "" Then
                            ' rsreturn is reused for every row and must be closed before it is
                            ' opened again.
                            If rsreturn.State = 1 Then rsreturn.Close()
                            ' Single quotes in the bill number are doubled so the text literal
                            ' stays intact.
                            rsreturn.Open("select * from adjustvalue where type=4 and  tono='" & Replace(rsmy1.Fields("RInv").Value & "", "'", "''") & "'", conn, 3)
                            Do While rsreturn.EOF = False
                                If Not IsDBNull(rsreturn.Fields("fromno").Value) Then
                                    If vno = "" Then
                                        vno = rsreturn.Fields("fromno").Value
                                    Else
                                        vno = vno & "," & rsreturn.Fields("fromno").Value
                                    End If
                                End If
                                rsreturn.MoveNext()
                            Loop
                            If vno <> "" Then vno = "VHR-" & vno
                        End If
                        rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 10, vno)

                        ' vno1 counts the item rows, and the TOTAL row is written only when it is
                        ' above 1.
                        vno1 = vno1 + 1
                        rsmy1.MoveNext()
                    Loop
                    rsmy1.Close()
                    If Val(vno1) > 1 Then
                        rowindex = rsma.MSHFlexGrid1.Rows
                        rsma.MSHFlexGrid1.Rows = rowindex + 1
                        rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 0, "TOTAL")
                        rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 6, Format(Val(gross1), "########0.00"))
                        rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 7, Format(Val(paid1), "########0.00"))
                        rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 8, Format(Val(bal1), "########0.00"))

                    End If

                    ' Two row additions with one write leave an empty spacer row before the stock
                    ' lines.
                    rowindex = rsma.MSHFlexGrid1.Rows
                    rsma.MSHFlexGrid1.Rows = rowindex + 1

                    rowindex = rsma.MSHFlexGrid1.Rows

                    rsma.MSHFlexGrid1.Rows = rowindex + 1
                    rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 0, "CURRENT STOCK VALUE AS ON " & Format(Date.Now, "dd/MM/yy"))
                    ' This is stock for every product whose Company equals this party code,
                    ' whatever the open items are. A SUM over no rows is null, which is shown as
                    ' 0.00.
                    rsmy1.Open("Select Sum(Stock.Quantity * Stock.netrate) As Svalue From Stock,Product Where Stock.Pno1 = Product.Pno1 And Product.Company = (" & Val(PartyCode1) & ")", conn, 3)
                    If Not IsDBNull(rsmy1.Fields("Svalue").value) Then
                        rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 8, Format((rsmy1.Fields("Svalue").value), "########0.00"))
                    Else
                        rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 8, "0.00")
                    End If
                    rsmy1.Close()
                    gt1 = Val(gt1) + Val(rsma.MSHFlexGrid1.get_TextMatrix(rowindex, 8))

                    Dim MyVdate
                    ' Dates inside #...# are read month-first, hence the MM/dd/yyyy text.
                    MyVdate = DateAdd("M", 6, Date.Now)
                    MyVdate = Format(CDate(MyVdate), "MM/dd/yyyy")

                    rowindex = rsma.MSHFlexGrid1.Rows
                    rsma.MSHFlexGrid1.Rows = rowindex + 1
                    rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 0, "EXPIRY (NEAR SIX MONTH)")
                    ' expdate <= six months ahead, so stock that has already expired is counted as
                    ' well.
                    rsmy1.Open("Select Sum(Stock.Quantity * Stock.netrate) As Svalue From Stock,Product Where Stock.Pno1 = Product.Pno1 And Product.Company = (" & Val(PartyCode1) & ") And Stock.expdate <= #" & MyVdate & "#", conn, 3)

                    If Not IsDBNull(rsmy1.Fields("Svalue").value) Then
                        rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 8, Format((rsmy1.Fields("Svalue").value), "########0.00"))
                    Else
                        rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 8, "0.00")
                    End If
                    gt2 = Val(gt2) + Val(rsma.MSHFlexGrid1.get_TextMatrix(rowindex, 8))
                    rsmy1.Close()

                    rowindex = rsma.MSHFlexGrid1.Rows
                    rsma.MSHFlexGrid1.Rows = rowindex + 1

                    rowindex = rsma.MSHFlexGrid1.Rows
                    rsma.MSHFlexGrid1.Rows = rowindex + 1
                    rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 0, "DUMP STOCK VALUE (SIX MONTH)")


                    Dim MyVdate1
                    Dim ldate1, fdate1
                    ' The sale and transfer-out window runs from six months back to today. Between
                    ' includes both ends.
                    MyVdate1 = DateAdd("M", -6, Date.Now)
                    ldate1 = Format(CDate(MyVdate1), "MM/dd/yyyy")
                    fdate1 = Format(Date.Now, "MM/dd/yyyy")

                    ' These subqueries refer to the outer Stock row through Stock.Pno1, so they
                    ' only work inside the stock query below.
                    myqueryp = "Select Count(Saledetail.Pno1) From Sale INNER JOIN Saledetail On Sale.Invno = Saledetail.Invno Where Saledetail.Pno1 = Stock.Pno1 And Sale.Invdate Between #" & ldate1 & "# And #" & fdate1 & "#"
                    myqueryt = "Select Count(Transferoutdetail.Pno1) From Transferout INNER JOIN Transferoutdetail On Transferout.Invno = Transferoutdetail.Invno Where Transferoutdetail.Pno1 = Stock.Pno1 And Transferout.Invdate Between #" & ldate1 & "# And #" & fdate1 & "#"

                    rsmy1.Open("Select Sum(Stock.Quantity * Stock.netrate) As Svalue From Stock,Product Where Stock.Pno1 = Product.Pno1 And Product.Company = (" & Val(PartyCode1) & ") And iif((" & myqueryp & ") Is Not Null,(" & myqueryp & "),0) = (0) And iif((" & myqueryt & ") Is Not Null,(" & myqueryt & "),0) = (0)", conn, 3)

                    If Not IsDBNull(rsmy1.Fields("Svalue").value) Then
                        rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 8, Format((rsmy1.Fields("Svalue").value), "########0.00"))
                    Else
                        rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 8, "0.00")
                    End If

                    gt3 = Val(gt3) + Val(rsma.MSHFlexGrid1.get_TextMatrix(rowindex, 8))

                    rsmy1.Close()

                    rowindex = rsma.MSHFlexGrid1.Rows
                    rsma.MSHFlexGrid1.Rows = rowindex + 1
                    rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 0, "DUMP STOCK VALUE (THREE MONTH)")

                    ' The same variables are rebuilt for the three-month window.
                    MyVdate1 = DateAdd("M", -3, Date.Now)
                    ldate1 = Format(CDate(MyVdate1), "MM/dd/yyyy")
                    fdate1 = Format(Date.Now, "MM/dd/yyyy")
                    myqueryp = "Select Count(Saledetail.Pno1) From Sale INNER JOIN Saledetail On Sale.Invno = Saledetail.Invno Where Saledetail.Pno1 = Stock.Pno1 And Sale.Invdate Between #" & ldate1 & "# And #" & fdate1 & "#"
                    myqueryt = "Select Count(Transferoutdetail.Pno1) From Transferout INNER JOIN Transferoutdetail On Transferout.Invno = Transferoutdetail.Invno Where Transferoutdetail.Pno1 = Stock.Pno1 And Transferout.Invdate Between #" & ldate1 & "# And #" & fdate1 & "#"


                    rsmy1.Open("Select Sum(Stock.Quantity * Stock.netrate) As Svalue From Stock,Product Where Stock.Pno1 = Product.Pno1 And Product.Company = (" & Val(PartyCode1) & ") And iif((" & myqueryp & ") Is Not Null,(" & myqueryp & "),0) = (0) And iif((" & myqueryt & ") Is Not Null,(" & myqueryt & "),0) = (0)", conn, 3)
                    If Not IsDBNull(rsmy1.Fields("Svalue").value) Then
                        rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 8, Format((rsmy1.Fields("Svalue").value), "########0.00"))
                    Else
                        rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 8, "0.00")
                    End If
                    gt4 = Val(gt4) + Val(rsma.MSHFlexGrid1.get_TextMatrix(rowindex, 8))
                    rsmy1.Close()

                    rowindex = rsma.MSHFlexGrid1.Rows
                    rsma.MSHFlexGrid1.Rows = rowindex + 1

                    rowindex = rsma.MSHFlexGrid1.Rows
                    rsma.MSHFlexGrid1.Rows = rowindex + 1
                    rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 0, "RETURN TO SUPPLIER (NOT ADJUSTED)")
                    ' Unsettled supplier returns are split by postinginaccount. True rows appear
                    ' here and False rows on the next line. For example, gross 800 and paid 300
                    ' add 500.
                    rsmy1.Open("Select Sum(Debit.Gross - Debit.Paid) As Svalue From Debit,Party Where Debit.Pcode = Party.Pcode And Party.Pcode = (" & Val(PartyCode1) & ") And Debit.Gross > Debit.Paid And Debit.postinginaccount = True", conn, 3)

                    If Not IsDBNull(rsmy1.Fields("Svalue").value) Then
                        rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 8, Format((rsmy1.Fields("Svalue").value), "########0.00"))
                    Else
                        rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 8, "0.00")
                    End If
                    gt5 = Val(gt5) + Val(rsma.MSHFlexGrid1.get_TextMatrix(rowindex, 8))
                    rsmy1.Close()

                    rowindex = rsma.MSHFlexGrid1.Rows
                    rsma.MSHFlexGrid1.Rows = rowindex + 1
                    rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 0, "RETURN TO SUPPLIER (NOT POSTED IN A/C)")
                    rsmy1.Open("Select Sum(Debit.Gross - Debit.Paid) As Svalue From Debit,Party Where Debit.Pcode = Party.Pcode And Party.Pcode = (" & Val(PartyCode1) & ") And Debit.Gross > Debit.Paid And Debit.postinginaccount = False", conn, 3)

                    If Not IsDBNull(rsmy1.Fields("Svalue").value) Then
                        rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 8, Format((rsmy1.Fields("Svalue").value), "########0.00"))
                    Else
                        rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 8, "0.00")
                    End If
                    gt6 = Val(gt6) + Val(rsma.MSHFlexGrid1.get_TextMatrix(rowindex, 8))

                    rowindex = rsma.MSHFlexGrid1.Rows
                    rsma.MSHFlexGrid1.Rows = rowindex + 1

                End If
                ' This closes the outstanding query for a party with no items. Otherwise it closes
                ' the last return recordset, which the block above leaves open.
                rsmy1.Close()
                rs2.MoveNext()
            Loop
        End If
        rs2.Close()

        ' gt, out and bal are summed across all parties. gt1 to gt6 hold the six summary lines in
        ' the same order as each party's block.
        If Val(srno1) > 1 Then
            rowindex = rsma.MSHFlexGrid1.Rows
            rsma.MSHFlexGrid1.Rows = rowindex + 1
            rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 0, "GRAND TOTAL")

            rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 6, Format(Val(gt), "########0.00"))
            rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 7, Format(Val(out), "########0.00"))
            rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 8, Format(Val(bal), "########0.00"))



            rowindex = rsma.MSHFlexGrid1.Rows
            rsma.MSHFlexGrid1.Rows = rowindex + 1

            rowindex = rsma.MSHFlexGrid1.Rows
            rsma.MSHFlexGrid1.Rows = rowindex + 1
            rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 0, "CURRENT STOCK VALUE AS ON " & Format(Date.Now, "dd/MM/yy"))
            rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 8, Format(Val(gt1), "########0.00"))

            rowindex = rsma.MSHFlexGrid1.Rows
            rsma.MSHFlexGrid1.Rows = rowindex + 1
            rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 0, "EXPIRY (NEAR SIX MONTH)")
            rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 8, Format(Val(gt2), "########0.00"))
            rowindex = rsma.MSHFlexGrid1.Rows
            rsma.MSHFlexGrid1.Rows = rowindex + 1

            rowindex = rsma.MSHFlexGrid1.Rows
            rsma.MSHFlexGrid1.Rows = rowindex + 1
            rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 0, "DUMP STOCK VALUE (SIX MONTH)")
            rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 8, Format(Val(gt3), "########0.00"))

            rowindex = rsma.MSHFlexGrid1.Rows
            rsma.MSHFlexGrid1.Rows = rowindex + 1
            rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 0, "DUMP STOCK VALUE (THREE MONTH)")
            rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 8, Format(Val(gt4), "########0.00"))

            rowindex = rsma.MSHFlexGrid1.Rows
            rsma.MSHFlexGrid1.Rows = rowindex + 1

            rowindex = rsma.MSHFlexGrid1.Rows
            rsma.MSHFlexGrid1.Rows = rowindex + 1
            rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 0, "RETURN TO SUPPLIER (NOT ADJUSTED)")
            rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 8, Format(Val(gt5), "########0.00"))

            rowindex = rsma.MSHFlexGrid1.Rows
            rsma.MSHFlexGrid1.Rows = rowindex + 1
            rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 0, "RETURN TO SUPPLIER (NOT POSTED IN A/C)")
            rsma.MSHFlexGrid1.set_TextMatrix(rowindex, 8, Format(Val(gt6), "########0.00"))
        End If
        conn.Close()

        rowindex = rsma.MSHFlexGrid1.Rows
        rsma.MSHFlexGrid1.Rows = rowindex + 1

        ' FixedRows keeps the header row and FixedCols keeps column 0 in view while scrolling.
        If rsma.MSHFlexGrid1.Rows > 1 Then
            rsma.MSHFlexGrid1.FixedRows = 1
            rsma.mshflexgrid1.fixedrows = 1
            rsma.MSHFlexGrid1.FixedCols = 1
        Else
            rsma.MSHFlexGrid1.Rows = rsma.MSHFlexGrid1.Rows + 1
            rsma.MSHFlexGrid1.FixedRows = 1
            rsma.mshflexgrid1.fixedrows = 1
            rsma.MSHFlexGrid1.FixedCols = 1
        End If
        pmsCloseProcess(procid)
        ' Only the first 200 characters of the report title are logged.
        WriteUserlog(rsma.text, Mid(rsma.Label3.text, 1, 200), "", "")
        If conn.State = 1 Then conn.Close()
        rsma = Nothing
        Resume Next
    End Sub

    ''' <summary>
    ''' Turns a comma list of party codes into a numeric IN list. Quotes and spaces are stripped,
    ''' blank items are dropped, and each item passes through Val. For example, "'12', 7 ,x" gives
    ''' "12,7,0", so only numbers reach the SQL.
    ''' </summary>
    Private Shared Function SK_PurOutPartyCodeList(ByVal codes As Object) As String
        Dim parts As New System.Collections.Generic.List(Of String)
        For Each item As String In Convert.ToString(codes).Split(","c)
            Dim t As String = item.Trim().Trim("'"c, """"c).Trim()
            ' Invariant culture keeps a dot as the decimal separator whatever the machine locale
            ' is.
            If t <> "" Then parts.Add(Convert.ToString(Val(t), System.Globalization.CultureInfo.InvariantCulture))
        Next
        Return String.Join(",", parts.ToArray())
    End Function
End Class
