Imports ADODB
Imports System.Data.OleDb

Partial Public Class ReportEssNet

    ''' <summary>
    ''' Returns retval11 holding the display stack and settings. It returns Nothing when the dialog
    ''' is rejected, a grid has no data rows, the penalty is invalid or the user cancels.
    ''' </summary>
    Public Function PrepareOutStandingParty(ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal QTP As Integer)
        ' Any failing statement is skipped and execution continues, so a failed query leaves its
        ' recordset or table empty instead of stopping the report.
        On Error Resume Next
        Static Skf_CallDateDialog As Object, Skf_CallDateDialog1 As Object
        Dim OpCtr As Object, rsPara As Object, _
            BOLpms, Bill_SeriesNotFoundInOpening, rsSet As Object, FLCRDramount As Object, _
            WithHeldTaxStrSale As Object, WithHeldTaxStrTout As Object, rsGrS As Object, _
            sltParty, sltSale, sltTout, sltPrty, Select_Qry As Object
        'Retrieving Data

        Dim errLog As New RalbeNix.clsPmsErrorLog
        Dim G_Con1 As New ADODB.Connection
        G_Con1.Open(constring)

        Dim str, str1, str2, str3, str4, str5, str6, str7, str8, str9, str10, str11, _
            str13, str14, str15, str16, str18, str19, str20, str21, str22, str23 As String
        Dim YearFromDate As Date
        Dim Rst_23 As ADODB.Recordset
        Dim rsln As New ADODB.Recordset
        Dim bal, SelCnt, Cnt, Cnt1, SeriesLen, Cnt2, PartyCnt, dbgCtr, Cnt3 As Integer
        cdt1 = Skf_CallDateDialog
        cdt2 = Skf_CallDateDialog1

        ' Missing dates fall back to the company year range only when UseReportDateUniv is False.
        If UseReportDateUniv = False Then
            Rst_23 = New ADODB.Recordset
            str = "SELECT yearfrom, yearto,prefix From company"
            Rst_23.Open(str, G_Con1, CursorTypeEnum.adOpenStatic)

            ' A Date that was never set converts to the time-only text "12:00:00 AM", so that text
            ' is treated the same as a missing date.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
                cdt1 = Rst_23.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = Rst_23.Fields("yearto").Value
                cdt1.AddDays(1)
                YearFromDate = Rst_23.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = Skf_CallDateDialog
                cdt2 = Skf_CallDateDialog1
            End If
            Rst_23.Close()
            ' A dialog result of 5 ends the function before any report is built.
            If Sk_CallDateDialog(constring, 0) = 5 Then G_Con1.Close() : Exit Function
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then G_Con1.Close() : Exit Function
            End If
        End If

        ' Dates are written month-first because they are placed between # delimiters in Jet SQL,
        ' which reads #..# literals as month/day/year.
        P_Dt1 = Format(cdt1, "MM/dd/yyyy")
        P_Dt2 = Format(cdt2, "MM/dd/yyyy")
        Skf_CallDateDialog = cdt1
        Skf_CallDateDialog1 = cdt2
        str1 = "|SL|SALE,|CURP|TRANSFEROUT"

        str3 = "SELECT"
        str5 = "3000"
        str6 = "1"
        str7 = "Select Pname,pcode,city From Party Where accounttype = (1) Order By pname"
        str8 = "M.S.R NAME,PCODE,CITY"
        str9 = "2700,1,2000"
        str10 = "1,1,1"
        ' These labels are in the same order as the MSHFlexGrid3 rows read below. Row 2 gates
        ' opening bills, row 3 gates journal lines, and row 5 gates the penalty, so reordering the
        ' labels shifts what each checkbox controls.
        str11 = "ONE LINE SPACE,|SL|INCLUDE OPENING,INCLUDE JOURNAL,INCLUDE CREDIT NOTE,INCLUDE PENALTY/DAY ON DUEDATE"
        str14 = "SELECT"
        str15 = "3500"
        str16 = "1"
        str13 = "SELECT SERIESNAME FROM OPENINGBALANCE UNION Select SeriesName From BillSeries WHERE SERIESNAME<>'' ORDER BY SeriesName"
        str19 = "BILL-SERIES"
        str20 = "3000"
        str21 = "1"
        str18 = "Select Invoice Type/ MSR Name/ Bill Series"


        str = "Select Textvalue from cusparty where ReportName='Sale Outstandings Party Wise Report' and cuspartyno=1"
        rsln = Nothing
        rsln = New ADODB.Recordset
        rsln.Open(str, G_Con1, CursorTypeEnum.adOpenStatic)

        If rsln.State = ObjectStateEnum.adStateOpen Then
            If rsln.RecordCount > 0 Then
                ' Val turns non-numeric or empty text into 0, so any value that is not positive is
                ' shown as "0".
                If Val(rsln.Fields("Textvalue").Value.ToString) > 0 Then
                    SK_FrmCusparty.Text1.Text = rsln.Fields("Textvalue").Value
                Else
                    SK_FrmCusparty.Text1.Text = "0"
                End If
            Else
                SK_FrmCusparty.Text1.Text = "0"
            End If
            rsln.Close()
        Else
            SK_FrmCusparty.Text1.Text = "0"
        End If

        Call Sk_LoadCusparty(str1, 1, str3, str5, str6, 1, G_Con1, 0, "PENALTY AMT / DAY:", "", str7, 0,
                    str8, str9, str10, 1, G_Con1, str11, 1, str14, str15, str16, 1, G_Con1, str13, 0, str19, str20, str21, 1, G_Con1, "Sale Outstandings Party Wise Report", 1, 1, 0, 1, 0, 1, 0, False, str18, "", "", False)

        Dim rsadd As OleDb.OleDbDataAdapter

        ' When the dialog is rejected, nothing below runs and the function returns Nothing.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            G_Con1.Close()
        Else
            ' A grid with only its header row has nothing to read, so the function ends.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                G_Con1.Close()
                Exit Function
            End If

            str22 = ""
            str23 = ""

            Dim PenaltyCol As Double = 0
            ' A penalty needs a positive amount per day. Zero, empty or non-numeric text ends the
            ' function after the message.
            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(5, 1) = 1 Then
                dbgCtr = 1

                If Val(SK_FrmCusparty.Text1.Text) > 0 Then
                    PenaltyCol = Val(SK_FrmCusparty.Text1.Text)
                Else
                    MsgBox("Penalty Amount Should Be Greater Than Zero.!!")
                    G_Con1.Close()
                    Exit Function
                End If
            Else
                dbgCtr = 0
            End If

            ' Grid 1 row 1 is sale and row 2 is transfer-out. bal is 1 for sale only, 2 for
            ' transfer-out only, and 3 for both. Checking neither also gives 3.
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    bal = 3
                Else
                    bal = 1
                End If
            Else
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    bal = 2
                Else
                    bal = 3
                End If
            End If

            ' False converts to 0 here, so the selection count starts at zero.
            SelCnt = False

            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                G_Con1.Close()
                Exit Function
            End If

            For OpCtr = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(OpCtr, 1) = 1 Then

                    If str22 = "" Then
                        ' Names are trimmed so they match Ltrim(Rtrim(party.pname)) in the
                        ' queries. Single quotes are doubled so the literal stays valid; for
                        ' example, A'B becomes 'A''B'.
                        str22 = "'" & Replace(LTrim(RTrim(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(OpCtr, 2))), "'", "''") & "'"
                    Else
                        str22 = str22 & "," & "'" & Replace(LTrim(RTrim(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(OpCtr, 2))), "'", "''") & "'"
                    End If

                    If str23 = "" Then
                        str23 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(OpCtr, 3)
                    Else
                        str23 = str23 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(OpCtr, 3)
                    End If

                    PartyCnt = PartyCnt + 1
                    SelCnt = SelCnt + 1
                End If
            Next

            ' When no party is checked, every party in the grid is used instead.
            If SelCnt = 0 Then
                For OpCtr = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1

                    If str22 = "" Then
                        str22 = "'" & Replace(LTrim(RTrim(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(OpCtr, 2))), "'", "''") & "'"
                    Else
                        str22 = str22 & "," & "'" & Replace(LTrim(RTrim(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(OpCtr, 2))), "'", "''") & "'"
                    End If

                    If str23 = "" Then
                        str23 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(OpCtr, 3)
                    Else
                        str23 = str23 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(OpCtr, 3)
                    End If

                    PartyCnt = PartyCnt + 1
                Next
            End If


            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
                Cnt = 1
            Else
                Cnt = 0
            End If


            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
                Cnt1 = 1
            Else
                Cnt1 = 0
            End If

            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 1 Then
                Cnt2 = 1
            Else
                Cnt2 = 0
            End If
            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(4, 1) = 1 Then
                Cnt3 = 1
            Else
                Cnt3 = 0
            End If

            str4 = ""
            ' SeriesLen keeps the length of the last checked series only, untrimmed. Sale bills
            ' are matched on that many leading characters of Invno. For example, a last series
            ' "AB" gives 2, so Left(Invno, 2) is compared with the list.
            For OpCtr = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(OpCtr, 1) = 1 Then
                    SeriesLen = Len(SK_FrmCusparty.MSHFlexGrid4.TextMatrix(OpCtr, 2))
                    If str4 = "" Then
                        str4 = "'" & Replace(LTrim(RTrim(SK_FrmCusparty.MSHFlexGrid4.TextMatrix(OpCtr, 2))), "'", "''") & "'"
                    Else
                        str4 = str4 & "," & "'" & Replace(LTrim(RTrim(SK_FrmCusparty.MSHFlexGrid4.TextMatrix(OpCtr, 2))), "'", "''") & "'"
                    End If
                End If
            Next
            ' All grid values are read before the form is closed.
            SK_FrmCusparty.Close()

            ' The warning about opening bills without a series appears only when a series filter
            ' is set. It stops appearing once InTernalPara holds RptSaleOutStandingStopMsg = 1.
            If str4.Trim() <> "" Then
                Dim crStr As String = String.Empty
                Dim crStr1 As String = String.Empty

                Dim dtrep As DataTable = New DataTable()
                Dim cmdrep As OleDbCommand = New OleDbCommand()
                Dim connrep As OleDbConnection = New OleDbConnection()
                connrep.ConnectionString = G_Con.ConnectionString
                Dim darep As OleDb.OleDbDataAdapter

                crStr = "select FieldValue1 from InTernalPara where fieldname1= 'RptSaleOutStandingStopMsg' and FieldValue1=1"
                darep = New OleDb.OleDbDataAdapter(crStr, G_Con.ConnectionString)

                darep.Fill(dtrep)

                If dtrep.Rows.Count = 0 Then
                    crStr = "select SeriesName from openingbalance where SeriesName = '' or SeriesName is null"
                    darep = New OleDb.OleDbDataAdapter(crStr, G_Con.ConnectionString)
                    rsSet = New DataTable()
                    darep.Fill(rsSet)

                    If rsSet.Rows.Count > 0 Then
                        crStr1 = "Some Opening Bills Have Not Bill Series, Do You Want To Proceed To Display Report?" _
                                 & System.Environment.NewLine _
                                 & System.Environment.NewLine _
                                 & "If Yes - Report Will Ignore Opening Bill Without Series." _
                                 & System.Environment.NewLine _
                                 & System.Environment.NewLine _
                                 & "If 'I Know' - It Will Not Ask Again."

                        Bill_SeriesNotFoundInOpening = ShowCustomeMsgBoxJK(crStr1, "&Yes,&I Know,&Cancel", "Bill Series Not Found In Opening.", "", "1", JK_ModCustomeMsgBox.enmMsgBoxStyle.MsgInfo, 0, Nothing, Nothing)
                        ' Buttons are numbered in the order given. 3 (Cancel) ends the function, 2
                        ' (I Know) stores the flag so the warning is not shown again, and 1
                        ' continues.
                        If Bill_SeriesNotFoundInOpening = 3 Then
                            G_Con1.Close()
                            Exit Function
                        ElseIf Bill_SeriesNotFoundInOpening = 2 Then
                            crStr = "insert into InTernalPara (fieldname1,FieldValue1)values('RptSaleOutStandingStopMsg',1)"
                            cmdrep = New OleDbCommand(crStr, connrep)
                            connrep.Open()
                            cmdrep.ExecuteNonQuery()

                            connrep.Close()
                        ElseIf Bill_SeriesNotFoundInOpening = 1 Then
                            'Continue
                        Else
                            'Continue
                        End If
                    End If
                End If
            End If

            ' A new entry is pushed for every run. Each slot index holds one setting, and the
            ' whole array is returned below as item "2".
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Outstandings Party Report|PMS|" & 5
            DispRecord(DispStack, 1) = BOLpms
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = P_Dt1
            DispRecord(DispStack, 4) = P_Dt2
            DispRecord(DispStack, 5) = cdt1
            DispRecord(DispStack, 6) = cdt2
            DispRecord(DispStack, 7) = Cnt
            DispRecord(DispStack, 8) = Cnt1
            DispRecord(DispStack, 9) = Cnt2
            DispRecord(DispStack, 10) = str4
            DispRecord(DispStack, 11) = str22
            DispRecord(DispStack, 12) = bal
            DispRecord(DispStack, 13) = Cnt3
            DispRecord(DispStack, 14) = SeriesLen
            DispRecord(DispStack, 15) = dbgCtr
            DispRecord(DispStack, 16) = PenaltyCol

            rsln = Nothing
            rsln = New ADODB.Recordset

            rsln.Open("Select * From Parameter", G_Con1, CursorTypeEnum.adOpenStatic)

            ' Only the first Parameter row is read. A non-null word becomes an invoice prefix
            ' inside the SQL; for example, a word "WH" yields 'WH-' + Sale.Invno. Null leaves
            ' Invno unprefixed.
            If Not IsDBNull(rsln.Fields("SaleReportWord").Value) Then
                WithHeldTaxStrSale = "'" & rsln.Fields("SaleReportWord").Value & "-'"
            Else
                WithHeldTaxStrSale = "''"
            End If

            If Not IsDBNull(rsln.Fields("ToutReportWord").Value) Then
                WithHeldTaxStrTout = "'" & rsln.Fields("ToutReportWord").Value & "-'"
            Else
                WithHeldTaxStrTout = "''"
            End If

            If Not IsNothing(rsln) Then
                If rsln.State = ObjectStateEnum.adStateOpen Then
                    rsln.Close()
                End If

                rsln = Nothing
            End If

            FLCRDramount = FLCRDramount + 1

            ' This default has the same column list as the other SELECTs, so the UNION stays valid
            ' when opening bills are excluded. Its filter admits only sale rows with pcode 0 and
            ' gross 0.
            sltParty = "SELECT party.pcode,party.pname As Party,Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3,Party.Address1," _
                    & "Party.Address2," & WithHeldTaxStrSale & " + Sale.Invno As Invno,Sale.Address1 as add1,Sale.Address2 as add2,Sale.Invno As Invnoo,Len(Sale.Invno) As Linv," _
                    & " Sale.Invdate As Invdate,Sale.Lrdate As Lrdate,Sale.duedate,Sale.gross As gross,Sale.Paid As Paid,Sale.remarks As Remarks,SALE.SERIESNAME AS SERIESNAME" _
                    & " FROM sale INNER JOIN party ON Sale.Pcode = party.pcode Where party.pcode = (0) And Sale.pcode = (0) And Sale.gross = (0) And (Sale.Cancel Is Null Or Sale.Cancel <> 'Y')"

            If Val(Cnt1) = 0 Then
                sltParty = "SELECT party.pcode,party.pname As Party,Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3,Party.Address1," _
                    & "Party.Address2," & WithHeldTaxStrSale & " + Sale.Invno As Invno,Sale.Address1 as add1,Sale.Address2 as add2,Sale.Invno As Invnoo,Len(Sale.Invno) As Linv," _
                    & " Sale.Invdate As Invdate,Sale.Lrdate As Lrdate,Sale.duedate,Sale.gross As gross,Sale.Paid As Paid,Sale.remarks As Remarks,SALE.SERIESNAME AS SERIESNAME" _
                    & " FROM sale INNER JOIN party ON Sale.Pcode = party.pcode Where party.pcode = (0) And Sale.pcode = (0) And Sale.gross = (0) And (Sale.Cancel Is Null Or Sale.Cancel <> 'Y')"
            Else

                ' With a series filter, opening bills are used only when some opening row carries
                ' a chosen series. Otherwise sltParty keeps the default set above.
                If LTrim(RTrim(str4)) <> "" Then
                    str = "Select SeriesName From openingbalance where SeriesName in(" & str4 & ") "
                    rsPara = Nothing
                    rsPara = New ADODB.Recordset

                    rsPara.Open(str, G_Con1, CursorTypeEnum.adOpenStatic)
                    If rsPara.RecordCount > 0 Then
                        ' Opening bills get an 'O-DIST-' prefix and are limited to Type
                        ' 'Distribution' with dramount greater than Paid.
                        sltParty = "SELECT party.pcode,party.pname As Party,Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3,Party.Address1," _
                        & "Party.Address2, 'O-DIST-' + Openingbalance.no1 As Invno,'' as add1,'' as add2, Openingbalance.no1 As Invnoo,Len(Openingbalance.no1) As Linv," _
                        & " Openingbalance.date As Invdate, '' As Lrdate,Openingbalance.duedate As duedate, Openingbalance.dramount As gross, Openingbalance.paid As Paid," _
                        & " Openingbalance.narration As Remarks,Openingbalance.SERIESNAME AS SERIESNAME " _
                        & " FROM Openingbalance INNER JOIN party ON Openingbalance.pcode = party.pcode WHERE (((Openingbalance.dramount)>0))" _
                        & " And Ltrim(Rtrim(party.pname)) In (" & str22 & ") And Openingbalance.dramount > Openingbalance.Paid And Openingbalance.Type = 'Distribution'" _
                        & " and Openingbalance.SeriesName in(" & str4 & ") "
                    End If

                    If Not IsNothing(rsPara) Then
                        If rsPara.State = ObjectStateEnum.adStateOpen Then
                            rsPara.Close()
                        End If

                        rsPara = Nothing
                    End If
                Else
                    sltParty = "SELECT party.pcode,party.pname As Party,Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3,Party.Address1," _
                        & "Party.Address2, 'O-DIST-' + Openingbalance.no1 As Invno,'' as add1,'' as add2, Openingbalance.no1 As Invnoo,Len(Openingbalance.no1) As Linv," _
                        & " Openingbalance.date As Invdate, '' As Lrdate,Openingbalance.duedate As duedate, Openingbalance.dramount As gross, Openingbalance.paid As Paid," _
                        & " Openingbalance.narration As Remarks,Openingbalance.SERIESNAME AS SERIESNAME" _
                        & " FROM Openingbalance INNER JOIN party ON Openingbalance.pcode = party.pcode WHERE (((Openingbalance.dramount)>0))" _
                        & " And Ltrim(Rtrim(party.pname)) In (" & str22 & ") And Openingbalance.dramount > Openingbalance.Paid And Openingbalance.Type = 'Distribution'"
                End If
            End If

            ' Sale bills must fall in the date range, have Gross greater than Paid and not be
            ' cancelled.
            If LTrim(RTrim(str4)) <> "" Then
                sltSale = "SELECT party.pcode,party.pname As Party,Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3,Party.Address1," _
                & "Party.Address2," & WithHeldTaxStrSale & " + Sale.Invno As Invno,Sale.Address1 as add1,Sale.Address2 as add2,Sale.Invno As Invnoo,Len(Sale.Invno) As Linv," _
                & " Sale.Invdate As Invdate,Sale.Lrdate As Lrdate,Sale.duedate,Sale.gross As gross,Sale.Paid As Paid,Sale.remarks As Remarks,SALE.SERIESNAME AS SERIESNAME" _
                & " FROM sale INNER JOIN party ON Sale.Pcode = party.pcode Where Sale.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# And Ltrim(Rtrim(party.pname))" _
                & " In (" & str22 & ") And Sale.Gross > Sale.Paid And Left(Sale.Invno,'" & SeriesLen & "') In (" & str4 & ") And (Sale.Cancel Is Null Or Sale.Cancel <> 'Y')"
            Else
                sltSale = "SELECT party.pcode,party.pname As Party,Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3,Party.Address1," _
                & "Party.Address2," & WithHeldTaxStrSale & " + Sale.Invno As Invno,Sale.Address1 as add1,Sale.Address2 as add2,Sale.Invno As Invnoo,Len(Sale.Invno) As Linv," _
                & " Sale.Invdate As Invdate,Sale.Lrdate As Lrdate,Sale.duedate,Sale.gross As gross,Sale.Paid As Paid,Sale.remarks As Remarks,SALE.SERIESNAME AS SERIESNAME" _
                & " FROM sale INNER JOIN party ON Sale.Pcode = party.pcode Where Sale.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# And Ltrim(Rtrim(party.pname))" _
                & " In (" & str22 & ") And Sale.Gross > Sale.Paid And (Sale.Cancel Is Null Or Sale.Cancel <> 'Y')"
            End If

            ' sltTout returns transfer-out rows only when some transfer-out row carries one of the chosen series.
            If LTrim(RTrim(str4)) <> "" Then
                str = "Select SeriesName From transferout where SeriesName in(" & str4 & ") "
                rsPara = Nothing
                rsPara = New ADODB.Recordset

                rsPara.Open(str, G_Con1, CursorTypeEnum.adOpenStatic)
                If rsPara.RecordCount > 0 Then
                    sltTout = "SELECT party.pcode,party.pname As Party,Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3,Party.Address1," _
                    & "Party.Address2," & WithHeldTaxStrTout & " + Transferout.Invno As Invno,Transferout.Address1 as add1,Transferout.Address2 as add2,Transferout.Invno As Invnoo," _
                    & "Len(Transferout.Invno) As Linv, Transferout.Invdate As Invdate,Transferout.Lrdate As Lrdate,Transferout.duedate,Transferout.gross As gross," _
                    & "Transferout.Paid As Paid,Transferout.remarks As Remarks,TRANSFEROUT.SERIESNAME AS SERIESNAME" _
                    & " FROM Transferout INNER JOIN party ON Transferout.Pcode = party.pcode" _
                    & " Where Transferout.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# And Ltrim(Rtrim(party.pname)) In (" & str22 & ")" _
                    & " And Transferout.Gross > Transferout.Paid and seriesname in (" & str4 & ")"
                Else
                    sltTout = "SELECT party.pcode,party.pname As Party,Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3,Party.Address1," _
                    & "Party.Address2," & WithHeldTaxStrTout & " + Transferout.Invno As Invno,Transferout.Address1 as add1,Transferout.Address2 as add2,Transferout.Invno As Invnoo," _
                    & "Len(Transferout.Invno) As Linv, Transferout.Invdate As Invdate,Transferout.Lrdate As Lrdate,Transferout.duedate,Transferout.gross As gross," _
                    & "Transferout.Paid As Paid,Transferout.remarks As Remarks,TRANSFEROUT.SERIESNAME AS SERIESNAME" _
                    & " FROM Transferout INNER JOIN party ON Transferout.Pcode = party.pcode Where 1 = 0"
                End If

                If Not IsNothing(rsPara) Then
                    If rsPara.State = ObjectStateEnum.adStateOpen Then
                        rsPara.Close()
                    End If

                    rsPara = Nothing
                End If

            Else
                sltTout = "SELECT party.pcode,party.pname As Party,Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3,Party.Address1," _
                    & "Party.Address2," & WithHeldTaxStrTout & " + Transferout.Invno As Invno,Transferout.Address1 as add1,Transferout.Address2 as add2,Transferout.Invno As Invnoo," _
                    & "Len(Transferout.Invno) As Linv, Transferout.Invdate As Invdate,Transferout.Lrdate As Lrdate,Transferout.duedate,Transferout.gross As gross," _
                    & "Transferout.Paid As Paid,Transferout.remarks As Remarks,TRANSFEROUT.SERIESNAME AS SERIESNAME" _
                    & " FROM Transferout INNER JOIN party ON Transferout.Pcode = party.pcode" _
                    & " Where Transferout.Invdate Between #" & P_Dt1 & "# And #" & P_Dt2 & "# And Ltrim(Rtrim(party.pname)) In (" & str22 & ") And Transferout.Gross > Transferout.Paid"
            End If

            ' Every SELECT joined by UNION must keep these 20 columns in the same order, because
            ' UNION matches columns by position. Here journal.cleardate fills the duedate slot and
            ' SERIESNAME is always empty, so journal lines are never filtered by series.
            sltPrty = "SELECT party.pcode,party.pname AS Party, Party.City AS City, Party.Phone1 AS Ph1, Party.Phone2 AS Ph2, Party.Phone3 AS Ph3," _
                    & "Party.Address1,Party.Address2, " _
                    & "'JUR-'+ JOURNAL.mno AS Invno,'' as add1,'' as add2,JOURNAL.mno AS Invnoo, Len(JOURNAL.mno) AS Linv, JOURNAL.mdate AS Invdate, " _
                    & "' ' AS Lrdate, " _
                    & "journal.cleardate, " _
                    & "journaldetail.dramount AS gross, " _
                    & "journaldetail.paid AS Paid, " _
                    & "journal.narration AS Remarks,'' AS SERIESNAME FROM (JOURNAL " _
                    & "LEFT JOIN journaldetail ON journaldetail.mno=journal.mno) " _
                    & "LEFT JOIN party ON journaldetail.Pcode = party.pcode " _
                    & "WHERE journaldetail.dramount >paid AND JOURNAL.MDATE Between #" & P_Dt1 & "# " _
                    & "And #" & P_Dt2 & "# And Ltrim(Rtrim(party.pname)) In (" & str22 & ") "

            ' bal selects the bill sources. UNION, not UNION ALL, drops rows that are identical in
            ' every column. Linv is sorted before Invno so shorter invoice numbers come first
            ' within a date; for example "9" sorts before "10", although as plain text "10" would
            ' come first.
            If bal = 1 Then
                If Cnt2 = 0 Then
                    Select_Qry = "" & sltParty & " UNION " & sltSale & " Order By Party,Invdate,Linv,Invno"
                Else
                    Select_Qry = "" & sltParty & " UNION " & sltSale & " union " & sltPrty & "  Order By Party,Invdate,Linv,Invno"
                End If
            ElseIf bal = 2 Then
                If Cnt2 = 0 Then
                    Select_Qry = "" & sltParty & " UNION " & sltTout & " Order By Party,Invdate,Linv,Invno"
                Else
                    Select_Qry = "" & sltParty & " UNION " & sltTout & " union " & sltPrty & " Order By Party,Invdate,Linv,Invno"
                End If
            ElseIf bal = 3 Then
                If Cnt2 = 0 Then
                    Select_Qry = "" & sltParty & " UNION " & sltSale & " UNION " & sltTout & " Order By Party,Invdate,Linv,Invno"
                Else
                    Select_Qry = "" & sltParty & " UNION " & sltSale & " UNION " & sltTout & " union " & sltPrty & " Order By Party,Invdate,Linv,Invno"
                End If
            End If

            rsSet = New DataTable()
            rsadd = New OleDb.OleDbDataAdapter(Select_Qry, G_Con1.ConnectionString)
            rsadd.Fill(rsSet)
            rsadd.Dispose()

            ' temp3 is emptied first, so it holds only this run's rows.
            G_Con1.Execute("delete from temp3")

            For Each row As DataRow In rsSet.rows
                Dim Pcode As String = row("pcode")
                Dim party As String = "'" & Replace(row("Party") & "", "'", "''") & "'"
                Dim city As String = "'" & Replace(row("city") & "", "'", "''") & "'"
                Dim ph1 As String = "'" & Replace(row("ph1") & "", "'", "''") & "'"
                Dim ph2 As String = "'" & Replace(row("ph2") & "", "'", "''") & "'"
                Dim ph3 As String = "'" & Replace(row("ph3") & "", "'", "''") & "'"
                Dim add1 As String = "'" & Replace(row("Address1") & "", "'", "''") & "'"
                Dim invNo As String = "'" & Replace(row("invNo") & "", "'", "''") & "'"
                Dim add11 As String = "'" & Replace(row("add1") & "", "'", "''") & "'"
                Dim add21 As String = "'" & Replace(row("add2") & "", "'", "''") & "'"
                Dim invNoO1 As String = "'" & Replace(row("invnoo") & "", "'", "''") & "'"
                Dim LINV As String = row("Linv")
                Dim invDate As String = "'" & row("Invdate") & "'"
                Dim LrDate As String = "'" & row("Lrdate") & "'"
                Dim duedate As String = "'" & row("dueDate") & "'"
                Dim gross As String = "'" & row("gross") & "'"
                Dim paid As String = "'" & row("paid") & "'"
                Dim remarks As String = "'" & Replace(row("remarks") & "", "'", "''") & "'"
                Dim Series As String = "'" & Replace(row("seriesname") & "", "'", "''") & "'"

                ' Pcode and Linv are inserted without quotes as numbers; every other value is
                ' quoted text. Invnoo goes to AdjBillno, Linv to double1, Invdate to AdjBillDate,
                ' Lrdate to string9, duedate to AdjBillsDate, gross and paid to double2 and
                ' double3, remarks to ExtraAdjRemarks and the series to string8.
                str2 = "insert into temp3(pcode, AccName, string1, string2,  string3, string4, string5, invNo, string6, string7, AdjBillno, double1, AdjBillDate, string9, AdjBillsDate, double2, double3, ExtraAdjRemarks,string8) values " _
                        & "(" & Pcode & "," & party & "," & city & "," & ph1 & "," & ph2 & "," & ph3 & "," & add1 & "," & invNo & "," & add11 & "," & add21 & "," & invNoO1 & "," & LINV & "," & invDate & "," & LrDate & "," & duedate & "," & gross & "," & paid & "," & remarks & "," & Series & ")"

                G_Con1.Execute(str2)
            Next

            If Not IsNothing(rsGrS) Then
                If rsGrS.State = ObjectStateEnum.adStateOpen Then
                    rsGrS.Close()
                End If

                rsGrS = Nothing
            End If

            G_Con1.Close()

            rsGrS = Nothing
            ' Clearing first means the returned collection holds only this run's stack depth under
            ' key "1" and the settings array under key "2".
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)

            retval11.Add("2", DispRecord)

            G_Con1.Close()
            Return retval11
        End If
    End Function

End Class
