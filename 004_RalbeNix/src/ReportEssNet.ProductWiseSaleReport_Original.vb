Imports System.Drawing

Partial Public Class ReportEssNet
    Public Sub ProductWiseSaleReport_Original(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Object, ByVal Sreturn As Integer, ByVal Treturn As Integer, ByVal Rcondition As String, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        On Error Resume Next
        Dim commano, Nf, myheader As Object
        Dim Tot_Amt, Tot_CrQty, Tot_CrAmt, RemTotQty, RemTotAmt, tot_exp As Object
        Dim CP1 As Object
        Dim Q, TaxAmt, TotTaxAmt, OnAmt, TotOnAmt, wqty, tqty, NetSale, TotNetSale, SaleRate, Sno, hsncode As Object
        Dim PartyQty, PartyFree, PartyDis, PartyCess, PartySgst, PartyCgst, PartyIgst, PartyAmt As Object
        Dim i As Object
        Dim sdpnc, RecPos, p, Pcode, mycol, stockpack As Object
        Dim qty, amtfree, qtyrepl, amt, Dis, Free, myb, chk As Object
        Dim tot_qtyrepl, GrsAmt, DisAmt, tot_dis, My_Query, ngstntg, ItCnt, SzCloum, ss As Object
        Dim srvc, TempQry, freeamnt, Mfreeamount As Object
        Dim My_Amt, My_Discount, ftax, Ftaxper, Fquantity, FfreeQty, Frate, Fdiscountper, FMrp, Fcalctype As Object
        Dim orgrate, Fonamount, FRegCr, FRegNet, FgrossTotal, FTaxTot, FValue, FRegetot As Object
        Dim Ftaxsur, FAfterBefore, FTaxOnRate, FTaxOnFree, FCalculateOn, GrsAmtAftDis As Object
        Dim FAddDiscount, FgstRateAdd, FAdditional, Fnetvalue, Ftaxsur1, Ftext, TotCess As Object
        Dim BatchQry, prodetail, BaseCol, ColOff, PartyNo, NoOfCase, NtgGstRate As Object
        Dim NtgGstTot, NtgGstTotCr, TotalAmountWithTaxCr, TotalAmountWithTaxNet, strProdcategory As Object
        Dim myconn As New ADODB.Connection
        myconn.Open(constring)
        Dim GrandAmt, GrandAmtcr, Tot_Free, Pno As Double
        Dim Rsd As New ADODB.Recordset
        Dim TotQty, TotAmt As Double
        Dim Rstgst As New ADODB.Recordset
        Dim Rstpacks As New ADODB.Recordset
        Dim RsT1 As New ADODB.Recordset
        Dim RsTax As New ADODB.Recordset
        Dim cgst, sgst, igst, GrandCgst, GrandSgst, GrandIgst As Double
        Dim PnoList As String
        Dim TaxSurAmt As Double

        Rstgst.Open("select SizeMaster.* from SizeMaster ", myconn, ADODB.CursorTypeEnum.adOpenStatic)
        commano = 0
        Nf = 0
        RsT1.Open("select count(*) as qq from party where accounttype=20", myconn, ADODB.CursorTypeEnum.adOpenStatic)
        Nf = RsT1.Fields("qq").Value
        Nf = Nf * 3
        RsT1.Close()
        RsT1.Open("select party.* from party where accounttype=20 order by pcode", myconn, ADODB.CursorTypeEnum.adOpenStatic)
        If RsT1.RecordCount > 0 Then
            RsT1.MoveFirst()
        End If
        If Rstgst.RecordCount > 0 Then
            commano = 15
        End If
        ReDim myheader(23 + commano + Nf + 11)
        TotQty = 0
        TotAmt = 0
        Tot_Amt = 0
        Tot_CrQty = 0
        Tot_CrAmt = 0
        RemTotQty = 0
        RemTotAmt = 0
        tot_exp = 0
        CP1 = 1
        myheader(CP1) = "P. No."
        CP1 = CP1 + 1
        myheader(CP1) = "P. Name"
        CP1 = CP1 + 1
        myheader(CP1) = "HSN"
        CP1 = CP1 + 1
        myheader(CP1) = "Qty"
        CP1 = CP1 + 1
        myheader(CP1) = "Free"
        CP1 = CP1 + 1
        myheader(CP1) = "Repl"
        CP1 = CP1 + 1
        myheader(CP1) = "Amount"
        CP1 = CP1 + 1
        myheader(CP1) = "Dis."
        CP1 = CP1 + 1
        myheader(CP1) = "Net Amt."
        CP1 = CP1 + 1
        myheader(CP1) = "Free Value"

        CP1 = CP1 + 1
        myheader(CP1) = "C. Qty"
        CP1 = CP1 + 1
        myheader(CP1) = "C. Amt."

        CP1 = CP1 + 1
        myheader(CP1) = "Net Qty"
        CP1 = CP1 + 1
        myheader(CP1) = "Net Amt."
        If Rstgst.RecordCount > 0 Then
            Rstgst.MoveFirst()
            Do While Not Rstgst.EOF
                CP1 = CP1 + 1
                myheader(CP1) = Rstgst.Fields("size").Value
                Rstgst.MoveNext()
            Loop
        End If
        If RsT1.RecordCount > 0 Then
            RsT1.MoveFirst()
            Do While Not RsT1.EOF
                CP1 = CP1 + 1
                myheader(CP1) = "Net Sale"
                CP1 = CP1 + 1
                myheader(CP1) = "On Amt."
                CP1 = CP1 + 1
                myheader(CP1) = RsT1.Fields("pname").Value
                RsT1.MoveNext()
            Loop
        End If
        CP1 = CP1 + 1
        myheader(CP1) = "Net Sale(T)"
        CP1 = CP1 + 1
        myheader(CP1) = "Tax(T)"

        CP1 = CP1 + 1
        myheader(CP1) = "Case"
        CP1 = CP1 + 1
        myheader(CP1) = "ProdDetails"
        CP1 = CP1 + 1
        myheader(CP1) = "CGST"
        CP1 = CP1 + 1
        myheader(CP1) = "SGST"
        CP1 = CP1 + 1
        myheader(CP1) = "IGST"
        CP1 = CP1 + 1
        myheader(CP1) = "CESS"
        CP1 = CP1 + 1
        myheader(CP1) = "HSN"
        CP1 = CP1 + 1
        myheader(CP1) = "Product Type"
        CP1 = CP1 + 1
        myheader(CP1) = "Product Category"
        CP1 = CP1 + 1
        myheader(CP1) = "ITC"
        CP1 = CP1 + 1
        myheader(CP1) = "DeemedExport"

        ReDim Q(Nf)
        ReDim TaxAmt(Nf)
        ReDim TotTaxAmt(Nf)
        ReDim OnAmt(Nf)
        ReDim TotOnAmt(Nf)
        ReDim wqty(Nf)
        ReDim tqty(Nf)
        ReDim NetSale(Nf)
        ReDim TotNetSale(Nf)
        ReDim SaleRate(Nf)
        ReDim Sno(Nf)
        ReDim hsncode(Nf)
        ReDim PartyQty(Nf)
        ReDim PartyFree(Nf)
        ReDim PartyDis(Nf)
        ReDim PartyCess(Nf)
        ReDim PartySgst(Nf)
        ReDim PartyCgst(Nf)
        ReDim PartyIgst(Nf)
        ReDim PartyAmt(Nf)

        myform.MSHFlexGrid1.rows = 5
        myform.MSHFlexGrid1.set_cols(CP1)
        myform.MSHFlexGrid1.FixedCols = 0
        myform.MSHFlexGrid1.Fixedrows = 1
        For i = 1 To CP1
            myform.MSHFlexGrid1.set_TextMatrix(0, i - 1, myheader(i))
            myform.MSHFlexGrid1.set_ColWidth(i - 1, 1600)
            myform.MSHFlexGrid1.set_ColAlignment(i - 1, 7)
        Next
        myform.MSHFlexGrid1.set_ColWidth(0, 1000)
        myform.MSHFlexGrid1.set_ColWidth(1, 3000)
        myform.MSHFlexGrid1.set_ColWidth(3, 1000)
        myform.MSHFlexGrid1.set_ColWidth(4, 1000)
        myform.MSHFlexGrid1.set_ColWidth(5, 1000)

        myform.MSHFlexGrid1.set_ColWidth(9, 1000)
        myform.MSHFlexGrid1.set_ColWidth(10, 1000)
        myform.MSHFlexGrid1.set_ColWidth(11, 1000)
        myform.MSHFlexGrid1.set_ColWidth(12, 1000)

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
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Label3.text = "Product Wise, Sale Report From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        i = 1

        '-----following code is to select product in given period
        Dim RsP2, Rst_Data, Rsst, Rsp, Rstr, RsP3 As ADODB.Recordset
        RsP2 = New ADODB.Recordset
        Rst_Data = New ADODB.Recordset
        Rsst = New ADODB.Recordset
        Rsp = New ADODB.Recordset
        Rstr = New ADODB.Recordset
        RsP3 = New ADODB.Recordset
        sdpnc = "select pno1 from saledetail where invno in (select invno from sale where invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#) Union " & _
            "select pno1 from transferoutdetail where invno in (select invno from transferout where invdate between #" & p_Dt1 & "# and # " & p_Dt2 & " #) Union " & _
            "select pno1 from salesreturndetail where creditno in (select invno from sale where invdate between #" & p_Dt1 & "# and # " & p_Dt2 & " #) Union " & _
            "select pno1 from toutreturndetail where creditno in (select invno from transferout where invdate between #" & p_Dt1 & "# and # " & p_Dt2 & " #)"
        RsP2.Open(sdpnc, myconn, ADODB.CursorTypeEnum.adOpenStatic)
        Do While Not RsP2.EOF
            If PnoList = "" Then
                PnoList = RsP2.Fields("pno1").Value
            Else
                PnoList = PnoList & "," & RsP2.Fields("pno1").Value
            End If
            RsP2.MoveNext()
        Loop

        If PnoList = "" Then PnoList = "0"
        Rst_Data.Open("select product.* from product where saleable=true and pno1 in (" & PnoList & ") order by pname", myconn, ADODB.CursorTypeEnum.adOpenStatic)
        If Rst_Data.RecordCount > 0 Then Rst_Data.MoveFirst()
        While Not Rst_Data.EOF
            RecPos = Rst_Data.AbsolutePosition
            p = RecPos
            Pcode = "Sale Report Product Wise " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            If Val(p) = 1 Then
                mycol = pmsSetProcess("Please Wait !!! Preparing Report.....", Pcode)
            Else
                If pmsProcessStatus(mycol, "") = True Then
                    Exit Sub
                End If
            End If
            Pno = Rst_Data.Fields("pno1").Value
            stockpack = Rst_Data.Fields("prodpack").Value
            qty = 0
            amtfree = 0
            qtyrepl = 0
            amt = 0
            Dis = 0
            Free = 0
            myb = 1
            If RsT1.RecordCount > 0 Then
                RsT1.MoveFirst()
                Do While Not RsT1.EOF
                    TaxAmt(myb) = 0
                    OnAmt(myb) = 0
                    NetSale(myb) = 0
                    myb = myb + 1
                    RsT1.MoveNext()
                Loop
            End If
            If qtype = 3 Then
                If Rsd.State = 1 Then Rsd.Close()
                If Rcondition = "" Then
                    Rsd.Open("select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss,sum(discount) as sssdis,sum(freequantity*rate) as esssfree from saledetail where invno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(Pno))), myconn, ADODB.CursorTypeEnum.adOpenStatic)
                Else
                    Rsd.Open("select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss,sum(discount) as sssdis,sum(freequantity*rate) as esssfree from saledetail where invno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and (amount) " & Rcondition & " and pno1= " & LTrim(RTrim(Str(Pno))), myconn, ADODB.CursorTypeEnum.adOpenStatic)
                End If
                If IsDBNull(Rsd.Fields("ss").Value) = False Then
                    qty = qty + Rsd.Fields("ss").Value
                End If
                If IsDBNull(Rsd.Fields("ssfree").Value) = False Then
                    amtfree = amtfree + Rsd.Fields("ssfree").Value
                End If
                If IsDBNull(Rsd.Fields("ssrepl").Value) = False Then
                    qtyrepl = qtyrepl + Rsd.Fields("ssrepl").Value
                End If
                If IsDBNull(Rsd.Fields("SSS").Value) = False Then
                    amt = amt + Rsd.Fields("SSS").Value
                End If
                If IsDBNull(Rsd.Fields("sssdis").Value) = False Then
                    Dis = Dis + Rsd.Fields("sssdis").Value
                End If
                If IsDBNull(Rsd.Fields("esssfree").Value) = False Then
                    Free = Free + Rsd.Fields("esssfree").Value
                End If
                If Rsst.State = 1 Then Rsst.Close()
                If Rcondition = "" Then
                    Rsst.Open("select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss,sum(discount) as sssdis,sum(freequantity*rate) as esssfree from transferoutdetail where invno in (select transferout.invno from transferout where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(Pno))), myconn, ADODB.CursorTypeEnum.adOpenStatic)
                Else
                    Rsst.Open("select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss,sum(discount) as sssdis,sum(freequantity*rate) as esssfree from transferoutdetail where invno in (select transferout.invno from transferout where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and (amount) " & Rcondition & " and pno1= " & LTrim(RTrim(Str(Pno))), myconn, ADODB.CursorTypeEnum.adOpenStatic)
                End If
                If IsDBNull(Rsst.Fields("ss").Value) = False Then
                    qty = qty + Rsst.Fields("ss").Value
                End If
                If IsDBNull(Rsst.Fields("ssfree").Value) = False Then
                    amtfree = amtfree + Rsst.Fields("ssfree").Value
                End If
                If IsDBNull(Rsst.Fields("ssrepl").Value) = False Then
                    qtyrepl = qtyrepl + Rsst.Fields("ssrepl").Value
                End If
                If IsDBNull(Rsst.Fields("SSS").Value) = False Then
                    amt = amt + Rsst.Fields("SSS").Value
                End If
                If IsDBNull(Rsst.Fields("sssdis").Value) = False Then
                    Dis = Dis + Rsst.Fields("sssdis").Value
                End If
                If IsDBNull(Rsst.Fields("esssfree").Value) = False Then
                    Free = Free + Rsst.Fields("esssfree").Value
                End If

            ElseIf qtype = 1 Then
                If Rsd.State = 1 Then Rsd.Close()
                If Rcondition = "" Then
                    Rsd.Open("select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss,sum(discount) as sssdis,sum(freequantity*rate) as esssfree from saledetail where invno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)  and pno1= " & LTrim(RTrim(Str(Pno))), myconn, ADODB.CursorTypeEnum.adOpenStatic)
                Else
                    Rsd.Open("select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss,sum(discount) as sssdis,sum(freequantity*rate) as esssfree from saledetail where invno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)  and (amount) " & Rcondition & " and pno1= " & LTrim(RTrim(Str(Pno))), myconn, ADODB.CursorTypeEnum.adOpenStatic)
                End If
                If IsDBNull(Rsd.Fields("ss").Value) = False Then
                    qty = qty + Rsd.Fields("ss").Value
                End If
                If IsDBNull(Rsd.Fields("ssfree").Value) = False Then
                    amtfree = amtfree + Rsd.Fields("ssfree").Value
                End If
                If IsDBNull(Rsd.Fields("ssrepl").Value) = False Then
                    qtyrepl = qtyrepl + Rsd.Fields("ssrepl").Value
                End If
                If IsDBNull(Rsd.Fields("SSS").Value) = False Then
                    amt = amt + Rsd.Fields("SSS").Value
                End If
                If IsDBNull(Rsd.Fields("sssdis").Value) = False Then
                    Dis = Dis + Rsd.Fields("sssdis").Value
                End If
                If IsDBNull(Rsd.Fields("esssfree").Value) = False Then
                    Free = Free + Rsd.Fields("esssfree").Value
                End If
            ElseIf qtype = 2 Then
                If Rsst.State = 1 Then Rsst.Close()
                If Rcondition = "" Then
                    Rsst.Open("select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss,sum(discount) as sssdis, sum(freequantity*rate) as esssfree from transferoutdetail where invno in (select transferout.invno from transferout where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(Pno))), myconn, ADODB.CursorTypeEnum.adOpenStatic)
                Else
                    Rsst.Open("select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(amount) as sss,sum(discount) as sssdis, sum(freequantity*rate) as esssfree from transferoutdetail where invno in (select transferout.invno from transferout where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and (amount) " & Rcondition & " and pno1= " & LTrim(RTrim(Str(Pno))), myconn, ADODB.CursorTypeEnum.adOpenStatic)
                End If
                If IsDBNull(Rsst.Fields("ss").Value) = False Then
                    qty = qty + Rsst.Fields("ss").Value
                End If
                If IsDBNull(Rsst.Fields("ssfree").Value) = False Then
                    amtfree = amtfree + Rsst.Fields("ssfree").Value
                End If
                If IsDBNull(Rsst.Fields("ssrepl").Value) = False Then
                    qtyrepl = qtyrepl + Rsst.Fields("ssrepl").Value
                End If
                If IsDBNull(Rsst.Fields("SSS").Value) = False Then
                    amt = amt + Rsst.Fields("SSS").Value
                End If
                If IsDBNull(Rsst.Fields("sssdis").Value) = False Then
                    Dis = Dis + Rsst.Fields("sssdis").Value
                End If
                If IsDBNull(Rsst.Fields("esssfree").Value) = False Then
                    Free = Free + Rsst.Fields("esssfree").Value
                End If
            End If
            If Rsp.State = 1 Then Rsp.Close()
            Rsp.Open("select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail where creditno in (select credit.creditno from credit where ((creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(Pno))) & " and status<>'P')", myconn, ADODB.CursorTypeEnum.adOpenStatic)
            chk = 0
            If IsDBNull(Rsp.Fields("ss").Value) = False Then
                chk = Rsp.Fields("ss").Value
            End If
            If qty > 0 Or amtfree > 0 Or qtyrepl > 0 Or chk > 0 Then
                myform.MSHFlexGrid1.set_TextMatrix(i, 0, Rst_Data.Fields("pno1").Value)
                myform.MSHFlexGrid1.set_TextMatrix(i, 1, Rst_Data.Fields("pname").Value)
                myform.MSHFlexGrid1.set_TextMatrix(i, 2, stockpack)
                If qty > 0 Then
                    If Int(qty) - qty <> 0 Then
                        qty = Format(Val(qty), "########0.0")
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(i, 3, qty)
                    TotQty = TotQty + qty
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(i, 3, 0)
                End If
                If amtfree > 0 Then
                    If Int(amtfree) - amtfree <> 0 Then
                        amtfree = Format(Val(amtfree), "########0.0")
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(i, 4, amtfree)
                    Tot_Free = Tot_Free + amtfree
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(i, 4, 0)
                End If

                If qtyrepl > 0 Then
                    If Int(qtyrepl) - qtyrepl <> 0 Then
                        qtyrepl = Format(Val(qtyrepl), "########0.0")
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(i, 5, qtyrepl)
                    tot_qtyrepl = tot_qtyrepl + qtyrepl
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(i, 5, 0)
                End If

                GrsAmt = 0
                DisAmt = 0
                If amt > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(i, 6, Format(Val(amt), "########0.00"))
                    GrsAmt = amt
                    TotAmt = TotAmt + amt
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(i, 6, 0)
                End If
                If Dis > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(i, 7, Format(Val(Dis), "########0.00"))
                    DisAmt = Dis
                    tot_dis = tot_dis + Dis
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(i, 7, 0)
                End If
                myform.MSHFlexGrid1.set_TextMatrix(i, 8, Format(Val(GrsAmt - DisAmt), "########0.00"))
                Tot_Amt = Tot_Amt + (GrsAmt - DisAmt)
                DisAmt = 0
                If Free > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(i, 9, Format(Val(Free), "########0.00"))
                    DisAmt = Free
                    tot_exp = tot_exp + Free
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(i, 9, 0)
                End If
                If Rsp.State = 1 Then Rsp.Close()
                My_Query = ""
                If Sreturn = 1 And Treturn = 1 Then
                    My_Query = "select sum(ss) as ss,sum(sss) as sss from ( select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail where creditno in (select credit.creditno from credit where ((creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(Pno))) & " and status<>'P') union all select sum(quantity) as ss, sum((amount)-discount) as sss from salesreturndetail where creditno in (select sale.invno from sale where ((invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(Pno))) & " and status<>'P') union all select sum(quantity) as ss, sum((amount)-discount) as sss from toutreturndetail where creditno in (select transferout.invno from transferout where ((invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(Pno))) & " and status<>'P') )"
                ElseIf Sreturn = 1 Then
                    My_Query = "select sum(ss) as ss,sum(sss) as sss from ( select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail where creditno in (select credit.creditno from credit where ((creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(Pno))) & " and status<>'P') union all select sum(quantity) as ss, sum((amount)-discount) as sss from salesreturndetail where creditno in (select sale.invno from sale where ((invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(Pno))) & " and status<>'P') )"
                ElseIf Treturn = 1 Then
                    My_Query = "select sum(ss) as ss,sum(sss) as sss from ( select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail where creditno in (select credit.creditno from credit where ((creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(Pno))) & " and status<>'P') union all select sum(quantity) as ss, sum((amount)-discount) as sss from toutreturndetail where creditno in (select transferout.invno from transferout where ((invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(Pno))) & " and status<>'P') )"
                Else
                    My_Query = "select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail where creditno in (select credit.creditno from credit where ((creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#))) and (pno1= " & LTrim(RTrim(Str(Pno))) & " and status<>'P')"
                End If
                Rsp.Open(My_Query, myconn, ADODB.CursorTypeEnum.adOpenStatic)
                If IsDBNull(Rsp.Fields("ss").Value) = False Then
                    If Rsp.Fields("ss").Value > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(i, 10, Format(Rsp.Fields("ss").Value, "########0.0"))
                        Tot_CrQty = Tot_CrQty + Rsp.Fields("ss").Value
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(i, 10, 0)
                    End If
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(i, 10, 0)
                End If
                If IsDBNull(Rsp.Fields("SSS").Value) = False Then
                    If Rsp.Fields("SSS").Value > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(i, 11, Format(Rsp.Fields("SSS").Value, "########0.00"))
                        Tot_CrAmt = Tot_CrAmt + Rsp.Fields("SSS").Value
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(i, 11, 0)
                    End If
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(i, 11, 0)
                End If
                If IsDBNull(Rsp.Fields("ss").Value) = False Then
                    If Rsp.Fields("ss").Value > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(i, 12, Format(qty - Rsp.Fields("ss").Value, "#######0.0#"))
                        RemTotQty = RemTotQty + (qty - Rsp.Fields("ss").Value)
                    Else
                        RemTotQty = RemTotQty + qty
                        myform.MSHFlexGrid1.set_TextMatrix(i, 12, Format(Val(qty), "########0.0#"))
                    End If
                Else
                    RemTotQty = RemTotQty + qty
                    myform.MSHFlexGrid1.set_TextMatrix(i, 12, Format(Val(qty), "########0.0#"))
                End If
                If IsDBNull(Rsp.Fields("SSS").Value) = False Then
                    If Rsp.Fields("SSS").Value > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(i, 13, Format(amt - Dis - Rsp.Fields("SSS").Value, "########0.00"))
                        RemTotAmt = RemTotAmt + (amt - Dis - Rsp.Fields("SSS").Value)
                    Else
                        RemTotAmt = RemTotAmt + amt - Dis
                        myform.MSHFlexGrid1.set_TextMatrix(i, 13, Format(amt - Dis, "########0.00"))
                    End If
                Else
                    RemTotAmt = RemTotAmt + amt - Dis
                    myform.MSHFlexGrid1.set_TextMatrix(i, 13, Format(amt - Dis, "########0.00"))
                End If
                ngstntg = 13
                If Rstgst.RecordCount > 0 Then
                    Rstgst.MoveFirst()
                    ItCnt = 1
                    Do While Not Rstgst.EOF
                        SzCloum = "s" + LTrim(Str(ItCnt))
                        ss = 0
                        If qtype = 3 Then
                            If Rstr.State = 1 Then Rstr.Close()
                            Rstr.Open("select sum((" + LTrim(RTrim(SzCloum)) + ")) as stot  from sizedata where pno1 =" & LTrim(Str(Pno)) & " and rno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and recordof='SALE'", myconn, ADODB.CursorTypeEnum.adOpenStatic)
                            If IsDBNull(Rstr.Fields("stot").Value) = True Then
                                ss = 0
                            Else
                                ss = Rstr.Fields("stot").Value
                            End If
                            If RsP3.State = 1 Then RsP3.Close()
                            RsP3.Open("select sum((" + LTrim(RTrim(SzCloum)) + ")) as stot  from sizedata where pno1 =" & LTrim(Str(Pno)) & " and rno in (select transferout.invno from transferout where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and recordof='TOUT'", myconn, ADODB.CursorTypeEnum.adOpenStatic)
                            If IsDBNull(RsP3.Fields("stot").Value) = True Then
                            Else
                                ss = ss + RsP3.Fields("stot").Value
                            End If
                        ElseIf qtype = 1 Then
                            If Rstr.State = 1 Then Rstr.Close()
                            Rstr.Open("select sum((" + LTrim(RTrim(SzCloum)) + ")) as stot  from sizedata where pno1 =" & LTrim(Str(Pno)) & " and rno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and recordof='SALE'", myconn, ADODB.CursorTypeEnum.adOpenStatic)
                            If IsDBNull(Rstr.Fields("stot").Value) = True Then
                                ss = 0
                            Else
                                ss = Rstr.Fields("stot").Value
                            End If
                        ElseIf qtype = 2 Then
                            If RsP3.State = 1 Then RsP3.Close()
                            RsP3.Open("select sum((" + LTrim(RTrim(SzCloum)) + ")) as stot  from sizedata where pno1 =" & LTrim(Str(Pno)) & " and rno in (select transferout.invno from transferout where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and recordof='TOUT'", myconn, ADODB.CursorTypeEnum.adOpenStatic)
                            If IsDBNull(RsP3.Fields("stot").Value) = True Then
                            Else
                                ss = ss + RsP3.Fields("stot").Value
                            End If
                        End If
                        ngstntg = ngstntg + 1
                        myform.MSHFlexGrid1.set_TextMatrix(i, ngstntg, ss)
                        ItCnt = ItCnt + 1
                        Rstgst.MoveNext()
                    Loop
                End If
                If Rstpacks.State = 1 Then Rstpacks.Close()

                cgst = 0
                sgst = 0
                igst = 0

                srvc = 0

                If qtype = 3 Then
                    My_Query = "select amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from saledetail where invno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(Pno)))
                    TempQry = "select amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from transferoutdetail where invno in (select transferout.invno from transferout where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(Pno)))
                    My_Query = My_Query & " UNION ALL " & TempQry
                ElseIf qtype = 1 Then
                    My_Query = "select amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from saledetail where invno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(Pno)))
                ElseIf qtype = 2 Then
                    My_Query = "select amount,discount,taxper,quantity,freequantity,rate,discountper,mrp,orgrate from transferoutdetail where invno in (select transferout.invno from transferout where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(Pno)))
                End If
                Rstpacks.Open(My_Query, myconn, ADODB.CursorTypeEnum.adOpenStatic)
                If Rstpacks.RecordCount > 0 Then Rstpacks.MoveFirst()

                freeamnt = 0
                Mfreeamount = 0
                Do While Not Rstpacks.EOF
                    My_Amt = Rstpacks.Fields("amount").Value
                    My_Discount = Rstpacks.Fields("discount").Value
                    ftax = 0
                    Ftaxper = Rstpacks.Fields("taxper").Value
                    Fquantity = Rstpacks.Fields("quantity").Value
                    FfreeQty = Rstpacks.Fields("freequantity").Value
                    Frate = Rstpacks.Fields("rate").Value
                    Fdiscountper = Rstpacks.Fields("discountper").Value
                    FMrp = Rstpacks.Fields("mrp").Value
                    If RsTax.State = 1 Then RsTax.Close()
                    RsTax.Open("select taxplan.*,party.pname as tx, taxplanstructure.GSTTYPE from (taxplan inner join party on  taxplan.account=party.pcode) LEFT JOIN taxplanstructure ON party.pcode = taxplanstructure.AccountNo where taxname ='" & LTrim(RTrim(Ftaxper)) & "' order by orderby", myconn, Fcalctype)
                    orgrate = 0
                    If IsDBNull(Rstpacks.Fields("orgrate").Value) = False Then
                        orgrate = Val(Rstpacks.Fields("orgrate").Value)
                    End If
                    Frate = RG_GetSaleRate(orgrate, Rstpacks.Fields("rate").Value, RsTax)
                    If RsTax.RecordCount > 0 Then RsTax.MoveFirst()
                    Fonamount = 0
                    FRegCr = 0
                    FRegNet = 0
                    FgrossTotal = 0
                    FTaxTot = 0
                    ftax = 0
                    FValue = 0
                    FRegetot = 0
                    Do While Not RsTax.EOF
                        FRegetot = FRegetot + FTaxTot
                        Ftaxsur = RsTax.Fields("taxsur").Value
                        FAfterBefore = RsTax.Fields("afterbefore").Value
                        FTaxOnRate = RsTax.Fields("taxonrate").Value
                        FTaxOnFree = RsTax.Fields("taxonfree").Value
                        FCalculateOn = RsTax.Fields("calculateon").Value
                        If FTaxOnRate = 1 Then
                            If FTaxOnFree = False Then
                                FValue = Frate * Fquantity
                                GrsAmtAftDis = Frate * Fquantity
                            Else
                                FValue = Frate * (Fquantity + FfreeQty)
                                GrsAmtAftDis = Frate * Fquantity
                            End If
                            If FAddDiscount > 0 Then
                                My_Discount = FAddDiscount
                            Else
                                My_Discount = GrsAmtAftDis * Fdiscountper / 100
                            End If
                        ElseIf FTaxOnRate = 2 Then
                            If FTaxOnFree = False Then
                                FValue = FMrp * Fquantity
                            Else
                                FValue = FMrp * (Fquantity + FfreeQty)
                            End If
                            My_Discount = 0
                        ElseIf FTaxOnRate = 3 Then
                            If FTaxOnFree = False Then
                                FValue = 100 / (100 + Val(RsTax.Fields("percent").Value)) * FMrp * Fquantity
                            Else
                                FValue = 100 / (100 + Val(RsTax.Fields("percent").Value)) * FMrp * (Fquantity + FfreeQty)
                            End If
                            My_Discount = 0
                        End If
                        If FCalculateOn = 2 Then
                            FValue = FValue
                        Else
                            FValue = FValue + FTaxTot
                        End If
                        If FgstRateAdd <> 0 Then
                            FValue = FValue + FgstRateAdd * Fquantity
                        End If
                        If FAdditional > 0 Then
                            My_Discount = My_Discount - My_Discount * FAdditional / 100
                        End If
                        FTaxTot = 0
                        Fnetvalue = FValue
                        FgrossTotal = Fnetvalue
                        If Val(RsTax.Fields("percent").Value) >= 0 Then
                            If RsTax.Fields("taxsur").Value = 2 Then
                                FgrossTotal = ftax
                            End If
                            If RsTax.Fields("afterbefore").Value = 1 Then
                                If RsTax.Fields("taxsur").Value = 3 Then
                                    TaxSurAmt = ftax - TaxSurAmt + (FgrossTotal - My_Discount) * RsTax.Fields("percent").Value / 100
                                    Ftaxsur1 = Ftaxsur1 + (FgrossTotal - My_Discount) * RsTax.Fields("percent").Value / 100
                                    Fnetvalue = Fnetvalue - (FgrossTotal - My_Discount) * RsTax.Fields("percent").Value / 100
                                Else
                                    ftax = ftax - TaxSurAmt + (FgrossTotal - My_Discount) * RsTax.Fields("percent").Value / 100
                                    FTaxTot = FTaxTot + (FgrossTotal - My_Discount) * RsTax.Fields("percent").Value / 100
                                    Fnetvalue = Fnetvalue + (FgrossTotal - My_Discount) * RsTax.Fields("percent").Value / 100
                                    Fonamount = FgrossTotal - My_Discount
                                End If
                            Else
                                If RsTax.Fields("taxsur").Value = 3 Then
                                    TaxSurAmt = ftax - TaxSurAmt + (FgrossTotal - My_Discount) * RsTax.Fields("percent").Value / 100
                                    Ftaxsur1 = Ftaxsur1 + (FgrossTotal - My_Discount) * RsTax.Fields("percent").Value / 100
                                    Fnetvalue = Fnetvalue - (FgrossTotal - My_Discount) * RsTax.Fields("percent").Value / 100
                                Else
                                    ftax = ftax - TaxSurAmt + FgrossTotal * RsTax.Fields("percent").Value / 100
                                    FTaxTot = FTaxTot + FgrossTotal * RsTax.Fields("percent").Value / 100
                                    Fnetvalue = Fnetvalue + FgrossTotal * RsTax.Fields("percent").Value / 100
                                    Fonamount = FgrossTotal
                                End If
                            End If
                            If RsTax.Fields("taxsur").Value = 1 Then
                                FgrossTotal = Fnetvalue
                            ElseIf RsTax.Fields("taxsur").Value = 3 Then
                                FgrossTotal = Fnetvalue
                            End If
                            Ftext = 0
                            myb = 1
                            If RsT1.RecordCount > 0 Then RsT1.MoveFirst()
                            Do While Not RsT1.EOF
                                If RsTax.Fields("tx").Value = RsT1.Fields("pname").Value Then
                                    If IsDBNull(RsTax.Fields("GSTTYPE").Value) = False Then
                                        If RsTax.Fields("GSTTYPE").Value = 0 Then
                                            sgst = sgst + Format(Val(FTaxTot), "########0.00")
                                            GrandSgst = GrandSgst + Format(Val(FTaxTot), "########0.00")
                                            OnAmt(myb) = Val(OnAmt(myb)) + 0
                                        ElseIf RsTax.Fields("GSTTYPE").Value = 1 Then
                                            igst = igst + Format(Val(FTaxTot), "########0.00")
                                            GrandIgst = GrandIgst + Format(Val(FTaxTot), "########0.00")
                                            OnAmt(myb) = Val(OnAmt(myb)) + Format(Val(Fonamount), "########0.00")
                                        ElseIf RsTax.Fields("GSTTYPE").Value = 2 Then
                                            cgst = cgst + Format(Val(FTaxTot), "########0.00")
                                            GrandCgst = GrandCgst + Format(Val(FTaxTot), "########0.00")
                                            OnAmt(myb) = Val(OnAmt(myb)) + Format(Val(Fonamount), "########0.00")
                                        ElseIf RsTax.Fields("GSTTYPE").Value = 4 Then
                                            srvc = srvc + Format(Val(FTaxTot), "########0.00")
                                            TotCess = Val(TotCess) + CDbl(Format(Val(FTaxTot), "########0.00"))
                                            OnAmt(myb) = Val(OnAmt(myb)) + 0
                                        End If
                                    End If
                                    If IsDBNull(RsTax.Fields("GSTTYPE").Value) Then
                                        OnAmt(myb) = Val(OnAmt(myb)) + Format(Val(Fonamount), "########0.00")
                                    End If
                                    TaxAmt(myb) = Val(TaxAmt(myb)) + Format(Val(FTaxTot), "########0.00")
                                    NetSale(myb) = Val(NetSale(myb)) + (Rstpacks.Fields("amount").Value - Rstpacks.Fields("discount").Value)
                                    TotTaxAmt(myb) = Val(TotTaxAmt(myb)) + Format(Val(FTaxTot), "########0.00")
                                    TotOnAmt(myb) = Val(TotOnAmt(myb)) + Format(Val(Fonamount), "########0.00")
                                    TotNetSale(myb) = Val(TotNetSale(myb)) + (Rstpacks.Fields("amount").Value - Rstpacks.Fields("discount").Value)
                                End If
                                myb = myb + 1
                                RsT1.MoveNext()
                            Loop
                        End If
                        RsTax.MoveNext()
                    Loop
                    Rstpacks.MoveNext()
                Loop

                If Rsd.State = 1 Then Rsd.Close()
                BatchQry = "select batchtoprint,ProdDetail from saledetail where invno in (select sale.invno from sale where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(Pno)))
                Rsd.Open(BatchQry, myconn, ADODB.CursorTypeEnum.adOpenStatic)
                If Rsd.RecordCount > 0 Then Rsd.MoveFirst()
                prodetail = ""
                While Not Rsd.EOF
                    If IsDBNull(Rsd.Fields("ProdDetail").Value) = False Then
                        If Rsd.Fields("ProdDetail").Value <> "" Then
                            If prodetail = "" Then
                                prodetail = Replace(Rsd.Fields("ProdDetail").Value, vbCrLf, ",")
                            Else
                                prodetail = prodetail & "::" & Replace(Rsd.Fields("ProdDetail").Value, vbCrLf, ",")
                            End If
                        End If
                    End If
                    Rsd.MoveNext()
                End While

                BaseCol = ngstntg
                ColOff = 1
                PartyNo = ColOff
                Do While PartyNo < myb
                    myform.MSHFlexGrid1.set_TextMatrix(i, BaseCol + ColOff, Format(Val(NetSale(PartyNo)), "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(i, BaseCol + ColOff + 1, Format(Val(OnAmt(PartyNo)), "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(i, BaseCol + ColOff + 2, Format(Val(TaxAmt(PartyNo)), "########0.00"))
                    GrandAmt = GrandAmt + Format(Val(TaxAmt(PartyNo)), "########0.00")
                    GrandAmtcr = GrandAmtcr + Format(Val(OnAmt(PartyNo)), "########0.00")
                    PartyNo = PartyNo + 1
                    ColOff = ColOff + 3
                Loop
                myform.MSHFlexGrid1.set_TextMatrix(i, BaseCol + ColOff, Format(Val(GrandAmtcr), "########0.00"))
                ColOff = ColOff + 1
                myform.MSHFlexGrid1.set_TextMatrix(i, BaseCol + ColOff, Format(Val(GrandAmt), "########0.00"))

                NoOfCase = 0
                NtgGstRate = ""
                NoOfCase = Rst_Data.Fields("noofcase").Value
                ColOff = ColOff + 1
                myform.MSHFlexGrid1.set_TextMatrix(i, BaseCol + ColOff, CaseConv(NoOfCase, qty, 0))

                NtgGstRate = myform.MSHFlexGrid1.get_TextMatrix(i, BaseCol + ColOff)
                NtgGstTot = NtgGstTot + Val(Left(NtgGstRate, InStr(NtgGstRate, "-") - 1))
                NtgGstTotCr = NtgGstTotCr + Val(Mid(NtgGstRate, InStr(NtgGstRate, "-") + 1))
                TotalAmountWithTaxCr = TotalAmountWithTaxCr + GrandAmtcr
                TotalAmountWithTaxNet = TotalAmountWithTaxNet + GrandAmt

                GrandAmtcr = 0
                GrandAmt = 0

                ColOff = ColOff + 1
                myform.MSHFlexGrid1.set_TextMatrix(i, BaseCol + ColOff, prodetail)
                ColOff = ColOff + 1
                myform.MSHFlexGrid1.set_TextMatrix(i, BaseCol + ColOff, Format(Val(cgst), "########0.00"))
                ColOff = ColOff + 1
                myform.MSHFlexGrid1.set_TextMatrix(i, BaseCol + ColOff, Format(Val(sgst), "########0.00"))
                ColOff = ColOff + 1
                myform.MSHFlexGrid1.set_TextMatrix(i, BaseCol + ColOff, Format(Val(igst), "########0.00"))
                ColOff = ColOff + 1
                myform.MSHFlexGrid1.set_TextMatrix(i, BaseCol + ColOff, Format(Val(srvc), "########0.00"))

                ColOff = ColOff + 1
                myform.MSHFlexGrid1.set_TextMatrix(i, BaseCol + ColOff, Rst_Data.Fields("PRODPACK").Value)
                ColOff = ColOff + 1
                If UCase(Rst_Data.Fields("producttype").Value) = "G" Then
                    myform.MSHFlexGrid1.set_TextMatrix(i, BaseCol + ColOff, "Goods")
                Else
                    If UCase(Rst_Data.Fields("producttype").Value) = "S" Then
                        myform.MSHFlexGrid1.set_TextMatrix(i, BaseCol + ColOff, "Service")
                    End If
                End If
                ColOff = ColOff + 1

                strProdcategory = ""
                If Rst_Data.Fields("gstProdCategory").Value = "2" Then
                    strProdcategory = "NIL RATED"
                ElseIf Rst_Data.Fields("gstProdCategory").Value = "3" Then
                    strProdcategory = "EXEMPTED"
                ElseIf Rst_Data.Fields("gstProdCategory").Value = "4" Then
                    strProdcategory = "NONE GST"
                ElseIf Rst_Data.Fields("gstProdCategory").Value = "5" Then
                    strProdcategory = "ZERO RATED"
                Else
                    strProdcategory = "GST APPLICABLE"
                End If

                myform.MSHFlexGrid1.set_TextMatrix(i, BaseCol + ColOff, strProdcategory)
                ColOff = ColOff + 1

                If Val(Rst_Data.Fields("ITC").Value) = 1 Then
                    myform.MSHFlexGrid1.set_TextMatrix(i, BaseCol + ColOff, "True")
                ElseIf Val(Rst_Data.Fields("ITC").Value) = 2 Then
                    myform.MSHFlexGrid1.set_TextMatrix(i, BaseCol + ColOff, "False")
                End If

                ColOff = ColOff + 1

                If Val(Rst_Data.Fields("DEEMEDEXPORT").Value) = 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(i, BaseCol + ColOff, "False")
                ElseIf Val(Rst_Data.Fields("DEEMEDEXPORT").Value) = 1 Then
                    myform.MSHFlexGrid1.set_TextMatrix(i, BaseCol + ColOff, "True")
                End If

                myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1

                i = i + 1

            End If
            Rst_Data.MoveNext()
        End While

        For ngstntg = 0 To 12
            myform.MSHFlexGrid1.row = i + 2
            myform.MSHFlexGrid1.col = ngstntg
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        Next


        myform.MSHFlexGrid1.set_TextMatrix(i + 2, 0, "Total")
        myform.MSHFlexGrid1.set_TextMatrix(i + 2, 1, i - 1)
        myform.MSHFlexGrid1.set_TextMatrix(i + 2, 3, Format(Val(TotQty), "########0.0"))


        myform.MSHFlexGrid1.set_TextMatrix(i + 2, 4, Format(Val(Tot_Free), "########0.0"))
        myform.MSHFlexGrid1.set_TextMatrix(i + 2, 5, Format(Val(tot_qtyrepl), "########0.0"))

        myform.MSHFlexGrid1.set_TextMatrix(i + 2, 6, Format(Val(TotAmt), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(i + 2, 7, Format(Val(tot_dis), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(i + 2, 8, Format(Val(Tot_Amt), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(i + 2, 9, Format(Val(tot_exp), "########0.00"))



        myform.MSHFlexGrid1.set_TextMatrix(i + 2, 10, Format(Val(Tot_CrQty), "########0.0"))
        myform.MSHFlexGrid1.set_TextMatrix(i + 2, 11, Format(Val(Tot_CrAmt), "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(i + 2, 12, Format(Val(RemTotQty), "########0.0"))
        myform.MSHFlexGrid1.set_TextMatrix(i + 2, 13, Format(Val(RemTotAmt), "########0.00"))




        If RsT1.RecordCount > 0 Then RsT1.MoveFirst()
        ColOff = 1
        PartyNo = 1
        Do While Not RsT1.EOF
            myform.MSHFlexGrid1.set_TextMatrix(i + 2, BaseCol + ColOff, Format(Val(TotNetSale(PartyNo)), "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(i + 2, BaseCol + ColOff + 1, Format(Val(TotOnAmt(PartyNo)), "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(i + 2, BaseCol + ColOff + 2, Format(Val(TotTaxAmt(PartyNo)), "########0.00"))
            RsT1.MoveNext()
            ColOff = ColOff + 3
            PartyNo = PartyNo + 1
        Loop
        myform.MSHFlexGrid1.set_TextMatrix(i + 2, BaseCol + ColOff, Format(Val(TotalAmountWithTaxCr), "########0.00"))
        ColOff = ColOff + 1
        myform.MSHFlexGrid1.set_TextMatrix(i + 2, BaseCol + ColOff, Format(Val(TotalAmountWithTaxNet), "########0.00"))
        ColOff = ColOff + 1
        myform.MSHFlexGrid1.set_TextMatrix(i + 2, BaseCol + ColOff, NtgGstTot & "-" & NtgGstTotCr)
        ColOff = ColOff + 2

        myform.MSHFlexGrid1.set_TextMatrix(i + 2, BaseCol + ColOff, Format(Val(GrandCgst), "########0.00"))
        ColOff = ColOff + 1
        myform.MSHFlexGrid1.set_TextMatrix(i + 2, BaseCol + ColOff, Format(Val(GrandSgst), "########0.00"))
        ColOff = ColOff + 1
        myform.MSHFlexGrid1.set_TextMatrix(i + 2, BaseCol + ColOff, Format(Val(GrandIgst), "########0.00"))
        ColOff = ColOff + 1
        myform.MSHFlexGrid1.set_TextMatrix(i + 2, BaseCol + ColOff, Format(Val(TotCess), "########0.00"))
        ColOff = ColOff + 1

        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 2
        myform.MSHFlexGrid1.set_TextMatrix(i + 4, 1, "Total (Less Cr. Amount)")

        myform.MSHFlexGrid1.set_TextMatrix(i + 4, 13, Format(Val(Tot_Amt) - Val(Tot_CrAmt), "########0.00"))
        myform.Show()
        Call pmsCloseProcess(mycol)

        If myconn.State = 1 Then myconn.Close()
    End Sub
End Class
