Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.Drawing.Printing
Partial Public Class ReportEssNet
    Public Function MR_ProfitBillWise(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As String, ByVal m_check As String, ByVal IN_CDT As String, ByVal W_CTAX As String, ByVal H_CDT1 As String, ByVal S_RET As Integer, ByVal CDIS As String, ByVal EXCOL As String, ByVal Stp As String, ByVal P_SRS As String, ByVal LoginOperator As String, Optional ByVal WD As Boolean = False, Optional ByVal SeriesVal As String = "")
        On Error Resume Next

        Dim clsErrorlog As New clsPmsErrorLog
        Dim oconn As New ADODB.Connection
        oconn.Open(constring)
        Dim rsAccount As New Recordset
        Dim rsItemmaster1 As New Recordset
        Dim rsTrnmain1 As New Recordset
        Dim rsTrnmain2 As New Recordset
        Dim rsHeader3 As New Recordset
        Dim W_OPT As String
        Dim W_COND As String
        Dim W_CND As String
        Dim W_CND3 As String
        Dim W_PQRY As String
        Dim x As String
        Dim z As String
        Dim dt1 As Date
        Dim dt2 As Date
        dt1 = CDate(Mid(P_Dt1, 4, 2) & "/" & Mid(P_Dt1, 1, 2) & "/" & Mid(P_Dt1, 9, 2))
        dt2 = CDate(Mid(P_Dt2, 4, 2) & "/" & Mid(P_Dt2, 1, 2) & "/" & Mid(P_Dt2, 9, 2))


        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim L As Integer
        Dim qsno As String
        Dim m_Acname As String
        Dim m_Qty As String
        Dim m_party As String, m_party1 As String
        Dim m_tmp As String
        Dim m_store As String
        Dim PERD As String
        Dim m_qtype2 As String
        Dim seriestr As String
        Dim seriestr2 As String
        Dim mslname As String
        Dim SSCOND As String
        Dim MTSCOND As String
        Dim invsiz As String
        Dim mssize As Integer
        Dim mtsize As Integer
        Const taxfld As String = "+sum(PRODTAX)"

        Dim OrdTp As String

        Dim m_Process As Integer, m_Perd As Integer
        Dim m_ProcessStep As Integer
        Dim tstr As String, tcaption As String
        Dim rstr As String


        Dim rsHeader As Recordset
        Dim rsHeader2 As Recordset
        Dim hstr1 As String
        Dim hstr2 As String
        Dim hstr3 As String
        Dim W_FMLA As String
        Dim T_Cdis As String
        Dim colhdr(10) As String


        Dim hdgntn As String

        myform.Show()
        myform.Text = "Bill Wise Profit Analysis"

        If H_CDT1 = cdt1 Then
            myform.Label3.Font = New Font(CStr(myform.Label3.Font.name), CSng(myform.Label3.Font.size), FontStyle.Bold)
            myform.Label3.Text = "Profit Analysis, Bill Wise From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        Else
            myform.Label3.Font = New Font(CStr(myform.Label3.Font.name), CSng(myform.Label3.Font.size), FontStyle.Bold)
            myform.Label3.Text = "Profit Analysis, Bill Wise From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If

        j = 1
        seriestr = "'S' as a1,val(mid(invno," & j.ToString.Trim & ")) as a2,"
        W_OPT = "SELECT * FROM parameter"
        rsHeader3.Open(W_OPT, oconn, CursorTypeEnum.adOpenStatic)
        If rsHeader3.Fields("SaleReportWord").Value <> "" Then
            hstr3 = rsHeader3.Fields("SaleReportWord").Value & "-"
        End If
        If rsHeader3.Fields("ToutReportWord").Value <> "" Then
            hstr2 = rsHeader3.Fields("ToutReportWord").Value & "-"
        End If

        invsiz = rsHeader3.Fields("BillSeriesSize").Value

        mtsize = 1
        seriestr = "'S' as a1, val(mid(invno," & invsiz.ToString.Trim & ")) as a2,"
        seriestr2 = "'T' as a1, val(mid(invno," & mtsize.ToString.Trim & ")) as a2,"

        ' Process Definition-----Start
        Dim tl_d As Integer
        tl_d = 1000
        m_ProcessStep = m_ProcessStep + 1
        m_Process = m_Process + 1
        Dim tp_d As String
        tp_d = CStr(m_Process)
        rstr = "Profit Report Bill wise From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        If Val(tp_d) = 1 Then
            m_Perd = pmsSetProcess("Please Wait !!! Preparing Report.....", rstr)
        End If
        tstr = "Gathering Information....."
        ' Process Definition-----End

        Dim strperd As String
        Dim strperd1 As String
        W_CND = ""
        SSCOND = ""
        W_OPT = ""
        strperd1 = ""

        If CDbl(qtype) = 2 Then
            W_OPT = " select creditdate from credit where creditdate not in(select distinct invdate from sale where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #)"
        ElseIf CDbl(qtype) = 3 Then
            W_OPT = " select creditdate from credit where creditdate not in(select distinct invdate from Transferout where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #)"
        ElseIf CDbl(qtype) = 1 Then
            strperd = " select creditdate from credit where creditdate not in(select distinct invdate from sale where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #)"
            strperd1 = " select creditdate from credit where creditdate not in(select distinct invdate from Transferout where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #)"
            W_OPT = "Select distinct creditdate from ( " & strperd & " union " & strperd1 & " )"
        End If

        If W_OPT <> "" Then
            rsTrnmain2 = Nothing
            rsTrnmain2 = New Recordset
            rsTrnmain2.Open(W_OPT, oconn, CursorTypeEnum.adOpenStatic)
            If rsTrnmain2.RecordCount > 0 Then
                If CDbl(qtype) = 2 Then
                    W_CND = " and Credit.Creditdate not in(select distinct creditdate from credit where creditdate not in(select distinct invdate from sale where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #))"
                ElseIf CDbl(qtype) = 3 Then
                    W_CND = " and Credit.Creditdate not in(select distinct creditdate from credit where creditdate not in(select distinct invdate from Transferout where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #))"
                ElseIf CDbl(qtype) = 1 Then
                    W_CND = " and Credit.Creditdate not in( " & W_OPT & " )"
                End If
            End If
        End If

        W_OPT = ""

        If CDbl(qtype) = 3 Then
            W_OPT = " select distinct sale.invdate  from salesreturndetail inner join sale on salesreturndetail.creditno=sale.invno where invdate  in(select distinct invdate from transferout where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #)"
        End If

        If W_OPT <> "" Then
            rsTrnmain2 = Nothing
            rsTrnmain2 = New Recordset
            rsTrnmain2.Open(W_OPT, oconn, CursorTypeEnum.adOpenStatic)
            If rsTrnmain2.RecordCount > 0 Then
                If CDbl(qtype) = 3 Then
                    SSCOND = " and sale.invdate in(select distinct sale.invdate  from salesreturndetail inner join sale on salesreturndetail.creditno=sale.invno where invdate  in(select distinct invdate from transferout where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #))"
                End If
            End If
        End If


        W_OPT = ""
        strperd1 = ""

        Dim cdisstr As String

        cdisstr = ""
        If CDbl(CDIS) = 1 Then
            cdisstr = "-sum(cdis)"
        End If

        Dim sc_combine As String, sc_pqry As String, pq_bilno As String

        sc_combine = ""
        sc_pqry = ""
        pq_bilno = ""
        strperd = ""

        If S_RET = 1 Then
            sc_combine = ",'0.00' as [F5 GROSS1],'0.00' as [S-F5 MARGIN1]"
            If CBool(IN_CDT) Then sc_combine = ",'0.00' as [CR GROSS1],'0.00' as [CR COST1],'0.00' as [CR MARGIN1],'0.00' as [S-C MARGIN1]" & sc_combine
            sc_pqry = ", sum([F5 GROSS1]) as [F5 GROSS] ,Format(((sum([SALE VALUE1]))-sum([COST VALUE1])" & cdisstr & ")-sum([F5 GROSS1]),'########0.00') as [S-F5 MARGIN] "
            pq_bilno = ", sum([F5 GROSS]) as [F5 GROSS2] ,Format(sum([S-F5 MARGIN]),'########0.00') as [S-F5 MARGIN2] "
            If CDbl(Stp) = 0 Then
                strperd1 = " UNION ALL SELECT invdate as invdate1,invno,pname,cty,spname, " & _
                          "'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],  '0.00' AS [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis, " & _
                          "  sgross as [F5 GROSS1],'0.00' as [S-F5 MARGIN1],TYPE,CSNO,AUTOINC,'0.00' as discunt" & _
                          " from(SELECT sale.invdate,'SALE-' + sale.invno as invno,party.pname,party.city AS CTY,party1.pname as spname," & _
                           "SALE.cgross AS sgross,'S2' as type,SALE.csno,sale.autoinc " & _
                           "  FROM (SALE left join party on sale.pcode=party.pcode)left join party as party1 on sale.salespersonno=party1.pcode " & _
                          "  where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # " & SSCOND & "  )" & _
                          " group by invdate,invno,pname,CTY,spname,sgross,type,csno,autoinc"

                If CBool(IN_CDT) Then
                    strperd1 = " UNION ALL SELECT invdate as invdate1,invno,pname,cty,spname, " & _
                          "'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],  '0.00' AS [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis," & _
                          "'0.00' as [CR GROSS1],'0.00' as [CR COST1],'0.00' as [CR MARGIN1],'0.00' as [S-C MARGIN1], " & _
                          "  sgross as [F5 GROSS1],'0.00' as [S-F5 MARGIN1],TYPE,CSNO,AUTOINC,'0.00' as discunt" & _
                          " from(SELECT sale.invdate,'SALE-' + sale.invno as invno,party.pname,party.city AS CTY,party1.pname as spname," & _
                           "SALE.cgross AS sgross,'S2' as type,SALE.csno,sale.autoinc " & _
                           "  FROM (SALE left join party on sale.pcode=party.pcode)left join party as party1 on sale.salespersonno=party1.pcode " & _
                          "  where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # " & SSCOND & "  )" & _
                          " group by invdate,invno,pname,CTY,spname,sgross,type,csno,autoinc"
                End If
            Else
                strperd1 = " UNION ALL SELECT invdate as invdate1,invno,pname,cty,spname, " & _
                       "'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],  '0.00' AS [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis, " & _
                       "  sgross as [F5 GROSS1],'0.00' as [S-F5 MARGIN1],TYPE,CSNO,AUTOINC,Sum(discount) as discunt" & _
                       " from(SELECT sale.invdate,'SALE-' + sale.invno as invno,party.pname,party.city AS CTY,party1.pname as spname," & _
                          "SALE.cgross AS sgross,sum(salesreturndetail.quantity) as sqty2, " & _
                           " " & P_SRS & " as netrate,'S2' as type,SALE.csno,sale.autoinc,salesreturndetail.discount FROM (((SALE left join party on sale.pcode=party.pcode)left join party as party1 on sale.salespersonno=party1.pcode)" & _
                          " LEFT JOIN salesreturndetail ON SALE.invno = salesreturndetail.creditno)  LEFT JOIN stock ON (salesreturndetail.batchno = stock.batchno) AND (salesreturndetail.pno1 = stock.pno1) where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # " & SSCOND & " and salesreturndetail.quantity > 0 " & _
                          " group by sale.invdate,sale.invno,party.pname,party.city,party1.pname,SALE.cgross,sale.type,SALE.csno,sale.autoinc,salesreturndetail.discount )" & _
                       " group by invdate,invno,pname,CTY,spname,sgross,type,csno,autoinc"

                If CBool(IN_CDT) Then
                    strperd1 = " UNION ALL SELECT invdate as invdate1,invno,pname,cty,spname, " & _
                     "'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],  '0.00' AS [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis," & _
                      "'0.00' as [CR GROSS1],'0.00' as [CR COST1],'0.00' as [CR MARGIN1],'0.00' as [S-C MARGIN1], " & _
                     "  sgross as [F5 GROSS1],'0.00' as [S-F5 MARGIN1],TYPE,CSNO,AUTOINC,Sum(discount) as discunt" & _
                     " from(SELECT sale.invdate,'SALE-' + sale.invno as invno,party.pname,party.city AS CTY,party1.pname as spname," & _
                          "SALE.cgross AS sgross,sum(salesreturndetail.quantity) as sqty2, " & _
                           " " & P_SRS & " as netrate,'S2' as type,SALE.csno,sale.autoinc,salesreturndetail.discount FROM (((SALE left join party on sale.pcode=party.pcode)left join party as party1 on sale.salespersonno=party1.pcode)" & _
                          " LEFT JOIN salesreturndetail ON SALE.invno = salesreturndetail.creditno)  LEFT JOIN stock ON (salesreturndetail.batchno = stock.batchno) AND (salesreturndetail.pno1 = stock.pno1) where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # " & SSCOND & "  and salesreturndetail.quantity > 0 " & _
                          " group by sale.invdate,sale.invno,party.pname,party.city,party1.pname,SALE.cgross,sale.type,SALE.csno,sale.autoinc,salesreturndetail.discount )" & _
                       " group by invdate,invno,pname,CTY,spname,sgross,type,csno,autoinc"
                End If
            End If
        End If

        Dim wd_net As String

        wd_net = ""

        If WD Then
            wd_net = " ,Format(([NET SALE] + Sum(discunt)),'#0.00') as [NET SALE(WD)],Format(((([NET SALE(WD)]- [COST VALUE])/[COST VALUE])* 100),'#0.00') as [NET MARGIN % (WD)],Format(([NET SALE(WD)]-[COST VALUE]),'#0.00') as [NET MARGIN (WD)] "
        End If

        If CDbl(qtype) = 2 Then
            W_OPT = "Select invno As [BILL NO],Format(invdate1,'dd/MM/yy') as [DATE],pname as PARTY,cty as [CITY], Format(sum([GROSS VALUE1]),'########0.00') AS  [GROSS VALUE]," & _
                        "Format(sum([SALE VALUE1]),'########0.00') AS [SALE VALUE],  Format(sum([COST VALUE1]),'########0.00') AS [COST VALUE]," & _
                        "Format(sum([SALE VALUE1]-[COST VALUE1]),'########0.00') as [MARGIN VALUE]," & _
                        "Format(((sum([SALE VALUE1]-[COST VALUE1])*100)/sum([COST VALUE1])) ,'########0.00')as [Margin %], " & _
                        " Format(sum(PRODTAX),'########0.00') AS [TAX], Format (sum([SALE VALUE1]) " & taxfld & ",'########0.00') as [NET SALE]," & _
                        "Format(((((sum([SALE VALUE1]) " & taxfld & ")-sum([COST VALUE1]))*100)/sum([COST VALUE1])) ,'########0.00')as [NET MARGIN %], " & _
                        " Format(((sum([SALE VALUE1]) " & taxfld & ")-sum([COST VALUE1]) " & cdisstr & "),'########0.00')  as [MARAGIN AMT]  " & sc_pqry & _
                        " ,spname as [SALES EXC] " & wd_net & " ,[type] as TYPE1,csno AS [CSNUM],autoinc AS [AUTONUM] " & _
                        " FROM( select invdate as invdate1,'" & hstr3 & "'  + sale.invno as invno,party.pname,party.city AS CTY,party1.pname as spname,Sum((saledetail.amount-saledetail.discount)+saledetail.tax) as [GROSS VALUE1], " & _
                        "Sum((saledetail.amount)-saledetail.discount) AS [SALE VALUE1],'0.00' as [COST VALUE1],Sum(saledetail.tax) as PRODTAX,sale.cashdiscount as cdis " & sc_combine & " ,'S2' as type,SALE.csno,sale.autoinc,Sum(saledetail.discount) as discunt from " & _
                        " (( sale left join saledetail ON sale.invno=saledetail.invno)left join party on sale.pcode=party.pcode)left join party as party1 on sale.salespersonno=party1.pcode " & _
                        " where  SALE.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & "# group by invdate,sale.invno,party.pname,party.city,party1.pname,sale.gross,sale.prodwisetax,sale.cashdiscount,sale.type,SALE.csno,sale.autoinc " & _
                        " UNION ALL " & _
                        " Select  INVDATE As invdate1,invno,pname,cty,spname,'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],sum((saledetail.QUANTITY+saledetail.FREEQUANTITY)*netrate) as [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis " & sc_combine & " ,type,csno,autoinc,'0.00' as discunt  " & _
                        " from(SELECT SALE.INVDATE,'" & hstr3 & "' + sale.invno as invno,party.pname,party.city AS CTY,party1.pname as spname, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, " & P_SRS & " as netrate, saledetail.recpos,'S2' as type,SALE.csno,sale.autoinc,saledetail.discount " & _
                         " FROM ((( saledetail inner JOIN sale ON sale.invno=saledetail.invno)inner join party on sale.pcode=party.pcode)LEFT join party as party1 on sale.salespersonno=party1.pcode) inner JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and stock.batchno = saledetail.batchno)  " & _
                        " where sale.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by SALE.INVDATE, sale.invno,party.pname,party.city,party1.pname, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, saledetail.recpos,sale.type,SALE.csno,sale.autoinc,saledetail.discount)" & _
                         " group by invdate,invno,pname,cty,spname,type,csno,autoinc  " & strperd & strperd1 & ") Group by  invno,invdate1,pname,CTY,spname,type,csno,autoinc order by invdate1,csno"

        ElseIf CDbl(qtype) = 3 Then
            W_OPT = "Select  invno As [BILL NO],Format(invdate1,'dd/MM/yy') as [DATE],pname as PARTY,cty as [CITY], Format(sum([GROSS VALUE1]),'########0.00') AS  [GROSS VALUE]," & _
                        "Format(sum([SALE VALUE1]),'########0.00') AS [SALE VALUE],  Format(sum([COST VALUE1]),'########0.00') AS [COST VALUE]," & _
                        "Format(sum([SALE VALUE1]-[COST VALUE1]),'########0.00') as [MARGIN VALUE]," & _
                        "Format(((sum([SALE VALUE1]-[COST VALUE1])*100)/sum([COST VALUE1])) ,'########0.00')as [Margin %], " & _
                        " Format(sum(PRODTAX),'########0.00') AS [TAX], Format (sum([SALE VALUE1]) " & taxfld & ",'########0.00') as [NET SALE]," & _
                        "Format(((((sum([SALE VALUE1]) " & taxfld & ")-sum([COST VALUE1]))*100)/sum([COST VALUE1])) ,'########0.00')as [NET MARGIN %], " & _
                        " Format(((sum([SALE VALUE1]) " & taxfld & ")-sum([COST VALUE1])" & cdisstr & "),'########0.00')  as [MARAGIN AMT]  " & sc_pqry & " ,spname As [SALES EXC] " & wd_net & " " & _
                        " ,[type] As TYPE1,csno As [CSNUM],autoinc As [AUTONUM] " & _
                        " from(Select invdate As invdate1,'" & hstr2 & "' + Transferout.invno as invno,party.pname,party.city AS CTY,party1.pname as spname,Sum((Transferoutdetail.amount-Transferoutdetail.discount)+Transferoutdetail.tax) as [GROSS VALUE1], " & _
                        " sum((Transferoutdetail.amount)-Transferoutdetail.discount) AS [SALE VALUE1],'0.00' as [COST VALUE1],Sum(Transferoutdetail.tax) as PRODTAX,Transferout.cashdiscount as cdis " & sc_combine & ",'S1' as type,Transferout.csno,Transferout.autoinc,Sum(Transferoutdetail.discount) as discunt" & _
                        " from   (((Transferout left join Transferoutdetail ON Transferout.invno=Transferoutdetail.invno)left join party on Transferout.pcode=party.pcode)left join party as party1 on Transferout.salespersonno=party1.pcode) WHERE  Transferout.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & "#  group by invdate,Transferout.invno,party.pname,party.city,party1.pname,Transferout.gross,Transferout.prodwisetax,Transferout.cashdiscount,Transferout.type,Transferout.csno,Transferout.autoinc,Transferoutdetail.discount  union ALL " & _
                        " Select INVDATE As invdate1,invno,pname,cty,spname,'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],sum((Transferoutdetail.QUANTITY+Transferoutdetail.FREEQUANTITY)*netrate) as [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis " & sc_combine & ",type,csno,autoinc,'0.00' as discunt " & _
                        " from(SELECT Transferout.INVDATE, '" & hstr2 & "' +   Transferout.invno as invno,party.pname,party.city AS CTY,party1.pname as spname, Transferoutdetail.pno1, Transferoutdetail.QUANTITY, TransferoutDETAIL.FREEQUANTITY, " & P_SRS & " as netrate, Transferoutdetail.recpos,'S1' as type,Transferout.csno,Transferout.autoinc,Transferoutdetail.discount " & _
                        " FROM ((( Transferoutdetail inner JOIN Transferout ON Transferout.invno=Transferoutdetail.invno)inner join party on Transferout.pcode=party.pcode)LEFT join party as party1 on Transferout.salespersonno=party1.pcode) inner JOIN stock ON (stock.PNO1=TransferoutDETAIL.PNO1 and stock.batchno = Transferoutdetail.batchno)  " & _
                        " where  Transferout.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & "#  group by Transferout.INVDATE, Transferout.invno,party.pname,party.city,party1.pname, Transferoutdetail.pno1, Transferoutdetail.QUANTITY, TransferoutDETAIL.FREEQUANTITY,Transferoutdetail.recpos,Transferout.type,Transferout.csno,Transferout.autoinc,Transferoutdetail.discount)" & _
                        " group by invdate,invno,pname,cty,spname,type,csno,autoinc  " & strperd & strperd1 & " )  Group by  invno,invdate1,pname,CTY,spname,type,csno,autoinc order by invdate1,csno"
        ElseIf CDbl(qtype) = 1 Then
            W_OPT = "Select  invno as [BILL NO],Format(invdate1,'dd/MM/yy') as [DATE],pname as PARTY,cty as [CITY], Format(sum([GROSS VALUE1]),'########0.00') AS  [GROSS VALUE]," & _
                        "Format(sum([SALE VALUE1]),'########0.00') AS [SALE VALUE],  Format(sum([COST VALUE1]),'########0.00') AS [COST VALUE]," & _
                        "Format(sum([SALE VALUE1]-[COST VALUE1]),'########0.00') as [MARGIN VALUE]," & _
                        "Format(((sum([SALE VALUE1]-[COST VALUE1])*100)/sum([COST VALUE1])) ,'########0.00')as [Margin %], " & _
                        " Format(sum(PRODTAX),'########0.00') AS [TAX], Format (sum([SALE VALUE1]) " & taxfld & ",'########0.00') as [NET SALE]," & _
                        "Format(((((sum([SALE VALUE1]) " & taxfld & ")-sum([COST VALUE1]))*100)/sum([COST VALUE1])) ,'########0.00')as [NET MARGIN %], " & _
                        " Format(((sum([SALE VALUE1]) " & taxfld & ")-sum([COST VALUE1])" & cdisstr & "),'########0.00')  as [MARAGIN AMT]   " & vbCrLf & _
                        "             " & sc_pqry & " ,spname as [SALES EXC] " & wd_net & " ,[type] as TYPE1,csno AS [CSNUM],autoinc AS [AUTONUM] " & _
                        " FROM(select invdate as invdate1,'" & hstr3 & "' + sale.invno as invno,party.pname,party.city AS CTY,party1.pname as spname,Sum((saledetail.amount-saledetail.discount)+saledetail.tax) as [GROSS VALUE1]," & _
                        " sum((saledetail.amount)-saledetail.discount) AS [SALE VALUE1],'0.00' as [COST VALUE1],Sum(saledetail.tax) as PRODTAX,sale.cashdiscount as cdis " & sc_combine & " ,'S2' as type,SALE.csno,sale.autoinc,Sum(saledetail.discount) as discunt   from " & _
                        " (( sale left join saledetail ON sale.invno=saledetail.invno)left join party on sale.pcode=party.pcode)left join party as party1 on sale.salespersonno=party1.pcode" & _
                        "  where SALE.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & "# group by invdate,sale.invno,party.pname,party.city,party1.pname,sale.gross,sale.prodwisetax,sale.cashdiscount,sale.type,SALE.csno,sale.autoinc,saledetail.discount " & _
                        " UNION ALL " & _
                        " SELECT INVDATE as invdate1,invno,pname,cty,spname,'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],sum((saledetail.QUANTITY+saledetail.FREEQUANTITY)*netrate) as [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis " & sc_combine & " ,type,csno,autoinc,'0.00' as discunt   from(SELECT SALE.INVDATE,'" & hstr3 & "' + sale.invno as invno,party.pname,party.city AS CTY,party1.pname as spname, saledetail.pno1, saledetail.QUANTITY," & _
                        " SALEDETAIL.FREEQUANTITY, " & P_SRS & " as netrate, saledetail.recpos,'S2' as type,SALE.csno,sale.autoinc,saledetail.discount " & _
                        " FROM ((( saledetail inner JOIN sale ON sale.invno=saledetail.invno)inner join party on sale.pcode=party.pcode)LEFT join party as party1 on sale.salespersonno=party1.pcode) inner JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and stock.batchno = saledetail.batchno) " & _
                        " where sale.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & "# group by SALE.INVDATE, sale.invno,party.pname,party.city,party1.pname, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, saledetail.recpos,sale.type,SALE.csno,sale.autoinc,saledetail.discount)" & _
                        " group by invdate,invno,pname,cty,spname,type,csno,autoinc " & _
                        " UNION ALL " & _
                        " select invdate as invdate1,'" & hstr2 & "' + Transferout.invno as invno,party.pname,party.city AS CTY,party1.pname as spname,Sum((Transferoutdetail.amount-Transferoutdetail.discount)+Transferoutdetail.tax) as [GROSS VALUE1]," & _
                        " sum((Transferoutdetail.amount)-Transferoutdetail.discount) AS [SALE VALUE1],'0.00' as [COST VALUE1],Sum(Transferoutdetail.tax) as PRODTAX,Transferout.cashdiscount as cdis " & sc_combine & " ,'S1' as type,Transferout.csno,Transferout.autoinc,Sum(Transferoutdetail.discount) as discunt from   " & _
                        "(( Transferout left join Transferoutdetail ON Transferout.invno=Transferoutdetail.invno)left join party on Transferout.pcode=party.pcode)left join party as party1 on Transferout.salespersonno=party1.pcode" & _
                        "  where Transferout.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & " # group by invdate,Transferout.invno,party.pname,party.city,party1.pname,Transferout.gross,Transferout.prodwisetax,Transferout.cashdiscount,Transferout.type,Transferout.csno,Transferout.autoinc,Transferoutdetail.discount " & _
                        " UNION ALL " & _
                        " SELECT INVDATE as invdate1,invno,pname,cty,spname,'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],sum((Transferoutdetail.QUANTITY+Transferoutdetail.FREEQUANTITY)*netrate) as [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis " & sc_combine & "  ,type,csno,autoinc,'0.00' as discunt " & _
                        " from(SELECT Transferout.INVDATE, '" & hstr2 & "' +  Transferout.invno as invno,party.pname,party.city AS CTY,party1.pname as spname, Transferoutdetail.pno1, Transferoutdetail.QUANTITY, TransferoutDETAIL.FREEQUANTITY, " & P_SRS & " as netrate, Transferoutdetail.recpos,'S1' as type,Transferout.csno,Transferout.autoinc,Transferoutdetail.discount " & _
                        " FROM ((( Transferoutdetail inner JOIN Transferout ON Transferout.invno=Transferoutdetail.invno)inner join party on Transferout.pcode=party.pcode)LEFT join party as party1 on Transferout.salespersonno=party1.pcode) inner JOIN stock ON (stock.PNO1=TransferoutDETAIL.PNO1 and stock.batchno = Transferoutdetail.batchno) " & _
                        " where Transferout.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & "# group by Transferout.INVDATE, Transferout.invno,party.pname,party.city,party1.pname, Transferoutdetail.pno1, Transferoutdetail.QUANTITY, TransferoutDETAIL.FREEQUANTITY, Transferoutdetail.recpos,Transferout.type,Transferout.csno,Transferout.autoinc,Transferoutdetail.discount)" & _
                        " group by invdate,invno,pname,cty,spname,type,csno,autoinc  " & strperd & strperd1 & " ) Group by  invno,invdate1,pname,CTY,spname,type,csno,autoinc order by invdate1,type,csno"
        End If

        rsTrnmain2 = Nothing
        rsTrnmain2 = New Recordset
        W_OPT = ApplyProfitBillWiseSeriesFilter(W_OPT, SeriesVal, P_Dt1, P_Dt2)
        rsTrnmain2.Open(W_OPT, oconn, CursorTypeEnum.adOpenStatic)

        If rsTrnmain2.RecordCount <= 0 Then
            MsgBox("No Transaction Found!!, Exiting")
        Else
            If pmsProcessStatus(m_Perd, "") Then
                oconn.Close()
                Exit Function
            End If


            If Not rsTrnmain2 Is Nothing Then
                myform.MSHFlexGrid1.rows = rsTrnmain2.RecordCount + 1
                tcaption = rsTrnmain2.GetString(, rsTrnmain2.RecordCount, "", "", "").Replace(ControlChars.CrLf, "")
                myform.MSHFlexGrid1.set_Cols(rsTrnmain2.Fields.Count)
                For j = 0 To rsTrnmain2.Fields.Count - 1
                    myform.MSHFlexGrid1.set_TextMatrix(0, j, rsTrnmain2.Fields.Item(j).Name)
                    myform.MSHFlexGrid1.set_colwidth(j, 1700)
                Next
                myform.MSHFlexGrid1.fixedrows = 1
                myform.MSHFlexGrid1.row = 1
                myform.MSHFlexGrid1.col = 0
                myform.MSHFlexGrid1.rowsel() = myform.MSHFlexGrid1.rows() - 1
                myform.MSHFlexGrid1.colsel() = myform.MSHFlexGrid1.get_cols() - 1
                myform.MSHFlexGrid1.clip = tcaption
                myform.MSHFlexGrid1.rowsel() = myform.MSHFlexGrid1.row()
                myform.MSHFlexGrid1.colsel() = myform.MSHFlexGrid1.col()
            End If


            myform.MSHFlexGrid1.set_Colwidth(0, 1200)
            myform.MSHFlexGrid1.set_Colwidth(1, 1200)
            myform.MSHFlexGrid1.set_Colwidth(2, 2200)
            myform.MSHFlexGrid1.set_ColAlignment(0, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            myform.MSHFlexGrid1.set_ColAlignment(1, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
            myform.MSHFlexGrid1.set_ColAlignment(2, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)
            myform.MSHFlexGrid1.set_ColAlignment(3, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(3, 1)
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
            myform.MSHFlexGrid1.set_ColAlignment(10, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(10, 7)
            myform.MSHFlexGrid1.set_ColAlignment(11, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(11, 7)
            myform.MSHFlexGrid1.set_ColAlignment(12, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(12, 7)
            myform.MSHFlexGrid1.set_ColAlignment(13, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(13, 1)

            If CBool(IN_CDT) Then
                myform.MSHFlexGrid1.set_ColWidth(15, 1500)
                myform.MSHFlexGrid1.set_ColWidth(16, 1500)
                myform.MSHFlexGrid1.set_ColWidth(17, 1500)
                myform.MSHFlexGrid1.set_ColWidth(18, 1500)
                myform.MSHFlexGrid1.set_ColAlignment(15, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(15, 7)
                myform.MSHFlexGrid1.set_ColAlignment(16, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(16, 7)
                myform.MSHFlexGrid1.set_ColAlignment(17, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(17, 7)
            End If
            Dim pt_col As Integer

            If CBool(IN_CDT) Then
                pt_col = 18
            Else
                pt_col = 14
            End If
            If S_RET = 1 Then
                myform.MSHFlexGrid1.set_ColWidth(pt_col, 1500)
                myform.MSHFlexGrid1.set_ColWidth(pt_col + 1, 1500)
                myform.MSHFlexGrid1.set_ColAlignment(pt_col, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(pt_col, 7)
                myform.MSHFlexGrid1.set_ColAlignment(pt_col + 1, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(pt_col + 1, 7)
            End If
            Dim stuffstr As String
            Dim tcnt2 As Double, tcnt4 As Double, tcost As Double, tfret As Double
            stuffstr = String.Empty
            tcnt2 = 0
            tcnt4 = 0
            tcost = 0
            tfret = 0
            Dim mdt1 As New DataTable
            Dim mstr As String, mstr2 As String
            Dim m_rate As Double, m_rate2 As Double, m_rate3 As Double
            Dim m_rate6 As Double

            mstr = ""
            mstr2 = CStr(0)
            m_rate = 0
            m_rate2 = 0
            m_rate3 = 0
            m_rate6 = 0


            If WD Then
                For i = 0 To myform.MSHFlexGrid1.get_cols() - 1
                    mstr2 = myform.MSHFlexGrid1.get_TextMatrix(0, i)
                    If mstr2 = "COST VALUE" Then
                        m_rate6 = CInt(i)
                    End If
                    If mstr2 = "NET SALE(WD)" Then
                        m_rate = CInt(i)
                        myform.MSHFlexGrid1.set_ColWidth(m_rate, 1700)
                        myform.MSHFlexGrid1.set_ColAlignment(m_rate, 7)
                    End If
                    If mstr2 = "NET MARGIN % (WD)" Then
                        m_rate2 = CInt(i)
                        myform.MSHFlexGrid1.set_ColWidth(m_rate2, 2150)
                        myform.MSHFlexGrid1.set_ColAlignment(m_rate2, 7)
                    End If
                    If mstr2 = "NET MARGIN (WD)" Then
                        m_rate3 = CInt(i)
                        myform.MSHFlexGrid1.set_ColWidth(m_rate3, 2150)
                        myform.MSHFlexGrid1.set_ColAlignment(m_rate3, 7)
                    End If
                Next
                For j = 0 To myform.MSHFlexGrid1.Rows - 2
                    mstr = myform.MSHFlexGrid1.get_TextMatrix(j + 1, 0)
                    If mstr.Contains("TOTAL") Then
                        Exit For
                    End If
                    tfret = tfret + Val(myform.MSHFlexGrid1.get_TextMatrix(j + 1, m_rate6))
                    tcnt2 = tcnt2 + Val(myform.MSHFlexGrid1.get_TextMatrix(j + 1, m_rate)) ' Sale Value
                    tcnt4 = tcnt4 + Val(myform.MSHFlexGrid1.get_TextMatrix(j + 1, m_rate3)) ' Margin (WD)
                Next
            End If

            If CDbl(qtype) = 2 Then
                W_OPT = "Select  Format(sum([GROSS VALUE1]),'########0.00') AS  [GROSS VALUE],Format(sum([SALE VALUE1]),'########0.00') AS [SALE VALUE],  Format(sum([COST VALUE1]),'########0.00') AS [COST VALUE],Format(sum([SALE VALUE1]-[COST VALUE1]),'########0.00') as [MARGIN VALUE],Format(((sum([SALE VALUE1]-[COST VALUE1])*100)/sum([COST VALUE1])) ,'########0.00')as [Margin %],  Format(sum(PRODTAX),'########0.00') AS [TAX], Format (sum([SALE VALUE1]) " & taxfld & ",'########0.00') as [NET SALE],Format(((((sum([SALE VALUE1]) " & taxfld & ")-sum([COST VALUE1]))*100)/sum([COST VALUE1])) ,'########0.00')as [NET MARGIN %],  Format(((sum([SALE VALUE1]) " & taxfld & ")-sum([COST VALUE1])" & cdisstr & "),'########0.00')  as [MARAGIN AMT]  " & sc_pqry & " " & _
                        "  FROM(select invdate as invdate1,'" & hstr3 & "' + sale.invno as invno,party.pname,party.city AS CTY,party1.pname as spname,sale.gross as [GROSS VALUE1], " & _
                            "sum((saledetail.amount)-discount) AS [SALE VALUE1],'0.00' as [COST VALUE1],sale.prodwisetax as PRODTAX,sale.cashdiscount as cdis " & sc_combine & " ,'S2' as type,SALE.csno,sale.autoinc,'0.00' as discunt " & _
                            "from  (( sale left join saledetail ON sale.invno=saledetail.invno)left join party on sale.pcode=party.pcode)left join party as party1 on sale.salespersonno=party1.pcode " & _
                            " where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #" & _
                            " group by invdate,sale.invno,party.pname,party.city,party1.pname,sale.gross,sale.prodwisetax,sale.cashdiscount,sale.type,SALE.csno,sale.autoinc " & _
                            " UNION ALL " & _
                            " SELECT INVDATE as invdate1,invno,pname,cty,spname,'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],sum((saledetail.QUANTITY+saledetail.FREEQUANTITY)*netrate) as [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis " & sc_combine & " ,type,csno,autoinc,'0.00' as discunt   from(SELECT SALE.INVDATE,'" & hstr3 & "' + sale.invno as invno,party.pname,party.city AS CTY,party1.pname as spname, saledetail.pno1, saledetail.QUANTITY," & _
                             " SALEDETAIL.FREEQUANTITY, " & P_SRS & " as netrate, saledetail.recpos,'S2' as type,SALE.csno,sale.autoinc " & _
                            " FROM ((( saledetail inner JOIN sale ON sale.invno=saledetail.invno)inner join party on sale.pcode=party.pcode)LEFT join party as party1 on sale.salespersonno=party1.pcode) inner JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and stock.batchno = saledetail.batchno) " & _
                            " where sale.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by SALE.INVDATE, sale.invno,party.pname,party.city,party1.pname, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, saledetail.recpos,sale.type,SALE.csno,sale.autoinc)" & _
                             " group by invdate,invno,pname,cty,spname,type,csno,autoinc  " & strperd & strperd1 & " ) "
            ElseIf CDbl(qtype) = 3 Then
                W_OPT = "Select   Format(sum([GROSS VALUE1]),'########0.00') AS  [GROSS VALUE],Format(sum([SALE VALUE1]),'########0.00') AS [SALE VALUE],  Format(sum([COST VALUE1]),'########0.00') AS [COST VALUE],Format(sum([SALE VALUE1]-[COST VALUE1]),'########0.00') as [MARGIN VALUE],Format(((sum([SALE VALUE1]-[COST VALUE1])*100)/sum([COST VALUE1])) ,'########0.00')as [Margin %],  Format(sum(PRODTAX),'########0.00') AS [TAX], Format (sum([SALE VALUE1]) " & taxfld & ",'########0.00') as [NET SALE],Format(((((sum([SALE VALUE1]) " & taxfld & ")-sum([COST VALUE1]))*100)/sum([COST VALUE1])) ,'########0.00')as [NET MARGIN %],  Format(((sum([SALE VALUE1]) " & taxfld & ")-sum([COST VALUE1])" & cdisstr & "),'########0.00')  as [MARAGIN AMT] " & sc_pqry & _
                            "  FROM(select invdate as invdate1,'" & hstr2 & "' + Transferout.invno as invno,party.pname,party.city AS CTY,party1.pname as spname,Transferout.gross as [GROSS VALUE1], " & _
                            "sum((Transferoutdetail.amount)-discount) AS [SALE VALUE1],'0.00' as [COST VALUE1],Transferout.prodwisetax as PRODTAX,Transferout.cashdiscount as cdis " & sc_combine & " ,'S1' as type,Transferout.csno,Transferout.autoinc,'0.00' as discunt " & _
                            "from   (( Transferout left join Transferoutdetail ON Transferout.invno=Transferoutdetail.invno)left join party on Transferout.pcode=party.pcode)left join party as party1 on Transferout.salespersonno=party1.pcode  " & _
                            "where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by invdate,Transferout.invno,party.pname,party.city,party1.pname,Transferout.gross,Transferout.prodwisetax,Transferout.cashdiscount,Transferout.type,Transferout.csno,Transferout.autoinc " & _
                            " UNION ALL " & _
                            " SELECT INVDATE as invdate1,invno,pname,cty,spname,'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],sum((Transferoutdetail.QUANTITY+Transferoutdetail.FREEQUANTITY)*netrate) as [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis " & sc_combine & "  ,type,csno,autoinc,'0.00' as discunt  from(SELECT Transferout.INVDATE, '" & hstr2 & "' +  Transferout.invno as invno,party.pname,party.city AS CTY,party1.pname as spname, Transferoutdetail.pno1, Transferoutdetail.QUANTITY, TransferoutDETAIL.FREEQUANTITY, " & P_SRS & " as netrate, Transferoutdetail.recpos,'S1' as type,Transferout.csno,Transferout.autoinc " & _
                            " FROM ((( Transferoutdetail inner JOIN Transferout ON Transferout.invno=Transferoutdetail.invno)inner join party on Transferout.pcode=party.pcode)LEFT join party as party1 on Transferout.salespersonno=party1.pcode) inner JOIN stock ON (stock.PNO1=TransferoutDETAIL.PNO1 and stock.batchno = Transferoutdetail.batchno) " & _
                            " where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by Transferout.INVDATE, Transferout.invno,party.pname,party.city,party1.pname, Transferoutdetail.pno1, Transferoutdetail.QUANTITY, TransferoutDETAIL.FREEQUANTITY, Transferoutdetail.recpos,Transferout.type,Transferout.csno,Transferout.autoinc)" & _
                            " group by invdate,invno,pname,cty,spname,type,csno,autoinc  " & strperd & strperd1 & " )"
            ElseIf CDbl(qtype) = 1 Then
                W_OPT = "Select  Format(sum([GROSS VALUE1]),'########0.00') AS  [GROSS VALUE],Format(sum([SALE VALUE1]),'########0.00') AS [SALE VALUE],  Format(sum([COST VALUE1]),'########0.00') AS [COST VALUE],Format(sum([SALE VALUE1]-[COST VALUE1]),'########0.00') as [MARGIN VALUE],Format(((sum([SALE VALUE1]-[COST VALUE1])*100)/sum([COST VALUE1])) ,'########0.00')as [Margin %],  Format(sum(PRODTAX),'########0.00') AS [TAX], Format (sum([SALE VALUE1]) " & taxfld & ",'########0.00') as [NET SALE],Format(((((sum([SALE VALUE1]) " & taxfld & ")-sum([COST VALUE1]))*100)/sum([COST VALUE1])) ,'########0.00')as [NET MARGIN %],  Format(((sum([SALE VALUE1]) " & taxfld & ")-sum([COST VALUE1])" & cdisstr & "),'########0.00')  as [MARAGIN AMT]  " & sc_pqry & " " & _
                            "  FROM(select invdate as invdate1,'" & hstr3 & "' + sale.invno as invno,party.pname,party.city AS CTY,party1.pname as spname,sale.gross as [GROSS VALUE1], " & _
                            "sum((saledetail.amount)-discount) AS [SALE VALUE1],'0.00' as [COST VALUE1],sale.prodwisetax as PRODTAX,sale.cashdiscount as cdis " & sc_combine & " ,'S2' as type,SALE.csno,sale.autoinc,'0.00' as discunt " & _
                            "from  (( sale left join saledetail ON sale.invno=saledetail.invno)left join party on sale.pcode=party.pcode)left join party as party1 on sale.salespersonno=party1.pcode  " & _
                            "where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by invdate,sale.invno,party.pname,party.city,party1.pname,sale.gross,sale.prodwisetax,sale.cashdiscount,sale.type,SALE.csno,sale.autoinc " & _
                            " UNION ALL " & _
                            " SELECT INVDATE as invdate1,invno,pname,cty,spname,'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],sum((saledetail.QUANTITY+saledetail.FREEQUANTITY)*netrate) as [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis " & sc_combine & " ,type,csno,autoinc,'0.00' as discunt   from(SELECT SALE.INVDATE,'" & hstr3 & "' + sale.invno as invno,party.pname,party.city AS CTY,party1.pname as spname, saledetail.pno1, saledetail.QUANTITY," & _
                            " SALEDETAIL.FREEQUANTITY, " & P_SRS & " as netrate, saledetail.recpos,'S2' as type,SALE.csno,sale.autoinc " & _
                            " FROM ((( saledetail inner JOIN sale ON sale.invno=saledetail.invno)inner join party on sale.pcode=party.pcode)LEFT join party as party1 on sale.salespersonno=party1.pcode) inner JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and stock.batchno = saledetail.batchno) " & _
                            " where sale.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by SALE.INVDATE, sale.invno,party.pname,party.city,party1.pname, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, saledetail.recpos,sale.type,SALE.csno,sale.autoinc)" & _
                            " group by invdate,invno,pname,cty,spname,type,csno,autoinc " & _
                            " UNION ALL " & _
                            " select invdate as invdate1,'" & hstr2 & "' + Transferout.invno as invno,party.pname,party.city AS CTY,party1.pname as spname,Transferout.gross as [GROSS VALUE1], " & _
                            "sum((Transferoutdetail.amount)-discount) AS [SALE VALUE1],'0.00' as [COST VALUE1],Transferout.prodwisetax as PRODTAX,Transferout.cashdiscount as cdis " & sc_combine & " ,'S1' as type,Transferout.csno,Transferout.autoinc,'0.00' as discunt from   " & _
                            "(( Transferout left join Transferoutdetail ON Transferout.invno=Transferoutdetail.invno)left join party on Transferout.pcode=party.pcode)left join party as party1 on Transferout.salespersonno=party1.pcode  " & _
                            "where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by invdate,Transferout.invno,party.pname,party.city,party1.pname,Transferout.gross,Transferout.prodwisetax,Transferout.cashdiscount,Transferout.type,Transferout.csno,Transferout.autoinc " & _
                            " UNION ALL " & _
                            " SELECT INVDATE as invdate1,invno,pname,cty,spname,'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],sum((Transferoutdetail.QUANTITY+Transferoutdetail.FREEQUANTITY)*netrate) as [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis " & sc_combine & "  ,type,csno,autoinc,'0.00' as discunt  from(SELECT Transferout.INVDATE, '" & hstr2 & "' +  Transferout.invno as invno,party.pname,party.city AS CTY,party1.pname as spname, Transferoutdetail.pno1, Transferoutdetail.QUANTITY, TransferoutDETAIL.FREEQUANTITY, " & P_SRS & " as netrate, Transferoutdetail.recpos,'S1' as type,Transferout.csno,Transferout.autoinc " & _
                            " FROM ((( Transferoutdetail inner JOIN Transferout ON Transferout.invno=Transferoutdetail.invno)inner join party on Transferout.pcode=party.pcode)LEFT join party as party1 on Transferout.salespersonno=party1.pcode) inner JOIN stock ON (stock.PNO1=TransferoutDETAIL.PNO1 and stock.batchno = Transferoutdetail.batchno) " & _
                            " where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by Transferout.INVDATE, Transferout.invno,party.pname,party.city,party1.pname, Transferoutdetail.pno1, Transferoutdetail.QUANTITY, TransferoutDETAIL.FREEQUANTITY, Transferoutdetail.recpos,Transferout.type,Transferout.csno,Transferout.autoinc)" & _
                            " group by invdate,invno,pname,cty,spname,type,csno,autoinc  " & strperd & strperd1 & " ) "

            End If

            rsTrnmain2 = Nothing
            W_OPT = ApplyProfitBillWiseSeriesFilter(W_OPT, SeriesVal, P_Dt1, P_Dt2)
            rsTrnmain2 = New Recordset
            rsTrnmain2.Open(W_OPT, oconn, CursorTypeEnum.adOpenStatic)
            myform.MSHFlexGrid1.rows() = myform.MSHFlexGrid1.rows() + 1
            j = myform.MSHFlexGrid1.rows()
            myform.MSHFlexGrid1.rows() = myform.MSHFlexGrid1.rows() + 1
            myform.MSHFlexGrid1.row = j
            myform.MSHFlexGrid1.col = 0
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(j, 0, "TOTAL:" & Val(j - 2))
            i = 0
            k = 4
            While i < rsTrnmain2.Fields.Count
                myform.MSHFlexGrid1.row = j
                myform.MSHFlexGrid1.col = k
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.set_TextMatrix(j, k, rsTrnmain2.Fields.Item(i).Value)
                i = i + 1
                k = k + 1
            End While
            If WD Then
                myform.MSHFlexGrid1.set_TextMatrix(j, m_rate, tcnt2)
                myform.MSHFlexGrid1.row = j
                myform.MSHFlexGrid1.col = m_rate
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(j, m_rate2, Format(Val(((tcnt2 - tfret) / tfret) * 100), "#0.00"))
                myform.MSHFlexGrid1.col = m_rate2
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(j, m_rate3, Format((tcnt4), "#.00"))
                myform.MSHFlexGrid1.col = m_rate3
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            End If


            myform.MSHFlexGrid1.rows() = myform.MSHFlexGrid1.rows() + 1
            If CDbl(m_check) = 0 Then
                myform.MSHFlexGrid1.set_ColPosition(7, myform.MSHFlexGrid1.get_cols() - 1)
                myform.MSHFlexGrid1.set_ColPosition(7, myform.MSHFlexGrid1.get_cols() - 1)
                myform.MSHFlexGrid1.set_cols(myform.MSHFlexGrid1.get_cols() - 2)
            End If
            myform.MSHFlexGrid1.set_cols(myform.MSHFlexGrid1.get_cols() - 3)
        End If
        pmsCloseProcess(m_Perd)
        Call WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)

        oconn.Close()

    End Function

End Class
