Option Strict Off
Option Explicit On

Imports ADODB

Partial Public Class ReportEssNet

    Public Sub MR_AnalysisSalesPaymenttax_Original(ByVal myform As Object, ByVal constring As String, ByVal Gname As Object, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal p_tprod As Object, ByVal netfree As Object, ByVal p_SReturn As Object, ByVal P_ToutReturn As Object, ByVal qtype As Object, ByVal SH_CASE As Object, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        Dim s As Integer
        Dim rec, gpname, oldgpname As String
        Dim freeamt, freereplaceamt, SV1, SV2, Tfree, SSV1, gfrpl, gcase, gloose, s4stax, tgcw, tgsw, s1 As Double
        On Error Resume Next
        Dim g As String
        Dim partycount, o As Long
        Dim arr(), itemp() As Object
        Dim sdt1, sdt2 As String
        Dim strp, cname, title, sm1, Gname1, q2, cn, sflx, sm As String
        Dim x, c1, frmt, i, j, recpos, xx, m, cols, sizeno, pcode, ma, n As Integer
        Dim sizefield As String
        Dim gqty, gfree, grpl, gamt, gdisc, gnet, gfreeamt, gcrnet, tfreeqty, tnet, tdisc, ts10, s4amt As Double
        Dim wten, s3w, s4w, gsalewt, gcrwt, gnetwt, ts4 As Double
        Dim cfc, cfrc, cfreeamt, sice, fices, rplqty, S3S, S3C, CTV3F, fsize, noofsize As Double
        Dim rsts2, rst, rstf, rsts, rststin, rststout, rsts3 As ADODB.Recordset
        Dim tgs As String
        Dim conn As ADODB.Connection
        Dim tqty, netamt, tqtysc, gqtysc As Double
        Dim ca As Long
        Dim rstsize As ADODB.Recordset
        sdt1 = Mid(CStr(p_Dt1), 4, 2) & "/" & Mid(CStr(p_Dt1), 1, 2) & "/" & Mid(CStr(p_Dt1), 9, 2)
        sdt2 = Mid(CStr(p_Dt2), 4, 2) & "/" & Mid(CStr(p_Dt2), 1, 2) & "/" & Mid(CStr(p_Dt2), 9, 2)
        rsts2 = New ADODB.Recordset
        rst = New ADODB.Recordset
        rstf = New ADODB.Recordset
        rsts = New ADODB.Recordset
        rststin = New ADODB.Recordset
        rststout = New ADODB.Recordset
        rsts3 = New ADODB.Recordset
        conn = New ADODB.Connection
        conn.Open(constring)
        With myform
            rstsize = New ADODB.Recordset
            x = 0
            c1 = 0
            sm = "select SizeMaster.* from SizeMaster "
            If rstsize.State = 1 Then rstsize.Close()
            rstsize.Open(sm, conn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            frmt = 0
            If rstsize.RecordCount > 0 Then
                frmt = rstsize.RecordCount
            End If
            ReDim arr(18 + frmt)
            i = 1
            arr(i) = "PNO"
            i = i + 1
            arr(i) = "P NAME"
            i = i + 1
            arr(i) = "QTY"
            i = i + 1
            arr(i) = "CASE"
            i = i + 1
            arr(i) = "FREE"
            i = i + 1
            arr(i) = "RPL"
            i = i + 1
            arr(i) = "AMT"
            i = i + 1
            arr(i) = "DISC"
            i = i + 1
            arr(i) = "TAX"
            i = i + 1
            arr(i) = "NET AMT"
            i = i + 1
            arr(i) = "FREE AMT"
            i = i + 1
            arr(i) = "CR QTY"
            i = i + 1
            arr(i) = "CTAX"
            i = i + 1
            arr(i) = "CR NET AMT"
            i = i + 1
            arr(i) = "QTY(S-C)"
            i = i + 1
            arr(i) = "SALE WT"
            i = i + 1
            arr(i) = "CR WT"
            i = i + 1
            arr(i) = "NET WT"
            If rstsize.RecordCount > 0 Then
                rstsize.MoveFirst()
                While Not rstsize.EOF
                    i = i + 1
                    arr(i) = rstsize.Fields("size").Value
                    rstsize.MoveNext()
                End While
            End If
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.set_Cols(i)
            .mshflexgrid1.fixedrows = 1
            For n = 1 To i
                .MSHFlexGrid1.set_TextMatrix(0, n - 1, arr(n))
            Next
            .MSHFlexGrid1.set_ColWidth(0, 1000)
            .MSHFlexGrid1.set_ColWidth(1, 3500)
            .MSHFlexGrid1.set_ColWidth(2, 1100)
            .MSHFlexGrid1.set_ColWidth(3, 800)
            .MSHFlexGrid1.set_ColWidth(4, 800)
            .MSHFlexGrid1.set_ColWidth(5, 1200)
            .MSHFlexGrid1.set_ColWidth(6, 1400)
            .MSHFlexGrid1.set_ColWidth(7, 1200)
            .MSHFlexGrid1.set_ColWidth(8, 1000)
            .MSHFlexGrid1.set_ColWidth(9, 1200)
            .MSHFlexGrid1.set_ColWidth(10, 1000)
            .MSHFlexGrid1.set_ColWidth(11, 1200)
            .MSHFlexGrid1.set_ColWidth(12, 1000)
            .MSHFlexGrid1.set_ColWidth(13, 1500)
            .MSHFlexGrid1.set_ColWidth(14, 1200)
            .MSHFlexGrid1.set_ColWidth(15, 1200)
            .MSHFlexGrid1.set_ColWidth(16, 1200)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
            .MSHFlexGrid1.set_ColAlignment(2, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(2, 7)
            .MSHFlexGrid1.set_ColAlignment(3, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(3, 7)
            .MSHFlexGrid1.set_ColAlignment(4, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
            .MSHFlexGrid1.set_ColAlignment(5, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(5, 7)
            .MSHFlexGrid1.set_ColAlignment(6, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
            .MSHFlexGrid1.set_ColAlignment(7, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(7, 7)
            .MSHFlexGrid1.set_ColAlignment(8, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(8, 7)
            .MSHFlexGrid1.set_ColAlignment(9, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(9, 7)
            .MSHFlexGrid1.set_ColAlignment(10, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(10, 7)
            .MSHFlexGrid1.set_ColAlignment(11, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(11, 7)
            .MSHFlexGrid1.set_ColAlignment(12, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(12, 7)
            .MSHFlexGrid1.set_ColAlignment(13, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(13, 7)
            .MSHFlexGrid1.set_ColAlignment(14, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(14, 7)
            .MSHFlexGrid1.set_ColAlignment(15, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(15, 7)
            .MSHFlexGrid1.set_ColAlignment(16, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(16, 7)
            .Text = "Sale Report Party Product Wise Report"
            If cdt1 = h_cdt1 Then
                .Label3.Text = "Sale Report Party Product Wise Report From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            Else
                .Label3.Text = "Sale Report Party Product Wise Report From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            End If
            gqty = 0
            gfree = 0
            grpl = 0
            gamt = 0
            gdisc = 0
            gnet = 0
            gfreeamt = 0
            gcrnet = 0
            tfreeqty = 0
            tqty = 0
            netamt = 0
            tnet = 0
            tdisc = 0
            ts10 = 0
            s4amt = 0
            gsalewt = 0
            gcrwt = 0
            gnetwt = 0
            wten = 0
            s3w = 0
            s4w = 0
            ts4 = 0
            tqtysc = 0
            gqtysc = 0
            n = 1
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            n = n + 1
            j = 1
            strp = p_tprod & ","
            itemp = Split(strp, ",")
            partycount = UBound(itemp)
            For ma = 0 To partycount - 1
                sflx = "select pname,city from party where pcode =(" & itemp(ma) & ") and accounttype=1"
                If rsts3.State = 1 Then rsts3.Close()
                rsts3.Open(sflx, conn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                cname = rsts3.Fields("pname").Value
                If LTrim(rsts3.Fields("city").Value) <> "" Then
                    cname = cname & "," & rsts3.Fields("city").Value
                End If
                rsts3.Close()
                pcode = CInt(itemp(ma))
                If qtype = 1 Then
                    sm = "SELECT DISTINCT product.pno1, product.Groupname as gpname, product.weight, product.pname,product.noofcase as noofcase, sum(saledetail.quantity) AS ss1, sum(saledetail.freequantity) AS ssfree1, sum(saledetail.repqty) AS ssrepl1, sum(saledetail.quantity * saledetail.rate) AS sss1, sum (saledetail.discount) AS sssdis1, sum(saledetail.freequantity * saledetail.rate) AS freeamt1, sum(saledetail.tax) as stax1 FROM ((product LEFT JOIN saledetail ON saledetail.pno1=product.pno1) LEFT JOIN sale ON saledetail.invno = sale.invno) LEFT JOIN party ON party.pcode=sale.pcode WHERE product.saleable=true and sale.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and party.pcode in (" & itemp(ma) & ") and product.groupname in (" & Gname & ") GROUP BY product.pno1,product.Groupname,product.pname, product.weight, product.pno1,product.noofcase "
                    sm1 = "SELECT DISTINCT product.pno1, product.Groupname as gpname, product.weight, product.pname,product.noofcase as noofcase, sum(transferoutdetail.quantity) AS ss1, sum(transferoutdetail.freequantity) AS ssfree1, sum(transferoutdetail.repqty) AS ssrepl1, sum(transferoutdetail.quantity * transferoutdetail.rate) AS sss1, sum (transferoutdetail.discount) AS sssdis1, sum(transferoutdetail.freequantity * transferoutdetail.rate) AS freeamt1, sum(transferoutdetail.tax) as stax1 FROM ((product LEFT JOIN transferoutdetail ON transferoutdetail.pno1=product.pno1) LEFT JOIN transferout ON transferoutdetail.invno = transferout.invno) LEFT JOIN party ON party.pcode=transferout.pcode WHERE product.saleable=true and transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and party.pcode in (" & itemp(ma) & ") and product.groupname in (" & Gname & ") GROUP BY product.pno1,product.Groupname,product.pname, product.weight, product.pno1,product.noofcase "
                    sm = "SELECT PNO1,gpname,WEIGHT,PNAME,noofcase,SUM(SS1) AS SS,SUM(SSFREE1) AS SSFREE,SUM(SSREPL1) AS SSREPL,SUM(SSS1) AS SSS,SUM(SSSDIS1) AS SSSDIS,SUM(FREEAMT1) as FREEAMT,SUM(stax1) AS stax FROM (" & sm & " UNION ALL " & sm1 & " ) GROUP BY PNO1,gpname,WEIGHT,PNAME,noofcase order by gpname"
                ElseIf qtype = 2 Then
                    sm = "SELECT DISTINCT product.pno1, product.Groupname as gpname, product.weight, product.pname,product.noofcase, sum(saledetail.quantity) AS ss, sum(saledetail.freequantity) AS ssfree, sum(saledetail.repqty) AS ssrepl, sum(saledetail.quantity * saledetail.rate) AS sss, sum (saledetail.discount) AS sssdis, sum(saledetail.freequantity * saledetail.rate) AS freeamt, sum(saledetail.tax) as stax FROM ((product LEFT JOIN saledetail ON saledetail.pno1=product.pno1) LEFT JOIN sale ON saledetail.invno = sale.invno) LEFT JOIN party ON party.pcode=sale.pcode WHERE product.saleable=true and sale.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and party.pcode in (" & itemp(ma) & ") and product.groupname in (" & Gname & ") GROUP BY product.pno1,product.Groupname,product.pname, product.weight, product.pno1,product.noofcase ORDER BY product.Groupname,product.pname"
                ElseIf qtype = 3 Then
                    sm = "SELECT DISTINCT product.pno1, product.Groupname as gpname, product.weight, product.pname,product.noofcase, sum(transferoutdetail.quantity) AS ss, sum(transferoutdetail.freequantity) AS ssfree, sum(transferoutdetail.repqty) AS ssrepl, sum(transferoutdetail.quantity * transferoutdetail.rate) AS sss, sum (transferoutdetail.discount) AS sssdis, sum(transferoutdetail.freequantity * transferoutdetail.rate) AS freeamt, sum(transferoutdetail.tax) as stax FROM ((product LEFT JOIN transferoutdetail ON transferoutdetail.pno1=product.pno1) LEFT JOIN transferout ON transferoutdetail.invno = transferout.invno) LEFT JOIN party ON party.pcode=transferout.pcode WHERE product.saleable=true and transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and party.pcode in (" & itemp(ma) & ") and product.groupname in (" & Gname & ") GROUP BY product.pno1,product.Groupname,product.pname, product.weight, product.pno1,product.noofcase ORDER BY product.Groupname"
                End If
                rsts2 = Nothing
                rsts2 = New ADODB.Recordset
                rsts2.Open(sm, conn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                xx = 0
                m = 1
                If rsts2.RecordCount > 0 Then
                    rsts2.MoveFirst()
                End If
                If qtype = 1 Then
                    rec = rsts2.Fields("pno1").Value
                End If
                While Not rsts2.EOF
                    ca = rsts2.Fields("pno1").Value
                    Gname1 = rsts2.Fields("weight").Value
                    noofsize = rsts2.Fields("NOOFCASE").Value
                    If ca <> rec Then
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        n = n + 1
                        s1 = 0
                        freeamt = 0
                        freereplaceamt = 0
                        SV1 = 0
                        SV2 = 0
                        Tfree = 0
                        SSV1 = 0
                    End If
                    If qtype = 1 Then
                        If Not IsDBNull(rsts2.Fields("ss").Value) Then s1 = s1 + rsts2.Fields("ss").Value
                        If Not IsDBNull(rsts2.Fields("ssfree").Value) Then freeamt = freeamt + rsts2.Fields("ssfree").Value
                        If Not IsDBNull(rsts2.Fields("ssrepl").Value) Then freereplaceamt = freereplaceamt + rsts2.Fields("ssrepl").Value
                        If Not IsDBNull(rsts2.Fields("SSS").Value) Then SV1 = SV1 + rsts2.Fields("SSS").Value
                        If Not IsDBNull(rsts2.Fields("sssdis").Value) Then SV2 = SV2 + rsts2.Fields("sssdis").Value
                        If Not IsDBNull(rsts2.Fields("freeamt").Value) Then SSV1 = SSV1 + rsts2.Fields("freeamt").Value
                        If Not IsDBNull(rsts2.Fields("stax").Value) Then Tfree = Tfree + rsts2.Fields("stax").Value
                    ElseIf qtype = 2 Then
                        If Not IsDBNull(rsts2.Fields("ss").Value) Then s1 = s1 + rsts2.Fields("ss").Value
                        If Not IsDBNull(rsts2.Fields("ssfree").Value) Then freeamt = freeamt + rsts2.Fields("ssfree").Value
                        If Not IsDBNull(rsts2.Fields("ssrepl").Value) Then freereplaceamt = freereplaceamt + rsts2.Fields("ssrepl").Value
                        If Not IsDBNull(rsts2.Fields("SSS").Value) Then SV1 = SV1 + rsts2.Fields("SSS").Value
                        If Not IsDBNull(rsts2.Fields("sssdis").Value) Then SV2 = SV2 + rsts2.Fields("sssdis").Value
                        If Not IsDBNull(rsts2.Fields("freeamt").Value) Then SSV1 = SSV1 + rsts2.Fields("freeamt").Value
                        If Not IsDBNull(rsts2.Fields("stax").Value) Then Tfree = Tfree + rsts2.Fields("stax").Value
                    ElseIf qtype = 3 Then
                        If Not IsDBNull(rsts2.Fields("ssfree").Value) Then freeamt = freeamt + rsts2.Fields("ssfree").Value
                        If Not IsDBNull(rsts2.Fields("ss").Value) Then s1 = s1 + rsts2.Fields("ss").Value
                        If Not IsDBNull(rsts2.Fields("ssrepl").Value) Then freereplaceamt = freereplaceamt + rsts2.Fields("ssrepl").Value
                        If Not IsDBNull(rsts2.Fields("SSS").Value) Then SV1 = SV1 + rsts2.Fields("SSS").Value
                        If Not IsDBNull(rsts2.Fields("sssdis").Value) Then SV2 = SV2 + rsts2.Fields("sssdis").Value
                        If Not IsDBNull(rsts2.Fields("freeamt").Value) Then SSV1 = SSV1 + rsts2.Fields("freeamt").Value
                        If Not IsDBNull(rsts2.Fields("stax").Value) Then Tfree = Tfree + rsts2.Fields("stax").Value
                    End If
                    cfc = 0
                    cfrc = 0
                    cfreeamt = 0
                    cn = "select sum(quantity) as ss, sum((amount)-discount + taxamount) as sss,sum(creditdetail.taxamount)as tamt from creditdetail where creditno in (select credit.creditno from credit where ((creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#) and pcode =" & LTrim(RTrim(Str(pcode))) & ")) and (pno1= " & LTrim(RTrim(Str(ca))) & " and status<>'P')"
                    If rsts.State = 1 Then rsts.Close()
                    rsts.Open(cn, conn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                    If Not IsDBNull(rsts.Fields("ss").Value) Then cfc = rsts.Fields("ss").Value
                    If Not IsDBNull(rsts.Fields("SSS").Value) Then cfrc = rsts.Fields("SSS").Value : ts10 = ts10 + cfrc
                    If Not IsDBNull(rsts.Fields("tamt").Value) Then cfreeamt = cfreeamt + rsts.Fields("tamt").Value
                    rsts.Close()
                    If p_SReturn = 1 Then
                        cn = "select sum(salesreturndetail.quantity) as ss, sum((salesreturndetail.amount)-salesreturndetail.discount + taxamount) as sss,sum(salesreturndetail.taxamount)as tamt from salesreturndetail inner join sale on salesreturndetail.creditno = sale.invno where ((invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#) and pcode =" & LTrim(RTrim(Str(pcode))) & ") and (pno1= " & LTrim(RTrim(Str(ca))) & " and status<>'P')"
                        If rsts.State = 1 Then rsts.Close()
                        rsts.Open(cn, conn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                        If Not IsDBNull(rsts.Fields("ss").Value) Then cfc = cfc + rsts.Fields("ss").Value
                        If Not IsDBNull(rsts.Fields("SSS").Value) Then cfrc = cfrc + rsts.Fields("SSS").Value : ts10 = ts10 + rsts.Fields("SSS").Value
                        If Not IsDBNull(rsts.Fields("tamt").Value) Then cfreeamt = cfreeamt + rsts.Fields("tamt").Value
                        rsts.Close()
                    End If
                    If P_ToutReturn = 1 Then
                        q2 = "select sum(quantity) as ss, sum((toutreturndetail.amount)-toutreturndetail.discount + taxamount) as sss,sum(Toutreturndetail.taxamount)as tamt from Toutreturndetail inner join transferout on Toutreturndetail.creditno = transferout.invno where ((invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#) and pcode =" & LTrim(RTrim(Str(pcode))) & ") and (pno1= " & LTrim(RTrim(Str(ca))) & " and status<>'P')"
                        If rsts.State = 1 Then rsts.Close()
                        rsts.Open(q2, conn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                        If Not IsDBNull(rsts.Fields("ss").Value) Then cfc = cfc + rsts.Fields("ss").Value
                        If Not IsDBNull(rsts.Fields("SSS").Value) Then cfrc = cfrc + rsts.Fields("SSS").Value : ts10 = ts10 + rsts.Fields("SSS").Value
                        If Not IsDBNull(rsts.Fields("tamt").Value) Then cfreeamt = cfreeamt + rsts.Fields("tamt").Value
                        rsts.Close()
                    End If
                    If s1 > 0 Or freeamt > 0 Or freereplaceamt > 0 Or cfc > 0 Then
                        xx = xx + 1
                        If m > 0 Then
                            .MSHFlexGrid1.Row = n
                            .MSHFlexGrid1.Col = 1
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.CellBackColor = Color.Yellow
                            .MSHFlexGrid1.set_TextMatrix(n, 1, cname)
                            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                            n = n + 1
                            m = 0
                        End If
                        If rsts2.Fields("gpname").Value.ToString() <> "" Then
                            gpname = rsts2.Fields("gpname").Value
                        End If
                        If UCase(gpname) <> UCase(oldgpname) Then
                            .MSHFlexGrid1.Row = n
                            .MSHFlexGrid1.Col = 1
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.CellBackColor = Color.Yellow
                            .MSHFlexGrid1.set_TextMatrix(n, 1, rsts2.Fields("gpname").Value)
                            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                            n = n + 1
                        End If
                        If rsts2.Fields("gpname").Value.ToString() <> "" Then
                            oldgpname = rsts2.Fields("gpname").Value
                        End If
                        .MSHFlexGrid1.set_TextMatrix(n, 0, rsts2.Fields("pno1").Value)
                        .MSHFlexGrid1.set_TextMatrix(n, 1, rsts2.Fields("pname").Value)
                        If s1 > 0 Then
                            sice = s1
                            If Int(s1) - s1 <> 0 Then sice = Format(s1, "########0.0")
                            .MSHFlexGrid1.set_TextMatrix(n, 2, sice)
                            tqty = tqty + sice
                        Else
                            .MSHFlexGrid1.set_TextMatrix(n, 2, 0)
                        End If
                        .MSHFlexGrid1.set_TextMatrix(n, 3, CaseConv(noofsize, s1, 0))
                        tgs = CaseConv(noofsize, s1, 0)
                        If Not IsDBNull(Val(Left(tgs, InStr(tgs, "-") - 1))) Then
                            tgcw = tgcw + Val(Left(tgs, InStr(tgs, "-") - 1))
                        End If
                        tgsw = tgsw + Val(Mid(tgs, InStr(tgs, "-") + 1))
                        If freeamt > 0 Then
                            fices = freeamt
                            If Int(fices) - fices <> 0 Then fices = Format(fices, "########0.0")
                            .MSHFlexGrid1.set_TextMatrix(n, 4, fices)
                            tfreeqty = tfreeqty + fices
                        Else
                            .MSHFlexGrid1.set_TextMatrix(n, 4, 0)
                        End If
                        If freereplaceamt > 0 Then
                            rplqty = freereplaceamt
                            If Int(rplqty) - rplqty <> 0 Then rplqty = Format(rplqty, "########0.0")
                            .MSHFlexGrid1.set_TextMatrix(n, 5, rplqty)
                            gfrpl = gfrpl + rplqty
                        Else
                            .MSHFlexGrid1.set_TextMatrix(n, 5, 0)
                        End If
                        S3S = 0
                        S3C = 0
                        CTV3F = 0
                        If SV1 > 0 Then
                            .MSHFlexGrid1.set_TextMatrix(n, 6, Format(SV1, "########0.00"))
                            S3S = SV1
                            netamt = netamt + SV1
                        Else
                            .MSHFlexGrid1.set_TextMatrix(n, 6, 0)
                        End If
                        If SV2 > 0 Then
                            .MSHFlexGrid1.set_TextMatrix(n, 7, Format(SV2, "########0.00"))
                            S3C = SV2
                            tdisc = tdisc + SV2
                        Else
                            .MSHFlexGrid1.set_TextMatrix(n, 7, 0)
                        End If
                        If Tfree > 0 Then
                            .MSHFlexGrid1.set_TextMatrix(n, 8, Format(Tfree, "########0.00"))
                            CTV3F = Tfree
                            s4stax = s4stax + Tfree
                        Else
                            .MSHFlexGrid1.set_TextMatrix(n, 8, 0)
                        End If
                        .MSHFlexGrid1.set_TextMatrix(n, 9, Format(S3S - S3C + CTV3F, "########0.00"))
                        tnet = tnet + S3S - S3C + CTV3F
                        If SSV1 > 0 Then
                            .MSHFlexGrid1.set_TextMatrix(n, 10, Format(SSV1, "########0.00"))
                            S3C = SSV1
                            s4amt = s4amt + SSV1
                        Else
                            .MSHFlexGrid1.set_TextMatrix(n, 10, 0)
                        End If
                        .MSHFlexGrid1.set_TextMatrix(n, 11, Format(cfc, "########0.00"))
                        .MSHFlexGrid1.set_TextMatrix(n, 12, Format(cfreeamt, "########0.00"))
                        .MSHFlexGrid1.set_TextMatrix(n, 13, Format(cfrc, "########0.00"))
                        If Int(s1 + freeamt + freereplaceamt - cfc) <> s1 + freeamt + freereplaceamt - cfc Then
                            .MSHFlexGrid1.set_TextMatrix(n, 14, Format(s1 + freeamt + freereplaceamt - cfc, "########0.0###"))
                        Else
                            .MSHFlexGrid1.set_TextMatrix(n, 14, s1 + freeamt + freereplaceamt - cfc)
                        End If
                        tqtysc = tqtysc + s1 + freeamt + freereplaceamt - cfc
                        If netfree = 1 Then
                            If (s1 + freeamt + freereplaceamt) * CDbl(Gname1) <> 0 Then .MSHFlexGrid1.set_TextMatrix(n, 15, Format((s1 + freeamt + freereplaceamt) * CDbl(Gname1), "########0.0##"))
                            wten = wten + (s1 + freeamt + freereplaceamt) * CDbl(Gname1)
                            If cfc * CDbl(Gname1) <> 0 Then .MSHFlexGrid1.set_TextMatrix(n, 16, Format(cfc * CDbl(Gname1), "########0.0##"))
                            s3w = s3w + cfc * CDbl(Gname1)
                            If s1 * CDbl(Gname1) - cfc * CDbl(Gname1) <> 0 Then .MSHFlexGrid1.set_TextMatrix(n, 17, Format(s1 * CDbl(Gname1) - cfc * CDbl(Gname1), "########0.0##"))
                            s4w = s4w + s1 * CDbl(Gname1) - cfc * CDbl(Gname1)
                        Else
                            If (s1 + freeamt + freereplaceamt) * CDbl(Gname1) <> 0 Then .MSHFlexGrid1.set_TextMatrix(n, 15, Format((s1 + freeamt + freereplaceamt) * CDbl(Gname1), "########0.0##"))
                            wten = wten + (s1 + freeamt + freereplaceamt) * CDbl(Gname1)
                            If cfc * CDbl(Gname1) <> 0 Then .MSHFlexGrid1.set_TextMatrix(n, 16, Format(cfc * CDbl(Gname1), "########0.0##"))
                            s3w = s3w + cfc * CDbl(Gname1)
                            If (s1 + freeamt + freereplaceamt) * CDbl(Gname1) - cfc * CDbl(Gname1) <> 0 Then .MSHFlexGrid1.set_TextMatrix(n, 17, Format((s1 + freeamt + freereplaceamt) * CDbl(Gname1) - cfc * CDbl(Gname1), "########0.0##"))
                            s4w = s4w + (s1 + freeamt + freereplaceamt) * CDbl(Gname1) - cfc * CDbl(Gname1)
                        End If
                        cols = 17
                        If rstsize.RecordCount > 0 Then
                            rstsize.MoveFirst()
                            sizeno = 1
                            While Not rstsize.EOF
                                recpos = rsts3.AbsolutePosition
                                o = recpos
                                title = "Sale Report Party Product Group Wise From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                                If s = 0 Then
                                    s = pmsSetProcess("Please Wait !!! Preparing Report.....", title)
                                Else
                                    If pmsProcessStatus(s, "") Then
                                        CloseRecordsetsAndConnection(conn, rstsize, rsts2)
                                        Exit Sub
                                    End If
                                End If
                                g = "Gathering Information....."
                                sizefield = "s" & LTrim(Str(sizeno))
                                fsize = 0
                                If qtype = 1 Then
                                    sm = "select sum((" & LTrim(RTrim(sizefield)) & ")) as stot  from sizedata where pno1 =" & LTrim(Str(ca)) & " and rno in (select sale.invno from sale where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and pcode = " & LTrim(Str(pcode)) & ") and recordof='SALE'"
                                    rststin = Nothing
                                    rststin = New ADODB.Recordset
                                    rststin.Open(sm, conn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                                    If IsDBNull(rststin.Fields("stot").Value) Then
                                        fsize = 0
                                    Else
                                        fsize = rststin.Fields("stot").Value
                                    End If
                                    sm = "select sum((" & LTrim(RTrim(sizefield)) & ")) as stot  from sizedata where pno1 =" & LTrim(Str(ca)) & " and rno in (select transferout.invno from transferout where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and pcode = " & LTrim(Str(pcode)) & ") and recordof='TOUT'"
                                    rststout = Nothing
                                    rststout = New ADODB.Recordset
                                    rststout.Open(sm, conn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                                    If Not IsDBNull(rststout.Fields("stot").Value) Then
                                        fsize = fsize + rststout.Fields("stot").Value
                                    End If
                                ElseIf qtype = 2 Then
                                    sm = "select sum((" & LTrim(RTrim(sizefield)) & ")) as stot  from sizedata where pno1 =" & LTrim(Str(ca)) & " and rno in (select sale.invno from sale where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and pcode = " & LTrim(Str(pcode)) & ") and recordof='SALE'"
                                    If rststin Is Nothing Then rststin = New ADODB.Recordset
                                    If rststin.State = 1 Then rststin.Close()
                                    rststin.Open(sm, conn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                                    If IsDBNull(rststin.Fields("stot").Value) Then
                                        fsize = 0
                                    Else
                                        fsize = rststin.Fields("stot").Value
                                    End If
                                ElseIf qtype = 3 Then
                                    sm = "select sum((" & LTrim(RTrim(sizefield)) & ")) as stot  from sizedata where pno1 =" & LTrim(Str(ca)) & " and rno in (select transferout.invno from transferout where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and pcode = " & LTrim(Str(pcode)) & ") and recordof='TOUT'"
                                    If rststout Is Nothing Then rststout = New ADODB.Recordset
                                    If rststout.State = 1 Then rststout.Close()
                                    rststout.Open(sm, conn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                                    If Not IsDBNull(rststout.Fields("stot").Value) Then
                                        fsize = fsize + rststout.Fields("stot").Value
                                    End If
                                End If
                                cols = cols + 1
                                .MSHFlexGrid1.set_TextMatrix(n, cols, fsize)
                                sizeno = sizeno + 1
                                If Not IsNothing(rststin) Then
                                    If rststin.State = 1 Then
                                        rststin.Close()
                                        rststin = Nothing
                                    End If
                                End If
                                If Not IsNothing(rststout) Then
                                    If rststout.State = 1 Then
                                        rststout.Close()
                                        rststout = Nothing
                                    End If
                                End If
                                rstsize.MoveNext()
                            End While
                        End If
                    End If
                    rec = rsts2.Fields("pno1").Value
                    rsts2.MoveNext()
                End While
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                n = n + 1
                s1 = 0
                freeamt = 0
                freereplaceamt = 0
                SV1 = 0
                SV2 = 0
                Tfree = 0
                SSV1 = 0
                If Not IsNothing(rsts2) Then
                    If rsts2.State = 1 Then
                        rsts2.Close()
                        rsts2 = Nothing
                    End If
                End If
                If xx > 0 Then
                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 1
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(n, 1, "Total :")
                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 2
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(n, 2, tqty)
                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 3
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(n, 3, tgcw & "-" & tgsw)
                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 4
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(n, 4, tfreeqty)
                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 5
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(n, 5, gfrpl)
                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 6
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(n, 6, Format(netamt, "########0.00"))
                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 7
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(n, 7, Format(tdisc, "########0.00"))
                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 9
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(n, 9, Format(tnet, "########0.00"))
                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 10
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(n, 10, Format(s4amt, "########0.00"))
                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 13
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(n, 13, Format(ts10, "########0.00"))
                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 14
                    .MSHFlexGrid1.CellFontBold = True
                    If Int(tqtysc) <> tqtysc Then
                        .MSHFlexGrid1.set_TextMatrix(n, 14, Format(tqtysc, "########0.0##"))
                    Else
                        .MSHFlexGrid1.set_TextMatrix(n, 14, tqtysc)
                    End If
                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 15
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(n, 15, Format(wten, "########0.0##"))
                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 16
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(n, 16, Format(s3w, "########0.0##"))
                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 17
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(n, 17, Format(s4w, "########0.0##"))
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                    n = n + 1
                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 11
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(n, 11, "Less Cr.")
                    .MSHFlexGrid1.Row = n
                    .MSHFlexGrid1.Col = 13
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(n, 13, Format(tnet - ts10, "########0.00"))
                    gcase = gcase + tgcw
                    gloose = gloose + tgsw
                    gqty = gqty + tqty
                    gfree = gfree + tfreeqty
                    grpl = grpl + gfrpl
                    gamt = gamt + netamt
                    gdisc = gdisc + tdisc
                    gnet = gnet + tnet
                    gfreeamt = gfreeamt + s4amt
                    gcrnet = gcrnet + ts10
                    gsalewt = gsalewt + wten
                    gcrwt = gcrwt + s3w
                    gnetwt = gnetwt + s4w
                    gqtysc = gqtysc + tqtysc
                    tqtysc = 0
                End If
                tgcw = 0
                tgsw = 0
                tqty = 0
                tfreeqty = 0
                gfrpl = 0
                netamt = 0
                tdisc = 0
                tnet = 0
                s4amt = 0
                ts10 = 0
                wten = 0
                s3w = 0
                s4w = 0
                tqtysc = 0
                j = j + 1
            Next
            If gqty > 0 Or gfree > 0 Or grpl > 0 Or gcrnet > 0 Then
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 2
                n = n + 2
                .MSHFlexGrid1.Row = n
                .MSHFlexGrid1.Col = 1
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(n, 1, "G. Total:" & Val(ma))
                .MSHFlexGrid1.Row = n
                .MSHFlexGrid1.Col = 2
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(n, 2, gqty)
                .MSHFlexGrid1.Row = n
                .MSHFlexGrid1.Col = 3
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(n, 3, gcase & "-" & gloose)
                .MSHFlexGrid1.Row = n
                .MSHFlexGrid1.Col = 4
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(n, 4, gfree)
                .MSHFlexGrid1.Row = n
                .MSHFlexGrid1.Col = 5
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(n, 5, grpl)
                .MSHFlexGrid1.Row = n
                .MSHFlexGrid1.Col = 6
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(n, 6, Format(gamt, "########0.00"))
                .MSHFlexGrid1.Row = n
                .MSHFlexGrid1.Col = 7
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(n, 7, Format(gdisc, "########0.00"))
                .MSHFlexGrid1.Row = n
                .MSHFlexGrid1.Col = 9
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(n, 9, Format(gnet, "########0.00"))
                .MSHFlexGrid1.Row = n
                .MSHFlexGrid1.Col = 10
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.set_TextMatrix(n, 10, Format(gfreeamt, "########0.00"))
                .MSHFlexGrid1.Row = n
                .MSHFlexGrid1.Col = 13
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(n, 13, Format(gcrnet, "########0.00"))
                .MSHFlexGrid1.Row = n
                .MSHFlexGrid1.Col = 14
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                If Int(gqtysc) <> gqtysc Then
                    .MSHFlexGrid1.set_TextMatrix(n, 14, Format(gqtysc, "########0.0##"))
                Else
                    .MSHFlexGrid1.set_TextMatrix(n, 14, gqtysc)
                End If
                .MSHFlexGrid1.Row = n
                .MSHFlexGrid1.Col = 15
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(n, 15, Format(gsalewt, "########0.0##"))
                .MSHFlexGrid1.Row = n
                .MSHFlexGrid1.Col = 16
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(n, 16, Format(gcrwt, "########0.0##"))
                .MSHFlexGrid1.Row = n
                .MSHFlexGrid1.Col = 17
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(n, 17, Format(gnetwt, "########0.0##"))
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                n = n + 1
                .MSHFlexGrid1.Row = n
                .MSHFlexGrid1.Col = 11
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(n, 11, "Less Cr.")
                .MSHFlexGrid1.Row = n
                .MSHFlexGrid1.Col = 13
                .MSHFlexGrid1.CellFontBold = True
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(n, 13, Format(gnet - gcrnet, "########0.00"))
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            End If
            If SH_CASE = 0 Then
                .MSHFlexGrid1.set_ColPosition(3, .MSHFlexGrid1.get_Cols - 1)
                .MSHFlexGrid1.set_Cols(.MSHFlexGrid1.get_Cols - 1)
            End If
            pmsCloseProcess(s)
        End With
        myform.Show()
        If conn.State = 1 Then
            conn.Close()
        End If
    End Sub
End Class
