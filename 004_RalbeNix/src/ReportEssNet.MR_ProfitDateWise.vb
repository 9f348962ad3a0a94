Partial Public Class ReportEssNet

    Public Function MR_ProfitDateWise(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Integer, ByVal m_check As String, ByVal IN_CDT As Boolean, ByVal W_CTAX As Boolean, _
    ByVal H_CDT1 As String, ByVal S_RET As Integer, ByVal CDIS As Integer, ByVal EXCOL As String, ByVal Stp As String, ByVal P_SRS As String, ByVal LoginOperator As String, Optional ByVal WD As Boolean = False) As Object
        On Error Resume Next

        'the period bounds are placed inside Access #...# date literals
        If InStr(P_Dt1, "#") > 0 Or InStr(P_Dt2, "#") > 0 Then
            Exit Function
        End If

        Dim k As New clsPmsErrorLog()
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim rsAdo As New ADODB.Recordset
        Dim rsAdo1 As New ADODB.Recordset
        Dim rsAdo2 As New ADODB.Recordset
        Dim rsAdoDis As New ADODB.Recordset
        Dim strSalRet_Grp1 As String
        Dim stQuery As String
        Dim stQuery_Dis As String
        Dim stQuery_salret As String
        Dim i As Integer, TotalRecs As Long, RecPer As Integer
        Dim RowCnt As Integer, Colcnt As Integer
        Dim ColPos As Integer, cnt As Integer
        Dim sStr As String
        Dim sHead(10) As String
        Dim k1 As Integer
        Dim clipdata As Object
        Dim stp1 As Long
        Dim Dis_Dic As New System.Collections.Generic.Dictionary(Of String, Double)
        Dim SRQ1, SRQ2 As String  'sale wd

        myform.Show()
        myform.Text = "||Profit Analysis Date Wise||"
        If H_CDT1 = cdt1 Then
            myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
            myform.Label3.Text = "Date Wise Profit Analysis From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        Else
            myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
            myform.Label3.Text = "Date Wise Profit Analysis From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If

        stp1 = 1000
        RowCnt = RowCnt + 1
        RecPer = RecPer + 1
        TotalRecs = RecPer

        Call JK_ShowProgressbar("Profit Date Wise Report ", "Preparing...", myform, 0, 0, "")
        If JK_ReSetProgressbar("Profit Date Wise Report ", "Preparing...", 0, 0, "", -1) Then
            Call JK_CloseProgressbar()
            cn.Close()
            Exit Function
        End If

        'to exclude the sales return
        'To detect the invoices whose full returns have been made are included in the credit not to be counted
        strSalRet_Grp1 = ""
        stQuery_salret = ""
        stQuery = ""

        If qtype = 2 Then
            stQuery = " select creditdate from credit where creditdate not in(select distinct invdate from sale where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #)"

        ElseIf qtype = 3 Then
            stQuery = " select creditdate from credit where creditdate not in(select distinct invdate from Transferout where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #)"
        ElseIf qtype = 1 Then
            SRQ2 = " select creditdate from credit where creditdate not in(select distinct invdate from sale where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #)"
            SRQ1 = " select creditdate from credit where creditdate not in(select distinct invdate from Transferout where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #)"
            stQuery = "Select distinct creditdate from ( " & SRQ2 & " union " & SRQ1 & " )"
        End If

        If stQuery <> "" Then
            rsAdo2 = Nothing
            rsAdo2 = New ADODB.Recordset


            rsAdo2.Open(stQuery, cn, ADODB.CursorTypeEnum.adOpenStatic)
            If rsAdo2.RecordCount > 0 Then
                If qtype = 2 Then
                    strSalRet_Grp1 = " and Credit.Creditdate not in(select distinct creditdate from credit where creditdate not in(select distinct invdate from sale where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #))"

                ElseIf qtype = 3 Then
                    strSalRet_Grp1 = " and Credit.Creditdate not in(select distinct creditdate from credit where creditdate not in(select distinct invdate from Transferout where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #))"

                ElseIf qtype = 1 Then
                    strSalRet_Grp1 = " and Credit.Creditdate not in( " & stQuery & " )"

                End If
            End If
        End If


        'to exclude the sales return
        stQuery = ""

        If qtype = 3 Then 'To add New Corrugated To Store Transaction i.e It shows the InvDate 
            stQuery = " select distinct sale.invdate " & _
                " from salesreturndetail inner join sale on salesreturndetail.creditno=sale.invno" & _
                " where invdate  in(select distinct invdate from transferout where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #)"

        End If

        If stQuery <> "" Then
            rsAdo2 = Nothing
            rsAdo2 = New ADODB.Recordset


            rsAdo2.Open(stQuery, cn, ADODB.CursorTypeEnum.adOpenStatic)
            If rsAdo2.RecordCount > 0 Then


                If qtype = 3 Then
                    stQuery_salret = " and sale.invdate in(" & _
                                     "select distinct sale.invdate " & _
                                     " from salesreturndetail inner join sale on salesreturndetail.creditno=sale.invno" & _
                                     " where invdate  in(select distinct invdate from transferout where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #))"


                End If

            End If
        End If
        stQuery = ""
        SRQ1 = ""
        'for ss return when qtype = 1
        Dim strSS As String : strSS = ""
        If CDIS = 1 Then
            strSS = "-sum(cdis)"
        End If
        Dim strPType As String : strPType = ""
        Dim srg As String : srg = ""
        Dim srkey As String : srkey = ""
        SRQ2 = ""

        If S_RET = 1 Then ' Sale Without Return

            If JK_ReSetProgressbar("Profit Date Wise Report ", "Preparing...", 0, 0, "", -1) Then
                Call JK_CloseProgressbar()
                cn.Close()
                Exit Function
            End If
            strPType = _
            ",'0.00' as [F5 GROSS1],'0.00' as [S-F5 MARGIN1]"
            If W_CTAX Then
                srg = ", sum([F5 GROSS1]) as [F5 GROSS] ,Format(((sum([SALE VALUE1]) +sum(PRODTAX))-sum([COST VALUE1])" & strSS & ")-sum([F5 GROSS1]),'########0.00') as [S-F5 MARGIN] "
                srkey = ", sum([F5 GROSS]) as [F5 GROSS2] ,Format(sum([S-F5 MARGIN]),'########0.00') as [S-F5 MARGIN2] "
            Else
                srg = ", sum([F5 GROSS1]) as [F5 GROSS] ,Format(((sum([SALE VALUE1]))-sum([COST VALUE1])" & strSS & ")-sum([F5 GROSS1]),'########0.00') as [S-F5 MARGIN] "
                srkey = ", sum([F5 GROSS]) as [F5 GROSS2] ,Format(sum([S-F5 MARGIN]),'########0.00') as [S-F5 MARGIN2] "
            End If


            If Stp = 0 Then
                SRQ1 = _
                " UNION ALL SELECT invdate as invdate1,invno, " & _
                "'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1], '0.00' AS [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis, " & _
                "sgross as [F5 GROSS1],'0.00' as [S-F5 MARGIN1]" & _
                " from(SELECT sale.invdate,sale.invno,SALE.cgross AS sgross" & _
                " FROM SALE where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # " & stQuery_salret & ")" & _
                " group by invdate,invno,sgross"
                If IN_CDT Then

                    SRQ1 = _
                " UNION ALL SELECT invdate as invdate1,invno, " & _
                "'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1], '0.00' AS [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis," & _
                "'0.00' as [CR GROSS1],'0.00' as [CR COST1],'0.00' as [CR MARGIN1],'0.00' as [S-C MARGIN1], " & _
                "sgross as [F5 GROSS1],'0.00' as [S-F5 MARGIN1]" & _
                " from(SELECT sale.invdate,sale.invno,SALE.cgross AS sgross" & _
                " FROM SALE where SALE.invdate between # " & P_Dt1 & "# and #" & P_Dt2 & " # " & stQuery_salret & ")" & _
                " group by invdate,invno,sgross"
                End If


            Else
                SRQ1 = _
                " UNION ALL SELECT invdate as invdate1,invno, " & _
                "'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],  '0.00' AS [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis, " & _
                "sgross as [F5 GROSS1],'0.00' as [S-F5 MARGIN1]" & _
                " from(SELECT sale.invdate,sale.invno,SALE.cgross AS sgross,sum(salesreturndetail.quantity) as sqty2, " & P_SRS & " as netrate" & _
                " FROM (SALE LEFT JOIN salesreturndetail ON SALE.invno = salesreturndetail.creditno) LEFT JOIN stock ON (salesreturndetail.batchno = stock.batchno) AND (salesreturndetail.pno1 = stock.pno1)" & _
                " where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # " & stQuery_salret & " and salesreturndetail.quantity > 0 " & _
                " group by sale.invdate,sale.invno,SALE.cgross ) group by invdate,invno,sgross"
                If IN_CDT Then

                    SRQ1 = _
                " UNION ALL SELECT invdate as invdate1,invno, " & _
                "'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],  '0.00' AS [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis," & _
                "'0.00' as [CR GROSS1],'0.00' as [CR COST1],'0.00' as [CR MARGIN1],'0.00' as [S-C MARGIN1], " & _
                "sgross as [F5 GROSS1],'0.00' as [S-F5 MARGIN1]" & _
                " from(SELECT sale.invdate,sale.invno,SALE.cgross AS sgross,sum(salesreturndetail.quantity) as sqty2, " & P_SRS & " as netrate" & _
                " FROM (SALE LEFT JOIN salesreturndetail ON SALE.invno = salesreturndetail.creditno) LEFT JOIN stock ON (salesreturndetail.batchno = stock.batchno) AND (salesreturndetail.pno1 = stock.pno1)" & _
                " where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # " & stQuery_salret & " " & _
                " and salesreturndetail.quantity > 0 " & _
                " group by sale.invdate,sale.invno,SALE.cgross ) group by invdate,invno,sgross"
                End If

            End If

        End If

        If IN_CDT Then

            If JK_ReSetProgressbar("Profit Date Wise Report ", "Preparing...", 0, 0, "", -1) Then
                Call JK_CloseProgressbar()
                cn.Close()
                Exit Function
            End If
            strPType = _
            ",'0.00' as [CR GROSS1],'0.00' as [CR COST1],'0.00' as [CR MARGIN1],'0.00' as [S-C MARGIN1]"
            If W_CTAX Then
                srg = ",Format(sum([CR GROSS1]),'########0.00') as [CR GROSS],Format(sum([CR COST1]),'########0.00') as [CR COST],Format(sum([CR MARGIN1]),'########0.00') as [CR MARGIN],Format(((sum([SALE VALUE1]) +sum(PRODTAX))-sum([COST VALUE1])" & strSS & ")-iif(sum([CR MARGIN1])<0,-(sum([CR MARGIN1])),sum([CR MARGIN1])),'########0.00') as [S-C MARGIN]"
                srkey = ",Format(sum([CR GROSS]),'########0.00') as [CR GROSS2],Format(sum([CR COST]),'########0.00') as [CR COST2],Format(sum([CR MARGIN]),'########0.00') as [CR MARGIN2],Format(sum([S-C MARGIN]),'########0.00') as [S-C MARGIN2]"
            Else
                srg = ",Format(sum([CR GROSS1]),'########0.00') as [CR GROSS],Format(sum([CR COST1]),'########0.00') as [CR COST],Format(sum([CR MARGIN1]),'########0.00') as [CR MARGIN],Format(sum([SALE VALUE1]-[COST VALUE1])-iif(sum([CR MARGIN1])<0,-(sum([CR MARGIN1])),sum([CR MARGIN1])),'########0.00') as [S-C MARGIN]"
                srkey = ",Format(sum([CR GROSS]),'########0.00') as [CR GROSS2],Format(sum([CR COST]),'########0.00') as [CR COST2],Format(sum([CR MARGIN]),'########0.00') as [CR MARGIN2],Format(sum([S-C MARGIN]),'########0.00') as [S-C MARGIN2]"
            End If

            If S_RET = 1 Then ' Sale Without Return

                strPType = _
                ",'0.00' as [CR GROSS1],'0.00' as [CR COST1],'0.00' as [CR MARGIN1],'0.00' as [S-C MARGIN1],'0.00' as [F5 GROSS1],'0.00' as [S-F5 MARGIN1]"

                If W_CTAX Then
                    srg = srg + ", sum([F5 GROSS1]) as [F5 GROSS] ,Format(((sum([SALE VALUE1]) +sum(PRODTAX))-sum([COST VALUE1])" & strSS & ")-sum([F5 GROSS1]),'########0.00') as [S-F5 MARGIN] "
                    srkey = srkey + ", sum([F5 GROSS]) as [F5 GROSS2] ,Format(sum([S-F5 MARGIN]),'########0.00') as [S-F5 MARGIN2] "
                Else
                    srg = srg + ", sum([F5 GROSS1]) as [F5 GROSS] ,Format(((sum([SALE VALUE1]))-sum([COST VALUE1])" & strSS & ")-sum([F5 GROSS1]),'########0.00') as [S-F5 MARGIN] "
                    srkey = srkey + ", sum([F5 GROSS]) as [F5 GROSS2] ,Format(sum([S-F5 MARGIN]),'########0.00') as [S-F5 MARGIN2] "
                End If

            End If

            If W_CTAX Then
                SRQ2 = _
                    " UNION ALL SELECT creditdate as invdate1,invno, " & _
                    "'0.00' AS [GROSS VALUE1],'0.00' AS [SALE VALUE1],  '0.00' AS [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis , " & _
                    "gross2 as [CR GROSS],SUM(((qty+frqty)*netrate)+taxamt-dis) as [CR COST]," & _
                    "(SUM(((qty+frqty)*netrate)+taxamt-dis)-gross2) as [CR MARGIN],'0.00' as [S-C MARGIN]" & _
                    " from(SELECT Credit.creditdate,credit.creditno as invno,CREDIT.GROSS AS gross2, " & _
                    "SUM(creditdetail.quantity) as qty,SUM(creditdetail.quantityfree) as frqty,SUM(creditdetail.taxamount) as  taxamt,SUM(creditdetail.discount) AS dis, " & P_SRS & " as netrate" & _
                    " FROM (creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) LEFT JOIN stock ON (creditdetail.batchno = stock.batchno) AND (creditdetail.pno1 = stock.pno1)" & _
                    " WHERE  Credit.CREDITDATE between # " & P_Dt1 & "# and # " & P_Dt2 & " # " & strSalRet_Grp1 & "  and STATUS<>'P'" & _
                    " group by Credit.creditdate,credit.creditno, CREDIT.GROSS,creditdetail.pno1,creditdetail.batchno ) group by creditdate,invno,gross2"

                If S_RET = 1 Then ' Sale Without Return
                    SRQ2 = _
                        " UNION ALL SELECT creditdate as invdate1,invno, " & _
                        "'0.00' AS [GROSS VALUE1],'0.00' AS [SALE VALUE1],  '0.00' AS [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis , " & _
                        "gross2 as [CR GROSS],SUM(((qty+frqty)*netrate)+taxamt-dis) as [CR COST]," & _
                        "(SUM(((qty+frqty)*netrate)+taxamt-dis)-gross2) as [CR MARGIN],'0.00' as [S-C MARGIN],'0.00' as [F5 GROSS1],'0.00' as [S-F5 MARGIN1]" & _
                        " from(SELECT Credit.creditdate,credit.creditno as invno,CREDIT.GROSS AS gross2,  " & _
                        "SUM(creditdetail.quantity) as qty,SUM(creditdetail.quantityfree) as frqty,SUM(creditdetail.taxamount) as  taxamt,SUM(creditdetail.discount) AS dis, " & P_SRS & " as netrate" & _
                        " FROM (creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) LEFT JOIN stock ON (creditdetail.batchno = stock.batchno) AND (creditdetail.pno1 = stock.pno1)" & _
                        " WHERE  Credit.CREDITDATE between # " & P_Dt1 & "# and # " & P_Dt2 & " # " & strSalRet_Grp1 & "   and STATUS<>'P'" & _
                        " group by Credit.creditdate,credit.creditno,  CREDIT.GROSS,creditdetail.pno1,creditdetail.batchno ) group by creditdate,invno,gross2"

                End If

            Else
                SRQ2 = _
                    " UNION ALL SELECT creditdate as invdate1,invno, " & _
                    "'0.00' AS [GROSS VALUE1],'0.00' AS [SALE VALUE1],  '0.00' AS [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis , " & _
                    "gross2 as [CR GROSS],SUM(((qty+frqty)*netrate)-dis) as [CR COST]," & _
                    "(SUM(((qty+frqty)*netrate)-dis)-gross2) as [CR MARGIN],'0.00' as [S-C MARGIN] " & _
                    " from(SELECT Credit.creditdate,credit.creditno as invno,CREDIT.GROSS AS gross2, " & _
                    "SUM(creditdetail.quantity) as qty,SUM(creditdetail.quantityfree) as frqty,SUM(creditdetail.taxamount) as  taxamt,SUM(creditdetail.discount) AS dis, " & P_SRS & " as netrate" & _
                    " FROM (creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) LEFT JOIN stock ON (creditdetail.batchno = stock.batchno) AND (creditdetail.pno1 = stock.pno1)" & _
                    " WHERE  Credit.CREDITDATE between # " & P_Dt1 & "# and # " & P_Dt2 & " # " & strSalRet_Grp1 & "   and STATUS<>'P'" & _
                    " group by Credit.creditdate,credit.creditno , CREDIT.GROSS,creditdetail.pno1,creditdetail.batchno ) group by creditdate,invno,gross2"

                If S_RET = 1 Then ' Sale Without Return
                    SRQ2 = _
                        " UNION ALL SELECT creditdate as invdate1,invno, " & _
                        "'0.00' AS [GROSS VALUE1],'0.00' AS [SALE VALUE1],  '0.00' AS [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis , " & _
                        "gross2 as [CR GROSS],SUM(((qty+frqty)*netrate)-dis) as [CR COST]," & _
                        "(SUM(((qty+frqty)*netrate)-dis)-gross2) as [CR MARGIN],'0.00' as [S-C MARGIN],'0.00' as [F5 GROSS1],'0.00' as [S-F5 MARGIN1] " & _
                        " from(SELECT Credit.creditdate,credit.creditno as invno,CREDIT.GROSS AS gross2, " & _
                        "SUM(creditdetail.quantity) as qty,SUM(creditdetail.quantityfree) as frqty,SUM(creditdetail.taxamount) as  taxamt,SUM(creditdetail.discount) AS dis, " & P_SRS & " as netrate" & _
                        " FROM (creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) LEFT JOIN stock ON (creditdetail.batchno = stock.batchno) AND (creditdetail.pno1 = stock.pno1)" & _
                        " WHERE  Credit.CREDITDATE between # " & P_Dt1 & "# and # " & P_Dt2 & " # " & strSalRet_Grp1 & "   and STATUS<>'P'" & _
                        " group by Credit.creditdate,credit.creditno , CREDIT.GROSS,creditdetail.pno1,creditdetail.batchno ) group by creditdate,invno,gross2"

                End If
            End If

        End If


        If qtype = 2 Then

            sStr = _
        "Select Format(invdate1,'dd/MM/yy') as [DATE], " & _
        "Format(sum([GROSS VALUE1]),'########0.00') AS [GROSS VALUE]," & _
        "Format(sum([SALE VALUE1]),'########0.00') AS [SALE VALUE], " & _
        "Format(sum([COST VALUE1]),'########0.00') AS [COST VALUE]," & _
        "Format(sum([SALE VALUE1]-[COST VALUE1]),'########0.00') as [MARGIN VALUE]," & _
        "Format(((sum([SALE VALUE1]-[COST VALUE1])*100)/sum([COST VALUE1])) " & _
        ",'########0.00')as [Margin %], " & _
        "Format(sum(PRODTAX),'########0.00') AS [TAX]," & _
        " Format (sum([SALE VALUE1]) +sum(PRODTAX),'########0.00') as [NET SALE]," & _
        "Format(sum(cdis),'########0.00') as [CASH DIS]," & _
        "Format(((((sum([SALE VALUE1]) +sum(PRODTAX))-sum([COST VALUE1]))*100)/sum([COST VALUE1])) " & _
        ",'########0.00')as [NET MARGIN %], Format(((sum([SALE VALUE1]) +sum(PRODTAX))-sum([COST VALUE1])" & strSS & "),'########0.00') " & _
        " as [MARAGIN AMT] " & srg & _
        " FROM(select invdate as invdate1,sale.invno,sale.gross as [GROSS VALUE1], sum((quantity*rate)-discount) AS [SALE VALUE1]," & _
        "'0.00' as [COST VALUE1],sale.prodwisetax as PRODTAX,sale.cashdiscount as cdis " & strPType & _
        " from ( sale left join saledetail ON sale.invno=saledetail.invno) " & _
         " where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by invdate,sale.invno,sale.gross,sale.prodwisetax,sale.cashdiscount " & _
         " UNION ALL " & _
         " SELECT INVDATE as invdate1,invno,'0.00' AS [GROSS VALUE1],'0.00' AS [SALE VALUE1],sum((saledetail.QUANTITY+saledetail.FREEQUANTITY)*netrate) as [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis " & strPType & _
         " from(SELECT SALE.INVDATE, sale.invno, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, " & P_SRS & " as netrate, saledetail.recpos " & _
         "FROM ( saledetail inner JOIN sale ON sale.invno=saledetail.invno) inner JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and stock.batchno = saledetail.batchno) where sale.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by SALE.INVDATE, sale.invno, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, saledetail.recpos)" & _
         " group by invdate,invno " & SRQ2 & SRQ1 & " ) Group by  invdate1 order by invdate1"

        ElseIf qtype = 3 Then  'To add New Corrugated To Store Transaction i.e It shows the InvDate of Sale on which return is entered

            sStr = _
        "Select Format(invdate1,'dd/MM/yy') as [DATE], " & _
        "Format(sum([GROSS VALUE1]),'########0.00') AS [GROSS VALUE]," & _
        "Format(sum([SALE VALUE1]),'########0.00') AS [SALE VALUE], " & _
        "Format(sum([COST VALUE1]),'########0.00') AS [COST VALUE]," & _
        "Format(sum([SALE VALUE1]-[COST VALUE1]),'########0.00') as [MARGIN VALUE]," & _
        "Format(((sum([SALE VALUE1]-[COST VALUE1])*100)/sum([COST VALUE1])) " & _
        ",'########0.00')as [Margin %], " & _
        "Format(sum(PRODTAX),'########0.00') AS [TAX]," & _
        " Format (sum([SALE VALUE1]) +sum(PRODTAX),'########0.00') as [NET SALE]," & _
        "Format(sum(cdis),'########0.00') as [CASH DIS]," & _
        "Format(((((sum([SALE VALUE1]) +sum(PRODTAX))-sum([COST VALUE1]))*100)/sum([COST VALUE1])) " & _
        ",'########0.00')as [NET MARGIN %], Format(((sum([SALE VALUE1]) +sum(PRODTAX))-sum([COST VALUE1])" & strSS & "),'########0.00') " & _
        " as [MARAGIN AMT] " & srg & _
        " FROM(select invdate as invdate1,Transferout.invno,Transferout.gross as [GROSS VALUE1], sum((quantity*rate)-discount) AS [SALE VALUE1]," & _
        "'0.00' as [COST VALUE1],Transferout.prodwisetax as PRODTAX,Transferout.cashdiscount as cdis " & strPType & _
        " from (Transferout left join Transferoutdetail ON Transferout.invno=Transferoutdetail.invno) " & _
         " where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by invdate,Transferout.invno,Transferout.gross,Transferout.prodwisetax,Transferout.cashdiscount " & _
         " UNION ALL " & _
         " SELECT INVDATE as invdate1,invno,'0.00' AS [GROSS VALUE1],'0.00' AS [SALE VALUE1],sum((Transferoutdetail.QUANTITY+Transferoutdetail.FREEQUANTITY)*netrate) as [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis " & strPType & _
         " From(SELECT Transferout.INVDATE, Transferout.invno, Transferoutdetail.pno1, Transferoutdetail.QUANTITY, TransferoutDETAIL.FREEQUANTITY, " & P_SRS & " as netrate, Transferoutdetail.recpos " & _
         "FROM (Transferoutdetail inner JOIN Transferout ON Transferout.invno=Transferoutdetail.invno) inner JOIN stock ON (stock.PNO1=TransferoutDETAIL.PNO1 and stock.batchno = Transferoutdetail.batchno)" & _
         " where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by Transferout.INVDATE, Transferout.invno, Transferoutdetail.pno1, Transferoutdetail.QUANTITY, TransferoutDETAIL.FREEQUANTITY, Transferoutdetail.recpos)" & _
         " group by invdate,invno " & SRQ2 & SRQ1 & " ) Group by  invdate1 order by invdate1"
        ElseIf qtype = 1 Then

            'ALL SALES & SALES RETURN + ALL STORE TRANSFER & STORE TRANSFER RETURN
            sStr = _
        "Select Format(invdate1,'dd/MM/yy') as [DATE], " & _
        "Format(sum([GROSS VALUE1]),'########0.00') AS [GROSS VALUE]," & _
        "Format(sum([SALE VALUE1]),'########0.00') AS [SALE VALUE], " & _
        "Format(sum([COST VALUE1]),'########0.00') AS [COST VALUE]," & _
        "Format(sum([SALE VALUE1]-[COST VALUE1]),'########0.00') as [MARGIN VALUE]," & _
        "Format(((sum([SALE VALUE1]-[COST VALUE1])*100)/sum([COST VALUE1])) " & _
        ",'########0.00')as [Margin %], " & _
        "Format(sum(PRODTAX),'########0.00') AS [TAX]," & _
        " Format (sum([SALE VALUE1]) +sum(PRODTAX),'########0.00') as [NET SALE]," & _
        "Format(sum(cdis),'########0.00') as [CASH DIS]," & _
        "Format(((((sum([SALE VALUE1]) +sum(PRODTAX))-sum([COST VALUE1]))*100)/sum([COST VALUE1])) " & _
        ",'########0.00')as [NET MARGIN %], Format(((sum([SALE VALUE1]) +sum(PRODTAX))-sum([COST VALUE1])" & strSS & "),'########0.00') " & _
        " as [MARAGIN AMT] " & srg & _
        " FROM(select invdate as invdate1,sale.invno,sale.gross as [GROSS VALUE1], sum((quantity*rate)-discount) AS [SALE VALUE1]," & _
        "'0.00' as [COST VALUE1],sale.prodwisetax as PRODTAX,sale.cashdiscount as cdis " & strPType & _
        " From (sale left join saledetail ON sale.invno=saledetail.invno) " & _
         " where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by invdate,sale.invno,sale.gross,sale.prodwisetax,sale.cashdiscount " & _
         " UNION ALL " & _
         " SELECT INVDATE as invdate1,invno,'0.00' AS [GROSS VALUE1],'0.00' AS [SALE VALUE1],sum((saledetail.QUANTITY+saledetail.FREEQUANTITY)*netrate) as [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis " & strPType & _
         "  from(SELECT SALE.INVDATE, sale.invno, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, " & P_SRS & " as netrate, saledetail.recpos " & _
         "FROM ( saledetail inner JOIN sale ON sale.invno=saledetail.invno) inner JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and stock.batchno = saledetail.batchno) Where sale.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by SALE.INVDATE, sale.invno, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, saledetail.recpos)" & _
         " group by invdate,invno " & _
         " UNION ALL " & _
         " Select invdate As invdate1,Transferout.invno,Transferout.gross As [GROSS VALUE1], sum((quantity*rate)-discount) As [SALE VALUE1]," & _
        "'0.00' as [COST VALUE1],Transferout.prodwisetax as PRODTAX,Transferout.cashdiscount as cdis " & strPType & _
        " from (Transferout left join Transferoutdetail ON Transferout.invno=Transferoutdetail.invno) " & _
         " where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by invdate,Transferout.invno,Transferout.gross,Transferout.prodwisetax,Transferout.cashdiscount " & _
         " UNION ALL " & _
         " SELECT INVDATE as invdate1,invno,'0.00' AS [GROSS VALUE1],'0.00' AS [SALE VALUE1],sum((Transferoutdetail.QUANTITY+Transferoutdetail.FREEQUANTITY)*netrate) as [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis " & strPType & _
         " From(SELECT Transferout.INVDATE, Transferout.invno, Transferoutdetail.pno1, Transferoutdetail.QUANTITY, TransferoutDETAIL.FREEQUANTITY, " & P_SRS & " as netrate, Transferoutdetail.recpos " & _
         "FROM ( Transferoutdetail inner JOIN Transferout ON Transferout.invno=Transferoutdetail.invno) inner JOIN stock ON (stock.PNO1=TransferoutDETAIL.PNO1 and stock.batchno = Transferoutdetail.batchno)" & _
         " Where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by Transferout.INVDATE, Transferout.invno, Transferoutdetail.pno1, Transferoutdetail.QUANTITY, TransferoutDETAIL.FREEQUANTITY, Transferoutdetail.recpos)" & _
         " group by invdate,invno " & SRQ2 & SRQ1 & " ) Group by  invdate1 order by invdate1"
        End If

        rsAdo2 = Nothing
        rsAdo2 = New ADODB.Recordset

        rsAdo2.Open(sStr, cn, ADODB.CursorTypeEnum.adOpenStatic)

        If (rsAdo2.RecordCount <= 0) Then
            MsgBox("No Transaction Found...!!, Exiting")
        Else
            If pmsProcessStatus(k1, "") Then
                Exit Function
            End If
            If rsAdo2 IsNot Nothing Then
                myform.MSHFlexGrid1.rows = rsAdo2.RecordCount + 1

                clipdata = rsAdo2.GetString(ADODB.StringFormatEnum.adClipString, rsAdo2.RecordCount, "", "", "").Replace(vbCrLf, "")

                myform.MSHFlexGrid1.set_Cols(rsAdo2.Fields.Count)
                For i = 0 To rsAdo2.Fields.Count - 1
                    myform.MSHFlexGrid1.set_TextMatrix(0, i, rsAdo2.Fields(i).Name)
                    myform.MSHFlexGrid1.set_colwidth(i, 1700)
                Next

                myform.MSHFlexGrid1.fixedrows = 1
                myform.MSHFlexGrid1.row = 1
                myform.MSHFlexGrid1.col = 0
                myform.MSHFlexGrid1.rowsel = myform.MSHFlexGrid1.rows - 1
                myform.MSHFlexGrid1.colsel = myform.MSHFlexGrid1.get_cols - 1
                myform.MSHFlexGrid1.clip = clipdata
                myform.MSHFlexGrid1.rowsel = myform.MSHFlexGrid1.row
                myform.MSHFlexGrid1.colsel = myform.MSHFlexGrid1.col
            End If
            myform.MSHFlexGrid1.set_Colwidth(0, 1200)
            myform.MSHFlexGrid1.set_ColAlignment(0, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            myform.MSHFlexGrid1.set_ColAlignment(1, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 7)
            myform.MSHFlexGrid1.set_ColAlignment(2, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 7)
            myform.MSHFlexGrid1.set_ColAlignment(3, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(3, 7)
            myform.MSHFlexGrid1.set_ColAlignment(4, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
            myform.MSHFlexGrid1.set_ColAlignment(5, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)
            myform.MSHFlexGrid1.set_ColAlignment(6, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
            myform.MSHFlexGrid1.set_ColAlignment(7, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)
            myform.MSHFlexGrid1.set_ColAlignment(8, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(8, 7)
            myform.MSHFlexGrid1.set_ColAlignment(9, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(9, 7)
            If IN_CDT Then
                myform.MSHFlexGrid1.set_ColWidth(10, 1500)
                myform.MSHFlexGrid1.set_ColWidth(11, 1500)
                myform.MSHFlexGrid1.set_ColWidth(12, 1500)
                myform.MSHFlexGrid1.set_ColWidth(13, 1500)
                myform.MSHFlexGrid1.set_ColAlignment(10, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(10, 7)
                myform.MSHFlexGrid1.set_ColAlignment(11, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(11, 7)
                myform.MSHFlexGrid1.set_ColAlignment(12, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(12, 7)
                myform.MSHFlexGrid1.set_ColAlignment(13, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(13, 7)
            End If
            If IN_CDT Then
                Colcnt = 14
            Else
                Colcnt = 10
            End If
            If S_RET = 1 Then
                myform.MSHFlexGrid1.set_ColWidth(Colcnt, 1500)
                myform.MSHFlexGrid1.set_ColWidth(Colcnt + 1, 1500)
                myform.MSHFlexGrid1.set_ColAlignment(Colcnt, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(Colcnt, 7)
                myform.MSHFlexGrid1.set_ColAlignment(Colcnt + 1, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(Colcnt + 1, 7)
            End If


            If JK_ReSetProgressbar("Profit Date Wise Report ", "Preparing...", 0, 0, "", -1) Then
                Call JK_CloseProgressbar()
                cn.Close()
                Exit Function
            End If

            If qtype = 2 Then

                sStr = _
            "Select   Format(sum([GROSS VALUE1]),'########0.00') AS  [GROSS VALUE]," & _
            "Format(sum([SALE VALUE1]),'########0.00') AS [SALE VALUE], " & _
            "Format(sum([COST VALUE1]),'########0.00') AS [COST VALUE]," & _
            "Format(sum([SALE VALUE1]-[COST VALUE1]),'########0.00') as [MARGIN VALUE]," & _
            "Format(((sum([SALE VALUE1]-[COST VALUE1])*100)/sum([COST VALUE1])) " & _
            ",'########0.00')as [Margin %], " & _
            "Format(sum(PRODTAX),'########0.00') AS [TAX]," & _
            " Format (sum([SALE VALUE1]) +sum(PRODTAX),'########0.00') as [NET SALE]," & _
            "Format(sum(cdis),'########0.00') as [CASH DIS]," & _
            "Format(((((sum([SALE VALUE1]) +sum(PRODTAX))-sum([COST VALUE1]))*100)/sum([COST VALUE1])) " & _
            ",'########0.00')as [NET MARGIN %], Format(((sum([SALE VALUE1]) +sum(PRODTAX))-sum([COST VALUE1])" & strSS & "),'########0.00') " & _
            " as [MARAGIN AMT] " & srg & _
            " FROM(select invdate as invdate1,sale.invno,sale.gross as [GROSS VALUE1], sum((quantity*rate)-discount) AS [SALE VALUE1]," & _
            "'0.00' as [COST VALUE1],sale.prodwisetax as PRODTAX,sale.cashdiscount as cdis " & strPType & _
            " From (sale left join saledetail ON sale.invno=saledetail.invno) " & _
             " where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by invdate,sale.invno,sale.gross,sale.prodwisetax,sale.cashdiscount " & _
             " UNION ALL " & _
             " SELECT INVDATE as invdate1,invno,'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],sum((saledetail.QUANTITY+saledetail.FREEQUANTITY)*netrate) as [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis " & strPType & _
             " From(SELECT SALE.INVDATE, sale.invno, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, " & P_SRS & " as netrate, saledetail.recpos " & _
             "FROM (saledetail inner JOIN sale ON sale.invno=saledetail.invno) inner JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and stock.batchno = saledetail.batchno) Where sale.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by SALE.INVDATE, sale.invno, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, saledetail.recpos)" & _
             " group by invdate,invno " & SRQ2 & SRQ1 & " ) "
            ElseIf qtype = 3 Then
                sStr = _
           "Select   Format(sum([GROSS VALUE1]),'########0.00') AS  [GROSS VALUE]," & _
           "Format(sum([SALE VALUE1]),'########0.00') AS [SALE VALUE], " & _
           "Format(sum([COST VALUE1]),'########0.00') AS [COST VALUE]," & _
           "Format(sum([SALE VALUE1]-[COST VALUE1]),'########0.00') as [MARGIN VALUE]," & _
           "Format(((sum([SALE VALUE1]-[COST VALUE1])*100)/sum([COST VALUE1])) " & _
           ",'########0.00')as [Margin %], " & _
           "Format(sum(PRODTAX),'########0.00') AS [TAX]," & _
           " Format (sum([SALE VALUE1]) +sum(PRODTAX),'########0.00') as [NET SALE]," & _
           "Format(sum(cdis),'########0.00') as [CASH DIS]," & _
           "Format(((((sum([SALE VALUE1]) +sum(PRODTAX))-sum([COST VALUE1]))*100)/sum([COST VALUE1])) " & _
           ",'########0.00')as [NET MARGIN %], Format(((sum([SALE VALUE1]) +sum(PRODTAX))-sum([COST VALUE1])" & strSS & "),'########0.00') " & _
           " as [MARAGIN AMT] " & srg & _
           " FROM(select invdate as invdate1,Transferout.invno,Transferout.gross as [GROSS VALUE1], sum((quantity*rate)-discount) AS [SALE VALUE1]," & _
           "'0.00' as [COST VALUE1],Transferout.prodwisetax as PRODTAX,Transferout.cashdiscount as cdis " & strPType & _
           " From (Transferout left join Transferoutdetail ON Transferout.invno=Transferoutdetail.invno)" & _
            " where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by invdate,Transferout.invno,Transferout.gross,Transferout.prodwisetax,Transferout.cashdiscount " & _
            " UNION ALL " & _
            " SELECT INVDATE as invdate1,invno,'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],sum((Transferoutdetail.QUANTITY+Transferoutdetail.FREEQUANTITY)*netrate) as [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis " & strPType & _
            " From(SELECT Transferout.INVDATE, Transferout.invno, Transferoutdetail.pno1, Transferoutdetail.QUANTITY, TransferoutDETAIL.FREEQUANTITY, " & P_SRS & " as netrate, Transferoutdetail.recpos " & _
            "FROM (Transferoutdetail inner JOIN Transferout ON Transferout.invno=Transferoutdetail.invno) inner JOIN stock ON (stock.PNO1=TransferoutDETAIL.PNO1 and stock.batchno = Transferoutdetail.batchno) where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by Transferout.INVDATE, Transferout.invno, Transferoutdetail.pno1, Transferoutdetail.QUANTITY, TransferoutDETAIL.FREEQUANTITY, Transferoutdetail.recpos)" & _
            " group by invdate,invno " & SRQ2 & SRQ1 & " ) "
            ElseIf qtype = 1 Then

                sStr = _
            "Select Format(sum([GROSS VALUE1]),'########0.00') AS  [GROSS VALUE]," & _
            "Format(sum([SALE VALUE1]),'########0.00') AS [SALE VALUE], " & _
            "Format(sum([COST VALUE1]),'########0.00') AS [COST VALUE]," & _
            "Format(sum([SALE VALUE1]-[COST VALUE1]),'########0.00') as [MARGIN VALUE]," & _
            "Format(((sum([SALE VALUE1]-[COST VALUE1])*100)/sum([COST VALUE1])) " & _
            ",'########0.00')as [Margin %], " & _
            "Format(sum(PRODTAX),'########0.00') AS [TAX]," & _
            " Format (sum([SALE VALUE1]) +sum(PRODTAX),'########0.00') as [NET SALE]," & _
            "Format(sum(cdis),'########0.00') as [CASH DIS]," & _
            "Format(((((sum([SALE VALUE1]) +sum(PRODTAX))-sum([COST VALUE1]))*100)/sum([COST VALUE1])) " & _
            ",'########0.00')as [NET MARGIN %], Format(((sum([SALE VALUE1]) +sum(PRODTAX))-sum([COST VALUE1])" & strSS & "),'########0.00') " & _
            " as [MARAGIN AMT] " & srg & _
            " FROM(select invdate as invdate1,sale.invno,sale.gross as [GROSS VALUE1], sum((quantity*rate)-discount) AS [SALE VALUE1]," & _
            "'0.00' as [COST VALUE1],sale.prodwisetax as PRODTAX,sale.cashdiscount as cdis " & strPType & _
            " From (sale left join saledetail ON sale.invno=saledetail.invno) " & _
             " where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by invdate,sale.invno,sale.gross,sale.prodwisetax,sale.cashdiscount " & _
             " UNION ALL " & _
             " SELECT INVDATE as invdate1,invno,'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],sum((saledetail.QUANTITY+saledetail.FREEQUANTITY)*netrate) as [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis " & strPType & _
             " From(SELECT SALE.INVDATE, sale.invno, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, " & P_SRS & " as netrate, saledetail.recpos " & _
             "FROM (saledetail inner JOIN sale ON sale.invno=saledetail.invno) inner JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and stock.batchno = saledetail.batchno) where sale.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by SALE.INVDATE, sale.invno, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, saledetail.recpos)" & _
             " group by invdate,invno " & _
             " UNION ALL " & _
             " select invdate as invdate1,Transferout.invno,Transferout.gross as [GROSS VALUE1], sum((quantity*rate)-discount) AS [SALE VALUE1]," & _
            "'0.00' as [COST VALUE1],Transferout.prodwisetax as PRODTAX,Transferout.cashdiscount as cdis " & strPType & _
            " from (Transferout left join Transferoutdetail ON Transferout.invno=Transferoutdetail.invno) " & _
             " where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by invdate,Transferout.invno,Transferout.gross,Transferout.prodwisetax,Transferout.cashdiscount " & _
             " UNION ALL " & _
             " SELECT INVDATE as invdate1,invno,'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],sum((Transferoutdetail.QUANTITY+Transferoutdetail.FREEQUANTITY)*netrate) as [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis " & strPType & _
             " From(SELECT Transferout.INVDATE, Transferout.invno, Transferoutdetail.pno1, Transferoutdetail.QUANTITY, TransferoutDETAIL.FREEQUANTITY, " & P_SRS & " as netrate, Transferoutdetail.recpos " & _
             "FROM (Transferoutdetail inner JOIN Transferout ON Transferout.invno=Transferoutdetail.invno) inner JOIN stock ON (stock.PNO1=TransferoutDETAIL.PNO1 and stock.batchno = Transferoutdetail.batchno) where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by Transferout.INVDATE, Transferout.invno, Transferoutdetail.pno1, Transferoutdetail.QUANTITY, TransferoutDETAIL.FREEQUANTITY, Transferoutdetail.recpos)" & _
             " group by invdate,invno " & SRQ2 & SRQ1 & ") "
            End If
            rsAdo2 = Nothing
            rsAdo2 = New ADODB.Recordset
            rsAdo2.Open(sStr, cn, ADODB.CursorTypeEnum.adOpenStatic)
            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
            i = myform.MSHFlexGrid1.rows
            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
            myform.MSHFlexGrid1.row = i
            myform.MSHFlexGrid1.col = 0
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(i, 0, "TOTAL")
            cnt = 0
            ColPos = 1
            Do While cnt < rsAdo2.Fields.Count

                myform.MSHFlexGrid1.row = i
                myform.MSHFlexGrid1.col = ColPos
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.set_TextMatrix(i, ColPos, rsAdo2.Fields(cnt).Value)
                cnt = cnt + 1
                ColPos = ColPos + 1
            Loop

            'sale without discount
            If WD = True Then
                If qtype = 2 Then
                    stQuery_Dis = "SELECT Format(sale.invdate,'dd/MM/yy') as InvDateKey, Sum(saledetail.discount) as Discunt" & _
                                     " FROM saledetail LEFT JOIN sale ON sale.invno=saledetail.invno" & _
                                     " WHERE sale.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #" & _
                                     " GROUP BY sale.invdate"

                ElseIf qtype = 3 Then
                    stQuery_Dis = "SELECT Format(transferout.invdate,'dd/MM/yy') as InvDateKey, Sum(transferoutdetail.discount) as Discunt" & _
                        " FROM transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno" & _
                        " WHERE transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #" & _
                        " GROUP BY transferout.invdate"

                Else
                    stQuery_Dis = "SELECT InvDateKey, Sum(Discunt) as Discunt FROM (SELECT Format(sale.invdate,'dd/MM/yy') as InvDateKey, Sum(saledetail.discount) as Discunt" & _
                                    " FROM saledetail LEFT JOIN sale ON sale.invno=saledetail.invno" & _
                                    " WHERE sale.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #" & _
                                    " GROUP BY sale.invdate" & _
                                    " UNION ALL" & _
                                    " SELECT Format(transferout.invdate,'dd/MM/yy') as InvDateKey, Sum(transferoutdetail.discount) as Discunt" & _
                                    " FROM transferoutdetail LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno" & _
                                    " WHERE transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #" & _
                                    " GROUP BY transferout.invdate)" & _
                                    " GROUP BY InvDateKey"
                End If

                If (rsAdoDis.State() = 1) Then rsAdoDis.Close()
                rsAdoDis.Open(stQuery_Dis, cn, ADODB.CursorTypeEnum.adOpenStatic)
                If rsAdoDis.RecordCount > 0 Then
                    rsAdoDis.MoveFirst()
                    Do Until rsAdoDis.EOF
                        If Not IsDBNull(rsAdoDis.Fields("Discunt").Value) Then
                            Dis_Dic(rsAdoDis.Fields("InvDateKey").Value.ToString) = Val(rsAdoDis.Fields("Discunt").Value)
                        End If
                        rsAdoDis.MoveNext()
                    Loop
                End If
                If (rsAdoDis.State() = 1) Then rsAdoDis.Close()

                Dim SCol, SCol2 As Integer
                SCol = -1
                SCol2 = -1

                For cnt = 0 To myform.MSHFlexGrid1.get_Cols - 1
                    Select Case UCase(Trim(myform.MSHFlexGrid1.get_TextMatrix(0, cnt)))
                        Case "COST VALUE"
                            SCol = cnt
                        Case "NET SALE"
                            SCol2 = cnt
                    End Select
                Next
                If SCol >= 0 And SCol2 >= 0 Then
                    Dim CostValCol As Integer = myform.MSHFlexGrid1.get_Cols
                    myform.MSHFlexGrid1.set_Cols(CostValCol + 3)
                    myform.MSHFlexGrid1.set_TextMatrix(0, CostValCol, "NET SALE VALUE(WD)")
                    myform.MSHFlexGrid1.set_TextMatrix(0, CostValCol + 1, "NET MARGIN %(WD)")
                    myform.MSHFlexGrid1.set_TextMatrix(0, CostValCol + 2, "MARGIN AMT(WD)")
                    myform.MSHFlexGrid1.set_ColWidth(CostValCol, 2350)
                    myform.MSHFlexGrid1.set_ColWidth(CostValCol + 1, 2050)
                    myform.MSHFlexGrid1.set_ColWidth(CostValCol + 2, 1900)
                    myform.MSHFlexGrid1.set_ColAlignment(CostValCol, 7)
                    myform.MSHFlexGrid1.set_ColAlignmentFixed(CostValCol, 7)
                    myform.MSHFlexGrid1.set_ColAlignment(CostValCol + 1, 7)
                    myform.MSHFlexGrid1.set_ColAlignmentFixed(CostValCol + 1, 7)
                    myform.MSHFlexGrid1.set_ColAlignment(CostValCol + 2, 7)
                    myform.MSHFlexGrid1.set_ColAlignmentFixed(CostValCol + 2, 7)


                    Dim Tot_Mar, Tot_NSal, Tot_COST As Double
                    Tot_Mar = 0
                    Tot_NSal = 0
                    Tot_COST = 0
                    Dim RTotal As Integer : RTotal = -1
                    For cnt = 1 To myform.MSHFlexGrid1.Rows - 1
                        Dim DGT As String : DGT = CType(Trim(myform.MSHFlexGrid1.get_TextMatrix(cnt, 0)), String)
                        If UCase(DGT) = "TOTAL" Then
                            RTotal = cnt
                            Exit For
                        End If
                        Dim myDisc As Double : myDisc = 0
                        If Dis_Dic.ContainsKey(DGT) Then
                            myDisc = Dis_Dic(DGT)
                        End If
                        Dim NetSale_WD As Double = Val(myform.MSHFlexGrid1.get_TextMatrix(cnt, SCol2)) + myDisc
                        Dim Cost_Val As Double = Val(myform.MSHFlexGrid1.get_TextMatrix(cnt, SCol))


                        Dim M_VAL As Double
                        M_VAL = NetSale_WD - Cost_Val
                        Dim MP As Double : MP = 0
                        If Cost_Val <> 0 Then MP = (M_VAL / Cost_Val) * 100

                        myform.MSHFlexGrid1.set_TextMatrix(cnt, CostValCol, Format(NetSale_WD, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(cnt, CostValCol + 1, Format(MP, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(cnt, CostValCol + 2, Format(M_VAL, "########0.00"))
                        Tot_Mar = Tot_Mar + NetSale_WD
                        Tot_NSal = Tot_NSal + M_VAL
                        Tot_COST = Tot_COST + Cost_Val
                    Next


                    If RTotal > 0 Then
                        Dim TotMPer As Double = 0
                        If Tot_COST <> 0 Then TotMPer = (Tot_NSal / Tot_COST) * 100
                        myform.MSHFlexGrid1.row = RTotal
                        myform.MSHFlexGrid1.set_TextMatrix(RTotal, CostValCol, Format(Tot_Mar, "########0.00"))
                        myform.MSHFlexGrid1.col = CostValCol
                        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                        myform.MSHFlexGrid1.set_TextMatrix(RTotal, CostValCol + 1, Format(TotMPer, "########0.00"))
                        myform.MSHFlexGrid1.col = CostValCol + 1
                        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                        myform.MSHFlexGrid1.set_TextMatrix(RTotal, CostValCol + 2, Format(Tot_NSal, "########0.00"))
                        myform.MSHFlexGrid1.col = CostValCol + 2
                        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    End If
                End If
            End If
            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
            If m_check = 0 Then
                myform.MSHFlexGrid1.set_ColPosition(4, myform.MSHFlexGrid1.get_cols - 1)
                myform.MSHFlexGrid1.set_ColPosition(4, myform.MSHFlexGrid1.get_cols - 1)
                myform.MSHFlexGrid1.set_cols(myform.MSHFlexGrid1.get_cols - 2)
            End If

        End If
        Call JK_CloseProgressbar()
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        cn.Close()

    End Function

End Class
