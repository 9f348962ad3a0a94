Option Strict Off
Option Explicit On
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Builds the reverse-charge self-invoice register for one date range into MSHFlexGrid1 on
    ''' myform. qtype picks the sources: 7 purchase+voucher+journal, 6 purchase+voucher, 5
    ''' purchase+journal, 4 purchase, 3 voucher+journal, 2 voucher, 1 journal. P_Tax is a comma list
    ''' of tax account codes, and it is replaced by the accounts actually used in the range when
    ''' trtax is True.
    ''' </summary>
    Public Sub MR_ReverseChargeReport(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Integer, ByVal choicedate As Object, ByVal P_Tax As Object, ByVal trtax As Object, ByVal LoginOperator As String, Optional ByVal pmsUseFastMode As Boolean = False)
        ' Every failing statement is skipped and the next one runs, so a failed query leaves its
        ' recordset closed or empty and later reads of it are skipped as well, not stopping the
        ' report.
        On Error Resume Next
        Dim g As New clsPmsErrorLog
        Dim cn As ADODB.Connection
        cn = New ADODB.Connection
        cn.Open(constring)
        ' Dates are spliced between # delimiters in the queries below, so any # already present is
        ' removed first.
        p_Dt1 = MR_DateLiteralText(p_Dt1)
        p_Dt2 = MR_DateLiteralText(p_Dt2)
        Dim i As Double
        Dim MULT As Double
        Dim idx As Double
        Dim igst1 As Double
        Dim totav1 As Double
        Dim totav2 As Double
        Dim av2 As Double
        Dim lcents As Double
        Dim cess1 As Double
        Dim sgst1 As Double
        Dim cgst1 As Double
        Dim pc As Double
        Dim account As Double
        Dim cr As Double
        Dim sgstax As Double
        Dim PerDiscountVal As Double
        Dim adjd As Double
        Dim CESSFx As Double
        Dim cessax As Double
        Dim vata As Double
        Dim lur As Double
        Dim laopud As Double
        Dim purchase As Double
        Dim lamt As Double
        Dim progt As Double
        Dim LTaxPerSurcharge As Double
        Dim LTaxSalePurchase As Double
        Dim LTaxRateonType As Double
        Dim LTaxonFree As Double
        Dim LTaxCalculateOn As Double
        Dim lperonamt As Double
        Dim lev As Double
        Dim lureg As Double
        Dim cgstax As Double
        Dim igstax As Double
        Dim lsc1v As Double
        Dim mrpx As Double
        Dim lurt As Double
        Dim littot As Double
        Dim vattot As Double
        Dim laopv As Double
        Dim lurc As Double
        Dim bamt As Double
        Dim ld As Double
        Dim ldp As Double
        Dim taxtot As Double
        Dim ltax As Double
        Dim lq As Double
        Dim free As Double
        Dim lel As Double
        Dim lr As Double
        Dim TaxonQty As Double
        Dim CGSTFx As Double
        Dim IGSTFx As Double
        Dim SGSTFx As Double
        Dim w3 As Double
        Dim totdiskc As Double
        Dim sndisc As Double
        Dim prc As Double
        Dim disx As Double
        Dim tdisc As Double
        Dim lasql As Double
        Dim Percount As Double
        Dim mrpi As Double
        Dim av2x As Double
        Dim m As Integer
        Dim firma1 As Integer
        Dim k As Integer
        Dim firma As Integer
        Dim lqty As Integer
        Dim i1 As Integer
        Dim labckp As Integer
        Dim vat As Integer
        Dim itaxopt As Integer
        Dim tds As Double
        Dim cents As Double
        Dim z As Double
        Dim gro1 As Double
        Dim avt As Double
        Dim gro2 As Double
        Dim av1x As Double
        Dim tota1 As Double
        Dim av1 As Double
        Dim stot2 As Double
        Dim tota2 As Double
        Dim imax As Double
        Dim lgst As Double
        Dim itaxrate As Double
        Dim lgstf As Double
        Dim Poutput As Double
        Dim centsx As Double
        Dim E2 As Double
        Dim E1 As Double
        Dim totalgross As Double
        Dim grsrg5 As Double
        Dim srg5 As Double
        Dim srg4 As Double
        Dim w9 As Double
        Dim stot1 As Double
        Dim grstot As Double
        Dim srg2 As Double
        Dim w5 As Double
        Dim srg1 As Double
        Dim grw11 As Double
        Dim w8 As Double
        Dim w10 As Double
        Dim w6 As Double
        Dim w7 As Double
        Dim srg3 As Double
        Dim w1 As Double
        Dim w4 As Double
        Dim w2 As Double
        Dim Rddd As Double
        Dim Sele As String
        Dim SR7 As String
        Dim Items As String
        Dim set1 As String
        Dim narr3 As String
        Dim narr As String
        Dim narr2 As String
        Dim firma2 As String
        Dim sno As String
        Dim narration As String
        Dim sr1, sr2 As String
        Dim repeatW1 As String
        Dim SR4, SR5, SR6 As String
        Dim sr3 As String
        Dim dtFormat As String
        Dim s1, s2, s3 As String
        Dim id As Integer
        Dim ierr As Integer
        Dim sv As Integer
        Dim slno As Long
        Dim flyleaf As String
        Dim caption As String
        Dim lastrow As Long
        Dim lastsno As Long
        Dim ArrU() As Object
        Dim ArrT() As Object
        Dim ArrTax() As Object
        Dim ArrTaxTot() As Object
        Dim ArrTaxAll() As Object
        Dim ArrOnAmt() As Object
        Dim ArrOnAmtTot() As Object
        Dim ArrOnAmtAll() As Object
        Dim ArrQty() As Object
        Dim ArrNet() As Object
        Dim ArrNetTot() As Object
        Dim ArrNetAll() As Object
        Dim ArrPur() As Object
        Dim ArrPurTot() As Object
        Dim ArrPurAll() As Object
        Dim ArrGross() As Object
        Dim ArrGrossTot() As Object
        Dim ArrGrossAll() As Object
        Dim rs As ADODB.Recordset
        Dim r1 As ADODB.Recordset
        Dim rs5 As ADODB.Recordset
        Dim rs1 As ADODB.Recordset
        Dim rs3 As ADODB.Recordset
        Dim rs7 As ADODB.Recordset
        Dim rs8 As ADODB.Recordset
        Dim rs6 As ADODB.Recordset
        Dim rs4 As ADODB.Recordset
        Dim r2 As ADODB.Recordset
        Dim rs9 As ADODB.Recordset
        Dim rsbill As ADODB.Recordset

        rs = New ADODB.Recordset
        r1 = New ADODB.Recordset
        rs5 = New ADODB.Recordset
        rs1 = New ADODB.Recordset
        rs3 = New ADODB.Recordset
        rs7 = New ADODB.Recordset
        rs8 = New ADODB.Recordset
        rs6 = New ADODB.Recordset
        rs4 = New ADODB.Recordset
        r2 = New ADODB.Recordset
        rs9 = New ADODB.Recordset
        rsbill = New ADODB.Recordset

        myform.Text = "|| Self Invoice Register A/c[Reverce Charge Report] ||"
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, System.Drawing.FontStyle.Bold)

        If pmsUseFastMode = False Then
            ' ierr is only declared in this method, so the form is shown whenever fast mode is
            ' off.
            If ierr = 0 Then
                myform.show()
            Else
                myform.hide()
            End If
        End If

        ' rs7 counts tax structures. A count of zero disables the CGST/SGST/IGST/cess split in the
        ' main loop.
        Sele = "select count(structurename) as mr from taxplanstructure"
        rs7 = New ADODB.Recordset
        rs7.Open(Sele, cn, CursorTypeEnum.adOpenStatic)

        rs8 = New ADODB.Recordset
        ' The report date format comes from parameter2 (field names as stored), falling back to
        ' dd/MM/yy when the row is missing or its value is empty.
        rs8.Open("select * from parameter2 where ucase(FieldName1)='REPORTDATEFORMAT'", cn, CursorTypeEnum.adOpenStatic)

        If rs8.RecordCount > 0 Then
            If rs8.Fields("FiledValue2").Value <> "" Then
                dtFormat = rs8.Fields("FiledValue2").Value
            Else
                dtFormat = "dd/MM/yy"
            End If
        Else
            dtFormat = "dd/MM/yy"
        End If
        myform.Label3.Text = "Self Invoice Register A/c From : " & Format(cdt1, dtFormat) & " To:" & Format(cdt2, dtFormat) & " As On:" & Format(Today, dtFormat)

        rs9 = New ADODB.Recordset
        ' rs9 supplies the two tax-number column headers and medicinecode, which, when set,
        ' replaces the product-pack text on every row.
        rs9.Open("select medicinecode,LocalTaxName,CentralTaxName,tinreportword from parameter", cn, CursorTypeEnum.adOpenStatic)
        ' Replaces P_Tax with the distinct tax accounts that reverse-charge lines in the range
        ' actually use, limited to the sources chosen by qtype.
        If trtax = True Then
            SR4 = "select distinct taxplan.account as acc_cd from (purchase inner join purrevchargedetail on purchase.sno=purrevchargedetail.sno) inner join taxplan on purrevchargedetail.taxplan=taxplan.taxname" & _
            " where purchase.sdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# "
            SR5 = "" : SR6 = ""
            ' Voucher and journal account queries are built only when both optional detail tables
            ' exist.
            If MR_CheckTableExistance("voucherrevchargedetail", constring) = True And MR_CheckTableExistance("mjournalrevchargedetail", constring) = True Then
                SR5 = " select distinct taxplan.account as acc_cd from (voucher inner join voucherrevchargedetail on voucher.mno=voucherrevchargedetail.sno) inner join taxplan on voucherrevchargedetail.taxplan=taxplan.taxname" & _
                       " where voucher.mdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# "
                SR6 = " select distinct taxplan.account as acc_cd from (mjournal inner join mjournalrevchargedetail on mjournal.mno=mjournalrevchargedetail.sno) inner join taxplan on mjournalrevchargedetail.taxplan=taxplan.taxname" & _
                   " where mjournal.mdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# "
            End If
            ' The same qtype numbering selects the main query further down.
            If qtype = 7 Then
                If SR5 <> "" And SR6 <> "" Then
                    SR4 = SR4 & " union " & SR5 & " union " & SR6
                End If
            ElseIf qtype = 6 Then
                If SR5 <> "" Then
                    SR4 = SR4 & " union " & SR5
                End If
            ElseIf qtype = 5 Then
                If SR6 <> "" Then
                    SR4 = SR4 & " union " & SR6
                End If
            ElseIf qtype = 4 Then
                SR4 = SR4
            ElseIf qtype = 3 Then
                If SR5 <> "" And SR6 <> "" Then
                    SR4 = SR5 & " union " & SR6
                End If
            ElseIf qtype = 2 Then
                If SR5 <> "" Then
                    SR4 = SR5
                End If
            ElseIf qtype = 1 Then
                If SR6 <> "" Then
                    SR4 = SR6
                End If
            End If
            r1 = New ADODB.Recordset
            r1.Open(SR4, cn, CursorTypeEnum.adOpenStatic)
            SR7 = ""
            repeatW1 = " " ''let there be some space in this var
            While r1.EOF = False
                If SR7 = "" Then
                    SR7 = r1.Fields("acc_cd").Value
                Else
                    SR7 = SR7 & "," & r1.Fields("acc_cd").Value
                End If
                r1.MoveNext()
            End While
            ' With no tax account in use, the report stops before any grid output.
            If SR7 = "" Then
                MsgBox("No Transaction Exist")
                cn.Close()
                Exit Sub
            End If
            P_Tax = ""
            P_Tax = SR7
        End If
        ' Only numeric tokens survive, so the IN lists below contain nothing but numbers.
        P_Tax = MR_NumericList(P_Tax)
        Sele = "select count(*) as qq" & " from party where accounttype=20 " & "AND PARTY.PCODE IN(" & P_Tax & ")"
        rs1 = New ADODB.Recordset
        rs1.Open(Sele, cn, CursorTypeEnum.adOpenStatic)

        Sele = "select count(*) as tt from purchase where (invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# )"
        rs = New ADODB.Recordset
        rs.Open(Sele, cn, CursorTypeEnum.adOpenStatic)

        ' One row per selected tax account. Each account gets five columns (PUR VAL, NET PUR, ON
        ' AMT, tax, ON AMT+tax), so Items is five times that count.
        Items = rs1.Fields("qq").Value

        Items = Items * 5
        ' There are 36 fixed headers besides the per-account ones, so the highest header index is
        ' 36 + 5n. Example: 2 accounts give Items 10 and ArrU(0 To 46), and the header loop ends
        ' with k = 46.
        ReDim ArrU(Items + 31 + 5)

        rs1 = New ADODB.Recordset
        rs1.Open("select party.* from party where accounttype=20" & _
                " AND PARTY.PCODE IN(" & P_Tax & ") order by pcode", cn, CursorTypeEnum.adOpenStatic)

        set1 = "order by revdate,invdate,invno"

        ' These subqueries keep documents with at least one line on a selected tax account. The
        ' main queries then take every qualifying line of those documents.
        sr1 = "SELECT DISTINCT purrevchargedetail.sno" & " FROM taxplan INNER JOIN purrevchargedetail ON taxplan.taxname = purrevchargedetail.taxplan" _
            & " WHERE " _
            & " taxplan.account in (" & P_Tax & ")"

        sr2 = "SELECT DISTINCT voucherrevchargedetail.sno" & " FROM taxplan INNER JOIN voucherrevchargedetail ON taxplan.taxname = voucherrevchargedetail.taxplan" _
      & " WHERE " _
      & " taxplan.account in (" & P_Tax & ")"

        sr3 = "SELECT DISTINCT mjournalrevchargedetail.sno" & " FROM taxplan INNER JOIN mjournalrevchargedetail ON taxplan.taxname = mjournalrevchargedetail.taxplan" _
           & " WHERE " _
           & " taxplan.account in (" & P_Tax & ")"

        ' All three selects alias the same columns in the same order so they can be combined.
        ' Values a source lacks are selected as 0 or ''. Only GST product category 0, 1 or none is
        ' included, and purchases with no type count as PUR.
        s1 = "select distinct Purchase.sno,sdate,invno,invdate,purrevchargedetail.uidno,purrevchargedetail.revdate,purrevchargedetail.pno1,purrevchargedetail.productpos,pcode," & _
             " purchase.ReverseChargeBasisAmount as gross,purrevchargedetail.total,0 AS kotamt,purrevchargedetail.discountamount AS proddis,0 AS frieght,remarks,0 AS roundedoff,iif(isnull(Purchase.type),'PUR',Purchase.type) as type,0 AS cashdiscountamount,0 AS exciseamt,0 AS otheradj,0 AS noitem," & _
             "iif(purchase.invoicetype=1  , 'CASH' , 'CREDIT')  as invtype from ((purchase left join purrevchargedetail on purchase.sno=purrevchargedetail.sno) left join product on purrevchargedetail.pno1=product.pno1)  where (Product.gstProdCategory=0 or Product.gstProdCategory=1 or  Product.gstProdCategory is null) and revdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and  Purchase.sno in (" & sr1 & ") "

        ' Vouchers use their number as both sno and invoice number and their date as both dates.
        ' Only Dr detail lines of vouchers in state 2 are included.
        s2 = "select distinct voucher.mno as sno,voucher.mdate as sdate,voucher.mno as invno,voucher.mdate as invdate,voucherrevchargedetail.uidno,voucherrevchargedetail.revdate,voucherrevchargedetail.pno1,voucherrevchargedetail.productpos,voucherdetail.pcode,voucher.ReverseChargeBasisAmount as gross,voucherrevchargedetail.total ,0 as kotamt,voucherrevchargedetail.discountamount as proddis,0 as frieght,'' as remarks,voucher.revroundedoff as roundedoff," & _
           "iif(isnull(voucher.type),'VHR',voucher.type) as type,0 as cashdiscountamount,0 as exciseamt,0 as otheradj,0 as noitem,''  as invtype from ((voucher left join voucherrevchargedetail on voucher.mno=voucherrevchargedetail.sno) left join ProductServe on voucherrevchargedetail.pno1=ProductServe.itemno)left join voucherdetail on voucher.mno=voucherdetail.mno " & _
           " where (ProductServe.gstProdCategory=0 or ProductServe.gstProdCategory=1 or  ProductServe.gstProdCategory is null) and voucherdetail.acctype='Dr' and voucher.voucherstate=2  and   revdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and  voucher.mno in (" & sr2 & ") "
        ' Journals are always typed MJRL, and only DR detail lines are included.
        s3 = "select distinct mjournal.mno as sno,mjournal.mdate as sdate,mjournal.mno as invno,mjournal.mdate as invdate,mjournalrevchargedetail.uidno,mjournalrevchargedetail.revdate,mjournalrevchargedetail.pno1,mjournalrevchargedetail.productpos,mjournaldetail.pcode,mjournal.ReverseChargeBasisAmount as gross,mjournalrevchargedetail.total ,0 as kotamt,mjournalrevchargedetail.discountamount as proddis,0 as frieght,'' as remarks,mjournal.revroundedoff as roundedoff," & _
           "'MJRL' as type,0 as cashdiscountamount,0 as exciseamt,0 as otheradj,0 as noitem,''  as invtype from ((mjournal left join mjournalrevchargedetail on mjournal.mno=mjournalrevchargedetail.sno) left join ProductServe on mjournalrevchargedetail.pno1=ProductServe.itemno)left join mjournaldetail on mjournal.mno=mjournaldetail.mno " & _
           " where mjournaldetail.acctype='DR'  and (ProductServe.gstProdCategory=0 or ProductServe.gstProdCategory=1 or  ProductServe.gstProdCategory is null) and  revdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#   and  mjournal.mno in (" & sr3 & ") "

        ' union in qtype 6 drops identical rows, while the other combinations keep them with union
        ' all. Single-source queries order by qualified column names.
        If qtype = 7 Then
            Sele = s1 & " union all " & s2 & " union all " & s3 & " order by revdate,invdate,invno"
        ElseIf qtype = 6 Then
            Sele = s1 & " union " & s2 & " order by revdate,uidno,invdate,invno"
        ElseIf qtype = 5 Then
            Sele = s1 & " union all " & s3 & " order by revdate,uidno,invdate,invno"
        ElseIf qtype = 4 Then
            Sele = s1 & " order by revdate,uidno,invdate,invno"
        ElseIf qtype = 3 Then
            Sele = s2 & " union all " & s3 & " order by revdate,uidno,invdate,invno"
        ElseIf qtype = 2 Then
            Sele = s2 & " order by revdate,uidno,voucher.mdate,voucher.mno"
        ElseIf qtype = 1 Then
            Sele = s3 & " order by revdate,uidno,mjournal.mdate,mjournal.mno"
        End If
        rs = New ADODB.Recordset
        rs.Open(Sele, cn, CursorTypeEnum.adOpenStatic)
        ' No qualifying line: the report stops with a message.
        If rs.RecordCount > 0 Then
            rs.MoveFirst()
        Else
            MsgBox("No Record Found!!")
            cn.Close()
            Exit Sub
        End If

        ' Headers are 1-based in ArrU and grid column = header index - 1. Columns 0 to 19 are
        ' fixed, the first account group starts at column 20, and the fixed tail follows the last
        ' group.
        k = 1
        ArrU(k) = "SELF INV NO"

        k = k + 1
        ArrU(k) = "INV NO"

        k = k + 1
        ArrU(k) = "INV DATE"

        k = k + 1
        ArrU(k) = "REC NO"

        k = k + 1
        ArrU(k) = "REC DT"

        k = k + 1
        ArrU(k) = "NAME"

        k = k + 1
        ArrU(k) = "ADDRESS"

        k = k + 1
        ArrU(k) = "CITY"
        k = k + 1
        ArrU(k) = "INV TYPE"

        k = k + 1
        ArrU(k) = "DL NO"

        k = k + 1
        ArrU(k) = rs9.Fields("LocalTaxname").Value

        k = k + 1
        ArrU(k) = rs9.Fields("CentralTaxName").Value

        k = k + 1
        ArrU(k) = "STOCK TRS"

        k = k + 1
        ArrU(k) = "PURCHASE"

        k = k + 1
        ArrU(k) = "DISC 1"

        k = k + 1
        ArrU(k) = "DISC 2"

        k = k + 1
        ArrU(k) = "TOT DISC"

        k = k + 1
        ArrU(k) = "TOTAL"

        k = k + 1
        ArrU(k) = "EXS & OT"

        k = k + 1
        ArrU(k) = "FREE VAL"
        ' Account groups follow rs1's pcode order. The same order gives the z index of ArrT,
        ' ArrTax and the other per-account arrays.
        If rs1.RecordCount > 0 Then
            rs1.MoveFirst()
            While rs1.EOF = False
                k = k + 1
                ArrU(k) = "PUR VAL"
                k = k + 1
                ArrU(k) = "NET PUR"
                k = k + 1
                ArrU(k) = "ON AMT"
                k = k + 1
                ArrU(k) = rs1.Fields("pname").Value

                k = k + 1
                ArrU(k) = "ON AMT+" + rs1.Fields("pname").Value
                rs1.MoveNext()
            End While
        End If
        k = k + 1
        ArrU(k) = "CASH DISC"

        k = k + 1
        ArrU(k) = "FREIGHT/OTHER ADJ"

        k = k + 1
        ArrU(k) = "OTHER ADJ"

        k = k + 1
        ArrU(k) = "ROUND OFF"

        k = k + 1
        ArrU(k) = "GROSS"

        k = k + 1
        ArrU(k) = "NARRATION"

        k = k + 1
        ArrU(k) = "ON AMT(T)"

        k = k + 1
        ArrU(k) = "TAX(T)"
        k = k + 1
        ArrU(k) = "ON AMT+TAX"

        k = k + 1
        ArrU(k) = "TOT QTY"

        k = k + 1
        ArrU(k) = "PRODUCT CODE"

        k = k + 1
        ArrU(k) = "PUR TYPE"

        k = k + 1
        ArrU(k) = "CGST"
        k = k + 1
        ArrU(k) = "SGST"
        k = k + 1
        ArrU(k) = "IGST"
        k = k + 1
        ArrU(k) = "CESS"

        narr2 = ""
        narr3 = ""
        firma = 0
        If IsDBNull(rs9.Fields("medicinecode").Value) = False Then
            If Len(rs9.Fields("medicinecode").Value) > 0 Then
                narr3 = VB.LTrim(VB.RTrim((rs9.Fields("medicinecode").Value)))
                firma = 1
            End If
        End If
        ReDim ArrT(Items)
        ReDim ArrTax(Items)
        ReDim ArrTaxTot(Items)
        ReDim ArrTaxAll(Items)
        ReDim ArrOnAmt(Items)
        ReDim ArrOnAmtTot(Items)
        ReDim ArrOnAmtAll(Items)
        ReDim ArrQty(Items)
        ReDim ArrNet(Items)
        ReDim ArrNetTot(Items)
        ReDim ArrNetAll(Items)
        ReDim ArrPur(Items)
        ReDim ArrPurTot(Items)
        ReDim ArrPurAll(Items)
        ReDim ArrGross(Items)
        ReDim ArrGrossTot(Items)
        ReDim ArrGrossAll(Items)
        ' Grid starts as one header row plus one empty data row.
        myform.MSHFlexGrid1.Rows = 2
        ' k now equals the header count (36 + 5n), so every header gets a column.
        myform.MSHFlexGrid1.set_Cols(k)
        myform.MSHFlexGrid1.fixedrows = 1
        myform.MSHFlexGrid1.set_ColWidth(0, 1800)
        myform.MSHFlexGrid1.set_ColWidth(1, 1000)
        myform.MSHFlexGrid1.set_ColWidth(2, 1500)
        myform.MSHFlexGrid1.set_ColWidth(3, 1500)
        myform.MSHFlexGrid1.set_ColWidth(4, 1200)
        myform.MSHFlexGrid1.set_ColWidth(5, 3000)
        myform.MSHFlexGrid1.set_ColWidth(6, 1800)
        myform.MSHFlexGrid1.set_ColWidth(7, 1500)
        myform.MSHFlexGrid1.set_ColWidth(8, 1300)
        myform.MSHFlexGrid1.set_ColWidth(9, 1500)
        myform.MSHFlexGrid1.set_ColWidth(10, 1500)
        myform.MSHFlexGrid1.set_ColWidth(11, 1500)
        myform.MSHFlexGrid1.set_ColWidth(12, 1500)
        myform.MSHFlexGrid1.set_ColWidth(13, 1500)
        myform.MSHFlexGrid1.set_ColWidth(14, 1500)
        myform.MSHFlexGrid1.set_ColWidth(15, 1500)
        myform.MSHFlexGrid1.set_ColWidth(16, 1500)
        myform.MSHFlexGrid1.set_ColWidth(17, 1500)
        myform.MSHFlexGrid1.set_ColWidth(18, 1500)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)
        myform.MSHFlexGrid1.set_ColAlignment(3, 1)
        myform.MSHFlexGrid1.set_ColAlignment(4, 1)
        myform.MSHFlexGrid1.set_ColAlignment(5, 1)
        myform.MSHFlexGrid1.set_ColAlignment(6, 1)
        myform.MSHFlexGrid1.set_ColAlignment(7, 1)
        myform.MSHFlexGrid1.set_ColAlignment(8, 1)
        myform.MSHFlexGrid1.set_ColAlignment(9, 1)
        myform.MSHFlexGrid1.set_ColAlignment(10, 1)
        myform.MSHFlexGrid1.set_ColAlignment(11, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(7, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(8, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(9, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(10, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(11, 1)
        myform.MSHFlexGrid1.set_ColAlignment(12, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(12, 7)
        myform.MSHFlexGrid1.set_ColAlignment(13, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(13, 7)
        myform.MSHFlexGrid1.set_ColAlignment(14, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(14, 7)
        myform.MSHFlexGrid1.set_ColAlignment(15, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(15, 7)
        myform.MSHFlexGrid1.set_ColAlignment(16, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(16, 7)
        myform.MSHFlexGrid1.set_ColAlignment(17, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(17, 7)
        myform.MSHFlexGrid1.set_ColAlignment(18, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(18, 7)

        For m = 0 To (k - 1)
            If Not VB.IsDBNull(ArrU(m + 1)) Then
                myform.MSHFlexGrid1.set_TextMatrix(0, m, ArrU(m + 1))
            End If
        Next

        myform.MSHFlexGrid1.set_ColAlignment(k - 8, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(k - 8, 7)
        myform.MSHFlexGrid1.set_ColWidth(k - 8, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(k - 7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(k - 7, 7)
        myform.MSHFlexGrid1.set_ColWidth(k - 7, 1000)
        myform.MSHFlexGrid1.set_ColAlignment(k - 6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(k - 6, 7)
        myform.MSHFlexGrid1.set_ColWidth(k - 6, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(k - 5, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(k - 5, 7)
        myform.MSHFlexGrid1.set_ColWidth(k - 5, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(k - 4, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(k - 4, 7)
        myform.MSHFlexGrid1.set_ColWidth(k - 4, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(k - 3, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(k - 3, 1)
        myform.MSHFlexGrid1.set_ColWidth(k - 3, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(k - 2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(k - 2, 1)
        myform.MSHFlexGrid1.set_ColWidth(k - 2, 1500)

        ' Cols equals k here, so these override the left alignment just set for k-3 and k-2, and
        ' the last four columns end right-aligned.
        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols() - 4, 7)
        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols() - 3, 7)
        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols() - 2, 7)
        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols() - 1, 7)

        myform.MSHFlexGrid1.set_ColAlignmentfixed(myform.MSHFlexGrid1.get_Cols() - 4, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(myform.MSHFlexGrid1.get_Cols() - 3, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(myform.MSHFlexGrid1.get_Cols() - 2, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(myform.MSHFlexGrid1.get_Cols() - 1, 7)

        k = 1
        m = 0
        narration = ""

        cents = 0
        stot1 = 0
        lasql = 0
        tota1 = 0
        tota2 = 0
        stot2 = 0
        avt = 0
        tds = 0
        srg1 = 0
        grw11 = 0
        w8 = 0
        w10 = 0
        w6 = 0
        srg3 = 0
        w3 = 0
        w1 = 0
        w7 = 0
        itaxrate = 0
        imax = 0
        grstot = 0
        w4 = 0
        w2 = 0
        Rddd = 0
        Rddd = 0
        w5 = 0
        srg2 = 0
        lgstf = 0
        w9 = 0
        srg4 = 0
        srg5 = 0
        grsrg5 = 0
        totalgross = 0
        E1 = 0
        E2 = 0
        centsx = 0
        sv = 0

        If rs.RecordCount > 0 Then
            rs.MoveFirst()
        End If
        narr = ""
        Poutput = 0
        lastsno = 0

        caption = ""
        ' The progress window exists only when not in fast mode. Otherwise id stays 0 for the
        ' close call at the end.
        If ierr = 0 AndAlso pmsUseFastMode = False Then
            flyleaf = "Reverse Charge Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            id = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", flyleaf)
        End If

        While rs.EOF = False
            slno = slno + 1
            gro1 = gro1 + 1
            ' Each record is written into the last grid row, and a new empty row is added after it
            ' (see the Rows increment at the end of the loop).
            k = myform.MSHFlexGrid1.Rows - 1
            gro2 = gro2 + 1
            lastrow = k
            z = 1
            ' Per-row arrays are reset for each record, while the Tot and All arrays are never
            ' reset and carry running totals across rows.
            If rs1.RecordCount > 0 Then
                rs1.MoveFirst()
                While rs1.EOF = False
                    ArrT(z) = rs1.Fields("pname").Value
                    ArrTax(z) = 0
                    ArrOnAmt(z) = 0
                    ArrNet(z) = 0
                    ArrQty(z) = 0
                    ArrPur(z) = 0
                    ArrGross(z) = 0
                    z = z + 1
                    rs1.MoveNext()
                End While

            End If
            i1 = i1 + 1
            myform.MSHFlexGrid1.set_TextMatrix(k, 0, LTrim(rs.Fields("uidno").Value))
            myform.MSHFlexGrid1.set_TextMatrix(k, 1, LTrim(rs.Fields("invno").Value))
            sno = rs.Fields("sno").Value
            If IsDBNull(rs.Fields("invdate").Value) = False Then
                myform.MSHFlexGrid1.set_TextMatrix(k, 2, Format(rs.Fields("invdate").Value, dtFormat))
            End If

            If rs.Fields("type").Value = "PUR" Then
                myform.MSHFlexGrid1.set_TextMatrix(k, 3, "PUR-" & LTrim(RTrim(narration)) & RTrim(LTrim(Str(rs.Fields("sno").Value))))
            Else
                If rs.Fields("type").Value = "VHR" Then
                    myform.MSHFlexGrid1.set_TextMatrix(k, 3, "VHR-" & RTrim(LTrim(Str(rs.Fields("sno").Value))))
                Else
                    If rs.Fields("type").Value = "MJRL" Then
                        myform.MSHFlexGrid1.set_TextMatrix(k, 3, "MJRL-" & RTrim(LTrim(Str(rs.Fields("sno").Value))))

                    End If
                End If
            End If
            myform.MSHFlexGrid1.set_TextMatrix(k, 4, Format(rs.Fields("revdate").Value, dtFormat))
            pc = rs.Fields("pcode").Value
            ' An open ADODB recordset cannot be opened again, so it is closed first.
            If rs4.State = ADODB.ObjectStateEnum.adStateOpen Then rs4.Close()
            rs4.Open("select * from party where pcode=" & (pc), cn, CursorTypeEnum.adOpenStatic)

            If rs4.RecordCount > 0 Then
                myform.MSHFlexGrid1.set_TextMatrix(k, 5, CStr(rs4.Fields("pname").Value.ToString))
                myform.MSHFlexGrid1.set_TextMatrix(k, 6, CStr(rs4.Fields("Address1").Value.ToString))
                myform.MSHFlexGrid1.set_TextMatrix(k, 7, CStr(rs4.Fields("city").Value.ToString))
                myform.MSHFlexGrid1.set_TextMatrix(k, 9, CStr(rs4.Fields("dlno").Value.ToString))
                myform.MSHFlexGrid1.set_TextMatrix(k, 10, CStr(rs4.Fields("bstno").Value.ToString))
                myform.MSHFlexGrid1.set_TextMatrix(k, 11, CStr(rs4.Fields("cstno").Value.ToString))
            Else
                myform.MSHFlexGrid1.set_TextMatrix(k, 5, "  ")
                myform.MSHFlexGrid1.set_TextMatrix(k, 6, "  ")
                myform.MSHFlexGrid1.set_TextMatrix(k, 7, "  ")
                myform.MSHFlexGrid1.set_TextMatrix(k, 9, "  ")
                myform.MSHFlexGrid1.set_TextMatrix(k, 10, "  ")
                myform.MSHFlexGrid1.set_TextMatrix(k, 11, "  ")

            End If

            myform.MSHFlexGrid1.set_TextMatrix(k, 8, "")

            ' kotamt is selected as 0 in all three queries, so SaleVal is the reverse-charge
            ' detail total. Purchase rows add to tota1 and voucher/journal rows to tota2, and the
            ' grand total of column 13 is their sum.
            Dim SaleVal As Double : SaleVal = 0 : Dim PurchVal As Double : PurchVal = 0
            If rs.Fields("type").Value = "PUR" Then
                SaleVal = rs.Fields("total").Value + rs.Fields("kotamt").Value
                myform.MSHFlexGrid1.set_TextMatrix(k, 13, Format((SaleVal), "########0.00"))
                PurchVal = 0
                myform.MSHFlexGrid1.set_TextMatrix(k, 12, Format(PurchVal, "#######0.00"))
                tota1 = tota1 + SaleVal
                grstot = grstot + SaleVal
            ElseIf rs.Fields("type").Value = "VHR" Then
                SaleVal = rs.Fields("total").Value + rs.Fields("kotamt").Value
                myform.MSHFlexGrid1.set_TextMatrix(k, 13, Format((SaleVal), "########0.00"))
                tota2 = tota2 + SaleVal
                imax = imax + SaleVal
                PurchVal = 0
                myform.MSHFlexGrid1.set_TextMatrix(k, 12, Format(PurchVal, "#######0.00"))
            ElseIf rs.Fields("type").Value = "MJRL" Then
                SaleVal = rs.Fields("total").Value + rs.Fields("kotamt").Value
                myform.MSHFlexGrid1.set_TextMatrix(k, 13, Format((SaleVal), "########0.00"))
                tota2 = tota2 + SaleVal
                imax = imax + SaleVal
                PurchVal = 0
                myform.MSHFlexGrid1.set_TextMatrix(k, 12, Format(PurchVal, "#######0.00"))
            End If

            myform.MSHFlexGrid1.set_TextMatrix(k, 14, Format(rs.Fields("proddis").Value, "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(k, 15, Format(0, "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(k, 16, Format(rs.Fields("proddis").Value, "########0.00"))
            ' Adding the formatted value rounds each entry to two decimals before summing, so the
            ' total matches the sum of the cells shown. Example: 1.236 twice gives cells 1.24 and
            ' 1.24 and a total of 2.48, where the raw sum would show 2.47.
            w7 = w7 + Format(rs.Fields("proddis").Value, "########0.00")
            myform.MSHFlexGrid1.set_TextMatrix(k, 17, Format(SaleVal - rs.Fields("proddis").Value, "########0.00"))

            srg1 = srg1 + (SaleVal - rs.Fields("proddis").Value)
            w5 = w5 + (SaleVal - rs.Fields("proddis").Value)

            myform.MSHFlexGrid1.set_TextMatrix(k, 18, Format(rs.Fields("exciseamt").Value, "########0.00"))
            w6 = w6 + rs.Fields("exciseamt").Value
            srg2 = srg2 + rs.Fields("exciseamt").Value

            account = 18
            ' i becomes the quantity summed over all detail lines of the whole document, not just
            ' this product line, so every row of one document shows the same TOT QTY.
            i = 0
            If rs.Fields("type").Value = "PUR" Then
                ' Fetches only the detail lines for this row's product and position within the
                ' document. The sno is quoted with apostrophes doubled because it is compared as
                ' text.
                Sele = "select purrevchargedetail.*,'' as batchtoprint, iif(IsNull(product.ProdPack),'Blank',product.ProdPack)as PRODPACK from purrevchargedetail left join product on purrevchargedetail.pno1=product.pno1 where  purrevchargedetail.pno1=" & rs.Fields("pno1").Value & " and purrevchargedetail.productpos= " & rs.Fields("productpos").Value & " and  sno ='" & Replace(LTrim(RTrim(sno)), "'", "''") & "'" & _
            " order by purrevchargedetail.pno1"

                rs5 = New ADODB.Recordset
                rs5.Open(Sele, cn, CursorTypeEnum.adOpenStatic)
                rsbill = New ADODB.Recordset
                rsbill.Open("select sum(quantity) as qtbill from purrevchargedetail where sno ='" & Replace(LTrim(RTrim(sno)), "'", "''") & "'", cn, CursorTypeEnum.adOpenStatic)
                If IsDBNull(rsbill.Fields("qtbill").Value) = False Then
                    i = rsbill.Fields("qtbill").Value
                End If
            ElseIf rs.Fields("type").Value = "VHR" Then
                rs5 = New ADODB.Recordset
                Sele = "select voucherrevchargedetail.*,'' as batchtoprint, '' as PRODPACK from voucherrevchargedetail left join ProductServe on voucherrevchargedetail.pno1=ProductServe.itemno where  voucherrevchargedetail.pno1=" & rs.Fields("pno1").Value & " and voucherrevchargedetail.productpos= " & rs.Fields("productpos").Value & " and  Sno ='" & Replace(LTrim(RTrim(sno)), "'", "''") & "'" & _
            " order by voucherrevchargedetail.pno1"
                rs5.Open(Sele, cn, CursorTypeEnum.adOpenStatic)
                rsbill = New ADODB.Recordset
                rsbill.Open("select  sum(quantity) as qtbill from voucherrevchargedetail where sno ='" & Replace(LTrim(RTrim(sno)), "'", "''") & "'", cn, CursorTypeEnum.adOpenStatic)

                If IsDBNull(rsbill.Fields("qtbill").Value) = False Then
                    i = rsbill.Fields("qtbill").Value
                End If
            ElseIf rs.Fields("type").Value = "MJRL" Then
                rs5 = New ADODB.Recordset
                Sele = "select mjournalrevchargedetail.*,'' as batchtoprint, '' as PRODPACK from mjournalrevchargedetail left join ProductServe on mjournalrevchargedetail.pno1=ProductServe.itemno where  mjournalrevchargedetail.pno1=" & rs.Fields("pno1").Value & " and mjournalrevchargedetail.productpos= " & rs.Fields("productpos").Value & " and  Sno ='" & Replace(LTrim(RTrim(sno)), "'", "''") & "'" & _
            " order by mjournalrevchargedetail.pno1"
                rs5.Open(Sele, cn, CursorTypeEnum.adOpenStatic)

                rsbill = New ADODB.Recordset
                rsbill.Open("select  sum(quantity) as qtbill from mjournalrevchargedetail where sno ='" & Replace(LTrim(RTrim(sno)), "'", "''") & "'", cn, CursorTypeEnum.adOpenStatic)
                If IsDBNull(rsbill.Fields("qtbill").Value) = False Then
                    i = rsbill.Fields("qtbill").Value
                End If
            End If

            totdiskc = 0
            sndisc = 0
            firma2 = ""
            ' With no medicinecode configured (firma 0), the product-code text is rebuilt for each
            ' row from product packs. Otherwise the configured code is shown on every row.
            If firma = 0 Then
                narr2 = "" : narr3 = ""
            End If
            If rs5.State = ADODB.ObjectStateEnum.adStateOpen Then
                While rs5.EOF = False

                    ' A batchtoprint value of the form "a+b" gives a first discount of a percent
                    ' on quantity × rate and a second of b percent on what remains. Example: qty
                    ' 10, rate 50, "5+2" gives 25.00 and then 9.50.
                    firma2 = rs5.Fields("batchtoprint").Value
                    If firma2 <> "" Then

                        labckp = InStr(firma2, "+")
                        If labckp > 0 Then
                            prc = Mid(firma2, 1, labckp - 1)
                            vat = Mid(firma2, labckp + 1)

                            disx = 0
                            disx = Format(((rs5.Fields("quantity").Value * rs5.Fields("purchaserate").Value) * prc) / 100, "########0.00")
                            totdiskc = totdiskc + disx

                            tdisc = 0
                            tdisc = Format((((rs5.Fields("quantity").Value * rs5.Fields("purchaserate").Value) - disx) * vat) / 100, "#########0.00")
                            sndisc = sndisc + tdisc

                        End If
                    End If


                    If firma = 0 Then
                        ' Only a pack equal to the immediately preceding one is suppressed, so
                        ' non-adjacent repeats are listed again. Purchase lines with no pack show
                        ' 'Blank'.
                        If narr2 <> rs5.Fields("PRODPACK").Value And (Not IsDBNull(rs5.Fields("PRODPACK").Value)) Then
                            If narr3 = "" Then
                                narr3 = narr3 + rs5.Fields("PRODPACK").Value
                            Else
                                narr3 = narr3 + "," + rs5.Fields("PRODPACK").Value
                            End If
                            narr2 = "" : narr2 = rs5.Fields("PRODPACK").Value

                        End If
                    End If

                    ' lqty is never reset between rows and ends as the grand-total quantity.
                    lqty = lqty + rs5.Fields("quantity").Value
                    bamt = (rs5.Fields("total").Value + 0)
                    ld = rs5.Fields("discountamount").Value
                    ldp = 0
                    ltax = rs5.Fields("taxplan").Value
                    lq = rs5.Fields("quantity").Value
                    free = rs5.Fields("freequantity").Value
                    lr = rs5.Fields("purchaserate").Value
                    lel = rs5.Fields("discountper").Value
                    mrpx = 0
                    mrpx = rs5.Fields("mrp").Value
                    If mrpx <> 0 Then
                        mrpi = mrpx
                    Else
                        mrpi = rs5.Fields("mrp").Value
                    End If
                    TaxonQty = 0
                    ' The free value uses the raw purchase rate before lr is replaced below.
                    ' Example: rate 20, 3 free gives 60. It is summed per row into column 19 and
                    ' reset after display.
                    purchase = purchase + lr * free
                    rs3 = New ADODB.Recordset
                    rs3.Open("select distinct taxplan.*,party.pname as tx, taxplanstructure.GSTTYPE from (taxplan inner join party on taxplan.account=party.pcode) LEFT JOIN taxplanstructure ON party.pcode = taxplanstructure.AccountNo where taxname ='" & (VB.LTrim(RTrim(ltax))) & "' order by orderby", cn, CursorTypeEnum.adOpenStatic)

                    lsc1v = 0
                    ' From here lr holds the value returned by RG_GetSaleRate, and the tax bases
                    ' below use it.
                    lr = RG_GetSaleRate(lsc1v, rs5.Fields("purchaserate").Value, rs3)

                    If rs3.RecordCount > 0 Then
                        rs3.MoveFirst()
                    End If
                    lur = 0
                    lureg = 0
                    lurc = 0
                    vattot = 0
                    lev = 0
                    laopv = 0
                    taxtot = 0
                    lurt = 0
                    ' Tax components are evaluated in orderby order and later ones read totals
                    ' left by earlier ones (vattot, taxtot, lev), so reordering taxplan rows
                    ' changes the amounts.
                    While rs3.EOF = False
                        lurt = lurt + vattot
                        LTaxPerSurcharge = rs3.Fields("taxsur").Value
                        LTaxSalePurchase = rs3.Fields("afterbefore").Value
                        LTaxRateonType = rs3.Fields("taxonrate").Value
                        LTaxonFree = rs3.Fields("taxonfree").Value
                        LTaxCalculateOn = rs3.Fields("calculateon").Value
                        lperonamt = rs3.Fields("lessperonamt").Value
                        ' taxonrate 1 taxes rate × quantity, 2 taxes MRP × quantity, and 3 backs
                        ' the component percent out of MRP first. Example for 3: MRP 112 at 12
                        ' percent gives 100 per unit. Free quantity is included only when
                        ' taxonfree is nonzero.
                        If LTaxRateonType = 1 Then
                            If LTaxonFree = 0 Then
                                littot = lr * lq
                                lamt = lr * lq
                            Else
                                littot = lr * (lq + free)
                                lamt = lr * (lq + free)
                            End If
                            ' For rate-based plans the discount is recomputed from discountper.
                            ' Example: 1000 at 5 percent gives 50. MRP-based plans deduct no
                            ' discount.
                            If PerDiscountVal > 0 Then
                                ld = PerDiscountVal
                            Else
                                ld = lamt * lel / 100
                            End If

                        ElseIf LTaxRateonType = 2 Then
                            If LTaxonFree = 0 Then
                                littot = mrpi * lq
                            Else
                                littot = mrpi * (lq + free)
                            End If
                            ld = 0
                        ElseIf LTaxRateonType = 3 Then
                            If LTaxonFree = 0 Then
                                littot = ((100 / (100 + Val(rs3.Fields("percent").Value))) * mrpi) * lq
                            Else
                                littot = ((100 / (100 + Val(rs3.Fields("percent").Value))) * mrpi) * (lq + free)
                            End If
                            ld = 0
                        End If


                        ' Unless calculateon is 2, tax already computed by earlier components of
                        ' this line is added to the base (compounding). Example: base 1000, a
                        ' first component at 5 percent gives 50, so a second at 2 percent is taken
                        ' on 1050 and gives 21.
                        If LTaxCalculateOn = 2 Then
                            littot = littot
                        Else
                            littot = littot + vattot
                        End If

                        ' lessperonamt reduces the base by that percent. Example: 1000 with 10
                        ' becomes 900.
                        If lperonamt <> 0 Then
                            littot = littot - ((littot * lperonamt) / 100)
                        End If
                        If LTaxRateonType = 1 Then
                            If TaxonQty <> 0 Then
                                littot = littot + TaxonQty * lq
                            End If
                        End If

                        If Percount > 0 Then
                            ld = ld - ((ld * Percount) / 100)
                        End If
                        lur = 0
                        laopud = littot
                        laopv = laopud

                        ' A component with a negative percent is skipped entirely: no tax, and
                        ' nothing is added to any account column.
                        If Val(rs3.Fields("percent").Value) >= 0 Then
                            ' taxsur 2 is a surcharge, so its base is the first component's tax
                            ' (lev) when calculateon is 2, otherwise the running tax total.
                            If rs3.Fields("taxsur").Value = 2 Then
                                If LTaxCalculateOn = 2 Then
                                    laopv = lev
                                Else
                                    laopv = taxtot
                                End If
                            End If
                            ' afterbefore 1 deducts the line discount before applying the percent;
                            ' any other value taxes the undiscounted base.
                            If rs3.Fields("afterbefore").Value = 1 Then
                                cr = laopv - ld
                            Else
                                cr = laopv
                            End If

                            If rs3.Fields("afterbefore").Value = 1 Then
                                ' taxsur 3 reduces laopud and is tracked in adjd and vata instead
                                ' of lur. Because lur was zeroed above, such a component puts no
                                ' tax into the columns unless TAXINQTY is set.
                                If rs3.Fields("taxsur").Value = 3 Then
                                    vata = ((taxtot - vata) + (((laopv - ld) * rs3.Fields("percent").Value) / 100))
                                    adjd = adjd + (((laopv - ld) * rs3.Fields("percent").Value) / 100)
                                    laopud = laopud - (((laopv - ld) * rs3.Fields("percent").Value) / 100)
                                Else
                                    ' For an ordinary component, lur is the tax and lureg the
                                    ' taxable base. Example: laopv 1000, ld 50, percent 9 gives
                                    ' lureg 950 and lur 85.50.
                                    taxtot = ((taxtot - vata) + (((laopv - ld) * rs3.Fields("percent").Value) / 100))
                                    vattot = vattot + (((laopv - ld) * rs3.Fields("percent").Value) / 100)
                                    lur = (((laopv - ld) * rs3.Fields("percent").Value) / 100)
                                    laopud = laopud + (((laopv - ld) * rs3.Fields("percent").Value) / 100)
                                    lureg = (laopv - ld)
                                End If
                            Else
                                If rs3.Fields("taxsur").Value = 3 Then
                                    vata = ((taxtot - vata) + (((laopv - ld) * rs3.Fields("percent").Value) / 100))
                                    adjd = adjd + (((laopv - ld) * rs3.Fields("percent").Value) / 100)
                                    laopud = laopud - (((laopv - ld) * rs3.Fields("percent").Value) / 100)
                                Else
                                    taxtot = ((taxtot - vata) + (((laopv) * rs3.Fields("percent").Value) / 100))
                                    vattot = vattot + (((laopv) * rs3.Fields("percent").Value) / 100)
                                    lur = (((laopv) * rs3.Fields("percent").Value) / 100)
                                    laopud = laopud + (((laopv) * rs3.Fields("percent").Value) / 100)
                                    lureg = (laopv)
                                End If

                            End If

                            ' lev keeps the first nonzero running tax of the line, which a later
                            ' surcharge component uses as its base.
                            If lev = 0 Then
                                lev = vattot
                            End If

                            If rs3.Fields("taxsur").Value = 1 Then
                                laopv = laopud
                            Else
                                If rs3.Fields("taxsur").Value = 3 Then
                                    laopv = laopud
                                End If
                            End If
                            progt = 0
                            ' A positive TAXINQTY makes the tax a fixed amount per unit, replacing
                            ' the percentage result. Example: 10 units × 2.50 gives 25.
                            progt = IIf(IsDBNull(rs3.Fields("TAXINQTY").Value), 0, rs3.Fields("TAXINQTY").Value)
                            If progt > 0 Then
                                lur = 0
                                lur = lq * rs3.Fields("TAXINQTY").Value
                            End If
                            If rs4.State = ADODB.ObjectStateEnum.adStateOpen Then rs4.Close()
                            rs4 = New ADODB.Recordset

                            ' The component's account is matched to report columns by party name,
                            ' not by code, so every selected account sharing that name receives
                            ' the amount.
                            rs4.Open("select Pname from party where pcode=" & rs3.Fields("account").Value, cn, CursorTypeEnum.adOpenStatic)

                            lcents = 0
                            z = 1
                            If rs1.RecordCount > 0 Then
                                rs1.MoveFirst()
                            End If
                            While rs1.EOF = False
                                If rs4.Fields("pname").Value = rs1.Fields("pname").Value Then
                                    ' The CGST/SGST/IGST/cess split is accumulated only when at
                                    ' least one taxplanstructure row exists. GSTTYPE 0 goes to
                                    ' cgstax, 1 to sgstax, 2 to igstax and 4 to cessax, each
                                    ' rounded to two decimals before adding.
                                    If rs7.Fields("mr").Value > 0 Then
                                        If rs3.Fields("GSTTYPE").Value = 0 Then
                                            cgstax = Val(cgstax) + Val(Format(Val(lur), "########0.00"))
                                            CGSTFx = Val(CGSTFx) + Val(Format(Val(lur), "########0.00"))

                                        ElseIf rs3.Fields("GSTTYPE").Value = 1 Then
                                            sgstax = Val(sgstax) + Val(Format(Val(lur), "########0.00"))
                                            SGSTFx = Val(SGSTFx) + Val(Format(Val(lur), "########0.00"))

                                        ElseIf rs3.Fields("GSTTYPE").Value = 2 Then
                                            igstax = Val(igstax) + Val(Format(Val(lur), "########0.00"))
                                            IGSTFx = Val(IGSTFx) + Val(Format(Val(lur), "########0.00"))

                                        ElseIf rs3.Fields("GSTTYPE").Value = 4 Then
                                            cessax = Val(cessax) + Val(Format(Val(lur), "########0.00"))
                                            CESSFx = Val(CESSFx) + Val(Format(Val(lur), "########0.00"))

                                        End If
                                    End If
                                    ArrTax(z) = ArrTax(z) + Format(Val(lur), "########0.00")
                                    ArrTaxTot(z) = ArrTaxTot(z) + Val(lur)
                                    ArrTaxAll(z) = ArrTaxAll(z) + Val(lur)
                                    ' GSTTYPE 0 and 3 add no taxable amount, so for a CGST+SGST
                                    ' pair the base is counted once, through the SGST entry.
                                    If rs3.Fields("GSTTYPE").Value = 2 Then
                                        ArrOnAmt(z) = ArrOnAmt(z) + Val(lureg)
                                        ArrOnAmtTot(z) = ArrOnAmtTot(z) + Val(lureg)
                                        ArrOnAmtAll(z) = ArrOnAmtAll(z) + Val(lureg)
                                    ElseIf rs3.Fields("GSTTYPE").Value = 0 Then
                                        ArrOnAmt(z) = ArrOnAmt(z) + 0
                                        ArrOnAmtTot(z) = ArrOnAmtTot(z) + 0
                                        ArrOnAmtAll(z) = ArrOnAmtAll(z) + 0
                                    ElseIf rs3.Fields("GSTTYPE").Value = 3 Then
                                        ArrOnAmt(z) = ArrOnAmt(z) + 0
                                        ArrOnAmtTot(z) = ArrOnAmtTot(z) + 0
                                        ArrOnAmtAll(z) = ArrOnAmtAll(z) + 0
                                    Else
                                        ArrOnAmt(z) = ArrOnAmt(z) + Val(lureg)
                                        ArrOnAmtTot(z) = ArrOnAmtTot(z) + Val(lureg)
                                        ArrOnAmtAll(z) = ArrOnAmtAll(z) + Val(lureg)
                                    End If

                                    ' The detail line's total and net are added for each component
                                    ' that matches an account column.
                                    ArrPur(z) = ArrPur(z) + rs5.Fields("total").Value
                                    ArrPurTot(z) = ArrPurTot(z) + rs5.Fields("total").Value
                                    ArrPurAll(z) = ArrPurAll(z) + rs5.Fields("total").Value
                                    ArrNet(z) = ArrNet(z) + rs5.Fields("total").Value - rs5.Fields("discountamount").Value
                                    ArrNetTot(z) = ArrNetTot(z) + rs5.Fields("total").Value - rs5.Fields("discountamount").Value
                                    ArrNetAll(z) = ArrNetAll(z) + rs5.Fields("total").Value - rs5.Fields("discountamount").Value

                                    ArrQty(z) = ArrQty(z) + rs5.Fields("quantity").Value
                                    ' With itaxopt at its default of 0, the last branch runs and
                                    ' per-account gross is taxable base plus tax. Example: 950 +
                                    ' 85.50 gives 1035.50. Options 1 and 2 would use the line
                                    ' total instead.
                                    If itaxopt = 1 Then

                                        ArrGross(z) = ArrGross(z) + (rs5.Fields("total").Value + Val(lur))
                                        ArrGrossTot(z) = ArrGrossTot(z) + (rs5.Fields("total").Value + Val(lur))
                                        ArrGrossAll(z) = ArrGrossAll(z) + (rs5.Fields("total").Value + Val(lur))

                                    ElseIf itaxopt = 2 Then
                                        ArrGross(z) = ArrGross(z) + (rs5.Fields("total").Value - rs5.Fields("discountamount").Value + Val(lur))
                                        ArrGrossTot(z) = ArrGrossTot(z) + Format(rs5.Fields("total").Value - rs5.Fields("discountamount").Value + Val(lur), "")
                                        ArrGrossAll(z) = ArrGrossAll(z) + Format(rs5.Fields("total").Value - rs5.Fields("discountamount").Value + Val(lur), "")

                                    Else

                                        ArrGross(z) = ArrGross(z) + lureg + Val(lur)
                                        ArrGrossTot(z) = ArrGrossTot(z) + lureg + Val(lur)
                                        ArrGrossAll(z) = ArrGrossAll(z) + lureg + Val(lur)
                                    End If

                                End If

                                z = z + 1
                                rs1.MoveNext()
                            End While

                        End If
                        rs3.MoveNext()

                    End While

                    rs5.MoveNext()
                End While
            End If
            If IsNothing(rs5) = False Then
                If rs5.State = ADODB.ObjectStateEnum.adStateOpen Then rs5.Close()
                rs5 = Nothing
            End If

            If IsNothing(rs3) = False Then
                If rs3.State = ADODB.ObjectStateEnum.adStateOpen Then rs3.Close()
                rs3 = Nothing
            End If
            ' rs1 is rewound because the matching loop above leaves it at EOF.
            If rs1.RecordCount > 0 Then
                rs1.MoveFirst()
            End If

            ' When the per-line split discounts were computed, they replace the proddis values
            ' shown in DISC 1 and DISC 2.
            If firma2 <> "" Then

                myform.MSHFlexGrid1.set_TextMatrix(k, 14, Format(totdiskc, "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(k, 15, Format((sndisc), "########0.00"))

                w3 = w3 + totdiskc
                w4 = w4 + totdiskc

                w1 = w1 + (sndisc)
                w2 = w2 + (sndisc)

            Else

                w3 = w3 + Format(rs.Fields("proddis").Value, "########0.00")
                w4 = w4 + Format(rs.Fields("proddis").Value, "########0.00")

            End If

            myform.MSHFlexGrid1.set_TextMatrix(k, 19, Format(purchase, "########0.00"))
            lgst = lgst + purchase
            lgstf = lgstf + purchase

            purchase = 0

            ' Column 19 is the last fixed column, so account + MULT with MULT = 1 is the first
            ' account group.
            account = 19
            MULT = 1
            idx = MULT

            ' idx runs up to z, which ends one past the last account, so the final pass writes a
            ' spare group into the columns that cash discount onward then overwrite. The MULT - 5
            ' below steps back to that group.
            While idx <= z
                myform.MSHFlexGrid1.set_TextMatrix(k, account + MULT, Format(ArrPur(idx), "########0.00"))

                myform.MSHFlexGrid1.set_TextMatrix(k, account + MULT + 1, Format(ArrNet(idx), "########0.00"))

                myform.MSHFlexGrid1.set_TextMatrix(k, account + MULT + 2, Format(ArrOnAmt(idx), "########0.00"))

                myform.MSHFlexGrid1.set_TextMatrix(k, account + MULT + 3, Format(ArrTax(idx), "########0.00"))

                myform.MSHFlexGrid1.set_TextMatrix(k, account + MULT + 4, Format(ArrGross(idx), "########0.00"))


                If Not VB.IsDBNull(ArrOnAmt(idx)) Then
                    av1 = av1 + Format(Val(ArrOnAmt(idx)), "########0.00")
                    av1x = av1x + Format(Val(ArrOnAmt(idx)), "########0.00")
                End If
                If Not VB.IsDBNull(ArrTax(idx)) Then
                    av2 = av2 + Format(Val(ArrTax(idx)), "########0.00")
                    av2x = av2x + Format(Val(ArrTax(idx)), "########0.00")
                End If

                idx = idx + 1
                MULT = MULT + 5
            End While
            ' After this step back, account + MULT is column 20 + 5n for n accounts, matching the
            ' CASH DISC header.
            MULT = MULT - 5

            myform.MSHFlexGrid1.set_TextMatrix(k, account + MULT, Format(rs.Fields("cashdiscountamount").Value, "########0.00"))
            MULT = MULT + 1
            w8 = w8 + Format(rs.Fields("cashdiscountamount").Value, "########0.00")
            w9 = w9 + Format(rs.Fields("cashdiscountamount").Value, "########0.00")


            myform.MSHFlexGrid1.set_TextMatrix(k, account + MULT, Format(rs.Fields("frieght").Value, "########0.00"))
            MULT = MULT + 1
            srg3 = srg3 + Format(rs.Fields("frieght").Value, "########0.00")
            srg4 = srg4 + Format(rs.Fields("frieght").Value, "########0.00")
            'OTHER ADJ
            myform.MSHFlexGrid1.set_TextMatrix(k, account + MULT, Format(rs.Fields("otheradj").Value, "########0.00"))
            MULT = MULT + 1
            w10 = w10 + Format(rs.Fields("otheradj").Value, "########0.00")
            srg5 = srg5 + Format(rs.Fields("otheradj").Value, "########0.00")
            'ROUND OFF
            myform.MSHFlexGrid1.set_TextMatrix(k, account + MULT, Format(rs.Fields("roundedoff").Value, "########0.00"))
            MULT = MULT + 1
            grw11 = grw11 + Format(rs.Fields("roundedoff").Value, "########0.00")
            grsrg5 = grsrg5 + Format(rs.Fields("roundedoff").Value, "########0.00")
            'GROSS

            myform.MSHFlexGrid1.set_TextMatrix(k, account + MULT, Format(rs.Fields("gross").Value, "########0.00"))
            MULT = MULT + 1
            myform.MSHFlexGrid1.set_TextMatrix(k, account + MULT, rs.Fields("remarks").Value)
            MULT = MULT + 1
            ' av1 and av2 are this row's sums of ON AMT and tax over all account columns. They are
            ' reset after the row, and their running totals go to totav1 and totav2.
            myform.MSHFlexGrid1.set_TextMatrix(k, account + MULT, Format(av1, "########0.00"))
            MULT = MULT + 1
            myform.MSHFlexGrid1.set_TextMatrix(k, account + MULT, Format(av2, "########0.00"))
            MULT = MULT + 1
            myform.MSHFlexGrid1.set_TextMatrix(k, account + MULT, Format(av1 + av2, "########0.00"))
            MULT = MULT + 1
            myform.MSHFlexGrid1.set_TextMatrix(k, account + MULT, i)
            MULT = MULT + 1
            myform.MSHFlexGrid1.set_TextMatrix(k, MULT + account, narr3)
            MULT = MULT + 1
            ' Skips the PUR TYPE column, which rows leave blank.
            MULT = MULT + 1
            myform.MSHFlexGrid1.set_TextMatrix(k, MULT + account, Format(Val(igstax), "########0.00"))
            igst1 = igst1 + igstax
            MULT = MULT + 1
            myform.MSHFlexGrid1.set_TextMatrix(k, MULT + account, Format(Val(cgstax), "########0.00"))
            cgst1 = cgst1 + cgstax
            MULT = MULT + 1
            myform.MSHFlexGrid1.set_TextMatrix(k, MULT + account, Format(Val(sgstax), "########0.00"))
            sgst1 = sgst1 + sgstax
            MULT = MULT + 1
            myform.MSHFlexGrid1.set_TextMatrix(k, MULT + account, Format(Val(cessax), "########0.00"))
            cess1 = cess1 + cessax
            ' Per-row GST amounts restart at zero, while the Fx variables keep the grand totals
            ' written in the last four columns.
            igstax = 0
            cgstax = 0
            sgstax = 0
            cessax = 0
            cents = cents + Format((av1 + av2), "########0.00")
            centsx = centsx + Format((av1 + av2), "########0.00")
            totav1 = totav1 + av1
            totav2 = totav2 + av2
            av1 = 0
            av2 = 0
            totalgross = totalgross + (Format(rs.Fields("gross").Value, "########0.00"))

            rs.MoveNext()

            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            k = k + 1
        End While

        If Not IsNothing(rs) Then

            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()

            rs = Nothing
        End If

        ' Totals go into row k, the empty row left after the last record. The two extra rows keep
        ' a blank row below the totals.
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 2
        myform.MSHFlexGrid1.Row = k
        myform.MSHFlexGrid1.Col = 1
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        ' slno counts report rows, one per selected detail line.
        myform.MSHFlexGrid1.set_TextMatrix(k, 1, "G TOTAL : " & CStr(slno))

        myform.MSHFlexGrid1.Row = k
        myform.MSHFlexGrid1.Col = 12
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(k, 12, "0.00")

        myform.MSHFlexGrid1.set_TextMatrix(k, 13, Format(tota1 + tota2, "########0.00"))

        myform.MSHFlexGrid1.Row = k
        myform.MSHFlexGrid1.Col = 11
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.Row = k
        myform.MSHFlexGrid1.Col = 14
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(k, 14, Format(w3, "########0.00"))
        myform.MSHFlexGrid1.Row = k
        myform.MSHFlexGrid1.Col = 15
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(k, 15, Format(w1, "########0.00"))

        myform.MSHFlexGrid1.Row = k
        myform.MSHFlexGrid1.Col = 16
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(k, 16, Format(w7, "########0.00"))
        myform.MSHFlexGrid1.Row = k
        myform.MSHFlexGrid1.Col = 17
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(k, 17, Format(srg1, "########0.00"))

        myform.MSHFlexGrid1.Row = k
        myform.MSHFlexGrid1.Col = 18
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(k, 18, Format(w6, "########0.00"))
        myform.MSHFlexGrid1.Row = k
        myform.MSHFlexGrid1.Col = 19
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(k, 19, Format(lgst, "########0.00"))


        If rs1.RecordCount > 0 Then
            rs1.MoveFirst()
        End If

        ' Grand totals per account come from the Tot arrays. firma1 is only declared in this
        ' method, so the step is 5, matching the row layout.
        MULT = 1
        idx = 1
        While rs1.EOF = False
            myform.MSHFlexGrid1.Row = k
            myform.MSHFlexGrid1.Col = account + MULT
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(k, account + MULT, Format(ArrPurTot(idx), "########0.00"))

            myform.MSHFlexGrid1.Row = k
            myform.MSHFlexGrid1.Col = account + MULT + 1
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(k, account + MULT + 1, Format(ArrNetTot(idx), "########0.00"))

            myform.MSHFlexGrid1.Row = k
            myform.MSHFlexGrid1.Col = account + MULT + 2
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(k, account + MULT + 2, Format(ArrOnAmtTot(idx), "########0.00"))

            myform.MSHFlexGrid1.Row = k
            myform.MSHFlexGrid1.Col = account + MULT + 3
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(k, account + MULT + 3, Format(ArrTaxTot(idx), "########0.00"))

            myform.MSHFlexGrid1.Row = k
            myform.MSHFlexGrid1.Col = account + MULT + 4
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(k, account + MULT + 4, Format(ArrGrossTot(idx), "########0.00"))

            rs1.MoveNext()
            If firma1 = 1 Then
                MULT = MULT + 6
            Else
                MULT = MULT + 5
            End If
            idx = idx + 1
        End While
        ' MULT has returned to 1 + 5n, so the totals land in the same tail columns as the row
        ' values: cash discount, freight, other adjustment, round-off and gross.
        myform.MSHFlexGrid1.Row = k
        myform.MSHFlexGrid1.Col = MULT + account
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(k, MULT + account, Format(w8, "########0.00"))
        MULT = MULT + 1
        myform.MSHFlexGrid1.set_TextMatrix(k, MULT + account, Format(srg3, "########0.00"))
        MULT = MULT + 1
        myform.MSHFlexGrid1.set_TextMatrix(k, MULT + account, Format(w10, "########0.00"))
        MULT = MULT + 1
        myform.MSHFlexGrid1.set_TextMatrix(k, MULT + account, Format(grw11, "########0.00"))
        MULT = MULT + 1
        myform.MSHFlexGrid1.Row = k
        myform.MSHFlexGrid1.Col = MULT + account
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(k, MULT + account, Format(totalgross, "########0.00"))
        ' Skips the NARRATION column.
        MULT = MULT + 2
        myform.MSHFlexGrid1.set_TextMatrix(k, MULT + account, Format(totav1, "########0.00"))
        MULT = MULT + 1
        myform.MSHFlexGrid1.set_TextMatrix(k, MULT + account, Format(totav2, "########0.00"))
        MULT = MULT + 1
        myform.MSHFlexGrid1.set_TextMatrix(k, MULT + account, Format(cents, "########0.00"))
        MULT = MULT + 1

        ' Shows the form whether or not fast mode is on.
        myform.Show()
        myform.MSHFlexGrid1.set_TextMatrix(k, MULT + account, lqty)
        myform.MSHFlexGrid1.set_TextMatrix(k, myform.MSHFlexGrid1.get_Cols() - 4, IGSTFx)
        myform.MSHFlexGrid1.set_TextMatrix(k, myform.MSHFlexGrid1.get_Cols() - 3, CGSTFx)
        myform.MSHFlexGrid1.set_TextMatrix(k, myform.MSHFlexGrid1.get_Cols() - 2, SGSTFx)
        myform.MSHFlexGrid1.set_TextMatrix(k, myform.MSHFlexGrid1.get_Cols() - 1, CESSFx)


        If IsNothing(rs7) = False Then
            If rs7.State = ADODB.ObjectStateEnum.adStateOpen Then rs7.Close()
            rs7 = Nothing
        End If

        If IsNothing(rs8) = False Then
            If rs8.State = ADODB.ObjectStateEnum.adStateOpen Then rs8.Close()
            rs8 = Nothing
        End If

        If IsNothing(rs9) = False Then
            If rs9.State = ADODB.ObjectStateEnum.adStateOpen Then rs9.Close()
            rs9 = Nothing
        End If

        SK_ModGlobal.pmsCloseProcess(id)
        ' The run is logged with the label text cut to its first 200 characters.
        SK_ModGlobal.WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        cn.Close()
        rs = Nothing
        r1 = Nothing
        rs5 = Nothing
        rs1 = Nothing
        rs3 = Nothing
        rs7 = Nothing
        rs8 = Nothing
        rs6 = Nothing
        rs4 = Nothing
        r2 = Nothing
        rsbill = Nothing
        rs9 = Nothing
        GC.Collect()

    End Sub

    ''' <summary>
    ''' Returns the text with every # removed. Nothing gives an empty string.
    ''' </summary>
    Private Function MR_DateLiteralText(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("#", "")
    End Function

    ''' <summary>
    ''' Splits on commas, trims each token and keeps only tokens that parse as invariant-culture
    ''' numbers with an optional leading sign and decimal point. Example: " 12, 7a ,-3,4.5" gives
    ''' "12,-3,4.5". Nothing or DBNull gives an empty string, and empty or non-numeric tokens are
    ''' dropped without notice.
    ''' </summary>
    Private Function MR_NumericList(ByVal value As Object) As String
        Dim items As New System.Collections.Generic.List(Of String)
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        For Each part As String In CStr(value).Split(","c)
            Dim item As String = part.Trim()
            Dim n As Double
            If Double.TryParse(item, System.Globalization.NumberStyles.AllowLeadingSign Or System.Globalization.NumberStyles.AllowDecimalPoint, System.Globalization.CultureInfo.InvariantCulture, n) Then
                items.Add(item)
            End If
        Next
        Return String.Join(",", items.ToArray())
    End Function

End Class
