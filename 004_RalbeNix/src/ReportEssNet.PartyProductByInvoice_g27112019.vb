Imports System.Drawing
Partial Public Class ReportEssNet

    Public Sub PartyProductByInvoice_g27112019(ByVal includeCdt As Integer, ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Integer, ByVal P_PARTY As String, ByVal P_TPROD1 As String, ByVal P_Comp As String, ByVal P_group As String, ByVal c_omp As Integer, ByVal W_OPEN As Integer, ByVal h_cdt1 As Object, ByVal RACK As String, ByVal Show_Vat As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim Gtot As Double
        Dim grtot As Double
        Dim TMPGRP_F As String
        Dim mCr As Integer
        Dim mProcess As Integer
        Dim mCnt As Long
        Dim rdate As Object
        Dim strheader As String
        Dim strheader2 As String
        Dim party1 As String
        Dim party2 As String
        Dim PrevPData As String
        Dim NewPData As String
        Dim Maxc As Integer
        Dim qry, R_purchase, G_all, G_op, G_party As String
        Dim qr2, qr3 As String
        Dim strpname As String
        Dim strsdate As String
        Dim rsitem As New ADODB.Recordset
        Dim GTORs As New ADODB.Recordset
        Dim rc As New ADODB.Recordset
        Dim RsP_Name As New ADODB.Recordset
        Dim rsparty As New ADODB.Recordset
        Dim rsPcode As New ADODB.Recordset

        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString(), CSng(myform.Label3.Font.size), FontStyle.Bold)
        myform.Text = "|| Analysis,Party Product By Invoice Report ||"
        myform.Label3.Text = "Party Product By Invoice Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

        qry = ""
        strpname = ""
        strsdate = ""
        qry = "SELECT * FROM PARAMETER"
        RsP_Name = Nothing
        RsP_Name = New ADODB.Recordset
        RsP_Name.Open(qry, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        If Not IsDBNull(RsP_Name.Fields("salereportword").Value) Then
            strpname = RsP_Name.Fields("salereportword").Value
        Else
            strpname = "SALE"
        End If
        If Not IsDBNull(RsP_Name.Fields("toutreportword").Value) Then
            strsdate = RsP_Name.Fields("toutreportword").Value
        Else
            strsdate = "TOUT"
        End If
        If Len(strpname) = 0 Then strpname = "SALE"
        If Len(strsdate) = 0 Then strsdate = "TOUT"
        strpname = Replace(strpname, "'", "''")
        strsdate = Replace(strsdate, "'", "''")
        If Not IsNothing(RsP_Name) Then
            If RsP_Name.State = 1 Then RsP_Name.Close()
            RsP_Name = Nothing
        End If
        mCr = 0 : TMPGRP_F = "0"
        Gtot = 0 : grtot = 0


        qr2 = "SELECT pcode from sale where pcode in (" & P_PARTY & ") and sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#" & _
              " union SELECT pcode from transferout where pcode in (" & P_PARTY & ") and transferout.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#"
        rsPcode = Nothing
        rsPcode = New ADODB.Recordset
        rsPcode.Open(qr2, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        Do While Not rsPcode.EOF
            If TMPGRP_F = "" Then
                TMPGRP_F = rsPcode.Fields("pcode").Value
            Else
                TMPGRP_F = TMPGRP_F & "," & rsPcode.Fields("pcode").Value
            End If
            rsPcode.MoveNext()
        Loop

        If Not IsNothing(rsPcode) Then
            If rsPcode.State = 1 Then rsPcode.Close()
            rsPcode = Nothing
        End If

        qry = "SELECT party.* FROM party WHERE party.pcode IN (" & TMPGRP_F & ") ORDER BY party.pname"
        rsparty = Nothing
        rsparty = New ADODB.Recordset
        rsparty.Open(qry, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        rsparty.MoveFirst()
        mCnt = rsparty.RecordCount

        If c_omp = 1 Then
            If RACK = "" Then
                G_all = " GROUP BY  saledetail.invno ,SALE.invdate ,product.pname ,saledetail.batchno,saledetail.rate,saledetail.taxper ,saledetail.mrp,stock.expdate,comp.compname ,product.rack,temp1.dstring1,saledetail.[type],saledetail.pno1,saledetail.batchtoprint,saledetail.expdate,party.pname,party.bstno,party.dlno   "
                G_op = " GROUP BY  transferoutdetail.invno ,transferout.invdate ,product.pname ,transferoutdetail.batchno,transferoutdetail.rate,transferoutdetail.taxper ,transferoutdetail.mrp,stock.expdate,comp.compname ,product.rack,temp1.dstring1,transferoutdetail.[type],transferoutdetail.pno1,transferoutdetail.batchtoprint,transferoutdetail.expdate,party.pname,party.bstno,party.dlno   "
                G_party = " GROUP BY  creditdetail.creditno ,credit.creditdate ,product.pname ,creditdetail.batchno,creditdetail.rate1,creditdetail.taxtype ,creditdetail.mrp,stock.expdate,comp.compname ,product.rack,temp1.dstring1,creditdetail.pno1,creditdetail.batchtoprint,creditdetail.expdate,party.pname,party.bstno,party.dlno    "
            Else
                G_all = "AND PRODUCT.RACK IN(" & RACK & ") GROUP BY  saledetail.invno ,SALE.invdate ,product.pname ,saledetail.batchno,saledetail.rate,saledetail.taxper ,saledetail.mrp,stock.expdate,comp.compname ,product.rack,temp1.dstring1,saledetail.[type],saledetail.pno1,saledetail.batchtoprint,saledetail.expdate,party.pname,party.bstno,party.dlno  "
                G_op = "AND PRODUCT.RACK IN(" & RACK & ") GROUP BY  transferoutdetail.invno ,transferout.invdate ,product.pname ,transferoutdetail.batchno,transferoutdetail.rate,transferoutdetail.taxper ,transferoutdetail.mrp,stock.expdate,comp.compname ,product.rack,temp1.dstring1,transferoutdetail.[type],transferoutdetail.pno1,transferoutdetail.batchtoprint,transferoutdetail.expdate,party.pname,party.bstno,party.dlno   "
                G_party = "AND PRODUCT.RACK IN(" & RACK & ") GROUP BY  creditdetail.creditno ,credit.creditdate ,product.pname ,creditdetail.batchno,creditdetail.rate1,creditdetail.taxtype ,creditdetail.mrp,stock.expdate,comp.compname ,product.rack,temp1.dstring1,creditdetail.pno1,creditdetail.batchtoprint,creditdetail.expdate,party.pname,party.bstno,party.dlno    "
            End If
        Else

            If RACK = "" Then
                G_all = " GROUP BY  saledetail.invno ,SALE.invdate ,product.pname ,saledetail.batchno,saledetail.rate,saledetail.taxper ,saledetail.mrp,stock.expdate,product.groupname ,product.rack,temp1.dstring1,saledetail.[type],saledetail.pno1,saledetail.batchtoprint,saledetail.expdate,party.pname,party.bstno,party.dlno   "
                G_op = " GROUP BY  transferoutdetail.invno ,transferout.invdate ,product.pname ,transferoutdetail.batchno,transferoutdetail.rate,transferoutdetail.taxper ,transferoutdetail.mrp,stock.expdate,product.groupname ,product.rack,temp1.dstring1,transferoutdetail.[type],transferoutdetail.pno1,transferoutdetail.batchtoprint,transferoutdetail.expdate,party.pname,party.bstno,party.dlno   "
                G_party = " GROUP BY  creditdetail.creditno ,credit.creditdate ,product.pname ,creditdetail.batchno,creditdetail.rate1,creditdetail.taxtype ,creditdetail.mrp,stock.expdate,product.groupname ,product.rack,temp1.dstring1,creditdetail.pno1,creditdetail.batchtoprint,creditdetail.expdate,party.pname,party.bstno,party.dlno    "
            Else
                G_all = "AND PRODUCT.RACK IN(" & RACK & ") GROUP BY  saledetail.invno ,SALE.invdate ,product.pname ,saledetail.batchno,saledetail.rate,saledetail.taxper ,saledetail.mrp,stock.expdate,product.groupname ,product.rack,temp1.dstring1,saledetail.[type],saledetail.pno1,saledetail.batchtoprint,saledetail.expdate,party.pname,party.bstno,party.dlno  "
                G_op = "AND PRODUCT.RACK IN(" & RACK & ") GROUP BY  transferoutdetail.invno ,transferout.invdate ,product.pname ,transferoutdetail.batchno,transferoutdetail.rate,transferoutdetail.taxper ,transferoutdetail.mrp,stock.expdate,product.groupname ,product.rack,temp1.dstring1,transferoutdetail.[type],transferoutdetail.pno1,transferoutdetail.batchtoprint,transferoutdetail.expdate,party.pname,party.bstno,party.dlno   "
                G_party = "AND PRODUCT.RACK IN(" & RACK & ") GROUP BY  creditdetail.creditno ,credit.creditdate ,product.pname ,creditdetail.batchno,creditdetail.rate1,creditdetail.taxtype ,creditdetail.mrp,stock.expdate,product.groupname ,product.rack,temp1.dstring1,creditdetail.pno1,creditdetail.batchtoprint,creditdetail.expdate,party.pname,party.bstno,party.dlno    "
            End If
        End If


        Dim PrevFV As String = ""
        Dim FV As Long = 0

        qry = "Select last(purchase.sdate) As pdate,purchasedetail.pno1,purchasedetail.batchno FROM (purchase LEFT JOIN purchasedetail On purchasedetail.sno=purchase.sno) group by purchasedetail.pno1,purchasedetail.batchno " & _
        " union " & _
        "Select last(transferin.sdate) As pdate,transferindetail.pno1,transferindetail.batchno FROM (transferin LEFT JOIN transferindetail On transferindetail.sno=transferin.sno) group by transferindetail.pno1,transferindetail.batchno " & _
        " order by pno1,batchno"

        qry = "Select last(pdate) As pdate1,pno1,batchno  from (" & qry & ") group by pno1,batchno order by pno1,batchno"
        rsitem = Nothing
        rsitem = New ADODB.Recordset
        rsitem.Open(qry, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockUnspecified)
        R_purchase = "delete * from temp1"
        cn.Execute(R_purchase)
        Do While Not rsitem.EOF
            qry = "insert into temp1(dlong,dstring,dstring1)values(" & rsitem.Fields("pno1").Value & ",'" & Replace(rsitem.Fields("batchno").Value & "", "'", "''") & "','" & Format(rsitem.Fields("pdate1").Value, "dd/MM/yy") & "')"
            cn.Execute(qry)
            rsitem.MoveNext()
        Loop

        strheader = "Gathering Information....."
        FV = rsparty.Fields("pcode").Value
        If c_omp = 1 Then
            If qtype = 1 Then
                qry = "select '" & strpname & "-' + saledetail.invno as [INV NO],format(SALE.invdate,'dd/MM/yy') AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(saledetail.batchtoprint))) > 0 and isnull(saledetail.batchtoprint)=false,'' + saledetail.batchno +  ' [' + saledetail.batchtoprint + ']',saledetail.batchno) AS [BATCH NAME],Format(SUM(saledetail.quantity),'########0.00') AS [QTY],Format(SUM(saledetail.freequantity),'########0.00') AS [FREE],Format(saledetail.rate,'########0.00') AS [RATE],Format(SUM(saledetail.amount),'########0.00') AS [AMT],Format(SUM(saledetail.discountper),'########0.00') AS [DISC %],saledetail.taxper as [TAXPLAN],Format(saledetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],comp.compname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],saledetail.[type],saledetail.pno1,saledetail.batchtoprint,saledetail.expdate,party.pname as party,party.bstno,party.dlno from ((((((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN product ON product.pno1=saledetail.pno1)LEFT join party on sale.pcode=party.pcode)LEFT JOIN prodcompdetail on product.pno1=prodcompdetail.pno)LEFT JOIN [COMP] ON prodcompdetail.compno=[comp].compno)left join temp1 on (saledetail.pno1=temp1.dlong and saledetail.batchno=temp1.dstring))left join stock on (stock.pno1=saledetail.pno1 and stock.batchno=saledetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and [comp].compname in (" & P_group & ") " & G_all & ""
                If includeCdt = 1 Then
                    qry = qry & " UNION select '" & strsdate & "-' + TRANSFEROUTdetail.invno as [INV NO],format(TRANSFEROUT.invdate,'dd/MM/yy') AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(TRANSFEROUTdetail.batchtoprint))) > 0 and isnull(TRANSFEROUTdetail.batchtoprint)=false,'' + TRANSFEROUTdetail.batchno +  ' [' + TRANSFEROUTdetail.batchtoprint + ']',TRANSFEROUTdetail.batchno) AS [BATCH NAME],Format(SUM(TRANSFEROUTdetail.quantity),'########0.00') AS [QTY],Format(SUM(TRANSFEROUTdetail.freequantity),'########0.00') AS [FREE],Format(TRANSFEROUTdetail.rate,'########0.00') AS [RATE],Format(SUM(TRANSFEROUTdetail.amount),'########0.00') AS [AMT],Format(SUM(TRANSFEROUTdetail.discountper),'########0.00') AS [DISC %],TRANSFEROUTdetail.taxper as [TAXPLAN],Format(TRANSFEROUTdetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],comp.compname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],TRANSFEROUTdetail.[type],TRANSFEROUTdetail.pno1,TRANSFEROUTdetail.batchtoprint,TRANSFEROUTdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((((TRANSFEROUTdetail LEFT JOIN TRANSFEROUT ON TRANSFEROUT.invno=TRANSFEROUTdetail.invno) LEFT JOIN product ON product.pno1=TRANSFEROUTdetail.pno1)LEFT join party on TRANSFEROUT.pcode=party.pcode)LEFT JOIN prodcompdetail on product.pno1=prodcompdetail.pno)LEFT JOIN [COMP] ON prodcompdetail.compno=[comp].compno)left join temp1 on (TRANSFEROUTdetail.pno1=temp1.dlong and TRANSFEROUTdetail.batchno=temp1.dstring))left join stock on (stock.pno1=TRANSFEROUTdetail.pno1 and stock.batchno=TRANSFEROUTdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and [comp].compname in (" & P_group & ") " & G_op & ""
                    qry = qry & " UNION select 'CDT-' + creditdetail.creditno as[INV NO],format(credit.creditdate,'dd/MM/yy') as [INV DATE],product.pname as [PRODUCT],iif(Len(LTrim(RTrim(creditdetail.batchtoprint))) > 0 and isnull(creditdetail.batchtoprint)=false,'' + creditdetail.batchno +  ' [' + creditdetail.batchtoprint + ']',creditdetail.batchno) as [BATCH NAME],Format(sum(creditdetail.quantity),'########0.00') as [QTY],Format(SUM(creditdetail.quantityfree),'########0.00')  as [FREE],creditdetail.rate1 as [RATE],SUM(creditdetail.amount) AS [AMT], SUM(creditdetail.discountper) AS [DISC %],creditdetail.taxtype as [TAXPLAN],creditdetail.mrp AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],comp.compname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE] ,'CDT-' AS [type],creditdetail.pno1,creditdetail.batchtoprint,creditdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((((creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) LEFT JOIN product ON product.pno1=creditdetail.pno1)LEFT join party on credit.pcode=party.pcode)LEFT JOIN prodcompdetail on product.pno1=prodcompdetail.pno)LEFT JOIN [COMP] ON prodcompdetail.compno=[comp].compno)left join temp1 on (creditdetail.pno1=temp1.dlong and creditdetail.batchno=temp1.dstring))left join stock on (stock.pno1=creditdetail.pno1 and stock.batchno=creditdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND credit.creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and [comp].compname in (" & P_group & ") " & G_party & " order by party,[INV DATE],[PRODUCT]"
                Else
                    qry = qry & " UNION select '" & strsdate & "-' + TRANSFEROUTdetail.invno as [INV NO],format(TRANSFEROUT.invdate,'dd/MM/yy') AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(TRANSFEROUTdetail.batchtoprint))) > 0 and isnull(TRANSFEROUTdetail.batchtoprint)=false,'' + TRANSFEROUTdetail.batchno +  ' [' + TRANSFEROUTdetail.batchtoprint + ']',TRANSFEROUTdetail.batchno) AS [BATCH NAME],Format(SUM(TRANSFEROUTdetail.quantity),'########0.00') AS [QTY],Format(SUM(TRANSFEROUTdetail.freequantity),'########0.00') AS [FREE],Format(TRANSFEROUTdetail.rate,'########0.00') AS [RATE],Format(SUM(TRANSFEROUTdetail.amount),'########0.00') AS [AMT],Format(SUM(TRANSFEROUTdetail.discountper),'########0.00') AS [DISC %],TRANSFEROUTdetail.taxper as [TAXPLAN],Format(TRANSFEROUTdetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],comp.compname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],TRANSFEROUTdetail.[type],TRANSFEROUTdetail.pno1,TRANSFEROUTdetail.batchtoprint,TRANSFEROUTdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((((TRANSFEROUTdetail LEFT JOIN TRANSFEROUT ON TRANSFEROUT.invno=TRANSFEROUTdetail.invno) LEFT JOIN product ON product.pno1=TRANSFEROUTdetail.pno1)LEFT join party on TRANSFEROUT.pcode=party.pcode)LEFT JOIN prodcompdetail on product.pno1=prodcompdetail.pno)LEFT JOIN [COMP] ON prodcompdetail.compno=[comp].compno)left join temp1 on (TRANSFEROUTdetail.pno1=temp1.dlong and TRANSFEROUTdetail.batchno=temp1.dstring))left join stock on (stock.pno1=TRANSFEROUTdetail.pno1 and stock.batchno=TRANSFEROUTdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and [comp].compname in (" & P_group & ") " & G_op & " order by party,[INV DATE],[PRODUCT]"
                End If
            ElseIf qtype = 2 Then
                If includeCdt = 1 Then
                    qry = "select '" & strpname & "-' + saledetail.invno as [INV NO],format(SALE.invdate,'dd/MM/yy') AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(saledetail.batchtoprint))) > 0 and isnull(saledetail.batchtoprint)=false,'' + saledetail.batchno +  ' [' + saledetail.batchtoprint + ']',saledetail.batchno) AS [BATCH NAME],Format(SUM(saledetail.quantity),'########0.00') AS [QTY],Format(SUM(saledetail.freequantity),'########0.00') AS [FREE],Format(saledetail.rate,'########0.00') AS [RATE],Format(SUM(saledetail.amount),'########0.00') AS [AMT],Format(SUM(saledetail.discountper),'########0.00') AS [DISC %],saledetail.taxper as [TAXPLAN],Format(saledetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],comp.compname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],saledetail.[type],saledetail.pno1,saledetail.batchtoprint,saledetail.expdate,party.pname as party,party.bstno,party.dlno from ((((((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN product ON product.pno1=saledetail.pno1)LEFT join party on sale.pcode=party.pcode)LEFT JOIN prodcompdetail on product.pno1=prodcompdetail.pno)LEFT JOIN [COMP] ON prodcompdetail.compno=[comp].compno)left join temp1 on (saledetail.pno1=temp1.dlong and saledetail.batchno=temp1.dstring))left join stock on (stock.pno1=saledetail.pno1 and stock.batchno=saledetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and [comp].compname in (" & P_group & ") " & G_all & ""
                    qry = qry & " UNION select 'CDT-' + creditdetail.creditno as[INV NO],format(credit.creditdate,'dd/MM/yy') as [INV DATE],product.pname as [PRODUCT],iif(Len(LTrim(RTrim(creditdetail.batchtoprint))) > 0 and isnull(creditdetail.batchtoprint)=false,'' + creditdetail.batchno +  ' [' + creditdetail.batchtoprint + ']',creditdetail.batchno) as [BATCH NAME],Format(sum(creditdetail.quantity),'########0.00') as [QTY],Format(SUM(creditdetail.quantityfree),'########0.00')  as [FREE],creditdetail.rate1 as [RATE],SUM(creditdetail.amount) AS [AMT], SUM(creditdetail.discountper) AS [DISC %],creditdetail.taxtype as [TAXPLAN],creditdetail.mrp AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],comp.compname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE] ,'CDT-' AS [type],creditdetail.pno1,creditdetail.batchtoprint,creditdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((((creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) LEFT JOIN product ON product.pno1=creditdetail.pno1)LEFT join party on credit.pcode=party.pcode)LEFT JOIN prodcompdetail on product.pno1=prodcompdetail.pno)LEFT JOIN [COMP] ON prodcompdetail.compno=[comp].compno)left join temp1 on (creditdetail.pno1=temp1.dlong and creditdetail.batchno=temp1.dstring))left join stock on (stock.pno1=creditdetail.pno1 and stock.batchno=creditdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND credit.creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and [comp].compname in (" & P_group & ") " & G_party & " order by party,[INV DATE],[PRODUCT]"
                Else
                    qry = "select '" & strpname & "-' + saledetail.invno as [INV NO],format(SALE.invdate,'dd/MM/yy') AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(saledetail.batchtoprint))) > 0 and isnull(saledetail.batchtoprint)=false,'' + saledetail.batchno +  ' [' + saledetail.batchtoprint + ']',saledetail.batchno) AS [BATCH NAME],Format(SUM(saledetail.quantity),'########0.00') AS [QTY],Format(SUM(saledetail.freequantity),'########0.00') AS [FREE],Format(saledetail.rate,'########0.00') AS [RATE],Format(SUM(saledetail.amount),'########0.00') AS [AMT],Format(SUM(saledetail.discountper),'########0.00') AS [DISC %],saledetail.taxper as [TAXPLAN],Format(saledetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],comp.compname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],saledetail.[type],saledetail.pno1,saledetail.batchtoprint,saledetail.expdate,party.pname as party,party.bstno,party.dlno from ((((((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN product ON product.pno1=saledetail.pno1)LEFT join party on sale.pcode=party.pcode)LEFT JOIN prodcompdetail on product.pno1=prodcompdetail.pno)LEFT JOIN [COMP] ON prodcompdetail.compno=[comp].compno)left join temp1 on (saledetail.pno1=temp1.dlong and saledetail.batchno=temp1.dstring))left join stock on (stock.pno1=saledetail.pno1 and stock.batchno=saledetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and [comp].compname in (" & P_group & ") " & G_all & " order by party.pname,invdate,product.pname"
                End If

            ElseIf qtype = 3 Then
                If includeCdt = 1 Then
                    qry = "select '" & strsdate & "-' + TRANSFEROUTdetail.invno as [INV NO],format(TRANSFEROUT.invdate,'dd/MM/yy') AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(TRANSFEROUTdetail.batchtoprint))) > 0 and isnull(TRANSFEROUTdetail.batchtoprint)=false,'' + TRANSFEROUTdetail.batchno +  ' [' + TRANSFEROUTdetail.batchtoprint + ']',TRANSFEROUTdetail.batchno) AS [BATCH NAME],Format(SUM(TRANSFEROUTdetail.quantity),'########0.00') AS [QTY],Format(SUM(TRANSFEROUTdetail.freequantity),'########0.00') AS [FREE],Format(TRANSFEROUTdetail.rate,'########0.00') AS [RATE],Format(SUM(TRANSFEROUTdetail.amount),'########0.00') AS [AMT],Format(SUM(TRANSFEROUTdetail.discountper),'########0.00') AS [DISC %],TRANSFEROUTdetail.taxper as [TAXPLAN],Format(TRANSFEROUTdetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],comp.compname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],TRANSFEROUTdetail.[type],TRANSFEROUTdetail.pno1,TRANSFEROUTdetail.batchtoprint,TRANSFEROUTdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((((TRANSFEROUTdetail LEFT JOIN TRANSFEROUT ON TRANSFEROUT.invno=TRANSFEROUTdetail.invno) LEFT JOIN product ON product.pno1=TRANSFEROUTdetail.pno1)LEFT join party on TRANSFEROUT.pcode=party.pcode)LEFT JOIN prodcompdetail on product.pno1=prodcompdetail.pno)LEFT JOIN [COMP] ON prodcompdetail.compno=[comp].compno)left join temp1 on (TRANSFEROUTdetail.pno1=temp1.dlong and TRANSFEROUTdetail.batchno=temp1.dstring))left join stock on (stock.pno1=TRANSFEROUTdetail.pno1 and stock.batchno=TRANSFEROUTdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and [comp].compname in (" & P_group & ") " & G_op & ""
                    qry = qry & " UNION select 'CDT-' + creditdetail.creditno as[INV NO],format(credit.creditdate,'dd/MM/yy') as [INV DATE],product.pname as [PRODUCT],iif(Len(LTrim(RTrim(creditdetail.batchtoprint))) > 0 and isnull(creditdetail.batchtoprint)=false,'' + creditdetail.batchno +  ' [' + creditdetail.batchtoprint + ']',creditdetail.batchno) as [BATCH NAME],Format(sum(creditdetail.quantity),'########0.00') as [QTY],Format(SUM(creditdetail.quantityfree),'########0.00')  as [FREE],creditdetail.rate1 as [RATE],SUM(creditdetail.amount) AS [AMT], SUM(creditdetail.discountper) AS [DISC %],creditdetail.taxtype as [TAXPLAN],creditdetail.mrp AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],comp.compname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE] ,'CDT-' AS [type],creditdetail.pno1,creditdetail.batchtoprint,creditdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((((creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) LEFT JOIN product ON product.pno1=creditdetail.pno1)LEFT join party on credit.pcode=party.pcode)LEFT JOIN prodcompdetail on product.pno1=prodcompdetail.pno)LEFT JOIN [COMP] ON prodcompdetail.compno=[comp].compno)left join temp1 on (creditdetail.pno1=temp1.dlong and creditdetail.batchno=temp1.dstring))left join stock on (stock.pno1=creditdetail.pno1 and stock.batchno=creditdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND credit.creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and [comp].compname in (" & P_group & ") " & G_party & " order by party,[INV DATE],[PRODUCT]"
                Else
                    qry = "select '" & strsdate & "-' + TRANSFEROUTdetail.invno as [INV NO],format(TRANSFEROUT.invdate,'dd/MM/yy') AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(TRANSFEROUTdetail.batchtoprint))) > 0 and isnull(TRANSFEROUTdetail.batchtoprint)=false,'' + TRANSFEROUTdetail.batchno +  ' [' + TRANSFEROUTdetail.batchtoprint + ']',TRANSFEROUTdetail.batchno) AS [BATCH NAME],Format(SUM(TRANSFEROUTdetail.quantity),'########0.00') AS [QTY],Format(SUM(TRANSFEROUTdetail.freequantity),'########0.00') AS [FREE],Format(TRANSFEROUTdetail.rate,'########0.00') AS [RATE],Format(SUM(TRANSFEROUTdetail.amount),'########0.00') AS [AMT],Format(SUM(TRANSFEROUTdetail.discountper),'########0.00') AS [DISC %],TRANSFEROUTdetail.taxper as [TAXPLAN],Format(TRANSFEROUTdetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],comp.compname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],TRANSFEROUTdetail.[type],TRANSFEROUTdetail.pno1,TRANSFEROUTdetail.batchtoprint,TRANSFEROUTdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((((TRANSFEROUTdetail LEFT JOIN TRANSFEROUT ON TRANSFEROUT.invno=TRANSFEROUTdetail.invno) LEFT JOIN product ON product.pno1=TRANSFEROUTdetail.pno1)LEFT join party on TRANSFEROUT.pcode=party.pcode)LEFT JOIN prodcompdetail on product.pno1=prodcompdetail.pno)LEFT JOIN [COMP] ON prodcompdetail.compno=[comp].compno)left join temp1 on (TRANSFEROUTdetail.pno1=temp1.dlong and TRANSFEROUTdetail.batchno=temp1.dstring))left join stock on (stock.pno1=TRANSFEROUTdetail.pno1 and stock.batchno=TRANSFEROUTdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and [comp].compname in (" & P_group & ") " & G_op & " order by party.pname,invdate,product.pname"

                End If

            End If
        Else
            If qtype = 1 Then
                qry = "select '" & strpname & "-' + saledetail.invno as [INV NO],format(SALE.invdate,'dd/MM/yy') AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(saledetail.batchtoprint))) > 0 and isnull(saledetail.batchtoprint)=false,'' + saledetail.batchno +  ' [' + saledetail.batchtoprint + ']',saledetail.batchno) AS [BATCH NAME],Format(SUM(saledetail.quantity),'########0.00') AS [QTY],Format(SUM(saledetail.freequantity),'########0.00') AS [FREE],Format(saledetail.rate,'########0.00') AS [RATE],Format(SUM(saledetail.amount),'########0.00') AS [AMT],Format(SUM(saledetail.discountper),'########0.00') AS [DISC %],saledetail.taxper as [TAXPLAN],Format(saledetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],product.groupname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],saledetail.[type],saledetail.pno1,saledetail.batchtoprint,saledetail.expdate,party.pname as party,party.bstno,party.dlno from ((((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN product ON product.pno1=saledetail.pno1)LEFT join party on sale.pcode=party.pcode)left join temp1 on (saledetail.pno1=temp1.dlong and saledetail.batchno=temp1.dstring))left join stock on (stock.pno1=saledetail.pno1 and stock.batchno=saledetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and product.groupname in(" & P_group & ") " & G_all & ""
                If includeCdt = 1 Then
                    qry = qry & " UNION select '" & strsdate & "-' + TRANSFEROUTdetail.invno as [INV NO],format(TRANSFEROUT.invdate,'dd/MM/yy') AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(TRANSFEROUTdetail.batchtoprint))) > 0 and isnull(TRANSFEROUTdetail.batchtoprint)=false,'' + TRANSFEROUTdetail.batchno +  ' [' + TRANSFEROUTdetail.batchtoprint + ']',TRANSFEROUTdetail.batchno) AS [BATCH NAME],Format(SUM(TRANSFEROUTdetail.quantity),'########0.00') AS [QTY],Format(SUM(TRANSFEROUTdetail.freequantity),'########0.00') AS [FREE],Format(TRANSFEROUTdetail.rate,'########0.00') AS [RATE],Format(SUM(TRANSFEROUTdetail.amount),'########0.00') AS [AMT],Format(SUM(TRANSFEROUTdetail.discountper),'########0.00') AS [DISC %],TRANSFEROUTdetail.taxper as [TAXPLAN],Format(TRANSFEROUTdetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],product.groupname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],TRANSFEROUTdetail.[type],TRANSFEROUTdetail.pno1,TRANSFEROUTdetail.batchtoprint,TRANSFEROUTdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((TRANSFEROUTdetail LEFT JOIN TRANSFEROUT ON TRANSFEROUT.invno=TRANSFEROUTdetail.invno) LEFT JOIN product ON product.pno1=TRANSFEROUTdetail.pno1)LEFT join party on TRANSFEROUT.pcode=party.pcode)left join temp1 on (TRANSFEROUTdetail.pno1=temp1.dlong and TRANSFEROUTdetail.batchno=temp1.dstring))left join stock on (stock.pno1=transferoutdetail.pno1 and stock.batchno=transferoutdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND TRANSFEROUT.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and product.groupname in(" & P_group & ")  " & G_op & ""
                    qry = qry & " UNION select 'CDT-' + creditdetail.creditno as[INV NO],format(credit.creditdate,'dd/MM/yy') as [INV DATE],product.pname as [PRODUCT],iif(Len(LTrim(RTrim(creditdetail.batchtoprint))) > 0 and isnull(creditdetail.batchtoprint)=false,'' + creditdetail.batchno +  ' [' + creditdetail.batchtoprint + ']',creditdetail.batchno) as [BATCH NAME],Format(sum(creditdetail.quantity),'########0.00') as [QTY],Format(SUM(creditdetail.quantityfree),'########0.00')  as [FREE],creditdetail.rate1 as [RATE],SUM(creditdetail.amount) AS [AMT], SUM(creditdetail.discountper) AS [DISC %],creditdetail.taxtype as [TAXPLAN],creditdetail.mrp AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],product.groupname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE] ,'CDT-' AS [type],creditdetail.pno1,creditdetail.batchtoprint,creditdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) LEFT JOIN product ON product.pno1=creditdetail.pno1)LEFT join party on credit.pcode=party.pcode)left join temp1 on (creditdetail.pno1=temp1.dlong and creditdetail.batchno=temp1.dstring))left join stock on (stock.pno1=creditdetail.pno1 and stock.batchno=creditdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND credit.creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and product.groupname in(" & P_group & ") " & G_party & " order by party,[INV DATE],[PRODUCT]"
                Else
                    qry = qry & " UNION select '" & strsdate & "-' + TRANSFEROUTdetail.invno as [INV NO],format(TRANSFEROUT.invdate,'dd/MM/yy') AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(TRANSFEROUTdetail.batchtoprint))) > 0 and isnull(TRANSFEROUTdetail.batchtoprint)=false,'' + TRANSFEROUTdetail.batchno +  ' [' + TRANSFEROUTdetail.batchtoprint + ']',TRANSFEROUTdetail.batchno) AS [BATCH NAME],Format(SUM(TRANSFEROUTdetail.quantity),'########0.00') AS [QTY],Format(SUM(TRANSFEROUTdetail.freequantity),'########0.00') AS [FREE],Format(TRANSFEROUTdetail.rate,'########0.00') AS [RATE],Format(SUM(TRANSFEROUTdetail.amount),'########0.00') AS [AMT],Format(SUM(TRANSFEROUTdetail.discountper),'########0.00') AS [DISC %],TRANSFEROUTdetail.taxper as [TAXPLAN],Format(TRANSFEROUTdetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],product.groupname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],TRANSFEROUTdetail.[type],TRANSFEROUTdetail.pno1,TRANSFEROUTdetail.batchtoprint,TRANSFEROUTdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((TRANSFEROUTdetail LEFT JOIN TRANSFEROUT ON TRANSFEROUT.invno=TRANSFEROUTdetail.invno) LEFT JOIN product ON product.pno1=TRANSFEROUTdetail.pno1)LEFT join party on TRANSFEROUT.pcode=party.pcode)left join temp1 on (TRANSFEROUTdetail.pno1=temp1.dlong and TRANSFEROUTdetail.batchno=temp1.dstring))left join stock on (stock.pno1=transferoutdetail.pno1 and stock.batchno=transferoutdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND TRANSFEROUT.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and product.groupname in(" & P_group & ")  " & G_op & " order by party,[INV DATE],[PRODUCT]"
                End If
            ElseIf qtype = 2 Then
                If includeCdt = 1 Then
                    qry = "select '" & strpname & "-' + saledetail.invno as [INV NO],format(SALE.invdate,'dd/MM/yy') AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(saledetail.batchtoprint))) > 0 and isnull(saledetail.batchtoprint)=false,'' + saledetail.batchno +  ' [' + saledetail.batchtoprint + ']',saledetail.batchno) AS [BATCH NAME],Format(SUM(saledetail.quantity),'########0.00') AS [QTY],Format(SUM(saledetail.freequantity),'########0.00') AS [FREE],Format(saledetail.rate,'########0.00') AS [RATE],Format(SUM(saledetail.amount),'########0.00') AS [AMT],Format(SUM(saledetail.discountper),'########0.00') AS [DISC %],saledetail.taxper as [TAXPLAN],Format(saledetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],product.groupname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],saledetail.[type],saledetail.pno1,saledetail.batchtoprint,saledetail.expdate,party.pname as party,party.bstno,party.dlno from ((((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN product ON product.pno1=saledetail.pno1)LEFT join party on sale.pcode=party.pcode)left join temp1 on (saledetail.pno1=temp1.dlong and saledetail.batchno=temp1.dstring))left join stock on (stock.pno1=saledetail.pno1 and stock.batchno=saledetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and product.groupname in(" & P_group & ") " & G_all & ""
                    qry = qry & " UNION select 'CDT-' + creditdetail.creditno as[INV NO],format(credit.creditdate,'dd/MM/yy') as [INV DATE],product.pname as [PRODUCT],iif(Len(LTrim(RTrim(creditdetail.batchtoprint))) > 0 and isnull(creditdetail.batchtoprint)=false,'' + creditdetail.batchno +  ' [' + creditdetail.batchtoprint + ']',creditdetail.batchno) as [BATCH NAME],Format(sum(creditdetail.quantity),'########0.00') as [QTY],Format(SUM(creditdetail.quantityfree),'########0.00')  as [FREE],creditdetail.rate1 as [RATE],SUM(creditdetail.amount) AS [AMT], SUM(creditdetail.discountper) AS [DISC %],creditdetail.taxtype as [TAXPLAN],creditdetail.mrp AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],product.groupname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE] ,'CDT-' AS [type],creditdetail.pno1,creditdetail.batchtoprint,creditdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) LEFT JOIN product ON product.pno1=creditdetail.pno1)LEFT join party on credit.pcode=party.pcode)left join temp1 on (creditdetail.pno1=temp1.dlong and creditdetail.batchno=temp1.dstring))left join stock on (stock.pno1=creditdetail.pno1 and stock.batchno=creditdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND credit.creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and product.groupname in(" & P_group & ") " & G_party & " order by party,[INV DATE],[PRODUCT]"
                Else
                    qry = "select '" & strpname & "-' + saledetail.invno as [INV NO],format(SALE.invdate,'dd/MM/yy') AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(saledetail.batchtoprint))) > 0 and isnull(saledetail.batchtoprint)=false,'' + saledetail.batchno +  ' [' + saledetail.batchtoprint + ']',saledetail.batchno) AS [BATCH NAME],Format(SUM(saledetail.quantity),'########0.00') AS [QTY],Format(SUM(saledetail.freequantity),'########0.00') AS [FREE],Format(saledetail.rate,'########0.00') AS [RATE],Format(SUM(saledetail.amount),'########0.00') AS [AMT],Format(SUM(saledetail.discountper),'########0.00') AS [DISC %],saledetail.taxper as [TAXPLAN],Format(saledetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],product.groupname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],saledetail.[type],saledetail.pno1,saledetail.batchtoprint,saledetail.expdate,party.pname as party,party.bstno,party.dlno from ((((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN product ON product.pno1=saledetail.pno1)LEFT join party on sale.pcode=party.pcode)left join temp1 on (saledetail.pno1=temp1.dlong and saledetail.batchno=temp1.dstring))left join stock on (stock.pno1=saledetail.pno1 and stock.batchno=saledetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and product.groupname in(" & P_group & ") " & G_all & " order by party.pname,invdate,product.pname"
                End If

            ElseIf qtype = 3 Then
                If includeCdt = 1 Then
                    qry = "select '" & strsdate & "-' + TRANSFEROUTdetail.invno as [INV NO],format(TRANSFEROUT.invdate,'dd/MM/yy') AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(TRANSFEROUTdetail.batchtoprint))) > 0 and isnull(TRANSFEROUTdetail.batchtoprint)=false,'' + TRANSFEROUTdetail.batchno +  ' [' + TRANSFEROUTdetail.batchtoprint + ']',TRANSFEROUTdetail.batchno) AS [BATCH NAME],Format(SUM(TRANSFEROUTdetail.quantity),'########0.00') AS [QTY],Format(SUM(TRANSFEROUTdetail.freequantity),'########0.00') AS [FREE],Format(TRANSFEROUTdetail.rate,'########0.00') AS [RATE],Format(SUM(TRANSFEROUTdetail.amount),'########0.00') AS [AMT],Format(SUM(TRANSFEROUTdetail.discountper),'########0.00') AS [DISC %],TRANSFEROUTdetail.taxper as [TAXPLAN],Format(TRANSFEROUTdetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],product.groupname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],TRANSFEROUTdetail.[type],TRANSFEROUTdetail.pno1,TRANSFEROUTdetail.batchtoprint,TRANSFEROUTdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((TRANSFEROUTdetail LEFT JOIN TRANSFEROUT ON TRANSFEROUT.invno=TRANSFEROUTdetail.invno) LEFT JOIN product ON product.pno1=TRANSFEROUTdetail.pno1)LEFT join party on TRANSFEROUT.pcode=party.pcode)left join temp1 on (TRANSFEROUTdetail.pno1=temp1.dlong and TRANSFEROUTdetail.batchno=temp1.dstring))left join stock on (stock.pno1=TRANSFEROUTdetail.pno1 and stock.batchno=TRANSFEROUTdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND TRANSFEROUT.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and product.groupname in(" & P_group & ") " & G_op & ""
                    qry = qry & " UNION select 'CDT-' + creditdetail.creditno as[INV NO],format(credit.creditdate,'dd/MM/yy') as [INV DATE],product.pname as [PRODUCT],iif(Len(LTrim(RTrim(creditdetail.batchtoprint))) > 0 and isnull(creditdetail.batchtoprint)=false,'' + creditdetail.batchno +  ' [' + creditdetail.batchtoprint + ']',creditdetail.batchno) as [BATCH NAME],Format(sum(creditdetail.quantity),'########0.00') as [QTY],Format(SUM(creditdetail.quantityfree),'########0.00')  as [FREE],creditdetail.rate1 as [RATE],SUM(creditdetail.amount) AS [AMT], SUM(creditdetail.discountper) AS [DISC %],creditdetail.taxtype as [TAXPLAN],creditdetail.mrp AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],product.groupname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE] ,'CDT-' AS [type],creditdetail.pno1,creditdetail.batchtoprint,creditdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) LEFT JOIN product ON product.pno1=creditdetail.pno1)LEFT join party on credit.pcode=party.pcode)left join temp1 on (creditdetail.pno1=temp1.dlong and creditdetail.batchno=temp1.dstring))left join stock on (stock.pno1=creditdetail.pno1 and stock.batchno=creditdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND credit.creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and product.groupname in(" & P_group & ") " & G_party & " order by party,[INV DATE],[PRODUCT]"
                Else
                    qry = "select '" & strsdate & "-' + TRANSFEROUTdetail.invno as [INV NO],format(TRANSFEROUT.invdate,'dd/MM/yy') AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(TRANSFEROUTdetail.batchtoprint))) > 0 and isnull(TRANSFEROUTdetail.batchtoprint)=false,'' + TRANSFEROUTdetail.batchno +  ' [' + TRANSFEROUTdetail.batchtoprint + ']',TRANSFEROUTdetail.batchno) AS [BATCH NAME],Format(SUM(TRANSFEROUTdetail.quantity),'########0.00') AS [QTY],Format(SUM(TRANSFEROUTdetail.freequantity),'########0.00') AS [FREE],Format(TRANSFEROUTdetail.rate,'########0.00') AS [RATE],Format(SUM(TRANSFEROUTdetail.amount),'########0.00') AS [AMT],Format(SUM(TRANSFEROUTdetail.discountper),'########0.00') AS [DISC %],TRANSFEROUTdetail.taxper as [TAXPLAN],Format(TRANSFEROUTdetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],product.groupname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],TRANSFEROUTdetail.[type],TRANSFEROUTdetail.pno1,TRANSFEROUTdetail.batchtoprint,TRANSFEROUTdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((TRANSFEROUTdetail LEFT JOIN TRANSFEROUT ON TRANSFEROUT.invno=TRANSFEROUTdetail.invno) LEFT JOIN product ON product.pno1=TRANSFEROUTdetail.pno1)LEFT join party on TRANSFEROUT.pcode=party.pcode)left join temp1 on (TRANSFEROUTdetail.pno1=temp1.dlong and TRANSFEROUTdetail.batchno=temp1.dstring))left join stock on (stock.pno1=TRANSFEROUTdetail.pno1 and stock.batchno=TRANSFEROUTdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND TRANSFEROUT.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and product.groupname in(" & P_group & ") " & G_op & " order by party.pname,invdate,product.pname"
                End If

            End If


        End If


        If W_OPEN = 1 Then
            qry = qry & " UNION select NO1 AS [INV NO],format(openingbalance.[date],'dd/MM/yy') AS [INV DATE],''  AS [PRODUCT],'' AS [BATCH NAME] ,0 AS [QTY],0 AS [FREE],'' as [RATE],sum(openingbalance.dramount) AS [AMT],0 AS [DISC %],'' AS [TAXPLAN],0 AS [MRP],'' AS [EXP DATE],'' as [GROUP NAME],'' as [RACK],'' AS [PUR DATE],'OPE-' AS [type],  0 AS PNO1,'' AS BATCHTOPRINT,'' AS EXPDATE,party.pname as party,party.bstno,party.dlno FROM openingbalance left join party on openingbalance.pcode=party.pcode WHERE ucase(openingbalance.type)='DISTRIBUTION'  group by  NO1, [date],party.pname,party.bstno,party.dlno order by [INV DATE]"
        End If
        strheader2 = qry
        rsitem = Nothing
        rsitem = New ADODB.Recordset
        rsitem.Open(qry, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        If Not rsitem Is Nothing Then
            myform.MSHFlexGrid1.rows = rsitem.RecordCount + 1
            rdate = rsitem.GetString(ADODB.StringFormatEnum.adClipString, rsitem.RecordCount, "", "", "").Replace(Chr(13) & Chr(10), "")

            myform.MSHFlexGrid1.set_Cols(rsitem.Fields.Count)
            For mCr = 0 To rsitem.Fields.Count - 1
                myform.MSHFlexGrid1.set_TextMatrix(0, mCr, rsitem.Fields.Item(mCr).Name)
                myform.MSHFlexGrid1.set_colwidth(mCr, 1700)
            Next
            myform.MSHFlexGrid1.fixedrows = 1
            myform.MSHFlexGrid1.row = 1
            myform.MSHFlexGrid1.col = 0 : myform.MSHFlexGrid1.rowsel = myform.MSHFlexGrid1.rows - 1
            myform.MSHFlexGrid1.colsel = myform.MSHFlexGrid1.get_cols - 1
            myform.MSHFlexGrid1.clip = rdate
            myform.MSHFlexGrid1.rowsel = myform.MSHFlexGrid1.row
            myform.MSHFlexGrid1.colsel = myform.MSHFlexGrid1.col
        End If

        qr3 = "select count(PRODUCT) as pcount,party from (" & strheader2 & ") group by party order by party"
        GTORs = Nothing
        GTORs = New ADODB.Recordset
        GTORs.Open(qr3, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockUnspecified)


        If c_omp = 1 Then
            If RACK = "" Then
                G_all = " GROUP BY  saledetail.invno ,SALE.invdate ,product.pname ,saledetail.batchno,saledetail.rate,saledetail.taxper ,saledetail.mrp,stock.expdate,comp.compname ,product.rack,temp1.dstring1,saledetail.pno1,saledetail.batchtoprint,saledetail.expdate,party.pname,party.bstno,party.dlno   "
                G_op = " GROUP BY  transferoutdetail.invno ,transferout.invdate ,product.pname ,transferoutdetail.batchno,transferoutdetail.rate,transferoutdetail.taxper ,transferoutdetail.mrp,stock.expdate,comp.compname ,product.rack,temp1.dstring1,transferoutdetail.pno1,transferoutdetail.batchtoprint,transferoutdetail.expdate,party.pname,party.bstno,party.dlno   "
                G_party = " GROUP BY  creditdetail.creditno ,credit.creditdate ,product.pname ,creditdetail.batchno,creditdetail.rate1,creditdetail.taxtype ,creditdetail.mrp,stock.expdate,comp.compname ,product.rack,temp1.dstring1,creditdetail.pno1,creditdetail.batchtoprint,creditdetail.expdate,party.pname,party.bstno,party.dlno    "
            Else
                G_all = "AND PRODUCT.RACK IN(" & RACK & ") GROUP BY  saledetail.invno ,SALE.invdate ,product.pname ,saledetail.batchno,saledetail.rate,saledetail.taxper ,saledetail.mrp,stock.expdate,comp.compname ,product.rack,temp1.dstring1,saledetail.pno1,saledetail.batchtoprint,saledetail.expdate,party.pname,party.bstno,party.dlno  "
                G_op = "AND PRODUCT.RACK IN(" & RACK & ") GROUP BY  transferoutdetail.invno ,transferout.invdate ,product.pname ,transferoutdetail.batchno,transferoutdetail.rate,transferoutdetail.taxper ,transferoutdetail.mrp,stock.expdate,comp.compname ,product.rack,temp1.dstring1,transferoutdetail.pno1,transferoutdetail.batchtoprint,transferoutdetail.expdate,party.pname,party.bstno,party.dlno   "
                G_party = "AND PRODUCT.RACK IN(" & RACK & ") GROUP BY  creditdetail.creditno ,credit.creditdate ,product.pname ,creditdetail.batchno,creditdetail.rate1,creditdetail.taxtype ,creditdetail.mrp,stock.expdate,comp.compname ,product.rack,temp1.dstring1,creditdetail.pno1,creditdetail.batchtoprint,creditdetail.expdate,party.pname,party.bstno,party.dlno    "
            End If
        Else

            If RACK = "" Then
                G_all = " GROUP BY  saledetail.invno ,SALE.invdate ,product.pname ,saledetail.batchno,saledetail.rate,saledetail.taxper ,saledetail.mrp,stock.expdate,product.groupname ,product.rack,temp1.dstring1,saledetail.pno1,saledetail.batchtoprint,saledetail.expdate,party.pname,party.bstno,party.dlno   "
                G_op = " GROUP BY  transferoutdetail.invno ,transferout.invdate ,product.pname ,transferoutdetail.batchno,transferoutdetail.rate,transferoutdetail.taxper ,transferoutdetail.mrp,stock.expdate,product.groupname ,product.rack,temp1.dstring1,transferoutdetail.pno1,transferoutdetail.batchtoprint,transferoutdetail.expdate,party.pname,party.bstno,party.dlno   "
                G_party = " GROUP BY  creditdetail.creditno ,credit.creditdate ,product.pname ,creditdetail.batchno,creditdetail.rate1,creditdetail.taxtype ,creditdetail.mrp,stock.expdate,product.groupname ,product.rack,temp1.dstring1,creditdetail.pno1,creditdetail.batchtoprint,creditdetail.expdate,party.pname,party.bstno,party.dlno    "
            Else

                G_all = "AND PRODUCT.RACK IN(" & RACK & ") GROUP BY  saledetail.invno ,SALE.invdate ,product.pname ,saledetail.batchno,saledetail.rate,saledetail.taxper ,saledetail.mrp,stock.expdate,product.groupname ,product.rack,temp1.dstring1,saledetail.pno1,saledetail.batchtoprint,saledetail.expdate,party.pname,party.bstno,party.dlno  "
                G_op = "AND PRODUCT.RACK IN(" & RACK & ") GROUP BY  transferoutdetail.invno ,transferout.invdate ,product.pname ,transferoutdetail.batchno,transferoutdetail.rate,transferoutdetail.taxper ,transferoutdetail.mrp,stock.expdate,product.groupname ,product.rack,temp1.dstring1,transferoutdetail.pno1,transferoutdetail.batchtoprint,transferoutdetail.expdate,party.pname,party.bstno,party.dlno   "
                G_party = "AND PRODUCT.RACK IN(" & RACK & ") GROUP BY  creditdetail.creditno ,credit.creditdate ,product.pname ,creditdetail.batchno,creditdetail.rate1,creditdetail.taxtype ,creditdetail.mrp,stock.expdate,product.groupname ,product.rack,temp1.dstring1,creditdetail.pno1,creditdetail.batchtoprint,creditdetail.expdate,party.pname,party.bstno,party.dlno    "
            End If
        End If

        If c_omp = 1 Then
            If qtype = 1 Then
                qry = "select '" & strpname & "-' + saledetail.invno as [INV NO],SALE.invdate AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(saledetail.batchtoprint))) > 0 and isnull(saledetail.batchtoprint)=false,'' + saledetail.batchno +  ' [' + saledetail.batchtoprint + ']',saledetail.batchno) AS [BATCH NAME],Format(SUM(saledetail.quantity),'########0.00') AS [QTY],Format(SUM(saledetail.freequantity),'########0.00') AS [FREE],Format(saledetail.rate,'########0.00') AS [RATE],Format(SUM(saledetail.amount),'########0.00') AS [AMT],Format(SUM(saledetail.discountper),'########0.00') AS [DISC %],saledetail.taxper as [TAXPLAN],Format(saledetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],comp.compname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],'A-' as [type],saledetail.pno1,saledetail.batchtoprint,saledetail.expdate,party.pname as party,party.bstno,party.dlno from ((((((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN product ON product.pno1=saledetail.pno1)LEFT join party on sale.pcode=party.pcode)LEFT JOIN prodcompdetail on product.pno1=prodcompdetail.pno)LEFT JOIN [COMP] ON prodcompdetail.compno=[comp].compno)left join temp1 on (saledetail.pno1=temp1.dlong and saledetail.batchno=temp1.dstring))left join stock on (stock.pno1=saledetail.pno1 and stock.batchno=saledetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and [comp].compname in (" & P_group & ") " & G_all & ""
                If includeCdt = 1 Then
                    qry = qry & " UNION select '" & strsdate & "-' + TRANSFEROUTdetail.invno as [INV NO],TRANSFEROUT.invdate AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(TRANSFEROUTdetail.batchtoprint))) > 0 and isnull(TRANSFEROUTdetail.batchtoprint)=false,'' + TRANSFEROUTdetail.batchno +  ' [' + TRANSFEROUTdetail.batchtoprint + ']',TRANSFEROUTdetail.batchno) AS [BATCH NAME],Format(SUM(TRANSFEROUTdetail.quantity),'########0.00') AS [QTY],Format(SUM(TRANSFEROUTdetail.freequantity),'########0.00') AS [FREE],Format(TRANSFEROUTdetail.rate,'########0.00') AS [RATE],Format(SUM(TRANSFEROUTdetail.amount),'########0.00') AS [AMT],Format(SUM(TRANSFEROUTdetail.discountper),'########0.00') AS [DISC %],TRANSFEROUTdetail.taxper as [TAXPLAN],Format(TRANSFEROUTdetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],comp.compname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],'A-' as [type],TRANSFEROUTdetail.pno1,TRANSFEROUTdetail.batchtoprint,TRANSFEROUTdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((((TRANSFEROUTdetail LEFT JOIN TRANSFEROUT ON TRANSFEROUT.invno=TRANSFEROUTdetail.invno) LEFT JOIN product ON product.pno1=TRANSFEROUTdetail.pno1)LEFT join party on TRANSFEROUT.pcode=party.pcode)LEFT JOIN prodcompdetail on product.pno1=prodcompdetail.pno)LEFT JOIN [COMP] ON prodcompdetail.compno=[comp].compno)left join temp1 on (TRANSFEROUTdetail.pno1=temp1.dlong and TRANSFEROUTdetail.batchno=temp1.dstring))left join stock on (stock.pno1=TRANSFEROUTdetail.pno1 and stock.batchno=TRANSFEROUTdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and [comp].compname in (" & P_group & ") " & G_op & ""
                    qry = qry & " UNION select 'CDT-' + creditdetail.creditno as[INV NO],credit.creditdate as [INV DATE],product.pname as [PRODUCT],iif(Len(LTrim(RTrim(creditdetail.batchtoprint))) > 0 and isnull(creditdetail.batchtoprint)=false,'' + creditdetail.batchno +  ' [' + creditdetail.batchtoprint + ']',creditdetail.batchno) as [BATCH NAME],Format(sum(creditdetail.quantity),'########0.00') as [QTY],Format(SUM(creditdetail.quantityfree),'########0.00')  as [FREE],creditdetail.rate1 as [RATE],SUM(creditdetail.amount) AS [AMT], SUM(creditdetail.discountper) AS [DISC %],creditdetail.taxtype as [TAXPLAN],creditdetail.mrp AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],comp.compname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE] ,'CDT-' AS [type],creditdetail.pno1,creditdetail.batchtoprint,creditdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((((creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) LEFT JOIN product ON product.pno1=creditdetail.pno1)LEFT join party on credit.pcode=party.pcode)LEFT JOIN prodcompdetail on product.pno1=prodcompdetail.pno)LEFT JOIN [COMP] ON prodcompdetail.compno=[comp].compno)left join temp1 on (creditdetail.pno1=temp1.dlong and creditdetail.batchno=temp1.dstring))left join stock on (stock.pno1=creditdetail.pno1 and stock.batchno=creditdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND credit.creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and [comp].compname in (" & P_group & ") " & G_party & " order by party,[INV DATE],[PRODUCT]"
                Else
                    qry = qry & " UNION select '" & strsdate & "-' + TRANSFEROUTdetail.invno as [INV NO],TRANSFEROUT.invdate AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(TRANSFEROUTdetail.batchtoprint))) > 0 and isnull(TRANSFEROUTdetail.batchtoprint)=false,'' + TRANSFEROUTdetail.batchno +  ' [' + TRANSFEROUTdetail.batchtoprint + ']',TRANSFEROUTdetail.batchno) AS [BATCH NAME],Format(SUM(TRANSFEROUTdetail.quantity),'########0.00') AS [QTY],Format(SUM(TRANSFEROUTdetail.freequantity),'########0.00') AS [FREE],Format(TRANSFEROUTdetail.rate,'########0.00') AS [RATE],Format(SUM(TRANSFEROUTdetail.amount),'########0.00') AS [AMT],Format(SUM(TRANSFEROUTdetail.discountper),'########0.00') AS [DISC %],TRANSFEROUTdetail.taxper as [TAXPLAN],Format(TRANSFEROUTdetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],comp.compname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],'A-' as [type],TRANSFEROUTdetail.pno1,TRANSFEROUTdetail.batchtoprint,TRANSFEROUTdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((((TRANSFEROUTdetail LEFT JOIN TRANSFEROUT ON TRANSFEROUT.invno=TRANSFEROUTdetail.invno) LEFT JOIN product ON product.pno1=TRANSFEROUTdetail.pno1)LEFT join party on TRANSFEROUT.pcode=party.pcode)LEFT JOIN prodcompdetail on product.pno1=prodcompdetail.pno)LEFT JOIN [COMP] ON prodcompdetail.compno=[comp].compno)left join temp1 on (TRANSFEROUTdetail.pno1=temp1.dlong and TRANSFEROUTdetail.batchno=temp1.dstring))left join stock on (stock.pno1=TRANSFEROUTdetail.pno1 and stock.batchno=TRANSFEROUTdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and [comp].compname in (" & P_group & ") " & G_op & " order by party,[INV DATE],[PRODUCT]"
                End If
            ElseIf qtype = 2 Then
                If includeCdt = 1 Then
                    qry = "select '" & strpname & "-' + saledetail.invno as [INV NO],SALE.invdate AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(saledetail.batchtoprint))) > 0 and isnull(saledetail.batchtoprint)=false,'' + saledetail.batchno +  ' [' + saledetail.batchtoprint + ']',saledetail.batchno) AS [BATCH NAME],Format(SUM(saledetail.quantity),'########0.00') AS [QTY],Format(SUM(saledetail.freequantity),'########0.00') AS [FREE],Format(saledetail.rate,'########0.00') AS [RATE],Format(SUM(saledetail.amount),'########0.00') AS [AMT],Format(SUM(saledetail.discountper),'########0.00') AS [DISC %],saledetail.taxper as [TAXPLAN],Format(saledetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],comp.compname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],'A-' as [type],saledetail.pno1,saledetail.batchtoprint,saledetail.expdate,party.pname as party,party.bstno,party.dlno from ((((((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN product ON product.pno1=saledetail.pno1)LEFT join party on sale.pcode=party.pcode)LEFT JOIN prodcompdetail on product.pno1=prodcompdetail.pno)LEFT JOIN [COMP] ON prodcompdetail.compno=[comp].compno)left join temp1 on (saledetail.pno1=temp1.dlong and saledetail.batchno=temp1.dstring))left join stock on (stock.pno1=saledetail.pno1 and stock.batchno=saledetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and [comp].compname in (" & P_group & ") " & G_all & ""
                    qry = qry & " UNION select 'CDT-' + creditdetail.creditno as[INV NO],credit.creditdate as [INV DATE],product.pname as [PRODUCT],iif(Len(LTrim(RTrim(creditdetail.batchtoprint))) > 0 and isnull(creditdetail.batchtoprint)=false,'' + creditdetail.batchno +  ' [' + creditdetail.batchtoprint + ']',creditdetail.batchno) as [BATCH NAME],Format(sum(creditdetail.quantity),'########0.00') as [QTY],Format(SUM(creditdetail.quantityfree),'########0.00')  as [FREE],creditdetail.rate1 as [RATE],SUM(creditdetail.amount) AS [AMT], SUM(creditdetail.discountper) AS [DISC %],creditdetail.taxtype as [TAXPLAN],creditdetail.mrp AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],comp.compname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE] ,'CDT-' AS [type],creditdetail.pno1,creditdetail.batchtoprint,creditdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((((creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) LEFT JOIN product ON product.pno1=creditdetail.pno1)LEFT join party on credit.pcode=party.pcode)LEFT JOIN prodcompdetail on product.pno1=prodcompdetail.pno)LEFT JOIN [COMP] ON prodcompdetail.compno=[comp].compno)left join temp1 on (creditdetail.pno1=temp1.dlong and creditdetail.batchno=temp1.dstring))left join stock on (stock.pno1=creditdetail.pno1 and stock.batchno=creditdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND credit.creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and [comp].compname in (" & P_group & ") " & G_party & " order by party,[INV DATE],[PRODUCT]"
                Else
                    qry = "select '" & strpname & "-' + saledetail.invno as [INV NO],SALE.invdate AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(saledetail.batchtoprint))) > 0 and isnull(saledetail.batchtoprint)=false,'' + saledetail.batchno +  ' [' + saledetail.batchtoprint + ']',saledetail.batchno) AS [BATCH NAME],Format(SUM(saledetail.quantity),'########0.00') AS [QTY],Format(SUM(saledetail.freequantity),'########0.00') AS [FREE],Format(saledetail.rate,'########0.00') AS [RATE],Format(SUM(saledetail.amount),'########0.00') AS [AMT],Format(SUM(saledetail.discountper),'########0.00') AS [DISC %],saledetail.taxper as [TAXPLAN],Format(saledetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],comp.compname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],'A-' as [type],saledetail.pno1,saledetail.batchtoprint,saledetail.expdate,party.pname as party,party.bstno,party.dlno from ((((((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN product ON product.pno1=saledetail.pno1)LEFT join party on sale.pcode=party.pcode)LEFT JOIN prodcompdetail on product.pno1=prodcompdetail.pno)LEFT JOIN [COMP] ON prodcompdetail.compno=[comp].compno)left join temp1 on (saledetail.pno1=temp1.dlong and saledetail.batchno=temp1.dstring))left join stock on (stock.pno1=saledetail.pno1 and stock.batchno=saledetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and [comp].compname in (" & P_group & ") " & G_all & " order by party.pname,invdate,product.pname"
                End If

            ElseIf qtype = 3 Then
                If includeCdt = 1 Then
                    qry = "select '" & strsdate & "-' + TRANSFEROUTdetail.invno as [INV NO],TRANSFEROUT.invdate AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(TRANSFEROUTdetail.batchtoprint))) > 0 and isnull(TRANSFEROUTdetail.batchtoprint)=false,'' + TRANSFEROUTdetail.batchno +  ' [' + TRANSFEROUTdetail.batchtoprint + ']',TRANSFEROUTdetail.batchno) AS [BATCH NAME],Format(SUM(TRANSFEROUTdetail.quantity),'########0.00') AS [QTY],Format(SUM(TRANSFEROUTdetail.freequantity),'########0.00') AS [FREE],Format(TRANSFEROUTdetail.rate,'########0.00') AS [RATE],Format(SUM(TRANSFEROUTdetail.amount),'########0.00') AS [AMT],Format(SUM(TRANSFEROUTdetail.discountper),'########0.00') AS [DISC %],TRANSFEROUTdetail.taxper as [TAXPLAN],Format(TRANSFEROUTdetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],comp.compname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],'A-' as [type],TRANSFEROUTdetail.pno1,TRANSFEROUTdetail.batchtoprint,TRANSFEROUTdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((((TRANSFEROUTdetail LEFT JOIN TRANSFEROUT ON TRANSFEROUT.invno=TRANSFEROUTdetail.invno) LEFT JOIN product ON product.pno1=TRANSFEROUTdetail.pno1)LEFT join party on TRANSFEROUT.pcode=party.pcode)LEFT JOIN prodcompdetail on product.pno1=prodcompdetail.pno)LEFT JOIN [COMP] ON prodcompdetail.compno=[comp].compno)left join temp1 on (TRANSFEROUTdetail.pno1=temp1.dlong and TRANSFEROUTdetail.batchno=temp1.dstring))left join stock on (stock.pno1=TRANSFEROUTdetail.pno1 and stock.batchno=TRANSFEROUTdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and [comp].compname in (" & P_group & ") " & G_op & ""
                    qry = qry & " UNION select 'CDT-' + creditdetail.creditno as[INV NO],credit.creditdate as [INV DATE],product.pname as [PRODUCT],iif(Len(LTrim(RTrim(creditdetail.batchtoprint))) > 0 and isnull(creditdetail.batchtoprint)=false,'' + creditdetail.batchno +  ' [' + creditdetail.batchtoprint + ']',creditdetail.batchno) as [BATCH NAME],Format(sum(creditdetail.quantity),'########0.00') as [QTY],Format(SUM(creditdetail.quantityfree),'########0.00')  as [FREE],creditdetail.rate1 as [RATE],SUM(creditdetail.amount) AS [AMT], SUM(creditdetail.discountper) AS [DISC %],creditdetail.taxtype as [TAXPLAN],creditdetail.mrp AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],comp.compname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE] ,'CDT-' AS [type],creditdetail.pno1,creditdetail.batchtoprint,creditdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((((creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) LEFT JOIN product ON product.pno1=creditdetail.pno1)LEFT join party on credit.pcode=party.pcode)LEFT JOIN prodcompdetail on product.pno1=prodcompdetail.pno)LEFT JOIN [COMP] ON prodcompdetail.compno=[comp].compno)left join temp1 on (creditdetail.pno1=temp1.dlong and creditdetail.batchno=temp1.dstring))left join stock on (stock.pno1=creditdetail.pno1 and stock.batchno=creditdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND credit.creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and [comp].compname in (" & P_group & ") " & G_party & " order by party,[INV DATE],[PRODUCT]"
                Else
                    qry = "select '" & strsdate & "-' + TRANSFEROUTdetail.invno as [INV NO],TRANSFEROUT.invdate AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(TRANSFEROUTdetail.batchtoprint))) > 0 and isnull(TRANSFEROUTdetail.batchtoprint)=false,'' + TRANSFEROUTdetail.batchno +  ' [' + TRANSFEROUTdetail.batchtoprint + ']',TRANSFEROUTdetail.batchno) AS [BATCH NAME],Format(SUM(TRANSFEROUTdetail.quantity),'########0.00') AS [QTY],Format(SUM(TRANSFEROUTdetail.freequantity),'########0.00') AS [FREE],Format(TRANSFEROUTdetail.rate,'########0.00') AS [RATE],Format(SUM(TRANSFEROUTdetail.amount),'########0.00') AS [AMT],Format(SUM(TRANSFEROUTdetail.discountper),'########0.00') AS [DISC %],TRANSFEROUTdetail.taxper as [TAXPLAN],Format(TRANSFEROUTdetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],comp.compname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],'A-' as [type],TRANSFEROUTdetail.pno1,TRANSFEROUTdetail.batchtoprint,TRANSFEROUTdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((((TRANSFEROUTdetail LEFT JOIN TRANSFEROUT ON TRANSFEROUT.invno=TRANSFEROUTdetail.invno) LEFT JOIN product ON product.pno1=TRANSFEROUTdetail.pno1)LEFT join party on TRANSFEROUT.pcode=party.pcode)LEFT JOIN prodcompdetail on product.pno1=prodcompdetail.pno)LEFT JOIN [COMP] ON prodcompdetail.compno=[comp].compno)left join temp1 on (TRANSFEROUTdetail.pno1=temp1.dlong and TRANSFEROUTdetail.batchno=temp1.dstring))left join stock on (stock.pno1=TRANSFEROUTdetail.pno1 and stock.batchno=TRANSFEROUTdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and [comp].compname in (" & P_group & ") " & G_op & " order by party.pname,invdate,product.pname"

                End If
            End If
        Else
            If qtype = 1 Then
                qry = "select '" & strpname & "-' + saledetail.invno as [INV NO],SALE.invdate AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(saledetail.batchtoprint))) > 0 and isnull(saledetail.batchtoprint)=false,'' + saledetail.batchno +  ' [' + saledetail.batchtoprint + ']',saledetail.batchno) AS [BATCH NAME],Format(SUM(saledetail.quantity),'########0.00') AS [QTY],Format(SUM(saledetail.freequantity),'########0.00') AS [FREE],Format(saledetail.rate,'########0.00') AS [RATE],Format(SUM(saledetail.amount),'########0.00') AS [AMT],Format(SUM(saledetail.discountper),'########0.00') AS [DISC %],saledetail.taxper as [TAXPLAN],Format(saledetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],product.groupname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],'A-' as [type],saledetail.pno1,saledetail.batchtoprint,saledetail.expdate,party.pname as party,party.bstno,party.dlno from ((((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN product ON product.pno1=saledetail.pno1)LEFT join party on sale.pcode=party.pcode)left join temp1 on (saledetail.pno1=temp1.dlong and saledetail.batchno=temp1.dstring))left join stock on (stock.pno1=saledetail.pno1 and stock.batchno=saledetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and product.groupname in(" & P_group & ") " & G_all & ""
                If includeCdt = 1 Then
                    qry = qry & " UNION select '" & strsdate & "-' + TRANSFEROUTdetail.invno as [INV NO],TRANSFEROUT.invdate AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(TRANSFEROUTdetail.batchtoprint))) > 0 and isnull(TRANSFEROUTdetail.batchtoprint)=false,'' + TRANSFEROUTdetail.batchno +  ' [' + TRANSFEROUTdetail.batchtoprint + ']',TRANSFEROUTdetail.batchno) AS [BATCH NAME],Format(SUM(TRANSFEROUTdetail.quantity),'########0.00') AS [QTY],Format(SUM(TRANSFEROUTdetail.freequantity),'########0.00') AS [FREE],Format(TRANSFEROUTdetail.rate,'########0.00') AS [RATE],Format(SUM(TRANSFEROUTdetail.amount),'########0.00') AS [AMT],Format(SUM(TRANSFEROUTdetail.discountper),'########0.00') AS [DISC %],TRANSFEROUTdetail.taxper as [TAXPLAN],Format(TRANSFEROUTdetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],product.groupname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],'A-' as [type],TRANSFEROUTdetail.pno1,TRANSFEROUTdetail.batchtoprint,TRANSFEROUTdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((TRANSFEROUTdetail LEFT JOIN TRANSFEROUT ON TRANSFEROUT.invno=TRANSFEROUTdetail.invno) LEFT JOIN product ON product.pno1=TRANSFEROUTdetail.pno1)LEFT join party on TRANSFEROUT.pcode=party.pcode)left join temp1 on (TRANSFEROUTdetail.pno1=temp1.dlong and TRANSFEROUTdetail.batchno=temp1.dstring))left join stock on (stock.pno1=transferoutdetail.pno1 and stock.batchno=transferoutdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND TRANSFEROUT.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and product.groupname in(" & P_group & ")  " & G_op & ""
                    qry = qry & " UNION select 'CDT-' + creditdetail.creditno as[INV NO],credit.creditdate as [INV DATE],product.pname as [PRODUCT],iif(Len(LTrim(RTrim(creditdetail.batchtoprint))) > 0 and isnull(creditdetail.batchtoprint)=false,'' + creditdetail.batchno +  ' [' + creditdetail.batchtoprint + ']',creditdetail.batchno) as [BATCH NAME],Format(sum(creditdetail.quantity),'########0.00') as [QTY],Format(SUM(creditdetail.quantityfree),'########0.00')  as [FREE],creditdetail.rate1 as [RATE],SUM(creditdetail.amount) AS [AMT], SUM(creditdetail.discountper) AS [DISC %],creditdetail.taxtype as [TAXPLAN],creditdetail.mrp AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],product.groupname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE] ,'CDT-' AS [type],creditdetail.pno1,creditdetail.batchtoprint,creditdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) LEFT JOIN product ON product.pno1=creditdetail.pno1)LEFT join party on credit.pcode=party.pcode)left join temp1 on (creditdetail.pno1=temp1.dlong and creditdetail.batchno=temp1.dstring))left join stock on (stock.pno1=creditdetail.pno1 and stock.batchno=creditdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND credit.creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and product.groupname in(" & P_group & ") " & G_party & " order by party,[INV DATE],[PRODUCT]"
                Else
                    qry = qry & " UNION select '" & strsdate & "-' + TRANSFEROUTdetail.invno as [INV NO],TRANSFEROUT.invdate AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(TRANSFEROUTdetail.batchtoprint))) > 0 and isnull(TRANSFEROUTdetail.batchtoprint)=false,'' + TRANSFEROUTdetail.batchno +  ' [' + TRANSFEROUTdetail.batchtoprint + ']',TRANSFEROUTdetail.batchno) AS [BATCH NAME],Format(SUM(TRANSFEROUTdetail.quantity),'########0.00') AS [QTY],Format(SUM(TRANSFEROUTdetail.freequantity),'########0.00') AS [FREE],Format(TRANSFEROUTdetail.rate,'########0.00') AS [RATE],Format(SUM(TRANSFEROUTdetail.amount),'########0.00') AS [AMT],Format(SUM(TRANSFEROUTdetail.discountper),'########0.00') AS [DISC %],TRANSFEROUTdetail.taxper as [TAXPLAN],Format(TRANSFEROUTdetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],product.groupname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],'A-' as [type],TRANSFEROUTdetail.pno1,TRANSFEROUTdetail.batchtoprint,TRANSFEROUTdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((TRANSFEROUTdetail LEFT JOIN TRANSFEROUT ON TRANSFEROUT.invno=TRANSFEROUTdetail.invno) LEFT JOIN product ON product.pno1=TRANSFEROUTdetail.pno1)LEFT join party on TRANSFEROUT.pcode=party.pcode)left join temp1 on (TRANSFEROUTdetail.pno1=temp1.dlong and TRANSFEROUTdetail.batchno=temp1.dstring))left join stock on (stock.pno1=transferoutdetail.pno1 and stock.batchno=transferoutdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND TRANSFEROUT.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and product.groupname in(" & P_group & ")  " & G_op & " order by party,[INV DATE],[PRODUCT]"
                End If
            ElseIf qtype = 2 Then
                If includeCdt = 1 Then
                    qry = "select '" & strpname & "-' + saledetail.invno as [INV NO],SALE.invdate AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(saledetail.batchtoprint))) > 0 and isnull(saledetail.batchtoprint)=false,'' + saledetail.batchno +  ' [' + saledetail.batchtoprint + ']',saledetail.batchno) AS [BATCH NAME],Format(SUM(saledetail.quantity),'########0.00') AS [QTY],Format(SUM(saledetail.freequantity),'########0.00') AS [FREE],Format(saledetail.rate,'########0.00') AS [RATE],Format(SUM(saledetail.amount),'########0.00') AS [AMT],Format(SUM(saledetail.discountper),'########0.00') AS [DISC %],saledetail.taxper as [TAXPLAN],Format(saledetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],product.groupname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],'A-' as [type],saledetail.pno1,saledetail.batchtoprint,saledetail.expdate,party.pname as party,party.bstno,party.dlno from ((((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN product ON product.pno1=saledetail.pno1)LEFT join party on sale.pcode=party.pcode)left join temp1 on (saledetail.pno1=temp1.dlong and saledetail.batchno=temp1.dstring))left join stock on (stock.pno1=saledetail.pno1 and stock.batchno=saledetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and product.groupname in(" & P_group & ") " & G_all & ""
                    qry = qry & " UNION select 'CDT-' + creditdetail.creditno as[INV NO],credit.creditdate as [INV DATE],product.pname as [PRODUCT],iif(Len(LTrim(RTrim(creditdetail.batchtoprint))) > 0 and isnull(creditdetail.batchtoprint)=false,'' + creditdetail.batchno +  ' [' + creditdetail.batchtoprint + ']',creditdetail.batchno) as [BATCH NAME],Format(sum(creditdetail.quantity),'########0.00') as [QTY],Format(SUM(creditdetail.quantityfree),'########0.00')  as [FREE],creditdetail.rate1 as [RATE],SUM(creditdetail.amount) AS [AMT], SUM(creditdetail.discountper) AS [DISC %],creditdetail.taxtype as [TAXPLAN],creditdetail.mrp AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],product.groupname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE] ,'CDT-' AS [type],creditdetail.pno1,creditdetail.batchtoprint,creditdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) LEFT JOIN product ON product.pno1=creditdetail.pno1)LEFT join party on credit.pcode=party.pcode)left join temp1 on (creditdetail.pno1=temp1.dlong and creditdetail.batchno=temp1.dstring))left join stock on (stock.pno1=creditdetail.pno1 and stock.batchno=creditdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND credit.creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and product.groupname in(" & P_group & ") " & G_party & " order by party,[INV DATE],[PRODUCT]"
                Else
                    qry = "select '" & strpname & "-' + saledetail.invno as [INV NO],SALE.invdate AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(saledetail.batchtoprint))) > 0 and isnull(saledetail.batchtoprint)=false,'' + saledetail.batchno +  ' [' + saledetail.batchtoprint + ']',saledetail.batchno) AS [BATCH NAME],Format(SUM(saledetail.quantity),'########0.00') AS [QTY],Format(SUM(saledetail.freequantity),'########0.00') AS [FREE],Format(saledetail.rate,'########0.00') AS [RATE],Format(SUM(saledetail.amount),'########0.00') AS [AMT],Format(SUM(saledetail.discountper),'########0.00') AS [DISC %],saledetail.taxper as [TAXPLAN],Format(saledetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],product.groupname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],'A-' as [type],saledetail.pno1,saledetail.batchtoprint,saledetail.expdate,party.pname as party,party.bstno,party.dlno from ((((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN product ON product.pno1=saledetail.pno1)LEFT join party on sale.pcode=party.pcode)left join temp1 on (saledetail.pno1=temp1.dlong and saledetail.batchno=temp1.dstring))left join stock on (stock.pno1=saledetail.pno1 and stock.batchno=saledetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and product.groupname in(" & P_group & ") " & G_all & " order by party.pname,invdate,product.pname"
                End If

            ElseIf qtype = 3 Then
                If includeCdt = 1 Then
                    qry = "select '" & strsdate & "-' + TRANSFEROUTdetail.invno as [INV NO],TRANSFEROUT.invdate AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(TRANSFEROUTdetail.batchtoprint))) > 0 and isnull(TRANSFEROUTdetail.batchtoprint)=false,'' + TRANSFEROUTdetail.batchno +  ' [' + TRANSFEROUTdetail.batchtoprint + ']',TRANSFEROUTdetail.batchno) AS [BATCH NAME],Format(SUM(TRANSFEROUTdetail.quantity),'########0.00') AS [QTY],Format(SUM(TRANSFEROUTdetail.freequantity),'########0.00') AS [FREE],Format(TRANSFEROUTdetail.rate,'########0.00') AS [RATE],Format(SUM(TRANSFEROUTdetail.amount),'########0.00') AS [AMT],Format(SUM(TRANSFEROUTdetail.discountper),'########0.00') AS [DISC %],TRANSFEROUTdetail.taxper as [TAXPLAN],Format(TRANSFEROUTdetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],product.groupname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],'A-' as [type],TRANSFEROUTdetail.pno1,TRANSFEROUTdetail.batchtoprint,TRANSFEROUTdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((TRANSFEROUTdetail LEFT JOIN TRANSFEROUT ON TRANSFEROUT.invno=TRANSFEROUTdetail.invno) LEFT JOIN product ON product.pno1=TRANSFEROUTdetail.pno1)LEFT join party on TRANSFEROUT.pcode=party.pcode)left join temp1 on (TRANSFEROUTdetail.pno1=temp1.dlong and TRANSFEROUTdetail.batchno=temp1.dstring))left join stock on (stock.pno1=TRANSFEROUTdetail.pno1 and stock.batchno=TRANSFEROUTdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND TRANSFEROUT.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and product.groupname in(" & P_group & ") " & G_op & ""
                    qry = qry & " UNION select 'CDT-' + creditdetail.creditno as[INV NO],credit.creditdate as [INV DATE],product.pname as [PRODUCT],iif(Len(LTrim(RTrim(creditdetail.batchtoprint))) > 0 and isnull(creditdetail.batchtoprint)=false,'' + creditdetail.batchno +  ' [' + creditdetail.batchtoprint + ']',creditdetail.batchno) as [BATCH NAME],Format(sum(creditdetail.quantity),'########0.00') as [QTY],Format(SUM(creditdetail.quantityfree),'########0.00')  as [FREE],creditdetail.rate1 as [RATE],SUM(creditdetail.amount) AS [AMT], SUM(creditdetail.discountper) AS [DISC %],creditdetail.taxtype as [TAXPLAN],creditdetail.mrp AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],product.groupname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE] ,'CDT-' AS [type],creditdetail.pno1,creditdetail.batchtoprint,creditdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) LEFT JOIN product ON product.pno1=creditdetail.pno1)LEFT join party on credit.pcode=party.pcode)left join temp1 on (creditdetail.pno1=temp1.dlong and creditdetail.batchno=temp1.dstring))left join stock on (stock.pno1=creditdetail.pno1 and stock.batchno=creditdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND credit.creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and product.groupname in(" & P_group & ") " & G_party & " order by party,[INV DATE],[PRODUCT]"

                Else
                    qry = "select '" & strsdate & "-' + TRANSFEROUTdetail.invno as [INV NO],TRANSFEROUT.invdate AS [INV DATE],product.pname AS [PRODUCT],iif(Len(LTrim(RTrim(TRANSFEROUTdetail.batchtoprint))) > 0 and isnull(TRANSFEROUTdetail.batchtoprint)=false,'' + TRANSFEROUTdetail.batchno +  ' [' + TRANSFEROUTdetail.batchtoprint + ']',TRANSFEROUTdetail.batchno) AS [BATCH NAME],Format(SUM(TRANSFEROUTdetail.quantity),'########0.00') AS [QTY],Format(SUM(TRANSFEROUTdetail.freequantity),'########0.00') AS [FREE],Format(TRANSFEROUTdetail.rate,'########0.00') AS [RATE],Format(SUM(TRANSFEROUTdetail.amount),'########0.00') AS [AMT],Format(SUM(TRANSFEROUTdetail.discountper),'########0.00') AS [DISC %],TRANSFEROUTdetail.taxper as [TAXPLAN],Format(TRANSFEROUTdetail.mrp,'########0.00') AS [MRP],Format(stock.expdate,'MM/yyyy') AS [EXP DATE],product.groupname AS [GROUP NAME],product.rack AS [RACK],temp1.dstring1 AS [PUR DATE],'A-' as [type],TRANSFEROUTdetail.pno1,TRANSFEROUTdetail.batchtoprint,TRANSFEROUTdetail.expdate,party.pname as party,party.bstno,party.dlno from ((((TRANSFEROUTdetail LEFT JOIN TRANSFEROUT ON TRANSFEROUT.invno=TRANSFEROUTdetail.invno) LEFT JOIN product ON product.pno1=TRANSFEROUTdetail.pno1)LEFT join party on TRANSFEROUT.pcode=party.pcode)left join temp1 on (TRANSFEROUTdetail.pno1=temp1.dlong and TRANSFEROUTdetail.batchno=temp1.dstring))left join stock on (stock.pno1=TRANSFEROUTdetail.pno1 and stock.batchno=TRANSFEROUTdetail.batchno) WHERE  product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND TRANSFEROUT.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and product.groupname in(" & P_group & ") " & G_op & " order by party.pname,invdate,product.pname"

                End If
            End If
        End If


        If W_OPEN = 1 Then
            qry = qry & " UNION select NO1 AS [INV NO],openingbalance.[date] AS [INV DATE],''  AS [PRODUCT],'' AS [BATCH NAME] ,0 AS [QTY],0 AS [FREE],'' as [RATE],sum(openingbalance.dramount) AS [AMT],0 AS [DISC %],'' AS [TAXPLAN],0 AS [MRP],'' AS [EXP DATE],'' as [GROUP NAME],'' as [RACK],'' AS [PUR DATE],'A-' as [type],  0 AS PNO1,'' AS BATCHTOPRINT,'' AS EXPDATE,party.pname as party,party.bstno,party.dlno FROM openingbalance left join party on openingbalance.pcode=party.pcode WHERE ucase(openingbalance.type)='DISTRIBUTION'  group by  NO1, [date],party.pname,party.bstno,party.dlno order by [INV DATE]"
        End If
        qry = "select sum(AMT) as totamt,[type],party,bstno,dlno from (" & qry & ") group by [type],party,bstno,dlno order by party,[type]"
        rsitem = Nothing
        rsitem = New ADODB.Recordset
        rsitem.Open(qry, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockUnspecified)


        myform.MSHFlexGrid1.AddItem("New Row", 0) : myform.MSHFlexGrid1.AddItem("", 1) : myform.MSHFlexGrid1.AddItem("", 2)
        myform.MSHFlexGrid1.Fixedrows = 1

        myform.MSHFlexGrid1.set_TextMatrix(0, 0, "INV NO")
        myform.MSHFlexGrid1.set_TextMatrix(0, 1, "INV DATE")
        myform.MSHFlexGrid1.set_TextMatrix(0, 2, "PARTY / PRODUCT")
        myform.MSHFlexGrid1.set_TextMatrix(0, 3, BatchName(constring))
        myform.MSHFlexGrid1.set_TextMatrix(0, 4, "QTY")
        myform.MSHFlexGrid1.set_TextMatrix(0, 5, "FREE")
        myform.MSHFlexGrid1.set_TextMatrix(0, 6, "RATE")
        myform.MSHFlexGrid1.set_TextMatrix(0, 7, "AMT")
        myform.MSHFlexGrid1.set_TextMatrix(0, 8, "DISC %")
        myform.MSHFlexGrid1.set_TextMatrix(0, 9, "TAX PLAN")
        myform.MSHFlexGrid1.set_TextMatrix(0, 10, "MRP")
        myform.MSHFlexGrid1.set_TextMatrix(0, 11, "EXP DATE")


        If c_omp = 1 Then
            myform.MSHFlexGrid1.set_TextMatrix(0, 12, "COMPOSITION")

        Else
            myform.MSHFlexGrid1.set_TextMatrix(0, 12, "GROUP NAME")
            myform.MSHFlexGrid1.set_TextMatrix(0, 13, "RACK")
            myform.MSHFlexGrid1.set_TextMatrix(0, 14, "PUR DATE")
            myform.MSHFlexGrid1.set_ColWidth(13, 1500) : myform.MSHFlexGrid1.set_ColAlignment(13, 1)
            myform.MSHFlexGrid1.set_ColWidth(14, 1200) : myform.MSHFlexGrid1.set_ColAlignment(14, 1)
        End If

        myform.MSHFlexGrid1.set_ColWidth(0, 1400) : myform.MSHFlexGrid1.set_ColAlignment(0, 1) : myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
        myform.MSHFlexGrid1.set_ColWidth(1, 1100) : myform.MSHFlexGrid1.set_ColAlignment(1, 1) : myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
        myform.MSHFlexGrid1.set_ColWidth(2, 3000) : myform.MSHFlexGrid1.set_ColAlignment(2, 1) : myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
        myform.MSHFlexGrid1.set_ColWidth(3, 1500) : myform.MSHFlexGrid1.set_ColAlignment(3, 1) : myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
        myform.MSHFlexGrid1.set_ColWidth(4, 1000) : myform.MSHFlexGrid1.set_ColAlignment(4, 7) : myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 7)
        myform.MSHFlexGrid1.set_ColWidth(5, 1000) : myform.MSHFlexGrid1.set_ColAlignment(5, 7) : myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 7)
        myform.MSHFlexGrid1.set_ColWidth(6, 1200) : myform.MSHFlexGrid1.set_ColAlignment(6, 7) : myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 7)
        myform.MSHFlexGrid1.set_ColWidth(7, 1500) : myform.MSHFlexGrid1.set_ColAlignment(7, 7) : myform.MSHFlexGrid1.set_ColAlignmentfixed(7, 7)
        myform.MSHFlexGrid1.set_ColWidth(8, 1200) : myform.MSHFlexGrid1.set_ColAlignment(8, 7) : myform.MSHFlexGrid1.set_ColAlignmentfixed(8, 7)
        myform.MSHFlexGrid1.set_ColWidth(9, 1500) : myform.MSHFlexGrid1.set_ColAlignment(9, 1) : myform.MSHFlexGrid1.set_ColAlignmentfixed(9, 1)
        myform.MSHFlexGrid1.set_ColWidth(10, 1500) : myform.MSHFlexGrid1.set_ColAlignment(10, 1) : myform.MSHFlexGrid1.set_ColAlignmentfixed(10, 1)
        myform.MSHFlexGrid1.set_ColWidth(11, 1100) : myform.MSHFlexGrid1.set_ColAlignment(11, 1) : myform.MSHFlexGrid1.set_ColAlignmentfixed(11, 1)
        myform.MSHFlexGrid1.set_ColWidth(12, 1500) : myform.MSHFlexGrid1.set_ColAlignment(12, 1) : myform.MSHFlexGrid1.set_ColAlignmentfixed(12, 1)
        Dim TTD As Integer
        myform.MSHFlexGrid1.Row = 2
        myform.MSHFlexGrid1.Col = 2 : myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(2, 2, rsitem.Fields("party").Value)

        If Show_Vat = 1 Then
            myform.MSHFlexGrid1.Col = 3 : myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.Col = 4 : myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(2, 3, "GST No-" & rsitem.Fields("bstno").Value)
            myform.MSHFlexGrid1.set_TextMatrix(2, 4, "DL No " & rsitem.Fields("dlno").Value & IIf(Not IsDBNull(rsparty.Fields("dlno2").Value), "-" & rsparty.Fields("dlno2").Value, ""))
        End If
        TTD = 2
        PrevPData = ""
        NewPData = ""
        Maxc = 0
        Do While Not rsitem.EOF
            Maxc = Maxc + 1
            PrevPData = rsitem.Fields("party").Value
            If PrevPData <> NewPData Then
                TTD = TTD + Val(GTORs.Fields("pcount").Value)
                TTD = TTD + 1
                myform.MSHFlexGrid1.AddItem(" ", TTD)
                myform.MSHFlexGrid1.Row = TTD : myform.MSHFlexGrid1.Col = 2 : myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.set_TextMatrix(TTD, 2, "TOTAL : ")
                myform.MSHFlexGrid1.Row = TTD : myform.MSHFlexGrid1.Col = 7 : myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.set_TextMatrix(TTD, 7, Format(rsitem.Fields("totamt").Value, "########0.00"))
                Gtot = Gtot + Val(rsitem.Fields("totamt").Value)
                party1 = rsitem.Fields("party").Value
                If Not rsitem.EOF Then
                    rsitem.MoveNext()
                    party2 = rsitem.Fields("party").Value
                End If
                If party1 <> party2 Then
                    If UCase(LTrim(RTrim(rsitem.Fields("type").Value))) = "CDT-" Then
                        TTD = TTD + 1
                        myform.MSHFlexGrid1.AddItem(" ", TTD)
                        myform.MSHFlexGrid1.Row = TTD : myform.MSHFlexGrid1.Col = 2 : myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(TTD, 2, "RETURN TOTAL : ")
                        myform.MSHFlexGrid1.Row = TTD : myform.MSHFlexGrid1.Col = 7 : myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(TTD, 7, Format(rsitem.Fields("totamt").Value, "########0.00"))
                        grtot = grtot + Val(rsitem.Fields("totamt").Value)
                    End If
                Else
                    rsitem.MovePrevious()
                End If
                If Not rsitem.EOF Then
                    rsitem.MoveNext()
                    If Not rsitem.EOF Then
                        TTD = TTD + 1
                        myform.MSHFlexGrid1.AddItem(" ", TTD)
                        TTD = TTD + 1
                        myform.MSHFlexGrid1.AddItem(" ", TTD)
                        myform.MSHFlexGrid1.Row = TTD : myform.MSHFlexGrid1.Col = 2 : myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                        myform.MSHFlexGrid1.set_TextMatrix(TTD, 2, rsitem.Fields("party").Value)

                        If Show_Vat = 1 Then
                            myform.MSHFlexGrid1.Col = 3 : myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                            myform.MSHFlexGrid1.Col = 4 : myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                            myform.MSHFlexGrid1.set_TextMatrix(TTD, 3, "GST No-" & rsitem.Fields("bstno").Value)
                            myform.MSHFlexGrid1.set_TextMatrix(TTD, 4, "DL No " & rsitem.Fields("dlno").Value & IIf(Not IsDBNull(rsparty.Fields("dlno2").Value), "-" & rsparty.Fields("dlno2").Value, ""))
                        End If
                    End If
                    If Not rsitem.BOF Then rsitem.MovePrevious()
                End If
            End If
            NewPData = rsitem.Fields("party").Value
            GTORs.MoveNext()
            rsitem.MoveNext()
        Loop
        If Not IsNothing(rsitem) Then
            If rsitem.State = 1 Then rsitem.Close()
            rsitem = Nothing
        End If
        TTD = TTD + 1
        myform.MSHFlexGrid1.AddItem(" ", TTD)
        TTD = TTD + 1
        myform.MSHFlexGrid1.AddItem(" ", TTD)
        myform.MSHFlexGrid1.Row = TTD
        myform.MSHFlexGrid1.Col = 2
        myform.MSHFlexGrid1.Cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(TTD, 2, "GRAND TOTAL : ")

        myform.MSHFlexGrid1.Row = TTD
        myform.MSHFlexGrid1.Col = 7
        myform.MSHFlexGrid1.Cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(TTD, 7, Format((Val(Gtot)), "########0.00"))

        TTD = TTD + (Val(GTORs.Fields("pcount").Value))
        TTD = TTD + 1
        myform.MSHFlexGrid1.AddItem(" ", TTD)
        myform.MSHFlexGrid1.Row = TTD : myform.MSHFlexGrid1.Col = 2 : myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.set_TextMatrix(TTD, 2, "RETURN GRAND TOTAL:")

        myform.MSHFlexGrid1.Row = TTD : myform.MSHFlexGrid1.Col = 7 : myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.set_TextMatrix(TTD, 7, Format((Val(grtot)), "########0.00"))
        TTD = TTD + 1
        myform.MSHFlexGrid1.AddItem(" ", TTD)


        If c_omp = 1 Then
            myform.MSHFlexGrid1.set_Cols(myform.MSHFlexGrid1.get_Cols - 9)
        Else
            myform.MSHFlexGrid1.set_Cols(myform.MSHFlexGrid1.get_Cols - 7)
        End If
        If Not IsNothing(GTORs) Then
            If GTORs.State = 1 Then GTORs.Close()
            GTORs = Nothing
        End If

        SK_ModGlobal.pmsCloseProcess(mProcess)

        SK_ModGlobal.WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)

        cn.Close()

        rsparty = Nothing
        RsP_Name = Nothing
        rsPcode = Nothing
        rsitem = Nothing
        rc = Nothing


        GC.Collect()
    End Sub

End Class
