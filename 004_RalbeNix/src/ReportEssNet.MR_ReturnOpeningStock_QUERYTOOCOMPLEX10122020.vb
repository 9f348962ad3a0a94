Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports ADODB
Imports System.Math
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports RalbeNix.BL
Partial Public Class ReportEssNet

    Function MR_ReturnOpeningStock_QUERYTOOCOMPLEX10122020(ByVal pco As Long, ByVal cdtt As Date, ByVal constring As String, ByRef mytemp2000 As ADODB.Recordset, ByRef mytemp200 As ADODB.Recordset, ByRef myoprsd As ADODB.Recordset, Optional ByVal Gname As String = "", Optional ByVal BATCH_NO As String = "")
        On Error Resume Next
        Dim clsErrLog As New clsPmsErrorLog

        Dim myconn As New ADODB.Connection
        myconn = New ADODB.Connection
        myconn.Open(constring)
        Gname = Replace(Gname, "'", "''")
        Dim atdt As Date, btdt As String, YDt As Date
        Dim sqlQ, aQuery1, aQuery2, aQuery3, aQuery4, aQuery5, aQuery6, aQuery7, aQuery8 As String
        Dim aQuery9, aQuery10, aQuery11, aQuery12, aQuery13, aQuery14, aQuery15, aQuery16, aQuery17, aQuery18 As String
        Dim aQuery19, aQuery20, aQuery21 As String
        Dim aQuery22, aQuery23, aQuery24 As String
        Dim OPENVAR, BATCHQ, BATCHUPD, BATCHUPD1, BATCHUPD11, BATCHUPD2, BATCHUPD3, BATCHQ1 As String
        Dim rss1, rss2, rss3, rss4, rss5, rss6 As ADODB.Recordset
        rss1 = New ADODB.Recordset
        rss2 = New ADODB.Recordset
        rss3 = New ADODB.Recordset
        rss4 = New ADODB.Recordset
        rss5 = New ADODB.Recordset
        rss6 = New ADODB.Recordset

        If BATCH_NO <> "" Then
            BATCHUPD = " and BATCHNO IN (" & BATCH_NO & ") "
            OPENVAR = " BATCHNO IN (" & BATCH_NO & ") "
            BATCHUPD1 = " and  processingindetail.BATCHNO IN (" & BATCH_NO & ") "
            BATCHUPD11 = " and  processingoutdetail.BATCHNO IN (" & BATCH_NO & ") "
        Else
            BATCHUPD = ""
            BATCHUPD1 = ""
            BATCHUPD11 = ""
            OPENVAR = ""
        End If
        rss1 = myconn.OpenSchema(ADODB.SchemaEnum.adSchemaTables)
        Dim blnTableFound As Boolean = False

        Do While rss1.EOF <> True
            If rss1.Fields("TABLE_NAME").Value.ToString.ToUpper = "PROCESSING" Then
                blnTableFound = True
                Exit Do
            End If
            rss1.MoveNext()
        Loop
        rss1.Close()

        YDt = cdtt.AddDays(-1)
        sqlQ = "SELECT yearfrom, yearto,prefix From company"
        rss3 = Nothing
        rss3 = New ADODB.Recordset
        rss3.Open(sqlQ, myconn, ADODB.CursorTypeEnum.adOpenStatic)
        atdt = rss3.Fields("yearfrom").Value
        If Gname = "" Then
            If BATCHUPD <> "" Then
                sqlQ = "select pno1,sum(quantity+quantityfree) as temp2 from prodstockopening where " & OPENVAR & " group by pno1 order by pno1 "
            Else
                sqlQ = "select pno1,sum(quantity+quantityfree) as temp2 from prodstockopening  group by pno1 order by pno1"
            End If
        Else
            If BATCHUPD <> "" Then
                sqlQ = "select pno1,sum(quantity+quantityfree) as temp2 from prodstockopening where  Godownname ='" & Gname & "' " & BATCHUPD & " group by pno1 order by pno1"
            Else
                sqlQ = "select pno1,sum(quantity+quantityfree) as temp2 from prodstockopening where  Godownname ='" & Gname & "'  group by pno1 order by pno1"
            End If
        End If
        mytemp2000 = Nothing
        mytemp2000 = New ADODB.Recordset
        mytemp2000.Open(sqlQ, myconn, ADODB.CursorTypeEnum.adOpenStatic)
        Dim openingStockValue As Double = 0
        If YDt < atdt Then
            myoprsd = mytemp2000.Clone(ADODB.LockTypeEnum.adLockUnspecified)
            MR_ReturnOpeningStock_QUERYTOOCOMPLEX10122020 = openingStockValue
        Else
            If Gname = "" Then
                sqlQ = "select  '1' as Type1,  purchasedetail.pno1, sum(qtybilled+qtyfree+qtyrepl) as temp from purchasedetail inner join purchase on purchasedetail.sno = purchase.sno where purchase.sdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#   " & BATCHUPD & " group by pno1 "

                aQuery1 = "select  '1' as Type1, creditdetail.pno1, sum(quantity+quantityfree) as temp from creditdetail inner join credit on creditdetail.creditno = credit.creditno where credit.creditdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "# and (status='F')    " & BATCHUPD & " group by pno1 "
                aQuery2 = "select  '1' as Type1, transferindetail.pno1, sum(qtybilled+qtyfree+qtyrepl) as temp from transferindetail inner join transferin on transferindetail.sno = transferin.sno where (sdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "# )   " & BATCHUPD & " group by pno1 "
                aQuery3 = "select  '2' as Type1, holddetail.pno1, sum(quantity+freequantity)  as temp from holddetail inner join hold on holddetail.invno = hold.invno where invdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#   " & BATCHUPD & " group by pno1 "
                aQuery4 = "select  '1' as Type1, surplusdetail.pno1, sum(quantity+freequantity) as temp from surplusdetail inner join surplus on surplusdetail.invno = surplus.invno where invdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#   " & BATCHUPD & " group by pno1 "

                aQuery5 = "select  '2' as Type1, saledetail.pno1,sum(quantity+freequantity+repqty)  as temp from saledetail inner join sale on saledetail.invno = sale.invno where sale.invdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#   " & BATCHUPD & " group by pno1 "
                aQuery6 = "select  '2' as Type1, sampledetail.pno1, sum(quantity+freequantity+repqty)  as temp from sampledetail inner join sample on sampledetail.invno = sample.invno where (invdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "# )   " & BATCHUPD & " group by pno1 "
                aQuery7 = "select  '2' as Type1, transferoutdetail.pno1, sum(quantity+freequantity+repqty)  as temp from transferoutdetail inner join transferout on transferoutdetail.invno = transferout.invno where invdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#   " & BATCHUPD & " group by pno1 "
                aQuery8 = "select  '2' as Type1, debitdetail.pno1, sum(quantity+quantityfree)  as temp from debitdetail inner join debit on debitdetail.creditno = debit.creditno where creditdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "# and (status='F' )   " & BATCHUPD & " group by pno1 "
                aQuery9 = "select  '2' as Type1, purreturndetail.pno1, sum(quantity+quantityfree)  as temp from purreturndetail where (creditno in (select purchase.sno from purchase where sdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#) and (status='F' ))   " & BATCHUPD & " group by pno1 "
                aQuery10 = "select  '2' as Type1, tinreturndetail.pno1, sum(quantity+quantityfree)  as temp from tinreturndetail where (creditno in (select transferin.sno from transferin where sdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#) and (status='F' ))   " & BATCHUPD & " group by pno1 "
                aQuery11 = "select  '2' as Type1, breakagedetail.pno1, sum(quantity+freequantity)  as temp from breakagedetail inner join breakage on breakagedetail.invno = breakage.invno where invdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#   " & BATCHUPD & " group by pno1 "
                aQuery12 = "select  '2' as Type1, shortagedetail.pno1, sum(quantity+freequantity)  as temp from shortagedetail inner join shortage on shortagedetail.invno = shortage.invno  where ((invdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#))   " & BATCHUPD & " group by pno1 "
                aQuery13 = "select  '1' as Type1, replaceindetail.pno1,sum(quantity+quantityfree) as temp from replaceindetail inner join replacein on replaceindetail.creditno=replacein.creditno where creditdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "# and (status='F' )   " & BATCHUPD & " group by pno1 "
                aQuery14 = "select  '2' as Type1, replaceoutdetail.pno1, sum(quantity+freequantity)  as temp from replaceoutdetail inner join replaceout on replaceoutdetail.invno = replaceout.invno where invdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#   " & BATCHUPD & " group by pno1 "
                aQuery15 = "select  '1' as Type1, releasedetail.pno1, sum(quantity+freequantity) as temp from releasedetail inner join release on releasedetail.invno=release.invno where invdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#   " & BATCHUPD & " group by pno1 "
                aQuery16 = "select  '2' as Type1, packdetail.pno1, sum(quantity+freequantity+repqty-convqty)  as temp from packdetail inner join pack on packdetail.invno = pack.invno where invdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#   " & BATCHUPD & " group by pno1 "
                aQuery17 = "select  '1' as Type1, challandetail.pno1,sum((qtybilled+qtyfree)-convqty) as temp from challandetail inner join challan on challandetail.sno = challan.sno where sdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#   " & BATCHUPD & " group by pno1 "
                aQuery18 = "select  '1' as Type1, salesreturndetail.pno1, sum(quantity+quantityfree) as temp from salesreturndetail where (creditno in (select sale.invno from sale where invdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#) and (status='F' ))   " & BATCHUPD & " group by pno1 "
                aQuery19 = "select  '1' as Type1, toutreturndetail.pno1, sum(quantity+quantityfree) as temp from toutreturndetail where (creditno in (select transferout.invno from transferout where invdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#) and (status='F' ))   " & BATCHUPD & " group by pno1 "
                aQuery20 = "select  '1' as Type1, packreturndetail.pno1, sum(quantity+quantityfree) as temp from packreturndetail where (creditno in (select pack.invno from pack where (invdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#) and convert=false) and (status='F'))   " & BATCHUPD & " group by pno1 "

                aQuery21 = "select  '1' as Type1, processingoutdetail.outpno1 as pno1, sum(processingoutdetail.outpno1qty) as temp from processingoutdetail inner join processing on processingoutdetail.processingname = PROCESSING.processingname where Processing.dateofprocessing between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#  " & BATCHUPD11 & " group by outpno1"
                aQuery22 = "select  '2' as Type1, processingindetail.inpno1 as pno1, sum(processingindetail.inpno1qty)  as temp from processingindetail inner join processing on processingindetail.processingname = PROCESSING.processingname where Processing.dateofprocessing between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#  " & BATCHUPD1 & " group by inpno1"
            Else
                sqlQ = "select '1' as Type1, purchasedetail.pno1, sum(qtybilled+qtyfree+qtyrepl) as temp from purchasedetail inner join purchase on purchasedetail.sno = purchase.sno where purchase.sdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#  And godownname='" & Gname & "'   " & BATCHUPD & " group by pno1 "

                aQuery1 = "select '1' as Type1, creditdetail.pno1, sum(quantity+quantityfree) as temp from creditdetail inner join credit on creditdetail.creditno = credit.creditno where credit.creditdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "# and (status='F' ) And godownname='" & Gname & "'   " & BATCHUPD & " group by pno1 "
                aQuery2 = "select '1' as Type1, transferindetail.pno1, sum(qtybilled+qtyfree+qtyrepl) as temp from transferindetail inner join transferin on transferindetail.sno = transferin.sno where (sdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "# )  And godownname='" & Gname & "'   " & BATCHUPD & " group by pno1 "
                aQuery3 = "select '1' as Type1, holddetail.pno1, sum(quantity+freequantity)*(-1) as temp from holddetail inner join hold on holddetail.invno = hold.invno where invdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#  And godownname='" & Gname & "'   " & BATCHUPD & " group by pno1 "
                aQuery4 = "select '1' as Type1, surplusdetail.pno1, sum(quantity+freequantity) as temp from surplusdetail inner join surplus on surplusdetail.invno = surplus.invno where invdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#  And godownname='" & Gname & "'   " & BATCHUPD & " group by pno1 "
                aQuery5 = "select '1' as Type1, saledetail.pno1,sum(quantity+freequantity+repqty)*(-1) as temp from saledetail inner join sale on saledetail.invno = sale.invno where sale.invdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#  And godownname='" & Gname & "'   " & BATCHUPD & " group by pno1 "
                aQuery6 = "select '1' as Type1, sampledetail.pno1, sum(quantity+freequantity+repqty)*(-1) as temp from sampledetail inner join sample on sampledetail.invno = sample.invno where (invdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "# )  And godownname='" & Gname & "'   " & BATCHUPD & " group by pno1 "
                aQuery7 = "select '1' as Type1, transferoutdetail.pno1, sum(quantity+freequantity+repqty)*(-1) as temp from transferoutdetail inner join transferout on transferoutdetail.invno = transferout.invno where invdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#   And godownname='" & Gname & "'   " & BATCHUPD & " group by pno1 "
                aQuery8 = "select '1' as Type1, debitdetail.pno1, sum(quantity+quantityfree)*(-1) as temp from debitdetail inner join debit on debitdetail.creditno = debit.creditno where creditdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "# and (status='F' ) And godownname='" & Gname & "'   " & BATCHUPD & " group by pno1 "
                aQuery9 = "select '1' as Type1, purreturndetail.pno1, sum(quantity+quantityfree)*(-1) as temp from purreturndetail where (creditno in (select purchase.sno from purchase where sdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#) and (status='F' )) And godownname='" & Gname & "'   " & BATCHUPD & " group by pno1 "
                aQuery10 = "select '1' as Type1, tinreturndetail.pno1, sum(quantity+quantityfree)*(-1) as temp from tinreturndetail where (creditno in (select transferin.sno from transferin where sdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#) and (status='F' )) And godownname='" & Gname & "'   " & BATCHUPD & " group by pno1 "
                aQuery11 = "select '1' as Type1, breakagedetail.pno1, sum(quantity+freequantity)*(-1) as temp from breakagedetail inner join breakage on breakagedetail.invno = breakage.invno where invdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#  And godownname='" & Gname & "'   " & BATCHUPD & " group by pno1 "
                aQuery12 = "select '1' as Type1, shortagedetail.pno1, sum(quantity+freequantity)*(-1) as temp from shortagedetail inner join shortage on shortagedetail.invno = shortage.invno  where ((invdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#))  And godownname='" & Gname & "'   " & BATCHUPD & " group by pno1 "
                aQuery13 = "select '1' as Type1, replaceindetail.pno1,sum(quantity+quantityfree) as temp from replaceindetail inner join replacein on replaceindetail.creditno=replacein.creditno where creditdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "# and (status='F' ) And godownname='" & Gname & "'   " & BATCHUPD & " group by pno1 "
                aQuery14 = "select '1' as Type1, replaceoutdetail.pno1, sum(quantity+freequantity)*(-1) as temp from replaceoutdetail inner join replaceout on replaceoutdetail.invno = replaceout.invno where invdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#  And godownname='" & Gname & "'   " & BATCHUPD & " group by pno1 "
                aQuery15 = "select '1' as Type1, releasedetail.pno1, sum(quantity+freequantity) as temp from releasedetail inner join release on releasedetail.invno=release.invno where invdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#  And godownname='" & Gname & "'   " & BATCHUPD & " group by pno1 "
                aQuery16 = "select '1' as Type1, packdetail.pno1, sum(quantity+freequantity+repqty-convqty)*(-1) as temp from packdetail inner join pack on packdetail.invno = pack.invno where invdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#   And godownname='" & Gname & "'   " & BATCHUPD & " group by pno1 "
                aQuery17 = "select '1' as Type1, challandetail.pno1,sum((qtybilled+qtyfree)-convqty) as temp from challandetail inner join challan on challandetail.sno = challan.sno where sdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#  And godownname='" & Gname & "'   " & BATCHUPD & " group by pno1 "
                aQuery18 = "select '1' as Type1, salesreturndetail.pno1, sum(quantity+quantityfree) as temp from salesreturndetail where (creditno in (select sale.invno from sale where invdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#) and (status='F' )) And godownname='" & Gname & "'   " & BATCHUPD & " group by pno1 "
                aQuery19 = "select '1' as Type1, toutreturndetail.pno1, sum(quantity+quantityfree) as temp from toutreturndetail where (creditno in (select transferout.invno from transferout where invdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#) and (status='F' )) And godownname='" & Gname & "'   " & BATCHUPD & " group by pno1 "
                aQuery20 = "select '1' as Type1, packreturndetail.pno1, sum(quantity+quantityfree) as temp from packreturndetail where (creditno in (select pack.invno from pack where (invdate between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#) and convert=false) and (status='F' )) And godownname='" & Gname & "'   " & BATCHUPD & " group by pno1 "

                aQuery21 = "select '1' as Type1, processingoutdetail.outpno1 as pno1, sum(processingoutdetail.outpno1qty) as temp from processingoutdetail inner join processing on processingoutdetail.processingname = PROCESSING.processingname where Processing.dateofprocessing between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#  And godownname='" & Gname & "'" & BATCHUPD11 & "group by outpno1"
                aQuery22 = "select '1' as Type1, processingindetail.inpno1 as pno1, sum(processingindetail.inpno1qty)*(-1) as temp from processingindetail inner join processing on processingindetail.processingname = PROCESSING.processingname where Processing.dateofprocessing between #" & VB.Mid(atdt, 4, 2) & "-" & VB.Mid(atdt, 1, 2) & "-" & VB.Mid(atdt, 7, 4) & "# and #" & VB.Mid(YDt, 4, 2) & "-" & VB.Mid(YDt, 1, 2) & "-" & VB.Mid(YDt, 7, 4) & "#  And godownname='" & Gname & "'" & BATCHUPD1 & "group by inpno1"
            End If
            If Not IsNothing(rss3) Then
                If rss3.State = ADODB.ObjectStateEnum.adStateOpen Then rss3.Close()
                rss3 = Nothing
            End If
            If blnTableFound Then

                sqlQ = "Select Type1,pno1, sum(temp) as temp2 from (Select * from (Select * from (Select * from (Select * from (Select * from (Select * from (Select * from (Select * from (Select * from (Select * from (Select * from (Select * from (" & sqlQ & vbCr & " UNION ALL " & vbCr & aQuery1 & "))" & vbCr & " UNION ALL " & vbCr & "Select * from (" & aQuery2 & vbCr & " UNION ALL " & vbCr & aQuery3 & "))" & vbCr & " UNION ALL " & vbCr & "Select * from (" & aQuery4 & vbCr & " UNION ALL " & vbCr & aQuery5 & "))" & vbCr & " UNION ALL " & vbCr & "Select * from (" & aQuery6 & vbCr & " UNION ALL " & vbCr & aQuery7 & "))" & vbCr & " UNION ALL " & vbCr & "Select * from (" & aQuery8 & vbCr & " UNION ALL " & vbCr & aQuery9 & "))" & vbCr & " UNION ALL " & vbCr & "Select * from (" & aQuery10 & vbCr & " UNION ALL " & vbCr & aQuery11 & "))" & vbCr & " UNION ALL " & vbCr & "Select * from (" & aQuery12 & vbCr & " UNION ALL " & vbCr & aQuery13 & "))" & vbCr & " UNION ALL " & vbCr & "Select * from (" & aQuery14 & vbCr & " UNION ALL " & vbCr & aQuery15 & "))" & vbCr & " UNION ALL " & vbCr & "Select * from (" & aQuery16 & vbCr & " UNION ALL " & vbCr & aQuery17 & "))" & vbCr & " UNION ALL " & vbCr & "Select * from (" & aQuery18 & vbCr & " UNION ALL " & vbCr & aQuery19 & "))" & vbCr & " UNION ALL " & vbCr & "Select * from (" & aQuery20 & vbCr & " UNION ALL " & vbCr & aQuery21 & "))" & vbCr & " UNION ALL " & vbCr & "Select * from (" & aQuery22 & " )) group by Type1,pno1 order by pno1 "
            Else
                sqlQ = "Select Type1,pno1, sum(temp) as temp2 from (Select * from (Select * from (Select * from (Select * from (Select * from (Select * from (Select * from (Select * from (Select * from (Select * from (Select * from (" & sqlQ & vbCr & " UNION ALL " & vbCr & aQuery1 & "))" & vbCr & " UNION ALL " & vbCr & "Select * from (" & aQuery2 & vbCr & " UNION ALL " & vbCr & aQuery3 & "))" & vbCr & " UNION ALL " & vbCr & "Select * from (" & aQuery4 & vbCr & " UNION ALL " & vbCr & aQuery5 & "))" & vbCr & " UNION ALL " & vbCr & "Select * from (" & aQuery6 & vbCr & " UNION ALL " & vbCr & aQuery7 & "))" & vbCr & " UNION ALL " & vbCr & "Select * from (" & aQuery8 & vbCr & " UNION ALL " & vbCr & aQuery9 & "))" & vbCr & " UNION ALL " & vbCr & "Select * from (" & aQuery10 & vbCr & " UNION ALL " & vbCr & aQuery11 & "))" & vbCr & " UNION ALL " & vbCr & "Select * from (" & aQuery12 & vbCr & " UNION ALL " & vbCr & aQuery13 & "))" & vbCr & " UNION ALL " & vbCr & "Select * from (" & aQuery14 & vbCr & " UNION ALL " & vbCr & aQuery15 & "))" & vbCr & " UNION ALL " & vbCr & "Select * from (" & aQuery16 & vbCr & " UNION ALL " & vbCr & aQuery17 & "))" & vbCr & " UNION ALL " & vbCr & "Select * from (" & aQuery18 & vbCr & " UNION ALL " & vbCr & aQuery19 & "))" & vbCr & " UNION ALL " & vbCr & "Select * from (" & aQuery20 & " ))  group by Type1,pno1 order by pno1 "
            End If
            mytemp200 = Nothing
            mytemp200 = New ADODB.Recordset
            mytemp200.Open(sqlQ, myconn, ADODB.CursorTypeEnum.adOpenStatic)

            myoprsd = New ADODB.Recordset
            myoprsd.Open(sqlQ, myconn, ADODB.CursorTypeEnum.adOpenStatic)

            rss2 = Nothing
            rss2 = New ADODB.Recordset
            rss2.Open(sqlQ, myconn, ADODB.CursorTypeEnum.adOpenStatic)

            If mytemp200.RecordCount > 0 Then
                mytemp200.MoveFirst()
                sqlQ = "delete * from temp1"
                myconn.Execute(sqlQ)
                sqlQ = "Select * from temp1"
                rss4 = Nothing
                rss4 = New ADODB.Recordset
                rss4.Open(sqlQ, myconn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
                Do While mytemp200.EOF <> True
                    If mytemp2000.BOF <> True Then mytemp2000.MoveFirst()
                    mytemp2000.Filter = "pno1=" & mytemp200.Fields("pno1").Value & ""
                    openingStockValue = 0
                    If Not mytemp2000.EOF Then
                        openingStockValue = mytemp2000.Fields("temp2").Value
                    End If
                    If IsDBNull(mytemp200.Fields("temp2").Value) = False Then
                        If mytemp200.Fields("type1").Value = "1" Then
                            openingStockValue = openingStockValue + mytemp200.Fields("temp2").Value
                        End If
                        If rss2.BOF <> True Then rss2.MoveFirst()
                        rss2.Filter = "pno1=" & mytemp200.Fields("pno1").Value & ""
                        If rss2.RecordCount > 1 Then
                            If Not mytemp200.EOF Then mytemp200.MoveNext()
                        End If

                        If mytemp200.Fields("type1").Value = "2" Then
                            openingStockValue = openingStockValue - mytemp200.Fields("temp2").Value

                        End If
                    End If
                    rss4.AddNew()
                    rss4.Fields("dlong").Value = mytemp200.Fields("pno1").Value
                    rss4.Fields("dlong1").Value = openingStockValue
                    rss4.Update()
                    If Not mytemp200.EOF Then mytemp200.MoveNext()
                Loop

            End If
            If rss4.State = ADODB.ObjectStateEnum.adStateOpen Then rss4.Close()
            sqlQ = "SElect dlong as pno1,dlong1 as temp2 from temp1"
            myoprsd = Nothing
            myoprsd = New ADODB.Recordset
            myoprsd.Open(sqlQ, myconn, ADODB.CursorTypeEnum.adOpenStatic)
            mytemp2000.Filter = ADODB.FilterGroupEnum.adFilterNone
            mytemp200.Filter = ADODB.FilterGroupEnum.adFilterNone
            If Not IsNothing(rss4) Then
                If rss4.State = ADODB.ObjectStateEnum.adStateOpen Then rss4.Close()
                rss4 = Nothing
            End If
            MR_ReturnOpeningStock_QUERYTOOCOMPLEX10122020 = openingStockValue
        End If
    End Function

End Class
