Imports ADODB

Partial Public Class ReportEssNet
    Public Sub ProductWiseSaleReport_g27032019(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Object, ByVal Sreturn As Int32, ByVal Treturn As Int32, ByVal Rcondition As String, ByVal LoginOperator As String, Optional RptMenuPath As String = "", Optional RptLegend As String = "")

        On Error Resume Next

        Dim DBCon1 As ADODB.Connection
        DBCon1 = New ADODB.Connection
        DBCon1.Open(constring)

        Dim xcount As Object, acccount As Object, xvar As Object, xcol As Object, xrow As Integer
        Dim xfinal As Object, ntotal6 As Object, ntotal7 As Object, ntotal8 As Object, ntotal9 As Object, xfreeincentive As Object
        Dim ntotal3 As Double, xsale As Double, ntotal4 As Double, ssup As Double, ssup1 As Double
        Dim ntotal5 As Object, xcredit As Object, xsalerete As Object
        Dim gq As Object, ge As Object, gq1 As Object, gq2 As Object, gq3 As Object, gq4 As Object, gq5 As Object, rq As Object, gq7 As Object, gq6 As Object
        Dim pcode As Object, sumqty As Object, intbase As Object, inttax As Object, inttax2 As Object, baseqty As Object, sc_item_code As Object, SC_Item_NAME As Object, SC_item_unit As Object, inttax_ncess As Object
        Dim RpA1 As Object, RpA2 As Object, filenameTitle As Object, pmsObjbusy As Object
        Dim x_prod As Double, x_pack As Object
        Dim ssqty As Object, ssfree As Object, ssrepl As Object, sss As Object, sssdis As Object, Esssfree As Object
        Dim yind As Object, xtotal As Object, Sale As Object, Scredit As Object, xsqty As Object, xsql As Object, qrystr2 As Object
        Dim sievel As Object, xcolsize As Object, xsize As Object, Xtot As Object
        Dim totaltaxcgst As Double, totaltaxsgst As Double, totaltaxigst As Double, pur_cgst As Double, pur_sgst As Double, pur_igst As Double
        Dim totaltaxcess As Object, pur_cess As Object
        Dim Qty As Object, Rate As Object, priceRate As Object, xcursortype As Object
        Dim xamount As Object, gdis As Object, xlesstax As Object, taxp As Object, quan As Object, freequan As Object, rateprod As Object, disc As Object, mrprate As Object
        Dim xtaxvalue As Object, taxa As Object, ActTax As Object, xtax As Object, xlessval As Object, xval As Object, gorate As Object, totaltaxvalue As Object
        Dim taxsur As Object, afterbefore As Object, taxonrate As Object, taxonfree As Object, calculateon As Object, TaxableVal As Object
        Dim diforce As Object, dis1 As Object, addforce As Object, gtaxb As Object, xtaxx As Object, taxamounttype As Object, dd1 As Double
        Dim strSup As Object, pStry As Object, xsc_sv As Object, xfval As Object, xsc_val As Object, xdate As Object, Fg As Object
        Dim recuweek As Object, recuweek1 As Object, ssupperr As Object, ssupperr1 As Object, xgst As Object
        Dim qrystr As Object, RsP As ADODB.Recordset, rsProd As ADODB.Recordset, rs As ADODB.Recordset, rs1 As ADODB.Recordset, rsData1 As ADODB.Recordset, rsData1min As ADODB.Recordset, StrProd As String

        Dim rs4 As New ADODB.Recordset
        Dim rss As New ADODB.Recordset
        Dim qqq As New ADODB.Recordset
        Dim rsdata As New ADODB.Recordset
        Dim rsaccno As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset

        qqq.Open("select SizeMaster.* from SizeMaster ", DBCon1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        xcount = 0
        acccount = 0
        pur_cess = 0
        rsaccno.Open("select count(*) as qq from party where accounttype=20", DBCon1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        acccount = rsaccno.Fields("qq").Value
        acccount = acccount * 3
        rsaccno.Close()
        rsaccno.Open("select party.* from party where accounttype=20 order by pcode", DBCon1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        If rsaccno.RecordCount > 0 Then rsaccno.MoveFirst()
        If qqq.RecordCount > 0 Then
            xcount = 15
        End If

        ReDim xvar(23 + xcount + acccount + 13)

        ntotal3 = 0
        xsale = 0

        xfinal = 0
        ntotal6 = 0
        ntotal7 = 0
        ntotal8 = 0
        ntotal9 = 0
        xfreeincentive = 0

        xcol = 1
        xvar(xcol) = "P. No."
        xcol = xcol + 1
        xvar(xcol) = "P. Name"
        xcol = xcol + 1
        xvar(xcol) = "HSN"
        xcol = xcol + 1
        xvar(xcol) = "Qty"
        xcol = xcol + 1
        xvar(xcol) = "Free"
        xcol = xcol + 1
        xvar(xcol) = "Repl"
        xcol = xcol + 1
        xvar(xcol) = "Amount"
        xcol = xcol + 1
        xvar(xcol) = "Dis."
        xcol = xcol + 1
        xvar(xcol) = "TOTAL AMT"
        xcol = xcol + 1
        xvar(xcol) = "Net Rate"
        xcol = xcol + 1
        xvar(xcol) = "Net Amt"
        xcol = xcol + 1
        xvar(xcol) = "Free Value"
        xcol = xcol + 1
        xvar(xcol) = "C. Qty"
        xcol = xcol + 1
        xvar(xcol) = "C. Amt."
        xcol = xcol + 1
        xvar(xcol) = "S-C Qty"
        xcol = xcol + 1
        xvar(xcol) = "S-C Amt"

        If qqq.RecordCount > 0 Then
            qqq.MoveFirst()

            While Not qqq.EOF
                xcol = xcol + 1
                xvar(xcol) = qqq.Fields("size").Value
                qqq.MoveNext()
            End While
        End If

        If rsaccno.RecordCount > 0 Then
            rsaccno.MoveFirst()

            While Not rsaccno.EOF
                xcol = xcol + 1
                xvar(xcol) = "Net Sale"
                xcol = xcol + 1
                xvar(xcol) = "On Amt."
                xcol = xcol + 1
                xvar(xcol) = rsaccno.Fields("pname").Value

                rsaccno.MoveNext()
            End While

        End If
        xcol = xcol + 1
        xvar(xcol) = "Net Sale(T)"
        xcol = xcol + 1
        xvar(xcol) = "Tax(T)"
        xcol = xcol + 1
        xvar(xcol) = "Case"
        xcol = xcol + 1
        xvar(xcol) = "ProdDetails"
        xcol = xcol + 1
        xvar(xcol) = "CGST"
        xcol = xcol + 1
        xvar(xcol) = "SGST"
        xcol = xcol + 1
        xvar(xcol) = "IGST"
        xcol = xcol + 1
        xvar(xcol) = "CESS"
        xcol = xcol + 1
        xvar(xcol) = "HSN"
        xcol = xcol + 1
        xvar(xcol) = "Product Type"
        xcol = xcol + 1
        xvar(xcol) = "Product Category"

        xcol = xcol + 1
        xvar(xcol) = "ITC"
        xcol = xcol + 1
        xvar(xcol) = "DeemedExport"

        ReDim gq(CInt(acccount))
        ReDim ge(CInt(acccount))
        ReDim gq1(CInt(acccount))
        ReDim gq2(CInt(acccount))
        ReDim gq3(CInt(acccount))
        ReDim gq4(CInt(acccount))
        ReDim gq5(CInt(acccount))
        ReDim rq(CInt(acccount))
        ReDim gq7(CInt(acccount))
        ReDim gq6(CInt(acccount))
        ReDim pcode(CInt(acccount))
        ReDim sumqty(CInt(acccount))
        ReDim intbase(CInt(acccount))
        ReDim inttax(CInt(acccount))
        ReDim inttax2(CInt(acccount))
        ReDim baseqty(CInt(acccount))
        ReDim sc_item_code(CInt(acccount))
        ReDim SC_Item_NAME(CInt(acccount))
        ReDim SC_item_unit(CInt(acccount))
        ReDim inttax_ncess(CInt(acccount))

        myform.MSHFlexGrid1.rows = 5
        myform.MSHFlexGrid1.set_cols(xcol)
        myform.MSHFlexGrid1.FixedCols = 0
        myform.MSHFlexGrid1.Fixedrows = 1
        For xrow = 1 To xcol
            myform.MSHFlexGrid1.set_TextMatrix(0, xrow - 1, xvar(xrow))
            myform.MSHFlexGrid1.set_ColWidth(xrow - 1, 1600)
            myform.MSHFlexGrid1.set_ColAlignment(xrow - 1, 7)

        Next
        myform.MSHFlexGrid1.set_ColWidth(0, 1000)
        myform.MSHFlexGrid1.set_ColWidth(1, 3000)
        myform.MSHFlexGrid1.set_ColWidth(3, 1000)
        myform.MSHFlexGrid1.set_ColWidth(4, 1000)
        myform.MSHFlexGrid1.set_ColWidth(5, 1000)
        myform.MSHFlexGrid1.set_ColWidth(9, 1300)
        myform.MSHFlexGrid1.set_ColWidth(10, 1400)
        myform.MSHFlexGrid1.set_ColWidth(11, 1000)
        myform.MSHFlexGrid1.set_ColWidth(12, 1000)
        myform.MSHFlexGrid1.set_ColWidth(13, 1000)
        myform.MSHFlexGrid1.set_ColWidth(14, 1000)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(2, 7)
        myform.MSHFlexGrid1.set_ColAlignment(3, 7)
        myform.MSHFlexGrid1.set_ColAlignment(4, 7)
        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignment(9, 7)
        myform.MSHFlexGrid1.set_ColAlignment(10, 7)
        myform.MSHFlexGrid1.set_ColAlignment(11, 7)
        myform.MSHFlexGrid1.set_ColAlignment(12, 7)
        myform.MSHFlexGrid1.set_ColAlignment(13, 7)
        myform.MSHFlexGrid1.set_ColAlignment(14, 7)
        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(myform.MSHFlexGrid1.get_Cols - 6, 7)
        myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols - 6, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 5, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(myform.MSHFlexGrid1.get_Cols - 5, 1)
        myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols - 5, 1100)
        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 4, 1)

        myform.MSHFlexGrid1.set_ColAlignmentFixed(myform.MSHFlexGrid1.get_Cols - 4, 1)
        myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols - 4, 1600)

        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 3, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(myform.MSHFlexGrid1.get_Cols - 3, 1)
        myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols - 3, 1800)

        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(myform.MSHFlexGrid1.get_Cols - 2, 1)
        myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols - 2, 1700)

        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(myform.MSHFlexGrid1.get_Cols - 1, 1)
        myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols - 1, 1700)
        myform.text = "Product Wise Sale Report"

        myform.Label3.Font = New System.Drawing.Font((myform.Label3.Font.name).ToString, CSng(myform.Label3.Font.size), System.Drawing.FontStyle.Bold)
        myform.Label3.text = "Product Wise, Sale Report From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")


        xrow = 1

        RsP = New ADODB.Recordset
        rsProd = New ADODB.Recordset
        rs = New ADODB.Recordset
        rs1 = New ADODB.Recordset
        rsData1 = New ADODB.Recordset
        rsData1min = New ADODB.Recordset

        qrystr = "select pno1 from saledetail where invno in (select invno from sale where invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#) Union " &
                 "select pno1 from transferoutdetail where invno in (select invno from transferout where invdate between #" & p_Dt1 & "# and # " & p_Dt2 & " #) Union " &
                 "select pno1 from salesreturndetail where creditno in (select invno from sale where invdate between #" & p_Dt1 & "# and # " & p_Dt2 & " #) Union " &
                 "select pno1 from toutreturndetail where creditno in (select invno from transferout where invdate between #" & p_Dt1 & "# and # " & p_Dt2 & " #)"


        RsP.Open(qrystr, DBCon1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        While Not RsP.EOF
            If StrProd = "" Then
                StrProd = RsP.Fields("pno1").Value
            Else
                StrProd = StrProd & "," & RsP.Fields("pno1").Value
            End If

            RsP.MoveNext()
        End While
        If StrProd = "" Then StrProd = "0"


        rsProd.Open("select product.* from product where saleable=true and pno1 in (" & StrProd & ") order by pname", DBCon1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        If rsProd.RecordCount > 0 Then rsProd.MoveFirst()


        While Not rsProd.EOF
            RpA1 = rsProd.AbsolutePosition
            RpA2 = RpA1
            filenameTitle = "Sale Report Product Wise " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            If Val(RpA2) = 1 Then
                pmsObjbusy = pmsSetProcess("Please Wait !!! Preparing Report.....", filenameTitle)
            Else
                If pmsProcessStatus(pmsObjbusy, "") Then
                    If DBCon1.State = 1 Then DBCon1.Close()
                    Exit Sub
                End If
            End If

            x_prod = rsProd.Fields("pno1").Value
            x_pack = rsProd.Fields("prodpack").Value
            ssqty = 0
            ssfree = 0
            ssrepl = 0
            sss = 0
            sssdis = 0
            Esssfree = 0
            yind = 1
            If rsaccno.RecordCount > 0 Then
                rsaccno.MoveFirst()

                While Not rsaccno.EOF
                    ge(yind) = 0
                    gq2(yind) = 0
                    rq(yind) = 0
                    yind = yind + 1
                    rsaccno.MoveNext()
                End While
            End If

            If qtype = 3 Then
                If rs4.State = 1 Then rs4.Close()
                If Rcondition = "" Then
                    rs4.Open("select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss,sum(discount) as sssdis,sum(freequantity*rate) as esssfree from saledetail where " &
                              "invno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(x_prod))), DBCon1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                Else
                    rs4.Open("select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss,sum(discount) as sssdis,sum(freequantity*rate) as esssfree from saledetail where " &
                              "invno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and (amount) " & Rcondition & " and pno1= " & LTrim(RTrim(Str(x_prod))), DBCon1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

                End If

                If Not IsDBNull(rs4.Fields("ss").Value) Then
                    ssqty = ssqty + rs4.Fields("ss").Value
                End If
                If Not IsDBNull(rs4.Fields("ssfree").Value) Then
                    ssfree = ssfree + rs4.Fields("ssfree").Value
                End If
                If Not IsDBNull(rs4.Fields("ssrepl").Value) Then
                    ssrepl = ssrepl + rs4.Fields("ssrepl").Value
                End If
                If Not IsDBNull(rs4.Fields("SSS").Value) Then
                    sss = sss + rs4.Fields("SSS").Value
                End If
                If Not IsDBNull(rs4.Fields("sssdis").Value) Then
                    sssdis = sssdis + rs4.Fields("sssdis").Value
                End If
                If Not IsDBNull(rs4.Fields("esssfree").Value) Then
                    Esssfree = Esssfree + rs4.Fields("esssfree").Value
                End If

                '*************************************TRANSFER OUT***********************************
                If rs.State = 1 Then rs.Close()
                If Rcondition = "" Then
                    rs.Open("select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss,sum(discount) as sssdis,sum(freequantity*rate) as esssfree from transferoutdetail where " &
                             "invno in (select transferout.invno from transferout where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(x_prod))), DBCon1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                Else
                    rs.Open("select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss,sum(discount) as sssdis,sum(freequantity*rate) as esssfree from transferoutdetail where " &
                             "invno in (select transferout.invno from transferout where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and (amount) " & Rcondition & " and pno1= " & LTrim(RTrim(Str(x_prod))), DBCon1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

                End If

                If Not IsDBNull(rs.Fields("ss").Value) Then
                    ssqty = ssqty + rs.Fields("ss").Value
                End If
                If Not IsDBNull(rs.Fields("ssfree").Value) Then
                    ssfree = ssfree + rs.Fields("ssfree").Value
                End If
                If Not IsDBNull(rs.Fields("ssrepl").Value) Then
                    ssrepl = ssrepl + rs.Fields("ssrepl").Value
                End If
                If Not IsDBNull(rs.Fields("SSS").Value) Then
                    sss = sss + rs.Fields("SSS").Value
                End If
                If Not IsDBNull(rs.Fields("sssdis").Value) Then
                    sssdis = sssdis + rs.Fields("sssdis").Value
                End If
                If Not IsDBNull(rs.Fields("esssfree").Value) Then
                    Esssfree = Esssfree + rs.Fields("esssfree").Value
                End If

            ElseIf qtype = 1 Then
                If rs4.State = 1 Then rs4.Close()
                If Rcondition = "" Then
                    rs4.Open("select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss,sum(discount) as sssdis,sum(freequantity*rate) as esssfree from saledetail where " &
                              "invno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)  and pno1= " & LTrim(RTrim(Str(x_prod))), DBCon1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

                Else
                    rs4.Open("select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss,sum(discount) as sssdis,sum(freequantity*rate) as esssfree from saledetail where " &
                              "invno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)  and (amount) " & Rcondition & " and pno1= " & LTrim(RTrim(Str(x_prod))), DBCon1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

                End If

                If Not IsDBNull(rs4.Fields("ss").Value) Then
                    ssqty = ssqty + rs4.Fields("ss").Value
                End If
                If Not IsDBNull(rs4.Fields("ssfree").Value) Then
                    ssfree = ssfree + rs4.Fields("ssfree").Value
                End If
                If Not IsDBNull(rs4.Fields("ssrepl").Value) Then
                    ssrepl = ssrepl + rs4.Fields("ssrepl").Value
                End If
                If Not IsDBNull(rs4.Fields("SSS").Value) Then
                    sss = sss + rs4.Fields("SSS").Value
                End If
                If Not IsDBNull(rs4.Fields("sssdis").Value) Then
                    sssdis = sssdis + rs4.Fields("sssdis").Value
                End If
                If Not IsDBNull(rs4.Fields("esssfree").Value) Then
                    Esssfree = Esssfree + rs4.Fields("esssfree").Value
                End If

            ElseIf qtype = 2 Then
                If rs.State = 1 Then rs.Close()
                If Rcondition = "" Then
                    rs.Open("select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss,sum(discount) as sssdis, sum(freequantity*rate) as esssfree from transferoutdetail where " &
                             "invno in (select transferout.invno from transferout where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(x_prod))), DBCon1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                Else
                    rs.Open("select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss,sum(discount) as sssdis, sum(freequantity*rate) as esssfree from transferoutdetail where " &
                             "invno in (select transferout.invno from transferout where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and (amount) " & Rcondition & " and pno1= " & LTrim(RTrim(Str(x_prod))), DBCon1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

                End If

                If Not IsDBNull(rs.Fields("ss").Value) Then
                    ssqty = ssqty + rs.Fields("ss").Value
                End If
                If Not IsDBNull(rs.Fields("ssfree").Value) Then
                    ssfree = ssfree + rs.Fields("ssfree").Value
                End If
                If Not IsDBNull(rs.Fields("ssrepl").Value) Then
                    ssrepl = ssrepl + rs.Fields("ssrepl").Value
                End If
                If Not IsDBNull(rs.Fields("SSS").Value) Then
                    sss = sss + rs.Fields("SSS").Value
                End If
                If Not IsDBNull(rs.Fields("sssdis").Value) Then
                    sssdis = sssdis + rs.Fields("sssdis").Value
                End If
                If Not IsDBNull(rs.Fields("esssfree").Value) Then
                    Esssfree = Esssfree + rs.Fields("esssfree").Value
                End If

            End If


            If rs1.State = 1 Then rs1.Close()
            rs1.Open("select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail where creditno in (select credit.creditno from credit where ((creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(x_prod))) & " and status<>'P')", DBCon1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            xtotal = 0
            If Not IsDBNull(rs1.Fields("ss").Value) Then
                xtotal = rs1.Fields("ss").Value
            End If

            If ssqty > 0 Or ssfree > 0 Or ssrepl > 0 Or xtotal > 0 Then

                myform.MSHFlexGrid1.set_TextMatrix(xrow, 0, rsProd.Fields("pno1").Value)
                myform.MSHFlexGrid1.set_TextMatrix(xrow, 1, rsProd.Fields("pname").Value)
                myform.MSHFlexGrid1.set_TextMatrix(xrow, 2, x_pack)
                If ssqty > 0 Then
                    If (Int(ssqty) - ssqty) <> 0 Then
                        ssqty = Format(Val(ssqty), "########0.0")
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(xrow, 3, ssqty)
                    ntotal3 = ntotal3 + ssqty
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(xrow, 3, 0)
                End If

                If ssfree > 0 Then
                    If (Int(ssfree) - ssfree) <> 0 Then
                        ssfree = Format(Val(ssfree), "########0.0")
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(xrow, 4, ssfree)
                    ntotal4 = ntotal4 + ssfree
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(xrow, 4, 0)
                End If

                If ssrepl > 0 Then
                    If (Int(ssrepl) - ssrepl) <> 0 Then
                        ssrepl = Format(Val(ssrepl), "########0.0")
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(xrow, 5, ssrepl)
                    ntotal5 = ntotal5 + ssrepl
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(xrow, 5, 0)
                End If


                Sale = 0
                Scredit = 0

                If sss > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(xrow, 6, Format(Val(sss), "########0.00"))

                    Sale = sss
                    xsale = xsale + sss

                Else
                    myform.MSHFlexGrid1.set_TextMatrix(xrow, 6, 0)
                End If

                If sssdis > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(xrow, 7, Format(Val(sssdis), "########0.00"))
                    Scredit = sssdis
                    xcredit = xcredit + sssdis
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(xrow, 7, 0)
                End If
                myform.MSHFlexGrid1.set_TextMatrix(xrow, 8, Format(Val(Sale - Scredit), "########0.00"))
                xfinal = xfinal + (Sale - Scredit)

                If qtype = 1 Then
                    xsqty = "select pno1,last(ntrate3) as ntrate from(select pno1,csno2,last(ntrate2) as ntrate3 from(Select sale.invdate as invdate2,sale.csno as csno2,sale.invno as invno2,pno1,Saledetail.netrate as ntrate2 from sale left join Saledetail on sale.invno=Saledetail.invno where sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#  order by sale.invdate,sale.csno ) where pno1=" & rsProd.Fields("pno1").Value & "  group by pno1,csno2  order by csno2) group by pno1"
                ElseIf qtype = 2 Then
                    xsqty = "select pno1,last(ntrate3) as ntrate from(select pno1,csno2,last(ntrate2) as ntrate3 from(Select transferout.invdate as invdate2,transferout.csno as csno2,transferout.invno as invno2,pno1,transferoutdetail.netrate as ntrate2 from transferout left join transferoutdetail on transferout.invno=transferoutdetail.invno where transferout.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#  order by transferout.invdate,transferout.csno ) where pno1=" & rsProd.Fields("pno1").Value & "  group by pno1,csno2  order by csno2) group by pno1"
                Else
                    xsqty = "select pno1,last(ntrate3) as ntrate from(select pno1,csno2,last(ntrate2) as ntrate3 from(Select sale.invdate as invdate2,sale.csno as csno2,sale.invno as invno2,pno1,Saledetail.netrate as ntrate2 from sale left join Saledetail on sale.invno=Saledetail.invno where sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#  order by sale.invdate,sale.csno ) where pno1=" & rsProd.Fields("pno1").Value & "  group by pno1,csno2  order by csno2) group by pno1"

                End If

                rss = Nothing : rss = New ADODB.Recordset
                rss.Open(xsqty, DBCon1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

                If rss.State = 1 Then
                    If rss.RecordCount > 0 Then

                        myform.MSHFlexGrid1.set_TextMatrix(xrow, 9, Format(rss.Fields("ntrate").Value, "########0.00#"))
                        If ssqty > 0 Then
                            myform.MSHFlexGrid1.set_TextMatrix(xrow, 10, Val(Format((Val(ssqty) * Val(Format(rss.Fields("ntrate").Value, "########0.00#"))), "########0.00#")))

                            xsalerete = xsalerete + Val(Val(Format((Val(ssqty) * Val(Format(rss.Fields("ntrate").Value, "########0.00#"))), "########0.00#")))

                        End If
                    End If
                    rss.Close()
                End If

                ' Free Value
                Scredit = 0
                If Esssfree > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(xrow, 11, Format(Val(Esssfree), "########0.00"))
                    Scredit = Esssfree
                    xfreeincentive = xfreeincentive + Esssfree
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(xrow, 11, 0)
                End If

                If rs1.State = 1 Then rs1.Close()

                xsql = ""
                If Sreturn = 1 And Treturn = 1 Then
                    xsql = "select sum(ss) as ss,sum(sss) as sss from ( select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail where creditno in (select credit.creditno from credit where ((creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(x_prod))) & " and status<>'P') union all " &
                           "select sum(quantity) as ss, sum((amount)-discount) as sss from salesreturndetail where creditno in (select sale.invno from sale where ((invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(x_prod))) & " and status<>'P') union all " &
                           "select sum(quantity) as ss, sum((amount)-discount) as sss from toutreturndetail where creditno in (select transferout.invno from transferout where ((invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(x_prod))) & " and status<>'P') )"
                ElseIf Sreturn = 1 Then
                    xsql = "select sum(ss) as ss,sum(sss) as sss from ( select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail where creditno in (select credit.creditno from credit where ((creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(x_prod))) & " and status<>'P') union all " &
                           "select sum(quantity) as ss, sum((amount)-discount) as sss from salesreturndetail where creditno in (select sale.invno from sale where ((invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(x_prod))) & " and status<>'P') )"
                ElseIf Treturn = 1 Then
                    xsql = "select sum(ss) as ss,sum(sss) as sss from ( select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail where creditno in (select credit.creditno from credit where ((creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(x_prod))) & " and status<>'P') union all " &
                           "select sum(quantity) as ss, sum((amount)-discount) as sss from toutreturndetail where creditno in (select transferout.invno from transferout where ((invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(x_prod))) & " and status<>'P') )"
                Else
                    xsql = "select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail where creditno in (select credit.creditno from credit where ((creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(x_prod))) & " and status<>'P')"
                End If

                rs1.Open(xsql, DBCon1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

                If Not IsDBNull(rs1.Fields("ss").Value) Then
                    If rs1.Fields("ss").Value > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(xrow, 12, Format(rs1.Fields("ss").Value, "########0.0"))
                        ntotal6 = ntotal6 + rs1.Fields("ss").Value
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(xrow, 12, 0)
                    End If
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(xrow, 12, 0)
                End If
                If Not IsDBNull(rs1.Fields("SSS").Value) Then
                    If rs1.Fields("SSS").Value > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(xrow, 13, Format(rs1.Fields("SSS").Value, "########0.00"))
                        ntotal7 = ntotal7 + rs1.Fields("SSS").Value
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(xrow, 13, 0)
                    End If
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(xrow, 13, 0)
                End If

                If Not IsDBNull(rs1.Fields("ss").Value) Then
                    If rs1.Fields("ss").Value > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(xrow, 14, Format(ssqty - rs1.Fields("ss").Value, "#######0.0#"))
                        ntotal8 = ntotal8 + (ssqty - rs1.Fields("ss").Value)
                    Else
                        ntotal8 = ntotal8 + ssqty
                        myform.MSHFlexGrid1.set_TextMatrix(xrow, 14, Format(Val(ssqty), "########0.0#"))
                    End If
                Else
                    ntotal8 = ntotal8 + ssqty
                    myform.MSHFlexGrid1.set_TextMatrix(xrow, 14, Format(Val(ssqty), "########0.0#"))
                End If

                If Not IsDBNull(rs1.Fields("SSS").Value) Then
                    If rs1.Fields("SSS").Value > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(xrow, 15, Format((sss - sssdis) - rs1.Fields("SSS").Value, "########0.00"))
                        ntotal9 = ntotal9 + ((sss - sssdis) - rs1.Fields("SSS").Value)
                    Else
                        ntotal9 = ntotal9 + sss - sssdis
                        myform.MSHFlexGrid1.set_TextMatrix(xrow, 15, Format(sss - sssdis, "########0.00"))
                    End If
                Else
                    ntotal9 = ntotal9 + sss - sssdis
                    myform.MSHFlexGrid1.set_TextMatrix(xrow, 15, Format(sss - sssdis, "########0.00"))
                End If


                sievel = 15
                If qqq.RecordCount > 0 Then
                    qqq.MoveFirst()
                    xcolsize = 1
                    While Not qqq.EOF

                        xsize = "s" & LTrim(Str(xcolsize))
                        Xtot = 0
                        If qtype = 3 Then
                            If rsData1.State = 1 Then rsData1.Close()
                            rsData1.Open("select sum((" & LTrim(RTrim(xsize)) & ")) as stot  from sizedata where pno1 =" & LTrim(Str(x_prod)) & " and rno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and recordof='SALE'", DBCon1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                            If IsDBNull(rsData1.Fields("stot").Value) Then
                                Xtot = 0
                            Else
                                Xtot = rsData1.Fields("stot").Value
                            End If

                            If rsData1min.State = 1 Then rsData1min.Close()
                            rsData1min.Open("select sum((" & LTrim(RTrim(xsize)) & ")) as stot  from sizedata where pno1 =" & LTrim(Str(x_prod)) & " and rno in (select transferout.invno from transferout where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and recordof='TOUT'", DBCon1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                            If IsDBNull(rsData1min.Fields("stot").Value) Then
                            Else
                                Xtot = Xtot + rsData1min.Fields("stot").Value
                            End If
                        ElseIf qtype = 1 Then
                            If rsData1.State = 1 Then rsData1.Close()
                            rsData1.Open("select sum((" & LTrim(RTrim(xsize)) & ")) as stot  from sizedata where pno1 =" & LTrim(Str(x_prod)) & " and rno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and recordof='SALE'", DBCon1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                            If IsDBNull(rsData1.Fields("stot").Value) Then
                                Xtot = 0
                            Else
                                Xtot = rsData1.Fields("stot").Value
                            End If
                        ElseIf qtype = 2 Then
                            If rsData1min.State = 1 Then rsData1min.Close()
                            rsData1min.Open("select sum((" & LTrim(RTrim(xsize)) & ")) as stot  from sizedata where pno1 =" & LTrim(Str(x_prod)) & " and rno in (select transferout.invno from transferout where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and recordof='TOUT'", DBCon1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                            If IsDBNull(rsData1min.Fields("stot").Value) Then
                            Else
                                Xtot = Xtot + rsData1min.Fields("stot").Value
                            End If

                        End If
                        sievel = sievel + 1

                        myform.MSHFlexGrid1.set_TextMatrix(xrow, sievel, Xtot)

                        xcolsize = xcolsize + 1
                        qqq.MoveNext()
                    End While
                End If


                If rsdata.State = 1 Then rsdata.Close()

                totaltaxcgst = 0
                totaltaxsgst = 0
                totaltaxigst = 0
                totaltaxcess = 0
                If qtype = 3 Then
                    xsql = "select amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from saledetail where " &
                           "invno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(x_prod)))
                    qrystr2 = "select amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from transferoutdetail where " &
                              "invno in (select transferout.invno from transferout where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(x_prod)))
                    xsql = xsql & " UNION ALL " & qrystr2
                ElseIf qtype = 1 Then
                    xsql = "select amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from saledetail where " &
                           "invno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(x_prod)))
                ElseIf qtype = 2 Then
                    xsql = "select amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from transferoutdetail where " &
                           "invno in (select transferout.invno from transferout where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(x_prod)))

                End If

                rsdata.Open(xsql, DBCon1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                If rsdata.RecordCount > 0 Then rsdata.MoveFirst()
                Qty = 0
                Rate = 0
                While Not rsdata.EOF
                    xamount = rsdata.Fields("amount").Value
                    gdis = rsdata.Fields("discount").Value
                    xlesstax = 0
                    taxp = rsdata.Fields("taxper").Value
                    quan = rsdata.Fields("quantity").Value
                    freequan = rsdata.Fields("freequantity").Value
                    rateprod = rsdata.Fields("rate").Value
                    disc = rsdata.Fields("discountper").Value
                    mrprate = rsdata.Fields("mrp").Value

                    If rs2.State = 1 Then rs2.Close()
                    rs2.Open("select taxplan.*,party.pname as tx, taxplanstructure.GSTTYPE from (taxplan inner join party on  taxplan.account=party.pcode) LEFT JOIN taxplanstructure ON party.pcode = taxplanstructure.AccountNo where taxname ='" & Replace(LTrim(RTrim(taxp)), "'", "''") & "' order by orderby", DBCon1, xcursortype, LockTypeEnum.adLockUnspecified)

                    priceRate = 0
                    If Not IsDBNull(rsdata.Fields("orgrate").Value) Then priceRate = Val(rsdata.Fields("orgrate").Value)
                    rateprod = RG_GetSaleRate(priceRate, rsdata.Fields("rate").Value, rs2)

                    If rs2.RecordCount > 0 Then rs2.MoveFirst()

                    xtaxvalue = 0
                    taxa = 0
                    ActTax = 0
                    xtax = 0
                    xlessval = 0
                    xval = 0
                    xlesstax = 0
                    gorate = 0
                    totaltaxvalue = 0

                    While Not rs2.EOF
                        totaltaxvalue = totaltaxvalue + xval
                        taxsur = rs2.Fields("taxsur").Value
                        afterbefore = rs2.Fields("afterbefore").Value
                        taxonrate = rs2.Fields("taxonrate").Value
                        taxonfree = rs2.Fields("taxonfree").Value
                        calculateon = rs2.Fields("calculateon").Value

                        If taxonrate = 1 Then
                            If taxonfree = False Then
                                gorate = rateprod * quan
                                TaxableVal = rateprod * quan
                            Else
                                gorate = rateprod * (quan + freequan)
                                TaxableVal = rateprod * quan
                            End If

                            If diforce > 0 Then
                                gdis = diforce
                            Else
                                gdis = Format(((TaxableVal * disc) / 100), "##########0.00")
                            End If
                        ElseIf taxonrate = 2 Then
                            If taxonfree = False Then
                                gorate = mrprate * quan
                            Else
                                gorate = mrprate * (quan + freequan)
                            End If
                            gdis = 0
                        ElseIf taxonrate = 3 Then
                            If taxonfree = False Then
                                gorate = ((100 / (100 + Val(rs2.Fields("percent").Value))) * mrprate) * quan
                            Else
                                gorate = ((100 / (100 + Val(rs2.Fields("percent").Value))) * mrprate) * (quan + freequan)
                            End If
                            gdis = 0
                        End If
                        If calculateon = 2 Then
                            gorate = gorate
                        Else
                            gorate = gorate + xval
                        End If

                        If dis1 <> 0 Then

                            gorate = gorate + (dis1 * quan)

                        End If
                        If addforce > 0 Then

                            gdis = gdis - ((gdis * addforce) / 100)
                        End If

                        xval = 0
                        xlessval = 0
                        gtaxb = gorate
                        xtax = gtaxb
                        If Val(rs2.Fields("percent").Value) >= 0 Then
                            If rs2.Fields("taxsur").Value = 2 Then
                                xtax = xlesstax
                            End If
                            If rs2.Fields("afterbefore").Value = 1 Then

                                If rs2.Fields("taxsur").Value = 3 Then
                                    dd1 = xlesstax - dd1 + (((xtax - gdis) * rs2.Fields("percent").Value) / 100)
                                    xtaxx = xtaxx + (((xtax - gdis) * rs2.Fields("percent").Value) / 100)
                                    gtaxb = gtaxb - (((xtax - gdis) * rs2.Fields("percent").Value) / 100)
                                Else

                                    xlesstax = xlesstax - dd1 + (((xtax - gdis) * rs2.Fields("percent").Value) / 100)
                                    xval = xval + (((xtax - gdis) * rs2.Fields("percent").Value) / 100)
                                    xlessval = (((xtax - gdis) * rs2.Fields("percent").Value) / 100)
                                    gtaxb = gtaxb + (((xtax - gdis) * rs2.Fields("percent").Value) / 100)
                                    xtaxvalue = xtax - gdis

                                End If

                            Else
                                If rs2.Fields("taxsur").Value = 3 Then
                                    dd1 = xlesstax - dd1 + (((xtax - gdis) * rs2.Fields("percent").Value) / 100)
                                    xtaxx = xtaxx + (((xtax - gdis) * rs2.Fields("percent").Value) / 100)
                                    gtaxb = gtaxb - (((xtax - gdis) * rs2.Fields("percent").Value) / 100)
                                Else
                                    xlesstax = xlesstax - dd1 + ((xtax * rs2.Fields("percent").Value) / 100)
                                    xval = xval + ((xtax * rs2.Fields("percent").Value) / 100)
                                    xlessval = ((xtax * rs2.Fields("percent").Value) / 100)
                                    gtaxb = gtaxb + ((xtax * rs2.Fields("percent").Value) / 100)
                                    xtaxvalue = xtax
                                End If
                            End If

                            If rs2.Fields("taxsur").Value = 1 Then
                                xtax = gtaxb
                            ElseIf rs2.Fields("taxsur").Value = 3 Then
                                xtax = gtaxb
                            End If

                            taxamounttype = 0
                            yind = 1
                            If rsaccno.RecordCount > 0 Then rsaccno.MoveFirst()
                            While Not rsaccno.EOF
                                If rs2.Fields("tx").Value = rsaccno.Fields("pname").Value Then
                                    If Not IsDBNull(rs2.Fields("GSTTYPE").Value) Then
                                        If rs2.Fields("GSTTYPE").Value = 0 Then
                                            totaltaxsgst = totaltaxsgst + Format(Val(xlessval), "########0.00")
                                            pur_sgst = pur_sgst + Format(Val(xlessval), "########0.00")
                                            gq2(yind) = Val(gq2(yind)) + 0
                                        ElseIf rs2.Fields("GSTTYPE").Value = 1 Then
                                            totaltaxigst = totaltaxigst + Format(Val(xlessval), "########0.00")
                                            pur_igst = pur_igst + Format(Val(xlessval), "########0.00")
                                            gq2(yind) = Val(gq2(yind)) + Format(Val(xtaxvalue), "########0.00")
                                        ElseIf rs2.Fields("GSTTYPE").Value = 2 Then
                                            totaltaxcgst = totaltaxcgst + Format(Val(xlessval), "########0.00")
                                            pur_cgst = pur_cgst + Format(Val(xlessval), "########0.00")
                                            gq2(yind) = Val(gq2(yind)) + Format(Val(xtaxvalue), "########0.00")
                                        ElseIf rs2.Fields("GSTTYPE").Value = 4 Then
                                            totaltaxcess = totaltaxcess + Format(Val(xlessval), "########0.00")
                                            pur_cess = pur_cess + Format(Val(xlessval), "########0.00")
                                            gq2(yind) = Val(gq2(yind)) + 0
                                        End If
                                    End If
                                    If IsDBNull(rs2.Fields("GSTTYPE").Value) Then
                                        gq2(yind) = Val(gq2(yind)) + Format(Val(xtaxvalue), "########0.00")
                                    End If

                                    ge(yind) = Val(ge(yind)) + Val(Format(Val(xlessval), "########0.00"))
                                    rq(yind) = Val(rq(yind)) + (rsdata.Fields("amount").Value - rsdata.Fields("discount").Value)
                                    gq1(yind) = Val(gq1(yind)) + Format(Val(xlessval), "########0.00")
                                    gq3(yind) = Val(gq3(yind)) + Format(Val(xtaxvalue), "########0.00")
                                    gq7(yind) = Val(gq7(yind)) + (rsdata.Fields("amount").Value - rsdata.Fields("discount").Value)
                                End If

                                yind = yind + 1
                                rsaccno.MoveNext()
                            End While
                        End If

                        rs2.MoveNext()
                    End While

                    rsdata.MoveNext()
                End While
                If rs4.State = 1 Then rs4.Close()
                strSup = "select batchtoprint,ProdDetail from saledetail where " &
                        "invno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(x_prod)))
                rs4.Open(strSup, DBCon1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                If rs4.RecordCount > 0 Then rs4.MoveFirst()

                pStry = ""

                While Not rs4.EOF
                    If Not IsDBNull(rs4.Fields("ProdDetail").Value) Then
                        If rs4.Fields("ProdDetail").Value <> "" Then
                            If pStry = "" Then
                                pStry = Replace(rs4.Fields("ProdDetail").Value, vbCrLf, ",")
                            Else
                                pStry = pStry & "::" & Replace(rs4.Fields("ProdDetail").Value, vbCrLf, ",")
                            End If
                        End If
                    End If
                    rs4.MoveNext()
                End While


                xsc_sv = sievel
                xfval = 1
                xsc_val = xfval
                While xsc_val < yind

                    myform.MSHFlexGrid1.set_TextMatrix(xrow, xsc_sv + xfval, Format(Val(rq(xsc_val)), "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(xrow, xsc_sv + xfval + 1, Format(Val(gq2(xsc_val)), "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(xrow, xsc_sv + xfval + 2, Format(Val(ge(xsc_val)), "########0.00"))
                    ssup = ssup + Val(ge(xsc_val))
                    ssup1 = ssup1 + Format(Val(gq2(xsc_val)), "########0.00")


                    xsc_val = xsc_val + 1
                    xfval = xfval + 3
                End While

                myform.MSHFlexGrid1.set_TextMatrix(xrow, xsc_sv + xfval, Format(Val(ssup1), "########0.00"))
                xfval = xfval + 1
                myform.MSHFlexGrid1.set_TextMatrix(xrow, xsc_sv + xfval, Format(Val(ssup), "########0.00"))
                xdate = 0
                Fg = ""
                xdate = rsProd.Fields("noofcase").Value
                xfval = xfval + 1
                myform.MSHFlexGrid1.set_TextMatrix(xrow, xsc_sv + xfval, CaseConv(xdate, ssqty, 0))
                Fg = myform.MSHFlexGrid1.get_TextMatrix(xrow, xsc_sv + xfval)
                recuweek = recuweek + Val(Left(Fg, InStr(Fg, "-") - 1))
                recuweek1 = recuweek1 + Val(Mid(Fg, InStr(Fg, "-") + 1))

                ssupperr = ssupperr + ssup1
                ssupperr1 = ssupperr1 + ssup

                ssup1 = 0
                ssup = 0
                xfval = xfval + 1
                myform.MSHFlexGrid1.set_TextMatrix(xrow, xsc_sv + xfval, pStry)
                xfval = xfval + 1
                myform.MSHFlexGrid1.set_TextMatrix(xrow, xsc_sv + xfval, Format(Val(totaltaxcgst), "########0.00"))
                xfval = xfval + 1
                myform.MSHFlexGrid1.set_TextMatrix(xrow, xsc_sv + xfval, Format(Val(totaltaxsgst), "########0.00"))
                xfval = xfval + 1
                myform.MSHFlexGrid1.set_TextMatrix(xrow, xsc_sv + xfval, Format(Val(totaltaxigst), "########0.00"))
                xfval = xfval + 1
                myform.MSHFlexGrid1.set_TextMatrix(xrow, xsc_sv + xfval, Format(Val(totaltaxcess), "########0.00"))
                xfval = xfval + 1
                myform.MSHFlexGrid1.set_TextMatrix(xrow, xsc_sv + xfval, rsProd.Fields("PRODPACK").Value)
                xfval = xfval + 1

                If UCase(rsProd.Fields("producttype").Value) = "G" Then

                    myform.MSHFlexGrid1.set_TextMatrix(xrow, xsc_sv + xfval, "Goods")
                ElseIf UCase(rsProd.Fields("producttype").Value) = "S" Then

                    myform.MSHFlexGrid1.set_TextMatrix(xrow, xsc_sv + xfval, "Service")
                End If
                xfval = xfval + 1
                xgst = ""

                If rsProd.Fields("gstProdCategory").Value = "2" Then
                    xgst = "NIL RATED"
                ElseIf rsProd.Fields("gstProdCategory").Value = "3" Then
                    xgst = "EXEMPTED"
                ElseIf rsProd.Fields("gstProdCategory").Value = "4" Then
                    xgst = "NONE GST"
                ElseIf rsProd.Fields("gstProdCategory").Value = "5" Then
                    xgst = "ZERO RATED"
                Else
                    xgst = "GST APPLICABLE"
                End If
                myform.MSHFlexGrid1.set_TextMatrix(xrow, xsc_sv + xfval, xgst)
                xfval = xfval + 1
                If Val(rsProd.Fields("ITC").Value) = 1 Then

                    myform.MSHFlexGrid1.set_TextMatrix(xrow, xsc_sv + xfval, "True")
                ElseIf Val(rsProd.Fields("ITC").Value) = 2 Then
                    myform.MSHFlexGrid1.set_TextMatrix(xrow, xsc_sv + xfval, "False")
                End If
                xfval = xfval + 1

                If Val(rsProd.Fields("DEEMEDEXPORT").Value) = 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(xrow, xsc_sv + xfval, "False")
                ElseIf Val(rsProd.Fields("DEEMEDEXPORT").Value) = 1 Then
                    myform.MSHFlexGrid1.set_TextMatrix(xrow, xsc_sv + xfval, "True")
                End If


                myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1

                xrow = xrow + 1
            End If
            rsProd.MoveNext()

        End While
        For sievel = 0 To 12

            myform.MSHFlexGrid1.row = xrow + 2
            myform.MSHFlexGrid1.col = sievel
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

        Next


        myform.MSHFlexGrid1.set_TextMatrix(xrow + 2, 0, "Total")
        myform.MSHFlexGrid1.set_TextMatrix(xrow + 2, 1, xrow - 1)
        myform.MSHFlexGrid1.set_TextMatrix(xrow + 2, 3, Format(Val(ntotal3), "########0.0"))
        myform.MSHFlexGrid1.set_TextMatrix(xrow + 2, 4, Format(Val(ntotal4), "########0.0"))
        myform.MSHFlexGrid1.set_TextMatrix(xrow + 2, 5, Format(Val(ntotal5), "########0.0"))
        myform.MSHFlexGrid1.set_TextMatrix(xrow + 2, 6, Format(Val(xsale), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(xrow + 2, 7, Format(Val(xcredit), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(xrow + 2, 8, Format(Val(xfinal), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(xrow + 2, 10, Format(Val(xsalerete), "########0.00#"))
        myform.MSHFlexGrid1.set_TextMatrix(xrow + 2, 11, Format(Val(xfreeincentive), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(xrow + 2, 12, Format(Val(ntotal6), "########0.0"))
        myform.MSHFlexGrid1.set_TextMatrix(xrow + 2, 13, Format(Val(ntotal7), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(xrow + 2, 14, Format(Val(ntotal8), "########0.0"))
        myform.MSHFlexGrid1.set_TextMatrix(xrow + 2, 15, Format(Val(ntotal9), "########0.00"))

        If rsaccno.RecordCount > 0 Then rsaccno.MoveFirst()
        xfval = 1
        xsc_val = 1
        While Not rsaccno.EOF
            myform.MSHFlexGrid1.set_TextMatrix(xrow + 2, xsc_sv + xfval, Format(Val(gq7(xsc_val)), "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(xrow + 2, xsc_sv + xfval + 1, Format(Val(gq3(xsc_val)), "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(xrow + 2, xsc_sv + xfval + 2, Format(Val(gq1(xsc_val)), "########0.00"))

            rsaccno.MoveNext()

            xfval = xfval + 3
            xsc_val = xsc_val + 1
        End While
        myform.MSHFlexGrid1.set_TextMatrix(xrow + 2, xsc_sv + xfval, Format(Val(ssupperr), "########0.00"))
        xfval = xfval + 1
        myform.MSHFlexGrid1.set_TextMatrix(xrow + 2, xsc_sv + xfval, Format(Val(ssupperr1), "########0.00"))
        xfval = xfval + 1
        myform.MSHFlexGrid1.set_TextMatrix(xrow + 2, xsc_sv + xfval, recuweek & "-" & recuweek1)
        xfval = xfval + 2
        myform.MSHFlexGrid1.set_TextMatrix(xrow + 2, xsc_sv + xfval, Format(Val(pur_cgst), "########0.00"))
        xfval = xfval + 1
        myform.MSHFlexGrid1.set_TextMatrix(xrow + 2, xsc_sv + xfval, Format(Val(pur_sgst), "########0.00"))
        xfval = xfval + 1
        myform.MSHFlexGrid1.set_TextMatrix(xrow + 2, xsc_sv + xfval, Format(Val(pur_igst), "########0.00"))
        xfval = xfval + 1
        myform.MSHFlexGrid1.set_TextMatrix(xrow + 2, xsc_sv + xfval, Format(Val(pur_cess), "########0.00"))
        xfval = xfval + 1

        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 2

        myform.MSHFlexGrid1.set_TextMatrix(xrow + 4, 1, "Total (Less Cr. Amount)")

        myform.MSHFlexGrid1.set_TextMatrix(xrow + 4, 15, Format(Val(xfinal) - Val(ntotal7), "########0.00"))
        myform.Show()

        pmsCloseProcess(pmsObjbusy)

        If DBCon1.State = 1 Then DBCon1.Close()
    End Sub


End Class
