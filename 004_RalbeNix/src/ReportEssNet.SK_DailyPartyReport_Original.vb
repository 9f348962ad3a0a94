Imports ADODB

Partial Public Class ReportEssNet
    Public Sub SK_DailyPartyReport_Original(ByVal myform As Object, ByVal constring As String, ByVal P_RTYPE As Integer, ByVal P_RT As Integer, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As String, ByVal A_NO As String, ByVal CB As Integer, ByVal zfigure As Boolean, ByVal LoginOperator As String, ByVal RptMenuPath As String, ByVal RptLegend As String, ByVal letterformat As Integer)
        On Error Resume Next
        Dim pKey As Object
        Dim mTmp1 As Double
        Dim mCol, mPCols, mParties, iRow, pProcKey, recno, mRows As Integer
        Dim mRecNo As Long
        Dim mAmt, mNAmt, mPTotAmount, mPTotNAmount, mModelTotAMount, mModelTotNAMount, mGTotAmount, mGTotnAmount As Double
        Dim mTotal As String
        Dim p_Con As New ADODB.Connection
        p_Con.Open(constring)
        Dim p_Rs As New ADODB.Recordset
        Dim pQry0, pQry1, pQry2, pQry3, pQry4, pQry5, pQry6, pQry7, pQry8, pQry9 As String
        Dim mPartyCode As String = ""
        Dim Aname, mCaption As String
        Dim Ptotal, Ftot, pFtot, Totalp As Double
        Dim prow, pcol, ptotRow, SrNo As Integer
        Dim PartyName As String = ""
        Dim dt1, dt2, dt, dt11, dt111, AreaPerson, AreaName, pArea, PName As String
        dt1 = ""

        If P_RT = 1 Then
            AreaName = "Daily Party Sales Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If
        If P_RT = 2 Then
            AreaName = "Weekly Party Sales Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

        End If

        If P_RT = 3 And CB = 1 Then
            If P_RT = 3 Then
                AreaName = "Monthly Party Area wise Sales Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

            End If
        Else
            If P_RT = 3 Then
                AreaName = "Monthly Party  Sales Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

            End If
        End If

        If zfigure = True Then

            If P_RTYPE = 1 Then
                pQry7 = "select distinct party.pname, sale.pcode from party left join sale on party.pcode =sale.pcode where sale.pcode not in (select distinct pcode from sale where invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#) and sale.invdate < #" & p_Dt1 & "# and party.accounttype=1 order by party.pname"

            ElseIf P_RTYPE = 2 Then
                pQry7 = "select distinct party.pname, Transferout.pcode from party left join Transferout on party.pcode =Transferout.pcode where Transferout.pcode not in (select distinct pcode from Transferout where invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#)and Transferout.invdate < #" & p_Dt1 & "# and party.accounttype=1 order by party.pname"

            ElseIf P_RTYPE = 3 Then
                Dim TT As String
                TT = "select distinct party.pname, sale.pcode from party left join sale on party.pcode =sale.pcode where sale.pcode not in (" & P_TPROD1 & ")and sale.invdate < #" & p_Dt1 & "# and party.accounttype=1   union  " & "select distinct party.pname, Transferout.pcode from party left join Transferout on party.pcode =Transferout.pcode where Transferout.pcode not in (" & P_TPROD1 & ") and Transferout.invdate < #" & p_Dt1 & "# and party.accounttype=1 order by pname"
                pQry7 = " Select distinct pname,pcode from (" & TT & ") order by pname"

            End If

            p_Rs = Nothing
            p_Rs = New Recordset
            p_Rs.Open(pQry7, p_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            Do While Not p_Rs.EOF
                If mPartyCode = "" Then
                    mPartyCode = p_Rs.Fields("pcode").Value
                Else
                    mPartyCode = mPartyCode & "," & p_Rs.Fields("pcode").Value
                End If
                p_Rs.MoveNext()
            Loop
        End If


        If P_RT = 3 And CB = 1 Then
            If zfigure = False Then
                pQry0 = "Select area.areaname as aname,district.districtname as dname,party.phone1 as phne ,Party.Pname As Party,Party.City As City,Format(Sale.Invdate,'MMM yy') As sMonth,Sale.Invdate As sDate,Sum(Sale.Gross) As Amt,SUM(sale.prodwisediscount) AS DIS,SUM(SALE.GROSS-sale.prodwisediscount) AS NAMT From ((Sale INNER JOIN Party On Sale.Pcode = Party.Pcode) INNER JOIN district on party.partydistrict=district.districtno) INNER JOIN area on district.areano=area.areano " & _
                "Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Val(Party.Pcode) = '0' " & _
                "Group By Party.Pname,area.areaname,district.districtname,party.phone1,Party.City,Sale.Invdate"

                pQry7 = "Select area.areaname as aname,district.districtname as dname,party.phone1 as phne ,Party.Pname As Party,Party.City As City,Format(Sale.Invdate,'MMM yy') As sMonth,Sale.Invdate As sDate,Sum(Sale.Gross) As Amt,SUM(sale.prodwisediscount) AS DIS,SUM(SALE.GROSS-sale.prodwisediscount) AS NAMT From ((Sale INNER JOIN Party On Sale.Pcode = Party.Pcode) INNER JOIN district on party.partydistrict=district.districtno) INNER JOIN area on district.areano=area.areano " & _
                "Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND SALE.PCODE IN(" & P_TPROD1 & ") and area.areano IN (" & A_NO & " ) " & _
                "Group By Party.Pname,area.areaname,district.districtname,party.phone1,Party.City,Sale.Invdate"

                pQry8 = "Select area.areaname as aname,district.districtname as dname,party.phone1 as phne ,Party.Pname As Party,Party.City As City,Format(Transferout.Invdate,'MMM yy') As sMonth,Transferout.Invdate As sDate,Sum(Transferout.Gross) As Amt,SUM(TRANSFEROUT.prodwisediscount) AS DIS,SUM(TRANSFEROUT.GROSS-TRANSFEROUT.prodwisediscount) AS NAMT From ((Transferout INNER JOIN Party On Transferout.Pcode = Party.Pcode) INNER JOIN district on party.partydistrict=district.districtno) INNER JOIN area on district.areano=area.areano " & _
                "Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND  TRANSFEROUT.PCODE IN(" & P_TPROD1 & ") and area.areano IN (" & A_NO & " ) " & _
                "Group By Party.Pname,area.areaname,district.districtname,party.phone1,Party.City,Transferout.Invdate"


                pQry1 = "Select Distinct Sale.Invdate As sDate From ((Sale INNER JOIN Party On Sale.Pcode = Party.Pcode) INNER JOIN district on party.partydistrict=district.districtno) INNER JOIN area on district.areano=area.areano " & _
                "Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Val(Party.Pcode) = '0'"

                pQry3 = "Select Distinct Sale.Invdate As sDate From ((Sale INNER JOIN Party On Sale.Pcode = Party.Pcode) INNER JOIN district on party.partydistrict=district.districtno) INNER JOIN area on district.areano=area.areano " & _
                "Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND SALE.PCODE IN(" & P_TPROD1 & ") and area.areano IN (" & A_NO & " )"

                pQry5 = "Select Distinct Transferout.Invdate As sDate From ((Transferout INNER JOIN Party On Transferout.Pcode = Party.Pcode) INNER JOIN district on party.partydistrict=district.districtno) INNER JOIN area on district.areano=area.areano " & _
                "Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND TRANSFEROUT.PCODE IN(" & P_TPROD1 & ") and area.areano IN (" & A_NO & " ) "


                '2
                pQry9 = "SELECT  'BLANK [AREA]' AS aname, 'BLANK [DIST]' AS dname, Party.phone1 AS phne, Party.pname AS Party, Party.city AS City, Format(Sale.Invdate,'MMM yy') AS sMonth, Sale.invdate AS sDate, Sum(Sale.gross) AS Amt, Sum(Sale.prodwisediscount) AS DIS, Sum(SALE.GROSS-sale.prodwisediscount) AS NAMT FROM ((Sale LEFT JOIN Party ON Sale.pcode = Party.pcode) LEFT JOIN district ON Party.partydistrict = district.districtno) LEFT JOIN area ON district.areano = area.areano WHERE (((Sale.invdate) Between #" & p_Dt1 & "# And #" & p_Dt2 & "#) AND ((Val([Party].[partydistrict]))='0')) GROUP BY area.areaname, district.districtname, Party.phone1, Party.pname, Party.city, Sale.invdate"

                pQry4 = "SELECT  'BLANK [AREA]' AS aname, 'BLANK [DIST]' AS dname, Party.phone1 AS phne, Party.pname AS Party, Party.city AS City, Format(Transferout.Invdate,'MMM yy') AS sMonth, Transferout.invdate AS sDate, Sum(Transferout.gross) AS Amt, Sum(Transferout.prodwisediscount) AS DIS, Sum(Transferout.GROSS-Transferout.prodwisediscount) AS NAMT FROM ((Transferout LEFT JOIN Party ON Transferout.pcode = Party.pcode) LEFT JOIN district ON Party.partydistrict = district.districtno) LEFT JOIN area ON district.areano = area.areano WHERE (((Transferout.invdate) Between #" & p_Dt1 & "# And #" & p_Dt2 & "#) AND ((Val([Party].[partydistrict]))='0')) GROUP BY area.areaname, district.districtname, Party.phone1, Party.pname, Party.city, Transferout.invdate"

            ElseIf zfigure = True Then
                '3
                pQry0 = "Select 'A' as Type1,area.areaname as aname,district.districtname as dname,party.phone1 as phne ,Party.Pname As Party,Party.City As City,Format(Sale.Invdate,'MMM yy') As sMonth,Sale.Invdate As sDate,Sum(Sale.Gross) As Amt,SUM(sale.prodwisediscount) AS DIS,SUM(SALE.GROSS-sale.prodwisediscount) AS NAMT From ((Sale INNER JOIN Party On Sale.Pcode = Party.Pcode) INNER JOIN district on party.partydistrict=district.districtno) INNER JOIN area on district.areano=area.areano " & _
                "Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Val(Party.Pcode) = '0' " & _
                "Group By Party.Pname,area.areaname,district.districtname,party.phone1,Party.City,Sale.Invdate"


                If mPartyCode <> "" Then

                    pQry7 = "Select 'A' as Type1,area.areaname as aname,district.districtname as dname,party.phone1 as phne ,Party.Pname As Party,Party.City As City,Format(Sale.Invdate,'MMM yy') As sMonth,Sale.Invdate As sDate,Sum(Sale.Gross) As Amt,SUM(sale.prodwisediscount) AS DIS,SUM(SALE.GROSS-sale.prodwisediscount) AS NAMT From ((Sale INNER JOIN Party On Sale.Pcode = Party.Pcode) INNER JOIN district on party.partydistrict=district.districtno) INNER JOIN area on district.areano=area.areano " & _
                    "Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND SALE.PCODE IN(" & P_TPROD1 & ") and area.areano IN (" & A_NO & " ) " & _
                    "Group By Party.Pname,area.areaname,district.districtname,party.phone1,Party.City,Sale.Invdate  union " & _
                    " Select 'B' as Type1,area.areaname as aname,district.districtname as dname,party.phone1 as phne ,Party.Pname As Party,Party.City As City,NULL As sMonth,NULL As sDate,0 As Amt,0 AS DIS,0 AS NAMT From ((Party left JOIN Sale  On Party.Pcode=Sale.Pcode) INNER JOIN district on party.partydistrict=district.districtno) INNER JOIN area on district.areano=area.areano Where SALE.PCODE IN(" & mPartyCode & ") and area.areano IN (" & A_NO & " )  "

                Else
                    pQry7 = "Select 'A' as Type1,area.areaname as aname,district.districtname as dname,party.phone1 as phne ,Party.Pname As Party,Party.City As City,Format(Sale.Invdate,'MMM yy') As sMonth,Sale.Invdate As sDate,Sum(Sale.Gross) As Amt,SUM(sale.prodwisediscount) AS DIS,SUM(SALE.GROSS-sale.prodwisediscount) AS NAMT From ((Sale INNER JOIN Party On Sale.Pcode = Party.Pcode) INNER JOIN district on party.partydistrict=district.districtno) INNER JOIN area on district.areano=area.areano " & _
                "Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND SALE.PCODE IN(" & P_TPROD1 & ") and area.areano IN (" & A_NO & " ) " & _
                "Group By Party.Pname,area.areaname,district.districtname,party.phone1,Party.City,Sale.Invdate "

                End If

                If mPartyCode <> "" Then

                    pQry8 = "Select 'A' as Type1,area.areaname as aname,district.districtname as dname,party.phone1 as phne ,Party.Pname As Party,Party.City As City,Format(Transferout.Invdate,'MMM yy') As sMonth,Transferout.Invdate As sDate,Sum(Transferout.Gross) As Amt,SUM(TRANSFEROUT.prodwisediscount) AS DIS,SUM(TRANSFEROUT.GROSS-TRANSFEROUT.prodwisediscount) AS NAMT From ((Transferout INNER JOIN Party On Transferout.Pcode = Party.Pcode) INNER JOIN district on party.partydistrict=district.districtno) INNER JOIN area on district.areano=area.areano " & _
                "Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND  TRANSFEROUT.PCODE IN(" & P_TPROD1 & ") and area.areano IN (" & A_NO & " ) " & _
                "Group By Party.Pname,area.areaname,district.districtname,party.phone1,Party.City,Transferout.Invdate  union " & _
                " Select 'B' as Type1,area.areaname as aname,district.districtname as dname,party.phone1 as phne ,Party.Pname As Party,Party.City As City,NULL As sMonth,NULL As sDate,0 As Amt,0 AS DIS,0 AS NAMT From ((Party  LEFT JOIN Transferout  On Party.Pcode=Transferout.Pcode ) INNER JOIN district on party.partydistrict=district.districtno) INNER JOIN area on district.areano=area.areano Where  TRANSFEROUT.PCODE IN(" & mPartyCode & ") and area.areano IN (" & A_NO & " )  "

                Else

                    pQry8 = "Select 'A' as Type1,area.areaname as aname,district.districtname as dname,party.phone1 as phne ,Party.Pname As Party,Party.City As City,Format(Transferout.Invdate,'MMM yy') As sMonth,Transferout.Invdate As sDate,Sum(Transferout.Gross) As Amt,SUM(TRANSFEROUT.prodwisediscount) AS DIS,SUM(TRANSFEROUT.GROSS-TRANSFEROUT.prodwisediscount) AS NAMT From ((Transferout INNER JOIN Party On Transferout.Pcode = Party.Pcode) INNER JOIN district on party.partydistrict=district.districtno) INNER JOIN area on district.areano=area.areano " & _
                "Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND  TRANSFEROUT.PCODE IN(" & P_TPROD1 & ") and area.areano IN (" & A_NO & " ) " & _
                "Group By Party.Pname,area.areaname,district.districtname,party.phone1,Party.City,Transferout.Invdate "

                End If

                '4
                pQry1 = "Select Distinct Sale.Invdate As sDate From ((Sale INNER JOIN Party On Sale.Pcode = Party.Pcode) INNER JOIN district on party.partydistrict=district.districtno) INNER JOIN area on district.areano=area.areano " & _
                "Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Val(Party.Pcode) = '0'"

                pQry3 = "Select Distinct Sale.Invdate As sDate From ((Sale INNER JOIN Party On Sale.Pcode = Party.Pcode) INNER JOIN district on party.partydistrict=district.districtno) INNER JOIN area on district.areano=area.areano " & _
                "Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND SALE.PCODE IN(" & P_TPROD1 & ") and area.areano IN (" & A_NO & " )"

                pQry5 = "Select Distinct Transferout.Invdate As sDate From ((Transferout INNER JOIN Party On Transferout.Pcode = Party.Pcode) INNER JOIN district on party.partydistrict=district.districtno) INNER JOIN area on district.areano=area.areano " & _
                "Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND TRANSFEROUT.PCODE IN(" & P_TPROD1 & ") and area.areano IN (" & A_NO & " ) "
                If mPartyCode <> "" Then


                    '5
                    pQry9 = "SELECT  'A' as Type1,'BLANK [AREA]' AS aname, 'BLANK [DIST]' AS dname, Party.phone1 AS phne, Party.pname AS Party, Party.city AS City, Format(Sale.Invdate,'MMM yy') AS sMonth, Sale.invdate AS sDate, Sum(Sale.gross) AS Amt, Sum(Sale.prodwisediscount) AS DIS, Sum(SALE.GROSS-sale.prodwisediscount) AS NAMT FROM ((Sale LEFT JOIN Party ON Sale.pcode = Party.pcode) LEFT JOIN district ON Party.partydistrict = district.districtno) LEFT JOIN area ON district.areano = area.areano WHERE (((Sale.invdate) Between #" & p_Dt1 & "# And #" & p_Dt2 & "#) AND ((Val([Party].[partydistrict]))='0')) GROUP BY area.areaname, district.districtname, Party.phone1, Party.pname, Party.city, Sale.invdate  union" & _
                    " SELECT  'B' as Type1,'BLANK [AREA]' AS aname, 'BLANK [DIST]' AS dname, Party.phone1 AS phne, Party.pname AS Party, Party.city AS City, NULL AS sMonth, NULL AS sDate, 0 AS Amt,0 AS DIS, 0 AS NAMT FROM ((Party LEFT JOIN Sale ON Party.pcode=Sale.pcode) inner JOIN district ON Party.partydistrict = district.districtno) inner JOIN area ON district.areano = area.areano WHERE SALE.PCODE IN(" & mPartyCode & ") and  ((Val([Party].[partydistrict]))='0') "


                Else

                    pQry9 = "SELECT  'A' as Type1,'BLANK [AREA]' AS aname, 'BLANK [DIST]' AS dname, Party.phone1 AS phne, Party.pname AS Party, Party.city AS City, Format(Sale.Invdate,'MMM yy') AS sMonth, Sale.invdate AS sDate, Sum(Sale.gross) AS Amt, Sum(Sale.prodwisediscount) AS DIS, Sum(SALE.GROSS-sale.prodwisediscount) AS NAMT FROM ((Sale LEFT JOIN Party ON Sale.pcode = Party.pcode) LEFT JOIN district ON Party.partydistrict = district.districtno) LEFT JOIN area ON district.areano = area.areano WHERE (((Sale.invdate) Between #" & p_Dt1 & "# And #" & p_Dt2 & "#) AND ((Val([Party].[partydistrict]))='0')) GROUP BY area.areaname, district.districtname, Party.phone1, Party.pname, Party.city, Sale.invdate "

                End If
                If mPartyCode <> "" Then

                    pQry4 = "SELECT  'A' as Type1,'BLANK [AREA]' AS aname, 'BLANK [DIST]' AS dname, Party.phone1 AS phne, Party.pname AS Party, Party.city AS City, Format(Transferout.Invdate,'MMM yy') AS sMonth, Transferout.invdate AS sDate, Sum(Transferout.gross) AS Amt, Sum(Transferout.prodwisediscount) AS DIS, Sum(Transferout.GROSS-Transferout.prodwisediscount) AS NAMT FROM ((Transferout LEFT JOIN Party ON Transferout.pcode = Party.pcode) LEFT JOIN district ON Party.partydistrict = district.districtno) LEFT JOIN area ON district.areano = area.areano WHERE (((Transferout.invdate) Between #" & p_Dt1 & "# And #" & p_Dt2 & "#) AND ((Val([Party].[partydistrict]))='0')) GROUP BY area.areaname, district.districtname, Party.phone1, Party.pname, Party.city, Transferout.invdate  union" & _
                    " SELECT  'B' as Type1,'BLANK [AREA]' AS aname, 'BLANK [DIST]' AS dname, Party.phone1 AS phne, Party.pname AS Party, Party.city AS City, NULL AS sMonth, NULL AS sDate, 0 AS Amt, 0 AS DIS, 0 AS NAMT FROM ((Party LEFT JOIN Transferout ON Party.pcode=Transferout.pcode) INNER JOIN district ON Party.partydistrict = district.districtno)INNER JOIN area ON district.areano = area.areano WHERE Transferout.PCODE IN(" & mPartyCode & ") and  ((Val([Party].[partydistrict]))='0') "
                Else
                    pQry4 = "SELECT  'A' as Type1,'BLANK [AREA]' AS aname, 'BLANK [DIST]' AS dname, Party.phone1 AS phne, Party.pname AS Party, Party.city AS City, Format(Transferout.Invdate,'MMM yy') AS sMonth, Transferout.invdate AS sDate, Sum(Transferout.gross) AS Amt, Sum(Transferout.prodwisediscount) AS DIS, Sum(Transferout.GROSS-Transferout.prodwisediscount) AS NAMT FROM ((Transferout LEFT JOIN Party ON Transferout.pcode = Party.pcode) LEFT JOIN district ON Party.partydistrict = district.districtno) LEFT JOIN area ON district.areano = area.areano WHERE (((Transferout.invdate) Between #" & p_Dt1 & "# And #" & p_Dt2 & "#) AND ((Val([Party].[partydistrict]))='0')) GROUP BY area.areaname, district.districtname, Party.phone1, Party.pname, Party.city, Transferout.invdate "
                End If
            End If

        Else

            If zfigure = False Then

                '6
                pQry0 = "Select Party.Pname As Party,Party.City As City,Format(Sale.Invdate,'MMM yy') As sMonth,Sale.Invdate As sDate,Sum(Sale.Gross) As Amt,SUM(sale.prodwisediscount) AS DIS,SUM(SALE.GROSS-sale.prodwisediscount) AS NAMT From " & _
                        "Sale INNER JOIN Party " & _
                        "On Sale.Pcode = Party.Pcode " & _
                        "Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                        "And Val(Party.Pcode) = '0' " & _
                        "Group By Party.Pname,Party.City,Sale.Invdate"

                pQry7 = "Select  Party.Pname As Party,Party.City As City,Format(Sale.Invdate,'MMM yy') As sMonth," & _
                        "Sale.Invdate As sDate,Sum(Sale.Gross) As Amt,SUM(sale.prodwisediscount) AS DIS,SUM(SALE.GROSS-sale.prodwisediscount) AS NAMT From " & _
                        "Sale INNER JOIN Party " & _
                        "On Sale.Pcode = Party.Pcode " & _
                        "Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND SALE.PCODE IN(" & P_TPROD1 & ") " & _
                        "Group By Party.Pname,Party.City,Sale.Invdate"

                pQry8 = "Select  Party.Pname As Party,Party.City As City,Format(Transferout.Invdate,'MMM yy') As sMonth," & _
                        "Transferout.Invdate As sDate,Sum(Transferout.Gross) As Amt,SUM(TRANSFEROUT.prodwisediscount) AS DIS,SUM(TRANSFEROUT.GROSS-TRANSFEROUT.prodwisediscount) AS NAMT From " & _
                        "Transferout INNER JOIN Party " & _
                        "On Transferout.Pcode = Party.Pcode " & _
                        "Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND  TRANSFEROUT.PCODE IN(" & P_TPROD1 & ") " & _
                        "Group By Party.Pname,Party.City,Transferout.Invdate"

                pQry1 = "Select  Distinct Sale.Invdate As sDate From " & _
                        "Sale INNER JOIN Party " & _
                        "On Sale.Pcode = Party.Pcode " & _
                        "Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Val(Party.Pcode) = '0'"

                pQry3 = "Select  Distinct Sale.Invdate As sDate From " & _
                        "Sale " & _
                        "Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND SALE.PCODE IN(" & P_TPROD1 & ")"

                pQry5 = "Select  Distinct Transferout.Invdate As sDate From " & _
                        "Transferout " & _
                        "Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND TRANSFEROUT.PCODE IN(" & P_TPROD1 & ")"

            ElseIf zfigure = True Then
                '7
                pQry0 = "Select 'A' as Type1,Party.Pname As Party,Party.City As City,Format(Sale.Invdate,'MMM yy') As sMonth,Sale.Invdate As sDate,Sum(Sale.Gross) As Amt,SUM(sale.prodwisediscount) AS DIS,SUM(SALE.GROSS-sale.prodwisediscount) AS NAMT From " & _
                            "Sale INNER JOIN Party " & _
                            "On Sale.Pcode = Party.Pcode " & _
                            "Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                            "And Val(Party.Pcode) = '0' " & _
                            "Group By Party.Pname,Party.City,Sale.Invdate "

                If mPartyCode <> "" Then

                    pQry7 = "Select 'A' as Type1, Party.Pname As Party,Party.City As City,Format(Sale.Invdate,'MMM yy') As sMonth," & _
                            "Sale.Invdate As sDate,Sum(Sale.Gross) As Amt,SUM(sale.prodwisediscount) AS DIS,SUM(SALE.GROSS-sale.prodwisediscount) AS NAMT From " & _
                            "Sale INNER JOIN Party " & _
                            "On Sale.Pcode = Party.Pcode " & _
                            "Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND SALE.PCODE IN(" & P_TPROD1 & ") " & _
                            "Group By Party.Pname,Party.City,Sale.Invdate  union " & _
                            "Select 'B' as Type1, Party.Pname As Party,Party.City As City,NULL As sMonth,NULL As sDate,0 As Amt,0 AS DIS,0 AS NAMT From " & _
                            " PARTY LEFT JOIN Sale ON PARTY.PCODE=SALE.PCODE " & _
                            "Where  SALE.PCODE IN(" & mPartyCode & ")  "
                Else
                    pQry7 = "Select 'A' as Type1, Party.Pname As Party,Party.City As City,Format(Sale.Invdate,'MMM yy') As sMonth," & _
                            "Sale.Invdate As sDate,Sum(Sale.Gross) As Amt,SUM(sale.prodwisediscount) AS DIS,SUM(SALE.GROSS-sale.prodwisediscount) AS NAMT From " & _
                            "Sale INNER JOIN Party " & _
                            "On Sale.Pcode = Party.Pcode " & _
                            "Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND SALE.PCODE IN(" & P_TPROD1 & ") " & _
                            "Group By Party.Pname,Party.City,Sale.Invdate "
                End If
                If mPartyCode <> "" Then

                    pQry8 = "Select 'A' as Type1, Party.Pname As Party,Party.City As City,Format(Transferout.Invdate,'MMM yy') As sMonth," & _
                            "Transferout.Invdate As sDate,Sum(Transferout.Gross) As Amt,SUM(TRANSFEROUT.prodwisediscount) AS DIS,SUM(TRANSFEROUT.GROSS-TRANSFEROUT.prodwisediscount) AS NAMT From " & _
                            "Transferout INNER JOIN Party " & _
                            "On Transferout.Pcode = Party.Pcode " & _
                            "Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND  TRANSFEROUT.PCODE IN(" & P_TPROD1 & ") " & _
                            "Group By Party.Pname,Party.City,Transferout.Invdate  union " & _
                    "Select 'B' as Type1, Party.Pname As Party,Party.City As City,NULL As sMonth,NULL As sDate,0 As Amt,0 AS DIS,0 AS NAMT From " & _
                            "Party left join Transferout On Party.Pcode=Transferout.Pcode  " & _
                            "Where TRANSFEROUT.PCODE IN(" & mPartyCode & ")  "
                Else

                    pQry8 = "Select 'A' as Type1, Party.Pname As Party,Party.City As City,Format(Transferout.Invdate,'MMM yy') As sMonth," & _
                            "Transferout.Invdate As sDate,Sum(Transferout.Gross) As Amt,SUM(TRANSFEROUT.prodwisediscount) AS DIS,SUM(TRANSFEROUT.GROSS-TRANSFEROUT.prodwisediscount) AS NAMT From " & _
                            "Transferout INNER JOIN Party " & _
                            "On Transferout.Pcode = Party.Pcode " & _
                            "Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND  TRANSFEROUT.PCODE IN(" & P_TPROD1 & ") " & _
                            "Group By Party.Pname,Party.City,Transferout.Invdate "
                End If

                pQry1 = "Select  Distinct Sale.Invdate As sDate From " & _
                        "Sale INNER JOIN Party " & _
                        "On Sale.Pcode = Party.Pcode " & _
                        "Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Val(Party.Pcode) = '0' "

                pQry3 = "Select  Distinct Sale.Invdate As sDate From " & _
                        "Sale " & _
                        "Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND SALE.PCODE IN(" & P_TPROD1 & ") "

                pQry5 = "Select  Distinct Transferout.Invdate As sDate From " & _
                        "Transferout " & _
                        "Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# AND TRANSFEROUT.PCODE IN(" & P_TPROD1 & ") "
            End If
        End If


        If P_RT = 3 And CB = 1 Then
            If P_RTYPE = 1 Then
                pQry2 = pQry0 & " UNION " & pQry7 & " UNION " & pQry9 & " Order By aname,dname,Party,sDate"
                pQry6 = pQry1 & " UNION " & pQry3 & " Order By sDate"
            ElseIf P_RTYPE = 2 Then
                pQry2 = pQry0 & " UNION " & pQry8 & " UNION " & pQry4 & "   Order By aname,dname,Party,sDate"
                pQry6 = pQry1 & " UNION " & pQry5 & " Order By sDate"
            ElseIf P_RTYPE = 3 Then
                pQry2 = pQry0 & " UNION " & pQry7 & " UNION " & pQry8 & "  UNION " & pQry9 & "  UNION " & pQry4 & "  Order By aname,dname,Party,sDate"
                pQry6 = pQry1 & " UNION " & pQry3 & " UNION " & pQry5 & " Order By sDate"
            End If
        Else
            If P_RTYPE = 1 Then
                pQry2 = pQry0 & " UNION " & pQry7 & " Order By Party,sDate"
                pQry6 = pQry1 & " UNION " & pQry3 & " Order By sDate"
            ElseIf P_RTYPE = 2 Then
                pQry2 = pQry0 & " UNION " & pQry8 & " Order By Party,sDate"
                pQry6 = pQry1 & " UNION " & pQry5 & " Order By sDate"
            ElseIf P_RTYPE = 3 Then
                pQry2 = pQry0 & " UNION " & pQry7 & " UNION " & pQry8 & " Order By Party,sDate"
                pQry6 = pQry1 & " UNION " & pQry3 & " UNION " & pQry5 & " Order By sDate"
            End If
        End If

        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        If P_RT = 1 Then
            myform.Text = "D-W-M PartyWise, Daily Report"
            myform.Label3.Text = "D-W-M PartyWise, Daily Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        ElseIf P_RT = 2 Then
            myform.Text = "D-W-M PartyWise, Weekly Report"
            myform.Label3.Text = "D-W-M PartyWise, Weekly Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

        ElseIf P_RT = 3 Then
            myform.Text = "D-W-M PartyWise, Monthly Report"
            myform.Label3.Text = "D-W-M PartyWise, Monthly Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If
        If letterformat = 0 AndAlso pKey = False Then
            If letterformat = 0 Then

                myform.Show()
            Else
                myform.Hide()
            End If
        Else
            myform.Hide()
        End If

        myform.MSHFlexGrid1.Clear()
        myform.MSHFlexGrid1.Rows = 1
        myform.MSHFlexGrid1.set_Cols(2)

        myform.MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY NAME")
        myform.MSHFlexGrid1.set_ColWidth(0, 3000)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
        myform.MSHFlexGrid1.set_TextMatrix(0, 1, "CITY")
        myform.MSHFlexGrid1.set_ColWidth(1, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)



        p_Rs = Nothing
        p_Rs = New Recordset
        p_Rs.Open(pQry6, p_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        Do While Not p_Rs.EOF
            dt = Format(p_Rs.Fields("sDate").Value, "dd/MM/yy")
            dt11 = Format(p_Rs.Fields("sDate").Value, "MMM yy")
            Dim day As Object
            day = Weekday(p_Rs.Fields("sDate").Value)
            If (dt <> dt1) Then
                If P_RT = 1 Then

                    mCol = myform.MSHFlexGrid1.get_Cols

                    myform.MSHFlexGrid1.set_Cols(mCol + 1)


                    myform.MSHFlexGrid1.set_ColWidth(mCol, 1200)
                    myform.MSHFlexGrid1.set_ColAlignment(mCol, 7)
                    myform.MSHFlexGrid1.set_ColAlignmentFixed(mCol, 7)
                    mPCols = mPCols + 1

                    mCol = myform.MSHFlexGrid1.get_Cols
                    myform.MSHFlexGrid1.set_Cols(mCol + 1)


                    myform.MSHFlexGrid1.set_ColWidth(mCol, 1200)
                    myform.MSHFlexGrid1.set_ColAlignment(mCol, 7)
                    myform.MSHFlexGrid1.set_ColAlignmentFixed(mCol, 7)
                    mPCols = mPCols + 1

                ElseIf P_RT = 2 Then
                    If Val(mTmp1) = 0 Then

                        mCol = myform.MSHFlexGrid1.get_Cols
                        myform.MSHFlexGrid1.set_Cols(mCol + 1)

                        dt2 = Format(p_Rs.Fields("sDate").Value, "dd/MM/yy")
                        myform.MSHFlexGrid1.set_ColWidth(mCol, 2400)
                        myform.MSHFlexGrid1.set_ColAlignment(mCol, 7)
                        myform.MSHFlexGrid1.set_ColAlignmentFixed(mCol, 7)
                        mPCols = mPCols + 1

                        mCol = myform.MSHFlexGrid1.get_Cols
                        myform.MSHFlexGrid1.set_Cols(mCol + 1)

                        dt2 = Format(p_Rs.Fields("sDate").Value, "dd/MM/yy")
                        myform.MSHFlexGrid1.set_ColWidth(mCol, 1500)
                        myform.MSHFlexGrid1.set_ColAlignment(mCol, 7)
                        myform.MSHFlexGrid1.set_ColAlignmentFixed(mCol, 7)
                        mPCols = mPCols + 1
                    Else
                        If Val(day) = 2 Then
                            mCol = myform.MSHFlexGrid1.get_Cols
                            myform.MSHFlexGrid1.set_Cols(mCol + 1)

                            dt2 = Format(p_Rs.Fields("sDate").Value, "dd/MM/yy")
                            myform.MSHFlexGrid1.set_ColWidth(mCol, 2400)
                            myform.MSHFlexGrid1.set_ColAlignment(mCol, 7)
                            myform.MSHFlexGrid1.set_ColAlignmentFixed(mCol, 7)
                            mPCols = mPCols + 1
                            mCol = myform.MSHFlexGrid1.get_Cols
                            myform.MSHFlexGrid1.set_Cols(mCol + 1)

                            dt2 = Format(p_Rs.Fields("sDate").Value, "dd/MM/yy")
                            myform.MSHFlexGrid1.set_ColWidth(mCol, 1500)
                            myform.MSHFlexGrid1.set_ColAlignment(mCol, 7)
                            myform.MSHFlexGrid1.set_ColAlignmentFixed(mCol, 7)
                            mPCols = mPCols + 1
                        End If
                    End If
                ElseIf P_RT = 3 Then
                    If dt11 <> dt111 Then
                        mCol = myform.MSHFlexGrid1.get_Cols
                        myform.MSHFlexGrid1.set_Cols(mCol + 1)

                        myform.MSHFlexGrid1.set_ColWidth(mCol, 1500)
                        myform.MSHFlexGrid1.set_ColAlignment(mCol, 7)
                        myform.MSHFlexGrid1.set_ColAlignmentFixed(mCol, 7)
                        mPCols = mPCols + 1
                        mCol = myform.MSHFlexGrid1.get_Cols
                        myform.MSHFlexGrid1.set_Cols(mCol + 1)

                        myform.MSHFlexGrid1.set_ColWidth(mCol, 1500)
                        myform.MSHFlexGrid1.set_ColAlignment(mCol, 7)
                        myform.MSHFlexGrid1.set_ColAlignmentFixed(mCol, 7)
                        mPCols = mPCols + 1
                    End If
                End If

                dt1 = Format(p_Rs.Fields("sDate").Value, "dd/MM/yy")
                dt111 = Format(p_Rs.Fields("sDate").Value, "MMM yy")
                mTmp1 = Weekday(Format(p_Rs.Fields("sDate").Value, "dd/MM/yy"))
                mTotal = Format(p_Rs.Fields("sDate").Value, "dd/MM/yy")
                If P_RT = 1 Then
                    myform.MSHFlexGrid1.set_TextMatrix(0, mCol - 1, Format(p_Rs.Fields("sDate").Value, "dd/MM/yy"))
                End If

                myform.MSHFlexGrid1.set_TextMatrix(0, mCol, "NET AMT")

                If P_RT = 2 Then

                    myform.MSHFlexGrid1.set_TextMatrix(0, mCol - 1, dt2 & " - " & mTotal)
                End If
                myform.MSHFlexGrid1.set_TextMatrix(0, mCol, "NET AMT")

                If P_RT = 3 Then

                    myform.MSHFlexGrid1.set_TextMatrix(0, mCol - 1, UCase(Format(p_Rs.Fields("sDate").Value, "MMM yy")))
                End If
                myform.MSHFlexGrid1.set_TextMatrix(0, mCol, "NET AMT")
                myform.MSHFlexGrid1.set_ColHeaderCaption(0, mCol, Format(p_Rs.Fields("Sdate").Value, "dd/MM/yy"))
            End If

            p_Rs.MoveNext()
        Loop


        If Not IsNothing(p_Rs) Then
            If p_Rs.State = 1 Then p_Rs.Close()
            p_Rs = Nothing
        End If


        mCol = myform.MSHFlexGrid1.get_Cols
        myform.MSHFlexGrid1.set_Cols(mCol + 1)
        iRow = 0
        iRow = mCol
        myform.MSHFlexGrid1.set_TextMatrix(0, mCol, "TOTAL")
        myform.MSHFlexGrid1.set_ColWidth(mCol, 1700)
        myform.MSHFlexGrid1.set_ColAlignment(mCol, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(mCol, 7)


        mCol = myform.MSHFlexGrid1.get_Cols
        myform.MSHFlexGrid1.set_Cols(mCol + 1)

        myform.MSHFlexGrid1.set_TextMatrix(0, mCol, "NET TOTAL")
        myform.MSHFlexGrid1.set_ColWidth(mCol, 1700)
        myform.MSHFlexGrid1.set_ColAlignment(mCol, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(mCol, 7)

        If mPCols > 0 Then
            mPCols = mPCols - 1
        End If

        Dim mPAmt(0 To mPCols + 2)
        Dim mNPamt(0 To mPCols + 2)
        Dim movefrom(0 To mPCols + 2)
        Dim moveTo(0 To mPCols + 2)

        p_Rs = Nothing
        p_Rs = New Recordset
        p_Rs.Open(pQry2, p_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        recno = p_Rs.RecordCount
        AreaPerson = ""
        pArea = ""

        Totalp = 0
        Ptotal = 0
        Ftot = 0
        pFtot = 0
        mPTotAmount = 0
        mPTotNAmount = 0

        If P_RT = 3 And CB = 1 Then
            ptotRow = myform.MSHFlexGrid1.Rows
            myform.MSHFlexGrid1.Rows = ptotRow + 1
        End If
        If recno > 0 Then
            Do While Not p_Rs.EOF

                If letterformat = 0 Then
                    SrNo = p_Rs.AbsolutePosition
                    mRecNo = SrNo
                    mCaption = "D-W-M Party Wise Report : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

                    If Val(mRecNo) = 1 Then
                        pProcKey = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", mCaption)
                    Else
                        If SK_ModGlobal.pmsProcessStatus(pProcKey, "") Then
                            p_Rs.Close()
                            p_Con.Close()
                            SK_ModGlobal.pmsCloseProcess(pProcKey)
                            Exit Sub
                        End If
                    End If

                    Aname = "Gathering Information....."

                End If


                If P_RT = 3 And CB = 1 Then

                    AreaPerson = p_Rs.Fields("aname").Value
                    If AreaPerson <> pArea Then

                        If Ptotal > 1 Then

                            ptotRow = myform.MSHFlexGrid1.Rows
                            myform.MSHFlexGrid1.Rows = ptotRow + 1

                            myform.MSHFlexGrid1.Row = ptotRow
                            myform.MSHFlexGrid1.Col = 0

                            myform.MSHFlexGrid1.Cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(ptotRow, 0, "Total Party : " & Val(Ptotal))

                            For prow = 2 To myform.MSHFlexGrid1.get_Cols - 2 Step 2

                                myform.MSHFlexGrid1.Row = ptotRow
                                myform.MSHFlexGrid1.Col = prow
                                myform.MSHFlexGrid1.Cellfontbold = True

                                myform.MSHFlexGrid1.set_TextMatrix(ptotRow, prow, Format(Val(mPAmt(prow - 2)), "########0.00"))
                                myform.MSHFlexGrid1.Row = ptotRow
                                myform.MSHFlexGrid1.Col = prow + 1
                                myform.MSHFlexGrid1.Cellfontbold = True

                                myform.MSHFlexGrid1.set_TextMatrix(ptotRow, prow + 1, Format(Val(mPAmt(prow - 1)), "########0.00"))
                            Next prow
                            pcol = myform.MSHFlexGrid1.get_Cols - 2
                            myform.MSHFlexGrid1.set_TextMatrix(ptotRow, pcol, Val(mPTotAmount))
                            pcol = myform.MSHFlexGrid1.get_Cols - 1
                            myform.MSHFlexGrid1.set_TextMatrix(ptotRow, pcol, Val(mPTotNAmount))
                        End If
                        ptotRow = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = ptotRow + 1
                        myform.MSHFlexGrid1.Row = ptotRow
                        myform.MSHFlexGrid1.Col = 0
                        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                        myform.MSHFlexGrid1.set_TextMatrix(ptotRow, 0, p_Rs.Fields("aname").Value)
                        Totalp = Totalp + Ptotal
                        Ptotal = 0
                        mModelTotAMount = mModelTotAMount + mPTotAmount
                        mModelTotNAMount = mModelTotNAMount + mPTotNAmount
                        mPTotAmount = 0
                        mPTotNAmount = 0

                        For prow = 2 To myform.MSHFlexGrid1.get_Cols - 2 Step 2
                            mPAmt(prow - 2) = 0
                            mPAmt(prow - 1) = 0

                        Next prow
                    End If

                    pArea = p_Rs.Fields("aname").Value
                End If

                If zfigure = True Then

                    If p_Rs.Fields("Type1").Value = "B" Then

                        ptotRow = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = ptotRow + 1

                        myform.MSHFlexGrid1.set_TextMatrix(ptotRow, 0, p_Rs.Fields("Party").Value)
                        If Not IsDBNull(p_Rs.Fields("City").Value) Then
                            myform.MSHFlexGrid1.set_TextMatrix(ptotRow, 1, p_Rs.Fields("City").Value)
                        End If

                        myform.MSHFlexGrid1.set_TextMatrix(ptotRow, iRow, "0.00")
                        myform.MSHFlexGrid1.set_TextMatrix(ptotRow, iRow + 1, "0.00")
                        Ptotal = Ptotal + 1

                        GoTo 100
                    End If
                End If

                PartyName = p_Rs.Fields("Party").Value

                If (PartyName <> PName) Then

                    If P_RT = 3 And CB = 1 Then
                        Ptotal = Ptotal + 1
                    End If

                    ptotRow = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = ptotRow + 1
                    myform.MSHFlexGrid1.set_TextMatrix(ptotRow, 0, p_Rs.Fields("Party").Value)

                    If Not IsDBNull(p_Rs.Fields("City").Value) Then
                        myform.MSHFlexGrid1.set_TextMatrix(ptotRow, 1, p_Rs.Fields("City").Value)
                    End If

                    mParties = mParties + 1

                    For prow = 2 To myform.MSHFlexGrid1.get_Cols - 1
                        myform.MSHFlexGrid1.set_TextMatrix(ptotRow, prow, "0.00")
                    Next prow

                End If

                PName = p_Rs.Fields("Party").Value

                dt = Format(p_Rs.Fields("sDate").Value, "dd/MM/yy")
                If Not IsDBNull(p_Rs.Fields("Amt").Value) Then
                    mAmt = p_Rs.Fields("Amt").Value
                Else
                    mAmt = 0
                End If
                If Not IsDBNull(p_Rs.Fields("NAmt").Value) Then
                    mNAmt = p_Rs.Fields("NAmt").Value
                Else
                    mNAmt = 0
                End If
                If P_RT = 1 Then

                    For prow = 2 To myform.MSHFlexGrid1.get_Cols - 1 Step 2

                        dt1 = myform.MSHFlexGrid1.get_TextMatrix((0), prow)

                        If IsDate(dt1) Then
                            If CDate(dt) > CDate(dt1) Then
                            Else
                                pcol = prow

                                Exit For
                            End If
                        End If
                    Next prow


                Else

                    If P_RT = 2 Then

                        For prow = 2 To myform.MSHFlexGrid1.get_Cols - 1 Step 2
                            If IsDate(dt1) Then
                                Dim sp = Split(myform.MSHFlexGrid1.get_TextMatrix((0), prow), " - ")
                                Dim Sd = sp(0)
                                Dim ed = sp(1)

                                If CDate(dt) >= CDate(Sd) And CDate(dt) <= CDate(ed) Then
                                    pcol = prow
                                    Exit For
                                End If
                            End If

                        Next prow
                    Else
                        If P_RT = 3 Then
                            Dim mmm, nnn As String

                            For prow = 2 To myform.MSHFlexGrid1.get_Cols - 1 Step 2
                                mmm = UCase(Format(CDate(dt), "MMM yy"))

                                nnn = myform.MSHFlexGrid1.get_TextMatrix((0), prow)

                                If mmm = nnn Then
                                    pcol = prow
                                    Exit For
                                End If

                            Next prow
                        End If
                    End If
                End If

                myform.MSHFlexGrid1.set_TextMatrix(ptotRow, pcol, Val(myform.MSHFlexGrid1.get_TextMatrix(ptotRow, pcol)) + Val(mAmt))

                myform.MSHFlexGrid1.set_TextMatrix(ptotRow, pcol, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(ptotRow, pcol)), "########0.00"))

                mPTotAmount = Val(mPTotAmount) + Val(mAmt)
                Ftot = Val(Ftot) + Val(mAmt)

                myform.MSHFlexGrid1.set_TextMatrix(ptotRow, pcol + 1, Val(myform.MSHFlexGrid1.get_TextMatrix(ptotRow, pcol + 1)) + Val(mNAmt))

                myform.MSHFlexGrid1.set_TextMatrix(ptotRow, pcol + 1, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(ptotRow, pcol + 1)), "########0.00"))

                mPTotNAmount = Val(mPTotNAmount) + Val(mNAmt)
                pFtot = Val(pFtot) + Val(mNAmt)

                mPAmt(pcol - 2) = Val(mPAmt(pcol - 2)) + Val(mAmt)

                mPAmt(pcol - 1) = Val(mPAmt(pcol - 1)) + Val(mNAmt)

                movefrom(pcol - 2) = Val(movefrom(pcol - 2)) + Val(mAmt)

                movefrom(pcol - 1) = Val(movefrom(pcol - 1)) + Val(mNAmt)

                pcol = myform.MSHFlexGrid1.get_Cols - 2
                myform.MSHFlexGrid1.set_TextMatrix(ptotRow, pcol, Val(myform.MSHFlexGrid1.get_TextMatrix(ptotRow, pcol)) + Val(mAmt))
                myform.MSHFlexGrid1.set_TextMatrix(ptotRow, pcol, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(ptotRow, pcol)), "########0.00"))

                pcol = myform.MSHFlexGrid1.get_Cols - 1
                myform.MSHFlexGrid1.set_TextMatrix(ptotRow, pcol, Val(myform.MSHFlexGrid1.get_TextMatrix(ptotRow, pcol)) + Val(mNAmt))
                myform.MSHFlexGrid1.set_TextMatrix(ptotRow, pcol, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(ptotRow, pcol)), "########0.00"))


