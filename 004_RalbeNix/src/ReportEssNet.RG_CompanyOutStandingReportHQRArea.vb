Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB

Partial Public Class ReportEssNet

    Public Sub RG_CompanyOutStandingReportHQRArea(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, _
                                                   ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_BL As String, _
                                                   ByVal P_RT As Integer, ByVal P_Ln As Integer, ByVal P_OPIN As Integer, ByVal W_JRL As Integer, _
                                                   ByVal P_RHeading As String, ByVal P_RTYPE As Integer, ByVal P_TName As String, ByVal P_TBSr As String, _
                                                   ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim objErrLogN As New clsPmsErrorLog

        Dim or1 As Integer
        Dim ProcId As Integer
        Dim SqlStr, SqlStr1, SqlStr2, SqlStr3 As String
        Dim Temp1, Temp2 As String
        Dim Temp3, Temp4 As String
        Dim PrevParty As String
        Dim PartyGross, PartyPaid, PartyDues As Double
        Dim HqGross, HqPaid, HqDues As Double
        Dim AreaGross, AreaPaid, AreaDues As Double
        Dim GrandGross, GrandPaid, GrandDues As Double
        Dim Days As Double
        Dim PartyRows, HqParties, AreaHqs, AreaCnt As Integer
        Dim Temp As String
        Dim SqlStr6 As String
        Dim PrintStr As String
        Dim TotalRowCnt As Integer
        Dim rscnt As Integer
        Dim i As Integer
        Dim pcnt As Integer

        Dim cnn As New ADODB.Connection
        cnn.Open(constring)
        Dim rs1, rs2 As New ADODB.Recordset
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, Drawing.FontStyle.Bold)
        myform.Label3.Text = P_RHeading & " From : " & VB.Format(cdt1, "dd/MM/yy") & " To " & VB.Format(cdt2, "dd/MM/yy")
        myform.Text = P_RHeading
        myform.MSHFlexGrid1.Clear()

        myform.MSHFlexGrid1.Rows = 2
        myform.MSHFlexGrid1.set_Cols(10)

        myform.MSHFlexGrid1.fixedrows = 1
        If P_RT = 1 Then   ' HQtr/Party Summary
            P_RHeading = "Purchase Outstandings, HQtr/Party Wise "
        Else
            P_RHeading = "Purchase Outstandings, Area/HQtr/Party Wise "
        End If
        If P_RT = 1 Then   ' HQtr/Party Summary
            myform.MSHFlexGrid1.set_TextMatrix(or1, 0, "HQtr/ PARTY/ NO")
        Else
            myform.MSHFlexGrid1.set_TextMatrix(or1, 0, "AREA/ HQtr/ PARTY/ NO")
        End If
        myform.MSHFlexGrid1.set_ColWidth(0, 2800)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)

        myform.MSHFlexGrid1.set_TextMatrix(or1, 1, "INV NO")
        myform.MSHFlexGrid1.set_ColWidth(1, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)

        myform.MSHFlexGrid1.set_TextMatrix(or1, 2, " INV DATE")
        myform.MSHFlexGrid1.set_ColWidth(2, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)

        myform.MSHFlexGrid1.set_TextMatrix(or1, 3, "LR DATE")
        myform.MSHFlexGrid1.set_ColWidth(3, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(3, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 1)

        myform.MSHFlexGrid1.set_TextMatrix(or1, 4, "DUE DATE")
        myform.MSHFlexGrid1.set_ColWidth(4, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(4, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 1)

        myform.MSHFlexGrid1.set_TextMatrix(or1, 5, "DAYS")
        myform.MSHFlexGrid1.set_ColWidth(5, 1000)
        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 7)

        myform.MSHFlexGrid1.set_TextMatrix(or1, 6, "GROSS")
        myform.MSHFlexGrid1.set_ColWidth(6, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 7)

        myform.MSHFlexGrid1.set_TextMatrix(or1, 7, "PAID")
        myform.MSHFlexGrid1.set_ColWidth(7, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(7, 7)

        myform.MSHFlexGrid1.set_TextMatrix(or1, 8, "DUES AMT")
        myform.MSHFlexGrid1.set_ColWidth(8, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(8, 7)

        myform.MSHFlexGrid1.set_TextMatrix(or1, 9, "REMARKS")
        myform.MSHFlexGrid1.set_ColWidth(9, 3000)
        myform.MSHFlexGrid1.set_ColAlignment(9, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(9, 1)

        Dim PINV, PBNO As String
        PINV = "'PUR-'"
        PBNO = "'TIN-'"

        '-----------------------------------------------------------------------------------

        If P_RT = 1 Then ' hqr/party wise
            Temp = "SELECT '' as inv, '' As Area ,district.districtname As [HQR], party.pname As Party," & _
                           "Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3, 'O-DIST-' + Openingbalance.no1 As sno," & _
                           "len(Openingbalance.no1) As Linv, Openingbalance.date As Invdate,'' As Lrdate, " & _
                           "Openingbalance.duedate As duedate, Openingbalance.cramount As Gross, " & _
                           "Openingbalance.paid As Paid, Openingbalance.narration As Remarks " & _
                           "FROM (Openingbalance INNER JOIN party ON Openingbalance.pcode = party.pcode) " & _
                           "INNER JOIN district ON party.partydistrict = district.districtno " & _
                           "WHERE (((Openingbalance.cramount)>0)) And Ltrim(Rtrim(district.districtname)) In (" & P_TName & ") And " & _
                           "Openingbalance.cramount > Openingbalance.Paid And Openingbalance.Type = 'Purchase'"

            SqlStr = "SELECT purchase.invno as inv, '' As Area ,district.districtname As [HQR]," & _
                            "party.pname As Party," & _
                            "Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3," & _
                            PINV & " + purchase.sno As sno,Len(purchase.sno) As Linv, " & _
                            "purchase.Invdate As Invdate,purchase.Lrdate As Lrdate," & _
                            "purchase.duedate As duedate,purchase.gross As gross," & _
                            "purchase.Paid As Paid,purchase.remarks As Remarks " & _
                            "FROM purchase INNER JOIN (party INNER JOIN district On Party.Partydistrict = district.districtno) " & _
                            "ON purchase.Pcode = party.pcode Where purchase.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And " & _
                            "Ltrim(Rtrim(district.districtname)) In (" & P_TName & ") And purchase.Gross > purchase.Paid"

            SqlStr1 = "SELECT transferin.invno as inv, '' As Area ,district.districtname As [HQR]," & _
                           "party.pname As Party," & _
                           "Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3," & _
                           PBNO & " + Transferin.sno As sno,Len(Transferin.sno) As Linv, " & _
                           "Transferin.Invdate As Invdate,Transferin.Lrdate As Lrdate," & _
                           "Transferin.duedate As duedate,Transferin.gross As gross," & _
                           "Transferin.Paid As Paid,Transferin.remarks As Remarks " & _
                           "FROM Transferin INNER JOIN (party INNER JOIN district On Party.Partydistrict = district.districtno) " & _
                           "ON Transferin.Pcode = party.pcode Where Transferin.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And " & _
                           "Ltrim(Rtrim(district.districtname)) In (" & P_TName & ") And Transferin.Gross > Transferin.Paid"

            SqlStr2 = "SELECT '' as inv,'' As Area,district.districtname As [HQR],party.pname AS Party, " & _
                          "Party.City AS City, Party.Phone1 AS Ph1, Party.Phone2 AS Ph2, Party.Phone3 AS Ph3, " & _
                          "'JUR-'+ JOURNAL.mno AS sno, Len(JOURNAL.mno) AS Linv, JOURNAL.mdate AS Invdate, ' ' " & _
                          "AS Lrdate, journal.cleardate As duedate, journaldetail.dramount AS gross, journaldetail.paid AS Paid, " & _
                          "journal.narration AS Remarks " & _
                          "FROM (((JOURNAL LEFT JOIN journaldetail ON journaldetail.mno=journal.mno) " & _
                          "LEFT JOIN party ON journaldetail.Pcode = party.pcode) left join district on district.districtno=party.partydistrict) " & _
                          "WHERE journaldetail.dramount >paid AND JOURNAL.MDATE Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Ltrim(Rtrim(district.districtname)) In (" & P_TName & ") "

        Else
            Temp = "SELECT '' as inv,Area.Areaname As Area ,district.districtname As HQR, party.pname As Party," & _
                           "Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3, 'O-DIST-' + Openingbalance.no1 As sno," & _
                           "len(Openingbalance.no1) As Linv, Openingbalance.date As Invdate,'' As Lrdate, " & _
                           "Openingbalance.duedate As duedate, Openingbalance.cramount As Gross, " & _
                           "Openingbalance.paid As Paid, Openingbalance.narration As Remarks " & _
                           "FROM ((Openingbalance INNER JOIN party ON Openingbalance.pcode = party.pcode) " & _
                           "INNER JOIN district ON party.partydistrict = district.districtno) " & _
                           "INNER JOIN area ON district.areano = area.areano " & _
                           "WHERE (((Openingbalance.cramount)>0)) And Ltrim(Rtrim(Area.Areaname)) In (" & P_TName & ") And " & _
                           "Openingbalance.cramount > Openingbalance.Paid And Openingbalance.Type = 'Purchase'"

            SqlStr = "SELECT purchase.invno as inv,Area.Areaname As Area ,District.Districtname As HQR,party.pname As Party," & _
                       "Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3," & _
                       PINV & " + purchase.sno As sno,Len(purchase.sno) As Linv, " & _
                       "purchase.Invdate As Invdate,purchase.Lrdate As Lrdate," & _
                       "purchase.duedate As duedate,purchase.gross As gross," & _
                       "purchase.Paid As Paid,purchase.remarks As Remarks " & _
                       "FROM ((purchase INNER JOIN party ON purchase.pcode = party.pcode) " & _
                       "INNER JOIN district ON party.partydistrict = district.districtno) " & _
                       "INNER JOIN area ON district.areano = area.areano " & _
                       "Where purchase.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Ltrim(Rtrim(Area.Areaname)) In (" & P_TName & ") And purchase.Gross > purchase.Paid"

            SqlStr1 = "SELECT transferin.invno as inv,Area.Areaname As Area ,District.Districtname As HQR,party.pname As Party," & _
                     "Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3," & _
                     PBNO & " + Transferin.sno As sno,Len(Transferin.sno) As Linv, " & _
                     "Transferin.Invdate As Invdate,Transferin.Lrdate As Lrdate," & _
                     "Transferin.duedate As duedate,Transferin.gross As gross," & _
                     "Transferin.Paid As Paid,Transferin.remarks As Remarks " & _
                     "FROM ((Transferin INNER JOIN party ON Transferin.pcode = party.pcode) " & _
                     "INNER JOIN district ON party.partydistrict = district.districtno) " & _
                     "INNER JOIN area ON district.areano = area.areano " & _
                     "Where Transferin.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Ltrim(Rtrim(Area.Areaname)) In (" & P_TName & ") And Transferin.Gross > Transferin.Paid"

            SqlStr2 = "SELECT '' as inv,Area.Areaname As Area,district.districtname As [HQR],party.pname AS Party, " & _
                "Party.City AS City, Party.Phone1 AS Ph1, Party.Phone2 AS Ph2, Party.Phone3 AS Ph3, " & _
                "'JUR-'+ JOURNAL.mno AS sno, Len(JOURNAL.mno) AS Linv, JOURNAL.mdate AS Invdate, ' ' " & _
                "AS Lrdate, journal.cleardate As duedate, journaldetail.dramount AS gross, journaldetail.paid AS Paid, " & _
                "journal.narration AS Remarks " & _
                "FROM ((((JOURNAL LEFT JOIN journaldetail ON journaldetail.mno=journal.mno) " & _
                "LEFT JOIN party ON journaldetail.Pcode = party.pcode) left join district on district.districtno=party.partydistrict)" & _
                "left join area on area.areano=district.areano) " & _
                "WHERE journaldetail.dramount >paid AND JOURNAL.MDATE Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Ltrim(Rtrim(Area.Areaname)) In (" & P_TName & ") "
        End If

        If Val(P_OPIN) = 0 Then
            Temp = "SELECT '' as inv, '' As Area ,district.districtname As [HQR]," & _
                           "party.pname As Party," & _
                           "Party.City As City,Party.Phone1 As Ph1,Party.Phone2 As Ph2,Party.Phone3 As Ph3," & _
                           PINV & " + purchase.sno As sno,Len(purchase.sno) As Linv, " & _
                           "purchase.Invdate As Invdate,purchase.Lrdate As Lrdate," & _
                           "purchase.duedate As duedate,purchase.gross As gross," & _
                           "purchase.Paid As Paid,purchase.remarks As Remarks " & _
                           "FROM purchase INNER JOIN (party INNER JOIN district On Party.Partydistrict = district.districtno) " & _
                           "ON purchase.Pcode = party.pcode Where purchase.Gross = (0) And purchase.Pcode = (0)"
        End If

        If P_RTYPE = 1 Then
            If W_JRL = 1 Then
                SqlStr3 = Temp & " UNION " & SqlStr & " UNION " & SqlStr2 & " Order By Area,HQR,Party,Invdate,Linv,sno"
            Else
                SqlStr3 = Temp & " UNION " & SqlStr & " Order By Area,HQR,Party,Invdate,Linv,sno"
            End If

        ElseIf P_RTYPE = 2 Then
            If W_JRL = 1 Then
                SqlStr3 = Temp & " UNION " & SqlStr1 & " UNION " & SqlStr2 & " Order By Area,HQR,Party,Invdate,Linv,sno"
            Else
                SqlStr3 = Temp & " UNION " & SqlStr1 & " Order By Area,HQR,Party,Invdate,Linv,sno"
            End If

        ElseIf P_RTYPE = 3 Then
            If W_JRL = 1 Then
                SqlStr3 = Temp & " UNION " & SqlStr & " UNION " & SqlStr1 & "  UNION " & SqlStr2 & " Order By Area,HQR,Party,Invdate,Linv,sno"
            Else
                SqlStr3 = Temp & " UNION " & SqlStr & " UNION " & SqlStr1 & " Order By Area,HQR,Party,Invdate,Linv,sno"
            End If
        End If

        rs1 = Nothing
        rs1 = New ADODB.Recordset
        rs1.Open(SqlStr3, cnn, CursorTypeEnum.adOpenStatic)
        rscnt = rs1.RecordCount
        TotalRowCnt = rscnt + 5
        i = 1
        If rscnt > 0 Then
            Do While Not rs1.EOF
                If letterformat = 0 Then
                    pcnt = rs1.AbsolutePosition
                    i = pcnt

                    PrintStr = P_RHeading & " From " & VB.Format(cdt1, "dd/MM/yy") & " To " & VB.Format(cdt2, "dd/MM/yy")
                    If Val(i) = 1 Then
                        ProcId = pmsSetProcess("Please Wait !!! Preparing Report.....", PrintStr)
                    Else
                        If pmsProcessStatus(ProcId, "") Then
                            rs1.Close()
                            rs1 = Nothing
                            cnn.Close()
                            Exit Sub
                        End If
                    End If
                    SqlStr6 = "Gathering Information....."
                End If

                If rs1.Fields("Area").Value.ToString <> "" Then Temp1 = rs1.Fields("Area").Value

                If UCase(Temp1) <> UCase(Temp2) Then ' Area change
                    If PartyRows > 1 Then ' Party Total
                        or1 = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = or1 + 1
                        myform.MSHFlexGrid1.row = or1
                        myform.MSHFlexGrid1.col = 0
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(or1, 0, "TOTAL")

                        myform.MSHFlexGrid1.row = or1
                        myform.MSHFlexGrid1.col = 6
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(or1, 6, VB.Format(Val(PartyGross), "########0.00"))

                        myform.MSHFlexGrid1.row = or1
                        myform.MSHFlexGrid1.col = 7
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(or1, 7, VB.Format(Val(PartyPaid), "########0.00"))

                        myform.MSHFlexGrid1.row = or1
                        myform.MSHFlexGrid1.col = 8
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(or1, 8, VB.Format(Val(PartyDues), "########0.00"))
                    End If

                    If HqParties > 1 Then ' HQtr Total
                        or1 = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = or1 + 1
                        myform.MSHFlexGrid1.Row = or1
                        myform.MSHFlexGrid1.Col = 0
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(or1, 0, "HQtr TOTAL")

                        myform.MSHFlexGrid1.Row = or1
                        myform.MSHFlexGrid1.Col = 6
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(or1, 6, VB.Format(Val(HqGross), "########0.00"))

                        myform.MSHFlexGrid1.Row = or1
                        myform.MSHFlexGrid1.Col = 7
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(or1, 7, VB.Format(Val(HqPaid), "########0.00"))

                        myform.MSHFlexGrid1.Row = or1
                        myform.MSHFlexGrid1.Col = 8
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(or1, 8, VB.Format(Val(HqDues), "########0.00"))
                    End If

                    If AreaHqs > 1 Then ' Area Total
                        or1 = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = or1 + 1
                        myform.MSHFlexGrid1.Row = or1
                        myform.MSHFlexGrid1.Col = 0
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(or1, 0, "AREA TOTAL")

                        myform.MSHFlexGrid1.Row = or1
                        myform.MSHFlexGrid1.Col = 6
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(or1, 6, VB.Format(Val(AreaGross), "########0.00"))

                        myform.MSHFlexGrid1.Row = or1
                        myform.MSHFlexGrid1.Col = 7
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(or1, 7, VB.Format(Val(AreaPaid), "########0.00"))

                        myform.MSHFlexGrid1.Row = or1
                        myform.MSHFlexGrid1.Col = 8
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(or1, 8, VB.Format(Val(AreaDues), "########0.00"))
                    End If

                    ' Area heading
                    If AreaHqs > 0 Then or1 = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = or1 + 1
                    or1 = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = or1 + 1
                    myform.MSHFlexGrid1.set_TextMatrix(or1, 0, "AREA : " & rs1.Fields("Area").Value)
                    myform.MSHFlexGrid1.Row = or1
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow

                    AreaGross = 0
                    AreaPaid = 0
                    AreaDues = 0
                    HqGross = 0
                    HqPaid = 0
                    HqDues = 0
                    PartyGross = 0
                    PartyPaid = 0
                    PartyDues = 0
                    AreaCnt = AreaCnt + 1
                    HqParties = 0
                    PartyRows = 0
                    AreaHqs = 0
                End If

                If rs1.Fields("Area").Value.ToString <> "" Then
                    Temp2 = rs1.Fields("Area").Value
                End If

                If rs1.Fields("HQR").Value.ToString <> "" Then
                    Temp3 = rs1.Fields("HQR").Value
                End If

                If UCase(Temp3) <> UCase(Temp4) Then ' HQtr change
                    If PartyRows > 1 Then ' Party Total
                        or1 = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = or1 + 1
                        myform.MSHFlexGrid1.Row = or1
                        myform.MSHFlexGrid1.Col = 0
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(or1, 0, "TOTAL")

                        myform.MSHFlexGrid1.Row = or1
                        myform.MSHFlexGrid1.Col = 6
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(or1, 6, VB.Format(Val(PartyGross), "########0.00"))

                        myform.MSHFlexGrid1.Row = or1
                        myform.MSHFlexGrid1.Col = 7
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(or1, 7, VB.Format(Val(PartyPaid), "########0.00"))

                        myform.MSHFlexGrid1.Row = or1
                        myform.MSHFlexGrid1.Col = 8
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(or1, 8, VB.Format(Val(PartyDues), "########0.00"))
                    End If

                    If HqParties > 1 Then ' HQtr Total
                        or1 = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = or1 + 1
                        myform.MSHFlexGrid1.set_TextMatrix(or1, 0, "HQtr TOTAL")

                        myform.MSHFlexGrid1.Row = or1
                        myform.MSHFlexGrid1.Col = 0
                        myform.MSHFlexGrid1.CellFontBold = True

                        myform.MSHFlexGrid1.Row = or1
                        myform.MSHFlexGrid1.Col = 6
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(or1, 6, VB.Format(Val(HqGross), "########0.00"))

                        myform.MSHFlexGrid1.Row = or1
                        myform.MSHFlexGrid1.Col = 7
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(or1, 7, VB.Format(Val(HqPaid), "########0.00"))

                        myform.MSHFlexGrid1.Row = or1
                        myform.MSHFlexGrid1.Col = 8
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(or1, 8, VB.Format(Val(HqDues), "########0.00"))
                    End If

                    ' HQtr heading
                    If HqParties > 0 Then or1 = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = or1 + 1
                    or1 = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = or1 + 1
                    myform.MSHFlexGrid1.set_TextMatrix(or1, 0, "HQtr : " & rs1.Fields("HQR").Value)
                    If P_RT = 1 Then
                        myform.MSHFlexGrid1.Row = or1
                        myform.MSHFlexGrid1.Col = 0
                        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    Else
                        myform.MSHFlexGrid1.Row = or1
                        myform.MSHFlexGrid1.Col = 0
                        myform.MSHFlexGrid1.CellFontBold = True
                    End If

                    HqGross = 0
                    HqPaid = 0
                    HqDues = 0
                    PartyGross = 0
                    PartyPaid = 0
                    PartyDues = 0
                    AreaHqs = AreaHqs + 1
                    HqParties = 0
                    PartyRows = 0
                End If

                If rs1.Fields("HQR").Value.ToString <> "" Then
                    Temp4 = rs1.Fields("HQR").Value
                End If

                Dim SqlStr5, PhoneStr, Sysno As String
                Dim PartyName As String = rs1.Fields("Party").Value
                If UCase(PartyName) <> UCase(PrevParty) Then ' Party change
                    If PartyRows > 1 Then ' Party Total
                        or1 = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = or1 + 1
                        myform.MSHFlexGrid1.Row = or1
                        myform.MSHFlexGrid1.Col = 0
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(or1, 0, "TOTAL")

                        myform.MSHFlexGrid1.Row = or1
                        myform.MSHFlexGrid1.Col = 6
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(or1, 6, VB.Format(Val(PartyGross), "########0.00"))

                        myform.MSHFlexGrid1.Row = or1
                        myform.MSHFlexGrid1.Col = 7
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(or1, 7, VB.Format(Val(PartyPaid), "########0.00"))

                        myform.MSHFlexGrid1.Row = or1
                        myform.MSHFlexGrid1.Col = 8
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(or1, 8, VB.Format(Val(PartyDues), "########0.00"))
                    End If

                    Sysno = ""
                    PhoneStr = ""
                    SqlStr5 = ""
                    If rs1.Fields("Party").Value.ToString <> "" Then
                        SqlStr5 = rs1.Fields("Party").Value
                    End If

                    If rs1.Fields("City").Value.ToString <> "" Then
                        SqlStr5 = SqlStr5 & ", " & rs1.Fields("City").Value
                    End If

                    If rs1.Fields("Ph1").Value.ToString <> "" Then
                        If Sysno = "" Then
                            Sysno = rs1.Fields("Ph1").Value
                        Else
                            Sysno = Sysno & "," & rs1.Fields("Ph1").Value
                        End If
                    End If

                    If rs1.Fields("Ph2").Value.ToString <> "" Then
                        If Sysno = "" Then
                            Sysno = rs1.Fields("Ph2").Value
                        Else
                            Sysno = Sysno & "," & rs1.Fields("Ph2").Value
                        End If
                    End If

                    If rs1.Fields("Ph3").Value.ToString <> "" Then
                        If Sysno = "" Then
                            Sysno = rs1.Fields("Ph3").Value
                        Else
                            Sysno = Sysno & "," & rs1.Fields("Ph3").Value
                        End If
                    End If

                    If LTrim(RTrim(Sysno)) <> "" Then
                        PhoneStr = "Ph: " & Sysno
                    End If

                    ' Party heading
                    or1 = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = or1 + 1
                    myform.MSHFlexGrid1.set_TextMatrix(or1, 0, SqlStr5)
                    myform.MSHFlexGrid1.Row = or1
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(or1, 1, PhoneStr)
                    myform.MSHFlexGrid1.Row = or1
                    myform.MSHFlexGrid1.Col = 1
                    myform.MSHFlexGrid1.CellFontBold = True

                    PartyGross = 0
                    PartyPaid = 0
                    PartyDues = 0
                    HqParties = HqParties + 1
                    PartyRows = 0
                End If

                ' document row
                or1 = myform.MSHFlexGrid1.Rows
                myform.MSHFlexGrid1.Rows = or1 + 1
                myform.MSHFlexGrid1.set_TextMatrix(or1, 0, rs1.Fields("sno").Value)
                myform.MSHFlexGrid1.set_TextMatrix(or1, 1, rs1.Fields("inv").Value)
                myform.MSHFlexGrid1.set_TextMatrix(or1, 2, VB.Format(rs1.Fields("Invdate").Value, "dd/MM/yy"))
                If rs1.Fields("Lrdate").Value.ToString <> "" Then
                    myform.MSHFlexGrid1.set_TextMatrix(or1, 3, VB.Format(CDate(rs1.Fields("Lrdate").Value), "dd/MM/yy"))
                End If
                myform.MSHFlexGrid1.set_TextMatrix(or1, 4, VB.Format(rs1.Fields("Duedate").Value, "dd/MM/yy"))
                If rs1.Fields("Duedate").Value.ToString <> "" Then
                    Days = DateDiff("d", CDate(rs1.Fields("Duedate").Value), Date.Today)
                Else
                    Days = 0
                End If
                If Days < 0 Then
                    Days = 0
                End If

                myform.MSHFlexGrid1.set_TextMatrix(or1, 5, Days)
                myform.MSHFlexGrid1.set_TextMatrix(or1, 6, VB.Format(rs1.Fields("Gross").Value, "########0.00"))

                PartyGross = Val(PartyGross) + Val(myform.MSHFlexGrid1.get_TextMatrix(or1, 6))
                AreaGross = Val(AreaGross) + Val(myform.MSHFlexGrid1.get_TextMatrix(or1, 6))
                HqGross = Val(HqGross) + Val(myform.MSHFlexGrid1.get_TextMatrix(or1, 6))
                GrandGross = Val(GrandGross) + Val(myform.MSHFlexGrid1.get_TextMatrix(or1, 6))

                myform.MSHFlexGrid1.set_TextMatrix(or1, 7, VB.Format(rs1.Fields("Paid").Value, "########0.00"))
                PartyPaid = Val(PartyPaid) + Val(myform.MSHFlexGrid1.get_TextMatrix(or1, 7))
                AreaPaid = Val(AreaPaid) + Val(myform.MSHFlexGrid1.get_TextMatrix(or1, 7))
                HqPaid = Val(HqPaid) + Val(myform.MSHFlexGrid1.get_TextMatrix(or1, 7))
                GrandPaid = Val(GrandPaid) + Val(myform.MSHFlexGrid1.get_TextMatrix(or1, 7))

                myform.MSHFlexGrid1.set_TextMatrix(or1, 8, Val(myform.MSHFlexGrid1.get_TextMatrix(or1, 6)) - Val(myform.MSHFlexGrid1.get_TextMatrix(or1, 7)))
                myform.MSHFlexGrid1.set_TextMatrix(or1, 8, VB.Format(Val(myform.MSHFlexGrid1.get_TextMatrix(or1, 8)), "########0.00"))
                PartyDues = Val(PartyDues) + Val(myform.MSHFlexGrid1.get_TextMatrix(or1, 8))
                AreaDues = Val(AreaDues) + Val(myform.MSHFlexGrid1.get_TextMatrix(or1, 8))
                HqDues = Val(HqDues) + Val(myform.MSHFlexGrid1.get_TextMatrix(or1, 8))
                GrandDues = Val(GrandDues) + Val(myform.MSHFlexGrid1.get_TextMatrix(or1, 8))

                If rs1.Fields("Remarks").Value <> "" Then
                    myform.MSHFlexGrid1.set_TextMatrix(or1, 9, rs1.Fields("Remarks").Value)
                End If
                PartyRows = PartyRows + 1
                PrevParty = rs1.Fields("Party").Value
                If P_Ln = 1 Then
                    or1 = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = or1 + 1
                End If

                SqlStr6 = Temp1 & "-" & Temp3 & "-" & PartyName
                rs1.MoveNext()

            Loop   'document end
        End If
        If Not IsNothing(rs1) Then
            If rs1.State = ObjectStateEnum.adStateOpen Then
                rs1.Close()
                rs1 = Nothing
            End If
        End If

        ' closing totals
        If PartyRows > 1 Then ' Party Total
            or1 = myform.MSHFlexGrid1.Rows
            myform.MSHFlexGrid1.Rows = or1 + 1
            myform.MSHFlexGrid1.Row = or1
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(or1, 0, "TOTAL")

            myform.MSHFlexGrid1.Row = or1
            myform.MSHFlexGrid1.Col = 6
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(or1, 6, VB.Format(Val(PartyGross), "########0.00"))

            myform.MSHFlexGrid1.Row = or1
            myform.MSHFlexGrid1.Col = 7
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(or1, 7, VB.Format(Val(PartyPaid), "########0.00"))

            myform.MSHFlexGrid1.Row = or1
            myform.MSHFlexGrid1.Col = 8
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(or1, 8, VB.Format(Val(PartyDues), "########0.00"))
        End If

        If HqParties > 1 Then ' HQtr Total
            or1 = myform.MSHFlexGrid1.Rows
            myform.MSHFlexGrid1.Rows = or1 + 1
            myform.MSHFlexGrid1.Row = or1
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(or1, 0, "HQtr TOTAL")

            myform.MSHFlexGrid1.Row = or1
            myform.MSHFlexGrid1.Col = 6
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(or1, 6, VB.Format(Val(HqGross), "########0.00"))

            myform.MSHFlexGrid1.Row = or1
            myform.MSHFlexGrid1.Col = 7
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(or1, 7, VB.Format(Val(HqPaid), "########0.00"))

            myform.MSHFlexGrid1.Row = or1
            myform.MSHFlexGrid1.Col = 8
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(or1, 8, VB.Format(Val(HqDues), "########0.00"))
        End If

        If AreaHqs > 1 Then ' Area Total
            or1 = myform.MSHFlexGrid1.Rows
            myform.MSHFlexGrid1.Rows = or1 + 1
            If P_RT = 1 Then
                or1 = myform.MSHFlexGrid1.Rows
                myform.MSHFlexGrid1.Rows = or1 + 1
                myform.MSHFlexGrid1.set_TextMatrix(or1, 0, "GRAND TOTAL")
            Else
                myform.MSHFlexGrid1.set_TextMatrix(or1, 0, "AREA TOTAL")
            End If
            myform.MSHFlexGrid1.Row = or1
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(or1, 6, VB.Format(Val(AreaGross), "########0.00"))

            myform.MSHFlexGrid1.Row = or1
            myform.MSHFlexGrid1.Col = 6
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(or1, 7, VB.Format(Val(AreaPaid), "########0.00"))

            myform.MSHFlexGrid1.Row = or1
            myform.MSHFlexGrid1.Col = 8
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(or1, 8, VB.Format(Val(AreaDues), "########0.00"))
        End If

        If AreaCnt > 1 Then ' Grand Total
            or1 = myform.MSHFlexGrid1.Rows
            myform.MSHFlexGrid1.Rows = or1 + 1
            or1 = myform.MSHFlexGrid1.Rows
            myform.MSHFlexGrid1.Rows = or1 + 1
            myform.MSHFlexGrid1.set_TextMatrix(or1, 0, "GRAND TOTAL")
            myform.MSHFlexGrid1.Row = or1
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.Cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(or1, 6, VB.Format(Val(GrandGross), "########0.00"))

            myform.MSHFlexGrid1.Row = or1
            myform.MSHFlexGrid1.Col = 6
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.Cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(or1, 7, VB.Format(Val(GrandPaid), "########0.00"))

            myform.MSHFlexGrid1.Row = or1
            myform.MSHFlexGrid1.Col = 7
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.Cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(or1, 8, VB.Format(Val(GrandDues), "########0.00"))

            myform.MSHFlexGrid1.Row = or1
            myform.MSHFlexGrid1.Col = 8
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.Cellbackcolor = Color.Yellow
        End If

        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        myform.MSHFlexGrid1.FixedRows = 1
        myform.MSHFlexGrid1.Row = 1
        myform.MSHFlexGrid1.Col = 1
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        pmsCloseProcess(ProcId)
        If cnn.State = ObjectStateEnum.adStateOpen Then
            cnn.Close()
        End If
    End Sub
End Class
