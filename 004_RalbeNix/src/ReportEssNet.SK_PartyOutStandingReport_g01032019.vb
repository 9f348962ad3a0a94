Imports System.Drawing
Imports System.data.oledb
Imports System.Data.OleDb.OleDbConnection
Partial Public Class ReportEssNet


    Public Sub SK_PartyOutStandingReport_g01032019(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_Ln As Integer, ByVal P_OPIN As Integer, ByVal IN_JR As Integer, ByVal P_TBSr As String, ByVal P_TParty As String, ByVal P_RTYPE As Integer, ByVal IN_CDT As Integer, ByVal P_BL As Object, LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim db As New ADODB.Connection
        db.Open(constring)
        Dim aadd1 As String
        Dim aadd2 As String
        Dim cnt As Integer
        Dim acnt As Integer
        Dim rcnt As Integer
        Dim dcnt As Long
        Dim rw As Integer
        Dim sdues As Double
        Dim tamt As Double
        Dim tpaid As Double
        Dim vTPaid As Double
        Dim pcs As Integer
        Dim lsp As Long
        Dim po As Integer
        Dim chk As Integer
        Dim pname As String
        Dim lpname As String
        Dim lfld As String
        Dim lsql2 As String
        Dim lsql3 As String
        Dim lsql4 As String
        Dim addstr As String
        Dim addstr1 As String
        Dim addstr2 As String
        Dim retstr1 As String
        Dim retstr2 As String

        Dim ef As String
        Dim ech As String
        Dim edu As String
        Dim eg As String
        Const verline As String = ""
        Dim bs As Double
        Dim vbs As Double
        Dim bp As Double
        Dim vbp As Double
        Dim davg As Double
        Dim vdavg As Double

        Dim clr As Integer
        Dim en As String
        Dim eh As String
        Dim ep As String
        Dim et As String
        Dim esql As String
        Dim esql1 As String
        Dim esql2 As String
        Dim esql3 As String
        Dim esql4 As String
        Dim esql5 As String
        Dim esql6 As String
        Dim esql7 As String
        Dim esql8 As String


        Dim message As String

        Dim lnamt As Double

        Dim firm1, firm2, firm3, firm4, firm5 As String
        Dim rs, rs1, rs2, rs3 As New ADODB.Recordset

        bs = 0
        vbs = 0
        bp = 0
        vbp = 0
        davg = 0
        vdavg = 0
        myform.MSHFlexGrid1.Clear()
        myform.MSHFlexGrid1.Rows = 2
        myform.MSHFlexGrid1.set_Cols(13)
        myform.MSHFlexGrid1.fixedrows = 1

        myform.MSHFlexGrid1.set_TextMatrix(po, 0, "PARTY / INVNO")
        myform.MSHFlexGrid1.set_ColWidth(0, 4000)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)

        myform.MSHFlexGrid1.set_TextMatrix(po, 1, "DATE")
        myform.MSHFlexGrid1.set_ColWidth(1, 1100)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)

        myform.MSHFlexGrid1.set_TextMatrix(po, 2, "LR DATE/ADDRESS1")
        myform.MSHFlexGrid1.set_ColWidth(2, 2200)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)

        myform.MSHFlexGrid1.set_TextMatrix(po, 3, "DUE DATE/ADDRESS2")
        myform.MSHFlexGrid1.set_ColWidth(3, 2200)
        myform.MSHFlexGrid1.set_ColAlignment(3, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(3, 1)

        myform.MSHFlexGrid1.set_TextMatrix(po, 4, "DAYS")
        myform.MSHFlexGrid1.set_ColWidth(4, 700)
        myform.MSHFlexGrid1.set_ColAlignment(4, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)

        myform.MSHFlexGrid1.set_TextMatrix(po, 5, "GROSS")
        myform.MSHFlexGrid1.set_ColWidth(5, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)

        myform.MSHFlexGrid1.set_TextMatrix(po, 6, "PAID")
        myform.MSHFlexGrid1.set_ColWidth(6, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)

        myform.MSHFlexGrid1.set_TextMatrix(po, 7, "DUES AMT")
        myform.MSHFlexGrid1.set_ColWidth(7, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)

        myform.MSHFlexGrid1.set_TextMatrix(po, 8, "REMARKS")
        myform.MSHFlexGrid1.set_ColWidth(8, 2500)
        myform.MSHFlexGrid1.set_ColAlignment(8, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(8, 1)

        myform.MSHFlexGrid1.set_TextMatrix(po, 9, "COURIER NAME")
        myform.MSHFlexGrid1.set_ColWidth(9, 2500)
        myform.MSHFlexGrid1.set_ColAlignment(9, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(9, 1)

        myform.MSHFlexGrid1.set_TextMatrix(po, 10, "COUR DATE")
        myform.MSHFlexGrid1.set_ColWidth(10, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(10, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(10, 1)

        myform.MSHFlexGrid1.set_TextMatrix(po, 11, "SERIES")
        myform.MSHFlexGrid1.set_ColWidth(11, 1000)
        myform.MSHFlexGrid1.set_ColAlignment(11, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(11, 1)

        myform.MSHFlexGrid1.set_TextMatrix(po, 12, "CH/DD NO")
        myform.MSHFlexGrid1.set_ColWidth(12, 2500)
        myform.MSHFlexGrid1.set_ColAlignment(12, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(12, 1)

        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open("Select * From Parameter", db, 3, -1)
        If Not IsDBNull(rs.Fields("SaleReportWord").Value) Then
            firm1 = "'" & rs.Fields("SaleReportWord").Value & "-'"
        Else
            firm1 = "''"
        End If
        If Not IsDBNull(rs.Fields("ToutReportWord").Value) Then
            firm5 = "'" & rs.Fields("ToutReportWord").Value & "-'"
        Else
            firm5 = "''"
        End If
        If Not IsNothing(rs) Then
            If rs.State = 1 Then
                rs.Close()
            End If
            rs = Nothing
        End If

        myform.Label3.Font = New Font(myform.Label3.Font.Name.ToString, myform.Label3.Font.Size, FontStyle.Bold)
        myform.Label3.Text = "Sale Outstandings Party Wise Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        myform.Text = "Party Outstandings"

        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        po = po + 1
        'sale outstandings or
        'party outstandings
        esql = "SELECT party.pcode,party.pname As Party,Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3,Party.Address1,Party.Address2," & firm1 & " + Sale.Invno As Invno,Sale.Address1 as add1,Sale.Address2 as add2,Sale.Invno As Invnoo," & _
                "Len(Sale.Invno) As Linv, Sale.Invdate As Invdate,Sale.Lrdate As Lrdate,Sale.duedate,Sale.gross As gross,Sale.Paid As Paid,Sale.remarks As Remarks,SALE.SERIESNAME AS SERIESNAME " & _
                "FROM sale INNER JOIN party ON Sale.Pcode = party.pcode" & _
                " Where party.pcode = (0) And Sale.pcode = (0) And Sale.gross = (0)"
        If Val(P_OPIN) = 0 Then
            esql = "SELECT party.pcode,party.pname As Party,Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3,Party.Address1,Party.Address2," & firm1 & " + Sale.Invno As Invno,Sale.Address1 as add1,Sale.Address2 as add2,Sale.Invno As Invnoo," & _
             "Len(Sale.Invno) As Linv, Sale.Invdate As Invdate,Sale.Lrdate As Lrdate,Sale.duedate,Sale.gross As gross,Sale.Paid As Paid,Sale.remarks As Remarks,SALE.SERIESNAME AS SERIESNAME " & _
             "FROM sale INNER JOIN party ON Sale.Pcode = party.pcode" & _
             " Where party.pcode = (0) And Sale.pcode = (0) And Sale.gross = (0)"
        Else
            If LTrim(RTrim(P_TBSr)) <> "" Then
                lsql3 = "Select SeriesName From openingbalance where SeriesName in(" & P_TBSr & ") "
                rs3 = Nothing
                rs3 = New ADODB.Recordset
                rs3.Open(lsql3, db, 3, -1)
                If rs3.RecordCount > 0 Then
                    esql = "SELECT party.pcode,party.pname As Party,Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3,Party.Address1,Party.Address2, " & _
                            "'O-DIST-' + Openingbalance.no1 As Invno,'' as add1,'' as add2, Openingbalance.no1 As Invnoo," & _
                            "Len(Openingbalance.no1) As Linv, " & _
                            "Openingbalance.date As Invdate, " & _
                            "'' As Lrdate," & _
                            "Openingbalance.duedate As duedate, " & _
                            "Openingbalance.dramount As gross, " & _
                            "Openingbalance.paid As Paid, " & _
                            "Openingbalance.narration As Remarks," & _
                            "Openingbalance.SERIESNAME AS SERIESNAME " & _
                            " FROM Openingbalance INNER JOIN party ON Openingbalance.pcode = party.pcode " & _
                            "WHERE (((Openingbalance.dramount)>0)) And Ltrim(Rtrim(party.pname)) In (" & P_TParty & ") And Openingbalance.dramount > Openingbalance.Paid And Openingbalance.Type = 'Distribution' and Openingbalance.SeriesName in(" & P_TBSr & ") "
                End If
                If Not IsNothing(rs3) Then
                    If rs3.State = 1 Then
                        rs3.Close()
                    End If
                    rs3 = Nothing
                End If
            Else
                esql = "SELECT party.pcode,party.pname As Party,Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3,Party.Address1,Party.Address2, " & _
                        "'O-DIST-' + Openingbalance.no1 As Invno,'' as add1,'' as add2, Openingbalance.no1 As Invnoo," & _
                        "Len(Openingbalance.no1) As Linv, " & _
                        "Openingbalance.date As Invdate, " & _
                        "'' As Lrdate," & _
                        "Openingbalance.duedate As duedate, " & _
                        "Openingbalance.dramount As gross, " & _
                        "Openingbalance.paid As Paid, " & _
                        "Openingbalance.narration As Remarks," & _
                        "Openingbalance.SERIESNAME AS SERIESNAME " & _
                        "FROM Openingbalance INNER JOIN party ON Openingbalance.pcode = party.pcode " & _
                        "WHERE (((Openingbalance.dramount)>0)) And Ltrim(Rtrim(party.pname)) In (" & P_TParty & ") And Openingbalance.dramount > Openingbalance.Paid And Openingbalance.Type = 'Distribution'"

            End If
        End If
        Dim ESQL9 As String
        If LTrim(RTrim(P_TBSr)) <> "" Then
            'sale LR
            ESQL9 = "SELECT party.pcode,party.pname As Party,Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3,Party.Address1,Party.Address2," & firm1 & " + Sale.Invno As Invno,Sale.Address1 as add1,Sale.Address2 as add2,Sale.Invno As Invnoo," & _
                "Len(Sale.Invno) As Linv, Sale.Invdate As Invdate,Sale.Lrdate As Lrdate,Sale.duedate,Sale.gross As gross,Sale.Paid As Paid,Sale.remarks As Remarks,SALE.SERIESNAME AS SERIESNAME " & _
                "FROM sale INNER JOIN party ON Sale.Pcode = party.pcode" & _
                " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Ltrim(Rtrim(party.pname)) In (" & P_TParty & ") And Sale.Gross > Sale.Paid And Left(Sale.Invno,'" & P_BL & "') In (" & P_TBSr & ")"
        Else
            'sale LR
            ESQL9 = "SELECT party.pcode,party.pname As Party,Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3,Party.Address1,Party.Address2," & firm1 & " + Sale.Invno As Invno,Sale.Address1 as add1,Sale.Address2 as add2,Sale.Invno As Invnoo," & _
                "Len(Sale.Invno) As Linv, Sale.Invdate As Invdate,Sale.Lrdate As Lrdate,Sale.duedate,Sale.gross As gross,Sale.Paid As Paid,Sale.remarks As Remarks,SALE.SERIESNAME AS SERIESNAME " & _
                "FROM sale INNER JOIN party ON Sale.Pcode = party.pcode" & _
                " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Ltrim(Rtrim(party.pname)) In (" & P_TParty & ") And Sale.Gross > Sale.Paid"

        End If

        If LTrim(RTrim(P_TBSr)) <> "" Then
            lsql3 = "Select SeriesName From transferout where SeriesName in(" & P_TBSr & ") "
            rs3 = Nothing
            rs3 = New ADODB.Recordset
            rs3.Open(lsql3, db, 3, -1)
            If rs3.RecordCount > 0 Then
                esql1 = "SELECT party.pcode,party.pname As Party,Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3,Party.Address1,Party.Address2," & firm5 & " + Transferout.Invno As Invno,Transferout.Address1 as add1,Transferout.Address2 as add2,Transferout.Invno As Invnoo," & _
                        "Len(Transferout.Invno) As Linv, Transferout.Invdate As Invdate,Transferout.Lrdate As Lrdate,Transferout.duedate,Transferout.gross As gross,Transferout.Paid As Paid,Transferout.remarks As Remarks,TRANSFEROUT.SERIESNAME AS SERIESNAME " & _
                        "FROM Transferout INNER JOIN party ON Transferout.Pcode = party.pcode" & _
                        " Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Ltrim(Rtrim(party.pname)) In (" & P_TParty & ") And Transferout.Gross > Transferout.Paid and seriesname in (" & P_TBSr & ")"

            Else
                esql1 = "SELECT party.pcode,party.pname As Party,Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3,Party.Address1,Party.Address2," & firm5 & " + Transferout.Invno As Invno,Transferout.Address1 as add1,Transferout.Address2 as add2,Transferout.Invno As Invnoo," & _
                        "Len(Transferout.Invno) As Linv, Transferout.Invdate As Invdate,Transferout.Lrdate As Lrdate,Transferout.duedate,Transferout.gross As gross,Transferout.Paid As Paid,Transferout.remarks As Remarks,TRANSFEROUT.SERIESNAME AS SERIESNAME " & _
                        "FROM Transferout INNER JOIN party ON Transferout.Pcode = party.pcode" & _
                        " Where party.pcode = (0) And Transferout.pcode = (0) And Transferout.gross = (0)"
            End If
            If Not IsNothing(rs3) Then
                If rs3.State = 1 Then
                    rs3.Close()
                End If
                rs3 = Nothing
            End If
        Else
            esql1 = "SELECT party.pcode,party.pname As Party,Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3,Party.Address1,Party.Address2," & firm5 & " + Transferout.Invno As Invno,Transferout.Address1 as add1,Transferout.Address2 as add2,Transferout.Invno As Invnoo," & _
                    "Len(Transferout.Invno) As Linv, Transferout.Invdate As Invdate,Transferout.Lrdate As Lrdate,Transferout.duedate,Transferout.gross As gross,Transferout.Paid As Paid,Transferout.remarks As Remarks,TRANSFEROUT.SERIESNAME AS SERIESNAME " & _
                    "FROM Transferout INNER JOIN party ON Transferout.Pcode = party.pcode" & _
                    " Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Ltrim(Rtrim(party.pname)) In (" & P_TParty & ") And Transferout.Gross > Transferout.Paid"


        End If

        esql2 = "SELECT party.pcode,party.pname AS Party, Party.City AS City, Party.Phone1 AS Ph1, Party.Phone2 AS Ph2, Party.Phone3 AS Ph3,Party.Address1,Party.Address2," & _
        " 'JUR-'+ JOURNAL.mno AS Invno,'' as add1,'' as add2,JOURNAL.mno AS Invnoo, Len(JOURNAL.mno) AS Linv, JOURNAL.mdate AS Invdate, ' ' AS Lrdate, journal.cleardate, journaldetail.dramount AS gross, journaldetail.paid AS Paid, journal.narration AS Remarks,'' AS SERIESNAME" & _
        " FROM (JOURNAL LEFT JOIN journaldetail ON journaldetail.mno=journal.mno) LEFT JOIN party ON journaldetail.Pcode = party.pcode " & _
        "WHERE journaldetail.dramount >paid AND JOURNAL.MDATE Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Ltrim(Rtrim(party.pname)) In (" & P_TParty & ") "

        If P_RTYPE = 1 Then
            If IN_JR = 0 Then
                esql3 = esql + " UNION " + ESQL9 + " Order By Party,Invdate,Linv,Invno"
            Else
                esql3 = esql + " UNION " + ESQL9 + " union " + esql2 + "  Order By Party,Invdate,Linv,Invno"

            End If

        ElseIf P_RTYPE = 2 Then
            If IN_JR = 0 Then
                esql3 = esql + " UNION " + esql1 + " Order By Party,Invdate,Linv,Invno"
            Else
                esql3 = esql + " UNION " + esql1 + " union " + esql2 + " Order By Party,Invdate,Linv,Invno"

            End If
        ElseIf P_RTYPE = 3 Then
            If IN_JR = 0 Then
                esql3 = esql + " UNION " + ESQL9 + " UNION " + esql1 + " Order By Party,Invdate,Linv,Invno"
            Else
                esql3 = esql + " UNION " + ESQL9 + " UNION " + esql1 + " union " + esql2 + " Order By Party,Invdate,Linv,Invno"
            End If
        End If
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open(esql3, db, 3, -1)

        rcnt = rs.RecordCount
        dcnt = rcnt + 5
        lsp = 1
        If rcnt > 0 Then
            Do Until rs.EOF()
                cnt = rs.AbsolutePosition
                lsp = cnt

                ef = "Outstandings Party From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                If Val(lsp) = 1 Then
                    acnt = pmsSetProcess("Please Wait !!! Preparing Report.....", ef)
                Else
                    If pmsProcessStatus(acnt, "") Then
                        If rs.State = 1 Then
                            rs.Close()
                        End If
                        Call pmsCloseProcess(acnt)
                        db.Close()
                        Exit Sub
                    End If
                End If

                ech = "Gathering Information....."
                pname = rs.Fields("Party").Value
                If UCase(pname) <> UCase(lpname) Then
                    If pcs > 1 Then
                        po = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = po + 1
                        myform.MSHFlexGrid1.row = po
                        myform.MSHFlexGrid1.col = 0
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(po, 0, "TOTAL")
                        myform.MSHFlexGrid1.row = po
                        myform.MSHFlexGrid1.col = 5
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(po, 5, Format(Val(bs), "########0.00"))
                        myform.MSHFlexGrid1.row = po
                        myform.MSHFlexGrid1.col = 6
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(po, 6, Format(Val(bp), "########0.00"))
                        myform.MSHFlexGrid1.row = po
                        myform.MSHFlexGrid1.col = 7
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(po, 7, Format(Val(davg), "########0.00"))

                    End If
                    sdues = 0
                    If IN_CDT = 1 And chk > 0 Then
                        rs2 = Nothing
                        rs2 = New ADODB.Recordset
                        lsql2 = "SELECT party.pname, * FROM credit LEFT JOIN party ON credit.pcode = party.pcode WHERE ((([gross]-[paid])>0)) and party.pname='" & Replace(lpname, "'", "''") & "'"
                        rs2.Open(lsql2, db, 3, -1)
                        If rs2.RecordCount > 0 Then
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            po = po + 1
                            myform.MSHFlexGrid1.Row = po
                            myform.MSHFlexGrid1.Col = 0
                            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                            myform.MSHFlexGrid1.set_TextMatrix(po, 0, "CREDIT NOTE DETAILS")
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            po = po + 1
                            Do Until rs2.EOF()
                                myform.MSHFlexGrid1.set_TextMatrix(po, 0, "CDT-" & rs2.Fields("creditno").Value)
                                myform.MSHFlexGrid1.set_TextMatrix(po, 1, Format(rs2.Fields("creditdate").Value, "dd/MM/yy"))
                                myform.MSHFlexGrid1.set_TextMatrix(po, 5, Format(rs2.Fields("gross").Value, "########0.00"))
                                myform.MSHFlexGrid1.set_TextMatrix(po, 6, Format(rs2.Fields("paid").Value, "########0.00"))
                                myform.MSHFlexGrid1.set_TextMatrix(po, 7, Format((rs2.Fields("gross").Value - rs2.Fields("paid").Value), "########0.00"))
                                myform.MSHFlexGrid1.set_TextMatrix(po, 8, rs2.Fields("remarks").Value)
                                sdues = sdues + Val(rs2.Fields("gross").Value - rs2.Fields("paid").Value)
                                vTPaid = vTPaid + Val(rs2.Fields("gross").Value - rs2.Fields("paid").Value)
                                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                                po = po + 1
                                rs2.MoveNext()
                            Loop

                            myform.MSHFlexGrid1.Row = po
                            myform.MSHFlexGrid1.Col = 0
                            myform.MSHFlexGrid1.CellFontBold = True
                            myform.MSHFlexGrid1.set_TextMatrix(po, 0, "LESS CREDIT NOTE DUE AMT ")
                            myform.MSHFlexGrid1.Col = 7
                            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                            myform.MSHFlexGrid1.set_TextMatrix(po, 7, Format(Val(davg) - sdues, "########0.00"))


                        End If
                    End If
                    If pcs > 0 Then
                        po = myform.MSHFlexGrid1.Rows
                    End If
                    myform.MSHFlexGrid1.Rows = po + 1
                    firm1 = ""
                    firm2 = ""
                    firm3 = ""
                    If Not IsDBNull(rs.Fields("Party").Value) Then
                        firm3 = rs.Fields("Party").Value
                    End If
                    If Not IsDBNull(rs.Fields("City").Value) Then
                        firm3 = firm3 & ", " & rs.Fields("City").Value
                    End If
                    If Not IsDBNull(rs.Fields("Ph1").Value) Then
                        If firm1 = "" Then
                            firm1 = rs.Fields("Ph1").Value
                        Else
                            firm1 = firm1 & "," & rs.Fields("Ph1").Value
                        End If
                    End If
                    If Not IsDBNull(rs.Fields("Ph2").Value) Then
                        If firm1 = "" Then
                            firm1 = rs.Fields("Ph2").Value
                        Else
                            firm1 = firm1 & "," & rs.Fields("Ph2").Value
                        End If
                    End If
                    If Not IsDBNull(rs.Fields("Ph3").Value) Then
                        If firm1 = "" Then
                            firm1 = rs.Fields("Ph3").Value
                        Else
                            firm1 = firm1 & "," & rs.Fields("Ph3").Value
                        End If
                    End If
                    If LTrim(RTrim(firm1)) <> "" Then
                        firm2 = "PH : " & firm1
                    End If

                    po = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = po + 1
                    myform.MSHFlexGrid1.set_TextMatrix(po, 0, firm3 & ",[" & rs.Fields("pcode").Value & "]")
                    myform.MSHFlexGrid1.Row = po
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow

                    myform.MSHFlexGrid1.set_TextMatrix(po, 1, firm2)
                    myform.MSHFlexGrid1.Row = po
                    myform.MSHFlexGrid1.Col = 1
                    myform.MSHFlexGrid1.Cellfontbold = True
                    If Not IsDBNull(rs.Fields("address1").Value) Then
                        myform.MSHFlexGrid1.set_TextMatrix(po, 2, rs.Fields("address1").Value)
                    End If
                    myform.MSHFlexGrid1.Row = po
                    myform.MSHFlexGrid1.Col = 2
                    myform.MSHFlexGrid1.Cellfontbold = True
                    If Not IsDBNull(rs.Fields("address2").Value) Then
                        myform.MSHFlexGrid1.set_TextMatrix(po, 3, rs.Fields("address2").Value)
                    End If
                    myform.MSHFlexGrid1.Row = po
                    myform.MSHFlexGrid1.Col = 3
                    myform.MSHFlexGrid1.Cellfontbold = True
                    po = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = po + 1
                    If Not IsDBNull(rs.Fields("add1").Value) Then
                        myform.MSHFlexGrid1.set_TextMatrix(po, 2, "SADD 1: " & rs.Fields("add1").Value)
                    End If
                    myform.MSHFlexGrid1.Row = po
                    myform.MSHFlexGrid1.Col = 2
                    myform.MSHFlexGrid1.Cellfontbold = True
                    If Not IsDBNull(rs.Fields("add2").Value) Then
                        myform.MSHFlexGrid1.set_TextMatrix(po, 3, "SADD 2: " & rs.Fields("add2").Value)
                    End If
                    myform.MSHFlexGrid1.Row = po
                    myform.MSHFlexGrid1.Col = 3
                    myform.MSHFlexGrid1.Cellfontbold = True
                    bs = 0
                    bp = 0
                    davg = 0
                    rw = rw + 1
                    pcs = 0
                End If
                If P_Ln = 1 Then
                    If CDbl(pcs) > 0 Then
                        po = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = po + 1
                    End If
                End If
                chk = chk + 1
                po = myform.MSHFlexGrid1.Rows
                myform.MSHFlexGrid1.Rows = po + 1


                myform.MSHFlexGrid1.set_TextMatrix(po, 0, rs.Fields("Invno").Value)
                myform.MSHFlexGrid1.set_TextMatrix(po, 1, Format(rs.Fields("Invdate").Value, "dd/MM/yy"))
                If Not IsDBNull(rs.Fields("Lrdate").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(po, 2, Format(CDate(rs.Fields("Lrdate").Value), "dd/MM/yy"))
                End If
                If Not IsDBNull(rs.Fields("Duedate").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(po, 3, Format(CDate(rs.Fields("Duedate").Value), "dd/MM/yy"))
                End If
                If Not IsDBNull(rs.Fields("Duedate").Value) Then
                    edu = DateDiff("d", rs.Fields("Duedate").Value, Date.Today)
                Else
                    edu = 0
                End If

                If CDbl(edu) < 0 Then
                    edu = 0
                End If
                myform.MSHFlexGrid1.set_TextMatrix(po, 4, edu)
                myform.MSHFlexGrid1.set_TextMatrix(po, 5, Format(rs.Fields("Gross").Value, "########0.00"))
                bs = Val(bs) + Val(myform.MSHFlexGrid1.get_TextMatrix(po, 5))
                vbs = Val(vbs) + Val(myform.MSHFlexGrid1.get_TextMatrix(po, 5))
                myform.MSHFlexGrid1.set_TextMatrix(po, 6, Format(rs.Fields("Paid").Value, "########0.00"))
                bp = Val(bp) + Val(myform.MSHFlexGrid1.get_TextMatrix(po, 6))
                vbp = Val(vbp) + Val(myform.MSHFlexGrid1.get_TextMatrix(po, 6))

                myform.MSHFlexGrid1.set_TextMatrix(po, 7, Val(myform.MSHFlexGrid1.get_TextMatrix(po, 5)) - Val(myform.MSHFlexGrid1.get_TextMatrix(po, 6)))
                myform.MSHFlexGrid1.set_TextMatrix(po, 7, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(po, 7)), "########0.00"))
                davg = Val(davg) + Val(myform.MSHFlexGrid1.get_TextMatrix(po, 7))
                vdavg = Val(vdavg) + Val(myform.MSHFlexGrid1.get_TextMatrix(po, 7))
                If Not IsDBNull(rs.Fields("Remarks").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(po, 8, rs.Fields("Remarks").Value)
                End If
                esql4 = "SELECT * FROM LRDISPATCHDETAIL WHERE  INVNO IN('" & Replace(Right(rs.Fields("INVNO").Value, rs.Fields("linv").Value), "'", "''") & "')"
                rs1 = Nothing
                rs1 = New ADODB.Recordset
                rs1.Open(esql4, db, 3, -1)
                If rs1.RecordCount > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(po, 9, rs1.Fields("couriername").Value)
                    myform.MSHFlexGrid1.set_TextMatrix(po, 10, Format(CDate(rs1.Fields("courierdate").Value), "dd/MM/yy"))
                End If
                If Not IsNothing(rs1) Then
                    If rs1.State = 1 Then
                        rs1.Close()
                    End If
                    rs1 = Nothing
                End If
                If Not IsDBNull(rs.Fields("SERIESNAME").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(po, 11, rs.Fields("SERIESNAME").Value)
                End If
                If P_RTYPE = 1 Then
                    esql6 = "select mopno,mop,mopdate,mopbank from (sale left join rscollectiondetail on sale.invno=rscollectiondetail.invno)left join [money] on rscollectiondetail.mno=money.mno where sale.invno='" & Replace(rs.Fields("Invnoo").Value & "", "'", "''") & "'"
                ElseIf P_RTYPE = 2 Then
                    esql7 = "select mopno,mop,mopdate,mopbank from (Transferout left join rscollectiondetail on Transferout.invno=rscollectiondetail.invno)left join [money] on rscollectiondetail.mno=money.mno where Transferout.invno='" & Replace(rs.Fields("Invnoo").Value & "", "'", "''") & "'"
                ElseIf P_RTYPE = 3 Then
                    esql6 = "select mopno,mop,mopdate,mopbank from (sale left join rscollectiondetail on sale.invno=rscollectiondetail.invno)left join [money] on rscollectiondetail.mno=money.mno where sale.invno='" & Replace(rs.Fields("Invnoo").Value & "", "'", "''") & "'"
                    esql7 = "select mopno,mop,mopdate,mopbank from (Transferout left join rscollectiondetail on Transferout.invno=rscollectiondetail.invno)left join [money] on rscollectiondetail.mno=money.mno where Transferout.invno='" & Replace(rs.Fields("Invnoo").Value & "", "'", "''") & "'"
                    esql8 = esql6 + " UNION " + esql7
                End If
                If P_RTYPE = 1 Then
                    rs1 = Nothing
                    rs1 = New ADODB.Recordset
                    rs1.Open(esql6, db, 3, -1)
                ElseIf P_RTYPE = 2 Then
                    rs1 = Nothing
                    rs1 = New ADODB.Recordset
                    rs1.Open(esql7, db, 3, -1)
                ElseIf P_RTYPE = 3 Then
                    rs1 = Nothing
                    rs1 = New ADODB.Recordset
                    rs1.Open(esql8, db, 3, -1)
                End If
                If rs1.RecordCount > 0 Then
                    If UCase(LTrim(RTrim(rs1.Fields("mop").Value.ToString))) = "H" Then
                        If Not IsDBNull(rs1.Fields("mopno").Value) Then
                            myform.MSHFlexGrid1.set_TextMatrix(po, 12, rs1.Fields("mopno").Value & " :: Dt-" & rs1.Fields("mopdate").Value & " :: Bank-" & rs1.Fields("mopbank").Value)
                        End If
                    ElseIf UCase(LTrim(RTrim(rs1.Fields("mop").Value.ToString))) = "D" Then
                        If Not IsDBNull(rs1.Fields("mopno").Value) Then
                            myform.MSHFlexGrid1.set_TextMatrix(po, 12, rs1.Fields("mopno").Value & " :: Dt-" & rs1.Fields("mopdate").Value & " :: Bank-" & rs1.Fields("mopbank").Value)
                        End If
                    ElseIf UCase(LTrim(RTrim(rs1.Fields("mop").Value.ToString))) = "E" Then
                        If Not IsDBNull(rs1.Fields("mopno").Value) Then
                            myform.MSHFlexGrid1.set_TextMatrix(po, 12, rs1.Fields("mopno").Value & " :: Dt-" & rs1.Fields("mopdate").Value & " :: Bank-" & rs1.Fields("mopbank").Value)
                        End If
                    ElseIf UCase(LTrim(RTrim(rs1.Fields("mop").Value.ToString))) = "R" Then
                        If Not IsDBNull(rs1.Fields("mopno").Value) Then
                            myform.MSHFlexGrid1.set_TextMatrix(po, 12, rs1.Fields("mopno").Value & " :: Dt-" & rs1.Fields("mopdate").Value & " :: Bank-" & rs1.Fields("mopbank").Value)
                        End If
                    End If

                End If
                If Not IsNothing(rs1) Then
                    If rs1.State = 1 Then
                        rs1.Close()
                    End If
                    rs1 = Nothing
                End If
                pcs = pcs + 1
                lpname = rs.Fields("Party").Value
                lfld = pname
                rs.MoveNext()

            Loop
        End If
        If Not IsNothing(rs) Then
            If rs.State = 1 Then
                rs.Close()
            End If
            rs = Nothing
        End If

        '-----------------  STARTED FOR CREDIT NOTE FOR LAST PARTY ONLY ------------------
        If pcs > 1 Then
            po = myform.MSHFlexGrid1.Rows
            myform.MSHFlexGrid1.Rows = po + 1
            myform.MSHFlexGrid1.row = po
            myform.MSHFlexGrid1.col = 0
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(po, 0, "TOTAL")
            myform.MSHFlexGrid1.row = po
            myform.MSHFlexGrid1.col = 5
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(po, 5, Format(Val(bs), "########0.00"))
            myform.MSHFlexGrid1.row = po
            myform.MSHFlexGrid1.col = 6
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(po, 6, Format(Val(bp), "########0.00"))
            myform.MSHFlexGrid1.row = po
            myform.MSHFlexGrid1.col = 7
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(po, 7, Format(Val(davg), "########0.00"))


        End If
        If IN_CDT = 1 Then
            rs2 = Nothing
            rs2 = New ADODB.Recordset
            lsql2 = "SELECT party.pname, * FROM credit LEFT JOIN party ON credit.pcode = party.pcode WHERE ((([gross]-[paid])>0)) and party.pname='" & Replace(lpname, "'", "''") & "'"
            rs2.Open(lsql2, db, 3, -1)
            If rs2.RecordCount > 0 Then
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                po = po + 1
                myform.MSHFlexGrid1.Row = po
                myform.MSHFlexGrid1.Col = 0
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(po, 0, "CREDIT NOTE DETAILS")
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                po = po + 1
                sdues = 0
                Do Until rs2.EOF()
                    myform.MSHFlexGrid1.set_TextMatrix(po, 0, "CDT-" & rs2.Fields("creditno").Value)
                    myform.MSHFlexGrid1.set_TextMatrix(po, 1, Format(rs2.Fields("creditdate").Value, "dd/MM/yy"))
                    myform.MSHFlexGrid1.set_TextMatrix(po, 5, Format(rs2.Fields("gross").Value, "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(po, 6, Format(rs2.Fields("paid").Value, "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(po, 7, Format(rs2.Fields("gross").Value - rs2.Fields("paid").Value, "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(po, 8, rs2.Fields("remarks").Value)
                    sdues = sdues + Val(rs2.Fields("gross").Value - rs2.Fields("paid").Value)
                    vTPaid = vTPaid + Val(rs2.Fields("gross").Value - rs2.Fields("paid").Value)
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    po = po + 1
                    rs2.MoveNext()
                Loop

                myform.MSHFlexGrid1.Row = po
                myform.MSHFlexGrid1.Col = 0
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.set_TextMatrix(po, 0, "LESS CREDIT NOTE DUE AMT ")
                myform.MSHFlexGrid1.Col = 7
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.set_TextMatrix(po, 7, Format(Val(davg) - sdues, "########0.00"))

            End If
        End If
        If Not IsNothing(rs2) Then
            If rs2.State = 1 Then
                rs2.Close()
            End If
            rs2 = Nothing
        End If
        If rw > 1 Then

            po = myform.MSHFlexGrid1.Rows
            myform.MSHFlexGrid1.Rows = po + 1
            po = myform.MSHFlexGrid1.Rows
            myform.MSHFlexGrid1.Rows = po + 1
            myform.MSHFlexGrid1.row = po
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(po, 0, "GRAND TOTAL")
            myform.MSHFlexGrid1.row = po
            myform.MSHFlexGrid1.Col = 5
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(po, 5, Format(Val(vbs), "########0.00"))
            myform.MSHFlexGrid1.row = po
            myform.MSHFlexGrid1.Col = 6
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(po, 6, Format(Val(vbp), "########0.00"))
            myform.MSHFlexGrid1.row = po
            myform.MSHFlexGrid1.Col = 7
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(po, 7, Format(Val(vdavg), "########0.00"))

        End If
        If IN_CDT = 1 Then
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            po = po + 1
            myform.MSHFlexGrid1.Row = po
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(po, 0, "TOTAL LESS CREDIT NOTE DUE AMT ")
            myform.MSHFlexGrid1.Col = 7
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(po, 7, Format(Val(vdavg) - vTPaid, "########0.00"))

        End If
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        myform.MSHFlexGrid1.FixedRows = 1
        myform.MSHFlexGrid1.Row = 1
        myform.MSHFlexGrid1.Col = 1
        myform.Show()
        Call pmsCloseProcess(acnt)
        db.Close()

        rs = Nothing
        rs1 = Nothing
        rs2 = Nothing
        rs3 = Nothing
        GC.Collect()


    End Sub

End Class