100:

                p_Rs.MoveNext()
            Loop


            If P_RT = 3 And CB = 1 Then
                If Ptotal > 1 Then

                    ptotRow = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = ptotRow + 1

                    myform.MSHFlexGrid1.Row = ptotRow
                    myform.MSHFlexGrid1.Col = 0

                    myform.MSHFlexGrid1.Cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(ptotRow, 0, "Total Party : " & Val(Ptotal))

                    For prow = 2 To myform.MSHFlexGrid1.get_Cols - 2 Step 2

                        myform.MSHFlexGrid1.Row = ptotRow
                        myform.MSHFlexGrid1.Col = prow
                        myform.MSHFlexGrid1.Cellfontbold = True

                        myform.MSHFlexGrid1.set_TextMatrix(ptotRow, prow, Format(Val(mPAmt(prow - 2)), "########0.00"))

                        myform.MSHFlexGrid1.Row = ptotRow
                        myform.MSHFlexGrid1.Col = prow + 1
                        myform.MSHFlexGrid1.Cellfontbold = True

                        myform.MSHFlexGrid1.set_TextMatrix(ptotRow, prow + 1, Format(Val(mPAmt(prow - 1)), "########0.00"))


                    Next prow
                    pcol = myform.MSHFlexGrid1.get_Cols - 2
                    myform.MSHFlexGrid1.set_TextMatrix(ptotRow, pcol, Val(mPTotAmount))
                    pcol = myform.MSHFlexGrid1.get_Cols - 1
                    myform.MSHFlexGrid1.set_TextMatrix(ptotRow, pcol, Val(mPTotNAmount))
                End If

                Totalp = Totalp + Ptotal
                mModelTotAMount = mModelTotAMount + mPTotAmount
                mModelTotNAMount = mModelTotNAMount + mPTotNAmount
            End If

            mGTotAmount = 0
            mGTotnAmount = 0

            If mParties > 1 Then
                ptotRow = myform.MSHFlexGrid1.Rows
                myform.MSHFlexGrid1.Rows = ptotRow + 1
                ptotRow = myform.MSHFlexGrid1.Rows
                myform.MSHFlexGrid1.Rows = ptotRow + 1


                myform.MSHFlexGrid1.Row = ptotRow
                myform.MSHFlexGrid1.Col = 0

                myform.MSHFlexGrid1.CellBackColor = Color.Yellow


                If P_RT = 1 And CB = 1 Then
                    myform.MSHFlexGrid1.set_TextMatrix(ptotRow, 0, "GRAND TOTAL")

                Else

                    myform.MSHFlexGrid1.set_TextMatrix(ptotRow, 0, "GRAND TOTAL")
                End If

                For prow = 2 To myform.MSHFlexGrid1.get_Cols - 2 Step 2

                    myform.MSHFlexGrid1.Row = ptotRow
                    myform.MSHFlexGrid1.Col = prow
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow


                    myform.MSHFlexGrid1.set_TextMatrix(ptotRow, prow, Format(Val(movefrom(prow - 2)), "########0.00"))
                    myform.MSHFlexGrid1.Row = ptotRow
                    myform.MSHFlexGrid1.Col = prow + 1
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(ptotRow, prow + 1, Format(Val(movefrom(prow - 1)), "########0.00"))
                    mGTotAmount = Val(mGTotAmount) + Val(myform.MSHFlexGrid1.get_TextMatrix(ptotRow, prow))

                    'prow + 1 figure total column
                    mGTotnAmount = Val(mGTotnAmount) + Val(myform.MSHFlexGrid1.get_TextMatrix(ptotRow, prow + 1))

                Next prow

                If P_RT = 3 And CB = 1 Then

                    pcol = myform.MSHFlexGrid1.get_Cols - 2
                    myform.MSHFlexGrid1.set_TextMatrix(ptotRow, pcol, Format(Val(mModelTotAMount), "########0.00"))
                    pcol = myform.MSHFlexGrid1.get_Cols - 1
                    myform.MSHFlexGrid1.set_TextMatrix(ptotRow, pcol, Format(Val(mModelTotNAMount), "########0.00"))
                Else
                    pcol = myform.MSHFlexGrid1.get_Cols - 2
                    myform.MSHFlexGrid1.set_TextMatrix(ptotRow, pcol, Format(Val(Ftot), "########0.00"))
                    pcol = myform.MSHFlexGrid1.get_Cols - 1
                    myform.MSHFlexGrid1.set_TextMatrix(ptotRow, pcol, Format(Val(pFtot), "########0.00"))

                End If

            End If
        End If

        If P_RT = 3 And CB = 1 Then
            If p_Rs.RecordCount > 0 Then
                p_Rs.MoveFirst()
            End If
            mCol = myform.MSHFlexGrid1.get_Cols
            myform.MSHFlexGrid1.set_Cols(mCol + 1)
            mRows = myform.MSHFlexGrid1.Rows
            ptotRow = 2
            Do While Not p_Rs.EOF
                PartyName = p_Rs.Fields("Party").Value
                If myform.MSHFlexGrid1.get_TextMatrix(ptotRow, 0) = p_Rs.Fields("aname").Value Then
                    myform.MSHFlexGrid1.set_TextMatrix(ptotRow - 1, mCol, "")
                    myform.MSHFlexGrid1.set_TextMatrix(ptotRow, mCol, "")
                    ptotRow = ptotRow + 1
                End If
                If PartyName <> PName Then
                    myform.MSHFlexGrid1.set_TextMatrix(ptotRow, mCol, p_Rs.Fields("dname").Value)
                    ptotRow = ptotRow + 1
                End If
                PName = p_Rs.Fields("Party").Value
                p_Rs.MoveNext()
            Loop
            If p_Rs.RecordCount > 0 Then
                p_Rs.MoveFirst()
            End If
            mCol = myform.MSHFlexGrid1.get_Cols
            myform.MSHFlexGrid1.set_Cols(mCol + 1)
            mRows = myform.MSHFlexGrid1.Rows
            ptotRow = 2
            Do While Not p_Rs.EOF
                PartyName = p_Rs.Fields("Party").Value
                If myform.MSHFlexGrid1.get_TextMatrix(ptotRow, 0) = p_Rs.Fields("aname").Value Then
                    myform.MSHFlexGrid1.set_TextMatrix(ptotRow - 1, mCol, "")
                    myform.MSHFlexGrid1.set_TextMatrix(ptotRow, mCol, "")
                    ptotRow = ptotRow + 1
                End If
                If PartyName <> PName Then
                    myform.MSHFlexGrid1.set_TextMatrix(ptotRow, mCol, IIf(Not IsDBNull(p_Rs.Fields("phne").Value), p_Rs.Fields("phne").Value, ""))
                    ptotRow = ptotRow + 1
                End If
                PName = p_Rs.Fields("Party").Value
                p_Rs.MoveNext()
            Loop
        End If

        If Not IsNothing(p_Rs) Then
            If p_Rs.State = 1 Then p_Rs.Close()
            p_Rs = Nothing
        End If

        ptotRow = myform.MSHFlexGrid1.Rows
        myform.MSHFlexGrid1.Rows = ptotRow + 1

        myform.mshflexgrid1.fixedrows = 1

        SK_ModGlobal.pmsCloseProcess(pProcKey)
        SK_ModGlobal.WriteUserlog(myform.text, Mid(myform.Label3.text, 1, 200), "", "")

        p_Con.Close()

        p_Rs = Nothing

        System.GC.Collect()

    End Sub

End Class
