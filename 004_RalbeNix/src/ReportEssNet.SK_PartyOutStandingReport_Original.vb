Imports ADODB
Partial Public Class ReportEssNet
      Public Sub SK_PartyOutStandingReport_Original(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_Ln As Integer, ByVal P_OPIN As Integer, ByVal IN_JR As Integer, ByVal P_TBSr As String, ByVal P_TParty As String, ByVal P_RTYPE As Integer, ByVal IN_CDT As Integer, ByVal P_BL As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        Dim s As Double, as1 As Double, by1 As Double, cb As Double, dh As Double, di As Double, K As Double, OB As Double
        Dim j As Integer, dj As Integer, Sr As Integer, J1 As Integer, Totalrecord As Integer, RSr As Integer, Sn As Integer
        Dim qtext As String, Qtext1 As String, Qtext2 As String, Name As String, QTEXT3 As String, QTEXT4 As String, QTEXT5 As String, QTEXt01 As String, QTEXt02 As String, ProcessMsg As String
        Dim DTParty As String, PDTParty As String, creditname As String, phoneno As String, tmp As String, letterprintstr As String, MopQtext1 As String, MopQtext2 As String
        Dim condue As String, Stmt1 As String, QTEXt03 As String
        Dim TotalRecord1 As Long, ABC As Long
        On Error Resume Next
        Dim cnn As New ADODB.Connection
        cnn.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If
        Dim Rs1 As New ADODB.Recordset
        Dim Rs2 As New ADODB.Recordset
        Dim Rs3 As New ADODB.Recordset
        Dim Rs4 As New ADODB.Recordset
        s = 0
        as1 = 0
        by1 = 0
        cb = 0
        dh = 0
        di = 0
        myform.MSHFlexGrid1.Clear()
        myform.MSHFlexGrid1.Rows = 2
        myform.MSHFlexGrid1.set_Cols(13)
        myform.MSHFlexGrid1.fixedrows = 1

        myform.MSHFlexGrid1.set_TextMatrix(J1, 0, "PARTY / INVNO")
        myform.MSHFlexGrid1.set_ColWidth(0, 4000)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
        myform.MSHFlexGrid1.set_TextMatrix(J1, 1, "DATE")
        myform.MSHFlexGrid1.set_ColWidth(1, 1100)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
        myform.MSHFlexGrid1.set_TextMatrix(J1, 2, "LR DATE/ADDRESS1")
        myform.MSHFlexGrid1.set_ColWidth(2, 2200)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)
        myform.MSHFlexGrid1.set_TextMatrix(J1, 3, "DUE DATE/ADDRESS2")
        myform.MSHFlexGrid1.set_ColWidth(3, 2200)
        myform.MSHFlexGrid1.set_ColAlignment(3, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(3, 1)
        myform.MSHFlexGrid1.set_TextMatrix(J1, 4, "DAYS")
        myform.MSHFlexGrid1.set_ColWidth(4, 700)
        myform.MSHFlexGrid1.set_ColAlignment(4, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
        myform.MSHFlexGrid1.set_TextMatrix(J1, 5, "GROSS")
        myform.MSHFlexGrid1.set_ColWidth(5, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)
        myform.MSHFlexGrid1.set_TextMatrix(J1, 6, "PAID")
        myform.MSHFlexGrid1.set_ColWidth(6, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
        myform.MSHFlexGrid1.set_TextMatrix(J1, 7, "DUES AMT")
        myform.MSHFlexGrid1.set_ColWidth(7, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)
        myform.MSHFlexGrid1.set_TextMatrix(J1, 8, "REMARKS")
        myform.MSHFlexGrid1.set_ColWidth(8, 2500)
        myform.MSHFlexGrid1.set_ColAlignment(8, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(8, 1)
        myform.MSHFlexGrid1.set_TextMatrix(J1, 9, "COURIER NAME")
        myform.MSHFlexGrid1.set_ColWidth(9, 2500)
        myform.MSHFlexGrid1.set_ColAlignment(9, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(9, 1)
        myform.MSHFlexGrid1.set_TextMatrix(J1, 10, "COUR DATE")
        myform.MSHFlexGrid1.set_ColWidth(10, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(10, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(10, 1)
        myform.MSHFlexGrid1.set_TextMatrix(J1, 11, "SERIES")
        myform.MSHFlexGrid1.set_ColWidth(11, 1000)
        myform.MSHFlexGrid1.set_ColAlignment(11, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(11, 1)

        myform.MSHFlexGrid1.set_TextMatrix(J1, 12, "CH\DD NO")
        myform.MSHFlexGrid1.set_ColWidth(12, 2500)
        myform.MSHFlexGrid1.set_ColAlignment(12, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(12, 1)

        Rs1 = Nothing
        Rs1 = New ADODB.Recordset
        With Rs1
            .Open("Select * From Parameter", cnn, CursorTypeEnum.adOpenStatic)
        End With
        If IsDBNull(Rs1.Fields("SaleReportWord").Value) = False Then
            Qtext1 = "'" & Rs1.Fields("SaleReportWord").Value & "-'"
        Else
            Qtext1 = "''"
        End If
        If IsDBNull(Rs1.Fields("ToutReportWord").Value) = False Then
            QTEXT3 = "'" & Rs1.Fields("ToutReportWord").Value & "-'"
        Else
            QTEXT3 = "''"
        End If
        If IsNothing(Rs1) = False Then
            If Rs1.State = 1 Then Rs1.Close()
            Rs1 = Nothing
        End If
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Label3.Text = "Sale Outstandings Party Wise Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        myform.Text = "Party Outstandings"
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        J1 = J1 + 1
        '================ Sale ======================
        QTEXT4 = "SELECT party.pcode,party.pname As Party,Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3,Party.Address1,Party.Address2," & Qtext1 & " + Sale.Invno As Invno,Sale.Address1 as add1,Sale.Address2 as add2,Sale.Invno As Invnoo,Len(Sale.Invno) As Linv, Sale.Invdate As Invdate,Sale.Lrdate As Lrdate,Sale.duedate,Sale.gross As gross,Sale.Paid As Paid,Sale.remarks As Remarks,SALE.SERIESNAME AS SERIESNAME FROM sale INNER JOIN party ON Sale.Pcode = party.pcode Where party.pcode = (0) And Sale.pcode = (0) And Sale.gross = (0)"
        If Val(P_OPIN) = 0 Then
            QTEXT4 = "SELECT party.pcode,party.pname As Party,Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3,Party.Address1,Party.Address2," & Qtext1 & " + Sale.Invno As Invno,Sale.Address1 as add1,Sale.Address2 as add2,Sale.Invno As Invnoo,Len(Sale.Invno) As Linv, Sale.Invdate As Invdate,Sale.Lrdate As Lrdate,Sale.duedate,Sale.gross As gross,Sale.Paid As Paid,Sale.remarks As Remarks,SALE.SERIESNAME AS SERIESNAME FROM sale INNER JOIN party ON Sale.Pcode = party.pcode Where party.pcode = (0) And Sale.pcode = (0) And Sale.gross = (0)"
        Else
            If LTrim(RTrim(P_TBSr)) <> "" Then
                Stmt1 = "Select SeriesName From openingbalance where SeriesName in(" & P_TBSr & ") "
                Rs4 = Nothing
                Rs4 = New ADODB.Recordset
                With Rs4
                    .Open(Stmt1, cnn, CursorTypeEnum.adOpenStatic)
                End With
                If Rs4.RecordCount > 0 Then
                    QTEXT4 = "SELECT party.pcode,party.pname As Party,Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3,Party.Address1,Party.Address2, 'O-DIST-' + Openingbalance.no1 As Invno,'' as add1,'' as add2, Openingbalance.no1 As Invnoo,Len(Openingbalance.no1) As Linv, Openingbalance.date As Invdate, '' As Lrdate,Openingbalance.duedate As duedate, Openingbalance.dramount As gross, Openingbalance.paid As Paid, Openingbalance.narration As Remarks,Openingbalance.SERIESNAME AS SERIESNAME  FROM Openingbalance INNER JOIN party ON Openingbalance.pcode = party.pcode WHERE (((Openingbalance.dramount)>0)) And Ltrim(Rtrim(party.pname)) In (" & P_TParty & ") And Openingbalance.dramount > Openingbalance.Paid And Openingbalance.Type = 'Distribution' and Openingbalance.SeriesName in(" & P_TBSr & ") "
                End If
                If IsNothing(Rs4) = False Then
                    If Rs4.State = 1 Then Rs4.Close()
                    Rs4 = Nothing
                End If
            Else
                QTEXT4 = "SELECT party.pcode,party.pname As Party,Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3,Party.Address1,Party.Address2, 'O-DIST-' + Openingbalance.no1 As Invno,'' as add1,'' as add2, Openingbalance.no1 As Invnoo,Len(Openingbalance.no1) As Linv, Openingbalance.date As Invdate, '' As Lrdate,Openingbalance.duedate As duedate, Openingbalance.dramount As gross, Openingbalance.paid As Paid, Openingbalance.narration As Remarks,Openingbalance.SERIESNAME AS SERIESNAME FROM Openingbalance INNER JOIN party ON Openingbalance.pcode = party.pcode WHERE (((Openingbalance.dramount)>0)) And Ltrim(Rtrim(party.pname)) In (" & P_TParty & ") And Openingbalance.dramount > Openingbalance.Paid And Openingbalance.Type = 'Distribution'"
            End If
        End If

        If LTrim(RTrim(P_TBSr)) <> "" Then
            QTEXT5 = "SELECT party.pcode,party.pname As Party,Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3,Party.Address1,Party.Address2," & Qtext1 & " + Sale.Invno As Invno,Sale.Address1 as add1,Sale.Address2 as add2,Sale.Invno As Invnoo,Len(Sale.Invno) As Linv, Sale.Invdate As Invdate,Sale.Lrdate As Lrdate,Sale.duedate,Sale.gross As gross,Sale.Paid As Paid,Sale.remarks As Remarks,SALE.SERIESNAME AS SERIESNAME FROM sale INNER JOIN party ON Sale.Pcode = party.pcode Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Ltrim(Rtrim(party.pname)) In (" & P_TParty & ") And Sale.Gross > Sale.Paid And Left(Sale.Invno,'" & P_BL & "') In (" & P_TBSr & ")"
        Else
            QTEXT5 = "SELECT party.pcode,party.pname As Party,Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3,Party.Address1,Party.Address2," & Qtext1 & " + Sale.Invno As Invno,Sale.Address1 as add1,Sale.Address2 as add2,Sale.Invno As Invnoo,Len(Sale.Invno) As Linv, Sale.Invdate As Invdate,Sale.Lrdate As Lrdate,Sale.duedate,Sale.gross As gross,Sale.Paid As Paid,Sale.remarks As Remarks,SALE.SERIESNAME AS SERIESNAME FROM sale INNER JOIN party ON Sale.Pcode = party.pcode Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Ltrim(Rtrim(party.pname)) In (" & P_TParty & ") And Sale.Gross > Sale.Paid"
        End If

        '=============== Transfer Out =====================
        If LTrim(RTrim(P_TBSr)) <> "" Then
            Stmt1 = "Select SeriesName From transferout where SeriesName in(" & P_TBSr & ") "
            Rs4 = Nothing
            Rs4 = New ADODB.Recordset
            With Rs4
                .Open(Stmt1, cnn, CursorTypeEnum.adOpenStatic)
            End With
            If Rs4.RecordCount > 0 Then
                QTEXt02 = "SELECT party.pcode,party.pname As Party,Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3,Party.Address1,Party.Address2," & QTEXT3 & " + Transferout.Invno As Invno,Transferout.Address1 as add1,Transferout.Address2 as add2,Transferout.Invno As Invnoo,Len(Transferout.Invno) As Linv, Transferout.Invdate As Invdate,Transferout.Lrdate As Lrdate,Transferout.duedate,Transferout.gross As gross,Transferout.Paid As Paid,Transferout.remarks As Remarks,TRANSFEROUT.SERIESNAME AS SERIESNAME FROM Transferout INNER JOIN party ON Transferout.Pcode = party.pcode Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Ltrim(Rtrim(party.pname)) In (" & P_TParty & ") And Transferout.Gross > Transferout.Paid and seriesname in (" & P_TBSr & ")"
            Else
                QTEXt02 = "SELECT party.pcode,party.pname As Party,Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3,Party.Address1,Party.Address2," & QTEXT3 & " + Transferout.Invno As Invno,Transferout.Address1 as add1,Transferout.Address2 as add2,Transferout.Invno As Invnoo,Len(Transferout.Invno) As Linv, Transferout.Invdate As Invdate,Transferout.Lrdate As Lrdate,Transferout.duedate,Transferout.gross As gross,Transferout.Paid As Paid,Transferout.remarks As Remarks,TRANSFEROUT.SERIESNAME AS SERIESNAME FROM Transferout INNER JOIN party ON Transferout.Pcode = party.pcode Where party.pcode = (0) And Transferout.pcode = (0) And Transferout.gross = (0)"
            End If
            If IsNothing(Rs4) = False Then
                If Rs4.State = 1 Then Rs4.Close()
                Rs4 = Nothing
            End If
        Else
            QTEXt02 = "SELECT party.pcode,party.pname As Party,Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3,Party.Address1,Party.Address2," & QTEXT3 & " + Transferout.Invno As Invno,Transferout.Address1 as add1,Transferout.Address2 as add2,Transferout.Invno As Invnoo,Len(Transferout.Invno) As Linv, Transferout.Invdate As Invdate,Transferout.Lrdate As Lrdate,Transferout.duedate,Transferout.gross As gross,Transferout.Paid As Paid,Transferout.remarks As Remarks,TRANSFEROUT.SERIESNAME AS SERIESNAME FROM Transferout INNER JOIN party ON Transferout.Pcode = party.pcode Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Ltrim(Rtrim(party.pname)) In (" & P_TParty & ") And Transferout.Gross > Transferout.Paid"
        End If
        QTEXt01 = "SELECT party.pcode,party.pname AS Party, Party.City AS City, Party.Phone1 AS Ph1, Party.Phone2 AS Ph2, Party.Phone3 AS Ph3,Party.Address1,Party.Address2, 'JUR-'+ JOURNAL.mno AS Invno,'' as add1,'' as add2,JOURNAL.mno AS Invnoo, Len(JOURNAL.mno) AS Linv, JOURNAL.mdate AS Invdate, ' ' AS Lrdate, journal.cleardate, journaldetail.dramount AS gross, journaldetail.paid AS Paid, journal.narration AS Remarks,'' AS SERIESNAME FROM (JOURNAL LEFT JOIN journaldetail ON journaldetail.mno=journal.mno) LEFT JOIN party ON journaldetail.Pcode = party.pcode WHERE journaldetail.dramount >paid AND JOURNAL.MDATE Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Ltrim(Rtrim(party.pname)) In (" & P_TParty & ") "

        If P_RTYPE = 1 Then  'Sale
            If IN_JR = 0 Then
                qtext = QTEXT4 & " UNION " & QTEXT5 & " Order By Party,Invdate,Linv,Invno"
            Else
                qtext = QTEXT4 & " UNION " & QTEXT5 & " union " & QTEXt01 & "  Order By Party,Invdate,Linv,Invno"
            End If
        ElseIf P_RTYPE = 2 Then  'Transfer Out
            If IN_JR = 0 Then
                qtext = QTEXT4 & " UNION " & QTEXt02 & " Order By Party,Invdate,Linv,Invno"
            Else
                qtext = QTEXT4 & " UNION " & QTEXt02 & " union " & QTEXt01 & " Order By Party,Invdate,Linv,Invno"
            End If
        ElseIf P_RTYPE = 3 Then  'Both
            If IN_JR = 0 Then
                qtext = QTEXT4 & " UNION " & QTEXT5 & " UNION " & QTEXt02 & " Order By Party,Invdate,Linv,Invno"
            Else
                qtext = QTEXT4 & " UNION " & QTEXT5 & " UNION " & QTEXt02 & " union " & QTEXt01 & " Order By Party,Invdate,Linv,Invno"
            End If
        End If
        Rs1 = Nothing
        Rs1 = New ADODB.Recordset
        Err.Clear()
        With Rs1
            .Open(qtext, cnn, CursorTypeEnum.adOpenStatic)
        End With
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            cnn.Close()
            Exit Sub
        End If
        Totalrecord = Rs1.RecordCount
        TotalRecord1 = Totalrecord + 5
        ABC = 1

        If Totalrecord > 0 Then
            Do While Rs1.EOF = False
                Sr = Rs1.AbsolutePosition
                ABC = Sr
                tmp = "Outstandings Party From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                If Val(ABC) = 1 Then
                    dj = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", tmp)
                Else
                    If SK_ModGlobal.pmsProcessStatus(dj, "") Then
                        If Rs1.State = 1 Then Rs1.Close()
                        cnn.Close()
                        Exit Sub
                    End If
                End If
                ProcessMsg = "Gathering Information....."
                Name = Rs1.Fields("Party").Value
                If UCase(Name) <> UCase(DTParty) Then
                    If RSr > 1 Then
                        J1 = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = J1 + 1
                        myform.MSHFlexGrid1.row = J1
                        myform.MSHFlexGrid1.col = 0
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(J1, 0, "TOTAL")

                        myform.MSHFlexGrid1.row = J1
                        myform.MSHFlexGrid1.col = 5
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(J1, 5, Format(Val(s), "########0.00"))

                        myform.MSHFlexGrid1.row = J1
                        myform.MSHFlexGrid1.col = 6
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(J1, 6, Format(Val(as1), "########0.00"))

                        myform.MSHFlexGrid1.row = J1
                        myform.MSHFlexGrid1.col = 7
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(J1, 7, Format(Val(by1), "########0.00"))
                    End If
                    K = 0
                    If IN_CDT = 1 And Sn > 0 Then
                        Rs2 = Nothing
                        Rs2 = New ADODB.Recordset
                        QTEXt03 = "SELECT party.pname, * FROM credit LEFT JOIN party ON credit.pcode = party.pcode WHERE ((([gross]-[paid])>0)) and party.pname='" & Replace(DTParty, "'", "''") & "'"
                        With Rs2
                            .Open(QTEXt03, cnn, CursorTypeEnum.adOpenStatic)
                        End With
                        If Rs2.RecordCount > 0 Then
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            J1 = J1 + 1
                            myform.MSHFlexGrid1.Row = J1
                            myform.MSHFlexGrid1.Col = 0
                            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                            myform.MSHFlexGrid1.set_TextMatrix(J1, 0, "CREDIT NOTE DETAILS")
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            J1 = J1 + 1
                            Do While Rs2.EOF = False
                                myform.MSHFlexGrid1.set_TextMatrix(J1, 0, "CDT-" & Rs2.Fields("creditno").Value)
                                myform.MSHFlexGrid1.set_TextMatrix(J1, 1, Format(Rs2.Fields("creditdate").Value, "dd/MM/yy"))
                                myform.MSHFlexGrid1.set_TextMatrix(J1, 5, Format(Rs2.Fields("gross").Value, "########0.00"))
                                myform.MSHFlexGrid1.set_TextMatrix(J1, 6, Format(Rs2.Fields("paid").Value, "########0.00"))
                                myform.MSHFlexGrid1.set_TextMatrix(J1, 7, Format(Rs2.Fields("gross").Value - Rs2.Fields("paid").Value, "########0.00"))
                                myform.MSHFlexGrid1.set_TextMatrix(J1, 8, Rs2.Fields("remarks").Value)
                                K = K + Val(Rs2.Fields("gross").Value - Rs2.Fields("paid").Value)
                                OB = OB + Val(Rs2.Fields("gross").Value - Rs2.Fields("paid").Value)
                                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                                J1 = J1 + 1
                                Rs2.MoveNext()
                            Loop
                            myform.MSHFlexGrid1.Row = J1
                            myform.MSHFlexGrid1.Col = 0
                            myform.MSHFlexGrid1.CellFontBold = True
                            myform.MSHFlexGrid1.set_TextMatrix(J1, 0, "LESS CREDIT NOTE DUE AMT ")
                            myform.MSHFlexGrid1.Col = 7
                            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                            myform.MSHFlexGrid1.set_TextMatrix(J1, 7, Format(Val(by1) - K, "########0.00"))
                        End If
                    End If
                    If RSr > 0 Then
                        J1 = myform.MSHFlexGrid1.Rows
                    End If
                    myform.MSHFlexGrid1.Rows = J1 + 1
                    Qtext2 = ""
                    phoneno = ""
                    creditname = ""
                    If IsDBNull(Rs1.Fields("Party").Value) = False Then
                        creditname = Rs1.Fields("Party").Value
                    End If
                    If IsDBNull(Rs1.Fields("City").Value) = False Then
                        creditname = creditname & ", " & Rs1.Fields("City").Value
                    End If
                    If IsDBNull(Rs1.Fields("Ph1").Value) = False Then
                        If Qtext2 = "" Then
                            Qtext2 = Rs1.Fields("Ph1").Value
                        Else
                            Qtext2 = Qtext2 & "," & Rs1.Fields("Ph1").Value
                        End If
                    End If
                    If IsDBNull(Rs1.Fields("Ph2").Value) = False Then
                        If Qtext2 = "" Then
                            Qtext2 = Rs1.Fields("Ph2").Value
                        Else
                            Qtext2 = Qtext2 & "," & Rs1.Fields("Ph2").Value
                        End If
                    End If
                    If IsDBNull(Rs1.Fields("Ph3").Value) = False Then
                        If Qtext2 = "" Then
                            Qtext2 = Rs1.Fields("Ph3").Value
                        Else
                            Qtext2 = Qtext2 & "," & Rs1.Fields("Ph3").Value
                        End If
                    End If
                    If LTrim(RTrim(Qtext2)) <> "" Then
                        phoneno = "PH : " & Qtext2
                    End If
                    J1 = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = J1 + 1
                    myform.MSHFlexGrid1.set_TextMatrix(J1, 0, creditname & ",[" & Rs1.Fields("pcode").Value & "]")
                    myform.MSHFlexGrid1.Row = J1
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(J1, 1, phoneno)
                    myform.MSHFlexGrid1.Row = J1
                    myform.MSHFlexGrid1.Col = 1
                    myform.MSHFlexGrid1.Cellfontbold = True
                    If IsDBNull(Rs1.Fields("address1").Value) = False Then
                        myform.MSHFlexGrid1.set_TextMatrix(J1, 2, Rs1.Fields("address1").Value)
                    End If
                    myform.MSHFlexGrid1.Row = J1
                    myform.MSHFlexGrid1.Col = 2
                    myform.MSHFlexGrid1.Cellfontbold = True
                    If IsDBNull(Rs1.Fields("address2").Value) = False Then
                        myform.MSHFlexGrid1.set_TextMatrix(J1, 3, Rs1.Fields("address2").Value)
                    End If
                    myform.MSHFlexGrid1.Row = J1
                    myform.MSHFlexGrid1.Col = 3
                    myform.MSHFlexGrid1.Cellfontbold = True
                    J1 = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = J1 + 1
                    If IsDBNull(Rs1.Fields("add1").Value) = False Then
                        myform.MSHFlexGrid1.set_TextMatrix(J1, 2, "SADD 1: " & Rs1.Fields("add1").Value)
                    End If
                    myform.MSHFlexGrid1.Row = J1
                    myform.MSHFlexGrid1.Col = 2
                    myform.MSHFlexGrid1.Cellfontbold = True
                    If IsDBNull(Rs1.Fields("add2").Value) = False Then
                        myform.MSHFlexGrid1.set_TextMatrix(J1, 3, "SADD 2: " & Rs1.Fields("add2").Value)
                    End If
                    myform.MSHFlexGrid1.Row = J1
                    myform.MSHFlexGrid1.Col = 3
                    myform.MSHFlexGrid1.Cellfontbold = True
                    s = 0
                    as1 = 0
                    by1 = 0
                    j = j + 1
                    RSr = 0
                End If
                If P_Ln = 1 Then
                    If RSr > 0 Then
                        J1 = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = J1 + 1
                    End If
                End If
                Sn = Sn + 1
                J1 = myform.MSHFlexGrid1.Rows
                myform.MSHFlexGrid1.Rows = J1 + 1
                myform.MSHFlexGrid1.set_TextMatrix(J1, 0, Rs1.Fields("Invno").Value)
                myform.MSHFlexGrid1.set_TextMatrix(J1, 1, Format(Rs1.Fields("Invdate").Value, "dd/MM/yy"))
                If IsDBNull(Rs1.Fields("Lrdate").Value) = False Then
                    myform.MSHFlexGrid1.set_TextMatrix(J1, 2, Format(CDate(Rs1.Fields("Lrdate").Value), "dd/MM/yy"))
                End If
                If IsDBNull(Rs1.Fields("Duedate").Value) = False Then
                    myform.MSHFlexGrid1.set_TextMatrix(J1, 3, Format(CDate(Rs1.Fields("Duedate").Value), "dd/MM/yy"))
                End If
                If IsDBNull(Rs1.Fields("Duedate").Value) = False Then
                    condue = DateDiff("d", Rs1.Fields("Duedate").Value, Date.Today)
                Else
                    condue = 0
                End If
                If condue < 0 Then
                    condue = 0
                End If
                myform.MSHFlexGrid1.set_TextMatrix(J1, 4, condue)
                myform.MSHFlexGrid1.set_TextMatrix(J1, 5, Format(Rs1.Fields("Gross").Value, "########0.00"))
                s = Val(s) + Val(myform.MSHFlexGrid1.get_TextMatrix(J1, 5))
                cb = Val(cb) + Val(myform.MSHFlexGrid1.get_TextMatrix(J1, 5))
                myform.MSHFlexGrid1.set_TextMatrix(J1, 6, Format(Rs1.Fields("Paid").Value, "########0.00"))
                as1 = Val(as1) + Val(myform.MSHFlexGrid1.get_TextMatrix(J1, 6))
                dh = Val(dh) + Val(myform.MSHFlexGrid1.get_TextMatrix(J1, 6))
                myform.MSHFlexGrid1.set_TextMatrix(J1, 7, Val(myform.MSHFlexGrid1.get_TextMatrix(J1, 5)) - Val(myform.MSHFlexGrid1.get_TextMatrix(J1, 6)))
                myform.MSHFlexGrid1.set_TextMatrix(J1, 7, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(J1, 7)), "########0.00"))
                by1 = Val(by1) + Val(myform.MSHFlexGrid1.get_TextMatrix(J1, 7))
                di = Val(di) + Val(myform.MSHFlexGrid1.get_TextMatrix(J1, 7))

                If IsDBNull(Rs1.Fields("Remarks").Value) = False Then
                    myform.MSHFlexGrid1.set_TextMatrix(J1, 8, Rs1.Fields("Remarks").Value)
                End If
                '---------- Courier
                Stmt1 = "SELECT * FROM LRDISPATCHDETAIL WHERE  INVNO IN('" & Replace(Right(Rs1.Fields("INVNO").Value, Rs1.Fields("linv").Value), "'", "''") & "')"
                Rs3 = Nothing
                Rs3 = New ADODB.Recordset
                With Rs3
                    .Open(Stmt1, cnn, CursorTypeEnum.adOpenStatic)
                End With

                If Rs3.RecordCount > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(J1, 9, Rs3.Fields("couriername").Value)
                    myform.MSHFlexGrid1.set_TextMatrix(J1, 10, Format(CDate(Rs3.Fields("courierdate").Value), "dd/MM/yy"))
                End If
                If IsNothing(Rs3) = False Then
                    If Rs3.State = 1 Then Rs3.Close()
                    Rs3 = Nothing
                End If
                If IsDBNull(Rs1.Fields("SERIESNAME").Value) = False Then
                    myform.MSHFlexGrid1.set_TextMatrix(J1, 11, Rs1.Fields("SERIESNAME").Value)
                End If
                If P_RTYPE = 1 Then
                    MopQtext1 = "select mopno,mop,mopdate,mopbank from (sale left join rscollectiondetail on sale.invno=rscollectiondetail.invno)left join [money] on rscollectiondetail.mno=money.mno where sale.invno='" & Replace(Rs1.Fields("Invnoo").Value.ToString, "'", "''") & "'"
                ElseIf P_RTYPE = 2 Then
                    MopQtext2 = "select mopno,mop,mopdate,mopbank from (Transferout left join rscollectiondetail on Transferout.invno=rscollectiondetail.invno)left join [money] on rscollectiondetail.mno=money.mno where Transferout.invno='" & Replace(Rs1.Fields("Invnoo").Value.ToString, "'", "''") & "'"
                ElseIf P_RTYPE = 3 Then
                    MopQtext1 = "select mopno,mop,mopdate,mopbank from (sale left join rscollectiondetail on sale.invno=rscollectiondetail.invno)left join [money] on rscollectiondetail.mno=money.mno where sale.invno='" & Replace(Rs1.Fields("Invnoo").Value.ToString, "'", "''") & "'"
                    MopQtext2 = "select mopno,mop,mopdate,mopbank from (Transferout left join rscollectiondetail on Transferout.invno=rscollectiondetail.invno)left join [money] on rscollectiondetail.mno=money.mno where Transferout.invno='" & Replace(Rs1.Fields("Invnoo").Value.ToString, "'", "''") & "'"
                    letterprintstr = MopQtext1 & " UNION " & MopQtext2
                End If
                If P_RTYPE = 1 Then
                    Rs3 = Nothing
                    Rs3 = New ADODB.Recordset
                    With Rs3
                        .Open(MopQtext1, cnn, CursorTypeEnum.adOpenStatic)
                    End With
                ElseIf P_RTYPE = 2 Then
                    Rs3 = Nothing
                    Rs3 = New ADODB.Recordset
                    With Rs3
                        .Open(MopQtext2, cnn, CursorTypeEnum.adOpenStatic)
                    End With
                ElseIf P_RTYPE = 3 Then
                    Rs3 = Nothing
                    Rs3 = New ADODB.Recordset
                    With Rs3
                        .Open(letterprintstr, cnn, CursorTypeEnum.adOpenStatic)
                    End With
                End If
                If Rs3.RecordCount > 0 Then
                    If UCase(LTrim(RTrim(Rs3.Fields("mop").Value.ToString))) = "H" Then
                        If IsDBNull(Rs3.Fields("mopno").Value) = False Then
                            myform.MSHFlexGrid1.set_TextMatrix(J1, 12, Rs3.Fields("mopno").Value & " :: Dt-" & Rs3.Fields("mopdate").Value & " :: Bank-" & Rs3.Fields("mopbank").Value)
                        End If
                    ElseIf UCase(LTrim(RTrim(Rs3.Fields("mop").Value.ToString))) = "D" Then
                        If IsDBNull(Rs3.Fields("mopno").Value) = False Then
                            myform.MSHFlexGrid1.set_TextMatrix(J1, 12, Rs3.Fields("mopno").Value & " :: Dt-" & Rs3.Fields("mopdate").Value & " :: Bank-" & Rs3.Fields("mopbank").Value)
                        End If
                    ElseIf UCase(LTrim(RTrim(Rs3.Fields("mop").Value.ToString))) = "E" Then
                        If IsDBNull(Rs3.Fields("mopno").Value) = False Then
                            myform.MSHFlexGrid1.set_TextMatrix(J1, 12, Rs3.Fields("mopno").Value & " :: Dt-" & Rs3.Fields("mopdate").Value & " :: Bank-" & Rs3.Fields("mopbank").Value)
                        End If
                    ElseIf UCase(LTrim(RTrim(Rs3.Fields("mop").Value.ToString))) = "R" Then
                        If IsDBNull(Rs3.Fields("mopno").Value) = False Then
                            myform.MSHFlexGrid1.set_TextMatrix(J1, 12, Rs3.Fields("mopno").Value & " :: Dt-" & Rs3.Fields("mopdate").Value & " :: Bank-" & Rs3.Fields("mopbank").Value)
                        End If
                    End If
                End If
                If IsNothing(Rs3) = False Then
                    If Rs3.State = 1 Then Rs3.Close()
                    Rs3 = Nothing
                End If
                RSr = RSr + 1
                DTParty = Rs1.Fields("Party").Value
                PDTParty = Name
                Rs1.MoveNext()
            Loop
        End If
        If IsNothing(Rs1) = False Then
            If Rs1.State = 1 Then Rs1.Close()
            Rs1 = Nothing
        End If
        If RSr > 1 Then
            J1 = myform.MSHFlexGrid1.Rows
            myform.MSHFlexGrid1.Rows = J1 + 1
            myform.MSHFlexGrid1.row = J1
            myform.MSHFlexGrid1.col = 0
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(J1, 0, "TOTAL")

            myform.MSHFlexGrid1.row = J1
            myform.MSHFlexGrid1.col = 5
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(J1, 5, Format(Val(s), "########0.00"))

            myform.MSHFlexGrid1.row = J1
            myform.MSHFlexGrid1.col = 6
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(J1, 6, Format(Val(as1), "########0.00"))

            myform.MSHFlexGrid1.row = J1
            myform.MSHFlexGrid1.col = 7
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(J1, 7, Format(Val(by1), "########0.00"))
        End If
        If IN_CDT = 1 Then
            Rs2 = Nothing
            Rs2 = New ADODB.Recordset
            QTEXt03 = "SELECT party.pname, * FROM credit LEFT JOIN party ON credit.pcode = party.pcode WHERE ((([gross]-[paid])>0)) and party.pname='" & Replace(DTParty, "'", "''") & "'"
            With Rs2
                .Open(QTEXt03, cnn, CursorTypeEnum.adOpenStatic)
            End With
            If Rs2.RecordCount > 0 Then
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                J1 = J1 + 1
                myform.MSHFlexGrid1.Row = J1
                myform.MSHFlexGrid1.Col = 0
                myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(J1, 0, "CREDIT NOTE DETAILS")
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                J1 = J1 + 1
                K = 0
                Do While Rs2.EOF = False
                    myform.MSHFlexGrid1.set_TextMatrix(J1, 0, "CDT-" & Rs2.Fields("creditno").Value)
                    myform.MSHFlexGrid1.set_TextMatrix(J1, 1, Format(Rs2.Fields("creditdate").Value, "dd/MM/yy"))
                    myform.MSHFlexGrid1.set_TextMatrix(J1, 5, Format(Rs2.Fields("gross").Value, "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(J1, 6, Format(Rs2.Fields("paid").Value, "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(J1, 7, Format(Rs2.Fields("gross").Value - Rs2.Fields("paid").Value, "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(J1, 8, Rs2.Fields("remarks").Value)
                    K = K + Val(Rs2.Fields("gross").Value - Rs2.Fields("paid").Value)
                    OB = OB + Val(Rs2.Fields("gross").Value - Rs2.Fields("paid").Value)
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    J1 = J1 + 1
                    Rs2.MoveNext()
                Loop
                myform.MSHFlexGrid1.Row = J1
                myform.MSHFlexGrid1.Col = 0
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.set_TextMatrix(J1, 0, "LESS CREDIT NOTE DUE AMT ")
                myform.MSHFlexGrid1.Col = 7
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.set_TextMatrix(J1, 7, Format(Val(by1) - K, "########0.00"))
            End If
        End If
        If IsNothing(Rs2) = False Then
            If Rs2.State = 1 Then Rs2.Close()
            Rs2 = Nothing
        End If
        If j > 1 Then
            J1 = myform.MSHFlexGrid1.Rows
            myform.MSHFlexGrid1.Rows = J1 + 1
            J1 = myform.MSHFlexGrid1.Rows
            myform.MSHFlexGrid1.Rows = J1 + 1
            myform.MSHFlexGrid1.row = J1
            myform.MSHFlexGrid1.col = 0
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(J1, 0, "GRAND TOTAL")

            myform.MSHFlexGrid1.row = J1
            myform.MSHFlexGrid1.col = 5
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(J1, 5, Format(Val(cb), "########0.00"))

            myform.MSHFlexGrid1.row = J1
            myform.MSHFlexGrid1.col = 6
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(J1, 6, Format(Val(dh), "########0.00"))

            myform.MSHFlexGrid1.row = J1
            myform.MSHFlexGrid1.col = 7
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(J1, 7, Format(Val(di), "########0.00"))
        End If
        If IN_CDT = 1 Then
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            J1 = J1 + 1
            myform.MSHFlexGrid1.Row = J1
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(J1, 0, "TOTAL LESS CREDIT NOTE DUE AMT ")
            myform.MSHFlexGrid1.Col = 7
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(J1, 7, Format(Val(di) - OB, "########0.00"))
        End If
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        myform.MSHFlexGrid1.FixedRows = 1
        myform.MSHFlexGrid1.Row = 1
        myform.MSHFlexGrid1.Col = 1
        myform.Show()
        SK_ModGlobal.pmsCloseProcess(dj)
        cnn.Close()
        Rs1 = Nothing
        Rs2 = Nothing
        Rs3 = Nothing
        Rs4 = Nothing
        GC.Collect()
    End Sub

End Class
