Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports ADODB

Partial Public Class ReportEssNet

    Public Sub PurchaseReportBillCopy(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Object, ByVal P_TPROD1 As Object, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim errlog As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim tq, tf, ttotal, schdis, tschdis, tdisvalue, ttdisvalue, ttottax, ttnet, grsht12 As Double
        Dim gtsht08, gtsht09, gttot12, gttot13, gtot9tot, gttot9tax, gtot9net, grsht17 As Double
        Dim grandtotq, grandtotf, pgttot12, gtotnetamt, pgttot17, pgttot18, pgttot19, grsht20 As Double
        Dim sno, p_pcode, p_part, p_vtype, strqry, p_vno, v_type, npcode, strr, selbatchno As String
        Dim RcrdCnt, RowCnt As Long
        Dim scnt, prnt_cnt, reccnt, tcnt, i As Integer
        Dim rsdetail As New Recordset
        Dim rsdetail1 As New Recordset
        Dim rsmain As New Recordset
        Dim rsparameter As New Recordset
        Dim heading(26) As String
        ''////Loding parameter To get BatchToPrint Value
        strqry = "SELECT * From Parameter"
        rsparameter = Nothing
        rsparameter = New ADODB.Recordset
        rsparameter.Open(strqry, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        selbatchno = rsparameter.Fields("BatchToPrint").Value
        scnt = 0
        reccnt = 0
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        heading(1) = "REC NO"
        heading(2) = "REC DATE"
        heading(3) = "INV NO"
        heading(4) = "INV DATE"
        heading(5) = "COMPANY"
        heading(6) = "PRODUCT"
        heading(7) = BatchName(constring)
        heading(8) = "QTY"
        heading(9) = "FREE"
        heading(10) = "RPL"
        heading(11) = "RATE"
        heading(12) = "AMOUNT"
        heading(13) = "S DISC"
        heading(14) = "TOTAL DISC"
        heading(15) = "TAX AMT"
        heading(16) = "NET AMT"
        heading(17) = "INV AMT"
        heading(18) = "MRP"
        heading(19) = "S RATE"
        heading(20) = "T RATE"
        heading(21) = selbatchno
        heading(22) = "HSN"
        heading(23) = "PRODUCT TYPE"
        heading(24) = "PRODUCT CATEGORY"
        heading(25) = "ITC"
        '**********************
        tq = 0
        tf = 0
        gtsht08 = 0
        gtsht09 = 0
        grandtotq = 0
        grandtotf = 0
        ttotal = 0
        tschdis = 0
        ttdisvalue = 0
        ttottax = 0
        ttnet = 0
        grsht12 = 0
        gttot12 = 0
        gttot13 = 0
        gtot9tot = 0
        gttot9tax = 0
        gtot9net = 0
        grsht17 = 0
        pgttot12 = 0
        gtotnetamt = 0
        pgttot17 = 0
        pgttot18 = 0
        pgttot19 = 0
        grsht20 = 0
        ''''''''''''''''''''''''''''''''''''''''
        If (h_cdt1 = cdt1) Then
            h_cdt1 = cdt1
        Else
            h_cdt1 = cdt1
        End If
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.tostring, myform.Label3.Font.size, System.Drawing.FontStyle.Bold)
        If qtype = 1 Then
            myform.text = "|| Purchase Transfer In Report ||"
            myform.Label3.text = "Bill By Company [Purchase/Transfer], Purchase Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        ElseIf qtype = 2 Then
            myform.text = "|| Purchase Report ||"
            myform.Label3.text = "Bill By Company [Purchase], Purchase Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        ElseIf qtype = 3 Then
            myform.text = "|| Transfer In Report ||"
            myform.Label3.text = "Bill By Company [TransferIn], Purchase Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If
        tcnt = 0
        myform.MSHFlexGrid1.Rows = 2
        myform.MSHFlexGrid1.set_Cols(25)
        myform.MSHFlexGrid1.Fixedrows = 1
        For i = 1 To 25
            myform.MSHFlexGrid1.set_TextMatrix(0, i - 1, heading(i))
        Next i
        myform.MSHFlexGrid1.set_ColWidth(0, 1100)
        myform.MSHFlexGrid1.set_ColWidth(1, 1100)
        myform.MSHFlexGrid1.set_ColWidth(2, 1200)
        myform.MSHFlexGrid1.set_ColWidth(3, 1100)
        myform.MSHFlexGrid1.set_ColWidth(4, 2500)
        myform.MSHFlexGrid1.set_ColWidth(5, 2500)
        myform.MSHFlexGrid1.set_ColWidth(6, 1200)
        myform.MSHFlexGrid1.set_ColWidth(7, 1000)
        myform.MSHFlexGrid1.set_ColWidth(8, 1000)
        myform.MSHFlexGrid1.set_ColWidth(9, 1000)
        myform.MSHFlexGrid1.set_ColWidth(10, 1500)
        myform.MSHFlexGrid1.set_ColWidth(11, 1500)
        myform.MSHFlexGrid1.set_ColWidth(12, 1500)
        myform.MSHFlexGrid1.set_ColWidth(13, 1500)
        myform.MSHFlexGrid1.set_ColWidth(14, 1500)
        myform.MSHFlexGrid1.set_ColWidth(15, 1500)
        myform.MSHFlexGrid1.set_ColWidth(16, 1500)
        myform.MSHFlexGrid1.set_ColWidth(17, 1200)
        myform.MSHFlexGrid1.set_ColWidth(18, 1200)
        myform.MSHFlexGrid1.set_ColWidth(19, 1200)
        myform.MSHFlexGrid1.set_ColWidth(20, 2000)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
        myform.MSHFlexGrid1.set_ColAlignment(3, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
        myform.MSHFlexGrid1.set_ColAlignment(4, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 1)
        myform.MSHFlexGrid1.set_ColAlignment(5, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 1)
        myform.MSHFlexGrid1.set_ColAlignment(6, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 1)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(7, 7)
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(8, 7)
        myform.MSHFlexGrid1.set_ColAlignment(9, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(9, 7)
        myform.MSHFlexGrid1.set_ColAlignment(10, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(10, 7)
        myform.MSHFlexGrid1.set_ColAlignment(11, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(11, 7)
        myform.MSHFlexGrid1.set_ColAlignment(12, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(12, 7)
        myform.MSHFlexGrid1.set_ColAlignment(13, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(13, 7)
        myform.MSHFlexGrid1.set_ColAlignment(14, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(14, 7)
        myform.MSHFlexGrid1.set_ColAlignment(15, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(15, 7)
        myform.MSHFlexGrid1.set_ColAlignment(16, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(16, 7)
        myform.MSHFlexGrid1.set_ColAlignment(17, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(17, 7)
        myform.MSHFlexGrid1.set_ColAlignment(18, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(18, 7)
        myform.MSHFlexGrid1.set_ColAlignment(19, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(19, 7)
        myform.MSHFlexGrid1.set_ColAlignment(20, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(20, 1)
        myform.MSHFlexGrid1.set_ColAlignment(21, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(21, 1)
        myform.MSHFlexGrid1.set_ColWidth(21, 1100)
        myform.MSHFlexGrid1.set_ColAlignment(22, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(22, 1)
        myform.MSHFlexGrid1.set_ColWidth(22, 1600)
        myform.MSHFlexGrid1.set_ColAlignment(23, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(23, 1)
        myform.MSHFlexGrid1.set_ColWidth(23, 2100)
        myform.MSHFlexGrid1.set_ColAlignment(24, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(24, 1)
        myform.MSHFlexGrid1.set_ColWidth(24, 1200)

        scnt = 1

        If letterformat = 0 Then myform.show()
        p_Dt1 = Replace(p_Dt1, "#", "")
        p_Dt2 = Replace(p_Dt2, "#", "")
        strqry = "select party.* from party where PCODE in (" & P_TPROD1 & ") ORDER BY pname"
        rsdetail1 = Nothing
        rsdetail1 = New Recordset
        rsdetail1.Open(strqry, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        If rsdetail1.RecordCount > 0 Then rsdetail1.MoveFirst() 'start line
        RowCnt = rsdetail1.RecordCount
        Do While rsdetail1.EOF = False
            If letterformat = 0 Then
                reccnt = rsdetail1.AbsolutePosition
                RcrdCnt = reccnt
                strr = "Bill by Company Purchase Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                If (Val(RcrdCnt) = 1) Then
                    prnt_cnt = pmsSetProcess("Please Wait !!! Preparing Report.....", strr)
                Else
                    If pmsProcessStatus(prnt_cnt, "") = True Then
                        rsdetail1.Close()
                        rsparameter.Close()
                        cn.Close()
                        Exit Sub
                    End If
                End If
                p_part = "Gathering Information....."
            End If
            p_pcode = rsdetail1!pcode
            If qtype = 1 Then
                strqry = "(select sno,sdate,type,invno,invdate,pcode,invamt from purchase where (sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# ) and pcode=" + LTrim(RTrim(Str(p_pcode))) + ")" _
                    & " union (select sno,sdate,type,invno,invdate,pcode,invamt from transferin where (sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# ) and pcode=" + LTrim(RTrim(Str(p_pcode))) + ") order by sdate, sno"
            ElseIf qtype = 2 Then
                strqry = "select sno,sdate,type,invno,invdate,pcode,invamt from purchase where ((sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# ) and pcode=" + LTrim(RTrim(Str(p_pcode))) + ") order by sdate, sno"
            ElseIf qtype = 3 Then
                strqry = "select sno,sdate,type,invno,invdate,pcode,invamt from transferin where ((sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# ) and pcode=" + LTrim(RTrim(Str(p_pcode))) + ") order by sdate, sno"
            End If
            rsmain = Nothing
            rsmain = New Recordset
            rsmain.Open(strqry, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            p_vno = ""
            p_vtype = ""
            If rsmain.RecordCount > 0 Then
                Do While rsmain.EOF = False
                    sno = rsmain!sno
                    v_type = rsmain!type

                    If rsmain!type = "PUR" Then
                        strqry = "select purchasedetail.*,product.pname AS PRODUCT,product.prodpack,product.producttype,product.gstProdCategory,product.ITC  FROM purchasedetail LEFT JOIN product ON purchasedetail.pno1=product.pno1 where sno ='" & Replace(LTrim(RTrim(sno)), "'", "''") & "'"
                    ElseIf rsmain!type = "TIN" Then
                        strqry = "select transferindetail.*, product.pname AS PRODUCT,product.prodpack,product.producttype,product.gstProdCategory,product.ITC  FROM TRANSFERINdetail LEFT JOIN product ON TRANSFERINdetail.pno1=product.pno1 where sno ='" & Replace(LTrim(RTrim(sno)), "'", "''") & "'"
                    End If
                    rsdetail = Nothing
                    rsdetail = New Recordset
                    rsdetail.Open(strqry, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                    If (rsdetail.RecordCount > 0) Then rsdetail.MoveFirst()
                    Do While rsdetail.EOF = False
                        If (p_vno <> sno) Or p_vtype <> v_type Then
                            p_vno = sno
                            p_vtype = v_type
                            myform.MSHFlexGrid1.set_TextMatrix(scnt, 0, rsmain!type + "-" + LTrim(RTrim(rsmain!sno)))
                            myform.MSHFlexGrid1.set_TextMatrix(scnt, 1, Format(rsmain!sdate, "dd/MM/yy"))
                            myform.MSHFlexGrid1.set_TextMatrix(scnt, 2, rsmain!invno)
                            myform.MSHFlexGrid1.set_TextMatrix(scnt, 3, Format(rsmain!invdate, "dd/MM/yy"))
                            myform.MSHFlexGrid1.set_TextMatrix(scnt, 4, rsdetail1!pname)
                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(scnt, 5, rsdetail!PRODUCT)
                        myform.MSHFlexGrid1.set_TextMatrix(scnt, 6, rsdetail!batchno)
                        myform.MSHFlexGrid1.set_TextMatrix(scnt, 7, rsdetail!qtybilled)
                        tq = tq + Val(rsdetail!qtybilled)
                        myform.MSHFlexGrid1.set_TextMatrix(scnt, 8, rsdetail!qtyfree)
                        tf = tf + Val(rsdetail!qtyfree)
                        myform.MSHFlexGrid1.set_TextMatrix(scnt, 9, rsdetail!qtyrepl)
                        myform.MSHFlexGrid1.set_TextMatrix(scnt, 10, Format(rsdetail!purchaserate + rsdetail!excise, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(scnt, 11, Format(rsdetail!total, "########0.00"))
                        ttotal = ttotal + Val(rsdetail!total)
                        schdis = 0
                        schdis = (rsdetail!schdis / (rsdetail!schdis + 100)) * Val(rsdetail!total)
                        myform.MSHFlexGrid1.set_TextMatrix(scnt, 12, Format(schdis, "########0.00"))
                        tschdis = tschdis + schdis

                        tdisvalue = 0
                        myform.MSHFlexGrid1.set_TextMatrix(scnt, 13, Format(rsdetail!discountamount, "########0.00"))
                        ttdisvalue = ttdisvalue + rsdetail!discountamount
                        myform.MSHFlexGrid1.set_TextMatrix(scnt, 14, Format(rsdetail!tax, "########0.00"))
                        ttottax = ttottax + rsdetail!tax
                        myform.MSHFlexGrid1.set_TextMatrix(scnt, 15, Format(rsdetail!netamount, "########0.00"))
                        'Column 16  invamt;
                        myform.MSHFlexGrid1.set_TextMatrix(scnt, 17, Format(rsdetail!mrp, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(scnt, 18, Format(rsdetail!salerate, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(scnt, 19, Format(rsdetail!traderate, "########0.00"))
                        ttnet = ttnet + Val(rsdetail!netamount)
                        npcode = ""
                        npcode = rsdetail!batchtoprint
                        If IsDBNull(rsdetail!ProdDetail) = False Then
                            If IsDBNull(rsdetail!ProdDetail) = False Then
                                If npcode = "" Then
                                    npcode = Replace(rsdetail!ProdDetail, vbCrLf, ",")
                                Else
                                    npcode = npcode + "::" + Replace(rsdetail!ProdDetail, vbCrLf, ",")
                                End If
                            End If
                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(scnt, 20, npcode)
                        If IsDBNull(rsdetail!producttype) <> True Then
                            If UCase(rsdetail!producttype) = "G" Then
                                myform.MSHFlexGrid1.set_TextMatrix(scnt, 22, "Goods")
                            ElseIf UCase(rsdetail!producttype) = "S" Then
                                myform.MSHFlexGrid1.set_TextMatrix(scnt, 22, "Service")
                            End If
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(scnt, 22, "Goods")
                        End If

                        If (Val(rsdetail!gstProdCategory) = 0) Then
                            myform.MSHFlexGrid1.set_TextMatrix(scnt, 23, "Gst Applicable")
                        Else
                            If (Val(rsdetail!gstProdCategory) = 1) Then
                                myform.MSHFlexGrid1.set_TextMatrix(scnt, 23, "Gst Applicable")
                            Else
                                If (Val(rsdetail!gstProdCategory) = 2) Then
                                    myform.MSHFlexGrid1.set_TextMatrix(scnt, 23, "Nil Rated")
                                Else
                                    If (Val(rsdetail!gstProdCategory) = 3) Then
                                        myform.MSHFlexGrid1.set_TextMatrix(scnt, 23, "Exempted")
                                    Else
                                        If (Val(rsdetail!gstProdCategory) = 4) Then
                                            myform.MSHFlexGrid1.set_TextMatrix(scnt, 23, "Non Gst")
                                        Else
                                            If (Val(rsdetail!gstProdCategory) = 5) Then
                                                myform.MSHFlexGrid1.set_TextMatrix(scnt, 23, "Zero Rated")
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        If (Val(rsdetail!ITC) = 1) Then
                            myform.MSHFlexGrid1.set_TextMatrix(scnt, 24, "True")
                        Else
                            If (Val(rsdetail!ITC) = 2) Then
                                myform.MSHFlexGrid1.set_TextMatrix(scnt, 24, "False")
                            End If
                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(scnt, 21, rsdetail!PRODPACK)
                        rsdetail.MoveNext()
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        scnt = scnt + 1
                    Loop
                    grsht12 = grsht12 + CDbl(Format(rsmain!invamt, "########0.00"))
                    If (rsdetail.RecordCount > 1) Then
                        myform.mshflexgrid1.Row = scnt 'Detail row
                        myform.mshflexgrid1.Col = 4
                        myform.mshflexgrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(scnt, 4, "TOTAL : ")
                        myform.mshflexgrid1.Row = scnt
                        myform.mshflexgrid1.Col = 7
                        myform.mshflexgrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(scnt, 7, Format(tq, "########0.00"))
                        myform.mshflexgrid1.Row = scnt
                        myform.mshflexgrid1.Col = 8
                        myform.mshflexgrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(scnt, 8, Format(tf, "########0.00"))
                        myform.mshflexgrid1.Row = scnt
                        myform.mshflexgrid1.Col = 11
                        myform.mshflexgrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(scnt, 11, Format(ttotal, "########0.00"))
                        myform.mshflexgrid1.Row = scnt
                        myform.mshflexgrid1.Col = 12
                        myform.mshflexgrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(scnt, 12, Format(tschdis, "########0.00"))
                        myform.mshflexgrid1.Row = scnt
                        myform.mshflexgrid1.Col = 13
                        myform.mshflexgrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(scnt, 13, Format(ttdisvalue, "########0.00"))
                        myform.mshflexgrid1.Row = scnt
                        myform.mshflexgrid1.Col = 14
                        myform.mshflexgrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(scnt, 14, Format(ttottax, "########0.00"))
                        myform.mshflexgrid1.Row = scnt
                        myform.mshflexgrid1.Col = 15
                        myform.mshflexgrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(scnt, 15, Format(ttnet, "########0.00"))
                        myform.mshflexgrid1.Row = scnt
                        myform.mshflexgrid1.Col = 16
                        myform.mshflexgrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(scnt, 16, Format(grsht12, "########0.00"))
                        gtsht08 = gtsht08 + tq
                        gtsht09 = gtsht09 + tf
                        gttot12 = gttot12 + ttotal
                        gttot13 = gttot13 + tschdis
                        gtot9tot = gtot9tot + ttdisvalue
                        gttot9tax = gttot9tax + ttottax
                        gtot9net = gtot9net + ttnet
                        grsht17 = grsht17 + grsht12
                        tq = 0
                        tf = 0
                        ttotal = 0
                        tschdis = 0
                        ttdisvalue = 0
                        ttottax = 0
                        ttnet = 0
                        grsht12 = 0
                        scnt = scnt + 2 'Total also added
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 2
                    Else
                        If rsdetail.RecordCount = 1 Then myform.MSHFlexGrid1.set_TextMatrix(scnt - 1, 16, Format(rsmain!invamt, "########0.00"))

                        gtsht08 = gtsht08 + tq
                        gtsht09 = gtsht09 + tf
                        gttot12 = gttot12 + ttotal
                        gttot13 = gttot13 + tschdis
                        gtot9tot = gtot9tot + ttdisvalue
                        gttot9tax = gttot9tax + ttottax
                        gtot9net = gtot9net + ttnet
                        grsht17 = grsht17 + grsht12
                        tq = 0
                        tf = 0
                        ttotal = 0
                        tschdis = 0
                        ttdisvalue = 0
                        ttottax = 0
                        ttnet = 0
                        grsht12 = 0
                    End If
                    If IsNothing(rsdetail) = False Then
                        If rsdetail.State = 1 Then
                            rsdetail.Close()
                        End If
                        rsdetail = Nothing
                    End If
                    rsmain.MoveNext()
                Loop 'Main RecordSet

                If (gttot12 > 0 Or gtot9tot > 0 Or gttot9tax > 0 Or gtot9net > 0 Or grsht17 > 0 Or gtsht08 > 0 Or gtsht09 > 0) Then

                    myform.mshflexgrid1.Row = scnt
                    myform.mshflexgrid1.Col = 4
                    myform.mshflexgrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(scnt, 4, "COMPANY TOTAL : ")
                    myform.mshflexgrid1.Row = scnt
                    myform.mshflexgrid1.Col = 7
                    myform.mshflexgrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(scnt, 7, Format(gtsht08, "########0.00"))
                    myform.mshflexgrid1.Row = scnt
                    myform.mshflexgrid1.Col = 8
                    myform.mshflexgrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(scnt, 8, Format(gtsht09, "########0.00"))
                    myform.mshflexgrid1.Row = scnt
                    myform.mshflexgrid1.Col = 11
                    myform.mshflexgrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(scnt, 11, Format(gttot12, "########0.00"))
                    myform.mshflexgrid1.Row = scnt
                    myform.mshflexgrid1.Col = 12
                    myform.mshflexgrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(scnt, 12, Format(gttot13, "########0.00"))
                    myform.mshflexgrid1.Row = scnt
                    myform.mshflexgrid1.Col = 13
                    myform.mshflexgrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(scnt, 13, Format(gtot9tot, "########0.00"))
                    myform.mshflexgrid1.Row = scnt
                    myform.mshflexgrid1.Col = 14
                    myform.mshflexgrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(scnt, 14, Format(gttot9tax, "########0.00"))
                    myform.mshflexgrid1.Row = scnt
                    myform.mshflexgrid1.Col = 15
                    myform.mshflexgrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(scnt, 15, Format(gtot9net, "########0.00"))
                    myform.mshflexgrid1.Row = scnt
                    myform.mshflexgrid1.Col = 16
                    myform.mshflexgrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(scnt, 16, Format(grsht17, "########0.00"))

                    grandtotq = grandtotq + gtsht08
                    grandtotf = grandtotf + gtsht09
                    pgttot12 = pgttot12 + gttot12
                    gtotnetamt = gtotnetamt + gttot13
                    pgttot17 = pgttot17 + gtot9tot
                    pgttot18 = pgttot18 + gttot9tax
                    pgttot19 = pgttot19 + gtot9net
                    grsht20 = grsht20 + grsht17

                    gtsht08 = 0
                    gtsht09 = 0
                    gttot12 = 0
                    gttot13 = 0
                    gtot9tot = 0
                    gttot9tax = 0
                    gtot9net = 0
                    grsht17 = 0

                    scnt = scnt + 1
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                End If
            End If
            If IsNothing(rsmain) = False Then
                If rsmain.State = 1 Then
                    rsmain.Close()
                End If
                rsmain = Nothing
            End If
            rsdetail1.MoveNext()
        Loop
        If IsNothing(rsdetail1) = False Then
            If rsdetail1.State = 1 Then
                rsdetail1.Close()
            End If
            rsdetail1 = Nothing
        End If
        If (pgttot12 > 0 Or pgttot17 > 0 Or pgttot18 > 0 Or pgttot19 > 0 Or grsht20 > 0 Or grandtotq > 0 Or grandtotf > 0) Then

            myform.mshflexgrid1.Row = scnt
            myform.mshflexgrid1.Col = 4
            myform.mshflexgrid1.CellFontBold = True
            myform.mshflexgrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(scnt, 4, "GRAND TOTAL : ")
            myform.mshflexgrid1.Row = scnt
            myform.mshflexgrid1.Col = 7
            myform.mshflexgrid1.CellFontBold = True
            myform.mshflexgrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(scnt, 7, Format(grandtotq, "########0.00"))
            myform.mshflexgrid1.Row = scnt
            myform.mshflexgrid1.Col = 8
            myform.mshflexgrid1.CellFontBold = True
            myform.mshflexgrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(scnt, 8, Format(grandtotf, "########0.00"))
            myform.mshflexgrid1.Row = scnt
            myform.mshflexgrid1.Col = 11
            myform.mshflexgrid1.CellFontBold = True
            myform.mshflexgrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(scnt, 11, Format(pgttot12, "########0.00"))
            myform.mshflexgrid1.Row = scnt
            myform.mshflexgrid1.Col = 12
            myform.mshflexgrid1.CellFontBold = True
            myform.mshflexgrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(scnt, 12, Format(gtotnetamt, "########0.00"))
            myform.mshflexgrid1.Row = scnt
            myform.mshflexgrid1.Col = 13
            myform.mshflexgrid1.CellFontBold = True
            myform.mshflexgrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(scnt, 13, Format(pgttot17, "########0.00"))
            myform.mshflexgrid1.Row = scnt
            myform.mshflexgrid1.Col = 14
            myform.mshflexgrid1.CellFontBold = True
            myform.mshflexgrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(scnt, 14, Format(pgttot18, "########0.00"))
            myform.mshflexgrid1.Row = scnt
            myform.mshflexgrid1.Col = 15
            myform.mshflexgrid1.CellFontBold = True
            myform.mshflexgrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(scnt, 15, Format(pgttot19, "########0.00"))
            myform.mshflexgrid1.Row = scnt
            myform.mshflexgrid1.Col = 16
            myform.mshflexgrid1.CellFontBold = True
            myform.mshflexgrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(scnt, 16, Format(grsht20, "########0.00"))

            scnt = scnt + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        End If
        If IsNothing(rsparameter) = False Then
            If rsparameter.State = 1 Then
                rsparameter.Close()
            End If
            rsparameter = Nothing
        End If

        SK_ModGlobal.pmsCloseProcess(prnt_cnt)
        SK_ModGlobal.WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        cn.Close()
        rsdetail = Nothing
        rsdetail1 = Nothing
        rsmain = Nothing
        rsparameter = Nothing
        GC.Collect()
    End Sub

End Class
